// Stand-in for DotNetOpenAuth.OAuth2.AuthorizationServerDescription (DotNetOpenAuth): where an OAuth 2.0
// server takes sign-ins and hands out tokens. The stand-ins only build addresses from it, never call it.
using System;

namespace DotNetOpenAuth.OAuth2 {
    public class AuthorizationServerDescription {
        public Uri AuthorizationEndpoint { get; set; }
        public Uri TokenEndpoint { get; set; }
    }
}
