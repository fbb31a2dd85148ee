/*
 * Bit flags that combine with OR, so one system can report several capabilities at once; None is
 * zero.
 */
using System;
using System.Runtime.InteropServices;

namespace dorraNo.IO
{
	[Flags]
	[ComVisible( true )]
	public enum SystemCapabilities
	{
		None = 0,
		AccessControl = 1,
		UsesAuthentication = 2,
		RequiresAuthentication = 4,
		UsesDatabase = 8,
		HasEvents = 16
	}
}
