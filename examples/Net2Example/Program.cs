// A caller of dorraNo.IO.Net2 working through dorraNo.IO's interfaces.
// Usage: Net2Example.exe [host] [operator] [password]; NET2_SITE_FILE names the site the server holds.
using System;
using System.Linq;
using System.Threading;
using dorraNo.IO;
using dorraNo.IO.Net2;

static class Program
{
    static void Main(string[] args) {
        // Each missing argument falls back to its default, so no arguments gives localhost,
        // "System engineer" and "net2".
        ISystem system = new Net2(args.Length > 0 ? args[0] : "localhost", args.Length > 1 ? args[1] : "System engineer",
                                  args.Length > 2 ? args[2] : "net2");
        Console.WriteLine(system.Name + " (" + system.Capabilities + ")");
        // Registered before any command so the door and relay events below are printed as they
        // happen.
        system.NewIOEvent += (s, e) => Console.WriteLine("  NewIOEvent: {0}", Describe(e.NewEvent));
        foreach (IController controller in system.Controllers) Print(controller);

        // Uses whichever controller Controllers lists first.
        IController front = system.Controllers.First();
        Console.WriteLine("Opening and closing the door of " + front.Name);
        front.Devices["door"].Value = true;
        Console.WriteLine("  door is " + front.Devices["door"].Value);
        front.Devices["door"].Value = false;
        Console.WriteLine("  door is " + front.Devices["door"].Value);
        Console.WriteLine("Holding relay 2 open, then closing it");
        front.Devices["relay1"].Value = true;
        front.Devices["relay1"].Value = false;
        // Gives the relay events time to arrive before the history is read.
        Thread.Sleep(1000);

        Console.WriteLine("Events of the last hour:");
        // Lists the last hour's events, including the operator login, which has no controller.
        foreach (IEvent e in system.GetEvents(DateTime.Now.AddHours(-1), DateTime.Now)) Console.WriteLine("  " + Describe(e));
        system.Shutdown();
    }

    static void Print(IController controller) {
        Console.WriteLine("Controller {0} {1}", controller.ID, controller.Name);
        foreach (IDevice device in controller.Devices)
            Console.WriteLine("  {0,-20} {1,-16} {2,-5} ({3})", device.ID, device.Name, device.Value,
                string.Join("/", device.Values.Select(v => v.Caption)));
    }

    static string Describe(IEvent e) {
        IController controller = e.Controller();
        // Events without a controller, such as the login, are shown as coming from the server.
        return string.Format("{0:T} #{1} {2} at {3} by {4}", e.Time, e.ID, e.Description,
            controller == null ? "the server" : controller.Name, e.Person);
    }
}
