// Stand-in for Google.Apis.Authentication.OAuth2.OAuth2Authenticator<TClient> (old Google APIs .NET client).
// It asks its provider once for the authorisation state and keeps what it is given; it signs nothing and
// contacts no server. No state (the user cancelled the sign-in) cancels the request.
using System;
using System.Threading.Tasks;
using DotNetOpenAuth.OAuth2;

namespace Google.Apis.Authentication.OAuth2 {
    public class OAuth2Authenticator<TClient> : IAuthenticator where TClient : class {
        private readonly TClient client;
        private readonly Func<TClient, IAuthorizationState> authProvider;
        private readonly object sync = new object();
        private IAuthorizationState state;

        public OAuth2Authenticator(TClient client, Func<TClient, IAuthorizationState> authProvider) {
            if (client == null) throw new ArgumentNullException("client");
            if (authProvider == null) throw new ArgumentNullException("authProvider");
            this.client = client;
            this.authProvider = authProvider;
        }

        public void Authorize() {
            lock (sync) {
                if (state == null) state = authProvider(client);
                if (state == null) throw new TaskCanceledException("The sign-in to Google was cancelled.");
            }
        }
    }
}
