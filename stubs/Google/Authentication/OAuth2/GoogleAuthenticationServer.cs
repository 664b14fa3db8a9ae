// Stand-in for Google.Apis.Authentication.OAuth2.GoogleAuthenticationServer (old Google APIs .NET client):
// the description of Google's OAuth 2.0 server. Only used to build the sign-in address; never called.
using System;
using DotNetOpenAuth.OAuth2;

namespace Google.Apis.Authentication.OAuth2 {
    public static class GoogleAuthenticationServer {
        public static AuthorizationServerDescription Description {
            get {
                return new AuthorizationServerDescription {
                    AuthorizationEndpoint = new Uri("https://accounts.google.com/o/oauth2/auth"),
                    TokenEndpoint = new Uri("https://accounts.google.com/o/oauth2/token"),
                };
            }
        }
    }
}
