// Stand-in for Microsoft.Synchronization.Data.ClientSyncProvider, ServerSyncProvider and
// ServerSyncProviderProxy (Sync Services for ADO.NET): the duties of each side of a session.
// The client side is WellaBex's own provider; the proxy forwards to a service object.
using System;
using System.Collections.ObjectModel;
using System.Data;
using System.Reflection;

namespace Microsoft.Synchronization.Data
{
    public abstract class ClientSyncProvider : IDisposable
    {
        public abstract Guid ClientId { get; set; }
        public abstract SyncContext GetChanges(SyncGroupMetadata groupMetadata, SyncSession syncSession);
        public abstract SyncContext ApplyChanges(SyncGroupMetadata groupMetadata, DataSet dataSet, SyncSession syncSession);
        public abstract void BeginTransaction(SyncSession syncSession);
        public abstract void EndTransaction(bool commit, SyncSession syncSession);
        public abstract void CreateSchema(SyncTable syncTable, SyncSchema syncSchema);
        public abstract SyncAnchor GetTableReceivedAnchor(string tableName);
        public abstract SyncAnchor GetTableSentAnchor(string tableName);
        public abstract void SetTableReceivedAnchor(string tableName, SyncAnchor anchor);
        public abstract void SetTableSentAnchor(string tableName, SyncAnchor anchor);
        public virtual void Dispose() { }
    }

    public abstract class ServerSyncProvider : IDisposable
    {
        public abstract SyncContext GetChanges(SyncGroupMetadata groupMetadata, SyncSession syncSession);
        public abstract SyncContext ApplyChanges(SyncGroupMetadata groupMetadata, DataSet dataSet, SyncSession syncSession);
        public abstract SyncSchema GetSchema(Collection<string> tableNames, SyncSession syncSession);
        public abstract SyncServerInfo GetServerInfo(SyncSession syncSession);

        public void Dispose() { Dispose(true); GC.SuppressFinalize(this); }
        protected virtual void Dispose(bool disposing) { }
    }

    /// <summary>Forwards each call to the public method of the same name on the service object
    /// (GetChanges, ApplyChanges, GetSchema, GetServerInfo), e.g. a WCF client wrapper.</summary>
    public class ServerSyncProviderProxy : ServerSyncProvider
    {
        private readonly object serviceProxy;

        public ServerSyncProviderProxy(object serviceProxy)
        {
            if (serviceProxy == null) throw new ArgumentNullException("serviceProxy");
            this.serviceProxy = serviceProxy;
        }

        public override SyncContext GetChanges(SyncGroupMetadata groupMetadata, SyncSession syncSession)
        {
            return (SyncContext)Call("GetChanges", groupMetadata, syncSession);
        }

        public override SyncContext ApplyChanges(SyncGroupMetadata groupMetadata, DataSet dataSet, SyncSession syncSession)
        {
            return (SyncContext)Call("ApplyChanges", groupMetadata, dataSet, syncSession);
        }

        public override SyncSchema GetSchema(Collection<string> tableNames, SyncSession syncSession)
        {
            return (SyncSchema)Call("GetSchema", tableNames, syncSession);
        }

        public override SyncServerInfo GetServerInfo(SyncSession syncSession)
        {
            return (SyncServerInfo)Call("GetServerInfo", syncSession);
        }

        protected override void Dispose(bool disposing)
        {
            var d = serviceProxy as IDisposable;
            if (disposing && d != null) d.Dispose();
        }

        private object Call(string name, params object[] args)
        {
            MethodInfo method = null;
            foreach (var m in serviceProxy.GetType().GetMethods(BindingFlags.Public | BindingFlags.Instance))
                if (m.Name == name && m.GetParameters().Length == args.Length) { method = m; break; }
            if (method == null)
                throw new MissingMethodException(serviceProxy.GetType().FullName, name);
            var pars = method.GetParameters();
            var actual = new object[args.Length];
            for (int i = 0; i < args.Length; i++)
            {
                var names = args[i] as Collection<string>;
                if (names != null && pars[i].ParameterType == typeof(string[]))
                {
                    var arr = new string[names.Count];
                    names.CopyTo(arr, 0);
                    actual[i] = arr;
                }
                else actual[i] = args[i];
            }
            try
            {
                return method.Invoke(serviceProxy, actual);
            }
            catch (TargetInvocationException ex)
            {
                System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw();
                throw;
            }
        }
    }
}
