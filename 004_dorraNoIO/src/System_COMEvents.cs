/*
 * Base class that raises events to COM sinks: ComSourceInterfaces binds the NewIOEventC event to
 * ISystem_COMEventSink by name, and subclasses call OnNewIOEventC to fire it.
 */
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;

namespace dorraNo.IO
{
	#region COM Interop
	[Obsolete( @"This member is only available for COM interop.")]
	[ComVisible( true )]
	[ComSourceInterfaces( typeof( ISystem_COMEventSink ) )]
	public abstract class System_COMEvents
	{
		[Obsolete( "This member is only available for COM interop." )]
		public delegate void NewIOEventCEventHandler( IEvent newEvent );
		[Obsolete( "This member is only available for COM interop." )]
		public event NewIOEventCEventHandler NewIOEventC;

		protected void OnNewIOEventC( IEvent newEvent ) {
			// With no subscriber the call is skipped and only traced; the trace lines around the
			// call mean a handler that hangs or throws shows "Calling" with no "Called".
			if( NewIOEventC != null ) {
				Trace.WriteLine( "Calling" );
				NewIOEventC( newEvent );
				Trace.WriteLine( "Called" );
			} else {
				Trace.WriteLine( "Not called" );
			}
		}
	}
	#endregion
}
