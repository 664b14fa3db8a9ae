using System;
using System.Collections.Generic;
using System.Threading;
using WellaBex.Services;

namespace GCF
{
    /// <summary>
    /// Static face of the service map (WellaBex.Services.StructureMapServiceCollection):
    /// GetService&lt;T&gt;() hands out the registered service (one instance for a singleton),
    /// CreateService&lt;T&gt;() always a new one, RegisterService adds or replaces a registration.
    /// Context parameters are values put aside for the code running below the caller until the
    /// returned object is disposed.
    /// </summary>
    public class ServiceMap
    {
        protected ServiceMap()
        {
        }

        private static readonly Dictionary<Type, object> cachedServices = new Dictionary<Type, object>();

        static ServiceMap()
        {
            StructureMapServiceCollection.RegistrationsChanged += (s, e) =>
            {
                lock (cachedServices)
                    cachedServices.Clear();
            };
        }

        public static WellaBex.IServiceMap Current
        {
            get { return StructureMapServiceCollection.Instance; }
        }

        public static T GetService<T>()
        {
            return StructureMapServiceCollection.Instance.GetService<T>();
        }

        /// <summary>
        /// The service, or null/default when nothing provides it.
        /// </summary>
        public static T TryGetService<T>()
        {
            var result = StructureMapServiceCollection.Instance.TryGetService(typeof(T));
            return result == null ? default(T) : (T)result;
        }

        /// <summary>
        /// Like GetService, but resolves each service type once until a registration changes.
        /// </summary>
        public static T GetCachedService<T>()
        {
            object result;
            lock (cachedServices)
            {
                if (cachedServices.TryGetValue(typeof(T), out result))
                    return (T)result;
            }
            result = GetService<T>();
            lock (cachedServices)
                cachedServices[typeof(T)] = result;
            return (T)result;
        }

        public static T CreateService<T>()
        {
            return StructureMapServiceCollection.Instance.CreateService<T>();
        }

        public static void RegisterService<T>(T service)
        {
            RegisterService(service, true);
        }

        public static void RegisterService<T>(T service, bool isSingleton)
        {
            StructureMapServiceCollection.Instance.RegisterService(service, isSingleton);
        }

        public static void RegisterService<TService, TImplementation>(bool isSingleton) where TImplementation : TService
        {
            StructureMapServiceCollection.Instance.RegisterService<TService, TImplementation>(isSingleton);
        }

        #region Context parameters

        private static readonly Dictionary<Type, List<object>> globalParameters = new Dictionary<Type, List<object>>();

        [ThreadStatic]
        private static Dictionary<Type, List<object>> threadParameters;

        private sealed class ContextParameterRegistration : IDisposable
        {
            private readonly List<object> _stack;
            private readonly object _value;
            private readonly object _lock;
            private int _disposed;

            public ContextParameterRegistration(List<object> stack, object value, object lockObject)
            {
                _stack = stack;
                _value = value;
                _lock = lockObject;
            }

            public void Dispose()
            {
                if (Interlocked.Exchange(ref _disposed, 1) != 0)
                    return;
                lock (_lock)
                {
                    int i = _stack.LastIndexOf(_value);
                    if (i >= 0)
                        _stack.RemoveAt(i);
                }
            }
        }

        /// <summary>
        /// Puts a value aside for the current thread until the returned object is disposed.
        /// </summary>
        public static IDisposable SetContextParameter<T>(T value)
        {
            return SetContextParameter(value, false);
        }

        /// <summary>
        /// Puts a value aside until the returned object is disposed: for the current thread, or,
        /// with <paramref name="isGlobal"/>, for every thread. The latest value set wins.
        /// </summary>
        public static IDisposable SetContextParameter<T>(T value, bool isGlobal)
        {
            Dictionary<Type, List<object>> map;
            if (isGlobal)
                map = globalParameters;
            else
                map = threadParameters ?? (threadParameters = new Dictionary<Type, List<object>>());
            lock (map)
            {
                List<object> stack;
                if (!map.TryGetValue(typeof(T), out stack))
                    map[typeof(T)] = stack = new List<object>();
                stack.Add(value);
                return new ContextParameterRegistration(stack, value, map);
            }
        }

        /// <summary>
        /// The latest value set for T on this thread, else the latest global one, else default.
        /// </summary>
        public static T GetContextParameter<T>()
        {
            List<object> stack;
            var local = threadParameters;
            if (local != null)
            {
                lock (local)
                {
                    if (local.TryGetValue(typeof(T), out stack) && stack.Count > 0)
                        return (T)stack[stack.Count - 1];
                }
            }
            lock (globalParameters)
            {
                if (globalParameters.TryGetValue(typeof(T), out stack) && stack.Count > 0)
                    return (T)stack[stack.Count - 1];
            }
            return default(T);
        }

        #endregion
    }
}
