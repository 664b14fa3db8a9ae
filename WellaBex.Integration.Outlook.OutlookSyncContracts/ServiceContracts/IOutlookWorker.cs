#pragma warning disable 1591

namespace WellaBex.Integration.Outlook.OutlookSync.ServiceContracts {
    
    
    /// <summary>
    ///Indicates that the interface should be exposed as a WCF service contract.
    ///</summary>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://tempuri.org", Name="IOutlookWorker", CallbackContract=typeof(IOutlookWorkerCallback), SessionMode=System.ServiceModel.SessionMode.Required)]
    public interface IOutlookWorkerDuplex {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IOutlookWorker/GetSelectedEmails", ReplyAction="http://tempuri.org/IOutlookWorker/GetSelectedEmailsResponse")]
        WellaBex.Integration.Outlook.OutlookSync.DataContracts.GetSelectedEmailsResponse[] GetSelectedEmails();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IOutlookWorker/GetSelectedEmails2", ReplyAction="http://tempuri.org/IOutlookWorker/GetSelectedEmails2Response")]
        WellaBex.Integration.Outlook.OutlookSync.DataContracts.GetSelectedEmailsResponse[] GetSelectedEmails2(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookItemId[] entryIds, string rootTempFolder, bool separateAttachments);
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/IOutlookWorker/MarkItems")]
        void MarkItems(WellaBex.Integration.Outlook.OutlookSync.DataContracts.MarkItemArguments[] args);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IOutlookWorker/OpenConnection", ReplyAction="http://tempuri.org/IOutlookWorker/OpenConnectionResponse")]
        void OpenConnection();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IOutlookWorker/OpenConnection2", ReplyAction="http://tempuri.org/IOutlookWorker/OpenConnection2Response")]
        void OpenConnection2(WellaBex.WCF.ClarityConnectionInfo connectionInfo);

        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, IsTerminating=true, Action="http://tempuri.org/IOutlookWorker/CloseConnectionWorker")]
        void CloseConnectionWorker();
    }
    
    /// <summary>
    ///Indicates that the interface should be exposed as a WCF service contract.
    ///</summary>
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://tempuri.org", Name="IOutlookWorker")]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public interface IOutlookWorkerSimplex {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IOutlookWorker/GetSelectedEmails", ReplyAction="http://tempuri.org/IOutlookWorker/GetSelectedEmailsResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(WellaBex.WCF.ApplicationFault), Action="http://vendor.example/IGenericOutlookWorker/GenericFault", Name="ApplicationFault", Namespace="http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
        WellaBex.Integration.Outlook.OutlookSync.DataContracts.GetSelectedEmailsResponse[] GetSelectedEmails();

        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IOutlookWorker/GetSelectedEmails2", ReplyAction="http://tempuri.org/IOutlookWorker/GetSelectedEmails2Response")]
        [System.ServiceModel.FaultContractAttribute(typeof(WellaBex.WCF.ApplicationFault), Action="http://vendor.example/IGenericOutlookWorker/GenericFault", Name="ApplicationFault", Namespace="http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
        WellaBex.Integration.Outlook.OutlookSync.DataContracts.GetSelectedEmailsResponse[] GetSelectedEmails2(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookItemId[] entryIds, string rootTempFolder, bool separateAttachments);
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/IOutlookWorker/MarkItems")]
        void MarkItems(WellaBex.Integration.Outlook.OutlookSync.DataContracts.MarkItemArguments[] args);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IOutlookWorker/OpenConnection", ReplyAction="http://tempuri.org/IOutlookWorker/OpenConnectionResponse")]
        [System.ServiceModel.FaultContractAttribute(typeof(WellaBex.WCF.ApplicationFault), Action="http://vendor.example/IGenericOutlookWorker/GenericFault", Name="ApplicationFault", Namespace="http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
        void OpenConnection();
        
        [System.ServiceModel.OperationContractAttribute(Action="http://tempuri.org/IOutlookWorker/OpenConnection2", ReplyAction="http://tempuri.org/IOutlookWorker/OpenConnection2Response")]
        [System.ServiceModel.FaultContractAttribute(typeof(WellaBex.WCF.ApplicationFault), Action="http://vendor.example/IGenericOutlookWorker/GenericFault", Name="ApplicationFault", Namespace="http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
        void OpenConnection2(WellaBex.WCF.ClarityConnectionInfo connectionInfo);

        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/IOutlookWorker/CloseConnectionWorker")]
        void CloseConnectionWorker();
    }

  /// <summary>
  ///Indicates that the interface should be exposed as a WCF service contract.
  ///</summary>
  [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
  [System.ServiceModel.ServiceContractAttribute(Namespace = "http://tempuri.org")]
    public interface IOutlookWorkerCallback {
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/IOutlookWorker/BeginLongOperation")]
        void BeginLongOperation();
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/IOutlookWorker/ReportProgress")]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.FileData))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.EmailMessageBase))]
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
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.SendEmailResponse[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.SendEmailResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.FileData[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookAppointmentInfo[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.EmailContact[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.AvailableFunctionality))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(string[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(System.Guid[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.EmailContact))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(System.DateTime[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.WCF.ClarityConnectionInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.WCF.ApplicationFault))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.RequestObjectInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.RequestObjectInfoRestrictions))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookItems))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.GetSelectedEmailsResponse[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.GetSelectedEmailsResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.EmailRecipientInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookItemId))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.EmailRecipientInfo[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookItemId[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.MarkItemArguments[]))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.MarkItemArguments))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookSyncContextInfo))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(WellaBex.Integration.Outlook.OutlookSync.DataContracts.MeetingRequest))]
        void ReportProgress(int progressMeter, object state);
    }
}
