/*
 * Wraps a fixed list of DeviceValue entries behind IDeviceValues, copying the input sequence once
 * when it is built, and offers factories for two-entry sets of true and false values.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace dorraNo.IO
{
	#region COM Interop
	[ClassInterface( ClassInterfaceType.AutoDual )]
	[ComVisible( true )]
	#endregion
	public class DeviceValues : IDeviceValues
	{
		private List<DeviceValue> items;

		public DeviceValues( IEnumerable<DeviceValue> items ) {
			// Because the sequence is copied, later changes to the caller's collection do not show
			// here; a null sequence makes the List constructor throw ArgumentNullException.
			this.items = new List<DeviceValue>( items );
		}

		#region IDeviceValues Members

		public int Count { get { return items.Count; } }

		#region IEnumerable
		IEnumerator<DeviceValue> IEnumerable<DeviceValue>.GetEnumerator() { return items.GetEnumerator(); }
		/// <summary>
		/// DispId -4 marks this as the COM enumerator, so COM clients can loop over the values with
		/// For Each.
		/// </summary>
		[DispId( -4 )]
		public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
		#endregion

		#endregion

		/// <summary>
		/// Each read builds a new instance, with true listed before false.
		/// </summary>
		public static DeviceValues Boolean{
			get { return new DeviceValues( new DeviceValue[]{
					new DeviceValue( true, "On" ),
					new DeviceValue( false, "Off" ) } ); }
		}

		/// <summary>
		/// Like <see cref="Boolean"/>, with the given captions for true and false.
		/// </summary>
		public static DeviceValues BooleanNames( string trueCaption, string falseCaption ) {
			return new DeviceValues( new DeviceValue[]{
				new DeviceValue( true, trueCaption ),
				new DeviceValue( false, falseCaption ) } );
		}

		/// <summary>
		/// Every read returns a new instance holding true/"True" and false/"False".
		/// </summary>
		public static DeviceValues TrueFalse {
			get { return BooleanNames( "True", "False" ); }
		}
	}
}
