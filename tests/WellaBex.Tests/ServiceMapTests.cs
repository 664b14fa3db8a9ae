using System;
using Xunit;

namespace WellaBex.Tests
{
    public interface ITestGreeter { string Greet(); }
    public interface ITestCounter { int Next(); }
    public interface ITestProduct { string Name { get; } }
    public interface ITestFallback { string Source { get; } }
    public interface ITestGcfMarked { }

    [DefaultService(typeof(ITestGreeter))]
    public class TestGreeter : ITestGreeter
    {
        public string Greet() { return "hello"; }
    }

    [DefaultService(typeof(ITestCounter), true)]
    public class TestCounter : ITestCounter
    {
        private int n;
        public int Next() { return ++n; }
    }

    public class TestProduct : ITestProduct
    {
        public string Name { get; set; }
    }

    [DefaultService(typeof(IClassFactory<ITestProduct>), true)]
    public class TestProductFactory : IClassFactory<ITestProduct>
    {
        public ITestProduct Create() { return new TestProduct { Name = "from factory" }; }
    }

    [DefaultService(typeof(ITestFallback), true, IsFallback = true)]
    public class TestFallbackDefault : ITestFallback
    {
        public string Source { get { return "fallback"; } }
    }

    [DefaultService(typeof(ITestFallback), true)]
    public class TestFallbackReal : ITestFallback
    {
        public string Source { get { return "real"; } }
    }

    [GCF.DefaultService(typeof(ITestGcfMarked), true)]
    public class TestGcfMarked : ITestGcfMarked { }

    public class ServiceMapTests
    {
        public ServiceMapTests()
        {
            GCF.Initialize(typeof(ServiceMapTests).Assembly);
        }

        [Fact]
        public void MarkedClassIsTheServiceReturned()
        {
            Assert.IsType<TestGreeter>(GCF.ServiceMap.GetService<ITestGreeter>());
            ITestGreeter viaOut;
            GCF.GetService(out viaOut);
            Assert.Equal("hello", viaOut.Greet());
        }

        [Fact]
        public void SingletonStaysOneInstance()
        {
            var a = GCF.ServiceMap.GetService<ITestCounter>();
            var b = GCF.ServiceMap.GetService<ITestCounter>();
            Assert.Same(a, b);
        }

        [Fact]
        public void NonSingletonGivesNewInstances()
        {
            Assert.NotSame(GCF.ServiceMap.GetService<ITestGreeter>(), GCF.ServiceMap.GetService<ITestGreeter>());
        }

        [Fact]
        public void CreateServiceGivesNewInstanceEvenForSingleton()
        {
            var shared = GCF.ServiceMap.GetService<ITestCounter>();
            var created = GCF.ServiceMap.CreateService<ITestCounter>();
            Assert.IsType<TestCounter>(created);
            Assert.NotSame(shared, created);
        }

        [Fact]
        public void UnregisteredServiceIsBuiltByItsClassFactory()
        {
            Assert.Equal("from factory", GCF.ServiceMap.GetService<ITestProduct>().Name);
        }

        [Fact]
        public void FallbackYieldsToRealRegistration()
        {
            Assert.Equal("real", GCF.ServiceMap.GetService<ITestFallback>().Source);
        }

        [Fact]
        public void GcfFormOfAttributeIsScannedToo()
        {
            Assert.IsType<TestGcfMarked>(GCF.ServiceMap.GetService<ITestGcfMarked>());
        }

        [Fact]
        public void MissingServiceThrowsUnlessOptional()
        {
            IDisposable missing;
            Assert.Throws<InvalidOperationException>(() => GCF.GetService(out missing));
            GCF.GetService(out missing, true);
            Assert.Null(missing);
        }

        [Fact]
        public void RegisteredInstanceReplacesScannedOne()
        {
            var mine = new TestGreeter();
            GCF.ServiceMap.RegisterService<ITestGreeter>(mine);
            try
            {
                Assert.Same(mine, GCF.ServiceMap.GetService<ITestGreeter>());
            }
            finally
            {
                GCF.ServiceMap.RegisterService<ITestGreeter, TestGreeter>(false);
            }
        }

        [Fact]
        public void ContextParameterLastsUntilDisposed()
        {
            Assert.Null(GCF.ServiceMap.GetContextParameter<string>());
            using (GCF.ServiceMap.SetContextParameter("outer"))
            {
                using (GCF.ServiceMap.SetContextParameter("inner"))
                    Assert.Equal("inner", GCF.ServiceMap.GetContextParameter<string>());
                Assert.Equal("outer", GCF.ServiceMap.GetContextParameter<string>());
            }
            Assert.Null(GCF.ServiceMap.GetContextParameter<string>());
        }

        [Fact]
        public void PluginManagerIsFoundInCore()
        {
            var manager = GCF.ServiceMap.GetService<Plugins.IPluginManager>();
            Assert.IsType<Plugins.StructureMapPluginManager>(manager);
            Assert.Empty(manager.GetPlugins());
        }
    }
}
