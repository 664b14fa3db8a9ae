using System;

namespace WellaBex
{
    /// <summary>
    /// The service map as an object (StructureMapServiceCollection); classes built by the map get
    /// it through their constructor.
    /// </summary>
    public interface IServiceMap
    {
        T GetService<T>();
        object GetService(Type serviceType);
        T CreateService<T>();
        void RegisterService<T>(T instance, bool isSingleton);
        void RegisterService<TService, TImplementation>(bool isSingleton) where TImplementation : TService;

        /// <summary>
        /// Fills the settable service properties of an object built elsewhere and returns it.
        /// </summary>
        T Build<T>(T instance);
    }
}
