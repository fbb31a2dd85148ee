using System;
using System.Runtime.InteropServices;

namespace dorraNo.IO
{
	/// <summary>
	/// Indicates the type of value a <see cref="IDevice"/> supports.
	/// </summary>
	[Flags]
	[ComVisible( true )]
	public enum ValueType
	{
		/// <summary>
		/// This is a flags enum; List (0x1000) can be combined with a scalar type, for example
		/// 0x1001 for a list of Booleans.
		/// </summary>
		Unknown = 0x0000,
		Boolean = 0x0001,
		Integer = 0x0002,
		Number = 0x0004,
		String = 0x0008,
		List = 0x1000
	}
}
