namespace dorraNo.IO.Net2 {
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Globalization;

    using Paxton.Net2.OemClientLibrary;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The AutoDual class interface exposes the public members directly to COM clients.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual), ComVisible(true), Guid("C8D7375A-6EC6-3603-991D-2027158C3EE8")]
    public class Net2 : System_COMEvents, ISystem, IDisposable {

        /// <summary>
        /// The default port that Paxton Net2 listens on, 8025
        /// </summary>
        public const uint DefaultPort = 8025u; // Paxton Net2 says 8025 is the default TCP port

        internal OemClient Client;

        /// <summary>
        /// Gets whether the appliance adaptor, or "system", supports various IO operations
        /// </summary>
        SystemCapabilities ISystem.Capabilities {
            get {
                return SystemCapabilities.AccessControl | SystemCapabilities.RequiresAuthentication | SystemCapabilities.HasEvents;
            }
        }

        /// <summary>
        /// Create an unconnected Net2 connection
        /// </summary>
        public Net2() {

        }

        /// <summary>
        /// Create a Net2 connection
        /// </summary>
        /// <param name="hostName">The machine name or address of the Paxton Net2 host</param>
        /// <param name="userName">The Paxton Net2 user name</param>
        /// <param name="password">The Paxton Net2 user's password</param>
        public Net2(string hostName, string userName, string password) : this() {
            // Connect must come before LogIn, because LogIn needs Client; LogIn would otherwise
            // connect to localhost.
            ConnectTo(hostName);
            LogIn(userName, password);
        }

        void ISystem.OpenDatabase(string connectionString) {
            throw new IOSystemConnectionException("No database access required.");
        }

        /// <summary>
        /// Connect to the Net2 server using the default port
        /// </summary>
        /// <param name="hostName">The machine name or address of the Paxton Net2 host</param>
        public void ConnectTo(string hostName) {
            ConnectTo(hostName, Net2.DefaultPort);
        }

        /// <summary>
        /// Connect to the Net2 server using a specific port
        /// </summary>
        /// <param name="hostName">The machine name or IP address of the Paxton Net2 server</param>
        /// <param name="port">The port on which to connect to the Paxton Net2 server</param>
        public void ConnectTo(string hostName, uint port) {
            // An empty host name means the local machine, which LogIn relies on when it calls
            // ConnectTo("").
            if (hostName == string.Empty) hostName = "localhost";
            // A client from an earlier connection is closed first.
            Shutdown();
            try {
                // Any failure to construct the client is reported as a library installation
                // problem.
                Client = new OemClient(hostName, (int)port);
            } catch {
                throw new IOSystemConnectionException("Unable to load the Paxton Net2 client library. Please ensure it is installed correctly.");
            }
            
            // Fetching the operators is used as the connection check, since a null result means
            // the server was not reached.
            if (Client.GetListOfOperators() == null) {
                string error = Client.LastErrorMessage;
                Shutdown();
                throw new IOSystemConnectionException("Unable to connect to the Paxton Net2 server. " + error);
            }
        }

        void ISystem.Login(string userName, string password) {
            LogIn(userName, password);
        }

        /// <summary>
        /// Log in to the Net2 Server
        /// </summary>
        /// <param name="userName">The user name to use to connect with</param>
        /// <param name="password">The password to use to connect with</param>
        public void LogIn(string userName, string password) {
            if (Client == null) ConnectTo("");
            IOperators operators = Client.GetListOfOperators();
            Dictionary<int, string> users = operators.UsersDictionary();

            // Operators are matched by exact name; each match is tried with the password, and the
            // first successful authentication wins.
            foreach(int key in users.Keys){
                if (users[key] == userName){
                    Dictionary<string, int> details = Client.AuthenticateUser(key, password);
                        
                    if (details != null){
                        // Event handlers and monitoring are registered only after a successful
                        // login, once for each LogIn call.
                        RegisterEvents();
                        return;
                    }
                }
            }
            throw new IOSystemConnectionException("Unable to login.");
        }

        /// <summary>
        /// Gets the name of this IO provider, such as "Net2 access control system on ADMINPC"
        /// </summary>
        string ISystem.Name {
            get { return "Net2 access control system on " + Client.ServerHostName; }
        }

        /// <summary>
        /// Gets the collection of Paxton Net2 ACU controllers associated with this connection
        /// </summary>
        public ACUs ACUs {
            get {
                // Units list is lazy initialised on first request
                if (units == null) units = new ACUs(this);
                return units;
            }
        }

        IControllers ISystem.Controllers {
            get { return this.ACUs; }
        }

        void RegisterEvents(){
            // Removed first, so a second LogIn does not deliver each event twice.
            Client.Net2AccessEvent -= new OemClient.Net2AcuEventHandler(Client_Net2AccessEvent);
            Client.Net2DoorStatusChangedEvent -= new OemClient.Net2AcuEventHandler(Client_Net2DoorStatusChangedEvent);
            Client.Net2AccessEvent += new OemClient.Net2AcuEventHandler(Client_Net2AccessEvent);
            Client.Net2DoorStatusChangedEvent += new OemClient.Net2AcuEventHandler(Client_Net2DoorStatusChangedEvent);
            
            // Monitoring is requested for each door known at login time, so doors added later are
            // not monitored.
            IDoors doors = Client.ViewDoors();
            foreach (IDoorView door in doors.DoorsList()) {
                Client.MonitorAcu(door.Address);
                Client.MonitorAcuStatus(door.Address);
            }
        }

        event EventHandler<NewIOEventEventArgs> newIOEvent;
        public event EventHandler<NewIOEventEventArgs> NewIOEvent {
            // Subscriptions are serialized on this instance.
            add { lock (this) newIOEvent += value; }
            remove { lock (this) newIOEvent -= value; }
        }

        void Client_Net2AccessEvent(object sender, IEventView e) {
            Event event_ = new Event(this, e);
            // Raised on whichever thread the client library uses to deliver the event.
            EventHandler<NewIOEventEventArgs> handler = newIOEvent;
            if (handler != null) handler(this, new NewIOEventEventArgs(event_));

            // Event accessor routines in a COM visible .NET class are not visible to COM clients.
            // Therefore, explicitly call a separate access routine so COM clients are notified too
            OnNewIOEventC(event_);
        }

        /// <summary>
        /// Status changes are dropped until ACUs has been read once, because the ACU list is
        /// created lazily.
        /// </summary>
        void Client_Net2DoorStatusChangedEvent(object sender, IEventView e) {
            if (units == null) return;
            try {
                ACU unit = units[e.Address];
                unit.StatusChanged((OemClient.DoorStatusFlags)e.AcuStatus);
            } catch (IOItemNotFoundException) { }
        }

        public IEnumerable<IEvent> GetEvents(DateTime start, DateTime end) {
            string orderBy = "EventTime asc, EventID asc";
            // The format uses the invariant culture, so the dates stay yyyy-MM-dd whatever the
            // thread culture is. Both ends are inclusive, and fractions of a second are cut off.
            string where = string.Format(CultureInfo.InvariantCulture, "EventTime between '{0:yyyy-MM-dd HH:mm:ss}' and '{1:yyyy-MM-dd HH:mm:ss}'", start, end);

            // int.MaxValue is passed as the row limit, so the whole range is fetched at once.
            IEvents events = Client.ViewEvents(int.MaxValue, where, orderBy);
            DataSet dataSource = events.EventsDataSource;
            DataTable dataTable = dataSource.Tables["Event"];
            DataTableReader reader = dataSource.CreateDataReader(dataTable);

            // Rows come out in ascending time, with the event ID breaking ties, and are read
            // lazily as the caller enumerates.
            while (reader.Read()) {
                yield return new Event(this, reader);
            }
        }

        ACUs units;

        public void Shutdown() {
            // Dropping the units means the next ACUs access rebuilds the list, which needs a new
            // Client.
            units = null;
            if (Client != null) {
                Client.Dispose();
                Client = null;
            }
        }

        void IDisposable.Dispose() {
            Shutdown();
        }
    }
}
