using System;

namespace GCF
{
    /// <summary>
    /// The service-map attribute as GCF names it; the scanner finds it as WellaBex.DefaultServiceAttribute.
    /// </summary>
    public class DefaultServiceAttribute : WellaBex.DefaultServiceAttribute
    {
        public DefaultServiceAttribute(Type serviceType) : base(serviceType) { }
        public DefaultServiceAttribute(Type serviceType, bool isSingleton) : base(serviceType, isSingleton) { }
        public DefaultServiceAttribute(bool isSingleton) : base(isSingleton) { }
    }
}
