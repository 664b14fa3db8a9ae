using System.ServiceModel;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using WellaBex.WCF;

namespace WellaBex.Integration.Outlook.OutlookSync.ServiceContracts
{
	[ServiceContract(ConfigurationName = "WCF.OutlookWorker.IOutlookSyncWorker", SessionMode = SessionMode.Allowed)]
	[System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0")]
	public interface IOutlookSyncWorker
	{
		[OperationContract(IsOneWay = true, Action = "http://tempuri.org/IOutlookSyncWorker/DisposeOutlookItemsCache")]
		void DisposeOutlookItemsCache();
		
		[OperationContract(Action = "http://tempuri.org/IOutlookSyncWorker/GetItemsPrepare", ReplyAction = "http://tempuri.org/IOutlookSyncWorker/GetItemsPrepareResponse")]
		[FaultContract(typeof(ApplicationFault), Action = "http://crm-vendor.example/IGenericOutlookWorker/GenericFault", Name = "ApplicationFault", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
		void GetItemsPrepare(OutlookSyncContextInfo ctx, bool useCache, RequestObjectInfo requestContacts, RequestObjectInfo requestTasks, RequestObjectInfo requestAppointments);

		[OperationContract(Action = "http://tempuri.org/IOutlookSyncWorker/GetItemsPick", ReplyAction = "http://tempuri.org/IOutlookSyncWorker/GetItemsPickResponse")]
		[FaultContract(typeof(ApplicationFault), Action = "http://crm-vendor.example/IGenericOutlookWorker/GenericFault", Name = "ApplicationFault", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
		OutlookItems GetItemsPick();


		/// <summary>
		/// Retrieves version data
		/// </summary>
		/// <returns>
		/// Version data
		/// </returns>
		[OperationContract(Action = "http://tempuri.org/IOutlookSyncWorker/OutlookSyncVersionInfo", ReplyAction = "http://tempuri.org/IOutlookSyncWorker/OutlookSyncVersionInfoResponse")]
		[FaultContract(typeof(ApplicationFault), Action = "http://crm-vendor.example/IGenericOutlookWorker/GenericFault", Name = "ApplicationFault", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
		OutlookSyncVersionInfo OutlookSyncVersionInfo();

		[OperationContract(Action = "http://tempuri.org/IOutlookSyncWorker/GetItems", ReplyAction = "http://tempuri.org/IOutlookSyncWorker/GetItemsResponse")]
		[FaultContract(typeof(ApplicationFault), Action = "http://crm-vendor.example/IGenericOutlookWorker/GenericFault", Name = "ApplicationFault", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
		OutlookItems GetItems(OutlookSyncContextInfo ctx, bool useCache, RequestObjectInfo requestContacts, RequestObjectInfo requestTasks, RequestObjectInfo requestAppointments);

		[OperationContract(Action = "http://tempuri.org/IOutlookSyncWorker/UpdateItems", ReplyAction = "http://tempuri.org/IOutlookSyncWorker/UpdateItemsResponse")]
		[FaultContract(typeof(ApplicationFault), Action = "http://crm-vendor.example/IGenericOutlookWorker/GenericFault", Name = "ApplicationFault", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
		[return: MessageParameter(Name = "responseContacts")]
		ObjectResponseInfo UpdateItems(out ObjectResponseInfo responseTasks, out ObjectResponseInfo responseAppointments, OutlookSyncContextInfo ctx, bool useCache, ObjectInfoUpdate contacts, ObjectInfoUpdate tasks, ObjectInfoUpdate appointments, OutlookContactInfo[] updateContacts, OutlookTaskInfo[] updateTasks, OutlookAppointmentInfo[] updateAppointments);
		
		[OperationContract(Action = "http://tempuri.org/IOutlookSyncWorker/CleanDeleteInfo", ReplyAction = "http://tempuri.org/IOutlookSyncWorker/CleanDeleteInfoResponse")]
		[FaultContract(typeof(ApplicationFault), Action = "http://crm-vendor.example/IGenericOutlookWorker/GenericFault", Name = "ApplicationFault", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
		void CleanDeleteInfo(OutlookSyncContextInfo ctx, System.Guid[] contacts, System.Guid[] tasks, System.Guid[] appointments);
	}
}
