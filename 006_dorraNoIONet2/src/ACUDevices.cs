/*
 * Groups the eight devices of one ACU in a dictionary keyed by device ID: a door, two relays and
 * five inputs. It also turns each status-flag word from the controller into the cached state of
 * those devices. ACU creates this lazily on the first Devices access and then forwards every
 * status change to StatusChanged.
 */
namespace dorraNo.IO.Net2 {
    using System;
    using System.Collections.Generic;

    using Paxton.Net2.OemClientLibrary;
    using System.Runtime.InteropServices;

    [ComVisible(true), Guid("DE572B31-BFFE-3C74-84FB-AB90AC4F2ED2")]
    public class ACUDevices : IDevices, System.Collections.Generic.IEnumerable<IDevice>, System.Collections.IEnumerable {
        ACUDoor door;
        ACURelay relay0;
        ACURelay relay1;
        ACUInput doorContact;
        ACUInput psu;
        ACUInput intruderAlarm;
        ACUInput tamper;
        ACUInput alarm;
    

        /// <summary>
        /// Keyed by each device's ID, such as "door", "relay0" or "inputpsu". Add throws on a
        /// duplicate key, so a new input needs a name that stays unique once spaces are removed and
        /// it is lowercased.
        /// </summary>
        Dictionary<string, IDevice> devices;

        internal ACUDevices(ACU parent) {
            devices = new Dictionary<string, IDevice>();
            door = new ACUDoor(parent);
            devices.Add(door.ID, door);
            relay0 = new ACURelay(parent, 0);
            devices.Add(relay0.ID, relay0);
            relay1 = new ACURelay(parent, 1);
            devices.Add(relay1.ID, relay1);
            doorContact = new ACUInput(parent, "Door contact");
            devices.Add(doorContact.ID, doorContact);
            psu = new ACUInput(parent, "PSU");
            devices.Add(psu.ID, psu);
            tamper = new ACUInput(parent, "Tampered");
            devices.Add(tamper.ID, tamper);
            intruderAlarm = new ACUInput(parent, "Intruder alarm");
            devices.Add(intruderAlarm.ID, intruderAlarm);
            alarm = new ACUInput(parent, "Alarm");
            devices.Add(alarm.ID, alarm);
        }

        public int Count { get { return devices.Count; } }

        /// <summary>
        /// An unknown id throws the dictionary's KeyNotFoundException, not the
        /// IOItemNotFoundException that ACUs uses.
        /// </summary>
        public IDevice this[string id] {
            get {
                return devices[id];
            }
        }

        public System.Collections.IEnumerator GetEnumerator() {
            return devices.Values.GetEnumerator();
        }

        System.Collections.Generic.IEnumerator<IDevice> System.Collections.Generic.IEnumerable<IDevice>.GetEnumerator() {
            return devices.Values.GetEnumerator();
        }

        /// <summary>
        /// UpdateState only sets cached values, so nothing is sent to the controller. For example,
        /// a status with only Open set gives door true (unlocked), doorContact true and the other
        /// inputs false.
        /// </summary>
        internal void StatusChanged(OemClient.DoorStatusFlags status) {
            door.UpdateState((status & OemClient.DoorStatusFlags.Locked) != OemClient.DoorStatusFlags.Locked);
            // Relay 0 drives the lock, so like the door it reads true (tripped, open) while the Locked flag is clear.
            relay0.UpdateState((status & OemClient.DoorStatusFlags.Locked) != OemClient.DoorStatusFlags.Locked);
            doorContact.UpdateState((status & OemClient.DoorStatusFlags.Open) == OemClient.DoorStatusFlags.Open);
            psu.UpdateState((status & OemClient.DoorStatusFlags.PowerSupplyFailure) == OemClient.DoorStatusFlags.PowerSupplyFailure);
            tamper.UpdateState((status & OemClient.DoorStatusFlags.CasingTamper) == OemClient.DoorStatusFlags.CasingTamper);
            // The intruder-alarm input follows the Alarm flag, while the input named Alarm follows
            // the Emergency flag.
            intruderAlarm.UpdateState((status & OemClient.DoorStatusFlags.Alarm) == OemClient.DoorStatusFlags.Alarm);
            alarm.UpdateState((status & OemClient.DoorStatusFlags.Emergency) == OemClient.DoorStatusFlags.Emergency);
        }
    }
}
