using System;
using System.Collections.Generic;

namespace WellaBex.CommonData.CacheControl
{
    /// <summary>
    /// In-memory ICacheHolder: values keyed by type and key, safe for several threads. Each
    /// service-map request gives a new, empty holder.
    /// </summary>
    [DefaultService(typeof(ICacheHolder))]
    public class CacheHolder : ICacheHolder
    {
        private readonly Dictionary<KeyValuePair<Type, string>, object> values = new Dictionary<KeyValuePair<Type, string>, object>();

        public object GetValue(Type typeCache, string keyCache)
        {
            object value;
            lock (values)
                return values.TryGetValue(new KeyValuePair<Type, string>(typeCache, keyCache), out value) ? value : null;
        }

        /// <summary>
        /// A null value removes the entry.
        /// </summary>
        public void SetValue(Type typeCache, string keyCache, object value)
        {
            var key = new KeyValuePair<Type, string>(typeCache, keyCache);
            lock (values)
            {
                if (value == null)
                    values.Remove(key);
                else
                    values[key] = value;
            }
        }
    }
}
