using System;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync.ServiceContracts
{
    /// <summary>
    /// Thin WCF proxy to the Outlook sync worker: every member forwards to the channel, so faults and
    /// timeouts surface to the caller unchanged.
    /// </summary>
    public class OutlookSyncWorkerClient : System.ServiceModel.ClientBase<IOutlookSyncWorker>, IOutlookSyncWorker
    {
        /// <summary>
        /// Binding and address are supplied by the caller, so no client endpoint configuration section is read.
        /// </summary>
        public OutlookSyncWorkerClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : base(binding, remoteAddress) { }

        public void DisposeOutlookItemsCache()
        {
            Channel.DisposeOutlookItemsCache();
        }

        public void GetItemsPrepare(OutlookSyncContextInfo ctx, bool useCache, RequestObjectInfo requestContacts, RequestObjectInfo requestTasks, RequestObjectInfo requestAppointments)
        {
            Channel.GetItemsPrepare(ctx, useCache, requestContacts, requestTasks, requestAppointments);
        }

        public OutlookItems GetItemsPick()
        {
            return Channel.GetItemsPick();
        }

        public OutlookSyncVersionInfo OutlookSyncVersionInfo()
        {
            return Channel.OutlookSyncVersionInfo();
        }

        public OutlookItems GetItems(OutlookSyncContextInfo ctx, bool useCache, RequestObjectInfo requestContacts, RequestObjectInfo requestTasks, RequestObjectInfo requestAppointments)
        {
            return Channel.GetItems(ctx, useCache, requestContacts, requestTasks, requestAppointments);
        }

        public ObjectResponseInfo UpdateItems(out ObjectResponseInfo responseTasks, out ObjectResponseInfo responseAppointments, OutlookSyncContextInfo ctx, bool useCache, ObjectInfoUpdate contacts, ObjectInfoUpdate tasks, ObjectInfoUpdate appointments, OutlookContactInfo[] updateContacts, OutlookTaskInfo[] updateTasks, OutlookAppointmentInfo[] updateAppointments)
        {
            return Channel.UpdateItems(out responseTasks, out responseAppointments, ctx, useCache, contacts, tasks, appointments, updateContacts, updateTasks, updateAppointments);
        }

        public void CleanDeleteInfo(OutlookSyncContextInfo ctx, Guid[] contacts, Guid[] tasks, Guid[] appointments)
        {
            Channel.CleanDeleteInfo(ctx, contacts, tasks, appointments);
        }
    }
}
