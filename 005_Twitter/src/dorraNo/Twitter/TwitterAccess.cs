using System;
using System.Linq;
using System.Runtime.InteropServices;

using Spring.Social;
using Spring.Social.Twitter.Connect;
using Spring.Social.Twitter.Api;
using Spring.Social.OAuth1;
using System.Collections.Specialized;


namespace dorraNo.Twitter {
    /// <summary>
    /// Twitter access API
    /// </summary>
    [ComVisible(true)]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [System.Runtime.InteropServices.Guid("141AC4E6-10E3-394B-9466-83CD26E9F985")]
    public interface ITwitterAccess {
        /// <summary>
        /// The dual interface lets both late-bound scripting clients and early-bound clients call
        /// these members.
        /// </summary>
        [ComVisible(true)]
        void SetConsumerDetails(string key, string secret);
        string AuthenticationURL {
            [ComVisible(true)]
            get;
        }
        [ComVisible(true)]
        void Authenticate(string pin);
        string AccessToken {
            [ComVisible(true)]
            get;
        }
        string AccessSecret {
            [ComVisible(true)]
            get;
        }
        [ComVisible(true)]
        void SetAccessDetails(string token, string secret);
        string AccountName {
            [ComVisible(true)]
            get;
        }
        [ComVisible(true)]
        void SendTweet(string message);
    }

    /// <summary>
    /// COM access object for Twitter access
    /// </summary>
    [ComVisible(true)]
    [ComDefaultInterface(typeof(ITwitterAccess))]
    [ClassInterface(ClassInterfaceType.None)]
    [System.Runtime.InteropServices.Guid("B2A03125-51BC-3429-851D-952164A23C15")]
    public class TwitterAccess : ITwitterAccess {

        /// <summary>
        /// These fields hold state across COM calls. The expected order is SetConsumerDetails
        /// first, then either AuthenticationURL followed by Authenticate, or SetAccessDetails, and
        /// only then AccountName or SendTweet.
        /// </summary>
        private string consumerKey;
        private string consumerSecret;
        private TwitterServiceProvider serviceProvider;
        private OAuthToken oauthToken;
        private string accessToken;
        private string accessSecret;

        /// <summary>
        /// Set the Twitter API consumer details
        /// </summary>
        /// <param name="key">Consumer key</param>
        /// <param name="secret">Consumer secret</param>
        [ComVisible(true)]
        public void SetConsumerDetails(string key, string secret) {
            if (key == string.Empty) throw new ArgumentException("The consumer key can not be blank.", "key");
            if (secret == string.Empty) throw new ArgumentException("The consumer secret can not be blank.", "secret");

            consumerKey = key;
            consumerSecret = secret;
            // The provider is rebuilt each time the consumer details are set, and every later
            // OAuth and API call uses it.
            serviceProvider = new TwitterServiceProvider(consumerKey, consumerSecret);
        }

        /// <summary>
        /// Get the Twitter PIN authentication URL for a user
        /// </summary>
        [ComVisible(true)]
        public string AuthenticationURL
        {
            get
            {
                if (string.IsNullOrEmpty(consumerKey) || string.IsNullOrEmpty(consumerSecret)) {
                    throw new Exception("The consumer details have not been set");
                }
                NameValueCollection parameters = null;
                // The "oob" callback asks for the PIN flow, so the user is shown a PIN instead of
                // being redirected. The request token is kept in a field because Authenticate
                // needs it. Each read of this property fetches a new request token and replaces
                // the old one, so the PIN must come from the most recently returned URL.
                oauthToken = serviceProvider.OAuthOperations.FetchRequestToken("oob", parameters);

                string url = serviceProvider.OAuthOperations.BuildAuthorizeUrl(oauthToken.Value, null);
                return url;
            }
        }

