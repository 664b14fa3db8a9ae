/*
 * Registers types marked with DefaultServiceAttribute into StructureMap while assemblies are
 * scanned. Process reads each attribute on a scanned type and either registers the type at once
 * through Apply, or, for fallback attributes, stores it in a static dictionary. ApplyFallbackTypes
 * must be called later with a built container, and registers each stored type only when the
 * container cannot already resolve its service. Apply maps the implementation to the service type
 * and to each co-type reached through CoServiceAttribute, and can also add it to a family type.
 */
using System.Collections.Generic;
using System.Globalization;
using StructureMap.Configuration.DSL;
using StructureMap.Graph;
using StructureMap;
using System;
using System.Diagnostics;
using System.Runtime.CompilerServices;

namespace WellaBex.Services
{
    internal class DefaultServiceScanner : IRegistrationConvention
    {
        #region Static members

        /// <summary>
        /// Fallback registrations kept aside during scanning, keyed by attribute, until
        /// ApplyFallbackTypes runs against a built container. Each attribute instance is its own
        /// entry, so an equal attribute on a second type does not replace the earlier entry.
        /// </summary>
        private static readonly Dictionary <DefaultServiceAttribute, Type> fallbackTypes = new Dictionary <DefaultServiceAttribute, Type>(new AttributeReferenceComparer());

        /// <summary>
        /// Compares attributes by identity, because Attribute.Equals compares field values and
        /// would merge equal attributes placed on different types.
        /// </summary>
        private sealed class AttributeReferenceComparer : IEqualityComparer<DefaultServiceAttribute>
        {
            public bool Equals(DefaultServiceAttribute x, DefaultServiceAttribute y)
            {
                return ReferenceEquals(x, y);
            }

            public int GetHashCode(DefaultServiceAttribute obj)
            {
                // RuntimeHelpers.GetHashCode returns the identity hash and ignores any override,
                // so hashing agrees with ReferenceEquals.
                return RuntimeHelpers.GetHashCode(obj);
            }
        }

        public static void ApplyFallbackTypes(IContainer container)
        {
            foreach (var keyPair in fallbackTypes)
            {
                // A null ServiceType means the implementation type itself is the service, which is
                // also the first type Apply registers.
                Type typeToCheckForExistenceRegistration = (keyPair.Key.ServiceType ?? keyPair.Value);

                // TryGetInstance returns null when nothing is registered for the type, so an
                // existing registration always wins over the fallback.
                var existing = container.TryGetInstance(typeToCheckForExistenceRegistration);

                if (existing == null)
                {
                    // Configure passes the container's ConfigurationExpression, which is a
                    // Registry, so the same Apply used during scanning adds the registration.
                    Action<ConfigurationExpression> configureOp = c => Apply(c, keyPair.Key, keyPair.Value);

                    container.Configure(configureOp);
                }
            }
        }

        /// <summary>
        /// Enumerate all CoServices of a particular type.
	    /// </summary>
	    private static IEnumerable<Type> EnumerateAllCoTypes(Type t)
        {
            // The starting type is always yielded first, so a class, or an interface without
            // CoServiceAttribute, yields only itself.
            yield return t;

            if (t.IsInterface)
            {
                var coServiceAttributes = t.GetCustomAttributes(typeof(CoServiceAttribute), false);
                if (coServiceAttributes != null && coServiceAttributes.Length > 0)
                {
                    foreach (CoServiceAttribute coService in coServiceAttributes)
                    {
                        // Each co-service must be a different interface that t inherits. For
                        // example, IB : IA marked [CoService(typeof(IA))] yields IB, then IA, then
                        // IA's own co-types. A self-reference or an unrelated type throws instead
                        // of recursing.
                        if (coService.ServiceType != t && coService.ServiceType.IsAssignableFrom(t))
                        {
                            foreach (var type in EnumerateAllCoTypes(coService.ServiceType))
                            {
                                yield return type;
                            }
                        }
                        else
                        {
                            // The foreach in Apply sits outside its try block, so this exception
                            // escapes Apply to the caller of Process or ApplyFallbackTypes.
                            throw new InvalidOperationException(string.Format(CultureInfo.CurrentCulture, "Type {0} cannot be assigned from {1} and therefore cannot be CoService", coService.ServiceType.FullName, t.FullName));
                        }
                    }
                }
            }
        }

