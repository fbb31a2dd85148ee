namespace dorraNo.IO.Net2 {
    using System;

    using Paxton.Net2.OemClientLibrary;
    using System.Runtime.InteropServices;

    /// <summary>
    /// One ACU per door controller returned by the Net2 server, keyed everywhere by its address,
    /// which is used as the serial number.
    /// </summary>
    [Guid("94BD595F-2897-3580-84BA-DBD34B646FFC"), ComVisible(true)]
    public class ACU : IController {
        
        Net2 parent; // => The Net2 data provider parent object
        int serialNumber; // => The serial number of this ACU
        string name; // => The name of this ACU
        ACUDevices devices; // => Handle to the devices this ACU controls/monitors
        OemClient.DoorStatusFlags status;

        // Constructor only initialises the local/private fields
        // For when new ACU objects are created in the scope of Net2.ACUs property method
        public ACU(Net2 parent, IDoorView door) {
            // Initialise local fields
            this.parent = parent;
            serialNumber = door.Address;
            name = door.Name;
            // The raw status flag is kept so that devices created later on can be seeded with the
            // last known state.
            status = (OemClient.DoorStatusFlags)door.StatusFlag;
        }

        /// <summary>
        /// Gets the serial number of this ACU
        /// </summary>
        public int SerialNumber { get { return serialNumber; } }

        /// <summary>
        /// Gets the serial number of this ACU as a 9-digit string (internal use only)
        /// </summary>
        string IController.ID { get { return serialNumber.ToString("D9"); } }

        /// <summary>
        /// Gets the name of this ACU
        /// </summary>
        public string Name { get { return name; } }

        /// <summary>
        /// Gets the devices this ACU can control
        /// </summary>
        public IDevices Devices {
            // The devices are created on first access and immediately given the cached status, so
            // they never start out reporting defaults that disagree with the controller.
            get {
                // Only initialise devices when queried for the first handle
                if (devices == null) {
                    devices = new ACUDevices(this);
                    devices.StatusChanged(status);
                }
                
                return devices;
            }
        }

        /// <summary>
        /// The byte values 0, 1 and 2 are sent to ControlDoorEx as the function code, so the order
        /// of members must not change.
        /// </summary>
        enum ControlDoorFunction : byte { Close, TimedOpen, HoldOpen };

        /// <summary>
        /// Control door lock
        /// </summary>
        /// <param name="state">Set to true to open the door, false to close it</param>
        internal void SetDoorState(bool state){
            if (state) parent.Client.OpenDoor(this.serialNumber);
            else parent.Client.CloseDoor(this.serialNumber);
        }

        /// <summary>
        /// Control ACU relay
        /// </summary>
        /// <param name="relay">Relay number, 0 or 1</param>
        /// <param name="state">Set to true to trip the relay, or false to release it</param>
        internal void SetRelayState(byte relay, bool state) {
            SetRelayState(relay, state, 0);
        }
        /// <summary>
        /// Control ACU relay with duration interval
        /// </summary>
        /// <param name="relay">Relay number, 0 or 1</param>
        /// <param name="state">Set to true to trip the relay, or false to release it</param>
        /// <param name="interval">Duration, in milliseconds to hold open the relay for</param>
        internal void SetRelayState(byte relay, bool state, uint interval) {
            // false means Close, true with interval 0 means HoldOpen, and true with for example
            // 5000 means TimedOpen for 5000 ms.
            ControlDoorFunction function;

            // Determine control setting from input parameters
            if (!state) function = ControlDoorFunction.Close;
            else if (interval == 0) function = ControlDoorFunction.HoldOpen;
            else function = ControlDoorFunction.TimedOpen;

            parent.Client.ControlDoorEx(this.serialNumber, relay, (byte)function, interval, 0);
        }

        /// <summary>
        /// Called from the server's status-change event; the flags are cached even if the devices
        /// have not been created yet.
        /// </summary>
        internal void StatusChanged(OemClient.DoorStatusFlags status) {
            this.status = status;
            if (devices != null){
                devices.StatusChanged(status);
            }
        }
    }
}
