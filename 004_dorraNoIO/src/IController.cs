/*
 * Exposes a controller's identity, its name and the devices it holds.
 */
using System.Runtime.InteropServices;

namespace dorraNo.IO
{
	[ComVisible( true )]
	public interface IController
	{
		string ID { get; }
		string Name { get; }
		IDevices Devices { get; }
	}
}
