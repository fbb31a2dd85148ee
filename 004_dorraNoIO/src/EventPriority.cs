/*
 * Priority levels for an event, with Unknown as the zero default.
 */
using System.Runtime.InteropServices;

namespace dorraNo.IO
{
	[ComVisible( true )]
	public enum EventPriority
	{
		Unknown,
		Information,
		Warning,
		Severe,
		HiTech
	}
}
