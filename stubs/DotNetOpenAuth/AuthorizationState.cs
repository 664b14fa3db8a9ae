// Stand-in for DotNetOpenAuth.OAuth2.AuthorizationState (DotNetOpenAuth).
using System;
using System.Collections.Generic;

namespace DotNetOpenAuth.OAuth2 {
    public class AuthorizationState : IAuthorizationState {
        public AuthorizationState(IEnumerable<string> scopes = null) {
            Scope = new HashSet<string>(scopes ?? new string[0], StringComparer.Ordinal);
        }

        public HashSet<string> Scope { get; private set; }
        public Uri Callback { get; set; }
    }
}
