// A caller of dorraNo.Twitter. The first run signs in with the PIN that the authorisation page shows and
// saves the access token and secret to twitter-tokens.txt; a run with --saved uses those instead.
// Usage: TwitterExample.exe [--saved] [message]; TWITTER_API_URL points at the service.
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;
using dorraNo.Twitter;

static class Program
{
    static void Main(string[] args) {
        bool saved = args.Contains("--saved");
        string message = args.FirstOrDefault(a => a != "--saved") ?? "Hello from the i-Catcher suite at " + DateTime.Now.ToString("T");
        var twitter = new TwitterAccess();
        twitter.SetConsumerDetails("example-key", "example-secret");

        if (saved) {
            string[] tokens = File.ReadAllLines("twitter-tokens.txt");
            twitter.SetAccessDetails(tokens[0], tokens[1]);
        } else {
            string url = twitter.AuthenticationURL;
            Console.WriteLine("AuthenticationURL: " + url);
            // A person opens this page in a browser and reads the PIN off it.
            string pin = Regex.Match(new WebClient().DownloadString(url), "<code>(.*)</code>").Groups[1].Value;
            Console.WriteLine("PIN: " + pin);
            twitter.Authenticate(pin);
            Console.WriteLine("AccessToken: " + twitter.AccessToken);
            Console.WriteLine("AccessSecret: " + twitter.AccessSecret);
            File.WriteAllLines("twitter-tokens.txt", new[] { twitter.AccessToken, twitter.AccessSecret });
        }
        Console.WriteLine("AccountName: " + twitter.AccountName);
        twitter.SendTweet(message);
        Console.WriteLine("Sent: " + message);
    }
}
