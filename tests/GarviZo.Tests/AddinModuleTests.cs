using System;
using System.Linq;
using AddinExpress.MSO;
using Microsoft.Office.Interop.Outlook;
using WellaBex;
using WellaBex.Integration.Outlook.OutlookSync;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace GarviZo.Tests
{
	public class AddinModuleTests
	{
		private const string ExplorerSaveButton = "adxRibbonButton_c368669caac04034a9df54dfbf0b6a76";

		private static FakeUploadFactory RegisterUploadFactory()
		{
			var factory = new FakeUploadFactory();
			WellaBex.GCF.ServiceMap.RegisterService<IOutlookSyncUploadActivityFactory>(factory, true);
			return factory;
		}

		private static object ClickSave(AddinModule module)
		{
			module.OnRibbonAction(ExplorerSaveButton, module.OutlookApp.ActiveExplorer(), false);
			return null;
		}

		/// <summary>
		/// What the add-in leaves on a mail opened from a WellaBex mailto: link (its NewInspector handler): filing on
		/// send switched on, and the record tag in the save-as property.
		/// </summary>
		private static void TagForFilingOnSend(MailItem mail, Guid contactId)
		{
			mail.UserProperties.Add("WellaBexFileOnSend", OlUserPropertyType.olNumber).Value = 1;
			mail.UserProperties.Add("WellaBexFileAs", OlUserPropertyType.olText).Value = mail.To + "\rcontact_" + contactId.ToString("n");
		}

		[Fact]
		public void StartupRegistersTheAddinServicesAndAsksForSettingsWhenNotLoggedIn()
		{
			var run = new AddinScenario();
			IApplicationInfo appInfo = null;
			IOutlookSyncFormCallback callback = null;
			object notification = null;
			run.Run(module => {
				Assert.Same(module, AddinModule.CurrentInstance);
				WellaBex.GCF.GetService(out appInfo);
				WellaBex.GCF.GetService(out callback);
				notification = WellaBex.GCF.NotificationService;
				return null;
			}, 0);

			Assert.Equal("Wellabex Microsoft Office Plugin", appInfo.ApplicationName);
			Assert.NotNull(callback);
			Assert.IsType<OutlookNotificationService>(notification);
			// Nobody is logged in to WellaBex, so the sync form asks for the connection settings.
			Assert.Contains(run.StartupDialogs, d => d.StartsWith("Mail System Sync Settings"));
			// ... on the screen, though the sync form that owns it is shown off the screen while it starts.
			Assert.All(run.StartupDialogBounds, b => Assert.True(System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Contains(b), b + " is off the screen"));
		}

		[Fact]
		public void SaveToWellaBexFilesTheSelectedMailAgainstItsSender()
		{
			var factory = RegisterUploadFactory();
			var ann = new FakeUploadFactory.Contact { Id = Guid.NewGuid(), Name = "Ann Example", Email = "ann@example.com" };
			factory.Contacts.Add(ann);
			var run = new AddinScenario();
			var sentOn = new DateTime(2026, 3, 4, 10, 30, 0);
			run.SelectReceivedMail("Quote for 20 chairs", "Ann Example", "ann@example.com", sentOn);

			run.Run(ClickSave, 1);

			var saved = Assert.Single(factory.Inserted);
			Assert.Equal("Quote for 20 chairs", saved.Item1.Subject);
			Assert.Equal("Body of Quote for 20 chairs", saved.Item1.Body);
			Assert.Equal(sentOn, saved.Item1.CompletedDate);
			Assert.Same(ann, saved.Item2);
			Assert.Equal("Wellabex Microsoft Office Addin: Item imported successfully", Assert.Single(run.Dialogs));
		}

		[Fact]
		public void SaveToWellaBexFilesAMailFromAnUnknownSenderAgainstANewContact()
		{
			var factory = RegisterUploadFactory();
			var run = new AddinScenario();
			run.SelectReceivedMail("Hello", "Bob New", "bob@example.org", DateTime.Now.AddDays(-1));

			run.Run(ClickSave, 1);

			var saved = Assert.Single(factory.Inserted);
			Assert.Equal("bob@example.org", saved.Item2.Email);
			Assert.Equal(Guid.Empty, saved.Item2.ContactId);
		}

		[Fact]
		public void SavingTheSameMailTwiceTakesNoActionTheSecondTime()
		{
			var factory = RegisterUploadFactory();
			var run = new AddinScenario();
			var mail = run.SelectReceivedMail("Invoice 17", "Ann Example", "ann@example.com", DateTime.Now.AddHours(-2));

			run.Run(ClickSave, 1);
			var second = new AddinScenario(true);
			second.Outlook.ActiveExplorer().AddToSelection(mail);
			second.Run(ClickSave, 1);

			Assert.Single(factory.Inserted);
			Assert.StartsWith("Wellabex Microsoft Office Addin: Action not taken", Assert.Single(second.Dialogs));
		}

		[Fact]
		public void SaveToWellaBexWithNothingSelectedSaysSo()
		{
			var factory = RegisterUploadFactory();
			var run = new AddinScenario();

			run.Run(ClickSave, 1);

			Assert.Empty(factory.Inserted);
			Assert.StartsWith("Wellabex Microsoft Office Addin: Object(s) cannot be saved to Wellabex", Assert.Single(run.Dialogs));
		}

		[Fact]
		public void SaveToWellaBexShowsTheErrorWhenTheMailCannotBeSaved()
		{
			var factory = RegisterUploadFactory();
			factory.InsertError = "The server is not reachable";
			var run = new AddinScenario();
			run.SelectReceivedMail("Order", "Ann Example", "ann@example.com", DateTime.Now.AddHours(-3));

			run.Run(ClickSave, 1);

			Assert.Equal("Wellabex Microsoft Office Addin: 'Order': The server is not reachable", Assert.Single(run.Dialogs));
		}

		[Fact]
		public void FileOnSendSavesAMailTaggedByAWellaBexLinkAgainstThatContact()
		{
			var factory = RegisterUploadFactory();
			var carl = new FakeUploadFactory.Contact { Id = Guid.NewGuid(), Name = "Carl Tagged", Email = "carl@example.com" };
			factory.Contacts.Add(carl);
			var run = new AddinScenario();
			var mail = (MailItem)run.Outlook.CreateItem(0);
			mail.Recipients.Add("someone@example.net");
			mail.Subject = "Your order";
			TagForFilingOnSend(mail, carl.Id);

			run.Run(module => module.OnItemSend(mail), 0);

			Assert.Equal(false, run.ActionResult);
			var saved = Assert.Single(factory.Inserted);
			Assert.Same(carl, saved.Item2);
			Assert.Equal("Your order", saved.Item1.Subject);
		}

		[Fact]
		public void FileOnSendCancelsTheSendWhenTheMailCannotBeSaved()
		{
			var factory = RegisterUploadFactory();
			factory.InsertError = "Database is read-only";
			var run = new AddinScenario();
			var mail = (MailItem)run.Outlook.CreateItem(0);
			mail.Recipients.Add("dora@example.com");
			mail.Subject = "Delivery";
			TagForFilingOnSend(mail, Guid.NewGuid());

			run.Run(module => module.OnItemSend(mail), 1);

			Assert.Equal(true, run.ActionResult);
			Assert.Contains("Database is read-only", Assert.Single(run.Dialogs));
		}

		[Fact]
		public void FileOnSendOfAMailAlreadySavedSendsItWithANotice()
		{
			var factory = RegisterUploadFactory();
			var run = new AddinScenario();
			var mail = (MailItem)run.Outlook.CreateItem(0);
			mail.Recipients.Add("erin@example.com");
			mail.Subject = "Quote";
			TagForFilingOnSend(mail, Guid.NewGuid());
			run.Run(module => module.OnItemSend(mail), 0);

			var second = new AddinScenario(true);
			second.Run(module => module.OnItemSend(mail), 1);

			Assert.Single(factory.Inserted);
			Assert.Equal(false, second.ActionResult);
			Assert.StartsWith("Wellabex Microsoft Office Addin: Action not taken", Assert.Single(second.Dialogs));
		}

		[Fact]
		public void TheExplorerRibbonHidesTheOldCommandBar()
		{
			var run = new AddinScenario();
			bool afterReadRibbon = false, afterExplorerRibbon = true;
			run.Run(module => {
				var bar = module.GetContainer().Components.OfType<ADXOlExplorerCommandBar>().Single();
				module.GetCustomUI("Microsoft.Outlook.Mail.Read");
				afterReadRibbon = bar.Visible;
				module.GetCustomUI("Microsoft.Outlook.Explorer");
				afterExplorerRibbon = bar.Visible;
				return null;
			}, 0);

			Assert.True(afterReadRibbon);
			Assert.False(afterExplorerRibbon);
		}
	}
}
