namespace WellaBex.Integration.Outlook.OutlookSync.ServiceContracts
{
    using System;
    using System.Diagnostics;
    using System.ServiceModel;
    using System.CodeDom.Compiler;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class SendItemWorkerClientDuplex : System.ServiceModel.DuplexClientBase<ISendItemWorkerDuplex>, ISendItemWorkerDuplex {
        
        public SendItemWorkerClientDuplex(System.ServiceModel.InstanceContext callbackInstance) : 
                base(callbackInstance) {
        }
        
        public SendItemWorkerClientDuplex(System.ServiceModel.InstanceContext callbackInstance, string endpointConfigurationName) : 
                base(callbackInstance, endpointConfigurationName) {
        }
        
        public SendItemWorkerClientDuplex(System.ServiceModel.InstanceContext callbackInstance, string endpointConfigurationName, string remoteAddress) : 
                base(callbackInstance, endpointConfigurationName, remoteAddress) {
        }
        
        public SendItemWorkerClientDuplex(System.ServiceModel.InstanceContext callbackInstance, string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(callbackInstance, endpointConfigurationName, remoteAddress) {
        }
        
        public SendItemWorkerClientDuplex(System.ServiceModel.InstanceContext callbackInstance, System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(callbackInstance, binding, remoteAddress) {
        }
        
        public void SendMeetingRequest(WellaBex.Integration.Outlook.OutlookSync.DataContracts.MeetingRequest meeting) {
            base.Channel.SendMeetingRequest(meeting);
        }
        
        public string DisplayMeetingRequest(WellaBex.Integration.Outlook.OutlookSync.DataContracts.MeetingRequest meeting, bool autoSave, bool modal) {
            return base.Channel.DisplayMeetingRequest(meeting, autoSave, modal);
        }
        
        public WellaBex.Integration.Outlook.OutlookSync.DataContracts.SendEmailResponse[] SendEmailContacts(WellaBex.Integration.Outlook.OutlookSync.DataContracts.EmailContact[] contacts, System.TimeSpan waitAfterSend, System.TimeSpan waitAfterFailure) {
            return base.Channel.SendEmailContacts(contacts, waitAfterSend, waitAfterFailure);
        }
        
        public string GetEmptyEmailHtml() {
            return base.Channel.GetEmptyEmailHtml();
        }

        public bool NeedsFileBytes() {
            return base.Channel.NeedsFileBytes();
        }

        public void DeliverNow() {
            base.Channel.DeliverNow();
        }
        
        public void ShowConfigure() {
            base.Channel.ShowConfigure();
        }
        
        public WellaBex.Integration.Outlook.OutlookSync.DataContracts.AvailableFunctionality GetAvailableFunctionality() {
            return base.Channel.GetAvailableFunctionality();
        }
        
        public void CloseConnection() {
            base.Channel.CloseConnection();
        }
    }
}
