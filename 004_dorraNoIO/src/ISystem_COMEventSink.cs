/*
 * Dispatch-only interface that COM clients implement to receive new I/O events; DispId 1 fixes the
 * slot for NewIOEventC.
 */
using System;
using System.Runtime.InteropServices;

namespace dorraNo.IO
{
	#region COM Interop
	[InterfaceType( ComInterfaceType.InterfaceIsIDispatch )]
	[ComVisible( true )]
	[Obsolete( @"This member is only available for COM interop." )]
	public interface ISystem_COMEventSink
	{
		[DispId( 1 )]
		void NewIOEventC( IEvent newEvent );
	}
	#endregion
}
