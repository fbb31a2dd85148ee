using System;

namespace dorraNo.IO
{
	/// <summary>
	/// This is the common base for every error in this namespace, so catching it catches them all.
	/// It derives from ApplicationException, not from System.IO.IOException, so a catch of the
	/// framework type will not catch it.
	/// </summary>
	public abstract class IOException : ApplicationException
	{
		/// <summary>
		/// Initializes a new instance of the <see cref="IOException"/> class.
		/// </summary>
		public IOException( string description ) : base( description ) {}
		/// <summary>
		/// Initializes a new instance of the <see cref="IOException"/> class.
		/// </summary>
		public IOException( string description, Exception innerException ) : base( description, innerException ) {}
	}

	/// <summary>
	/// The message is built as "The specified " + itemType + " was not found.", so "device" gives
	/// "The specified device was not found.". A null itemType leaves a double space.
	/// </summary>
	public class IOItemNotFoundException : IOException
	{
		/// <summary>
		/// Initializes a new instance of the <see cref="IOItemNotFoundException"/> class.
		/// </summary>
		public IOItemNotFoundException( string itemType ) : base( @"The specified " + itemType + " was not found.") {}
	}

	/*
	 * System
	 */

	public abstract class IOSystemException : IOException
	{
		/// <summary>
		/// Initializes a new instance of the <see cref="IOSystemException"/> class.
		/// </summary>
		public IOSystemException( string description ) : base( description ) {}
		/// <summary>
		/// Initializes a new instance of the <see cref="IOSystemException"/> class.
		/// </summary>
		public IOSystemException( string description, Exception innerException ) : base( description, innerException ) {}
	}

	/// <summary>
	/// The parameterless and inner-exception constructors share one default message. The
	/// constructors that take a description replace it completely.
	/// </summary>
	public class IOSystemConnectionException : IOSystemException
	{
		/// <summary>
		/// Initializes a new instance of the <see cref="IOSystemConnectionException"/> class.
		/// </summary>
		public IOSystemConnectionException() : base( "Unable to connect to the I/O system." ) {}
		/// <summary>
		/// Initializes a new instance of the <see cref="IOSystemConnectionException"/> class.
		/// </summary>
		public IOSystemConnectionException( string description ) : base( description ) {}
		/// <summary>
		/// Initializes a new instance of the <see cref="IOSystemConnectionException"/> class.
		/// </summary>
		public IOSystemConnectionException( Exception innerException ) : base( "Unable to connect to the I/O system.", innerException ) {}
		/// <summary>
		/// Initializes a new instance of the <see cref="IOSystemConnectionException"/> class.
		/// </summary>
		public IOSystemConnectionException( string description, Exception innerException ) : base( description, innerException ) {}
	}


	/*
	 * Controller
	 */

	public abstract class IOControllerException : IOException
	{
		/// <summary>
		/// Initializes a new instance of the <see cref="IOControllerException"/> class.
		/// </summary>
		public IOControllerException( string description ) : base( description ) {}
		/// <summary>
		/// Initializes a new instance of the <see cref="IOControllerException"/> class.
		/// </summary>
		public IOControllerException( string description, Exception innerException ) : base( description, innerException ) {}
	}

	/// <summary>
	/// This follows the same four-constructor pattern as IOSystemConnectionException. Only its
	/// default text differs.
	/// </summary>
	public class IOControllerNotConnectedException : IOControllerException
	{
		/// <summary>
		/// Initializes a new instance of the <see cref="IOControllerNotConnectedException"/> class.
		/// </summary>
		public IOControllerNotConnectedException() : base( "The I/O controller is not connected." ) {}
		/// <summary>
		/// Initializes a new instance of the <see cref="IOControllerNotConnectedException"/> class.
		/// </summary>
		public IOControllerNotConnectedException( string description ) : base( description ) {}
		/// <summary>
		/// Initializes a new instance of the <see cref="IOControllerNotConnectedException"/> class.
		/// </summary>
		public IOControllerNotConnectedException( Exception innerException ) : base( "The I/O controller is not connected.", innerException ) {}
		/// <summary>
		/// Initializes a new instance of the <see cref="IOControllerNotConnectedException"/> class.
		/// </summary>
		public IOControllerNotConnectedException( string description, Exception innerException ) : base( description, innerException ) {}
	}




	/*
	 * Device
	 */

	public abstract class IODeviceException : IOException
	{
		/// <summary>
		/// Initializes a new instance of the <see cref="IODeviceException"/> class.
		/// </summary>
		public IODeviceException( string description ) : base( description ) {}
		/// <summary>
		/// Initializes a new instance of the <see cref="IODeviceException"/> class.
		/// </summary>
		public IODeviceException( string description, Exception innerException ) : base( description, innerException ) {}
	}

	/// <summary>
	/// This has only a parameterless constructor, so no inner exception or custom message can be
	/// attached.
	/// </summary>
	public class IODeviceReadOnlyException : IODeviceException
	{
		/// <summary>
		/// Initializes a new instance of the <see cref="IODeviceReadOnlyException"/> class.
		/// </summary>
		public IODeviceReadOnlyException() : base( "This device is read only and the state can not be changed." ) {}
	}

	/// <summary>
	/// This is raised for values whose type the device does not accept. Like the read-only
	/// exception, it has no constructor that takes a message.
	/// </summary>
	public class IODeviceUnsupportedValue : IODeviceException
	{
		/// <summary>
		/// Initializes a new instance of the <see cref="IODeviceUnsupportedValue"/> class.
		/// </summary>
		public IODeviceUnsupportedValue() : base( "The value is not of a type supported by this device." ) {}
	}
}
