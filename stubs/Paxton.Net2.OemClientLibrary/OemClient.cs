// A replacement for Paxton.Net2.OemClientLibrary, which NuGet does not serve here; not that library.
// It holds only what dorraNo.IO.Net2 calls, written from that caller. No Net2 server is to be had, so a
// plain stand-in for one lives inside OemClient: its site (operators with passwords, door controllers with
// their status flags) comes from the file that the environment variable NET2_SITE_FILE names, by default
// site.xml in the program's folder. Door and relay commands change a door's flags, add rows to the events table
// and raise the status-changed and access events for the addresses being monitored.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading;
using System.Xml;

namespace Paxton.Net2.OemClientLibrary
{
    public interface IOperators { Dictionary<int, string> UsersDictionary(); }

    public interface IDoors { IEnumerable<IDoorView> DoorsList(); }

    public interface IDoorView
    {
        int Address { get; }
        string Name { get; }
        int StatusFlag { get; }
    }

    public interface IEvents { DataSet EventsDataSource { get; } }

    public interface IEventView
    {
        int EventId { get; }
        DateTime EventDateTime { get; }
        string EventTypeDescription { get; }
        string EventSubDescription { get; }
        int Address { get; }
        string Username { get; }
        int AcuStatus { get; }
    }

    public class OemClient : IDisposable, IOperators, IDoors
    {
        [Flags]
        public enum DoorStatusFlags { None = 0, Locked = 1, Open = 2, Alarm = 4, CasingTamper = 8, PowerSupplyFailure = 16, Emergency = 32 }

        public delegate void Net2AcuEventHandler(object sender, IEventView e);
        public event Net2AcuEventHandler Net2AccessEvent;
        public event Net2AcuEventHandler Net2DoorStatusChangedEvent;

        class Door : IDoorView
        {
            public int Address { get; set; }
            public string Name { get; set; }
            public int StatusFlag { get; set; }
        }

        class EventView : IEventView
        {
            public int EventId { get; set; }
            public DateTime EventDateTime { get; set; }
            public string EventTypeDescription { get; set; }
            public string EventSubDescription { get; set; }
            public int Address { get; set; }
            public string Username { get; set; }
            public int AcuStatus { get; set; }
        }

        readonly Dictionary<int, string> operators = new Dictionary<int, string>(), passwords = new Dictionary<int, string>();
        readonly Dictionary<int, Door> doors = new Dictionary<int, Door>();
        readonly HashSet<int> accessMonitored = new HashSet<int>(), statusMonitored = new HashSet<int>();
        readonly DataSet events = new DataSet();
        readonly List<Timer> timers = new List<Timer>();
        readonly bool siteRead;
        string operatorName;

        /// <summary>
        /// In this stub the port is never used and no connection is made; the real OemClient
        /// connects to the Net2 server at host and port, while here the site is read from a local
        /// file.
        /// </summary>
        public OemClient(string host, int port) {
            ServerHostName = host;
            var table = events.Tables.Add("Event");
            table.Columns.Add("EventID", typeof(int));
            table.Columns.Add("EventTime", typeof(DateTime));
            table.Columns.Add("EventDateTime", typeof(DateTime));
            table.Columns.Add("EventDescription", typeof(string));
            table.Columns.Add("EventSubDescription", typeof(string));
            table.Columns.Add("Address", typeof(int));
            table.Columns.Add("UserName", typeof(string));
            string file = Environment.GetEnvironmentVariable("NET2_SITE_FILE")
                ?? Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "site.xml");
            try {
                var site = new XmlDocument();
                site.Load(file);
                foreach (XmlElement op in site.SelectNodes("site/operator")) {
                    operators.Add(int.Parse(op.GetAttribute("id")), op.GetAttribute("name"));
                    passwords.Add(int.Parse(op.GetAttribute("id")), op.GetAttribute("password"));
                }
                foreach (XmlElement door in site.SelectNodes("site/door"))
                    doors.Add(int.Parse(door.GetAttribute("address")), new Door { Address = int.Parse(door.GetAttribute("address")),
                        Name = door.GetAttribute("name"), StatusFlag = (int)Enum.Parse(typeof(DoorStatusFlags), door.GetAttribute("status")) });
                siteRead = true;
            } catch (Exception e) {
                LastErrorMessage = "The Net2 site could not be read from " + file + ": " + e.Message;
            }
        }

        public string LastErrorMessage { get; private set; }
        public string ServerHostName { get; private set; }

