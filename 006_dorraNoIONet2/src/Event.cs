namespace dorraNo.IO.Net2 {
    using System;
    using System.Data;

    using Paxton.Net2.OemClientLibrary;
    using System.Runtime.InteropServices;

    /// <summary>
    /// One access event, built either from a live server event or from a row of the historical
    /// events table.
    /// </summary>
    [Guid("5CBBEF9E-E568-3C46-B504-A699A33B8197"), ComVisible(true)]
    public class Event : IEvent {
        Net2 parent;
        int id;
        DateTime time;
        string description;
        string subDescription;
        int serialNumber;
        string userName;

        Event(Net2 parent) {
            this.parent = parent;
        }

        // Event created from the OemClientLibrary Events
        internal Event(Net2 parent, IEventView eventView) : this(parent) {
            id = eventView.EventId;
            time = eventView.EventDateTime;
            description = eventView.EventTypeDescription;
            subDescription = eventView.EventSubDescription;
            // The library reports a missing sub-description as the literal "None", which is
            // blanked here so Description adds no trailing ", None".
            if (subDescription == "None") subDescription = string.Empty;
            serialNumber = eventView.Address;
            userName = eventView.Username;
        }

        // Event created from DataTableReader object
        internal Event(Net2 parent, DataTableReader reader) : this(parent) {
            id = (int)reader["EventID"];
            time = (DateTime)reader["EventDateTime"];
            description = reader["EventDescription"].ToString();
            subDescription = reader["EventSubDescription"].ToString();
            // Address may be DBNull in historical rows, and in that case the serial number stays
            // 0.
            if (reader["Address"] is int) serialNumber = (int)reader["Address"];
            userName = reader["UserName"].ToString();
        }

        /// <summary>
        /// Gets the ID of the event, can be used with the Controller property on the System object to get the controller that caused the event
        /// </summary>
        public int ID { get { return id; } }

        /// <summary>
        /// Gets the unique ID of the event (internal use only)
        /// </summary>
        string IEvent.ID { get { return id.ToString(); } }
	
        /// <summary>
        /// Gets the time the event occured
        /// </summary>
        public DateTime Time { get { return time; } }

        /// <summary>
        /// Gets the type of the event as a string (ie, "Access Denied", "Invalid Reader")
        /// </summary>
        public string Type { get { return description; } }

        /// <summary>
        /// Gets a description of the event, which may include the serial number of the ACU that triggered the event
        /// </summary>
        public string Description {
            get {
                // For example, "Access granted" with sub-description "Reader 1" gives "Access
                // granted, Reader 1", and an empty sub-description gives just "Access granted".
                return description + (string.IsNullOrEmpty(subDescription) ? string.Empty : ", " + subDescription);
            }
        }
	
        // According to DorraNo definition, Net2 events are all of 'hitech' priority
        EventPriority IEvent.Priority { get { return EventPriority.HiTech; } }

        /// <summary>
        /// Returns null rather than throwing when the controller is no longer in the parent's
        /// current list.
        /// </summary>
        public ACU ACU() {
            try {
                return parent.ACUs[serialNumber];
            } catch (IOItemNotFoundException) {
                return null;
            }
        }

        IController IEvent.Controller() {
            return ACU();
        }

        /// <summary>
        /// Always returns the "door" device of the controller that raised the event, or null if
        /// that controller is unknown.
        /// </summary>
        public IDevice Device() {
            try {
                ACU acu = parent.ACUs[serialNumber];
                return acu.Devices["door"];
            } catch (IOItemNotFoundException) {
                return null;
            }
        }

        public string Person { get { return userName; } }
    }
}
