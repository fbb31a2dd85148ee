// A replacement for the Spring.Social.Twitter library, which NuGet does not serve here; not that library.
// It holds only what dorraNo.Twitter's TwitterAccess calls, written from that caller: the OAuth 1.0 PIN
// sign-in and the two API calls, sent over HTTP with PLAINTEXT signatures to the service whose address the
// environment variable TWITTER_API_URL gives (stubs/twitter/twitter_standin.py answers it on this machine).
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.Net;
using System.Web;
using System.Web.Script.Serialization;
using Spring.Social.OAuth1;
using Spring.Social.Twitter.Api;

namespace Spring.Social
{
    /// <summary>
    /// Where the Twitter service is and how a call to it is signed.
    /// </summary>
    public static class TwitterService
    {
        /// <summary>
        /// The service's address: TWITTER_API_URL, or the public service when that is not set.
        /// </summary>
        public static Uri Address {
            get { return new Uri((Environment.GetEnvironmentVariable("TWITTER_API_URL") ?? "https://api.twitter.com").TrimEnd('/') + "/"); }
        }

        /// <summary>
        /// Sends one call with an OAuth PLAINTEXT Authorization header and answers the reply's text; a
        /// refusal throws WebException.
        /// </summary>
        internal static string Send(string method, string path, string consumerKey, string consumerSecret,
                                    OAuthToken token, NameValueCollection oauth, string form) {
            var header = new NameValueCollection(oauth ?? new NameValueCollection()) {
                { "oauth_consumer_key", consumerKey },
                { "oauth_signature_method", "PLAINTEXT" },
                { "oauth_signature", Uri.EscapeDataString(consumerSecret) + "&" + Uri.EscapeDataString(token == null ? "" : token.Secret) },
                { "oauth_timestamp", ((long)(DateTime.UtcNow - new DateTime(1970, 1, 1)).TotalSeconds).ToString() },
                { "oauth_nonce", Guid.NewGuid().ToString("N") },
                { "oauth_version", "1.0" }
            };
            if (token != null) header.Add("oauth_token", token.Value);
            using (var client = new WebClient()) {
                client.Headers[HttpRequestHeader.Authorization] = "OAuth " + string.Join(", ",
                    header.AllKeys.Select(k => k + "=\"" + Uri.EscapeDataString(header[k]) + "\""));
                var address = new Uri(Address, path);
                if (method == "GET") return client.DownloadString(address);
                client.Headers[HttpRequestHeader.ContentType] = "application/x-www-form-urlencoded";
                return client.UploadString(address, method, form ?? "");
            }
        }

        /// <summary>
        /// The token in a form-encoded reply such as "oauth_token=a&amp;oauth_token_secret=b".
        /// </summary>
        internal static OAuthToken ReadToken(string reply) {
            var fields = HttpUtility.ParseQueryString(reply);
            return new OAuthToken(fields["oauth_token"], fields["oauth_token_secret"]);
        }
    }
}

namespace Spring.Social.OAuth1
{
    public class OAuthToken
    {
        public OAuthToken(string value, string secret) { Value = value; Secret = secret; }
        public string Value { get; private set; }
        public string Secret { get; private set; }
    }

    /// <summary>
    /// A request token with the verifier (the PIN) that the user was shown for it.
    /// </summary>
    public class AuthorizedRequestToken : OAuthToken
    {
        public AuthorizedRequestToken(OAuthToken requestToken, string verifier) : base(requestToken.Value, requestToken.Secret) {
            Verifier = verifier;
        }
        public string Verifier { get; private set; }
    }

    /// <summary>
    /// The three steps of the OAuth 1.0 sign-in for one consumer.
    /// </summary>
    public class OAuth1Operations
    {
        readonly string consumerKey, consumerSecret;

        internal OAuth1Operations(string consumerKey, string consumerSecret) {
            this.consumerKey = consumerKey;
            this.consumerSecret = consumerSecret;
        }

        public OAuthToken FetchRequestToken(string callbackUrl, NameValueCollection additionalParameters) {
            var oauth = new NameValueCollection(additionalParameters ?? new NameValueCollection()) { { "oauth_callback", callbackUrl } };
            return TwitterService.ReadToken(TwitterService.Send("POST", "oauth/request_token", consumerKey, consumerSecret, null, oauth, null));
        }

        public string BuildAuthorizeUrl(string requestToken, NameValueCollection parameters) {
            return new Uri(TwitterService.Address, "oauth/authorize?oauth_token=" + Uri.EscapeDataString(requestToken)).ToString();
        }

        public OAuthToken ExchangeForAccessToken(AuthorizedRequestToken requestToken, NameValueCollection additionalParameters) {
            var oauth = new NameValueCollection(additionalParameters ?? new NameValueCollection()) { { "oauth_verifier", requestToken.Verifier } };
            return TwitterService.ReadToken(TwitterService.Send("POST", "oauth/access_token", consumerKey, consumerSecret, requestToken, oauth, null));
        }
    }
}

namespace Spring.Social.Twitter.Connect
{
    public class TwitterServiceProvider
    {
        readonly string consumerKey, consumerSecret;

        public TwitterServiceProvider(string consumerKey, string consumerSecret) {
            this.consumerKey = consumerKey;
            this.consumerSecret = consumerSecret;
            OAuthOperations = new OAuth1Operations(consumerKey, consumerSecret);
        }

        public OAuth1Operations OAuthOperations { get; private set; }

        public ITwitter GetApi(string accessToken, string accessTokenSecret) {
            return new TwitterTemplate(consumerKey, consumerSecret, new OAuthToken(accessToken, accessTokenSecret));
        }
    }
}

namespace Spring.Social.Twitter.Api
{
    public interface ITwitter
    {
        UserOperations UserOperations { get; }
        TimelineOperations TimelineOperations { get; }
    }

    /// <summary>
    /// The API for one signed-in account.
    /// </summary>
    class TwitterTemplate : ITwitter
    {
        public TwitterTemplate(string consumerKey, string consumerSecret, OAuthToken accessToken) {
            UserOperations = new UserOperations(this);
            TimelineOperations = new TimelineOperations(this);
            Call = (method, path, form) => TwitterService.Send(method, path, consumerKey, consumerSecret, accessToken, null, form);
        }

        internal readonly Func<string, string, string, string> Call;
        public UserOperations UserOperations { get; private set; }
        public TimelineOperations TimelineOperations { get; private set; }
    }

    public class UserOperations
    {
        readonly TwitterTemplate api;
        internal UserOperations(TwitterTemplate api) { this.api = api; }

        public TwitterProfile GetUserProfile() {
            var reply = new JavaScriptSerializer().Deserialize<Dictionary<string, object>>(api.Call("GET", "1.1/account/verify_credentials.json", null));
            return new TwitterProfile { ScreenName = (string)reply["screen_name"] };
        }
    }

    public class TimelineOperations
    {
        readonly TwitterTemplate api;
        internal TimelineOperations(TwitterTemplate api) { this.api = api; }

        public void UpdateStatus(string status) {
            api.Call("POST", "1.1/statuses/update.json", "status=" + Uri.EscapeDataString(status));
        }
    }

    public class TwitterProfile
    {
        public string ScreenName { get; internal set; }
    }
}
