/*
 * Represents one read-only boolean input on an ACU, such as the door contact or PSU failure. Its
 * value changes only through UpdateState when ACUDevices decodes a status change.
 */
namespace dorraNo.IO.Net2 {
    using System;

    using Paxton.Net2.OemClientLibrary;
    using System.Runtime.InteropServices;

    [Guid("98C7EDA5-8F2B-311D-A708-7FB894AFD5B6"), ComVisible(true)]
    public class ACUInput : IDevice {
        ACU parent;
        string name;
        bool state;

        internal ACUInput(ACU parent, string name) {
            this.parent = parent;
            this.name = name;
        }

        public string ID {
            // Spaces are stripped and the name is lowercased, so "Intruder alarm" gives
            // "inputintruderalarm".
            get { return "input" + name.Replace(" ", string.Empty).ToLower(); } // e.g. inputdoorcontact
        }

        /// <summary>
        /// Gets the friendly name of this device
        /// </summary>
        public string Name { get { return name; } }

        DeviceType IDevice.Type { get { return DeviceType.Input; } }

        bool IDevice.ReadOnly { get { return true; } }

        /// <summary>
        /// A non-bool value is rejected as unsupported before the read-only error, so the caller
        /// sees which problem applies. A bool value never changes the state.
        /// </summary>
        void IDevice.SetValue(object newValue) {
            if (!(newValue is bool)) throw new IODeviceUnsupportedValue();
            throw new IODeviceReadOnlyException();
        }

        object IDevice.Value {
            get {
                return State;
            }
            set {
                if (!(value is bool)) throw new IODeviceUnsupportedValue();
                throw new IODeviceReadOnlyException();
            }
        }

        public bool State {
            get {
                return state; // inputs can only report their status, they cannot be controlled
            }
        }

        /// <summary>
        /// Called by ACUDevices.StatusChanged with the flag decoded for this input.
        /// </summary>
        internal void UpdateState(bool state) {
            this.state = state;
        }

        IO.ValueType IDevice.ValueType { get { return IO.ValueType.Boolean; } }

        IDeviceValues IDevice.Values {
            get { return DeviceValues.TrueFalse; }
        }
    }
}
