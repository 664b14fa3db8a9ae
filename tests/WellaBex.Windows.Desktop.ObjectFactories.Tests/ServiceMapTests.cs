using System;
using System.Linq;
using WellaBex.BusinessLayer;
using WellaBex.CommonData;
using WellaBex.CommonData.CacheControl;
using WellaBex.CommonData.DataFactory;
using WellaBex.CommonData.DataValidation;
using WellaBex.Plugins;
using WellaBex.Windows.Desktop.ObjectFactories.ExtendedFields;
using WellaBex.Windows.Desktop.ObjectFactories.Plugins;
using WellaBex.Windows.Desktop.ObjectFactories.Validators;
using Xunit;

namespace WellaBex.Windows.Desktop.ObjectFactories.Tests
{
    /// <summary>
    /// The business layer finds the desktop factories only through the service map: each
    /// [DefaultService] class must come back for its interface.
    /// </summary>
    public class ServiceMapTests
    {
        public ServiceMapTests()
        {
            GCF.Initialize(typeof(AccountFactory).Assembly, typeof(CacheHolder).Assembly, typeof(IPluginManager).Assembly);
        }

        private static void AssertService<TService, TImplementation>()
        {
            Assert.IsType<TImplementation>(GCF.ServiceMap.GetService<TService>());
        }

        [Fact]
        public void DataFactoriesAreTheDesktopOnes()
        {
            AssertService<IAccountFactory, AccountFactory>();
            AssertService<IContactFactory, ContactFactory>();
            AssertService<ILeadFactory, LeadFactory>();
            AssertService<IUserFactory, UserFactory>();
            AssertService<INamedObjectFactory, NamedObjectFactory>();
            AssertService<IObjectPermissionFactory, ObjectPermissionFactory>();
            AssertService<IPermissionRestrictionsFactory, PermissionRestrictionsFactory>();
            AssertService<IDbOptionsFactory, DbOptionsFactory>();
            AssertService<IExtendedFieldProviderFactory, DesktopExtendedFieldProviderFactory>();
        }

        [Fact]
        public void CachesSettingsAndValidatorsAreTheDesktopOnes()
        {
            AssertService<IGlobalCache, GlobalCacheFactory>();
            AssertService<ISessionCache, SessionCache>();
            AssertService<WellaBex.BusinessLayer.Services.IBusinessCache, BusinessCache>();
            AssertService<ISessionObjectQueryManager, SessionObjectQueryManager>();
            AssertService<IUserSettingsManager, UserSettingsManager>();
            AssertService<WellaBex.Windows.IUserPreferenceStorage, UserPreferenceStorage>();
            AssertService<ILookupValidator, LookupValidationService>();
            AssertService<IDuplicateValidator<CAccount>, AccountValidator>();
            AssertService<IDuplicateValidator<CContact>, ContactValidator>();
            AssertService<IDuplicateValidator<CDocument>, DocumentValidator>();
            AssertService<IRegistryService, RegistryService>();
        }

        [Fact]
        public void SingletonsAreSharedAndThePluginsJoinTheFamily()
        {
            Assert.Same(GCF.ServiceMap.GetService<IAccountFactory>(), GCF.ServiceMap.GetService<IAccountFactory>());
            Assert.Same(GCF.ServiceMap.GetService<ISessionCache>(), GCF.ServiceMap.GetService<ISessionCache>());

            var plugins = GCF.ServiceMap.GetService<IPluginManager>().GetPlugins();

            Assert.Contains(plugins, p => p is QuickBooksPlugin);
            Assert.Contains(plugins, p => p is RegistryInfoPlugin);
            Assert.Contains(plugins, p => p is CreateOutlookMeetingPlugin);
        }
    }
}
