using System;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization.Json;
using System.Text;
using WellaBex.Services;

namespace WellaBex
{
    /// <summary>
    /// Entry to the GCF framework from inside the WellaBex namespaces: GetService, ToJson,
    /// Initialize and NotificationService, plus the GCF classes under the names the code reaches
    /// them by (GCF.LogService, GCF.ServiceMap, ... here derive from the classes of namespace GCF,
    /// so their static members are the same).
    /// </summary>
    public class GCF
    {
        protected GCF()
        {
        }

        public class LogService : global::GCF.LogService { }
        public class ServiceMap : global::GCF.ServiceMap { }
        public class ControlFlow : global::GCF.ControlFlow { }
        public class Settings : global::GCF.Settings { }
        public class DebugOptions : global::GCF.DebugOptions { }
        public class LogParameters : global::GCF.LogParameters { }
        public class Serializers : global::GCF.Serializers { }

        public class DefaultServiceAttribute : global::GCF.DefaultServiceAttribute
        {
            public DefaultServiceAttribute(Type serviceType) : base(serviceType) { }
            public DefaultServiceAttribute(Type serviceType, bool isSingleton) : base(serviceType, isSingleton) { }
            public DefaultServiceAttribute(bool isSingleton) : base(isSingleton) { }
        }

        /// <summary>
        /// Sets up the service map: scans the given assemblies for [DefaultService] classes, or,
        /// with none given, the program's WellaBex assemblies (loaded ones and WellaBex*.dll/exe
        /// beside the program). May be called again to add assemblies. The map also sets itself up
        /// this way on first use.
        /// </summary>
        public static void Initialize(params Assembly[] assemblies)
        {
            StructureMapServiceCollection.Initialize(assemblies);
        }

        /// <summary>
        /// Runs <paramref name="initializer"/> on <paramref name="value"/> and returns the value.
        /// </summary>
        public static T Initialize<T>(T value, Action<T> initializer)
        {
            if (initializer == null)
                throw new ArgumentNullException("initializer");
            initializer(value);
            return value;
        }

        /// <summary>
        /// The registered service for T (see ServiceMap.GetService); throws when there is none.
        /// </summary>
        public static void GetService<T>(out T service)
        {
            service = global::GCF.ServiceMap.GetService<T>();
        }

        /// <summary>
        /// With <paramref name="optional"/>, a missing service gives null instead of an exception.
        /// </summary>
        public static void GetService<T>(out T service, bool optional)
        {
            service = optional ? global::GCF.ServiceMap.TryGetService<T>() : global::GCF.ServiceMap.GetService<T>();
        }

        /// <summary>
        /// JSON text of an object (DataContractJsonSerializer rules); null gives "null".
        /// </summary>
        public static string ToJson(object value)
        {
            if (value == null)
                return "null";
            var serializer = new DataContractJsonSerializer(value.GetType());
            using (var ms = new MemoryStream())
            {
                serializer.WriteObject(ms, value);
                return Encoding.UTF8.GetString(ms.ToArray());
            }
        }

        /// <summary>
        /// Where long-running work is shown to the user; the main window or add-in sets itself.
        /// </summary>
        public static global::GCF.INotificationService NotificationService
        {
            get { return global::GCF.NotificationService.Current; }
            set { global::GCF.NotificationService.Current = value; }
        }
    }
}
