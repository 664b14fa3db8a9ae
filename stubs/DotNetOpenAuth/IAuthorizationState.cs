// Stand-in for DotNetOpenAuth.OAuth2.IAuthorizationState (DotNetOpenAuth): the authorisation a client asks for
// (scopes, redirect address). No tokens: the Google stand-in signs nothing.
using System;
using System.Collections.Generic;

namespace DotNetOpenAuth.OAuth2 {
    public interface IAuthorizationState {
        HashSet<string> Scope { get; }
        Uri Callback { get; set; }
    }
}
