/*
 * Connects Outlook to a WellaBex save service through ribbon buttons, a legacy command bar and
 * Outlook events. A manual save collects mail items from the open inspector or the explorer
 * selection into a save provider. The provider runs on a BackgroundWorker, and the completion
 * handler reports counts in message boxes. A separate file-on-send flag is kept as a user property
 * on each mail item, mirrored by two toggle buttons, and checked in ItemSend, which saves the item
 * synchronously before the send goes on. AddinInitialize registers services and applies safe mode;
 * AddinStartupComplete must then capture synCtx and open the worker's service host, which later
 * saves and configure requests rely on.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using AddinExpress.MSO;
using WellaBex;
using WellaBex.Integration;
using WellaBex.Integration.Outlook;
using WellaBex.Integration.Outlook.OutlookSync;
using GarviZo.Clarity;
using Microsoft.Win32;
using Outlook = Microsoft.Office.Interop.Outlook;
using ServiceModel = System.ServiceModel;

namespace GarviZo
{
	/// <summary>
	/// The add-in's COM identity: Outlook finds the module by this ProgId and Guid, and
	/// AddinRegister and AddinUnregister hand the type to Add-in Express for registration.
	/// </summary>
	[ProgId("GarviZo.AddinModule")]
	[Guid("CFCCAA47-F762-4ED5-9C83-075A342D6948")]
	public class AddinModule
		: ADXAddinModule
	{
		public AddinModule()
		{
			Application.EnableVisualStyles();
			this.InitializeComponent();
			// These handlers are attached after InitializeComponent because the controls are null
			// until it has created them.
			this.cmdSave.Click += cmdSave_Click;
			this.ribbonSave.OnClick += ribbonSave_OnClick;
			this.ribbonExplorerToggleSave.OnClick += ribbonExplorerToggleSave_OnClick;
			// Every dialog box launcher opens the same options window; the explorer one is wired
			// in InitializeComponent.
			this.adxRibbonDialogBoxLauncher1.OnAction += adxRibbonDialogBoxLauncher1_OnAction;
			this.adxRibbonDialogBoxLauncher3.OnAction += adxRibbonDialogBoxLauncher1_OnAction;
			this.adxRibbonDialogBoxLauncher4.OnAction += adxRibbonDialogBoxLauncher1_OnAction;
			this.adxRibbonDialogBoxLauncher5.OnAction += adxRibbonDialogBoxLauncher1_OnAction;
			this.adxRibbonDialogBoxLauncher6.OnAction += adxRibbonDialogBoxLauncher1_OnAction;
			this.ribbonSaveInspector.OnClick += ribbonSaveInspector_OnClick;
			// The add-in is registered for the current user only.
			this.RegisterForAllUsers = false;
		}

		/// <summary>
		/// The read-mail inspector button saves only the item open in that window, through the
		/// inspector path of PrepareSaveToClarity.
		/// </summary>
		void ribbonSaveInspector_OnClick(object sender, IRibbonControl control, bool pressed)
		{
			DoSaveToClarity(true, ItemType.Mail);
		}

		void adxRibbonDialogBoxLauncher1_OnAction(object sender, IRibbonControl control, bool pressed)
		{
			ShowProperties();
		}

		/// <summary>
		/// Runs from the compose ribbon, and pressed is the toggle's new state: true writes the
		/// flag onto the open mail, false deletes it.
		/// </summary>
		void ribbonExplorerToggleSave_OnClick(object sender, IRibbonControl control, bool pressed)
		{
			// Only the item in the active inspector is changed; items that are not mail are
			// ignored.
			Outlook.Inspector inspector = this.OutlookApp.ActiveInspector();
			if (inspector != null) {
				var item = inspector.CurrentItem;
				if (item != null) {
					var mailItem = item as Outlook._MailItem;
					if (mailItem != null) {
						FileOnSend_Set(mailItem, pressed);
					}
					WellaBex.Marshal.ReleaseComObject(item);
				}
				WellaBex.Marshal.ReleaseComObject(inspector);
			}
		}

		/// <summary>
		/// Walks the user properties by name, and the first match decides the result. For example,
		/// a stored 1 gives true and a stored 0 gives false.
		/// </summary>
		static bool FileOnSend_Get(Outlook._MailItem item)
		{
			bool? res = null;
			Outlook.UserProperties props = item.UserProperties;
			if (props != null) {
				int len = props.Count;
				// COM collections are 1-based, and each UserProperty is released as soon as it has
				// been checked.
				for (int j = 1; j <= len; j++) {
					Outlook.UserProperty p = props.Item(j);
					if (p.Name == PROP_FILE_TO_CS) {
						try {
							// A value that cannot be converted still counts as switched on. A
							// missing property counts as off.
							res = Convert.ToInt32(p.Value) != 0;
						} catch {
							res = true;
						}
					}
					WellaBex.Marshal.ReleaseComObject(p);
					if (res.HasValue)
						break;
				}
				WellaBex.Marshal.ReleaseComObject(props);
			}
			return res ?? false;
		}

		/// <summary>
		/// Changes only the flag and leaves any save-as property as it is.
		/// </summary>
		static void FileOnSend_Set(Outlook._MailItem item, bool pressed)
		{
			FileOnSend_Set(item, pressed, null);
		}

		/// <summary>
		/// These names are the keys stored on the mail items themselves, and both the getter and
		/// the setter read them. Items flagged under a different name would read as off.
		/// </summary>
		const string PROP_FILE_TO_CS = "WellaBexFileOnSend";
		const string PROP_FILE_TO_CS_AS = "WellaBexFileAs";

		/// <summary>
		/// Setting with pressed true writes 1 into an existing flag or adds an olNumber property.
		/// Setting with false only deletes an existing flag and adds nothing. Trace: pressed true,
		/// setSaveAs "x" and no properties gives an empty loop; both properties are added, and the
		/// item is saved if it has no EntryID.
		/// </summary>
		static void FileOnSend_Set(Outlook._MailItem item, bool pressed, string setSaveAs)
		{
			Outlook.UserProperties props = item.UserProperties;
			if (props != null) {
				bool itemProcessed = false;
				int len = props.Count;
				for (int j = 1; j <= len; j++) {
					Outlook.UserProperty p = props.Item(j);
					if (p.Name == PROP_FILE_TO_CS) {
						if (pressed) {
							p.Value = 1;
						} else {
							// The property is only deleted when unpressed, and the loop breaks
							// right after, so the collection is never walked past a deletion.
							p.Delete();
						}
						itemProcessed = true;
					} else if (setSaveAs != null && p.Name == PROP_FILE_TO_CS_AS) {
						p.Value = setSaveAs;
						// Clearing the local value marks the save-as as written, so neither the
						// break test nor the add step below treats it as still pending.
						setSaveAs = null;
					}
					WellaBex.Marshal.ReleaseComObject(p);
					// When clearing, the first match ends the scan. When setting, the scan
					// continues until the save-as property has also been found, or the list ends.
					if (itemProcessed && (!pressed || setSaveAs == null))
						break;
				}
				if (!itemProcessed) {
					if (pressed) {
						Outlook.UserProperty np = props.Add(PROP_FILE_TO_CS, Outlook.OlUserPropertyType.olNumber);
						np.Value = 1;
						WellaBex.Marshal.ReleaseComObject(np);
					}
				}
				// A non-null value here means no existing save-as property was found, so one is
				// added.
				if (setSaveAs != null) {
					Outlook.UserProperty np = props.Add(PROP_FILE_TO_CS_AS, Outlook.OlUserPropertyType.olText);
					np.Value = setSaveAs;
					WellaBex.Marshal.ReleaseComObject(np);
				}
				WellaBex.Marshal.ReleaseComObject(props);
				MapiHelper.ResetTnef(item);
				// Only an item without an EntryID, which has never been saved, is saved here. This
				// writes the new properties to the store.
				if (pressed && string.IsNullOrEmpty(item.EntryID)) {
					item.Save();
				}
			}
		}

		/// <summary>
		/// The ribbon button and the legacy command bar button below both take the
		/// explorer-selection path.
		/// </summary>
		void ribbonSave_OnClick(object sender, IRibbonControl control, bool pressed)
		{
			DoSaveToClarity(false, ItemType.Mail);
		}

		void cmdSave_Click(object sender)
		{
			DoSaveToClarity(false, ItemType.Mail);
		}

		/// <summary>
		/// A late-bound property read, used below to fetch ActiveInlineResponse from an explorer
		/// passed as an untyped control context.
		/// </summary>
		private static object GetProperty(object o, string propName)
		{
			return SaveToClarityProviderBase.GetProperty(o, propName);
		}

		/// <summary>
		/// Fills the provider that DoSaveToClarity passes in; the provider's Count afterwards
		/// decides whether a background save starts. The inspector path adds the single open mail
		/// and then saves it, while the explorer path adds every selected mail item.
		/// </summary>
		private void PrepareSaveToClarity(bool isInspector, ItemType type, ISaveToClarityProvider saveToClarityProvider)
		{
			if (isInspector) {
				Outlook.Inspector inspector = this.OutlookApp.ActiveInspector();
				if (inspector != null) {
					var item = inspector.CurrentItem;
					if (item != null) {
						var mailItem = item as Outlook._MailItem;
						if (mailItem != null) {
							Outlook.Recipients r = mailItem.Recipients;
							// Recipients that fail to resolve do not stop the save; the item is
							// added and saved anyway.
							try {
								r.ResolveAll();
							} catch {
							}
							WellaBex.Marshal.ReleaseComObject(r);
							saveToClarityProvider.AddInfo(mailItem);
							mailItem.Save();
						}
						WellaBex.Marshal.ReleaseComObject(item);
					}
					WellaBex.Marshal.ReleaseComObject(inspector);
				}
			} else {
				// The explorer is released straight away because only its Selection is needed.
				// Items that are not mail are skipped, and a failure on one item is logged so the
				// rest are still added.
				Outlook.Explorer explorer = this.OutlookApp.ActiveExplorer();
				// With no active explorer, this line throws; DoSaveToClarity's outer catch then
				// shows the exception, and its finally block removes the notification.
				Outlook.Selection selection = explorer.Selection;
				WellaBex.Marshal.ReleaseComObject(explorer);
				int len = selection.Count;
				for (int j = 1; j <= len; j++) {
					object item = selection.Item(j);
					if (item is Outlook._MailItem) {
						try {
							saveToClarityProvider.AddInfo((Outlook._MailItem)item);
						} catch (Exception ex) {
							GCF.LogService.Log(ex.Message);
							GCF.LogService.Log(ex, "");
						}
					}
					WellaBex.Marshal.ReleaseComObject(item);
				}
				WellaBex.Marshal.ReleaseComObject(selection);
			}
		}

		#region Component Designer generated code

		/// <summary>
		/// Required by designer. Do not use.
		/// </summary>
		private void InitializeComponent() 
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AddinModule));
			this.adxRibbonTabExplorer = new AddinExpress.MSO.ADXRibbonTab(this.components);
			this.groupClarity = new AddinExpress.MSO.ADXRibbonGroup(this.components);
			this.ribbonSave = new AddinExpress.MSO.ADXRibbonButton(this.components);
			this.imageListRibbonLarge = new System.Windows.Forms.ImageList(this.components);
			this.adxRibbonDialogBoxLauncher2 = new AddinExpress.MSO.ADXRibbonDialogBoxLauncher(this.components);
			this.imageListToolbar = new System.Windows.Forms.ImageList(this.components);
			this.adxOlExplorerCommandBar1 = new AddinExpress.MSO.ADXOlExplorerCommandBar(this.components);
			this.cmdSave = new AddinExpress.MSO.ADXCommandBarButton(this.components);
			this.cmdShowSetup = new AddinExpress.MSO.ADXCommandBarButton(this.components);
			this.backgroundWorker1 = new System.ComponentModel.BackgroundWorker();
			this.adxRibbonTabNewMail = new AddinExpress.MSO.ADXRibbonTab(this.components);
			this.groupSaveClarityNewMail = new AddinExpress.MSO.ADXRibbonGroup(this.components);
			this.ribbonExplorerToggleSave = new AddinExpress.MSO.ADXRibbonButton(this.components);
			this.adxRibbonDialogBoxLauncher1 = new AddinExpress.MSO.ADXRibbonDialogBoxLauncher(this.components);
			this.adxOutlookEvents = new AddinExpress.MSO.ADXOutlookAppEvents(this.components);
			this.adxRibbonTabReadMail = new AddinExpress.MSO.ADXRibbonTab(this.components);
			this.adxRibbonGroup2 = new AddinExpress.MSO.ADXRibbonGroup(this.components);
			this.ribbonSaveInspector = new AddinExpress.MSO.ADXRibbonButton(this.components);
			this.adxRibbonDialogBoxLauncher3 = new AddinExpress.MSO.ADXRibbonDialogBoxLauncher(this.components);
			this.adxRibbonTabMainContacts = new AddinExpress.MSO.ADXRibbonTab(this.components);
			this.adxRibbonGroup3 = new AddinExpress.MSO.ADXRibbonGroup(this.components);
			this.ribbonSaveContactFromExplorer = new AddinExpress.MSO.ADXRibbonButton(this.components);
			this.adxRibbonDialogBoxLauncher4 = new AddinExpress.MSO.ADXRibbonDialogBoxLauncher(this.components);
			this.adxRibbonTabInspectorContacts = new AddinExpress.MSO.ADXRibbonTab(this.components);
			this.adxRibbonGroup4 = new AddinExpress.MSO.ADXRibbonGroup(this.components);
			this.ribbonSaveContactFromInspector = new AddinExpress.MSO.ADXRibbonButton(this.components);
			this.adxRibbonDialogBoxLauncher5 = new AddinExpress.MSO.ADXRibbonDialogBoxLauncher(this.components);
			this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
			this.adxRibbonTabInlineResponse = new AddinExpress.MSO.ADXRibbonTab(this.components);
			this.groupSaveClarityInlineResponse = new AddinExpress.MSO.ADXRibbonGroup(this.components);
			this.adxRibbonButtonSaveInlineResponse = new AddinExpress.MSO.ADXRibbonButton(this.components);
			this.adxRibbonDialogBoxLauncher6 = new AddinExpress.MSO.ADXRibbonDialogBoxLauncher(this.components);
			this.ribbonTest = new AddinExpress.MSO.ADXRibbonButton(this.components);
			// 
			// adxRibbonTabExplorer
			// 
			this.adxRibbonTabExplorer.Controls.Add(this.groupClarity);
			this.adxRibbonTabExplorer.Id = "adxRibbonTab_ca6928a7f1084938bc80d14844a8defd";
			this.adxRibbonTabExplorer.IdMso = "TabMail";
			this.adxRibbonTabExplorer.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookExplorer;
			// 
			// groupClarity
			// 
			this.groupClarity.Caption = "Clarity";
			this.groupClarity.Controls.Add(this.ribbonSave);
			this.groupClarity.Controls.Add(this.ribbonTest);
			this.groupClarity.Controls.Add(this.adxRibbonDialogBoxLauncher2);
			this.groupClarity.Id = "adxRibbonGroup_7139ddc9a6204a89857d964334884f6e";
			this.groupClarity.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.groupClarity.InsertAfterIdMso = "GroupMailRespond";
			this.groupClarity.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookExplorer;
			// 
			// ribbonSave
			// 
			this.ribbonSave.Caption = "Save to WellaBex";
			this.ribbonSave.Id = "adxRibbonButton_c368669caac04034a9df54dfbf0b6a76";
			this.ribbonSave.Image = 0;
			this.ribbonSave.ImageList = this.imageListRibbonLarge;
			this.ribbonSave.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.ribbonSave.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookExplorer;
			this.ribbonSave.Size = AddinExpress.MSO.ADXRibbonXControlSize.xcsLarge;
			// 
			// imageListRibbonLarge
			// 
			this.imageListRibbonLarge.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageListRibbonLarge.ImageStream")));
			this.imageListRibbonLarge.TransparentColor = System.Drawing.Color.Transparent;
			this.imageListRibbonLarge.Images.SetKeyName(0, "wellabex-2014.ico");
			// 
			// adxRibbonDialogBoxLauncher2
			// 
			this.adxRibbonDialogBoxLauncher2.Id = "adxRibbonDialogBoxLauncher_3e951966000f4c7abf555c1432b0701c";
			this.adxRibbonDialogBoxLauncher2.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookExplorer;
			this.adxRibbonDialogBoxLauncher2.OnAction += new AddinExpress.MSO.ADXRibbonOnAction_EventHandler(this.adxRibbonDialogBoxLauncher1_OnAction);
			// 
			// imageListToolbar
			// 
			this.imageListToolbar.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageListToolbar.ImageStream")));
			this.imageListToolbar.TransparentColor = System.Drawing.Color.Transparent;
			this.imageListToolbar.Images.SetKeyName(0, "wellabex-2014.ico");
			// 
			// adxOlExplorerCommandBar1
			// 
			this.adxOlExplorerCommandBar1.CommandBarName = "WellaBex";
			this.adxOlExplorerCommandBar1.CommandBarTag = "37ca7479-d42a-470c-95f4-16675d6e1257";
			this.adxOlExplorerCommandBar1.Controls.Add(this.cmdSave);
			this.adxOlExplorerCommandBar1.Controls.Add(this.cmdShowSetup);
			this.adxOlExplorerCommandBar1.Temporary = true;
			this.adxOlExplorerCommandBar1.UpdateCounter = 6;
			// 
			// cmdSave
			// 
			this.cmdSave.Caption = "Save to WellaBex";
			this.cmdSave.ControlTag = "f9ac7990-25b6-4bac-8727-fcb3b9386b94";
			this.cmdSave.Image = 0;
			this.cmdSave.ImageList = this.imageListToolbar;
			this.cmdSave.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.cmdSave.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption;
			this.cmdSave.Temporary = true;
			this.cmdSave.UpdateCounter = 5;
			// 
			// cmdShowSetup
			// 
			this.cmdShowSetup.BeginGroup = true;
			this.cmdShowSetup.Caption = "Setup";
			this.cmdShowSetup.ControlTag = "f7afa040-630a-4866-a0a7-40f539f1bd94";
			this.cmdShowSetup.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.cmdShowSetup.Temporary = true;
			this.cmdShowSetup.UpdateCounter = 5;
			this.cmdShowSetup.Click += new AddinExpress.MSO.ADXClick_EventHandler(this.cmdShowSetup_Click);
			// 
			// backgroundWorker1
			// 
			this.backgroundWorker1.DoWork += new System.ComponentModel.DoWorkEventHandler(this.backgroundWorker1_DoWork);
			this.backgroundWorker1.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.backgroundWorker1_RunWorkerCompleted);
			// 
			// adxRibbonTabNewMail
			// 
			this.adxRibbonTabNewMail.Controls.Add(this.groupSaveClarityNewMail);
			this.adxRibbonTabNewMail.Id = "adxRibbonTab_d6fb43dc9ecc41d28d5f31b9ad9d79e9";
			this.adxRibbonTabNewMail.IdMso = "TabNewMailMessage";
			this.adxRibbonTabNewMail.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookMailCompose;
			// 
			// groupSaveClarityNewMail
			// 
			this.groupSaveClarityNewMail.Caption = "Clarity";
			this.groupSaveClarityNewMail.Controls.Add(this.ribbonExplorerToggleSave);
			this.groupSaveClarityNewMail.Controls.Add(this.adxRibbonDialogBoxLauncher1);
			this.groupSaveClarityNewMail.Id = "adxRibbonGroup_158b5ed9d8494b6c85f134adf378913b";
			this.groupSaveClarityNewMail.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.groupSaveClarityNewMail.InsertAfterIdMso = "GroupNames";
			this.groupSaveClarityNewMail.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookMailCompose;
			// 
			// ribbonExplorerToggleSave
			// 
			this.ribbonExplorerToggleSave.Caption = "Save to WellaBex";
			this.ribbonExplorerToggleSave.Id = "adxRibbonButton_8446ca0c441c40888b46967bb156b631";
			this.ribbonExplorerToggleSave.Image = 0;
			this.ribbonExplorerToggleSave.ImageList = this.imageListRibbonLarge;
			this.ribbonExplorerToggleSave.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.ribbonExplorerToggleSave.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookMailCompose;
			this.ribbonExplorerToggleSave.Size = AddinExpress.MSO.ADXRibbonXControlSize.xcsLarge;
			this.ribbonExplorerToggleSave.ToggleButton = true;
			// 
			// adxRibbonDialogBoxLauncher1
			// 
			this.adxRibbonDialogBoxLauncher1.Id = "adxRibbonDialogBoxLauncher_b3782d7fb51944fcaa36f537b8951e73";
			this.adxRibbonDialogBoxLauncher1.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookMailCompose;
			// 
			// adxOutlookEvents
			// 
			this.adxOutlookEvents.Enabled = false;
			this.adxOutlookEvents.ItemSend += new AddinExpress.MSO.ADXOlItemSend_EventHandler(this.adxOutlookEvents_ItemSend);
			this.adxOutlookEvents.NewInspector += new AddinExpress.MSO.ADXOlInspector_EventHandler(this.adxOutlookEvents_NewInspector);
			this.adxOutlookEvents.InspectorActivate += new AddinExpress.MSO.ADXOlInspector_EventHandler(this.adxOutlookEvents_InspectorActivate);
			this.adxOutlookEvents.ExplorerInlineResponseEx += new AddinExpress.MSO.ADXOlExplorerInlineResponseEx_EventHandler(this.adxOutlookEvents_ExplorerInlineResponseEx);
			// 
			// adxRibbonTabReadMail
			// 
			this.adxRibbonTabReadMail.Controls.Add(this.adxRibbonGroup2);
			this.adxRibbonTabReadMail.Id = "adxRibbonTab_e3f9aefd9d6545be9c8209390e3f1bf3";
			this.adxRibbonTabReadMail.IdMso = "TabReadMessage";
			this.adxRibbonTabReadMail.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookMailRead;
			// 
			// adxRibbonGroup2
			// 
			this.adxRibbonGroup2.Caption = "Clarity";
			this.adxRibbonGroup2.Controls.Add(this.ribbonSaveInspector);
			this.adxRibbonGroup2.Controls.Add(this.adxRibbonDialogBoxLauncher3);
			this.adxRibbonGroup2.Id = "adxRibbonGroup_c1ecbd4442d24295a475cd1eae4672b1";
			this.adxRibbonGroup2.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.adxRibbonGroup2.InsertAfterIdMso = "GroupOpen";
			this.adxRibbonGroup2.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookMailRead;
			// 
			// ribbonSaveInspector
			// 
			this.ribbonSaveInspector.Caption = "Save to WellaBex";
			this.ribbonSaveInspector.Id = "adxRibbonButton_1af056c6bac34997a6f29f5b8f44ccad";
			this.ribbonSaveInspector.Image = 0;
			this.ribbonSaveInspector.ImageList = this.imageListRibbonLarge;
			this.ribbonSaveInspector.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.ribbonSaveInspector.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookMailRead;
			this.ribbonSaveInspector.Size = AddinExpress.MSO.ADXRibbonXControlSize.xcsLarge;
			// 
			// adxRibbonDialogBoxLauncher3
			// 
			this.adxRibbonDialogBoxLauncher3.Id = "adxRibbonDialogBoxLauncher_5e57e864af7e4e5f90b4020dd7714f54";
			this.adxRibbonDialogBoxLauncher3.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookMailRead;
			// 
			// adxRibbonTabMainContacts
			// 
			this.adxRibbonTabMainContacts.Controls.Add(this.adxRibbonGroup3);
			this.adxRibbonTabMainContacts.Id = "adxRibbonTab_a45f8499187549f581620647839bbb3b";
			this.adxRibbonTabMainContacts.IdMso = "TabContacts";
			this.adxRibbonTabMainContacts.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookExplorer;
			// 
			// adxRibbonGroup3
			// 
			this.adxRibbonGroup3.Caption = "Clarity";
			this.adxRibbonGroup3.Controls.Add(this.ribbonSaveContactFromExplorer);
			this.adxRibbonGroup3.Controls.Add(this.adxRibbonDialogBoxLauncher4);
			this.adxRibbonGroup3.Id = "adxRibbonGroup_089c9bfbcfb14c39b636970ef09f88dc";
			this.adxRibbonGroup3.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.adxRibbonGroup3.InsertAfterId = "GroupContactsActions";
			this.adxRibbonGroup3.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookExplorer;
			this.adxRibbonGroup3.Visible = false;
			// 
			// ribbonSaveContactFromExplorer
			// 
			this.ribbonSaveContactFromExplorer.Caption = "Save to WellaBex";
			this.ribbonSaveContactFromExplorer.Id = "adxRibbonButton_9db39f9730e1404e8efce676a27e95c4";
			this.ribbonSaveContactFromExplorer.Image = 0;
			this.ribbonSaveContactFromExplorer.ImageList = this.imageListRibbonLarge;
			this.ribbonSaveContactFromExplorer.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.ribbonSaveContactFromExplorer.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookExplorer;
			this.ribbonSaveContactFromExplorer.Size = AddinExpress.MSO.ADXRibbonXControlSize.xcsLarge;
			this.ribbonSaveContactFromExplorer.OnClick += new AddinExpress.MSO.ADXRibbonOnAction_EventHandler(this.ribbonSaveContactFromExplorer_OnClick);
			// 
			// adxRibbonDialogBoxLauncher4
			// 
			this.adxRibbonDialogBoxLauncher4.Id = "adxRibbonDialogBoxLauncher_e7e47b6ff3454e82bbcf08e9938cd1e2";
			this.adxRibbonDialogBoxLauncher4.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookExplorer;
			// 
			// adxRibbonTabInspectorContacts
			// 
			this.adxRibbonTabInspectorContacts.Controls.Add(this.adxRibbonGroup4);
			this.adxRibbonTabInspectorContacts.Id = "adxRibbonTab_2436572a802a4c26bb7c3ceac0b2edfa";
			this.adxRibbonTabInspectorContacts.IdMso = "TabContact";
			this.adxRibbonTabInspectorContacts.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookContact;
			// 
			// adxRibbonGroup4
			// 
			this.adxRibbonGroup4.Caption = "Clarity";
			this.adxRibbonGroup4.Controls.Add(this.ribbonSaveContactFromInspector);
			this.adxRibbonGroup4.Controls.Add(this.adxRibbonDialogBoxLauncher5);
			this.adxRibbonGroup4.Id = "adxRibbonGroup_0687b47f20734633abae81baf6393202";
			this.adxRibbonGroup4.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.adxRibbonGroup4.InsertAfterId = "GroupCommunicate";
			this.adxRibbonGroup4.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookContact;
			this.adxRibbonGroup4.Visible = false;
			// 
			// ribbonSaveContactFromInspector
			// 
			this.ribbonSaveContactFromInspector.Caption = "Save to WellaBex";
			this.ribbonSaveContactFromInspector.Id = "adxRibbonButton_6ec7a283abd24e57b1989d7c87f530c0";
			this.ribbonSaveContactFromInspector.Image = 0;
			this.ribbonSaveContactFromInspector.ImageList = this.imageListRibbonLarge;
			this.ribbonSaveContactFromInspector.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.ribbonSaveContactFromInspector.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookContact;
			this.ribbonSaveContactFromInspector.Size = AddinExpress.MSO.ADXRibbonXControlSize.xcsLarge;
			this.ribbonSaveContactFromInspector.OnClick += new AddinExpress.MSO.ADXRibbonOnAction_EventHandler(this.ribbonSaveContactFromInspector_OnClick);
			// 
			// adxRibbonDialogBoxLauncher5
			// 
			this.adxRibbonDialogBoxLauncher5.Id = "adxRibbonDialogBoxLauncher_8e73e75d6bab46169df0cdeae11d20a3";
			this.adxRibbonDialogBoxLauncher5.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookContact;
			// 
			// adxRibbonTabInlineResponse
			// 
			this.adxRibbonTabInlineResponse.Context = "Context.TabComposeTools";
			this.adxRibbonTabInlineResponse.Controls.Add(this.groupSaveClarityInlineResponse);
			this.adxRibbonTabInlineResponse.Id = "adxRibbonTab_ca6928a7f1084938bc80d14844a8defd1";
			this.adxRibbonTabInlineResponse.IdMso = "TabMessage";
			this.adxRibbonTabInlineResponse.Ribbons = ((AddinExpress.MSO.ADXRibbons)(((AddinExpress.MSO.ADXRibbons.ribbXOutlookResponseCompose | AddinExpress.MSO.ADXRibbons.ribbXOutlookResponseCounterPropose) | AddinExpress.MSO.ADXRibbons.ribbXOutlookExplorer)));
			// 
			// groupSaveClarityInlineResponse
			// 
			this.groupSaveClarityInlineResponse.Caption = "Clarity";
			this.groupSaveClarityInlineResponse.Controls.Add(this.adxRibbonButtonSaveInlineResponse);
			this.groupSaveClarityInlineResponse.Controls.Add(this.adxRibbonDialogBoxLauncher6);
			this.groupSaveClarityInlineResponse.Id = "adxRibbonGroup_7139ddc9a6204a89857d964334884f6e1";
			this.groupSaveClarityInlineResponse.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.groupSaveClarityInlineResponse.InsertAfterIdMso = "GroupIncludeMainTab";
			this.groupSaveClarityInlineResponse.Ribbons = ((AddinExpress.MSO.ADXRibbons)(((AddinExpress.MSO.ADXRibbons.ribbXOutlookResponseCompose | AddinExpress.MSO.ADXRibbons.ribbXOutlookResponseCounterPropose) | AddinExpress.MSO.ADXRibbons.ribbXOutlookExplorer)));
			// 
			// adxRibbonButtonSaveInlineResponse
			// 
			this.adxRibbonButtonSaveInlineResponse.Caption = "Save to WellaBex";
			this.adxRibbonButtonSaveInlineResponse.Id = "adxRibbonButton_c368669caac04034a9df54dfbf0b6a761";
			this.adxRibbonButtonSaveInlineResponse.Image = 0;
			this.adxRibbonButtonSaveInlineResponse.ImageList = this.imageListRibbonLarge;
			this.adxRibbonButtonSaveInlineResponse.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.adxRibbonButtonSaveInlineResponse.Ribbons = ((AddinExpress.MSO.ADXRibbons)(((AddinExpress.MSO.ADXRibbons.ribbXOutlookResponseCompose | AddinExpress.MSO.ADXRibbons.ribbXOutlookResponseCounterPropose) | AddinExpress.MSO.ADXRibbons.ribbXOutlookExplorer)));
			this.adxRibbonButtonSaveInlineResponse.Size = AddinExpress.MSO.ADXRibbonXControlSize.xcsLarge;
			this.adxRibbonButtonSaveInlineResponse.ToggleButton = true;
			this.adxRibbonButtonSaveInlineResponse.OnClick += new AddinExpress.MSO.ADXRibbonOnAction_EventHandler(this.adxRibbonButtonSaveInlineResponse_OnClick);
			// 
			// adxRibbonDialogBoxLauncher6
			// 
			this.adxRibbonDialogBoxLauncher6.Id = "adxRibbonDialogBoxLauncher_3e951966000f4c7abf555c1432b0701c1";
			this.adxRibbonDialogBoxLauncher6.Ribbons = ((AddinExpress.MSO.ADXRibbons)(((AddinExpress.MSO.ADXRibbons.ribbXOutlookResponseCompose | AddinExpress.MSO.ADXRibbons.ribbXOutlookResponseCounterPropose) | AddinExpress.MSO.ADXRibbons.ribbXOutlookExplorer)));
			// 
			// ribbonTest
			// 
			this.ribbonTest.Caption = "Test";
			this.ribbonTest.Id = "adxRibbonButton_0ca63c86379d4760a77d731560c338a4";
			this.ribbonTest.ImageTransparentColor = System.Drawing.Color.Transparent;
			this.ribbonTest.Ribbons = AddinExpress.MSO.ADXRibbons.ribbXOutlookExplorer;
			this.ribbonTest.Size = AddinExpress.MSO.ADXRibbonXControlSize.xcsLarge;
			this.ribbonTest.Visible = false;
			this.ribbonTest.OnClick += new AddinExpress.MSO.ADXRibbonOnAction_EventHandler(this.ribbonTest_OnClick);

			// 
			// AddinModule
			// 
			this.AddinName = "Wellabex Microsoft Office Addin";
			this.Description = "Wellabex support for Microsoft Office";
			this.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook;
			this.OnRibbonBeforeCreate += new AddinExpress.MSO.ADXRibbonBeforeCreate_EventHandler(this.AddinModule_OnRibbonBeforeCreate);
			this.AddinInitialize += new AddinExpress.MSO.ADXEvents_EventHandler(this.AddinModule_AddinInitialize);
			this.AddinStartupComplete += new AddinExpress.MSO.ADXEvents_EventHandler(this.AddinModule_AddinStartupComplete);
			this.AddinFinalize += new AddinExpress.MSO.ADXEvents_EventHandler(this.AddinModule_AddinFinalize);

		}

		/// <summary>
		/// Created on demand, so the Add-in Express base always receives a container even when it
		/// asks before InitializeComponent has run.
		/// </summary>
		public override System.ComponentModel.IContainer GetContainer()
		{
			if (components == null)
				components = new System.ComponentModel.Container();
			return components;
		}
		
		/// <summary>
		/// Called by .NET COM registration when the assembly is registered, and its pair below when
		/// it is unregistered.
		/// </summary>
		[ComRegisterFunction()]
		public static void AddinRegister(Type t)
		{
			ADXAddinModule.ADXRegister(t);
		}
		
		[ComUnregisterFunction()]
		public static void AddinUnregister(Type t)
		{
			ADXAddinModule.ADXUnregister(t);
		}
		
		public override void UninstallControls()
		{
			base.UninstallControls();
		}

		#endregion // Component Designer generated code
		/// <summary>
		/// Null when the running Add-in Express module is not of this type, because of the as-cast.
		/// </summary>
		public static AddinModule CurrentInstance {
			get {
				return ADXAddinModule.CurrentInstance as AddinModule;
			}			
		}

		/// <summary>
		/// Null for any host that is not Outlook; SupportedApps limits the add-in to Outlook.
		/// </summary>
		public Outlook._Application OutlookApp {
			get {
				return this.HostApplication as Outlook._Application;
			}
		}

		void AddinModule_OnRibbonBeforeCreate(object sender, string ribbonId)
		{
			// Ribbon UIs get the ribbon group, so the legacy explorer command bar is hidden there.
			if (ribbonId.EndsWith("Outlook.Explorer")) {
				// Hide CommandBar for ribbon interface
				this.adxOlExplorerCommandBar1.Visible = false;
			}
		}

		/// <summary>
		/// Cached after the first use; the property below is its only writer.
		/// </summary>
		private SaveToClarityProviderFactory _saveToClarityProviderFactory;

		/// <summary>
		/// Created on first use and bound to this Outlook instance once.
		/// </summary>
		private SaveToClarityProviderFactory SaveToClarityProviderFactory {
			get {
				if (_saveToClarityProviderFactory == null) {
					// The factory comes from the service map and is given the Outlook application
					// before any Create or Serialize call.
					WellaBex.GCF.GetService(out _saveToClarityProviderFactory);
					_saveToClarityProviderFactory.OutlookApplication = this.OutlookApp;
				}
				return _saveToClarityProviderFactory;
			}
		}

		/// <summary>
		/// Shows a long-running notification, fills a new provider, and if it holds items, prepares
		/// the UI provider and starts backgroundWorker1 with the serialized provider.
		/// backgroundWorker1_RunWorkerCompleted then reports the outcome. itemType is handed on to
		/// PrepareSaveToClarity.
		/// </summary>
		private void DoSaveToClarity(bool isInspector, ItemType itemType)
		{
			// Only one background save runs at a time. A second request is refused rather than
			// queued.
			if (backgroundWorker1.IsBusy) {
				GCF.LogService.Log("Background process Save to Clarity is busy");
				MessageBox.Show(CurrentWindow, "Please wait while previous operation with WellaBex completes",
								this.AddinName, MessageBoxButtons.OK, MessageBoxIcon.Warning);
			} else {
				GCF.LogService.LogInformation("Running Save to Clarity process, mode {0}", isInspector ? "inspector" : "explorer");
				// Once the worker starts, its completion handler owns the notification. On every
				// other path, the finally block disposes it here.
				bool isWaitingNow = false;
				try {
					// Send is synchronous, so notifyBackground is set before the save goes on.
					synCtx.Send(this.NotifyBackgroundOperation, "Saving item to Clarity");
					ISaveToClarityProvider saveProvider = this.SaveToClarityProviderFactory.Create();
					this.PrepareSaveToClarity(isInspector, itemType, saveProvider);
					// Count is 0 when nothing was added, for example when no inspector is open or
					// the selection holds no mail items. The user then gets the cannot-be-saved
					// message instead of a background run.
					if (saveProvider.Count > 0) {
						try {
							IConvertOutlookMessageToActivityWorkerUIProvider provider;
							WellaBex.GCF.GetService(out provider);
							// With AutoInstall on, creating a Form installs a
							// WindowsFormsSynchronizationContext on this thread.
							// SynchronizationContext.Current is then non-null when it is passed to
							// the UI provider.
							System.Windows.Forms.WindowsFormsSynchronizationContext.AutoInstall = true;
							using (var dummyMessageForm = new System.Windows.Forms.Form()) {
								object wnd = this.OutlookApp.ActiveWindow();
								var args = new UiProviderParameters {
									MainWindow = wnd != null ? GetOutlookWindowHandle(wnd) : this.NativeWindowHandle,
									SynchronizationContext = SynchronizationContext.Current,
								};
								if (wnd != null) {
									WellaBex.Marshal.ReleaseComObject(wnd);
								}
								provider.InitializeUiThread(args);
							}
						} catch (Exception ex) {
							GCF.LogService.Log(ex, "");
						}
						// DoWork casts its argument straight back to ISaveToClarityProvider, so
						// whatever Serialize returns must be a provider.
						this.backgroundWorker1.RunWorkerAsync(this.SaveToClarityProviderFactory.Serialize(saveProvider));
						isWaitingNow = true;
					} else {
						MessageBox.Show(CurrentWindow, "Object(s) cannot be saved to Wellabex. Please try again later or contact support department.", 
						                this.AddinName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
					}
				} catch (Exception ex) {
					GCF.LogService.ShowEx(ex);
				} finally {
					if (!isWaitingNow) {
						this.DisposeNotifyBackground();
					}
				}
			}
		}
		
		/// <summary>
		/// Written by NotifyBackgroundOperation through synCtx and cleared by
		/// DisposeNotifyBackground. The IsBusy check means at most one save owns it at a time.
		/// </summary>
		private IDisposable notifyBackground;

		private void NotifyBackgroundOperation(object text)
		{
			notifyBackground = GCF.NotificationService.NotifyLongRunningStatus((string)text);
		}

		/// <summary>
		/// Runs on a thread-pool thread. An exception thrown here is caught by BackgroundWorker and
		/// comes back as e.Error in the completion handler.
		/// </summary>
		private void backgroundWorker1_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
		{
			ISaveToClarityProvider p = (ISaveToClarityProvider)e.Argument;
			p.ExecuteBackgroundOperation();
			e.Result = p;
		}

		private void DisposeNotifyBackground()
		{
			// Dispose errors are ignored, and the field is cleared so a second call does nothing.
			var d = notifyBackground;
			if (d != null) {
				try {
					d.Dispose();
				} catch {
				}
				notifyBackground = null;
			}
		}

		/// <summary>
		/// Shows the message with the error icon, owned by the current Outlook window.
		/// </summary>
		private void ShowEx(string errorMessage)
		{
			MessageBox.Show(CurrentWindow, errorMessage, this.AddinName,
				MessageBoxButtons.OK, MessageBoxIcon.Error);
		}

		/// <summary>
		/// The BackgroundWorker raises this on the thread that started it, so message boxes have a
		/// valid owner here. A null Result means the provider took no action. With CountOk 3 and
		/// CountError 2, the user sees "3 items imported successfully, 2 items were not imported."
		/// </summary>
		private void backgroundWorker1_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
		{
			// The notification is removed first, so it has gone before any result message box
			// opens.
			DisposeNotifyBackground();
			if (e.Error != null) {
				GCF.LogService.Log(e.Error, "");
				ShowEx(e.Error.Message);
			} else {
				// Read only when Error is null, because BackgroundWorker throws when Result is
				// read after a failed DoWork.
				var result = (ISaveToClarityProvider)e.Result;
				result.PostProcessBackgroundOperation();
				DoSaveResult doResult = result.Result;
				if (doResult == null) {
					MessageBox.Show(CurrentWindow, "Action not taken, most probably because of error or duplicate information - please check logs for details", this.AddinName,
						MessageBoxButtons.OK, MessageBoxIcon.Warning);
				} else if (!string.IsNullOrEmpty(doResult.ErrorMessage)) {
					this.ShowEx(doResult.ErrorMessage);
				} else {
					// CountOk 0 and CountError 0 gives "No items have been saved".
					if (doResult.CountError == 0) {
						if (doResult.CountOk > 0) {
							MessageBox.Show(CurrentWindow, 
								(doResult.CountOk == 1 ? "Item imported successfully" : string.Format("{0} items imported successfully", doResult.CountOk)), 
								this.AddinName, MessageBoxButtons.OK, MessageBoxIcon.Information);
						} else {
							MessageBox.Show(CurrentWindow, "No items have been saved", this.AddinName,
									MessageBoxButtons.OK, MessageBoxIcon.Warning);
						}
					} else {
						// A single failure with no successes gets the singular wording; every
						// other mix gets the counted form.
						if (doResult.CountError == 1 && doResult.CountOk == 0) {
							MessageBox.Show(CurrentWindow, string.Format(
								"Item was not imported.\r\n\r\n{0}", doResult.ErrorMessage), this.AddinName,
								MessageBoxButtons.OK, MessageBoxIcon.Warning);
						} else {
							MessageBox.Show(CurrentWindow, string.Format(
								"{0} items imported successfully, {1} items were not imported.\r\n\r\n{2}", 
								doResult.CountOk, doResult.CountError, doResult.ErrorMessage), 
								this.AddinName, MessageBoxButtons.OK, MessageBoxIcon.Warning);
						}
					}
				}
			}
		}

		/// <summary>
		/// Resets the shared compose toggle for each new window and sets it only when the item's
		/// subject carries the carriage-return marker.
		/// </summary>
		private void adxOutlookEvents_NewInspector(object sender, object inspector, string folderName)
		{
			object item = null;
			try {
				bool pressed = false;

				// The toggle is cleared first, so it stays unpressed if anything below throws.
				this.ribbonExplorerToggleSave.Pressed = false;
				item = ((Outlook.Inspector)inspector).CurrentItem;
				var mailItem = item as Outlook._MailItem;
				if (mailItem != null) {
					string subj = mailItem.Subject;
					// A subject starting with a carriage return is a marker. The subject is
					// cleared, filing on send is switched on, and To followed by the original
					// subject goes into the save-as property.
					if (subj != null && subj.StartsWith("\r")) {
						pressed = true;
						mailItem.Subject = "";
						FileOnSend_Set(mailItem, true, mailItem.To + subj);
					}
				}
				this.ribbonExplorerToggleSave.Pressed = pressed;
			} catch (Exception ex) {
				GCF.LogService.Log(ex, "");
			} finally {
				if (item != null) {
					WellaBex.Marshal.ReleaseComObject(item);
				}
			}
		}

		/// <summary>
		/// Items that are not mail leave the toggle in whatever state the last mail inspector set.
		/// </summary>
		private void adxOutlookEvents_InspectorActivate(object sender, object inspector, string folderName)
		{
			object item = null;
			try {
				item = ((Outlook.Inspector)inspector).CurrentItem;
				var mailItem = item as Outlook._MailItem;
				if (mailItem != null) {
					bool v = FileOnSend_Get(mailItem);
					// The compose toggle is a single ribbon button shared by every inspector. Each
					// time an inspector is activated, the toggle is set again from that item's own
					// property.
					if (this.ribbonExplorerToggleSave.Pressed != v) {
						this.ribbonExplorerToggleSave.Pressed = v;
					}
				}
			} catch (Exception ex) {
				GCF.LogService.Log(ex, "");
			} finally {
				if (item != null) {
					WellaBex.Marshal.ReleaseComObject(item);
				}
			}
		}

		/// <summary>
		/// Wraps a raw HWND so Outlook's active window can own message boxes and forms.
		/// </summary>
		private struct WindowOwner : System.Windows.Forms.IWin32Window
		{
			public IntPtr Hwnd;

			IntPtr System.Windows.Forms.IWin32Window.Handle {
				get { return this.Hwnd; }
			}
		}

		/// <summary>
		/// Asks Outlook for its active window on every read, so each message box is owned by
		/// whichever window is in front at that moment.
		/// </summary>
		private IWin32Window CurrentWindow {
			get {
				object wnd = this.OutlookApp.ActiveWindow();
				var w = new WindowOwner {
					Hwnd = this.GetOutlookWindowHandle(wnd),
				};
				WellaBex.Marshal.ReleaseComObject(wnd);
				return w;
			}
		}

		/// <summary>
		/// Runs for every outgoing item, but does work only for mail whose file-on-send flag reads
		/// true; anything else passes through untouched.
		/// </summary>
		void adxOutlookEvents_ItemSend(object sender, ADXOlItemSendEventArgs e)
		{
			try {
				Outlook._MailItem item = e.Item as Outlook._MailItem;
				if (item != null && FileOnSend_Get(item)) {
					// An unsent item has no EntryID until it is saved, so it is saved before it
					// reaches the provider.
					if (string.IsNullOrEmpty(item.EntryID)) {
						item.Save();
					}
					ISaveToClarityProvider saveProvider = this.SaveToClarityProviderFactory.Create();
					saveProvider.AddInfo(item);
					saveProvider.PrepareBackgroundOperation();
					// The send is held here until the save finishes, so the item is filed before
					// it leaves. The task runs on the thread pool while Application.DoEvents keeps
					// Outlook's UI responsive. The loop polls for at most one minute; a fault is
					// rethrown as the task's AggregateException, and an unfinished task becomes a
					// TimeoutException.
					System.Threading.Tasks.Task runInBackground = System.Threading.Tasks.Task.Factory.StartNew(saveProvider.ExecuteBackgroundOperation);
					TimeSpan ts = TimeSpan.FromMinutes(1);
					var endWaiting = DateTime.Now.Add(ts);
					while (DateTime.Now < endWaiting && !runInBackground.IsCompleted && !runInBackground.IsFaulted) {
						Application.DoEvents();
					}
					if (runInBackground.IsFaulted) {
						// Both this exception and the timeout below go to the catch at the end,
						// which logs and shows them. e.Cancel is not set on that path, so the send
						// continues.
						throw runInBackground.Exception;
					}
					if (!runInBackground.IsCompleted) {
						throw new TimeoutException("Unable to save item to Wellabex. Timeout expired.");
					}

					saveProvider.PostProcessBackgroundOperation();
					DoSaveResult doResult = saveProvider.Result;
					if (doResult == null) {
						MessageBox.Show(CurrentWindow, "Action not taken, most probably because of error or duplicate information - please check logs for details", this.AddinName,
							MessageBoxButtons.OK, MessageBoxIcon.Warning);
					} else if (!string.IsNullOrEmpty(doResult.ErrorMessage)) {
						MessageBox.Show(CurrentWindow, doResult.ErrorMessage, 
								this.AddinName,
								MessageBoxButtons.OK, MessageBoxIcon.Error);
						// A reported error cancels the send, so the message stays open and the
						// user can try again.
						e.Cancel = true;
					} else {
						// After a successful save, the compose toggle is released so the next
						// message starts unflagged.
						this.ribbonExplorerToggleSave.Pressed = false;
					}
					MapiHelper.ResetTnef(item);
				}
			} catch (Exception ex) {
				GCF.LogService.Log(ex, "");
				this.ShowErrorDialog(this, ex);
			}
		}

		/// <summary>
		/// Creates the same WellaBex folder under local application data that AppInfo reports as
		/// the log folder.
		/// </summary>
		void AddinModule_AddinInitialize(object sender, EventArgs e)
		{
			Trace.AutoFlush = true;
			string path = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "WellaBex");
			if (!Directory.Exists(path)) {
				Directory.CreateDirectory(path);
			}
			// Service registration errors are swallowed so the add-in still loads without logging
			// or notifications.
			try {
				// Both calls share one try, so if registering IApplicationInfo throws,
				// LogService.Initialize is skipped as well.
				GCF.ServiceMap.RegisterService<IApplicationInfo>(new AppInfo());
				GCF.LogService.Initialize("OutlookSync");
			} catch (Exception) {
			}
			try {
				WellaBex.GCF.NotificationService = new WellaBex.Integration.Outlook.OutlookSync.OutlookNotificationService();
			} catch {
			}
			// Safe mode is applied before any Outlook event can fire.
			this.OnUpdateSafeMode();
		}

		/// <summary>
		/// Captures the UI synchronization context, creates the Outlook worker and its callback
		/// service, and opens the worker's service host; then logs the host and version details and
		/// switches on auto sync.
		/// </summary>
		void AddinModule_AddinStartupComplete(object sender, EventArgs e)
		{
			// Same technique: the throwaway form installs the WinForms context that synCtx
			// captures for later posts from other threads.
			WindowsFormsSynchronizationContext.AutoInstall = true;
			using (var dummyMessageForm = new System.Windows.Forms.Form()) {
			}
			// DoSaveToClarity sends to this context, and wrk_OnShowConfigure posts to it when its
			// own thread has none.
			this.synCtx = System.Threading.SynchronizationContext.Current;
			this.wrk = new OutlookWorker(this.OutlookApp);
			GCF.ServiceMap.RegisterService<WellaBex.Integration.Outlook.OutlookSync.IOutlookSyncFormCallback>(new OutlookSyncFormCallbackService(this.wrk), true);
			this.wrk.OnShowConfigure += wrk_OnShowConfigure;
			try {
				this.wrkHost = wrk.CreateServiceHost(WellaBex.WCF.OutlookManagerMode.Outlook);
				if (this.wrkHost != null) {
					this.wrkHost.Open();
					// Logs the first base address, or null when the host has none.
					GCF.LogService.Log("{0}: Service host created {1}", DateTime.Now, this.wrkHost.BaseAddresses.Count > 0 ? this.wrkHost.BaseAddresses[0] : null);
				}
			} catch (Exception ex) {
				GCF.LogService.Log(ex, "");
				// If the service host cannot be opened, the worker is torn down too, so wrk is
				// null afterwards.
				this.CloseWorker();
			}
			object[] customAttributes = System.Reflection.Assembly.GetExecutingAssembly().GetCustomAttributes(typeof(System.Reflection.AssemblyInformationalVersionAttribute), false);
			GCF.LogService.LogInformation("{0}: started, {1} version {2}, plugin version {3}, bitness {4}", DateTime.Now, this.HostName, this.HostVersion,
				((System.Reflection.AssemblyInformationalVersionAttribute)customAttributes[0]).InformationalVersion,
				this.HostBitness);
			// Auto sync is switched on even when the service host failed and the worker was closed
			// above.
			frmOutlookSync.Instance.SetAutoSyncEnabled(true);
		}

		/// <summary>
		/// When the event is raised on a thread without a synchronization context, Current is null,
		/// so the options window is posted to the captured UI context instead.
		/// </summary>
		void wrk_OnShowConfigure(object sender, EventArgs e)
		{
			try {
				(System.Threading.SynchronizationContext.Current ?? this.synCtx).Post(obj => {
					WellaBex.OutlookManager.frmOutlookOptions.Display();
				}, null);
			} catch (Exception ex) {
				GCF.LogService.Log(ex, "");
			}
		}

		private void CloseWorker()
		{
			// Closes the worker and then the host, ignoring failures in each so the other is still
			// closed. Fields are nulled, so a repeat call does nothing.
			if (this.wrk != null) {
				try {
					this.wrk.CloseConnection();
				} catch {
				}
				this.wrk = null;
			}
			if (this.wrkHost != null) {
				try {
					this.wrkHost.Close();
				} catch {
				}
				this.wrkHost = null;
			}
		}

		/// <summary>
		/// Shuts down the worker and its service host when Outlook unloads the add-in.
		/// </summary>
		void AddinModule_AddinFinalize(object sender, EventArgs e)
		{
			this.CloseWorker();
		}

		/// <summary>
		/// Mail is 0, Contact 1, Task 2 and Appointment 3.
		/// </summary>
		private enum ItemType : int
		{
			Mail,
			Contact,
			Task,
			Appointment,
		}

		/// <summary>
		/// The contact groups start hidden, so this button and the inspector one below appear only
		/// when something sets those groups visible.
		/// </summary>
		void ribbonSaveContactFromExplorer_OnClick(object sender, IRibbonControl control, bool pressed)
		{
			this.DoSaveToClarity(false, ItemType.Contact);
		}

		void ribbonSaveContactFromInspector_OnClick(object sender, IRibbonControl control, bool pressed)
		{
			this.DoSaveToClarity(true, ItemType.Contact);
		}

		/// <summary>
		/// pressed is the toggle's new state and is written onto the response as the file-on-send
		/// flag. adxOutlookEvents_ExplorerInlineResponseEx sets the toggle back from that flag each
		/// time a response is shown.
		/// </summary>
		void adxRibbonButtonSaveInlineResponse_OnClick(object sender, IRibbonControl control, bool pressed)
		{
			// Inline responses only come with an explorer as the control context; other contexts
			// are ignored.
			Outlook._Explorer explorer = control.Context as Outlook._Explorer;
			if (explorer != null) {
				object item = GetProperty(explorer, "ActiveInlineResponse");
				if (item != null) {
					Outlook._MailItem it = item as Outlook._MailItem;
					if (it != null) {
						FileOnSend_Set(it, pressed);
					}
					WellaBex.Marshal.ReleaseComObject(item);
				}
			}
		}

		/// <summary>
		/// A missing key, a missing value or any read error gives false. The setter creates the key
		/// if needed and applies the new mode at once.
		/// </summary>
		internal bool SafeMode {
			get {
				try {
					using (RegistryKey clarityRoot = Registry.CurrentUser.OpenSubKey(@"Software\WellaBex\Debug", false)) {
						if (clarityRoot != null) {
							// Any nonzero value counts as on; for example, a stored 2 is read as
							// safe mode on.
							return 0 != Convert.ToInt32(clarityRoot.GetValue("OutlookPluginSafeMode", 0));
						}
					}
				} catch { }
				return false;
			}
			set {
				// OpenSubKey with write access returns null when the key is absent, and
				// CreateSubKey then makes it.
				using (RegistryKey clarityRoot = Registry.CurrentUser.OpenSubKey(@"Software\WellaBex\Debug", true)
					?? Registry.CurrentUser.CreateSubKey(@"Software\WellaBex\Debug")) {
					clarityRoot.SetValue("OutlookPluginSafeMode", value ? 1 : 0);
				}
				this.OnUpdateSafeMode();
			}
		}

		/// <summary>
		/// The inline-response toggle mirrors the file-on-send property of the response being
		/// shown.
		/// </summary>
		void adxOutlookEvents_ExplorerInlineResponseEx(object sender, object itemObject, object sourceObject)
		{
			try {
				Outlook._MailItem item = itemObject as Outlook._MailItem;
				if (item != null) {
					this.adxRibbonButtonSaveInlineResponse.Pressed = FileOnSend_Get(item);
				}
			} catch (Exception ex) {
				GCF.LogService.Log(ex, "");
			}
		}

		/// <summary>
		/// formOptions is the open options window, and formOptionsHandle is the owner handle it was
		/// shown over, compared in ShowProperties.
		/// </summary>
		frmShowOptions formOptions;
		IntPtr formOptionsHandle;

		void ShowProperties()
		{
			// A form the user has closed is discarded. A form opened over a different Outlook
			// window is replaced, so the options window always belongs to the current one.
			if (formOptions != null && formOptions.IsDisposed)
				formOptions = null;
			var owner = this.CurrentWindow;
			if (this.formOptionsHandle != owner.Handle && formOptions != null) {
				formOptions.Dispose();
				formOptions = null;
			}
			if (formOptions == null) {
				formOptions = new frmShowOptions();
				formOptions.Show(owner);
				this.formOptionsHandle = owner.Handle;
			}
			formOptions.BringToFront();
			formOptions.Focus();
		}

		void cmdShowSetup_Click(object sender)
		{
			ShowProperties();
		}
		/// <summary>
		/// Safe mode turns off every Outlook event handler: filing on send, toggle syncing and the
		/// inline-response hook. It also hides the compose and inline-response groups.
		/// </summary>
		private void OnUpdateSafeMode()
		{
			bool v = this.SafeMode;
			// When safe mode is on, Outlook events are off and ItemSend never runs, so flags
			// already set on items are not acted on.
			this.adxOutlookEvents.Enabled = !v;
			this.groupSaveClarityInlineResponse.Visible = !v;
			this.groupSaveClarityNewMail.Visible = !v;
		}

		/// <summary>
		/// Works on the first selected item only. It hands that item's EntryID to
		/// wrk.TestRedemption and does nothing when the selection is empty.
		/// </summary>
		void ribbonTest_OnClick(object sender, IRibbonControl control, bool pressed)
		{
			Outlook.Explorer explorer = this.OutlookApp.ActiveExplorer();
			Outlook.Selection selection = explorer.Selection;
			string entryId = null;
			object item = null;
			// The EntryID is read only when something is selected. The item is taken out of the
			// selection for the TestRedemption call and put back afterwards.
			if (selection.Count > 0) {
				item = selection.Item(1);
				entryId = (string)ComHelper.GetProperty(item, "EntryID");
			}
			WellaBex.Marshal.ReleaseComObject(selection);
			if (entryId != null) {
				ComHelper.RunMethod(explorer, "RemoveFromSelection", new object[] { item });
				this.wrk.TestRedemption(entryId);
				ComHelper.RunMethod(explorer, "AddToSelection", new object[] { item });
			}
			if (item != null) {
				WellaBex.Marshal.ReleaseComObject(item);
			}
			WellaBex.Marshal.ReleaseComObject(explorer);
		}

		/// <summary>
		/// Supplies the log file name and folder, plus the application name and version, to the
		/// service map during AddinInitialize.
		/// </summary>
		private class AppInfo : IApplicationInfo
		{
			#region IApplicationInfo Implementation
			public string MainLogFileName {
				get { return "MsOfficePlugin.txt"; }
			}
			public string MainLogFileFolder {
				get
				{
					// Creates the folder on demand, so the path returned is always an existing
					// directory.
					string path = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "WellaBex");
					if (!Directory.Exists(path)) {
						Directory.CreateDirectory(path);
					}
					return path;
				}
			}
			public string ApplicationName {
				get { return "Wellabex Microsoft Office Plugin"; }
			}
			public Version ApplicationVersion {
				get
				{
					return Assembly.GetExecutingAssembly().GetName().Version;
				}
			}
			#endregion
		}

		/// <summary>
		/// Registered during startup; it gives callers the worker created there and a sync manager
		/// fetched from the service map on each call.
		/// </summary>
		private class OutlookSyncFormCallbackService : IOutlookSyncFormCallback
		{
			private readonly WellaBex.Integration.Outlook.OutlookSync.ServiceContracts.IOutlookSyncWorker _worker;

			public OutlookSyncFormCallbackService(WellaBex.Integration.Outlook.OutlookSync.ServiceContracts.IOutlookSyncWorker worker)
			{
				this._worker = worker;
			}

			public IContactManagerSyncLogicLegacy CreateSyncManager()
			{
				return GCF.ServiceMap.GetService<IContactManagerSyncLogicLegacy>();
			}

			public WellaBex.Integration.Outlook.OutlookSync.ServiceContracts.IOutlookSyncWorker CreateSyncWorker()
			{
				return _worker;
			}

			public bool OkToRun()
			{
				var csl = this.CreateSyncManager();
				// A null sync manager means it is not OK to run. A manager that is IDisposable is
				// disposed after its flag is read.
				using (csl as IDisposable) {
					return csl != null && csl.OkToRun;
				}
			}

			/// <summary>
			/// Success and failure of a sync cause no action here.
			/// </summary>
			public void OnSyncSuccess()
			{
			}

			public void OnSyncFailure()
			{
			}
		}

		private System.ComponentModel.IContainer components;
		private ADXRibbonDialogBoxLauncher adxRibbonDialogBoxLauncher2;
		private ADXRibbonDialogBoxLauncher adxRibbonDialogBoxLauncher1;
		private ADXRibbonTab adxRibbonTabReadMail;
		private ADXRibbonGroup adxRibbonGroup2;
		private ADXRibbonButton ribbonSaveInspector;
		private ADXRibbonDialogBoxLauncher adxRibbonDialogBoxLauncher3;
		private ADXRibbonTab adxRibbonTabMainContacts;
		private ADXRibbonGroup adxRibbonGroup3;
		private ADXRibbonButton ribbonSaveContactFromExplorer;
		private ADXRibbonDialogBoxLauncher adxRibbonDialogBoxLauncher4;
		private ADXRibbonTab adxRibbonTabInspectorContacts;
		private ADXRibbonGroup adxRibbonGroup4;
		private ADXRibbonButton ribbonSaveContactFromInspector;
		private ADXRibbonDialogBoxLauncher adxRibbonDialogBoxLauncher5;
		private System.Windows.Forms.ToolTip toolTip1;
		private ADXRibbonTab adxRibbonTabInlineResponse;
		private ADXRibbonGroup groupSaveClarityInlineResponse;
		private ADXRibbonButton adxRibbonButtonSaveInlineResponse;
		private ADXRibbonDialogBoxLauncher adxRibbonDialogBoxLauncher6;
		private ADXCommandBarButton cmdShowSetup;
		private ADXRibbonButton ribbonTest;
		private System.ComponentModel.BackgroundWorker backgroundWorker1;
		private ADXRibbonTab adxRibbonTabNewMail;
		private ADXRibbonGroup groupSaveClarityNewMail;
		private ADXRibbonButton ribbonExplorerToggleSave;
		private ADXOutlookAppEvents adxOutlookEvents;
		private ADXRibbonTab adxRibbonTabExplorer;
		private ADXRibbonGroup groupClarity;
		private ADXRibbonButton ribbonSave;
		private System.Windows.Forms.ImageList imageListRibbonLarge;
		private System.Windows.Forms.ImageList imageListToolbar;
		private ADXOlExplorerCommandBar adxOlExplorerCommandBar1;
		private ADXCommandBarButton cmdSave;

		/// <summary>
		/// wrk and wrkHost are set in AddinStartupComplete and cleared together by CloseWorker;
		/// synCtx holds the UI context captured at startup.
		/// </summary>
		private OutlookWorker wrk;
		private ServiceModel.ServiceHost wrkHost;
		private SynchronizationContext synCtx;
	}
}
