/*
 * Represents one of the two switchable outputs on an ACU. It caches the relay's last state and
 * sends writes to the controller through ACU.SetRelayState.
 */
namespace dorraNo.IO.Net2 {
    using System;

    using Paxton.Net2.OemClientLibrary;
    using System.Runtime.InteropServices;

    [Guid("F25464F8-422C-3A8E-AF6C-194260498198"), ComVisible(true)]
    public class ACURelay : IDevice {
        ACU parent;
        int serialNumber;
        byte relay;
        bool state;

        internal ACURelay (ACU parent, byte relay) {
            this.parent = parent;
            this.serialNumber = parent.SerialNumber;
            this.relay = relay;
        }

        /// <summary>
        /// Relay numbers are zero-based in the ID ("relay0") but one-based in Name ("Relay 1").
        /// </summary>
        public string ID { get { return "relay" + relay.ToString(); } }

        public string Name { get { return "Relay " + (relay+1).ToString(); } }

        DeviceType IDevice.Type { get { return DeviceType.Output; } }

        bool IDevice.ReadOnly { get { return false; } }

        void IDevice.SetValue(object newValue) {
            if (!(newValue is bool)) throw new IODeviceUnsupportedValue();
            State = (bool)newValue;
        }

        public void SetState(bool newValue) {
            State = newValue;
        }

        object IDevice.Value {
            get {
                return State;
            }
            set {
                if (!(value is bool)) throw new IODeviceUnsupportedValue();
                State = (bool)value;
            }
        }

        public bool State {
            get {
                return state;
            }
            // The cache is written before the command. SetRelayState with no interval sends
            // HoldOpen for true and Close for false, so the relay holds that state until it is
            // changed again.
            set {
                state = value;
                parent.SetRelayState(this.relay, state);
            }
        }

        /// <summary>
        /// Only updates the cache from a status change; unlike State, it sends nothing to the
        /// controller.
        /// </summary>
        internal void UpdateState(bool state) {
            this.state = state;
        }

        IO.ValueType IDevice.ValueType { get { return IO.ValueType.Boolean; } }

        IDeviceValues IDevice.Values { get { return DeviceValues.Boolean; } }
    }
}
