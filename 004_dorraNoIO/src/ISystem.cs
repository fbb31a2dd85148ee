using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace dorraNo.IO
{
	/// <summary>
	/// Represents any I/O system.
	/// </summary>
	[ComVisible( true )]
	public interface ISystem
	{
		/// <summary>
		/// Gets the capabilities of this instance.
		/// </summary>
		SystemCapabilities Capabilities { get; }

		/// <summary>
		/// Opens a database/configuration file.
		/// </summary>
		void OpenDatabase( string connectionString );
		/// <summary>
		/// Authenticates the user and logs them into the system.
		/// </summary>
		void Login( string username, string password );

		/// <summary>
		/// Gets the name of this instance.
		/// </summary>
		string Name { get; }
		/// <summary>
		/// Gets the controllers assigned to this instance.
		/// </summary>
		IControllers Controllers { get; }
		/// <summary>
		/// Gets an <see cref="IEnumerable{IEvent}"/> containing the <see cref="IEvent">events</see> that occurred within the specified time frame.
		/// </summary>
		[ComVisible( false )]
		IEnumerable<IEvent> GetEvents( DateTime start, DateTime end );

		/// <summary>
		/// Occurs when a new event is received from the I/O system.
		/// </summary>
		event EventHandler<NewIOEventEventArgs> NewIOEvent;
		/// <summary>
		/// Shuts down any I/O systems.
		/// </summary>
		void Shutdown();
	}
}
