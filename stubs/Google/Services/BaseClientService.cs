// Stand-in for Google.Apis.Services.BaseClientService (old Google APIs .NET client): the base of a service,
// made from an Initializer that carries the authenticator each request asks first.
using System;
using Google.Apis.Authentication;

namespace Google.Apis.Services {
    public abstract class BaseClientService : IDisposable {
        public class Initializer {
            public IAuthenticator Authenticator { get; set; }
        }

        protected BaseClientService(Initializer initializer) {
            if (initializer == null) throw new ArgumentNullException("initializer");
            Authenticator = initializer.Authenticator;
        }

        public IAuthenticator Authenticator { get; private set; }
        internal bool IsDisposed { get; private set; }

        public virtual void Dispose() {
            IsDisposed = true;
        }
    }
}
