/*
 * Describes one device: its identity, kind, whether it is read-only, and its current value with
 * the allowed type and choices; SetValue serves COM clients.
 */
using System;
using System.Runtime.InteropServices;

namespace dorraNo.IO
{
	[ComVisible( true )]
	public interface IDevice
	{
		string ID { get; }
		string Name { get; }
		DeviceType Type { get; }
		bool ReadOnly { get; }

		[Obsolete( "This member is only available for COM interop." )]
		void SetValue( [MarshalAs( UnmanagedType.Struct )] object newValue );

		object Value { get; set; }
		ValueType ValueType { get; }
		IDeviceValues Values { get; }
	}
}
