/*
 * Stores and fetches cached objects, each keyed by both a type and a string key.
 */
using System;

using EntLib = WellaBex;

namespace WellaBex.CommonData.CacheControl
{
    public interface ICacheHolder
    {
        object GetValue(Type typeCache, string keyCache);

        void SetValue(Type typeCache, string keyCache, object value);
    }
}
