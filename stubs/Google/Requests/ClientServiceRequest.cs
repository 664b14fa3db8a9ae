// Stand-in for Google.Apis.Requests.ClientServiceRequest<TResponse> (old Google APIs .NET client): one request
// to a service. Execute asks the service's authenticator first, then does the request's work.
using System;
using Google.Apis.Services;

namespace Google.Apis.Requests {
    public abstract class ClientServiceRequest<TResponse> {
        private readonly BaseClientService service;

        protected ClientServiceRequest(BaseClientService service) {
            if (service == null) throw new ArgumentNullException("service");
            this.service = service;
        }

        public TResponse Execute() {
            if (service.IsDisposed) throw new ObjectDisposedException(service.GetType().Name);
            if (service.Authenticator != null) service.Authenticator.Authorize();
            return ExecuteRequest();
        }

        protected abstract TResponse ExecuteRequest();
    }
}