        /// <summary>
        /// Authenticate the Twitter session using the PIN
        /// </summary>
        /// <param name="pin">PIN from authentication URL</param>
        [ComVisible(true)]
        public void Authenticate(string pin)
        {
            if (string.IsNullOrEmpty(consumerKey) || string.IsNullOrEmpty(consumerSecret)) {
                throw new Exception("The consumer details have not been set");
            }
            if (pin == string.Empty) throw new ArgumentException("The PIN can not be blank.", "pin");
            // This pairs the request token from the last AuthenticationURL read with the user's
            // PIN, so that property must be read before this method is called.
            AuthorizedRequestToken requestToken = new AuthorizedRequestToken(oauthToken, pin);
            // This local variable hides the field of the same name. Its value and secret are
            // copied into the fields below.
            OAuthToken accessToken = serviceProvider.OAuthOperations.ExchangeForAccessToken(requestToken, null);
            this.accessToken = accessToken.Value;
            this.accessSecret = accessToken.Secret;
        }

        /// <summary>
        /// Get the access token for the Twitter operations
        /// </summary>
        [ComVisible(true)]
        public string AccessToken
        {
            get
            {
                // After Authenticate, the caller can save this value with AccessSecret and pass
                // both to SetAccessDetails in a later session.
                return accessToken;
            }
        }

        /// <summary>
        /// Get the access secret for the Twitter operations
        /// </summary>
        [ComVisible(true)]
        public string AccessSecret
        {
            get
            {
                return accessSecret;
            }
        }

        /// <summary>
        /// Set the access details to authorise Twitter operations
        /// This must be called before Twitter operations can be performed
        /// The access details are stored in the code as it would be desirable
        /// for there to be no need for the user of the library to perform the
        /// one off authentication each time.
        /// </summary>
        /// <param name="token">Access token</param>
        /// <param name="secret">Access secret</param>
        [ComVisible(true)]
        public void SetAccessDetails(string token, string secret)
        {
            if (string.IsNullOrEmpty(consumerKey) || string.IsNullOrEmpty(consumerSecret))
            {
                throw new Exception("The consumer details have not been set");
            }
            if (token == string.Empty) throw new ArgumentException("The access token can not be blank.", "token");
            if (secret == string.Empty) throw new ArgumentException("The access secret can not be blank.", "secret");

            // This overwrites any tokens obtained through Authenticate, which lets a caller reuse
            // saved tokens without repeating the PIN sign-in.
            accessToken = token;
            accessSecret = secret;
        }

        /// <summary>
        /// Create an instance of the Twitter API that can be used to perform operations
        /// </summary>
        /// <returns>Twitter interface</returns>
        private ITwitter TwitterObject()
        {
            if (string.IsNullOrEmpty(consumerKey) || string.IsNullOrEmpty(consumerSecret))
            {
                throw new Exception("The consumer details have not been set");
            }
            if (string.IsNullOrEmpty(accessToken) || string.IsNullOrEmpty(accessSecret))
            {
                throw new Exception("The access token details have not been set");
            }
            // A new API object is built on every call, so access details changed through
            // SetAccessDetails or Authenticate take effect on the next operation.
            ITwitter twitter = serviceProvider.GetApi(accessToken, accessSecret);
            return twitter;
       }

        /// <summary>
        ///  Get the account name (screen_name) for the authenticated user
        /// </summary>
        [ComVisible(true)]
        public string AccountName
        {
            get
            {
                ITwitter twitter = TwitterObject();
                // Each read of this property makes a profile request to the service and returns
                // only the screen name.
                return twitter.UserOperations.GetUserProfile().ScreenName;
            }
        }

        /// <summary>
        /// Send a post to Twitter
        /// </summary>
        /// <param name="message">The message to tweet</param>
        [ComVisible(true)]
        public void SendTweet(string message)
        {
            ITwitter twitter = TwitterObject();
            twitter.TimelineOperations.UpdateStatus(message);
        }

        /// <summary>
        /// Send a post to Twitter; only the message is posted, the image is not sent
        /// </summary>
        /// <param name="message">The message to tweet</param>
        /// <param name="image">The image for the tweet</param>
        [ComVisible(true)]
        public void SendTweetImage(string message, string image)
        {
            ITwitter twitter = TwitterObject();
            twitter.TimelineOperations.UpdateStatus(message);
        }

    }
}