        #endregion

        #region IRegistrationConvention Members

        /// <summary>
        /// A failure for one co-type is traced and the loop moves on to the next co-type, so some
        /// service types can end up registered while others are not.
        /// </summary>
        private static void Apply(Registry registry, DefaultServiceAttribute attr, Type type)
        {
            foreach (var ct in EnumerateAllCoTypes(attr.ServiceType ?? type))
            {
                try
                {
                    var f = registry.For(ct);
                    // Singleton shares one instance per container. Otherwise Use keeps
                    // StructureMap's default lifecycle.
                    if (attr.IsSingleton )
                    {
                        f.Singleton().Use(type);
                        if (StructureMapServiceCollection.DETAILED_LOG)
                        {
                            Trace.WriteLine(string.Format(CultureInfo.CurrentCulture, "Using singleton {0} for {1}", type.FullName, ct.FullName));
                        }
                    }
                    else
                    {
                        if (StructureMapServiceCollection.DETAILED_LOG)
                        {
                            Trace.WriteLine(string.Format(CultureInfo.CurrentCulture, "Using non-singleton {0} for {1}", type.FullName, ct.FullName));
                        }

                        f.Use(type);
                    }
                }
                catch (Exception ex)
                {
                    Trace.TraceError(string.Format(CultureInfo.InvariantCulture, "{0}: Unable to register {1} as {2}, Singleton mode {3}\r\n{4}", typeof (DefaultServiceScanner).FullName, type.FullName, ct.FullName, attr.IsSingleton, ex));
                }
            }

            // Add appends another instance for FamilyType without replacing its default, so
            // several types can belong to one family.
            if (attr.FamilyType != null)
            {
                try
                {
                    var fe = registry.For(attr.FamilyType);
                    fe.Add(type);

                    if (StructureMapServiceCollection.DETAILED_LOG)
                    {
                        Trace.WriteLine(string.Format(CultureInfo.CurrentCulture, "Using {0} as family member for {1}", type.FullName, attr.FamilyType.FullName));
                    }
                }
                catch (Exception ex)
                {
                    Trace.TraceError(string.Format(CultureInfo.InvariantCulture, "{0}: Unable to regiser {1} as member of family {2}, Singleton mode {3}\r\n{4}", typeof(DefaultServiceScanner).FullName, type.FullName, attr.FamilyType.FullName, attr.IsSingleton, ex));
                }
            }
        }

        /// <summary>
        /// The false argument ignores inherited attributes. A type may carry several
        /// DefaultServiceAttribute instances, and each is handled on its own.
        /// </summary>
        public void Process(Type type, Registry registry)
        {
            object[] attrs = type.GetCustomAttributes(typeof(DefaultServiceAttribute), false);
            if (attrs != null && attrs.Length > 0)
            {
                foreach (DefaultServiceAttribute attr in attrs)
                {
                    // A mismatched ServiceType only produces a warning. Registration still goes
                    // ahead, so any failure surfaces later in Apply's error trace or at
                    // resolution.
                    if ((attr.ServiceType != null) && (attr.ServiceType == type || !attr.ServiceType.IsAssignableFrom(type)))
                    {
                        Trace.TraceWarning(string.Format(CultureInfo.InvariantCulture, "{0}: processing {1}, ServiceType is specified explicitly as {2}, however it should be DIFFERENT AND ASSIGNABLE from {1}. Error may ensue.", GetType().FullName, type.FullName, attr.ServiceType.FullName));
                    }

                    if (attr.IsFallback)
                    {
                        // Nothing reaches the registry for this attribute until ApplyFallbackTypes
                        // runs.
                        fallbackTypes[attr] = type;
                    }
                    else
                    {
                        Apply(registry, attr, type);
                    }
                }
            }
        }

        #endregion
    }
}
