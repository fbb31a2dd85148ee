using System.Runtime.InteropServices;

namespace dorraNo.IO
{
	/// <summary>
	/// Indicates the type of device.
	/// </summary>
	[ComVisible( true )]
	public enum DeviceType
	{
		/// <summary>
		/// The members are numbered from zero in this order, so reordering them changes the values
		/// COM clients see.
		/// </summary>
		Unknown,
		Input,
		Output,
		Sensor,
		Button,
		Socket,
		Door,
		Lock,
		IODevice
	}
}
