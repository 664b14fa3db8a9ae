using System;

namespace WellaBex
{
    /// <summary>
    /// Marks a class as the implementation the service map hands out for ServiceType (or for the
    /// class itself when none is given). Services.DefaultServiceScanner reads it, also in its
    /// derived forms GCF.DefaultServiceAttribute and WellaBex.GCF.DefaultServiceAttribute.
    /// IsFallback registrations apply only where nothing else registered the service;
    /// FamilyType adds the class as one more member of that family.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = true, Inherited = false)]
    public class DefaultServiceAttribute : Attribute
    {
        public DefaultServiceAttribute(Type serviceType)
            : this(serviceType, false)
        {
        }

        public DefaultServiceAttribute(Type serviceType, bool isSingleton)
        {
            ServiceType = serviceType;
            IsSingleton = isSingleton;
        }

        public DefaultServiceAttribute(bool isSingleton)
            : this(null, isSingleton)
        {
        }

        public Type ServiceType { get; private set; }
        public bool IsSingleton { get; set; }
        public bool IsFallback { get; set; }
        public Type FamilyType { get; set; }
    }
}
