using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace dorraNo.IO
{
	/// <summary>
	/// Represents a collection of <see cref="IDevice">devices</see>.
	/// </summary>
	[ComVisible( true )]
	public interface IDevices : IEnumerable<IDevice>
	{
		/// <summary>
		/// Gets the number of <see cref="IDevice">devices</see> in this instance.
		/// </summary>
		int Count { get; }

		/// <summary>
		/// Gets an <see cref="IDevice"/> in this instance by its unique identifier.
		/// </summary>
		IDevice this[string id] { get; }

		/// <summary>
		/// Gets an <see cref="IEnumerator"/> that can be used to iterate through the <see cref="IDevice">devices</see> in this instance.
		/// </summary>
		[DispId( -4 )]
		new IEnumerator GetEnumerator();
	}
}
