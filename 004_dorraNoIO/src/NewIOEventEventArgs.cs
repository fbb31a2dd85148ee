/*
 * Carries the new event to handlers of NewIOEvent in a read-only field.
 */
using System;

namespace dorraNo.IO
{
	public class NewIOEventEventArgs : EventArgs
	{
		public readonly IEvent NewEvent;
		public NewIOEventEventArgs( IEvent newEvent ) {
			NewEvent = newEvent;
		}
	}
}