        /// <summary>The operators, or null when the server could not be reached (its site not read).</summary>
        public IOperators GetListOfOperators() { return siteRead ? this : null; }
        Dictionary<int, string> IOperators.UsersDictionary() { return new Dictionary<int, string>(operators); }

        /// <summary>The operator's details when the password is right, else null.</summary>
        public Dictionary<string, int> AuthenticateUser(int userId, string password) {
            lock (events) {
                if (!passwords.ContainsKey(userId) || passwords[userId] != password) {
                    LastErrorMessage = "Invalid operator or password.";
                    return null;
                }
                operatorName = operators[userId];
                AddEvent("Operator logged in", null, null);
                return new Dictionary<string, int> { { "UserID", userId } };
            }
        }

        public IDoors ViewDoors() { return this; }
        IEnumerable<IDoorView> IDoors.DoorsList() { lock (events) return doors.Values.Select(d => new Door { Address = d.Address, Name = d.Name, StatusFlag = d.StatusFlag }).ToList(); }

        public bool MonitorAcu(int address) { return Monitor(accessMonitored, address); }
        public bool MonitorAcuStatus(int address) { return Monitor(statusMonitored, address); }

        bool Monitor(HashSet<int> monitored, int address) {
            lock (events) {
                if (!doors.ContainsKey(address)) return false;
                monitored.Add(address);
                return true;
            }
        }

        public bool OpenDoor(int address) { return Command(address, "Door opened", null, false); }
        public bool CloseDoor(int address) { return Command(address, "Door closed", null, true); }

        /// <summary>
        /// Function 0 closes the relay, 1 opens it for interval milliseconds, 2 holds it open. Relay 0 drives
        /// the door's lock; relay 1 changes no status flag.
        /// </summary>
        public bool ControlDoorEx(int address, byte relay, byte function, uint interval, int reserved) {
            string[] descriptions = { "Relay closed", "Relay timed open", "Relay held open" };
            string sub = "Relay " + (relay + 1);
            if (!Command(address, descriptions[function], sub, relay == 0 ? function == 0 : (bool?)null)) return false;
            if (function == 1)
                lock (events) timers.Add(new Timer(s => Command(address, descriptions[0], sub, relay == 0 ? true : (bool?)null), null, interval, Timeout.Infinite));
            return true;
        }

        /// <summary>The events that the where clause (as Net2 writes it, "X between 'a' and 'b'") selects, in order.</summary>
        public IEvents ViewEvents(int maxRows, string where, string orderBy) {
            string filter = Regex.Replace(where ?? "", @"(\w+) between ('[^']*') and ('[^']*')", "$1 >= $2 AND $1 <= $3", RegexOptions.IgnoreCase);
            var result = new DataSet();
            lock (events) {
                var table = events.Tables["Event"].Clone();
                result.Tables.Add(table);
                foreach (var row in events.Tables["Event"].Select(filter, orderBy).Take(maxRows)) table.ImportRow(row);
            }
            return new Selection { EventsDataSource = result };
        }
        class Selection : IEvents { public DataSet EventsDataSource { get; set; } }

        bool Command(int address, string description, string sub, bool? locked) {
            EventView e;
            lock (events) {
                if (!doors.ContainsKey(address)) {
                    LastErrorMessage = "No door controller at address " + address + ".";
                    return false;
                }
                var door = doors[address];
                if (locked.HasValue) door.StatusFlag = locked.Value ? door.StatusFlag | (int)DoorStatusFlags.Locked : door.StatusFlag & ~(int)DoorStatusFlags.Locked;
                e = AddEvent(description, sub, door);
            }
            if (statusMonitored.Contains(address) && Net2DoorStatusChangedEvent != null) Net2DoorStatusChangedEvent(this, e);
            if (accessMonitored.Contains(address) && Net2AccessEvent != null) Net2AccessEvent(this, e);
            return true;
        }

        /// <summary>
        /// Adds a row to the events table; a live event view reports a missing sub-description as "None".
        /// </summary>
        EventView AddEvent(string description, string sub, Door door) {
            var table = events.Tables["Event"];
            var e = new EventView { EventId = table.Rows.Count + 1, EventDateTime = DateTime.Now, EventTypeDescription = description,
                EventSubDescription = sub ?? "None", Address = door == null ? 0 : door.Address, Username = operatorName, AcuStatus = door == null ? 0 : door.StatusFlag };
            table.Rows.Add(e.EventId, e.EventDateTime, e.EventDateTime, description, sub ?? (object)DBNull.Value, door == null ? (object)DBNull.Value : door.Address, operatorName);
            return e;
        }

        public void Dispose() {
            lock (events) timers.ForEach(t => t.Dispose());
        }
    }
}
