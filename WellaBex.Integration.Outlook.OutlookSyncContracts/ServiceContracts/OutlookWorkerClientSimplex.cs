using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync.ServiceContracts
{
    /// <summary>
    /// Thin WCF proxy to the Outlook worker (one-way contract): every member forwards to the channel, so
    /// faults and timeouts surface to the caller unchanged.
    /// </summary>
    public class OutlookWorkerClientSimplex : System.ServiceModel.ClientBase<IOutlookWorkerSimplex>, IOutlookWorkerSimplex
    {
        /// <summary>
        /// Binding and address are supplied by the caller, so no client endpoint configuration section is read.
        /// </summary>
        public OutlookWorkerClientSimplex(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : base(binding, remoteAddress) { }

        public GetSelectedEmailsResponse[] GetSelectedEmails()
        {
            return Channel.GetSelectedEmails();
        }

        public GetSelectedEmailsResponse[] GetSelectedEmails2(OutlookItemId[] entryIds, string rootTempFolder, bool separateAttachments)
        {
            return Channel.GetSelectedEmails2(entryIds, rootTempFolder, separateAttachments);
        }

        public void MarkItems(MarkItemArguments[] args)
        {
            Channel.MarkItems(args);
        }

        public void OpenConnection()
        {
            Channel.OpenConnection();
        }

        public void OpenConnection2(WellaBex.WCF.ClarityConnectionInfo connectionInfo)
        {
            Channel.OpenConnection2(connectionInfo);
        }

        /// <summary>
        /// Forwards to the service operation; it does not close or abort this proxy.
        /// </summary>
        public void CloseConnectionWorker()
        {
            Channel.CloseConnectionWorker();
        }
    }
}
