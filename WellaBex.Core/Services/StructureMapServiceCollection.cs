using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using StructureMap;

namespace WellaBex.Services
{
    /// <summary>
    /// The service map on top of StructureMap's ObjectFactory container. Assemblies are scanned
    /// with DefaultServiceScanner (classes marked [DefaultService]); a service that is not
    /// registered itself is built through a registered IClassFactory of it, and a concrete class
    /// is built directly.
    /// </summary>
    public class StructureMapServiceCollection : IServiceMap
    {
        /// <summary>
        /// When true, the scanner traces every registration it makes.
        /// </summary>
        public static bool DETAILED_LOG = false;

        private static readonly object syncRoot = new object();
        private static readonly HashSet<Assembly> scannedAssemblies = new HashSet<Assembly>();
        private static readonly StructureMapServiceCollection instance = new StructureMapServiceCollection();
        private static bool initialized;

        protected StructureMapServiceCollection()
        {
        }

        public static StructureMapServiceCollection Instance
        {
            get
            {
                EnsureInitialized();
                return instance;
            }
        }

        /// <summary>
        /// Raised after the registrations change, so cached services are dropped.
        /// </summary>
        public static event EventHandler RegistrationsChanged;

        private static void OnRegistrationsChanged()
        {
            var handler = RegistrationsChanged;
            if (handler != null)
                handler(null, EventArgs.Empty);
        }

        private static IContainer Container
        {
            get { return ObjectFactory.Container; }
        }

        /// <summary>
        /// Scans the given assemblies (each once); with none given, the program's WellaBex
        /// assemblies: those loaded and the WellaBex*.dll/exe files beside the program.
        /// </summary>
        public static void Initialize(params Assembly[] assemblies)
        {
            lock (syncRoot)
            {
                IEnumerable<Assembly> toScan = (assemblies == null || assemblies.Length == 0) ? FindProgramAssemblies() : assemblies;
                if (!initialized)
                {
                    initialized = true;
                    ObjectFactory.Initialize(x => x.For<IServiceMap>().Use(instance));
                    toScan = toScan.Concat(new[] { typeof(StructureMapServiceCollection).Assembly });
                }
                var newOnes = toScan.Where(a => a != null && !a.IsDynamic).Distinct().Where(a => scannedAssemblies.Add(a)).ToList();
                foreach (var a in newOnes)
                {
                    // One assembly at a time, so one whose types cannot load costs only its own services.
                    try
                    {
                        ObjectFactory.Configure(x => x.Scan(s =>
                        {
                            s.Assembly(a);
                            s.With(new DefaultServiceScanner());
                        }));
                    }
                    catch (Exception ex)
                    {
                        Trace.TraceError("Service map: {0} not scanned: {1}", a.FullName, ex);
                    }
                }
                if (newOnes.Count > 0)
                    DefaultServiceScanner.ApplyFallbackTypes(Container);
            }
            OnRegistrationsChanged();
        }

        private static void EnsureInitialized()
        {
            if (!initialized)
                Initialize();
        }

        private static bool IsProgramAssemblyName(string name)
        {
            return name != null && (name.StartsWith("WellaBex", StringComparison.OrdinalIgnoreCase) || name.StartsWith("GarviZo", StringComparison.OrdinalIgnoreCase));
        }

        private static IEnumerable<Assembly> FindProgramAssemblies()
        {
            var result = new List<Assembly>();
            var entry = Assembly.GetEntryAssembly();
            if (entry != null)
                result.Add(entry);
            result.AddRange(AppDomain.CurrentDomain.GetAssemblies().Where(a => !a.IsDynamic && IsProgramAssemblyName(a.GetName().Name)));
            string folder = AppDomain.CurrentDomain.BaseDirectory;
            if (!string.IsNullOrEmpty(folder) && Directory.Exists(folder))
            {
                foreach (var file in Directory.GetFiles(folder, "*.dll").Concat(Directory.GetFiles(folder, "*.exe")))
                {
                    if (!IsProgramAssemblyName(Path.GetFileName(file)))
                        continue;
                    try
                    {
                        result.Add(Assembly.Load(AssemblyName.GetAssemblyName(file)));
                    }
                    catch (Exception ex)
                    {
                        Trace.TraceWarning("Service map: {0} not scanned: {1}", file, ex.Message);
                    }
                }
            }
            return result.Distinct();
        }

        #region IServiceMap

        public T GetService<T>()
        {
            return (T)GetService(typeof(T));
        }

        public object GetService(Type serviceType)
        {
            var result = TryGetService(serviceType);
            if (result == null)
                throw new InvalidOperationException(string.Format("No service is registered for {0}.", serviceType.FullName));
            return result;
        }

        /// <summary>
        /// The registered service, else one built by its registered IClassFactory, else a
        /// concrete class built directly; null when none of these exists.
        /// </summary>
        public object TryGetService(Type serviceType)
        {
            if (serviceType == null)
                throw new ArgumentNullException("serviceType");
            EnsureInitialized();
            var result = Container.TryGetInstance(serviceType);
            if (result != null)
                return result;
            var factoryType = typeof(IClassFactory<>).MakeGenericType(serviceType);
            var factory = Container.TryGetInstance(factoryType);
            if (factory != null)
                return factoryType.GetMethod("Create").Invoke(factory, null);
            if (serviceType.IsClass && !serviceType.IsAbstract && !serviceType.ContainsGenericParameters)
                return Container.GetInstance(serviceType);
            return null;
        }

        /// <summary>
        /// Always a new object, also for a service registered as singleton (the caller owns and
        /// disposes it).
        /// </summary>
        public T CreateService<T>()
        {
            EnsureInitialized();
            Type concrete = ObjectFactory.Model.DefaultTypeFor(typeof(T));
            if (concrete != null && !concrete.IsAbstract && !concrete.IsInterface)
                return (T)Container.GetInstance(concrete);
            if (typeof(T).IsClass && !typeof(T).IsAbstract && Container.TryGetInstance(typeof(T)) == null)
                return Container.GetInstance<T>();
            var factory = Container.TryGetInstance<IClassFactory<T>>();
            if (factory != null)
                return factory.Create();
            return GetService<T>();
        }

        public void RegisterService<T>(T service, bool isSingleton)
        {
            if (service == null)
                throw new ArgumentNullException("service");
            EnsureInitialized();
            // A given instance is always the one handed out, whatever isSingleton says.
            ObjectFactory.Configure(x => x.For<T>().Use(service));
            OnRegistrationsChanged();
        }

        public void RegisterService<TService, TImplementation>(bool isSingleton) where TImplementation : TService
        {
            EnsureInitialized();
            ObjectFactory.Configure(x =>
            {
                if (isSingleton)
                    x.For<TService>().Singleton().Use<TImplementation>();
                else
                    x.For<TService>().Use<TImplementation>();
            });
            OnRegistrationsChanged();
        }

        public T Build<T>(T service)
        {
            EnsureInitialized();
            if (service != null)
                Container.BuildUp(service);
            return service;
        }

        #endregion
    }
}
