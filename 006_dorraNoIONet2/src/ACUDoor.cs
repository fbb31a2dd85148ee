namespace dorraNo.IO.Net2 {
    using System;

    using Paxton.Net2.OemClientLibrary;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The door lock device. true means open or unlocked, and false means closed or locked.
    /// </summary>
    [Guid("6A701EB3-2373-332D-8086-7D0E00FB8DA8"), ComVisible(true)]
    public class ACUDoor : IDevice {
        ACU parent;
        int serialNumber;
        bool state;

        internal ACUDoor(ACU parent) {
            this.parent = parent;
            this.serialNumber = parent.SerialNumber;
        }

        /// <summary>
        /// Gets the serial number of this door control
        /// </summary>
        public int SerialNumber { get { return serialNumber; } }

        /// <summary>
        /// Gets the unique ID of this device, used when querying the AccessPoint object
        /// </summary>
        public string ID { get { return "door"; } }

        /// <summary>
        /// Gets the friendly name of this device
        /// </summary>
        string IDevice.Name { get { return "Door control"; } }

        DeviceType IDevice.Type { get { return DeviceType.Door; } }

        bool IDevice.ReadOnly { get { return false; } }

        /// <summary>
        /// Control door lock
        /// </summary>
        /// <param name="newValue">Set to true to open the door, false to close it</param>
        void IDevice.SetValue(object newValue) {
            if (!(newValue is bool)) throw new IODeviceUnsupportedValue();
            // Anything that is not a bool is rejected before any command is sent.
            State = (bool)newValue;
        }
        
        /// <summary>
        /// Set open/close door state
        /// </summary>
        /// <param name="newValue">Set to true to open the door, false to close it</param>
        public void SetState(bool newValue) {
            State = newValue;
        }

        /// <summary>
        /// Gets/sets the value of this IO value for .NET dot syntax
        /// </summary>
        object IDevice.Value {
            get {
                return State;
            }
            set {
                if (!(value is bool)) throw new IODeviceUnsupportedValue();
                State = (bool)value;
            }
        }

        /// <summary>
        /// Gets/sets the state of the door, where true indicates the door is open and false indicates it is closed
        /// </summary>
        public bool State {
            get {
                return state;
            }
            set {
                // The cached value is updated before the server call, so it shows the request even
                // if the call fails.
                state = value;
                parent.SetDoorState(state);
            }
        }

        /// <summary>
        /// Set from status flags, not from a command, so no command is sent to the door.
        /// </summary>
        internal void UpdateState(bool state) {
            this.state = state;
        }

        IO.ValueType IDevice.ValueType { get { return IO.ValueType.Boolean; } }

        IDeviceValues IDevice.Values {
            // The names are given in true, false order.
            get { return DeviceValues.BooleanNames("Unlocked","Locked"); }
        }
    }
}
