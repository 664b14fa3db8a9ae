using System;
using System.Collections.Generic;
using System.ServiceModel;
using System.ServiceModel.Channels;
using Microsoft.Win32;

namespace WellaBex.WCF
{
    /// <summary>
    /// Addresses and bindings of the program's own WCF services on this machine. The endpoint type is the
    /// setting WCF.EndpointType (NetNamedPipe or WsHttp); without it, named pipes where the platform has them
    /// (Windows) and plain HTTP on localhost elsewhere. Over HTTP each service address (relUrl) has its own port,
    /// WCF.HttpPort (default 8733) plus a number from 1 to 100 fixed by the relUrl and the user's home folder, since a
    /// port cannot be shared between processes there: a pipe name is per Windows session through the session number
    /// in a relUrl, which Mono gives as 0 to every process, so the home folder keeps each user's services apart.
    /// </summary>
    public class WcfHelper
    {
        public const string SettingsChapter = "WCF";
        private const int DefaultHttpPort = 8733;

        /// <summary>The operation timeout of a client of a large service (the timeouts CreateBinding sets when large).</summary>
        public static readonly TimeSpan DefaultTimeout = TimeSpan.FromMinutes(30);

        private readonly string[] relUrls;

        /// <summary>A helper for the clients of the services at relUrls (tried in this order).</summary>
        public WcfHelper(params string[] relUrls)
        {
            this.relUrls = relUrls ?? new string[0];
        }

        /// <summary>
        /// Address and binding (large) of the endpoint of the contract whose WCF name is contractName, for each
        /// relUrl given to the constructor, in that order.
        /// </summary>
        public IEnumerable<KeyValuePair<EndpointAddress, Binding>> CreateClientParameters(string contractName)
        {
            if (string.IsNullOrEmpty(contractName)) throw new ArgumentNullException("contractName");
            var endpointType = EndpointType;
            foreach (var relUrl in relUrls)
            {
                var address = new EndpointAddress(new Uri(GetBaseAddress(endpointType, relUrl), relUrl.TrimEnd('/') + "/" + contractName));
                yield return new KeyValuePair<EndpointAddress, Binding>(address, CreateBinding(endpointType, true));
            }
        }

        /// <summary>
        /// The registry key of the WCF settings, HKCU\Software\WellaBex\WCF (where GCF.Settings reads the chapter WCF), as the
        /// hosting dialog edits it; null when it does not exist and create is false.
        /// </summary>
        public static RegistryKey OpenKey(bool writable, bool create = false)
        {
            const string path = @"Software\WellaBex\" + SettingsChapter;
            return create ? Registry.CurrentUser.CreateSubKey(path) : Registry.CurrentUser.OpenSubKey(path, writable);
        }

        /// <summary>The address of the Outlook manager of a mode, relative to the base address.</summary>
        public static string OutlookManagerRelUrl(OutlookManagerMode mode)
        {
            return mode == OutlookManagerMode.External ? "OutlookManager/Exe" : "OutlookManager/AddIn";
        }

        public static BindingEndpointType EndpointType
        {
            get
            {
                var configured = GCF.Settings.GetSettingEnum<BindingEndpointType>(SettingsChapter, "EndpointType");
                if (configured.HasValue)
                {
                    return configured.Value;
                }
                return Environment.OSVersion.Platform == PlatformID.Win32NT ? BindingEndpointType.NetNamedPipe : BindingEndpointType.WsHttp;
            }
        }

        /// <summary>The base address of the service at relUrl.</summary>
        public static Uri GetBaseAddress(BindingEndpointType endpointType, string relUrl)
        {
            switch (endpointType)
            {
                case BindingEndpointType.NetNamedPipe:
                    return new Uri("net.pipe://localhost/WellaBex/");
                default:
                    int port;
                    if (!int.TryParse(GCF.Settings.GetSettingString(SettingsChapter, "HttpPort"), out port))
                    {
                        port = DefaultHttpPort;
                    }
                    int offset = 0;
                    foreach (char c in ((relUrl ?? "") + "|" + Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)).ToLowerInvariant())
                    {
                        offset = (offset * 31 + c) % 100;
                    }
                    return new Uri(string.Format("http://localhost:{0}/WellaBex/", port + 1 + offset));
            }
        }

        /// <summary>Where a client reaches the contract of the service at relUrl.</summary>
        public static Uri GetEndpointAddress(string relUrl, Type contract)
        {
            return new Uri(GetBaseAddress(EndpointType, relUrl), relUrl.TrimEnd('/') + "/" + System.ServiceModel.Description.ContractDescription.GetContract(contract).Name);
        }

        public static Binding CreateBinding(BindingEndpointType endpointType, bool large)
        {
            Binding result;
            switch (endpointType)
            {
                case BindingEndpointType.NetNamedPipe:
                    var pipe = new NetNamedPipeBinding(NetNamedPipeSecurityMode.None);
                    if (large)
                    {
                        pipe.MaxReceivedMessageSize = int.MaxValue;
                        pipe.MaxBufferSize = int.MaxValue;
                        SetLargeQuotas(pipe.ReaderQuotas);
                    }
                    result = pipe;
                    break;
                default:
                    var http = new WSHttpBinding(SecurityMode.None);
                    if (large)
                    {
                        http.MaxReceivedMessageSize = int.MaxValue;
                        SetLargeQuotas(http.ReaderQuotas);
                    }
                    result = http;
                    break;
            }
            if (large)
            {
                result.SendTimeout = result.ReceiveTimeout = TimeSpan.FromMinutes(30);
            }
            return result;
        }

        static void SetLargeQuotas(System.Xml.XmlDictionaryReaderQuotas quotas)
        {
            quotas.MaxArrayLength = int.MaxValue;
            quotas.MaxStringContentLength = int.MaxValue;
            quotas.MaxBytesPerRead = int.MaxValue;
            quotas.MaxDepth = 64;
        }

        /// <summary>
        /// A host for the single instance hostedObject, with one endpoint per contract at relUrl/ContractName
        /// (the contract's WCF name, so a duplex and a simplex form of one contract share an address).
        /// The caller opens it.
        /// </summary>
        public static ServiceHost CreateService(object hostedObject, string relUrl, WcfServiceParameters parameters, params Type[] contracts)
        {
            if (hostedObject == null) throw new ArgumentNullException("hostedObject");
            var endpointType = EndpointType;
            var host = new ServiceHost(hostedObject, GetBaseAddress(endpointType, relUrl));
            bool large = parameters != null && parameters.EnableLargeService;
            foreach (var contract in contracts)
            {
                host.AddServiceEndpoint(contract, CreateBinding(endpointType, large), relUrl.TrimEnd('/') + "/" + System.ServiceModel.Description.ContractDescription.GetContract(contract).Name);
            }
            return host;
        }
    }
}
