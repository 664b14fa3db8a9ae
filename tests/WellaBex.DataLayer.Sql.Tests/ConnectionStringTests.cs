using System;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using Xunit;

namespace WellaBex.DataLayer.Sql.Tests
{
    public class ConnectionStringTests
    {
        class Password : IUserPassword
        {
            public Password(string plain) { Plain = plain; }
            public bool HasValue { get { return Plain != null; } }
            public string Plain { get; private set; }
            public string Encoded { get { return Plain; } }
        }

        class ForcedConnectionString : ISqlDbRemoteConnectionStringProvider
        {
            public string ForceConnectionString { get; set; }
        }

        /// <summary>
        /// The SQL Express factory in the mode that names the database instead of attaching a file.
        /// </summary>
        class CatalogSqlExpressFactory : SqlExpressAttachedDbFactory
        {
            public CatalogSqlExpressFactory() { UseDbNameInsteadOfAttach = true; }
        }

        [Fact]
        public void RemoteFactoryFillsDatabaseAndPasswordIntoTheForcedConnectionString()
        {
            var provider = new ForcedConnectionString { ForceConnectionString = "Data Source=srv;Initial Catalog=%D%;User Id=u;Password=%P%" };
            var factory = new SqlDbRemoteConnectionFactory(provider);
            var db = new DbName { DbInfo = "Crm" };

            Assert.Equal("Data Source=srv;Initial Catalog=Crm;User Id=u;Password=secret", factory.GetLocalConnectionString(db, new Password("secret")));
            Assert.Equal("Data Source=srv;Initial Catalog=Crm;User Id=u;Password=", factory.GetLocalConnectionString(db, null));

            provider.ForceConnectionString = "";
            Assert.Throws<ArgumentNullException>(() => factory.GetLocalConnectionString(db, null));
        }

        [Fact]
        public void RemoteFactoryOffersOnlyTheCatalogOfItsConnectionStringAndRefusesToManageIt()
        {
            string mdf = Path.Combine(Path.GetTempPath(), "Data", "Shop.mdf");
            var factory = new SqlDbRemoteConnectionFactory(new ForcedConnectionString { ForceConnectionString = "Data Source=srv;Initial Catalog=" + mdf + ";Integrated Security=true" });
            IDbLoaderFactory loader = factory.GetFactory("ignored folder");

            // A catalog given as a file path is named by its file name without extension.
            Assert.Equal(new[] { "Shop" }, loader.GetDbNames().Select(n => n.Name).ToArray());
            Assert.True(loader.Exists(new DbName { Name = "SHOP" }));
            Assert.False(loader.Exists(new DbName { Name = "Other" }));
            Assert.False(loader.AllowDelete);
            Assert.False(loader.CanCreateNewDatabase);
            Assert.False(loader.SupportsBackup);
            Assert.Throws<NotSupportedException>(() => loader.Delete(new DbName { Name = "Shop" }));
            Assert.Throws<NotSupportedException>(() => factory.AttachDb(new DbName()));
        }

        [Fact]
        public void SqlExpressAttachesTheFileOrNamesTheCatalog()
        {
            var attach = new SqlExpressAttachedDbFactory { SqlServerName = @".\SQLEXPRESS", UseLogin = "sa", UseIntegratedSecurity = false, UserInstance = true };
            var cs = new SqlConnectionStringBuilder(attach.GetLocalConnectionString(new DbName { DbInfo = @"C:\Data\Crm.mdf" }, new Password("pw")));
            Assert.Equal(@".\SQLEXPRESS", cs.DataSource);
            Assert.Equal(@"C:\Data\Crm.mdf", cs.AttachDBFilename);
            Assert.True(cs.UserInstance);
            Assert.False(cs.IntegratedSecurity);
            Assert.Equal("sa", cs.UserID);
            Assert.Equal("pw", cs.Password);
            Assert.True(cs.Pooling);
            Assert.Equal(10, cs.MaxPoolSize);

            var catalog = new CatalogSqlExpressFactory { SqlServerName = "srv", UseLogin = "", UseIntegratedSecurity = true };
            cs = new SqlConnectionStringBuilder(catalog.GetLocalConnectionString(new DbName { DbInfo = "Crm" }, null));
            Assert.Equal("srv", cs.DataSource);
            Assert.Equal("Crm", cs.InitialCatalog);
            Assert.Equal("", cs.AttachDBFilename);
            Assert.True(cs.IntegratedSecurity);
            Assert.Equal("", cs.Password);
        }

        [Fact]
        public void SqlExpressKeepsAPasswordWithASemicolon()
        {
            var factory = new SqlExpressAttachedDbFactory { SqlServerName = "srv", UseLogin = "sa", UseIntegratedSecurity = false };
            var cs = new SqlConnectionStringBuilder(factory.GetLocalConnectionString(new DbName { DbInfo = @"C:\Data\Crm.mdf" }, new Password("my;pass")));
            Assert.Equal("my;pass", cs.Password);
        }
    }
}
