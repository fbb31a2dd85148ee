/*
 * Tests the Net2 adaptor through dorraNo.IO's interfaces against OemClient, whose site comes from
 * site.xml unless NET2_SITE_FILE names another file. Each test gets a new Net2 that connects and
 * logs in as it is built; the constructor collects every NewIOEvent into `raised`, and Dispose
 * shuts the connection down. Device writes become OemClient door and relay commands. The resulting
 * events are checked through `raised`, GetEvents and the devices' values.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using dorraNo.IO;
using dorraNo.IO.Net2;
using Xunit;

/// <summary>
/// The Net2 adaptor against the OemClient replacement's stand-in server, which holds the shipped site.xml:
/// operator "System engineer" (password net2), Front door at 1001234 (locked) and Store room at 1005678
/// (locked, casing tamper flag).
/// </summary>
public class Net2Tests : IDisposable
{
    /// <summary>
    /// Built per test. The constructor connects and logs in, so a wrong password throws here.
    /// </summary>
    readonly Net2 net2 = new Net2("localhost", "System engineer", "net2");
    /// <summary>
    /// Locked because timed relays close on an OemClient timer thread, which can raise events while
    /// a test reads the list.
    /// </summary>
    readonly List<IEvent> raised = new List<IEvent>();
    /// <summary>
    /// Inside this class `System` names this property, not the namespace, so tests go through
    /// ISystem.
    /// </summary>
    ISystem System { get { return net2; } }
    /// <summary>
    /// Controller IDs are the ACU address padded to nine digits: 1001234 gives "001001234".
    /// </summary>
    IController Front { get { return System.Controllers["001001234"]; } }

    public Net2Tests() {
        System.NewIOEvent += (s, e) => { lock (raised) raised.Add(e.NewEvent); };
    }

    [Fact]
    public void A_login_with_the_right_password_registers_the_events_and_a_wrong_one_throws() {
        // Exactly one event after opening the door shows that the login registered for events.
        Front.Devices["door"].Value = true;
        Assert.Equal("Door opened", raised.Single().Type);
        Assert.Throws<IOSystemConnectionException>(() => new Net2("localhost", "System engineer", "guess"));
        Assert.Throws<IOSystemConnectionException>(() => new Net2("localhost", "Nobody", "net2"));
        // With the site file missing, OemClient reads no site and Net2 reports it cannot connect.
        // The variable is process-wide, so it is cleared in finally for later tests.
        Environment.SetEnvironmentVariable("NET2_SITE_FILE", "/no/such/site.xml");
        try {
            Assert.StartsWith("Unable to connect to the Paxton Net2 server.", Assert.Throws<IOSystemConnectionException>(() => new Net2("localhost", "System engineer", "net2")).Message);
        } finally {
            Environment.SetEnvironmentVariable("NET2_SITE_FILE", null);
        }
    }

    [Fact]
    public void The_controllers_have_9_digit_IDs_and_eight_devices_each() {
        Assert.Equal("Net2 access control system on localhost", System.Name);
        Assert.Equal(new[] { "001001234", "001005678" }, System.Controllers.Select(c => c.ID).OrderBy(id => id));
        Assert.Equal("Front door", Front.Name);
        foreach (IController controller in System.Controllers)
            Assert.Equal(new[] { "door", "inputalarm", "inputdoorcontact", "inputintruderalarm", "inputpsu", "inputtampered", "relay0", "relay1" },
                controller.Devices.Select(d => d.ID).OrderBy(id => id));
        // The Front door is locked in site.xml and reads false.
        Assert.Equal(false, Front.Devices["door"].Value);
        Assert.Equal(new[] { "Unlocked", "Locked" }, Front.Devices["door"].Values.Select(v => v.Caption));
        // Only the Store room carries the casing tamper flag, so only its inputtampered is true.
        Assert.Equal(new object[] { false, true }, System.Controllers.Select(c => c.Devices["inputtampered"].Value).ToArray());
    }

    [Fact]
    public void Door_and_relay_commands_reach_the_server_and_its_status_updates_the_devices() {
        IDevice door = Front.Devices["door"], relay0 = Front.Devices["relay0"], relay1 = Front.Devices["relay1"];
        // Opening the door also sets relay0, since relay 0 drives that door's lock.
        door.Value = true;
        Assert.Equal(new object[] { true, true }, new[] { door.Value, relay0.Value });
        door.Value = false;
        Assert.Equal(new object[] { false, false }, new[] { door.Value, relay0.Value });
        // Relay index 1 appears as "Relay 2" in events because OemClient numbers relays from one.
        relay1.Value = true;
        relay1.Value = false;
        // A 200 ms timed open. The lock comes back when OemClient's timer sends "Relay closed",
        // which the 1200 ms sleep waits for.
        net2.ACUs[1001234].SetRelayState(0, true, 200);
        Assert.Equal(new object[] { true, true }, new[] { door.Value, relay0.Value });
        Thread.Sleep(1200);
        Assert.Equal(new object[] { false, false }, new[] { door.Value, relay0.Value });
        // Events with a sub-description read "type, sub"; door commands have none and read as the
        // type alone.
        Assert.Equal(new[] { "Door opened", "Door closed", "Relay held open, Relay 2", "Relay closed, Relay 2", "Relay timed open, Relay 1", "Relay closed, Relay 1" },
            raised.Select(e => e.Description));
    }

    [Fact]
    public void An_access_event_reaches_NewIOEvent_and_NewIOEventC() {
        var com = new List<IEvent>();
#pragma warning disable 618
        // NewIOEventC is marked obsolete, hence warning 618 is turned off around it.
        net2.NewIOEventC += e => com.Add(e);
#pragma warning restore 618
        Front.Devices["door"].Value = true;
        IEvent opened = raised.Single();
        // Both handlers receive the very same event object.
        Assert.Same(opened, com.Single());
        Assert.Equal(new[] { "Door opened", "Door opened", "System engineer" }, new[] { opened.Type, opened.Description, opened.Person });
        Assert.Equal(EventPriority.HiTech, opened.Priority);
        Assert.Same(net2.ACUs[1001234], opened.Controller());
        Assert.Same(Front.Devices["door"], opened.Device());
    }

    [Fact]
    public void GetEvents_returns_its_range_in_order() {
        // Starting a minute back keeps the events of this test inside the range.
        DateTime start = DateTime.Now.AddMinutes(-1);
        Front.Devices["door"].Value = true;
        Front.Devices["door"].Value = false;
        Thread.Sleep(1100);
        var events = System.GetEvents(start, DateTime.Now).Cast<Event>().ToList();
        // The login adds the first row, so event IDs run 1, 2, 3 in table order. That login row
        // has no address, giving no ACU and no device.
        Assert.Equal(new[] { "Operator logged in", "Door opened", "Door closed" }, events.Select(e => e.Description));
        Assert.Equal(new[] { 1, 2, 3 }, events.Select(e => e.ID));
        Assert.Null(events[0].ACU());
        Assert.Null(events[0].Device());
        Assert.Same(net2.ACUs[1001234], events[1].ACU());
        Assert.Empty(System.GetEvents(start.AddHours(-2), start.AddHours(-1)));
    }

    [Fact]
    public void Shutdown_drops_the_connection_and_a_new_login_starts_afresh() {
        ACU before = net2.ACUs[1001234];
        System.Shutdown();
        // Shutdown drops the OemClient; a new ConnectTo and LogIn build fresh ACU objects.
        Assert.Null(net2.Client);
        net2.ConnectTo("localhost");
        net2.LogIn("System engineer", "net2");
        Assert.NotSame(before, net2.ACUs[1001234]);
    }

    [Fact]
    public void Inputs_refuse_values_with_an_unsupported_type_reported_first() {
        IDevice input = Front.Devices["inputdoorcontact"];
        Assert.True(input.ReadOnly);
        // A value of an unsupported type is refused before the read-only check applies: "open"
        // gives IODeviceUnsupportedValue, true gives IODeviceReadOnlyException.
        Assert.Throws<IODeviceUnsupportedValue>(() => input.Value = "open");
        Assert.Throws<IODeviceReadOnlyException>(() => input.Value = true);
#pragma warning disable 618
        Assert.Throws<IODeviceUnsupportedValue>(() => input.SetValue(1));
        Assert.Throws<IODeviceReadOnlyException>(() => input.SetValue(false));
#pragma warning restore 618
        Assert.Throws<IODeviceUnsupportedValue>(() => Front.Devices["door"].Value = "open");
        // None of the refused writes raised an event.
        Assert.Empty(raised);
    }

    [Fact]
    public void An_unknown_ACU_is_not_found() {
        Assert.Throws<IOItemNotFoundException>(() => net2.ACUs[42]);
        Assert.Throws<IOItemNotFoundException>(() => System.Controllers["000000042"]);
    }

    /// <summary>
    /// Lets the test fill a DevicesList with devices of its choosing.
    /// </summary>
    class Listed : DevicesList
    {
        public Listed(params IDevice[] devices) { foreach (var device in devices) Add(device); }
    }

    [Fact]
    public void A_DevicesList_finds_the_first_device_with_an_ID_and_throws_for_a_missing_one() {
        IDevice frontDoor = Front.Devices["door"], storeDoor = System.Controllers["001005678"].Devices["door"];
        var list = new Listed(frontDoor, storeDoor);
        // Both devices have the ID "door"; the indexer returns the one added first.
        Assert.Same(frontDoor, list["door"]);
        Assert.Equal("The specified device was not found.", Assert.Throws<IOItemNotFoundException>(() => list["relay0"]).Message);
    }

    public void Dispose() {
        net2.Shutdown();
    }
}
