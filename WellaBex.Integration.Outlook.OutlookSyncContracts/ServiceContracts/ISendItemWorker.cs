#pragma warning disable 1591

namespace WellaBex.Integration.Outlook.OutlookSync.ServiceContracts {
    
    
    /// <summary>
    ///Indicates that the interface should be exposed as a WCF service contract.
    ///</summary>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(ConfigurationName="WCF.OutlookWorker.ISendItemWorker", CallbackContract=typeof(ISendItemWorkerCallback), SessionMode=System.ServiceModel.SessionMode.Required)]
    public interface ISendItemWorkerDuplex {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ISendItemWorker/DisplayMeetingRequest", ReplyAction="http://tempuri.org/ISendItemWorker/DisplayMeetingRequestResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(WellaBex.WCF.ApplicationFault), Action="http://vendor.example/IGenericOutlookWorker/GenericFault", Name="ApplicationFault", Namespace="http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
        string DisplayMeetingRequest(WellaBex.Integration.Outlook.OutlookSync.DataContracts.MeetingRequest meeting, bool autoSave, bool modal);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ISendItemWorker/SendMeetingRequestRequest", ReplyAction="http://tempuri.org/ISendItemWorker/SendMeetingRequestResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(WellaBex.WCF.ApplicationFault), Action="http://vendor.example/IGenericOutlookWorker/GenericFault", Name="ApplicationFault", Namespace="http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
        void SendMeetingRequest(WellaBex.Integration.Outlook.OutlookSync.DataContracts.MeetingRequest meeting);

        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ISendItemWorker/SendEmailContacts", ReplyAction="http://tempuri.org/ISendItemWorker/SendEmailContactsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(WellaBex.WCF.ApplicationFault), Action="http://vendor.example/IGenericOutlookWorker/GenericFault", Name="ApplicationFault", Namespace="http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
        WellaBex.Integration.Outlook.OutlookSync.DataContracts.SendEmailResponse[] SendEmailContacts(WellaBex.Integration.Outlook.OutlookSync.DataContracts.EmailContact[] contacts, System.TimeSpan waitAfterSend, System.TimeSpan waitAfterFailure);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ISendItemWorker/GetEmptyEmailHtml", ReplyAction="http://tempuri.org/ISendItemWorker/GetEmptyEmailHtmlResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(WellaBex.WCF.ApplicationFault), Action="http://vendor.example/IGenericOutlookWorker/GenericFault", Name="ApplicationFault", Namespace="http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
        string GetEmptyEmailHtml();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ISendItemWorker/NeedsFileBytes", ReplyAction="http://tempuri.org/ISendItemWorker/NeedsFileBytesResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(WellaBex.WCF.ApplicationFault), Action="http://vendor.example/IGenericOutlookWorker/GenericFault", Name="ApplicationFault", Namespace="http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
        bool NeedsFileBytes();
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/ISendItemWorker/DeliverNow")]
        void DeliverNow();
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/ISendItemWorker/ShowConfigure")]
        void ShowConfigure();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ISendItemWorker/GetAvailableFunctionality", ReplyAction="http://tempuri.org/ISendItemWorker/GetAvailableFunctionalityResponse")]
        WellaBex.Integration.Outlook.OutlookSync.DataContracts.AvailableFunctionality GetAvailableFunctionality();
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, IsTerminating=true, Action="http://tempuri.org/ISendItemWorker/CloseConnection")]
        void CloseConnection();
    }
    
    /// <summary>
    ///Indicates that the interface should be exposed as a WCF service contract.
    ///</summary>
    [System.ServiceModel.ServiceContractAttribute(ConfigurationName="WCF.OutlookWorker.ISendItemWorker")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public interface ISendItemWorkerSimplex {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ISendItemWorker/DisplayMeetingRequest", ReplyAction="http://tempuri.org/ISendItemWorker/DisplayMeetingRequestResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(WellaBex.WCF.ApplicationFault), Action="http://vendor.example/IGenericOutlookWorker/GenericFault", Name="ApplicationFault", Namespace="http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
        string DisplayMeetingRequest(WellaBex.Integration.Outlook.OutlookSync.DataContracts.MeetingRequest meeting, bool autoSave, bool modal);

        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ISendItemWorker/SendMeetingRequestRequest")]
        [System.ServiceModel.FaultContractAttribute(typeof(WellaBex.WCF.ApplicationFault), Action="http://vendor.example/IGenericOutlookWorker/GenericFault", Name="ApplicationFault", Namespace="http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
        void SendMeetingRequest(WellaBex.Integration.Outlook.OutlookSync.DataContracts.MeetingRequest meeting);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ISendItemWorker/SendEmailContacts", ReplyAction="http://tempuri.org/ISendItemWorker/SendEmailContactsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(WellaBex.WCF.ApplicationFault), Action="http://vendor.example/IGenericOutlookWorker/GenericFault", Name="ApplicationFault", Namespace="http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
        WellaBex.Integration.Outlook.OutlookSync.DataContracts.SendEmailResponse[] SendEmailContacts(WellaBex.Integration.Outlook.OutlookSync.DataContracts.EmailContact[] contacts, System.TimeSpan waitAfterSend, System.TimeSpan waitAfterFailure);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ISendItemWorker/GetEmptyEmailHtml", ReplyAction="http://tempuri.org/ISendItemWorker/GetEmptyEmailHtmlResponse")]
        string GetEmptyEmailHtml();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ISendItemWorker/NeedsFileBytes", ReplyAction="http://tempuri.org/ISendItemWorker/NeedsFileBytesResponse")]
        bool NeedsFileBytes();
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/ISendItemWorker/DeliverNow")]
        void DeliverNow();
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/ISendItemWorker/ShowConfigure")]
        void ShowConfigure();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/ISendItemWorker/GetAvailableFunctionality", ReplyAction="http://tempuri.org/ISendItemWorker/GetAvailableFunctionalityResponse")]
        WellaBex.Integration.Outlook.OutlookSync.DataContracts.AvailableFunctionality GetAvailableFunctionality();
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/ISendItemWorker/CloseConnection")]
        void CloseConnection();
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public interface ISendItemWorkerCallback {
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/ISendItemWorker/BeginLongOperation")]
        void BeginLongOperation();
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/ISendItemWorker/ReportProgress")]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.GetSelectedEmailsResponse[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.WCF.ClarityConnectionInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.WCF.ApplicationFault))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.RequestObjectInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.RequestObjectInfoRestrictions))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookItems))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookAppointmentInfo[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookAppointmentInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookItemBase))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.UserDefinedProperty[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.UserDefinedProperty))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.BusyStatus))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.NullableDate))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.Importance))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.MeetingStatus))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.NetMeetingType))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.Sensitivity))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookContactInfo[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookContactInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.ContactGender))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.MailingAddressType))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookTaskInfo[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookTaskInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.TaskStatus))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookSyncVersionInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.ObjectInfoUpdate))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.DeleteOutlookItem[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.DeleteOutlookItem))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.ObjectResponseInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.GetSelectedEmailsResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.EmailRecipientInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookItemId))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.EmailRecipientInfo[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookItemId[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.MarkItemArguments[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.MarkItemArguments))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookSyncContextInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.MeetingRequest))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.EmailMessageBase))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.FileData[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.FileData))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.EmailContact[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.EmailContact))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.SendEmailResponse[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.SendEmailResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.AvailableFunctionality))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(string[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(System.Guid[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(System.DateTime[]))]
        void ReportProgress(int progressMeter, object state);
    }
}

#pragma warning restore 1591
