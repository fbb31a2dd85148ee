using System;
using System.Runtime.InteropServices;

namespace dorraNo.IO
{
	/// <summary>
	/// Represents an event that has occurred within an <see cref="ISystem">I/O system</see>.
	/// </summary>
	[ComVisible( true )]
	public interface IEvent
	{
		/// <summary>
		/// Gets a value that uniquely identifies this <see cref="IEvent"/>.
		/// </summary>
		string ID { get; }
		/// <summary>
		/// Gets the time the <see cref="IEvent"/> occurred.
		/// </summary>
		DateTime Time { get; }
		/// <summary>
		/// Gets a value that indicates what type of <see cref="IEvent"/> occurred.
		/// </summary>
		string Type { get; }
		/// <summary>
		/// Gets a description of what happened.
		/// </summary>
		string Description { get; }
		/// <summary>
		/// Gets the priority of the event.
		/// </summary>
		EventPriority Priority { get; }
		/// <summary>
		/// These are methods rather than properties, and an event may have no controller or device.
		/// </summary>
		IController Controller();
		/// <summary>
		/// Callers should check for null before using the result of Device().
		/// </summary>
		IDevice Device();
		/// <summary>
		/// Gets a value representing the person to whom this <see cref="IEvent"/> pertains, if any.
		/// </summary>
		string Person { get; }
        
        /// <summary>
        /// Creates a text representation of this event for display in such a format
		/// as "On [Time] the [Device] on to [Description] by/for [Person]."
        /// </summary>
        String ToString();
	}
}
