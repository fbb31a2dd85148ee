using System.Runtime.InteropServices;

namespace dorraNo.IO
{
	/// <summary>
	/// Represents an acceptable value for a specified <see cref="IDevice">device</see> and its visual representation.
	/// </summary>
	[ClassInterface( ClassInterfaceType.AutoDual )]
	[ComVisible( true )]
	public class DeviceValue
	{
		/// <summary>
		/// The value is stored as given and is never checked against the device's ValueType, so it
		/// may be null or of any type.
		/// </summary>
		private object value;
		private string caption;
		private bool visible;

		/// <summary>
		/// Initializes a new instance of the <see cref="DeviceValue"/> class.
		/// </summary>
		public DeviceValue( object value, string caption ) : this( value, caption, true ) {}
		/// <summary>
		/// Initializes a new instance of the <see cref="DeviceValue"/> class.
		/// </summary>
		public DeviceValue( object value, string caption, bool selectable ) {
			this.value = value;
			this.caption = caption;
			// The selectable argument sets Visible only; nothing in this class prevents a hidden
			// value from being assigned to a device.
			this.visible = selectable;
		}

		/// <summary>
		/// Gets the value that this instance represents.
		/// </summary>
		/// <value>The value.</value>
		public object Value { get { return value; } }
		/// <summary>
		/// Gets a suitable alternative representation of this instance.
		/// </summary>
		/// <value>The caption.</value>
		public string Caption { get { return caption; } }
		/// <summary>
		/// Gets a value indicating if this instance should be visible to the user.
		/// </summary>
		public bool Visible { get { return visible; } }
	}
}
