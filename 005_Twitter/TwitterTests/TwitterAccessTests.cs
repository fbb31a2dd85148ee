/*
 * Tests TwitterAccess against a Python service that the constructor starts on a free loopback
 * port. TWITTER_API_URL is pointed at that service, and each line the service prints is queued in
 * `printed`. Tests read those lines through Printed to see what reached the service. xUnit builds
 * a new instance for each test, so each test gets its own process, port and TwitterAccess, and
 * Dispose kills the process afterwards.
 */
using System;
using System.Collections.Concurrent;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text.RegularExpressions;
using dorraNo.Twitter;
using Xunit;

/// <summary>
/// TwitterAccess through the Spring.Social.Twitter replacement against the Twitter API stand-in,
/// started for each test on a free loopback port.
/// </summary>
public class TwitterAccessTests : IDisposable
{
    /// <summary>
    /// The Python process for this test, killed and awaited in Dispose.
    /// </summary>
    readonly Process standIn;
    /// <summary>
    /// Filled on the process's output thread. The BlockingCollection lets Printed wait for a line
    /// instead of polling.
    /// </summary>
    readonly BlockingCollection<string> printed = new BlockingCollection<string>();
    readonly TwitterAccess twitter = new TwitterAccess();

    public TwitterAccessTests() {
        // Binding to port 0 lets the OS pick a free port. Stopping the listener releases it so the
        // Python process can bind it.
        var listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        int port = ((IPEndPoint)listener.LocalEndpoint).Port;
        listener.Stop();
        string folder = AppDomain.CurrentDomain.BaseDirectory;
        while (!Directory.Exists(Path.Combine(folder, "stubs"))) folder = Path.GetDirectoryName(folder.TrimEnd('/'));
        // -u makes Python write each print at once; with buffered output the lines could sit in
        // the pipe and Printed would time out. The key, secret and account given here are the ones
        // the tests expect.
        standIn = Process.Start(new ProcessStartInfo("python3", $"-u \"{Path.Combine(folder, "stubs", "twitter", "twitter_standin.py")}\" --port {port} --consumer-key key --consumer-secret secret --account home") {
            UseShellExecute = false, RedirectStandardOutput = true });
        // A null Data marks the end of the stream and is not queued.
        standIn.OutputDataReceived += (s, e) => { if (e.Data != null) printed.Add(e.Data); };
        standIn.BeginOutputReadLine();
        // The constructor waits up to ten seconds for the process's first line and fails if none
        // comes. That line is consumed, so tests see only lines printed later.
        Assert.NotNull(Printed());
        Environment.SetEnvironmentVariable("TWITTER_API_URL", "http://127.0.0.1:" + port);
    }

    /// <summary>
    /// Returns the next printed line, or null if none arrives within timeoutMs.
    /// </summary>
    string Printed(int timeoutMs = 10000) {
        string line;
        printed.TryTake(out line, timeoutMs);
        return line;
    }

    /// <summary>Signs in as a person would: open the authorisation page, read its PIN, enter it.</summary>
    void SignIn() {
        twitter.SetConsumerDetails("key", "secret");
        string page = new WebClient().DownloadString(twitter.AuthenticationURL);
        // The greedy group takes everything from the first <code> to the last </code> on a line.
        // With no match, Value is "", which Authenticate rejects with ArgumentException.
        twitter.Authenticate(Regex.Match(page, "<code>(.*)</code>").Groups[1].Value);
    }

    [Fact]
    public void The_PIN_sign_in_gives_access_tokens_and_the_account_name() {
        SignIn();
        Assert.NotEmpty(twitter.AccessToken);
        Assert.NotEmpty(twitter.AccessSecret);
        Assert.Equal("home", twitter.AccountName);
    }

    [Fact]
    public void Tweets_sent_with_saved_tokens_land_on_the_service() {
        SignIn();
        // A second TwitterAccess given only the saved tokens, without the PIN sign-in. Each tweet,
        // image or not, makes the service print "@home tweeted: " plus its text.
        var later = new TwitterAccess();
        later.SetConsumerDetails("key", "secret");
        later.SetAccessDetails(twitter.AccessToken, twitter.AccessSecret);
        later.SendTweet("Porch motion at 21:04");
        Assert.Equal("@home tweeted: Porch motion at 21:04", Printed());
        later.SendTweetImage("Snapshot attached", "porch.jpg");
        Assert.Equal("@home tweeted: Snapshot attached", Printed());
    }

    [Fact]
    public void Blank_details_throw_ArgumentException_naming_the_parameter() {
        Assert.Equal("key", Assert.Throws<ArgumentException>(() => twitter.SetConsumerDetails("", "secret")).ParamName);
        Assert.Equal("secret", Assert.Throws<ArgumentException>(() => twitter.SetConsumerDetails("key", "")).ParamName);
        twitter.SetConsumerDetails("key", "secret");
        Assert.Equal("pin", Assert.Throws<ArgumentException>(() => twitter.Authenticate("")).ParamName);
        Assert.Equal("token", Assert.Throws<ArgumentException>(() => twitter.SetAccessDetails("", "s")).ParamName);
        Assert.Equal("secret", Assert.Throws<ArgumentException>(() => twitter.SetAccessDetails("t", "")).ParamName);
    }

    [Fact]
    public void Calls_out_of_order_say_which_details_are_missing() {
        // Assert.Throws<Exception> requires the exact type Exception, so a subclass would fail.
        // All four calls hit the same check before consumer details exist.
        foreach (Action call in new Action[] { () => { var url = twitter.AuthenticationURL; }, () => twitter.Authenticate("1234"),
                                               () => twitter.SetAccessDetails("t", "s"), () => twitter.SendTweet("hi") })
            Assert.Equal("The consumer details have not been set", Assert.Throws<Exception>(call).Message);
        twitter.SetConsumerDetails("key", "secret");
        // With consumer details but no access details, AccountName fails on the access check
        // instead.
        Assert.Equal("The access token details have not been set", Assert.Throws<Exception>(() => twitter.AccountName).Message);
    }

    [Fact]
    public void Refused_tokens_and_PINs_reach_the_caller() {
        twitter.SetConsumerDetails("key", "secret");
        twitter.SetAccessDetails("forged", "forged");
        Assert.Throws<WebException>(() => twitter.SendTweet("hi"));
        // AuthenticationURL is read first, as SignIn does, before the wrong PIN is offered.
        var url = twitter.AuthenticationURL;
        Assert.Throws<WebException>(() => twitter.Authenticate("0000000x"));
        twitter.SetConsumerDetails("key", "wrong");
        Assert.Throws<WebException>(() => twitter.AuthenticationURL);
        // A null after half a second shows that the refused tweet never reached the service.
        Assert.Null(Printed(500));
    }

    public void Dispose() {
        standIn.Kill();
        standIn.WaitForExit();
    }
}
