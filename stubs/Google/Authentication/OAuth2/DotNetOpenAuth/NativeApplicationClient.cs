// Stand-in for Google.Apis.Authentication.OAuth2.DotNetOpenAuth.NativeApplicationClient (old Google APIs .NET
// client): an installed application's OAuth 2.0 client. It builds the sign-in address, and takes the code the
// user brings back without exchanging it anywhere: the state it returns is the one it was given.
using System;
using System.Linq;
using DotNetOpenAuth.OAuth2;

namespace Google.Apis.Authentication.OAuth2.DotNetOpenAuth {
    public class NativeApplicationClient {
        public const string OutOfBandCallbackUrl = "urn:ietf:wg:oauth:2.0:oob";

        private readonly AuthorizationServerDescription server;

        public NativeApplicationClient(AuthorizationServerDescription server) {
            if (server == null) throw new ArgumentNullException("server");
            this.server = server;
        }

        public string ClientIdentifier { get; set; }
        public string ClientSecret { get; set; }

        public Uri RequestUserAuthorization(IAuthorizationState authorization) {
            if (authorization == null) throw new ArgumentNullException("authorization");
            var callback = authorization.Callback ?? new Uri(OutOfBandCallbackUrl);
            var query = string.Join("&",
                "response_type=code",
                "client_id=" + Uri.EscapeDataString(ClientIdentifier ?? ""),
                "redirect_uri=" + Uri.EscapeDataString(callback.ToString()),
                "scope=" + Uri.EscapeDataString(string.Join(" ", authorization.Scope.ToArray())));
            return new UriBuilder(server.AuthorizationEndpoint) { Query = query }.Uri;
        }

        public IAuthorizationState ProcessUserAuthorization(string authCode, IAuthorizationState authorization) {
            if (string.IsNullOrEmpty(authCode)) throw new ArgumentNullException("authCode");
            if (authorization == null) throw new ArgumentNullException("authorization");
            return authorization;
        }
    }
}
