// Stand-in for the WellaBex server's WCF hosting: IDiscoveryService at <address>_discover/DiscoveryService and
// IClientDataService at <address>/ClientDataService, WSHttpBinding with Security None (the client's mode without a
// security context: user name and password travel as message headers, read by Caller.cs).
using System;
using System.ServiceModel;
using System.ServiceModel.Description;
using WellaBex.Wcf.ServiceContracts;

namespace WellaBex.ServerStandIn
{
    static class WcfHost
    {
        static ServiceHost discovery, data;

        public static WSHttpBinding Binding()
        {
            var b = new WSHttpBinding(SecurityMode.None);
            b.MaxBufferPoolSize = int.MaxValue;
            b.MaxReceivedMessageSize = int.MaxValue;
            b.ReaderQuotas.MaxArrayLength = int.MaxValue;
            b.ReaderQuotas.MaxStringContentLength = int.MaxValue;
            b.ReaderQuotas.MaxDepth = int.MaxValue;
            b.ReaderQuotas.MaxBytesPerRead = int.MaxValue;
            b.ReaderQuotas.MaxNameTableCharCount = int.MaxValue;
            b.SendTimeout = b.ReceiveTimeout = TimeSpan.FromMinutes(30);
            return b;
        }

        public static void Start(Options o)
        {
            discovery = Open(typeof(DiscoveryService), typeof(IDiscoveryService), new Uri(o.ServerAddress + "_discover/DiscoveryService"));
            data = Open(typeof(ClientDataService), typeof(IClientDataService), new Uri(o.ServerAddress + "/ClientDataService"));
        }

        static ServiceHost Open(Type service, Type contract, Uri address)
        {
            var host = new ServiceHost(service);
            host.AddServiceEndpoint(contract, Binding(), address);
            var debug = host.Description.Behaviors.Find<ServiceDebugBehavior>();
            if (debug == null) host.Description.Behaviors.Add(debug = new ServiceDebugBehavior());
            debug.IncludeExceptionDetailInFaults = true;
            debug.HttpHelpPageEnabled = false;
            host.Open();
            return host;
        }
    }

    /// <summary>Stand-in for the server's discovery service: its time and version, no MTOM.</summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.PerCall, ConcurrencyMode = ConcurrencyMode.Multiple)]
    public class DiscoveryService : IDiscoveryService
    {
        public ServerInfo DiscoverServerInfo()
        {
            return new ServerInfo { ServerTime = DateTime.UtcNow, ServerVersion = Caller.ServerVersion, MtomSupported = false };
        }
    }
}
