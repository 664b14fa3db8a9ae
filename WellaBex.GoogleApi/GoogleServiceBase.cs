/*
 * Holds an OAuth2 native-application client for Google and builds authenticators that run an
 * out-of-band authorization flow when a token is needed. Subclasses supply the scopes and a way to
 * get the user's authorization code for a given URL; an empty code stops the flow and marks the
 * instance as canceled.
 */
using System;
using Google.Apis.Authentication.OAuth2;
using Google.Apis.Authentication.OAuth2.DotNetOpenAuth;
using DotNetOpenAuth.OAuth2;
using Google.Apis.Authentication;
using Google.Apis.Services;
using System.Windows.Forms;

namespace WellaBex.GoogleApi {
    public abstract class GoogleServiceBase {
        private NativeApplicationClient provider;
        protected abstract string[] AuthorizationScopes { get; }
        protected abstract string GetAuthCode(Uri authUri);
        public GoogleServiceBase() {
            this.provider = new NativeApplicationClient(GoogleAuthenticationServer.Description);
            this.provider.ClientIdentifier = "YOUR_CLIENT_ID.apps.googleusercontent.com";
            this.provider.ClientSecret = "YOUR_CLIENT_SECRET";

        }

        protected IAuthenticator CreateAuthenticator() {
            return new OAuth2Authenticator<NativeApplicationClient>(provider, GetAuthentication);
        }

        /// <summary>
        /// Called back by the authenticator; it asks for the scopes, uses the out-of-band callback
        /// so the user copies the code by hand, and gets the URL the user must open.
        /// </summary>
        IAuthorizationState GetAuthentication(NativeApplicationClient arg) {
            // Get the auth URL:
            IAuthorizationState state = new AuthorizationState(AuthorizationScopes);
            state.Callback = new Uri(NativeApplicationClient.OutOfBandCallbackUrl);
            Uri authUri = arg.RequestUserAuthorization(state);
            string authCode = GetAuthCode(authUri);
            // A null or empty code means the user gave up, so no token is requested.
            if (String.IsNullOrEmpty(authCode)) {
                IsCanceled = true;
                return null;
            }
            // Retrieve the access token by using the authorization code:
            return arg.ProcessUserAuthorization(authCode, state);
        }

        public bool IsCanceled { get; private set; }
    }
}
