/*
 * WCF client proxy for the send-item worker service. Each method passes its arguments unchanged to
 * the channel that ClientBase provides and returns the channel's result, so this class holds no
 * logic or state of its own. The caller supplies the binding and the endpoint address, and any
 * faults or timeouts come from the channel call.
 */
using System;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync.ServiceContracts
{
    public class SendItemWorkerClientSimplex : System.ServiceModel.ClientBase<ISendItemWorkerSimplex>, ISendItemWorkerSimplex
    {
        /// <summary>
        /// This is the only constructor, and it takes no configuration name, so the binding and
        /// address must be built in code.
        /// </summary>
        public SendItemWorkerClientSimplex(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : base(binding, remoteAddress) { }

        public void SendMeetingRequest(MeetingRequest meeting)
        {
            Channel.SendMeetingRequest(meeting);
        }
        public string DisplayMeetingRequest(MeetingRequest meeting, bool autoSave, bool modal)
        {
            return Channel.DisplayMeetingRequest(meeting, autoSave, modal);
        }
        public SendEmailResponse[] SendEmailContacts(EmailContact[] contacts, TimeSpan waitAfterSend, TimeSpan waitAfterFailure)
        {
            return Channel.SendEmailContacts(contacts, waitAfterSend, waitAfterFailure);
        }
        public string GetEmptyEmailHtml()
        {
            return Channel.GetEmptyEmailHtml();
        }
        public bool NeedsFileBytes()
        {
            return Channel.NeedsFileBytes();
        }
        public void DeliverNow()
        {
            Channel.DeliverNow();
        }
        public void ShowConfigure()
        {
            Channel.ShowConfigure();
        }
        public AvailableFunctionality GetAvailableFunctionality()
        {
            return Channel.GetAvailableFunctionality();
        }
        /// <summary>
        /// CloseConnection is a service operation and is separate from ClientBase's own Close,
        /// which closes the proxy.
        /// </summary>
        public void CloseConnection()
        {
            Channel.CloseConnection();
        }
    }
}
