using System;

namespace WellaBex.CommonData.Tests
{
    /// <summary>
    /// A service map that hands built objects back unchanged, for MetaDataProvider's tables.
    /// </summary>
    internal sealed class TestServiceMap : IServiceMap
    {
        public T GetService<T>() { throw new NotSupportedException(); }
        public object GetService(Type serviceType) { throw new NotSupportedException(); }
        public T CreateService<T>() { throw new NotSupportedException(); }
        public void RegisterService<T>(T instance, bool isSingleton) { throw new NotSupportedException(); }
        public void RegisterService<TService, TImplementation>(bool isSingleton) where TImplementation : TService { throw new NotSupportedException(); }
        public T Build<T>(T instance) { return instance; }
    }
}
