/*
 * Builds connection info by reading it from the registry on every Create call, with no caching.
 */
using WellaBex.CommonData.DataFactory;
using WellaBex.WCF;

namespace WellaBex.Integration.ApiSyncClient.Factories
{
    [DefaultService(typeof(IClassFactory<ClarityConnectionInfo>))]
    public class ConnectionInfoFactory : IClassFactory<ClarityConnectionInfo>
    {
        public ClarityConnectionInfo Create()
        {
            return ClarityConnectionInfo.FromRegistry();
        }
    }
}
