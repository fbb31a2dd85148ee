/*
 * Holds the ACU objects of a Net2 connection, keyed by numeric address and built from the server's
 * door list. Lookup works by number or by the nine-digit string ID.
 */
namespace dorraNo.IO.Net2 {
    using System;
    using System.Collections;
    using System.Collections.Generic;

    using Paxton.Net2.OemClientLibrary;
    using System.Runtime.InteropServices;

    [ComVisible(true), Guid("3017468F-AF52-3CE5-AC22-227C91B1E42B")]
    public class ACUs : IControllers, IEnumerable<IController>, IEnumerable<ACU>, IEnumerable {
        Net2 parent;
        Dictionary<int, ACU> units = new Dictionary<int, ACU>();

        internal ACUs(Net2 parent) {
            this.parent = parent;
            Update();
        }
        
        /// <summary>
        /// Replaces the whole dictionary, so ACUs handed out earlier no longer receive the status
        /// changes that Net2 routes through this indexer. Add throws if two doors share an address.
        /// </summary>
        internal void Update() {
            units = new Dictionary<int, ACU>();
            IDoors doors = parent.Client.ViewDoors();
            foreach (IDoorView door in doors.DoorsList()) {
                units.Add(door.Address, new ACU(parent, door));
            }
        }

        public int Count { get { return units.Count; } }
        
        public ACU this[int serialNumber] {
            get {
                try {
                    return units[serialNumber];
                } catch (KeyNotFoundException) {
                    throw new IOItemNotFoundException("ACU");
                }
            }
        }

        #region Notes

        // The class implements both IControllers.this[string], which is mandated by
        // the interface, and this[int]. The latter is required for the parent.ACUs[serialNumber]
        // calls, while the former is required to ensure binary compatibility with the
        // interface.

        #endregion

        IController IControllers.this[string serialNumber] {
            // int.Parse turns the padded ID back into the key, so "000012345" becomes 12345.
            // Non-numeric text throws FormatException, not IOItemNotFoundException.
            get { return this[int.Parse(serialNumber)]; }
        }

        public System.Collections.IEnumerator GetEnumerator() {
            return units.Values.GetEnumerator();
        }

        IEnumerator<IController> IEnumerable<IController>.GetEnumerator() {
            // The iterator upcasts each ACU to IController.
            foreach (ACU unit in units.Values) yield return unit;
        }

        IEnumerator<ACU> IEnumerable<ACU>.GetEnumerator() {
            return units.Values.GetEnumerator();
        }
    }
}
