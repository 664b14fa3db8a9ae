using System;
using System.Collections.Generic;
using System.Reflection;
using WellaBex.BusinessLayer;
using Xunit;

namespace WellaBex.Windows.Desktop.ObjectFactories.Tests
{
    /// <summary>
    /// User preference documents go to the UserTemplates table of the connected local database,
    /// per user and preference id, and outlive the storage object that wrote them.
    /// </summary>
    public class UserPreferenceStorageTests
    {
        private static readonly Guid User = new Guid("22222222-0000-0000-0000-000000000001");
        private readonly Dictionary<string, string> templates = new Dictionary<string, string>();

        private static string Key(SentCommand c)
        {
            return c["@UserID"] + "|" + c["@TemplateTypeID"];
        }

        public UserPreferenceStorageTests()
        {
            GCF.Initialize(typeof(AccountFactory).Assembly, typeof(WellaBex.Windows.UserFolderLocator).Assembly);
            TestDatabase.Reset();
            // Nothing in the business layer creates ConnectionManager's instance yet;
            // until something does, the test makes it.
            if (ConnectionManager.Instance == null)
                typeof(ConnectionManager).GetField("_instance", BindingFlags.NonPublic | BindingFlags.Static)
                    .SetValue(null, Activator.CreateInstance(typeof(ConnectionManager), true));
            // The local database "prefs", bound to a server database.
            ConnectionManager.Instance.LocalDbInfo = new LocalDbInfo { ServerInfo = new ServerDbInfo() };
            ConnectionManager.SetLocalConnectionString("Data Source=prefs", "prefs", "secret");
            ConnectionManager.UserId = User;

            // The UserTemplates table: a write keeps the text per user and type, a read gives it.
            TestDatabase.Execute = c =>
            {
                if (c.Sql.Contains("UserTemplates"))
                    templates[Key(c)] = c["@TextTemplate"] as string;
            };
            TestDatabase.Answer = c =>
            {
                string text;
                if (c.Sql.StartsWith("select TextTemplate From UserTemplates", StringComparison.OrdinalIgnoreCase) && templates.TryGetValue(Key(c), out text))
                    return TestDatabase.Table(new[] { "TextTemplate" }, new object[] { text });
                return null;
            };
        }

        [Fact]
        public void DocumentWrittenIsReadBackByANewStorage()
        {
            var layout = Guid.NewGuid();

            new UserPreferenceStorage().SetUserPreferenceDocument(layout, "<grid columns='3'/>");

            var again = new UserPreferenceStorage();
            Assert.Equal("<grid columns='3'/>", again.GetUserPreferenceDocument(layout));
            Assert.Null(again.GetUserPreferenceDocument(Guid.NewGuid()));
            Assert.Equal("Data Source=prefs", again.ConnectionKey);
        }

        [Fact]
        public void DocumentsAreKeptPerUser()
        {
            var layout = Guid.NewGuid();
            new UserPreferenceStorage().SetUserPreferenceDocument(layout, "mine");

            ConnectionManager.UserId = new Guid("22222222-0000-0000-0000-000000000002");

            Assert.Null(new UserPreferenceStorage().GetUserPreferenceDocument(layout));
        }

        [Fact]
        public void WithoutAUserNothingIsReadOrWritten()
        {
            ConnectionManager.UserId = Guid.Empty;
            var storage = new UserPreferenceStorage();

            storage.SetUserPreferenceDocument(Guid.NewGuid(), "lost");

            Assert.Null(storage.ConnectionKey);
            Assert.Empty(templates);
            Assert.Empty(TestDatabase.Sent);
        }
    }
}
