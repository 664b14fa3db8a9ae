using System;
using System.ComponentModel;
using System.IO;
using Xunit;

namespace WellaBex.LocalDb.Tests
{
    public class LocalDatabaseTests : IDisposable
    {
        private readonly string folder = Path.Combine(Path.GetTempPath(), "localdb-" + Guid.NewGuid().ToString("N"));
        private readonly string dbPath;

        public LocalDatabaseTests()
        {
            Directory.CreateDirectory(folder);
            dbPath = Path.Combine(folder, "Sales.mdf");
        }

        public void Dispose()
        {
            Directory.Delete(folder, true);
        }

        private class Customer : IBusinessObject, INotifyPropertyChanged
        {
            public Guid Id { get; set; }
            public int DirtyCount;
            public IBusinessCoObject CoObject;
            public event PropertyChangedEventHandler PropertyChanged;
            public void RegisterCoObject(IBusinessCoObject coObject) { CoObject = coObject; }
            public void SetDirty() { DirtyCount++; }
            public bool OkToDataFetch { get; set; }
            public int Seed => 0;
            public void SetAsyncLoadingState(object loader, AsyncLoadingState state) { }
            public AsyncLoadingState QueryAsyncLoadState(int viewerId) { return AsyncLoadingState.None; }
            public System.Collections.IEnumerable GetDetails() { return null; }
            public bool RefreshSubObject(object sourceObject) { return false; }
        }

        [Fact]
        public void ServerSettingsSurviveSaveAndLoad()
        {
            var db = LocalDatabase.Load(dbPath);
            db.DbPath = dbPath;
            db.ServerUrl = "https://server.example/sync";
            db.ServerDbName = "Clients";
            db.UserName = "anna";
            var uid = Guid.NewGuid();
            db.UID = uid;
            db.Save();

            var again = LocalDatabase.Load(dbPath);
            Assert.Equal("https://server.example/sync", again.ServerUrl);
            Assert.Equal("Clients", again.ServerDbName);
            Assert.Equal("anna", again.UserName);
            Assert.Equal(uid, again.UID);
        }

        [Fact]
        public void TrackObjectIsCreatedBoundAndFoundAgainById()
        {
            var db = LocalDatabase.Load(dbPath);
            db.DbPath = dbPath;
            var customer = new Customer { Id = Guid.NewGuid() };

            Assert.Null(db.LoadTrackObject<Customer>(customer.Id));

            TrackObject track = db.LoadTrackObject(customer);
            Assert.Same(track, customer.CoObject);
            track.OutlookSync = true;
            Assert.Equal(1, customer.DirtyCount);
            track.SaveWithUpdated(new DateTime(2026, 1, 2, 3, 4, 5, DateTimeKind.Utc));

            TrackObject stored = db.LoadTrackObject<Customer>(customer.Id);
            Assert.NotNull(stored);
            Assert.True(stored.OutlookSync);
            Assert.Equal(new DateTime(2026, 1, 2, 3, 4, 5), stored.LastEditUtc);
            Assert.Single(db.GetTrackObjectManager<Customer>().ReadItems());
        }
    }
}
