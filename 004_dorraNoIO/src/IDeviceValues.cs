using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace dorraNo.IO
{
    /// <summary>
    /// DISPID -4 on GetEnumerator below exposes the standard COM enumerator, which is what lets COM
    /// clients iterate.
    /// </summary>
    public interface IDeviceValues : IEnumerable<DeviceValue>
	{
		/// <summary>
		/// Gets the number of <see cref="DeviceValue"/>s in this instance.
		/// </summary>
		int Count { get; }

		/// <summary>
		/// Gets an <see cref="IEnumerator"/> that can be used to iterate through the <see cref="DeviceValue"/>s in this instance.
		/// </summary>
		[DispId( -4 )]
		new IEnumerator GetEnumerator();
	}
}
