using System;

namespace WellaBex
{
    /// <summary>
    /// On a service interface: the implementation registered for it is registered for
    /// ServiceType as well (ServiceType must be a base interface of the marked one).
    /// </summary>
    [AttributeUsage(AttributeTargets.Interface, AllowMultiple = true, Inherited = false)]
    public class CoServiceAttribute : Attribute
    {
        public CoServiceAttribute(Type serviceType)
        {
            ServiceType = serviceType;
        }

        public Type ServiceType { get; private set; }
    }
}
