using System;
using Microsoft.Office.Interop.Outlook;
using WellaBex;
using WellaBex.CommonData;
using WellaBex.Integration.Outlook.OutlookSync;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using Xunit;

namespace GarviZo.Tests
{
	public class FileOnSendCancelTests
	{
		/// <summary>The "Upload email to Wellabex" dialog, answered with Cancel.</summary>
		private sealed class UserCancels : IConvertOutlookMessageToActivityWorkerUIProvider, IConvertOutlookMessageToActivityWorkerUI
		{
			public bool AlwaysAskUser { get { return true; } }
			public IConvertOutlookMessageToActivityWorkerUI CreateUI() { return this; }
			public void InitializeUiThread(UiProviderParameters uiParameters) { }
			public bool Confirm() { return false; }
			public ActivityData Activity { get; set; }
			public IActivityContainer Contact { get; set; }
			public IActivityContainer SuggestedCreateContact { get; set; }
			public bool NewContactRequested { get; set; }
			public NameWithId NewAccount { get; set; }
			public void Dispose() { }
		}

		[Fact]
		public void FileOnSendCancelledInTheUploadDialogSendsTheMailUnfiledWithoutAnError()
		{
			var factory = new FakeUploadFactory();
			WellaBex.GCF.ServiceMap.RegisterService<IOutlookSyncUploadActivityFactory>(factory, true);
			WellaBex.GCF.ServiceMap.RegisterService<IConvertOutlookMessageToActivityWorkerUIProvider>(new UserCancels(), true);
			try {
				var run = new AddinScenario();
				var mail = (MailItem)run.Outlook.CreateItem(0);
				mail.Recipients.Add("newcomer@example.com");
				mail.Subject = "Our offer";
				mail.UserProperties.Add("WellaBexFileOnSend", OlUserPropertyType.olNumber).Value = 1;

				run.Run(module => module.OnItemSend(mail), 0);

				Assert.Equal(false, run.ActionResult);
				Assert.Empty(run.Dialogs);
				Assert.Empty(factory.Inserted);
			} finally {
				// The other tests file without anyone to ask.
				StructureMap.ObjectFactory.EjectAllInstancesOf<IConvertOutlookMessageToActivityWorkerUIProvider>();
			}
		}
	}
}
