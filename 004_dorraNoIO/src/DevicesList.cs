/*
 * Base for device collections: subclasses fill the shared list through Add, and lookups scan that
 * list in the order devices were added.
 */
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace dorraNo.IO
{
	#region COM Interop
	[ComVisible( true )]
	[ClassInterface( ClassInterfaceType.AutoDual )]
	#endregion
	public abstract class DevicesList : IDevices
	{
		protected void Add( IDevice device ) { items.Add( device ); }

		#region IDevices Members

		public virtual int Count { get { return items.Count; } }
		/// <summary>
		/// Linear search on an exact, case-sensitive ID match; when IDs repeat the first match
		/// wins, and no match throws IOItemNotFoundException instead of returning null.
		/// </summary>
		public virtual IDevice this[string id] { get {
			foreach( IDevice device in items )
				if( device.ID == id )
					return device;
			throw new IOItemNotFoundException( "device" );
		} }

		#region IEnumerable
		IEnumerator<IDevice> IEnumerable<IDevice>.GetEnumerator() { return items.GetEnumerator(); }
		[DispId( -4 )]
		public virtual IEnumerator GetEnumerator() { return items.GetEnumerator(); }
		#endregion

		#endregion

		protected List<IDevice> items = new List<IDevice>();
	}
}
