using System;

namespace WellaBex.CommonData.DataFactory
{
    /// <summary>
    /// The service-map attribute under the name some factories write it with.
    /// </summary>
    public class DefaultServiceAttribute : WellaBex.DefaultServiceAttribute
    {
        public DefaultServiceAttribute(Type serviceType) : base(serviceType) { }
        public DefaultServiceAttribute(Type serviceType, bool isSingleton) : base(serviceType, isSingleton) { }
        public DefaultServiceAttribute(bool isSingleton) : base(isSingleton) { }
    }
}
