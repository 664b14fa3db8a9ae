/*
 * Connects a WCF service to a running Outlook instance through late-bound COM calls. It captures
 * selected emails, sends mail and meeting requests, writes a marker property on items, and syncs
 * contacts, tasks and appointments in both directions. The Outlook application object lives in a
 * static field: EnsureOutlookApp checks it or gets it again at the start of most operations, and
 * ReleaseOutlookApp drops it afterwards unless a host passed it in. Mail work goes through
 * ISendMailStrategy objects: a Redemption-based one when its session opens, and an inline-session
 * one otherwise or in addition. Reading for sync is split into GetItemsPrepare, which fills
 * per-kind caches, a stored directory and cachedItems, and GetItemsPick, which hands the result
 * out once. UpdateItems uses the same caches and directory to write changes, delete items and
 * report items that have vanished.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Diagnostics;
using System.IO;
using System.Reflection;

using System.Linq;
using System.ServiceModel;
using System.Threading;
using System.Windows.Forms;
using System.Xml;
using Microsoft.Win32;
using static WellaBex.GCF;

using WellaBex.Integration.Outlook.OutlookSync;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using WellaBex.Integration.Outlook.OutlookSync.ServiceContracts;
using WellaBex.Integration.Outlook.WcfInfrastructure;

using WellaBex.Integration.Outlook.ComImport;
using System.Runtime.InteropServices;

using WellaBex.WCF;
using System.Text.RegularExpressions;

namespace WellaBex.Integration.Outlook
{    
    /// <summary>
    /// A single instance serves every call and every client, so the instance fields (caches,
    /// cachedItems, known folder sets) are shared between sessions. Reentrant concurrency lets
    /// callbacks such as BeginLongOperation run while an operation is in progress.
    /// UseSynchronizationContext=false keeps calls from being marshalled onto a UI synchronization
    /// context.
    /// </summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Reentrant, UseSynchronizationContext = false)]
    public sealed class OutlookWorker : IOutlookWorkerSimplex, ISendItemWorkerSimplex, IOutlookSyncWorker
    {
        /// <summary>
        /// Opens the item once through every supported strategy, Redemption first when it is
        /// available, and saves it through each. An entryId that does not resolve makes
        /// LoadComObject fail, and that exception reaches the caller. The using on i disposes each
        /// strategy after its own test.
        /// </summary>
        public void TestRedemption(string entryId)
        {
            foreach (var i in CreateAllSupportedMailStrategies(false, true))
            {
                using (i)
                using (var comObj = i.LoadComObject(entryId, null))
                {
                    comObj.Save();
                }
            }
        }

        /// <summary>
        /// Names of Outlook user properties that the sync and marking code writes and reads.
        /// WELLABEXGUID holds the sync Guid of an item it created, CREATEDBYWELLABEX marks items it
        /// created (CanDelete relies on this), and WellaBexID holds the mark written by MarkItems
        /// and read back by GetID.
        /// </summary>
        public const string CLARITY_OUTLOOK_PROPID = "WELLABEXGUID";
        public const string CLARITY_OUTLOOK_PROP_CREATED = "CREATEDBYWELLABEX";
        public const string CLARITY_IDMARK_PROPNAME = "WellaBexID";
        public const string WELLABEX_IDMARK_VALIDONENTRY_PROPNAME = "WellaBexEntryID";
        /// <summary>
        /// User property read by GetEmailInfoFromComObject; its value is a filed-to address,
        /// optionally followed by a carriage return and a tag.
        /// </summary>
        private const string PROP_FILE_TO_CS_AS = "WellaBexFileAs";
        private const uint MSGFLAG_UNSENT = 0x00000008;
        private const int PR_MESSAGE_FLAGS = 0x0E070003;
        private const int PR_EMS_AB_KM_SERVER = unchecked((int)0x800F101F);
        private const int PR_SENDER_NAME_A = 0x0C1A001E;
        private const int PR_SENDER_EMAIL_ADDRESS_A = 0x0C1F001E;
        private const int PR_RECIPIENT_FLAGS = 0x5FFD0003;
        /// <summary>
        /// The same recipient-flags property as PR_RECIPIENT_FLAGS, written as a proptag URL so
        /// that it can be read through Outlook's PropertyAccessor when no Redemption recipient is
        /// available.
        /// </summary>
        private const string PR_RECIPIENT_FLAGS_TAG = "http://schemas.microsoft.com/mapi/proptag/0x5FFD0003";
        private const int DELETE_ITEMS_FOLDERID = 3; //olFolderDeletedItems
        public const string LOGCHAPTER = "OutlookSync";

        /// <summary>
        /// Set by OpenConnection2; nothing else in this class reads it.
        /// </summary>
        private ClarityConnectionInfo currentConnectionInfo;
        /// <summary>
        /// Shared by every instance and static method. It may hold a host-supplied application
        /// object or one found or created by EnsureOutlookApp.
        /// </summary>
        private static object outlookApp;
        /// <summary>
        /// True after the constructor receives a host COM object. ReleaseOutlookApp(false) then
        /// keeps outlookApp alive, so routine releases after an operation do not drop the host's
        /// object.
        /// </summary>
        private static bool outlookAppIsExternal;

        /// <summary>
        /// When "DeleteItemOnlyWhenItHadBeenCreatedBySync" is on, only items carrying a non-empty
        /// CREATEDBYWELLABEX property may be deleted. A missing property makes Item throw, which is
        /// treated as "not created by sync". When the setting is off, every item may be deleted.
        /// </summary>
        private static bool CanDelete(object mapiItem)
        {
            // With the setting off or missing, this check is skipped and every item counts as
            // deletable.
            if (GCF.Settings.GetSettingBool(LOGCHAPTER, "DeleteItemOnlyWhenItHadBeenCreatedBySync").GetValueOrDefault(false))
            {
                var userProps = GetProperty(mapiItem, "UserProperties");
                object mapiCreated;
                try
                {
                    // UserProperties.Item throws when the property does not exist; the catch turns
                    // that into "not created by sync".
                    mapiCreated = RunMethod(userProps, "Item", new object[] { CLARITY_OUTLOOK_PROP_CREATED });
                }
                catch
                {
                    mapiCreated = null;
                }
                Marshal.ReleaseComObject(userProps);
                if (mapiCreated != null)
                {
                    string val = Convert.ToString(GetProperty(mapiCreated, "Value"));
                    Marshal.ReleaseComObject(mapiCreated);
                    return !string.IsNullOrEmpty(val);
                }
                return false;
            }
            return true;
        }
        /// <summary>
        /// Deletes the item only when CanDelete allows it. Failures while checking are logged and
        /// block the delete, and failures while deleting are logged and return false, so callers
        /// can run it over many items without one failure stopping the rest.
        /// </summary>
        private static bool ConditionalDelete(object mapiItem)
        {
            try
            {
                bool canDelete;
                try
                {
                    canDelete = CanDelete(mapiItem);
                }
                catch (Exception ex)
                {
                    LogService.Log(ex, "");
                    canDelete = false;
                }
                if (canDelete)
                {
                    RunMethod(mapiItem, "Delete");
                    return true;
                }
            }
            catch (Exception ex)
            {
                LogService.Log(ex, "");
            }
            return false;
        }

        [STAOperationBehavior]
        public void ShowConfigure()
        {
            // The delegate is copied to a local first, so a handler removed on another thread
            // between the null check and the call cannot cause a null invocation.
            EventHandler eh = OnShowConfigure;
            if (eh != null)
            {
                eh(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raised by ShowConfigure on the service call; the host that subscribes supplies the
        /// actual configuration UI.
        /// </summary>
        public event EventHandler OnShowConfigure;

        /// <summary>
        /// Walks from a folder up through its Parent chain and adds each EntryID to all, releasing
        /// each COM object as it goes. Walking stops at an object whose EntryID is empty or cannot
        /// be read, or at a folder already in knownDeletedFolders or knownValidFolders. That known
        /// folder's EntryID is still added, so IsDeleted can find it in the list.
        /// </summary>
        private void CollectEntries(object pObj, IList<string> all)
        {
            string entry;
            try
            {
                entry = (string)ComHelper.GetProperty(pObj, "EntryID", true);
            }
            catch
            {
                entry = null;
            }
            if (!string.IsNullOrEmpty(entry))
            {
                all.Add(entry);
            }
            // Stopping at any cached folder keeps repeat checks short. Each walk ends at the first
            // folder already classified, not at the store root.
            bool ignoreDeleted = string.IsNullOrEmpty(entry) || knownDeletedFolders.Contains(entry) || knownValidFolders.Contains(entry);
            object comFolder = !ignoreDeleted ? GetProperty(pObj, "Parent") : null;
            Marshal.ReleaseComObject(pObj);
            if (comFolder != null)
            {
                CollectEntries(comFolder, all);
            }
        }

        /// <summary>
        /// EntryIDs of folders already found to be outside Deleted Items. IsDeleted fills both
        /// sets; they live as long as this single service instance and are never cleared.
        /// </summary>
        private HashSet<string> knownValidFolders = new HashSet<string>();
        /// <summary>
        /// Starts as null so that IsDeleted can look up the Deleted Items folder lazily on its
        /// first call, through the namespace it is given.
        /// </summary>
        private HashSet<string> knownDeletedFolders;
        /// <summary>
        /// Checks whether <paramref name="comObj"/> is placed inside the Deleted Items folder of Outlook (or a subfolder of it).
        /// </summary>
        /// <param name="ns"></param>
        /// <param name="comObj"></param>
        /// <returns></returns>
        private bool IsDeleted(object ns, object comObj)
        {
            object pFold;
            try
            {
                pFold = GetProperty(comObj, "Parent");
                if (pFold != null)
                {
                    var all = new List<string>();
                    // First use only: the default Deleted Items folder seeds the set, so later
                    // walks have a known deleted folder to stop at.
                    if (knownDeletedFolders == null)
                    {
                        knownDeletedFolders = new HashSet<string>();
                        object deletedItemsFolder = RunMethod(ns, "GetDefaultFolder", DELETE_ITEMS_FOLDERID);
                        if (deletedItemsFolder != null)
                        {
                            knownDeletedFolders.Add((string)GetProperty(deletedItemsFolder, "EntryID"));
                            Marshal.ReleaseComObject(deletedItemsFolder);
                        }
                    }
                    // Example: an item in "Deleted Items\Old" gives all = [Old, Deleted Items].
                    // The walk stops at the seeded folder, the intersection is not empty, and Old
                    // is cached as deleted, so the next item in Old is classified after one step.
                    CollectEntries(pFold, all);
                    // Any deleted ancestor marks every folder on the path as deleted. Otherwise
                    // the whole path is cached as valid, so later items in the same folders stop
                    // the walk early.
                    if (knownDeletedFolders.Intersect(all).Any())
                    {
                        foreach (var a in all)
                        {
                            knownDeletedFolders.Add(a);
                        }
                        return true;
                    }
                    foreach (var a in all)
                    {
                        knownValidFolders.Add(a);
                    }
                    return false;
                }
                // An item with no parent, or any COM failure along the way (the catch below),
                // counts as deleted. Callers then report the item as gone.
                return true;
            }
            catch
            {
            }
            return true;
        }
        #region ISendItemWorkerSimplex Members

        /// <summary>
        /// Hosts this same instance at the relative URL for the given mode and exposes all three
        /// service contracts on it, matching the single-instance ServiceBehavior.
        /// </summary>
        public System.ServiceModel.ServiceHost CreateServiceHost(OutlookManagerMode mode)
        {
            var result = HostUtils.CreateServiceHost(
                WcfHelper.OutlookManagerRelUrl(mode),
                this,
                new Type[] { typeof(IOutlookWorkerSimplex), typeof(IOutlookSyncWorker), typeof(ISendItemWorkerSimplex) }
                );
            return result;
        }

        #endregion

        #region IWorkerSimplex Members
        /// <summary>
        /// For each found item, writes or clears the WellaBexID user property and saves the item
        /// only when the value changed. Items whose IDs do not resolve are skipped silently. When
        /// args contains duplicate EntryIDs, the first matching argument is used for every match.
        /// </summary>
        public void MarkItems(MarkItemArguments[] args)
        {
            LogService.Log("MarkItems started");
            EnsureOutlookApp();
            using (MailStrategies strategies = CreateMailStrategies(true))
            {
                // GetItemsByEntries is lazy: each item is fetched from Outlook only as this loop
                // reaches it. Unresolved IDs come back with a null Value and are skipped below.
                var items = GetItemsByEntries(args.Select((a) => { return a.ItemId; }).ToArray());
                foreach (var entriesProp in items)
                {
                    if (entriesProp.Value != null)
                    {
                        // Matching uses EntryId only and ignores StoreId, so the same EntryId in
                        // two stores maps to the first argument with that EntryId.
                        MarkItemArguments markItemArg = args.FirstOrDefault((d) => { return d.ItemId.EntryId == entriesProp.Key.EntryId; });
                        using (MapiFolderHolder mapiFold = MapiFolderHolder.FromItem(entriesProp.Value))
                        {
                            object userProps = GetProperty(entriesProp.Value, "UserProperties");
                            object prop;
                            try
                            {
                                prop = RunMethod(userProps, "Item", CLARITY_IDMARK_PROPNAME);
                            }
                            catch
                            {
                                prop = null;
                            }
                            string markValue;
                            // An empty Guid together with empty Notes means "clear the mark". The
                            // property is then set to an empty string, not removed, and a missing
                            // property is left missing.
                            if (markItemArg.Id == Guid.Empty && string.IsNullOrEmpty(markItemArg.Notes))
                            {
                                //remove!
                                markValue = "";
                            }
                            else
                            {
                                // Example: Id and TypeId are formatted as 32 hex digits without
                                // hyphens, and Notes "x" gives "<id>/<typeid>/x". Null Notes gives
                                // a trailing "/".
                                markValue = string.Join("/", new string[] { markItemArg.Id.ToString("n"), markItemArg.TypeId.ToString("n"), markItemArg.Notes ?? "" });
                                if (prop == null)
                                {
                                    prop = mapiFold.AddUserProperty(userProps, CLARITY_IDMARK_PROPNAME);
                                }
                            }
                            // prop is null only when clearing a mark on an item that never had
                            // one; there is nothing to write then.
                            if (prop != null)
                            {
                                // Comparing first avoids saving, and so changing, items whose mark
                                // is already correct.
                                if ((GetProperty(prop, "Value") as string ?? "") != markValue)
                                {
                                    SetProperty(prop, "Value", markValue);
                                    // Strategies are tried in creation order and the loop stops
                                    // after the first Save that does not throw. Failures are
                                    // ignored, so a mark can be set in memory without being saved.
                                    foreach (var ss in strategies.Values)
                                    {
                                        //first session is real one
                                        try
                                        {
                                            ss.Save(entriesProp.Value);
                                            break;
                                        }
                                        catch
                                        {
                                            //ignore 
                                        }
                                    }
                                }
                                Marshal.ReleaseComObject(prop);
                            }

                            Marshal.ReleaseComObject(userProps);
                        }
                        Marshal.ReleaseComObject(entriesProp.Value);
                    }
                }
            }
            LogService.Log("MarkItems ended");
        }

        /// <summary>
        /// Writes per-user COM registration from a side-by-side manifest. Calls to it take effect
        /// only in builds that define USE_COM_REG.
        /// </summary>
        [Conditional("USE_COM_REG")]
        private void RegisterCOMComponents()
        {
            Uri uri = new Uri(GetType().Assembly.CodeBase);
            string strPath = Path.GetDirectoryName(uri.LocalPath);
            // The manifest is expected beside the assembly, named "Native.<assembly
            // name>.manifest"; without that file nothing happens.
            string strRdll = "Native." + Path.GetFileNameWithoutExtension(GetType().Assembly.GetName().Name) + ".manifest";
            strPath = Path.Combine(strPath, strRdll);
            if (File.Exists(strPath))
            {
                XmlTextReader xtr = null;
                XmlDocument xd = new XmlDocument();
                // With no resolver on the document or the reader, loading does not fetch external
                // DTDs or entities referenced by the manifest.
                xd.XmlResolver = null;
                try
                {
                    xtr = new XmlTextReader(strPath);
                    xtr.XmlResolver = null;
                    xd.Load(xtr);
                }
                finally
                {
                    if (xtr != null) xtr.Close();
                }
                XmlElement xe = xd.DocumentElement;
                if (xe != null)
                {
                    XmlNode xn;
                    for (int i = 0; i < xe.ChildNodes.Count; i++)
                    {
                        xn = xe.ChildNodes[i];
                        if (xn.Name == "file")
                        {
                            var xa = xn.Attributes["name"];
                            if (xa != null)
                            {
                                RegistryKey reg = null;
                                string value;
                                value = xa.Value;
                                XmlNode tlb = xn["typelib"];
                                if (tlb != null)
                                {
                                    //HKCR/TypeLib/{tlbid}/version/resourceid/win32
                                    value = tlb.Attributes["tlbid"].Value;
                                    // A type library already visible under HKCR, whether machine-
                                    // or user-registered, is taken as installed. The file is then
                                    // skipped entirely, including its comClass entries.
                                    using (reg = Registry.ClassesRoot.OpenSubKey("TypeLib\\" + value.ToUpper()))
                                    {
                                        if (reg != null) continue; //Already installed
                                    }
                                    // Records only files that this run registers.
                                    registeredFiles.Add(xa.Value);
                                    // Registration goes under HKCU\Software\Classes, which needs
                                    // no administrator rights and appears through HKCR for this
                                    // user. Under it the code writes TypeLib\{ID}\version with a
                                    // description, a resource-id\win32 path to the DLL, FLAGS "0"
                                    // and an empty HELPDIR.
                                    using (reg = Registry.CurrentUser.CreateSubKey("Software\\Classes\\TypeLib\\" + value.ToUpper()))
                                    {
                                        if (reg != null)
                                        {
                                            value = tlb.Attributes["version"].Value;
                                            using (RegistryKey lib = reg.CreateSubKey(value))
                                            {
                                                if (lib != null)
                                                {
                                                    lib.SetValue("", xa.Value + " " + value + " Type Library");
                                                    value = tlb.Attributes["resourceid"].Value;
                                                    using (RegistryKey link = lib.CreateSubKey(value))
                                                    {
                                                        if (link != null)
                                                        {
                                                            using (RegistryKey win32 = link.CreateSubKey("win32"))
                                                            {
                                                                if (win32 != null)
                                                                    win32.SetValue("", Path.Combine(Path.GetDirectoryName(strPath), xa.Value));
                                                            }
                                                        }
                                                    }
                                                    using (RegistryKey flags = lib.CreateSubKey("FLAGS"))
                                                    {
                                                        if (flags != null)
                                                            flags.SetValue("", "0");
                                                    }
                                                    using (RegistryKey helpdir = lib.CreateSubKey("HELPDIR"))
                                                    {
                                                    }
                                                }
                                            }
                                        }
                                        // comClass entries are registered only inside this branch,
                                        // so only for files that declare a typelib that is not yet
                                        // registered.
                                        for (int j = 0; j < xn.ChildNodes.Count; j++)
                                        {
                                            var xClass = xn.ChildNodes[j];
                                            if (xClass.Name == "comClass")
                                            {
                                                //HKCR/CLSID/{clsid}/InProcServer32 
                                                value = xClass.Attributes["clsid"].Value;
                                                using (reg = Registry.CurrentUser.CreateSubKey("Software\\Classes\\CLSID\\" + value.ToUpper()))
                                                {
                                                    if (reg != null)
                                                    {
                                                        xa = xClass.Attributes["description"];
                                                        if (xa != null)
                                                        {
                                                            value = xClass.Attributes["description"].Value;
                                                            reg.SetValue("", value);
                                                        }
                                                        // InprocServer32 points at the file named by the
                                                        // parent file element, in the manifest's folder. The
                                                        // ThreadingModel value is copied only when the
                                                        // manifest gives one.
                                                        using (RegistryKey ip = reg.CreateSubKey("InprocServer32"))
                                                        {
                                                            if (ip != null)
                                                            {
                                                                ip.SetValue("", Path.Combine(Path.GetDirectoryName(strPath), xn.Attributes["name"].Value));
                                                                xa = xClass.Attributes["threadingModel"];
                                                                if (xa != null)
                                                                {
                                                                    value = xClass.Attributes["threadingModel"].Value;
                                                                    ip.SetValue("ThreadingModel", value);
                                                                }
                                                            }
                                                        }
                                                        using (RegistryKey pr = reg.CreateSubKey("ProgID"))
                                                        {
                                                            if (pr != null)
                                                            {
                                                                value = xClass.Attributes["progid"].Value;
                                                                pr.SetValue("", value);
                                                            }
                                                        }
                                                        using (RegistryKey py = reg.CreateSubKey("Programmable"))
                                                        {
                                                        }
                                                        using (RegistryKey bd = reg.CreateSubKey("TypeLib"))
                                                        {
                                                            if (bd != null)
                                                            {
                                                                value = xClass.Attributes["tlbid"].Value;
                                                                bd.SetValue("", value.ToUpper());
                                                            }
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Filled by RegisterCOMComponents with the files it registered in this process.
        /// </summary>
        List<string> registeredFiles = new List<string>();
        [Conditional("USE_COM_REG")]
        private static void UnregisterCOMComponents()
        {
        }
        /// <summary>
        /// Creates a new Mail Item using the outlook instance and returns its HTML body (with embedded images inlined); the item is then closed discarding changes
        /// </summary>
        /// <returns></returns>
        [STAOperationBehavior]
        public string GetEmptyEmailHtml()
        {
            EnsureOutlookApp();
            // Creates a blank mail, saves it and displays it without blocking (Display(false)).
            // The HTML body then includes whatever Outlook adds to new messages, such as a
            // signature, and any embedded images.
            var mailItem = RunMethod(outlookApp, "CreateItem", 0); //olMailItem =0
            RunMethod(mailItem, "Save");
            RunMethod(mailItem, "Display", false);
            string html = null;
            try
            {
                html = (string)GetProperty(mailItem, "HTMLBody");
                using (SendMailStrategyInlineSession inlineSession = new SendMailStrategyInlineSession())
                {
                    inlineSession.Init(GetMapiSession());
                    inlineSession.OutlookApp = outlookApp;
                    using (var wrappedMail = inlineSession.WrapMail(mailItem, MailClass.MailItem))
                    using (AttachmentsExplorer res = new AttachmentsExplorer(wrappedMail))
                    {
                        // Each <img> whose src is "cid:<name>@<domain>" goes to ReplaceCid, with
                        // the part before '@' in the cid group. When no attachment matches that
                        // name, ReplaceCid returns an empty string and the whole img tag is
                        // removed from the returned HTML.
                        html = Regex.Replace(html, "<img.*?src\\s*=\\s*\"(?<src>cid:(?<cid>[^@\"]+)(@[^\"]+))?\".*?>", res.ReplaceCid);
                    }
                }
            }
            catch (Exception ex)
            {
                LogService.Log(ex, "Unable to get model HTMLBody");
                html = null;
            }
            // The mail is saved and then closed with discard; it is released whether or not the
            // HTML step failed. A failure in the try returns null instead of throwing.
            RunMethod(mailItem, "Save");
            RunMethod(mailItem, "Close", 1); //olDiscard=1
            Marshal.ReleaseComObject(mailItem);
            ReleaseOutlookApp();
            return html;
        }
        private static void ReleaseOutlookApp()
        {
            ReleaseOutlookApp(false);
        }
        /// <summary>
        /// forceRelease also drops a host-supplied application object. EnsureOutlookApp uses it
        /// when the held object stops answering. Exceptions from ReleaseComObject are swallowed so
        /// the field is still cleared.
        /// </summary>
        private static void ReleaseOutlookApp(bool forceRelease)
        {
            if (outlookApp != null)
            {
                if (!outlookAppIsExternal || forceRelease)
                {
                    try
                    {
                        Marshal.ReleaseComObject(outlookApp);
                    }
                    catch
                    {
                    }
                    outlookApp = null;
                }
            }
        }
        #endregion

        #region IOutlookSyncWorker Members

        /// <summary>
        /// Per-kind caches keyed by sync Guid, filled by SyncItemsFull and UpdateItems. An entry
        /// holds the processor info and, while awake, a live COM item. DisposeOutlookItemsCache
        /// empties them when a caller passes useCache=false.
        /// </summary>
        Dictionary<Guid, InfoWithItem<OutlookContactInfoProcessor, _ContactItem>> contactCache = new Dictionary<Guid, InfoWithItem<OutlookContactInfoProcessor, _ContactItem>>();
        Dictionary<Guid, InfoWithItem<OutlookTaskInfoProcessor, _TaskItem>> taskCache = new Dictionary<Guid, InfoWithItem<OutlookTaskInfoProcessor, _TaskItem>>();
        Dictionary<Guid, InfoWithItem<OutlookAppointmentInfoProcessor, _AppointmentItem>> appointmentCache = new Dictionary<Guid, InfoWithItem<OutlookAppointmentInfoProcessor, _AppointmentItem>>();
        /// <summary>
        /// Static, so one failed Redemption session turns Redemption off for every later strategy
        /// in this process. The UseOutlookRedemption debug option, when present, sets it again on
        /// each strategy request.
        /// </summary>
        static bool useRedemption = true;

        public OutlookWorker()
        {
        }

        /// <summary>
        /// A non-null comHost replaces the static application object for every instance and marks
        /// it external, so routine releases keep it.
        /// </summary>
        public OutlookWorker(object comHost)
            : this()
        {
            if (comHost != null)
            {
                outlookApp = comHost;
                outlookAppIsExternal = true;
            }
        }

        /// <summary>
        /// Raised by CloseConnection and CloseConnectionWorker; ending the process is left to the
        /// subscriber.
        /// </summary>
        public event EventHandler TerminateRequested;
        public void OpenConnection()
        {
        }

        /// <summary>
        /// Stores the connection info of the current session
        /// </summary>
        public void OpenConnection2(ClarityConnectionInfo connectionInfo)
        {
            if (connectionInfo == null) throw new ArgumentNullException("connectionInfo");
            currentConnectionInfo = connectionInfo;
            OpenConnection();
        }
        /// <summary>
        /// The delegate is copied to a local before the null check for the same race reason as
        /// ShowConfigure.
        /// </summary>
        public void CloseConnection()
        {
            EventHandler eh = TerminateRequested;
            if (eh != null)
                eh(this, EventArgs.Empty);
        }

        public void CloseConnectionWorker()
        {
            CloseConnection();
        }

        /// <summary>
        /// Optionally waits for the configured delay, forces finalization of released COM wrappers,
        /// triggers Outlook's send/receive when a namespace is given, then asks Redemption's
        /// MAPIUtils to deliver pending mail.
        /// </summary>
        private void DeliverNowInternal(object outlookNamespace)
        {
            var settings = SendEmailSettings.Load() ?? new SendEmailSettings();
            var dt = TimeSpan.FromMilliseconds(settings.WaitMillisecondsBeforeSendReceive);
            // Only delays above zero and under one minute are honoured. Anything else is logged
            // once as a warning, and the wait below does not happen.
            if (dt > TimeSpan.Zero && dt < TimeSpan.FromMinutes(1))
            {
                LogService.LogInformation("Configured delay in DeliverNowInternal: {0:#,##0}ms", dt.TotalMilliseconds);
            }
            else
            {
                LogService.LogWarningOnce(string.Format("Instruction to sleep {0:#,##0}ms before invoking Redemption.MAPIUtils::DeliverNow ignored: should be positive but less than 1 minute", dt.TotalMilliseconds));
            }

            // The deadline is fixed before the GC work, so the time spent collecting counts
            // against the delay. Example: 2,000 ms configured with 300 ms spent in GC leaves about
            // 1,700 ms of sleep.
            var alarm = DateTime.Now.Add(dt);

            // Collecting and running finalizers lets runtime callable wrappers that are no longer
            // referenced release their COM objects before delivery is triggered.
            GC.Collect();
            GC.WaitForPendingFinalizers();

            // Recomputing the remainder keeps the sleep in range. A 90-second setting leaves a
            // remainder of about 90 s, fails the under-one-minute test, and so causes no sleep.
            dt = alarm.Subtract(DateTime.Now);
            if (dt > TimeSpan.Zero && dt < TimeSpan.FromMinutes(1))
            {
                System.Threading.Thread.Sleep(dt);
            }
            // DeliverNow passes null, so only the MAPIUtils delivery runs. SendEmailContacts
            // passes the Outlook session and gets SendAndReceive as well.
            if (outlookNamespace != null)
            {
                RunMethod(outlookNamespace, "SendAndReceive", true);
            }
            // The MAPIUtils object is released in finally, even when DeliverNow throws. The
            // exception still reaches the caller.
            Redemption.IMAPIUtils mapiUtils = Redemption.RedemptionLoader.new_MAPIUtils();
            try
            {
                mapiUtils.DeliverNow(0, 0);
                LogService.LogInformation("DeliverNow executed successfully");
            }
            finally
            {
                Marshal.ReleaseComObject(mapiUtils);
            }
        }
        /// <summary>
        /// Failures are logged once as a warning and not thrown to the service client.
        /// </summary>
        [STAOperationBehavior]
        public void DeliverNow()
        {
            try
            {
                DeliverNowInternal(null);
            }
            catch (Exception ex)
            {
                LogService.LogWarningOnce("Unable to invoke Redemption.MAPIUtils::DeliverNow(0, 0). Error is: " + ex.Message);
            }
        }
        /// <summary>
        /// When no application object is held yet, this only checks that the Outlook ProgID is
        /// registered; it does not start or attach to Outlook. The same two flags are returned each
        /// time it does not throw.
        /// </summary>
        public AvailableFunctionality GetAvailableFunctionality()
        {
            if (outlookApp == null)
            {
                var outlookType = Marshal.GetTypeFromProgID("Outlook.Application");
                if (outlookType == null) throw new InvalidOperationException("Outlook application not found");
            }
            return AvailableFunctionality.Outlook | AvailableFunctionality.PartialGetItems;
        }

        /// <summary>
        /// Succeeds whenever the Outlook ProgID resolves; it does not check for a running Outlook
        /// process. Exceptions are logged and rethrown to the client.
        /// </summary>
        public bool IsRunning()
        {
            LogService.LogInformation("IsRunning call received");
            try
            {
                var outlookType = Marshal.GetTypeFromProgID("Outlook.Application");
                if (outlookType == null) throw new InvalidOperationException("Outlook application not found");
                OpenConnection();
                return true;
            }
            catch (Exception ex)
            {
                LogService.Log(ex, "Exception during IsRunning call");
                throw;
            }
        }

        public bool NeedsFileBytes()
        {
            return false;
        }

        #endregion

        #region ISendMailSimplex Members

        /// <summary>
        /// Because FirstOrDefault stops the iterator after one value, only the preferred strategy
        /// is created: Redemption when it opens, otherwise the inline session.
        /// </summary>
        public static ISendMailStrategy CreateMailStrategy()
        {
            return CreateAllSupportedMailStrategies(true, true).FirstOrDefault();
        }

        /// <summary>
        /// ToArray creates every strategy at once (Redemption when allowed and working, then the
        /// inline session), and MailStrategies takes ownership of them.
        /// </summary>
        public static MailStrategies CreateMailStrategies(bool allowThirdParties)
            => new MailStrategies(CreateAllSupportedMailStrategies(false, allowThirdParties).ToArray());
        /// <summary>
        /// Owns a fixed array of strategies, keeps their order, and disposes each one with itself.
        /// Callers iterate Values to try strategies in preference order.
        /// </summary>
        public sealed class MailStrategies : IDisposable
        {
            private readonly ISendMailStrategy[] values;
            public MailStrategies(ISendMailStrategy[] strategies)
            {
                values = strategies;
            }

            public void Dispose()
            {
                foreach (var i in values)
                {
                    i.Dispose();
                }
            }
            public IEnumerable<ISendMailStrategy> Values => values;
        }
        /// <summary>
        /// An iterator: the debug option read, EnsureOutlookApp and every strategy Init run only as
        /// the caller enumerates. Each strategy it yields must be disposed by the caller.
        /// </summary>
        public static IEnumerable<ISendMailStrategy> CreateAllSupportedMailStrategies(bool firstOnly, bool allowThirdParties)
        {
            try
            {
                // Debug option errors are ignored, and the last useRedemption value stays in
                // force.
                bool? b = GCF.DebugOptions.GetBitDebugOption("UseOutlookRedemption");
                if (b.HasValue)
                {
                    useRedemption = b.Value;
                }
            }
            catch
            {
            }
            EnsureOutlookApp();
            ISendMailStrategy thirdParty = null;
            try
            {
                // A failed Redemption Init is logged and clears the static useRedemption flag. The
                // inline session below is then yielded even when firstOnly is true.
                if (useRedemption && allowThirdParties)
                {
                    var redemptionStrategy = new SendMailStrategyRedemption();
                    redemptionStrategy.Init(GetMapiSession());
                    thirdParty = redemptionStrategy;
                }
            }
            catch (Exception ex)
            {
                LogService.Log(ex, "Failed to open Redemption session");
                useRedemption = false;
            }
            if (thirdParty != null)
            {
                OnStrategyCreated(thirdParty);
                yield return thirdParty;
            }
            // Example: firstOnly=true with Redemption working yields only Redemption;
            // firstOnly=false yields Redemption and then the inline session.
            if (!firstOnly || thirdParty == null)
            {
                var inlineStrategy = new SendMailStrategyInlineSession();
                inlineStrategy.Init(GetMapiSession());
                OnStrategyCreated(inlineStrategy);
                yield return inlineStrategy;
            }
        }

        /// <summary>
        /// Types already logged, so "Using strategy" appears once per strategy type per process.
        /// </summary>
        static HashSet<Type> createdStrategies = new HashSet<Type>();
        /// <summary>
        /// Every strategy gets the current shared application object before use; this must run
        /// after EnsureOutlookApp.
        /// </summary>
        private static void OnStrategyCreated(ISendMailStrategy strategy)
        {
            strategy.OutlookApp = outlookApp;
            NotifyStrategyCreated(strategy);
        }
        private static void NotifyStrategyCreated(object strategy)
        {
            if (strategy != null)
            {
                var classType = strategy.GetType();
                if (createdStrategies.Add(classType))
                {
                    LogService.LogInformation("Using strategy {0}", classType.FullName);
                }
            }
        }
        /// <summary>
        /// Returns the MAPI namespace's MAPIOBJECT for strategy Init. The namespace wrapper is
        /// released here, and the session object is left to the caller.
        /// </summary>
        private static object GetMapiSession()
        {
            var ns = RunMethod(outlookApp, "GetNamespace", "MAPI");
            object pSession = null;

            if (ns != null)
            {
                pSession = GetProperty(ns, "MAPIOBJECT");
                Marshal.ReleaseComObject(ns);
            }
            return pSession;
        }
        /// <summary>
        /// Send a MeetingRequest based on the MeetingRequest request object.
        /// Uses Outlook to create a Meeting Request
        /// </summary>
        /// <param name="rawMeeting"></param>
        [STAOperationBehavior]
        public void SendMeetingRequest(MeetingRequest rawMeeting)
        {
            // Like DisplayMeetingRequest, this calls EnsureOutlookApp before creating the
            // session. Every failure is shown to the user and nothing is thrown to the
            // caller. A MailClass other than the two handled below sends nothing.
            var meetingChecked = new MeetingRequestProcessor(rawMeeting);
            try
            {
                SendEmailSettings settings = SendEmailSettings.Load();
                // The Lotus Notes setting turns into an exception here, which the outer catch
                // shows to the user.
                if (settings != null && settings.UseLotusNotes)
                {
                    throw new Exception("Problem: should have called LotusNotes worker");
                }

                EnsureOutlookApp();
                using (SendMailStrategyInlineSession inlineSession = new SendMailStrategyInlineSession())
                {
                    inlineSession.Init(GetMapiSession());
                    OnStrategyCreated(inlineSession);
                    object meetingToSend = null;
                    bool hasMeetingClass = false;

                    try
                    {
                        // Strategies are created with the final argument true, which both creation
                        // calls here share.
                        switch (meetingChecked.MailClass)
                        {
                            case MailClass.MeetingRequest:
                                hasMeetingClass = true;
                                meetingToSend = inlineSession.CreateMeeting(meetingChecked, true);
                                break;
                            case MailClass.TaskRequest:
                                meetingToSend = inlineSession.CreateTaskRequest(meetingChecked, true);
                                break;
                        }
                    }
                    catch (COMException exCom)
                    {
                        // Only the generic COM failure HRESULT (E_FAIL) starts the fallbacks. A
                        // task request is retried as a meeting, and if that also gives nothing,
                        // the request goes out as a plain mail. Other COM errors are rethrown to
                        // the outer catch.
                        if (exCom.ErrorCode == unchecked((int)0x80004005))
                        {
                            LogService.Log(exCom, string.Format("Unable to send {0}", meetingChecked.MailClass));
                            if (!hasMeetingClass)
                            {
                                //maybe works if send as appointment
                                try
                                {
                                    meetingToSend = inlineSession.CreateMeeting(meetingChecked, true);
                                }
                                catch
                                {
                                }
                            }
                            // Also reached when the meeting itself failed, so a meeting request
                            // falls straight back to plain mail.
                            if (meetingToSend == null)
                            {
                                //last chance
                                meetingToSend = inlineSession.SendAsMail(meetingChecked);
                            }
                        }
                        else
                        {
                            throw;
                        }
                    }
                    finally
                    {
                        if (meetingToSend != null)
                        {
                            Marshal.ReleaseComObject(meetingToSend);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                LogService.ShowEx(ex, "");
            }
        }
        [STAOperationBehavior]
        public string DisplayMeetingRequest(MeetingRequest rawMeeting, bool autoSave, bool modal)
        {
            var meetingChecked = new MeetingRequestProcessor(rawMeeting);
            // Stays null unless autoSave is set and the save yields an EntryID. It is also what is
            // returned after a shown error.
            string entryId = null;
            try
            {
                EnsureOutlookApp();
                using (SendMailStrategyInlineSession inlineSession = new SendMailStrategyInlineSession())
                {
                    inlineSession.Init(GetMapiSession());
                    OnStrategyCreated(inlineSession);
                    var meeting = inlineSession.CreateMeeting(meetingChecked, false);
                    if (meeting != null)
                    {
                        // Saving first gives the new meeting an EntryID that the caller can store.
                        // Without autoSave no ID is returned.
                        if (autoSave)
                        {
                            inlineSession.Save(meeting);
                            entryId = ComHelper.GetProperty(meeting, "EntryID") as string;
                        }
                        // The callback both displays and releases the meeting. Whichever path runs
                        // it below, the meeting is released after Display; a failure shows the
                        // error dialog instead.
                        SendOrPostCallback s = (object obj) =>
                        {
                            try
                            {
                                ComHelper.RunMethod(obj, "Display", modal);
                                Marshal.ReleaseComObject(obj);
                            }
                            catch (Exception ex)
                            {
                                ShowUnableDisplayRequest(ex);
                            }
                        };
                        var sctxt = SynchronizationContext.Current;
                        // A modal display is posted to the current synchronization context, so
                        // this method returns the EntryID before the user closes the window.
                        // Without a context a modal display blocks here until the window closes.
                        if (modal && sctxt != null)
                        {
                            sctxt.Post(s, meeting);
                        }
                        else
                        {
                            s(meeting);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ShowUnableDisplayRequest(ex);
            }
            return entryId;
        }
        /// <summary>
        /// Logs and shows the exception, then shows a message box telling the user to start
        /// Outlook.
        /// </summary>
        private static void ShowUnableDisplayRequest(Exception ex)
        {
            LogService.ShowEx(ex, "");
            string errorDescr = string.Format("Unable to display meeting request. Please make sure Outlook has been started; best to have Outlook plugin installed. \r\n\r\nError:{0}.\r\nError logs may contain more information", ex.Message);
            MessageBox.Show(errorDescr, "Wellabex error: Display Meeting Request", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        [STAOperationBehavior]
        public WellaBex.Integration.Outlook.OutlookSync.DataContracts.SendEmailResponse[] SendEmailContacts(WellaBex.Integration.Outlook.OutlookSync.DataContracts.EmailContact[] contacts, TimeSpan waitAfterSend, TimeSpan waitAfterFailure)
        {
            WellaBex.Integration.Outlook.OutlookSync.DataContracts.SendEmailResponse[] res = null;
            SendEmailSettings settings;
            try
            {
                settings = SendEmailSettings.Load();
                // Positive configured waits override the arguments. A Lotus Notes setting throws,
                // the catch below discards the settings, and the defaults are used, but waits
                // already copied into the arguments stay in effect.
                if (settings != null)
                {
                    if (settings.WaitMillisecondsAfterFailure > 0)
                    {
                        waitAfterFailure = TimeSpan.FromMilliseconds(settings.WaitMillisecondsAfterFailure);
                    }
                    if (settings.WaitMillisecondsAfterSend > 0)
                    {
                        waitAfterSend = TimeSpan.FromMilliseconds(settings.WaitMillisecondsAfterSend);
                    }
                    if (settings.UseLotusNotes)
                    {
                        throw new Exception("Problem: should have called LotusNotes worker");
                    }
                }
            }
            catch
            {
                settings = null;
            }
            // A load failure or missing settings leaves a default SendEmailSettings, so later code
            // never sees null.
            if (settings == null)
            {
                settings = new SendEmailSettings();
            }
            LogService.LogInformation("Received request to email {0} contacts", contacts.Length);
            try
            {
                EmailManager emailman = new EmailManager();
                try
                {
                    IOutlookWorkerCallback callbackChannel = null;
                    try
                    {

                        // With a WCF duplex context the client is told that a long operation
                        // starts. Any failure there leaves a null callback, which is passed to
                        // SendMessages as is.
                        if (OperationContext.Current != null)
                        {
                            LogService.Log("IWorkerCallback::BeginLongOperation starting");
                            callbackChannel = OperationContext.Current.GetCallbackChannel<IOutlookWorkerCallback>();
                            if (callbackChannel != null)
                            {
                                callbackChannel.BeginLongOperation();
                            }
                        }
                    }
                    catch
                    {
                        callbackChannel = null;
                    }
                    finally
                    {
                        LogService.Log("IWorkingCallback operation finished");
                    }
                    EnsureOutlookApp();
                    try
                    {
                        LogService.Log("Connecting Secman to Outlook");
                        emailman.Connect(outlookApp);
                        LogService.Log("Connecting Secman to Outlook - complete");
                    }
                    catch (Exception ex)
                    {
                        LogService.LogWarningOnce(string.Format("Unable to connect secman to Outlook: {0}", ex.Message));
                    }
                    // The session is taken before ReleaseOutlookApp so it outlives the application
                    // reference and can be handed to DeliverNowInternal afterwards.
                    object session = GetProperty(outlookApp, "Session");
                    using (ISendMailStrategy tx = CreateMailStrategy())
                    {
                        // CreateMailStrategy supplies the preferred single strategy (Redemption
                        // when it works), which is disposed right after sending.
                        res = tx.SendMessages(settings, outlookApp, session, contacts, waitAfterSend, waitAfterFailure, callbackChannel);
                    }
                    // Drops the shared application object unless a host supplied it; the session
                    // obtained above is still held.
                    ReleaseOutlookApp();

                    // This wait happens here, and DeliverNowInternal then reloads the same setting
                    // and applies its own delay logic.
                    if (settings != null && settings.WaitMillisecondsBeforeSendReceive > 0)
                    {
                        LogService.LogInformation("Sleeping {0:#,##0} ms before calling     DeliverNow\r\n",
                                    settings.WaitMillisecondsBeforeSendReceive);
                        Thread.Sleep(settings.WaitMillisecondsBeforeSendReceive);
                    }
                    try
                    {
                        // Delivery problems are logged once as warnings and do not fail the send,
                        // whose responses are still returned.
                        DeliverNowInternal(session);
                    }
                    catch (Exception ex)
                    {
                        LogService.LogWarningOnce(string.Format("Unable to run Redemption.MAPIUtils::DeliverNow : {0}", ex.Message));
                    }
                    Marshal.ReleaseComObject(session);
                    return res;
                }
                finally
                {
                    emailman.Dispose();
                }
            }
            catch (Exception ex)
            {
                LogService.ShowEx(ex);
                throw;
            }
        }

        #endregion

        #region IOutlookWorkerSimplex Members

        [STAOperationBehavior]
        public WellaBex.Integration.Outlook.OutlookSync.DataContracts.GetSelectedEmailsResponse[] GetSelectedEmails()
        {
            return GetSelectedEmails2(null, null, false);
        }
        /// <summary>
        /// Lazy: the explorer's selection is read when enumeration starts, and each selected item
        /// is returned unreleased for the caller to release.
        /// </summary>
        private IEnumerable<object> GetSelectedItems()
        {
            object ActiveExplorer = RunMethod(outlookApp, "ActiveExplorer");
            object selection = GetProperty(ActiveExplorer, "Selection");
            Marshal.ReleaseComObject(ActiveExplorer);

            // Outlook collections are 1-based, so items 1..Count are read. The selection object is
            // released only after the caller finishes enumerating.
            int selectionCount = (int)GetProperty(selection, "Count");
            for (int j = 1; j <= selectionCount; j++)
            {
                object mailItem = RunMethod(selection, "Item", j);
                yield return mailItem;
            }
            Marshal.ReleaseComObject(selection);
        }
        /// <summary>
        /// Lazy and one-for-one: every requested ID yields a pair. The Value is null when
        /// GetItemFromID throws, and the namespace is released once enumeration completes.
        /// </summary>
        private IEnumerable<KeyValuePair<OutlookItemId, object>> GetItemsByEntries(OutlookItemId[] entryIDs)
        {
            object ns = RunMethod(outlookApp, "GetNamespace", "MAPI");
            foreach (var i in entryIDs)
            {
                object obj;
                try
                {
                    obj = RunMethod(ns, "GetItemFromID", i.EntryId, i.StoreId);
                }
                catch
                {
                    obj = null;
                }
                yield return new KeyValuePair<OutlookItemId, object>(i, obj);
            }
            Marshal.ReleaseComObject(ns);
        }
        /// <summary>
        /// Builds the info without writing a .msg file or taking attachments out, because no temp
        /// root is given.
        /// </summary>
        public static GetSelectedEmailsResponse GetEmailInfoFromComObject(object mailItem)
        {
            int noIDNeeded = 0;
            return GetEmailInfoFromComObject(mailItem, null, ref noIDNeeded, false);
        }
        /// <summary>
        /// Only mail items (Class 43) are read; any other item returns an info whose ValidEmail is
        /// unset. folderID is passed by reference, so successive calls keep picking new numbered
        /// subfolders.
        /// </summary>
        public static GetSelectedEmailsResponse GetEmailInfoFromComObject(object mailItem, string tempPathRoot, ref int folderID, bool separateAttachments)
        {
            var info = new GetSelectedEmailsResponse();
            int clazz = (int)GetProperty(mailItem, "Class");
            if (clazz == 43)//olMail
            {
                info.ValidEmail = true;
                using (ISendMailStrategy toMapiName = CreateMailStrategy())
                using (IMailWrapper upgradedMail = toMapiName.WrapMail(mailItem, MailClass.MailItem))
                {
                    info.Subject = upgradedMail.Subject;
                    info.Body = upgradedMail.Body;
                    info.SentOn = upgradedMail.SentOn;
                    if (!string.IsNullOrEmpty(tempPathRoot) && Directory.Exists(tempPathRoot))
                    {
                        string target;
                        // Example: with subfolders "1" and "2" already present and folderID 0, the
                        // loop tries 1, then 2, creates "3", and leaves folderID at 3 for the next
                        // call.
                        do
                        {
                            folderID++;
                            target = Path.Combine(tempPathRoot, folderID.ToString());
                        }
                        while (Directory.Exists(target));
                        Directory.CreateDirectory(target);
                        info.MessagePath = Path.Combine(target, "email.msg");
                        // With separateAttachments the strategy saves the message without
                        // attachments and returns the saved attachment paths. A failure is logged
                        // and the fallback below runs.
                        if (separateAttachments)
                        {
                            try
                            {
                                info.Attachments = toMapiName.StripAttachmentsAndSave(mailItem, info.MessagePath, target);
                            }
                            catch (Exception ex)
                            {
                                LogService.Log(ex, "Unable to strip attachments");
                            }
                        }
                        // The fallback saves the whole message with its attachments and reports no
                        // separate files.
                        if (info.Attachments == null)
                        {
                            info.Attachments = new string[0];
                            upgradedMail.SaveTo(info.MessagePath);
                        }
                    }
                    try
                    {
                        info.From = upgradedMail.From;
                    }
                    catch
                    {
                    }
                    object userProps = GetProperty(mailItem, "UserProperties");

                    string to = null;
                    try
                    {
                        object concecreteProp = RunMethod(userProps, "Item", PROP_FILE_TO_CS_AS);
                        if (concecreteProp != null)
                        {
                            try
                            {
                                to = Convert.ToString(GetProperty(concecreteProp, "Value"));
                            }
                            catch
                            {
                            }
                            Marshal.ReleaseComObject(concecreteProp);
                            var parts = to.Split(new[] { '\r' }, 2);
                            if (parts.Length == 2)
                            {
                                to = parts[0];
                                info.Tag = parts[1];
                            }
                        }
                    }
                    catch
                    {
                    }
                    Marshal.ReleaseComObject(userProps);
                    try
                    {
                        List<EmailRecipientInfo> recipients;
                        using (IRecipientsWrapper tesRpd = upgradedMail.GetRecipients())
                        {
                            // Matching is case-insensitive on Email or Name. Example: [A, B, C]
                            // where C matches gives [C, A, B]. When nothing matches, a new
                            // recipient with Email and Name both set to the filed-to value is put
                            // first.
                            recipients = tesRpd.CollectRecipients();
                        }
                        //the filed-to recipient must be the first one:
                        if (!string.IsNullOrEmpty(to))
                        {
                            for (int i = 0; i < recipients.Count; i++)
                            {
                                var recipient = recipients[i];
                                if (string.Equals(recipient.Email, to, StringComparison.CurrentCultureIgnoreCase) ||
                                    string.Equals(recipient.Name, to, StringComparison.CurrentCultureIgnoreCase))
                                {
                                    //target is ok!
                                    to = null;
                                    // A match already at position 0 is left in place.
                                    if (i > 0 && recipients.Count > 1)
                                    {
                                        recipients.RemoveAt(i);
                                        recipients.Insert(0, recipient);
                                    }
                                    break;
                                }
                            }
                            if (!string.IsNullOrEmpty(to))
                            {
                                var recipient = new EmailRecipientInfo();
                                recipient.Email = to;
                                recipient.Name = to;
                                if (recipients.Count > 0)
                                {
                                    recipients.Insert(0, recipient); //put at first place
                                }
                                else recipients.Add(recipient);
                            }
                        }
                        info.ToCcBcc = recipients.ToArray();
                    }
                    catch
                    {
                    }
                    try
                    {
                        info.IsInbound = upgradedMail.IsInbound;
                    }
                    catch
                    {
                    }
                    // EntryID and StoreID are read last so the returned ItemId can later be
                    // resolved by GetItemsByEntries or MarkItems.
                    info.ItemId = new OutlookItemId
                    {
                        EntryId = (string)GetProperty(mailItem, "EntryID"),
                        StoreId = (string)ComHelper.GetProperty(mailItem, "StoreID", true)
                    };
                }
            }
            return info;
        }
        public static bool IsValidEmailAddress(string address)
        {
            //addresses containing '/' or '=' (X.400/Exchange style) are not valid target emails; using them the email is not sent
            return address != null && address.IndexOfAny(new[] { '/', '=' }) < 0;
        }
        /// <summary>
        /// Organizer exclusion is switched on only when the item reports that the current user
        /// organized it. Any failure to read ResponseStatus leaves it off. The Recipients
        /// collection is released even if collection throws.
        /// </summary>
        public static List<EmailRecipientInfo> CollectRecipients(object comItem, bool tryRedemption)
        {
            object obj = GetProperty(comItem, "Recipients");
            bool isExchangeMeeting = false;
            try
            {
                //for a meeting organized by the current user the organizer has to be excluded
                isExchangeMeeting = (int)ComHelper.GetProperty(comItem, "ResponseStatus") == (int)olResponseStatus.olResponseOrganized;
            }
            catch
            {
            }
            try
            {

                return CollectRecipientsFromComRecipients(isExchangeMeeting, obj, tryRedemption);
            }
            finally
            {

                Marshal.ReleaseComObject(obj);
            }
        }
        /// <summary>
        /// Reads every recipient's address and name. It tries to replace non-SMTP addresses with
        /// the SMTP address and handles the organizer as excludeOrganizer asks. Each recipient COM
        /// object is released after it is read.
        /// </summary>
        public static List<EmailRecipientInfo> CollectRecipientsFromComRecipients(bool excludeOrganizer, object recipients, bool tryRedemption)
        {

            var result = new List<EmailRecipientInfo>();
            EmailRecipientInfo organizerNative = null;
            int count = (int)GetProperty(recipients, "Count");
            for (int j = 1; j <= count; j++)
            {
                object comRec = RunMethod(recipients, "Item", j);
                EmailRecipientInfo rec = new EmailRecipientInfo();
                rec.Email = (string)GetProperty(comRec, "Address");
                rec.Name = (string)GetProperty(comRec, "Name");

                //a malformed address is not verified until the item is saved or sent, so try to resolve the SMTP address
                if (!IsValidEmailAddress(rec.Email))
                {
                    // Works only when the recipient object is itself a Redemption safe recipient
                    // or RDO recipient. A plain Outlook recipient keeps its original address, and
                    // lookup failures are ignored.
                    if (tryRedemption)
                    {
                        try
                        {
                            var safeRecipient = comRec as Redemption.ISafeRecipient;
                            if (safeRecipient != null)
                            {
                                var ade = safeRecipient.AddressEntry;
                                if (ade != null)
                                {
                                    rec.Email = ade.SMTPAddress;
                                    Marshal.ReleaseComObject(ade);
                                }
                            }
                            else
                            {
                                var rdoRecipient = comRec as Redemption.RDORecipient;
                                if (rdoRecipient != null)
                                {
                                    var ade = rdoRecipient.AddressEntry;
                                    if (ade != null)
                                    {
                                        rec.Email = ade.SMTPAddress;
                                        Marshal.ReleaseComObject(ade);
                                    }
                                }
                            }
                        }
                        catch
                        {
                        }
                    }
                }

                bool ignoreCurrent = false;
                // Without exclusion, the first organizer is held back and added last, so attendees
                // come first. A second organizer-type recipient is kept in its normal position.
                if ((int)GetProperty(comRec, "Type") == (int)OlMeetingRecipientType.olOrganizer)
                {
                    if (excludeOrganizer)
                    {
                        ignoreCurrent = true;
                    }
                    else if (organizerNative == null)
                    {
                        //organizer is added as the last one
                        organizerNative = rec;
                        ignoreCurrent = true;
                    }
                }
                if (!ignoreCurrent)
                {
                    // Some organizers are not marked by recipient type, so when excluding, the raw
                    // recipient flags are read as well: through Redemption indexers when possible,
                    // else through PropertyAccessor. Example: flags 3 contain the organizer bit 2,
                    // so the recipient is skipped.
                    if (excludeOrganizer)
                    {
                        try
                        {
                            int recipientFlags = 0;

                            var safeRecipient = comRec as Redemption.ISafeRecipient;
                            if (safeRecipient != null)
                            {
                                recipientFlags = (int)safeRecipient[PR_RECIPIENT_FLAGS];
                            }
                            else
                            {
                                var rdoRecipient = comRec as Redemption.IRDORecipient;
                                if (rdoRecipient != null)
                                {
                                    recipientFlags = (int)rdoRecipient[PR_RECIPIENT_FLAGS];
                                }
                                else
                                {
                                    var propertyAccessor = GetProperty(comRec, "PropertyAccessor");
                                    if (propertyAccessor != null)
                                    {
                                        recipientFlags = (int)ComHelper.RunMethod(propertyAccessor, "GetProperty", PR_RECIPIENT_FLAGS_TAG);
                                        Marshal.ReleaseComObject(propertyAccessor);
                                    }
                                }
                            }
                            ignoreCurrent = ((PrRecipientClass)recipientFlags).HasFlag(PrRecipientClass.recipOrganize);
                            if (ignoreCurrent)
                            {
                                Trace.WriteLine(string.Format("Skipping Organizer; email address: {0}", rec.Email));
                            }
                        }
                        catch
                        {
                        }
                    }
                }

                if (!ignoreCurrent)
                {
                    result.Add(rec);
                }
                Marshal.ReleaseComObject(comRec);
            }
            // The held-back organizer is added last.
            if (organizerNative != null)
            {
                result.Add(organizerNative);
            }
            return result;
        }
        /// <summary>
        /// Collects information about the selected emails or about the emails with the given IDs
        /// </summary>
        /// <param name="entryIds">IDs of the emails; null to use the current selection</param>
        /// <param name="tempPathRoot"></param>
        /// <param name="separateAttachments">True if attachments should be stripped and saved separately</param>
        /// <returns></returns>
        public GetSelectedEmailsResponse[] GetSelectedEmails2(OutlookItemId[] entryIds, string tempPathRoot, bool separateAttachments)
        {
            LogService.Log("GetSelectedEmails2 started");
            // Shared across all items of this call, so each message gets its own numbered
            // subfolder under tempPathRoot.
            int folderID = 0;
            try
            {
                var tmpList = new List<GetSelectedEmailsResponse>();
                using (var secMgr = new EmailManager())
                {
                    EnsureOutlookApp();
                    try
                    {
                        secMgr.Connect(outlookApp);
                    }
                    catch (Exception ex)
                    {
                        LogService.LogWarningOnce(string.Format("Unable to connect secman to Outlook: {0}", ex.Message));
                    }
                    // With entryIds, unresolved IDs are dropped silently, so the result can be
                    // shorter than the request and is not aligned with it by index.
                    IEnumerable<object> enm =
                            entryIds == null ? GetSelectedItems() :
                            GetItemsByEntries(entryIds).Where((p) => p.Value != null).Select((p) => p.Value);
                    foreach (var mailItem in enm)
                    {
                        tmpList.Add(GetEmailInfoFromComObject(mailItem, tempPathRoot, ref folderID, separateAttachments));
                        // Each item is released as soon as its info is built; the returned info
                        // holds only copied values and file paths.
                        Marshal.ReleaseComObject(mailItem);
                    }
                    try
                    {
                        secMgr.Disconnect(outlookApp);
                    }
                    catch (Exception ex)
                    {
                        LogService.LogWarningOnce(string.Format("Unable to disconnect secman from Outlook : {0}", ex.Message));
                    }
                    ReleaseOutlookApp();
                }
                LogService.Log(string.Format("GetSelectedEmails2 finished with {0} results", tmpList.Count));
                return tmpList.ToArray();
            }
            catch (Exception ex)
            {
                LogService.ShowEx(ex);
                throw;
            }
        }

        /// <summary>
        /// Walks a folder's Items with GetFirst/GetNext, and yields only items that pass the class
        /// filter, the validator and Import. A yielded item's COM object stays alive inside its
        /// InfoWithItem; every other item is released before moving on.
        /// </summary>
        private static IEnumerable<InfoWithItem<T, X>> GetItems<T, X>(object contactsItems, ISendMailStrategy strategy, ItemValidateDelegate itemValidate, SendEmailSettings settings, RequestObjectInfoRestrictionsProcessor restrictions, OutlookItemClass[] filterByClass, string[] userProperties, IList<Guid> ensureUniqueID, bool allowCreateNewObject)
            where T : OutlookItemBaseProcessor, new()
            where X : class
        {
            var item = RunMethod(contactsItems, "GetFirst");
            int idx = 0;
            while (item != null)
            {
                idx++;
                LogService.LogVerbose("Enumerated item {0:#,##0}", idx);
                // Cleared once the item is yielded, so ownership passes to the InfoWithItem and
                // the item is not released here.
                object toRelease = item;
                if (filterByClass == null || Array.IndexOf(filterByClass, (OutlookItemClass)GetProperty(item, "Class")) >= 0)
                {
                    // Without a validator, every item is imported in full. A MustSkip result drops
                    // the item before Import; other results are passed to Import.
                    ItemValidateResult validateResult = itemValidate == null ? ItemValidateResult.CanImportAll : itemValidate(item, settings, restrictions);

                    if (validateResult != ItemValidateResult.MustSkip)
                    {
                        T info = new T();
                        bool importSuccess;
                        try
                        {
                            importSuccess = OutlookItemBaseProcessor.Import<T, X>(info, strategy, item, userProperties,
                            ensureUniqueID, allowCreateNewObject, validateResult);
                        }
                        catch
                        {
                            importSuccess = false;
                        }
                        if (importSuccess)
                        {
                            // Import failures, thrown or returned, are treated alike: the item is
                            // released and enumeration goes on.
                            yield return new InfoWithItem<T, X>(info, item);
                            toRelease = null;
                        }
                    }

                }
                if (toRelease != null)
                {
                    ComHelper.Release(toRelease);
                }
                item = RunMethod(contactsItems, "GetNext");
            }
        }
        /// <summary>
        /// Counts awake entries (entries holding a live COM item) across all three caches and stops
        /// early. Example: maxCount 3 returns false as soon as the third awake entry is found.
        /// </summary>
        bool IsOpenObjectsBelow(int maxCount)
        {
            int cnt = 0;
            foreach (var ce in contactCache.Values)
            {
                if (ce.IsAwake)
                {
                    cnt++;
                    if (cnt >= maxCount) return false;
                }
            }
            foreach (var ce in taskCache.Values)
            {
                if (ce.IsAwake)
                {
                    cnt++;
                    if (cnt >= maxCount) return false;
                }
            }
            foreach (var ce in appointmentCache.Values)
            {
                if (ce.IsAwake)
                {
                    cnt++;
                    if (cnt >= maxCount) return false;
                }
            }

            return true;
        }
        /// <summary>
        /// Releases every cached COM item, empties all three caches, then drops the shared
        /// application object unless a host supplied it.
        /// </summary>
        public void DisposeOutlookItemsCache()
        {

            foreach (var ce in contactCache.Values)
            {
                ce.Dispose();
            }
            contactCache.Clear();
            foreach (var ce in taskCache.Values)
            {
                ce.Dispose();
            }
            taskCache.Clear();
            foreach (var ce in appointmentCache.Values)
            {
                ce.Dispose();
            }
            appointmentCache.Clear();
            ReleaseOutlookApp();
        }
        /// <summary>
        /// Returns the shared object without taking ownership; a later ReleaseOutlookApp can
        /// release it under the caller.
        /// </summary>
        public static object GetOutlookApp()
        {
            EnsureOutlookApp();
            return outlookApp;
        }
        /// <summary>
        /// A held object that no longer returns a Version is released, even if a host supplied it.
        /// A new one is then looked up in the running object table, and if none is found and the
        /// ProgID is registered, Outlook is created.
        /// </summary>
        private static void EnsureOutlookApp()
        {
            if (outlookApp != null)
            {
                string versionTest;
                try
                {
                    versionTest = (string)GetProperty(outlookApp, "Version");
                }
                catch
                {
                    versionTest = null;
                }
                if (string.IsNullOrEmpty(versionTest))
                {
                    //object is not COM object anymore!?
                    LogService.Log("call to Version property of Outlook application failed, releasing object");
                    // outlookAppIsExternal as forceRelease means a non-external object is released
                    // anyway, and an external one is released too. The check therefore drops every
                    // object that has stopped answering.
                    ReleaseOutlookApp(outlookAppIsExternal);
                }
            }
            if (outlookApp == null)
            {
                LogService.Log("Querying ROT for Outlook.Application");
                string[] associatedNames = new[] { "Outlook.Application", "Outlook.Application.14", "Outlook.Application.12", "Outlook.Application.11" };

                try
                {
                    // One try surrounds the loop, so the first name whose GetActiveObject throws
                    // ends the whole scan.
                    foreach (var n in associatedNames)
                    {
                        outlookApp = Marshal.GetActiveObject(n);
                        if (outlookApp != null)
                        {
                            break;
                        }
                    }
                }
                catch
                {
                    //ignore
                }

                if (outlookApp == null)
                {
                    LogService.Log("Getting type of Outlook.Application");
                    Type outlookType = null;
                    foreach (var n in associatedNames)
                    {
                        outlookType = Marshal.GetTypeFromProgID(n);
                        if (outlookType != null)
                        {
                            break;
                        }
                    }
                    // No registered ProgID among the names means Outlook is not installed; this is
                    // reported before anything is created.
                    if (outlookType == null) throw new InvalidOperationException("Outlook application not found");
                    try
                    {
                        LogService.Log("Getting active object of Outlook.Application");
                        // Attaching to a running instance is tried once more before a new instance
                        // is created with the type found above. A failure to create is wrapped in
                        // an InvalidOperationException with an inner exception.
                        outlookApp = Marshal.GetActiveObject("Outlook.Application");
                    }
                    catch
                    {
                        try
                        {
                            LogService.Log("Creating instance of Outlook application");
                            outlookApp = Activator.CreateInstance(outlookType);
                        }
                        catch (Exception ex)
                        {
                            throw new InvalidOperationException("Cannot get handle of Outlook; you might need to reinstall Microsoft Office.", ex);
                        }
                    }
                }

                LogService.Log("Handle to Outlook application has been found");
            }
        }
        /// <summary>
        /// These wrappers only forward to ComHelper so the late-bound calls in this class stay
        /// short.
        /// </summary>
        private static object RunMethod(object obj, string methodName)
        {
            return ComHelper.RunMethod(obj, methodName);
        }
        private static object RunMethod(object obj, string methodName, params object[] pars)
        {
            return ComHelper.RunMethod(obj, methodName, pars);
        }
        private static void SetProperty(object obj, string propName, object value)
        {
            ComHelper.SetProperty(obj, propName, value);
        }
        private static object GetProperty(object obj, string propName)
        {
            return ComHelper.GetProperty(obj, propName);
        }

        /// <summary>
        /// Reads typed values from a COM item by property name. A null string becomes "".
        /// </summary>
        struct ItemHelper
        {
            private object ComObject;
            public ItemHelper(object obj)
            {
                ComObject = obj;
            }
            public void Get(out string prop, string name)
            {
                prop = (string)GetProperty(ComObject, name) ?? "";
            }
            public void Get(out NullableDate prop, string name)
            {
                // Years beyond 3000 become a set-but-empty date; other dates give
                // default(NullableDate).
                if (((DateTime)GetProperty(ComObject, name)).Year > 3000)
                {
                    prop = new NullableDate { DateTime = null, Set = true };
                }
                else
                {
                    prop = default(NullableDate);
                }
            }
        }

        /// <summary>
        /// Replaces items with a restricted view and releases the original collection, so the
        /// caller's reference must not be used after this call. DateMinUtc and DateMaxUtc must both
        /// have values.
        /// </summary>
        private static void Restrict(ref object items, string fieldName, RequestObjectInfoRestrictions restrictions)
        {
            object next;
            // Both bounds are converted to local time and written in the short date format of the
            // current culture. The result looks like "([DueDate] >= '<min>' AND [DueDate] <=
            // '<max>')", with both ends inclusive.
            var restrictionParams = string.Format("([{2}] >= '{0:d}' AND [{2}] <= '{1:d}')", restrictions.DateMinUtc.Value.ToLocalTime(), restrictions.DateMaxUtc.Value.ToLocalTime(), fieldName);
            try
            {
                // Reflection is tried first; when it throws or returns null, ComHelper is tried
                // with the same filter.
                next = items.GetType().InvokeMember("Restrict", BindingFlags.InvokeMethod, Type.DefaultBinder, items, new object[1] { restrictionParams });
            }
            catch
            {
                next = null;
            }
            if (next == null)
            {
                next = RunMethod(items, "Restrict", restrictionParams);
            }
            Marshal.ReleaseComObject(items);
            items = next;
        }

        /// <summary>
        /// Filtering applies only when RestrictSyncToCategory is on and a category is named.
        /// Categories split on ", " are compared without regard to case. Example: "Red, Sync" with
        /// filter "sync" is accepted, and an empty Categories value is rejected.
        /// </summary>
        private static bool CanImportCategoryObject(object mapiObject, SendEmailSettings settings)
        {
            //do not check categories if not specified
            if (settings.RestrictSyncToCategory && !string.IsNullOrEmpty(settings.FilterCategory))
            {
                try
                {
                    var mapiCategories = GetProperty(mapiObject, "Categories") as string;
                    if (!string.IsNullOrEmpty(mapiCategories))
                    {
                        var categories = mapiCategories.Split(new[] { ", " }, StringSplitOptions.None);
                        if (categories.Any((s) => { return string.Equals(s, settings.FilterCategory, StringComparison.CurrentCultureIgnoreCase); }))
                        {
                            return true;
                        }
                    }
                    return false;
                }
                catch
                {
                }
            }

            //set by default; not checked
            return true;
        }
        private static ItemValidateResult CanImportContact(object mapiObject, SendEmailSettings settings, RequestObjectInfoRestrictionsProcessor restrictions)
        {
            return CanImportContactObject(mapiObject, settings, restrictions, true);
        }
        private static ItemValidateResult CanImportAppointment(object mapiObject, SendEmailSettings settings, RequestObjectInfoRestrictionsProcessor restrictions)
        {
            return CanImportContactObject(mapiObject, settings, restrictions, false);
        }

        /// <summary>
        /// Only items whose Sensitivity equals the public value pass. When the property cannot be
        /// read the item is allowed.
        /// </summary>
        internal static bool IsSensitivityOk(object mapiObject)
        {
            try
            {
                return Convert.ToInt32(GetProperty(mapiObject, "Sensitivity")) == (int)MapiSensitivity.dynPublic;
            }
            catch
            { }
            return true;
        }
        /// <summary>
        /// Checks run in order: timestamp restriction, then private exclusion, then category
        /// filter. The first check that fails gives MustSkip; there is no partial import result.
        /// </summary>
        private static ItemValidateResult CanImportContactObject(object mapiObject, SendEmailSettings settings, RequestObjectInfoRestrictionsProcessor restrictions, bool excludePrivate)
        {
            // The timestamp is read only if MatchTimestamp asks for it, through the lambda.
            if (!restrictions.MatchTimestamp(() => { return OutlookItemBaseProcessor.GetTimestamp(mapiObject); }))
            {
                return ItemValidateResult.MustSkip;
            }
            // Contacts and tasks validate through CanImportContact and so exclude non-public
            // items. Appointments pass false and keep them; GetItemsPrepare masks their text
            // afterwards instead.
            if (excludePrivate && !IsSensitivityOk(mapiObject))
            {
                return ItemValidateResult.MustSkip;
            }
            if (CanImportCategoryObject(mapiObject, settings))
            {
                return ItemValidateResult.CanImportAll;
            }
            return ItemValidateResult.MustSkip;
        }
        private static void RestrictAppointments(ref object items, RequestObjectInfoRestrictions requestAppointments)
        {

        }

        /// <summary>
        /// Prepares and hands out in one call, clearing cachedItems so a later GetItemsPick returns
        /// null.
        /// </summary>
        public OutlookItems GetItems(OutlookSyncContextInfo ctx, bool useCache, RequestObjectInfo requestContacts, RequestObjectInfo requestTasks, RequestObjectInfo requestAppointments)
        {
            GetItemsPrepare(ctx, useCache, requestContacts, requestTasks, requestAppointments);
            OutlookItems res = cachedItems;
            cachedItems = null;
            return res;
        }

        private static int GetLen(Array a)
        {
            return a == null ? 0 : a.Length;
        }
        /// <summary>
        /// Second step after GetItemsPrepare. The prepared result is returned at most once; later
        /// calls return null and log the warning until the next prepare.
        /// </summary>
        public OutlookItems GetItemsPick()
        {
            if (cachedItems == null)
            {
                LogService.LogWarningOnce("Cached GetItems==null. This warning may have been caused by earlier version of WellaBex application");
                return null;
            }
            OutlookItems res = cachedItems;
            LogService.LogInformation("Picked: {0:#,##0} contacts, {1:#,##0} tasks, {2:#,##0} appointments; {3:#,##0} deleted contacts, {4:#,##0} deleted tasks, {5:#,##0} deleted appointments",
                GetLen(res.Contacts), GetLen(res.Tasks), GetLen(res.Appointments), GetLen(res.DeletedContacts), GetLen(res.DeletedTasks), GetLen(res.DeletedAppointments));
            cachedItems = null;
            return res;
        }

        /// <summary>
        /// The result of the last GetItemsPrepare; GetItems or GetItemsPick consumes it.
        /// </summary>
        OutlookItems cachedItems;

        public OutlookSyncVersionInfo OutlookSyncVersionInfo()
        {
            OutlookSyncVersionInfo info = new OutlookSyncVersionInfo();
            info.SeqVersion = 2;
            return info;
        }

        /// <summary>
        /// useCache=false releases all cached COM items first, so every item is read again. With
        /// the cache kept, items already cached are not reported again by SyncItemsFull. The three
        /// kinds share ensureUniqueID, and the result is stored in cachedItems instead of returned.
        /// </summary>
        public void GetItemsPrepare(OutlookSyncContextInfo contextInfo, bool useCache, RequestObjectInfo requestContacts, RequestObjectInfo requestTasks, RequestObjectInfo requestAppointments)
        {
            if (!useCache)
            {
                DisposeOutlookItemsCache();
            }
            OutlookSyncContextInfoProcessor ctx = new OutlookSyncContextInfoProcessor(contextInfo);
            var outlook = new OutlookItems();
            EnsureOutlookApp();
            object ns = RunMethod(outlookApp, "GetNamespace", "MAPI");

            try
            {
                // Logon must succeed before any folder is read. On failure the namespace is
                // released and the error is rethrown with a message saying Outlook is not
                // configured.
                RunMethod(ns, "Logon");
            }
            catch (Exception ex)
            {
                Marshal.ReleaseComObject(ns);
                throw new InvalidOperationException("Outook is not configured; cannot login to Outlook", ex);
            }
            EmailManager eman = null;
            var ensureUniqueID = new List<Guid>();
            using (LogService.MarkStartNoFlush())
            {
                try
                {
                    try
                    {
                        eman = new EmailManager();
                        eman.Connect(outlookApp);
                    }
                    catch
                    {
                    }
                    SendEmailSettings settings = SendEmailSettings.Load() ?? new SendEmailSettings();
                    using (ISendMailStrategy strategy = CreateMailStrategy())
                    {
                        if (requestContacts != null)
                        {
                            object folder = GetDefaultFolder(ns, settings.ContactFolder, MapiFolderType.Contact);
                            object items = GetProperty(folder, "Items");
                            OutlookContactInfoProcessor[] contacts, deletedContacts;
                            SyncItemsFull<OutlookContactInfo, OutlookContactInfoProcessor, _ContactItem>(OutlookItemClass.Contact, strategy, ns, items, ctx, requestContacts, contactCache, out contacts, out deletedContacts, ensureUniqueID,
                                CanImportContact, settings, c => new OutlookContactInfoProcessor(c));
                            outlook.Contacts = contacts == null ? null : contacts.Select(c => c.BaseItem).ToArray();
                            outlook.DeletedContacts = deletedContacts == null ? null : deletedContacts.Select(c => c.BaseItem).ToArray();
                            Marshal.ReleaseComObject(items);
                            Marshal.ReleaseComObject(folder);
                        }
                        // Tasks are read only when both date bounds are given, because Restrict
                        // needs both. The collection is sorted by DueDate and then restricted to
                        // the due-date range.
                        if (requestTasks != null && requestTasks.Restrictions.DateMaxUtc.HasValue && requestTasks.Restrictions.DateMinUtc.HasValue)
                        {
                            object folder = GetDefaultFolder(ns, settings.TaskFolder, MapiFolderType.Task);
                            object items = GetProperty(folder, "Items");
                            RunMethod(items, "Sort", "[DueDate]", Missing.Value);
                            Restrict(ref items, "DueDate", requestTasks.Restrictions);
                            OutlookTaskInfoProcessor[] tasks, deletedTasks;
                            SyncItemsFull<OutlookTaskInfo, OutlookTaskInfoProcessor, _TaskItem>(OutlookItemClass.Task, strategy, ns, items, ctx, requestTasks, taskCache, out tasks, out deletedTasks, ensureUniqueID,
                                CanImportContact, settings, t => new OutlookTaskInfoProcessor(t));
                            outlook.Tasks = tasks == null ? null : tasks.Select(t => t.BaseItem).ToArray();
                            outlook.DeletedTasks = deletedTasks == null ? null : deletedTasks.Select(t => t.BaseItem).ToArray();
                            Marshal.ReleaseComObject(items);
                            Marshal.ReleaseComObject(folder);
                        }
                        // The appointment folder holder applies the restrictions and owns the
                        // folder and its items, releasing them at the end of the using.
                        if (requestAppointments != null)
                        {
                            using (var mapiFolderTasks = new MapiFolderHolder(GetDefaultFolder(ns, settings.AppointmentFolder, MapiFolderType.Appointment)))
                            {
                                mapiFolderTasks.Restrict(requestAppointments.Restrictions);
                                OutlookAppointmentInfoProcessor[] appointments, deletedAppointments;
                                SyncItemsFull<OutlookAppointmentInfo, OutlookAppointmentInfoProcessor, _AppointmentItem>(OutlookItemClass.Appointment, strategy, ns, mapiFolderTasks.MapiItems, ctx, requestAppointments, appointmentCache, out appointments, out deletedAppointments, ensureUniqueID,
                                    CanImportAppointment, settings, a => new OutlookAppointmentInfoProcessor(a));
                                outlook.Appointments = appointments == null ? null : appointments.Select(a => a.BaseItem).ToArray();
                                outlook.DeletedAppointments = deletedAppointments == null ? null : deletedAppointments.Select(a => a.BaseItem).ToArray();
                            }
                            // Appointments that are not Normal sensitivity keep their timing, but
                            // subject, body, location and recipients are replaced, so private
                            // details are not returned.
                            if (outlook.Appointments != null)
                            {
                                foreach (var appointment in outlook.Appointments)
                                {
                                    if (appointment.Sensitivity.GetValueOrDefault(Sensitivity.Normal) != Sensitivity.Normal)
                                    {
                                        appointment.Body = "(unavailable)";
                                        appointment.Subject = "(unavailable)";
                                        appointment.Location = "(unavailable)";
                                        appointment.Recipients = new EmailRecipientInfo[] { };
                                    }
                                }
                            }
                        }

                    }
                    Marshal.ReleaseComObject(ns);
                }
                catch (Exception ex)
                {
                    LogService.Log(ex, "OutlookWorker::GetItems");
                    throw;
                }
                finally
                {
                    if (eman != null)
                    {
                        try
                        {
                            eman.Disconnect(outlookApp);
                        }
                        catch
                        {
                            //ignore
                        }
                    }
                }
            }
            LogService.LogInformation("Collected active: {0:#,##0} contacts, {1:#,##0} appointments, {2:#,##0} tasks; collected deleted {3:#,##0} contacts, {4:#,##0} appointments, {5:#,##0} tasks",
                Count(outlook.Contacts), Count(outlook.Appointments), Count(outlook.Tasks),
                Count(outlook.DeletedContacts), Count(outlook.DeletedAppointments), Count(outlook.DeletedTasks));
            // Only now is the result stored. An exception above leaves the previous cachedItems
            // unchanged.
            cachedItems = outlook;
        }

        private static int Count<T>(T[] values)
        {
            return values == null ? 0 : values.Length;
        }
        /// <summary>
        /// Imports items from one folder into the per-kind cache and the stored directory. It
        /// returns newly found items that match the restrictions and, when asked, stored records
        /// whose Outlook item is missing or sits in Deleted Items.
        /// </summary>
        private void SyncItemsFull<C, T, TX>(OutlookItemClass itemClass, ISendMailStrategy strategy, object ns, object items, OutlookSyncContextInfoProcessor ctx, RequestObjectInfo requestInfo, Dictionary<Guid, InfoWithItem<T, TX>> dict, out T[] itemsExist, out T[] itemsDeleted, IList<Guid> ensureUniqueID, ItemValidateDelegate itemValidate, SendEmailSettings settings, Converter<C, T> wrapper)
                where C : OutlookItemBase
                where T : OutlookItemBaseProcessor, new()
            where TX : class
        {
            // The directory stores one record per synced item across runs. Deletions are detected
            // against it.
            var mgr = ctx.GetDirectory<C>();

            var toUpdateResult = new List<T>();
            var restrictions = new RequestObjectInfoRestrictionsProcessor(requestInfo.Restrictions);

            foreach (var colFoundInfo in GetItems<T, TX>(items, strategy, itemValidate, settings, restrictions, new[] { itemClass }, requestInfo.CustomPropertyNames, ensureUniqueID, requestInfo.RequestNewItems))
            {
                // An Id already cached, from an earlier call or a duplicate within this pass,
                // keeps the existing entry. The new wrapper is disposed and the item is left out
                // of itemsExist.
                if (dict.ContainsKey(colFoundInfo.Info.Id))
                    colFoundInfo.Dispose();
                else
                {
                    dict.Add(colFoundInfo.Info.Id, colFoundInfo);
                    C baseResult = (C)colFoundInfo.Info.BaseItem;
                    mgr.Save(baseResult, true);
                    // Every new item is saved to the directory and cached, even when it falls
                    // outside the restrictions. Only matching items are returned.
                    if (colFoundInfo.Info.IsMatch(restrictions))
                    {
                        toUpdateResult.Add(colFoundInfo.Info);
                        LogService.LogVerbose("Caching item #{2:#,##0} with ID {0} - {1}",
                   colFoundInfo.Info.Id, colFoundInfo.Info.ToString(), toUpdateResult.Count);
                    }
                    else
                    {
                        LogService.LogVerbose("Discarded (does not satisfy Restrictions) item with ID {0} - {1}",
                        colFoundInfo.Info.Id, colFoundInfo.Info);
                    }
                    // Releases the COM item after import so large folders do not keep every item
                    // open; RestoreItem reopens it later from the stored IDs.
                    colFoundInfo.Hibernate();
                }
            }
            // Only records matching the restrictions and not seen in this pass are checked. Those
            // that cannot be opened or that IsDeleted places under Deleted Items are reported
            // deleted.
            if (requestInfo.RequestDeletedItems)
            {
                var colDeleatedResult = new List<T>();
                var toEnm = mgr.ReadItems().ToArray();
                foreach (var ax in toEnm)
                {
                    T ss = wrapper(ax);
                    if (ss.IsMatch(restrictions) && !dict.ContainsKey(ss.Id))
                    {
                        object comObject = ss.Deserialize(ns);
                        if (comObject == null || IsDeleted(ns, comObject))
                        {
                            colDeleatedResult.Add(ss);
                        }
                        if (comObject != null)
                        {
                            Marshal.ReleaseComObject(comObject);
                        }
                    }
                }
                // itemsDeleted is null, not empty, when deletions were not requested; the log
                // below shows -1 for that case.
                itemsDeleted = colDeleatedResult.ToArray();
            }
            else itemsDeleted = null;

            itemsExist = toUpdateResult.ToArray();
            LogService.LogInformation("Collected {0:#,##0} items, {1:#,##0} deleted entries for {2}", itemsExist.Length, itemsDeleted == null ? -1 : itemsDeleted.Length, typeof(TX).FullName);
        }
        /// <summary>
        /// Removes the given IDs from each kind's stored directory, so they are no longer reported
        /// as deleted. Null or empty arrays are skipped.
        /// </summary>
        public void CleanDeleteInfo(OutlookSyncContextInfo ctx, Guid[] contacts, Guid[] tasks, Guid[] appointments)
        {
            var lCtx = new OutlookSyncContextInfoProcessor(ctx);
            CleanDeleteInfo<OutlookContactInfo>(lCtx, contacts);
            CleanDeleteInfo<OutlookAppointmentInfo>(lCtx, appointments);
            CleanDeleteInfo<OutlookTaskInfo>(lCtx, tasks);
        }
        private static void CleanDeleteInfo<T>(OutlookSyncContextInfoProcessor ctx, Guid[] ids)
            where T : OutlookItemBase
        {
            if (ids != null && ids.Length > 0)
            {
                var contactsDir = ctx.GetDirectory<T>();
                foreach (var id in ids)
                {
                    contactsDir.Delete(id);
                }
            }
        }


        /// <summary>
        /// Convenience overload: contacts come back as the return value and tasks and appointments
        /// through out parameters.
        /// </summary>
        [STAOperationBehavior]
        public ObjectResponseInfo UpdateItems(out ObjectResponseInfo responseTasks, out ObjectResponseInfo responseAppointments, OutlookSyncContextInfo ctx, bool useCache, ObjectInfoUpdate contacts, ObjectInfoUpdate tasks, ObjectInfoUpdate appointments, OutlookContactInfo[] updateContacts, OutlookTaskInfo[] updateTasks, OutlookAppointmentInfo[] updateAppointments)
        {
            ObjectResponseInfo responseContacts;
            UpdateItems(ctx, useCache, contacts, tasks, appointments, updateContacts, updateTasks, updateAppointments, out responseContacts, out responseTasks, out responseAppointments);
            return responseContacts;
        }
        /// <summary>
        /// Runs contacts, then tasks, then appointments through UpdateItems with one namespace,
        /// sync context and preferred strategy. The EmailManager is disconnected in finally, and
        /// errors are logged and rethrown.
        /// </summary>
        [STAOperationBehavior]
        public void UpdateItems(OutlookSyncContextInfo context, bool useCache, ObjectInfoUpdate contacts, ObjectInfoUpdate tasks, ObjectInfoUpdate appointments, OutlookContactInfo[] updateContacts, OutlookTaskInfo[] updateTasks, OutlookAppointmentInfo[] updateAppointments, out ObjectResponseInfo responseContacts, out ObjectResponseInfo responseTasks, out ObjectResponseInfo responseAppointments)
        {
            OutlookSyncContextInfoProcessor ctx = new OutlookSyncContextInfoProcessor(context);

            responseContacts = new ObjectResponseInfo();
            responseTasks = new ObjectResponseInfo();
            responseAppointments = new ObjectResponseInfo();
            EmailManager eman = null;
            SendEmailSettings settings = SendEmailSettings.Load() ?? new SendEmailSettings();
            try
            {
                if (!useCache)
                {
                    DisposeOutlookItemsCache();
                }
                EnsureOutlookApp();
                try
                {
                    eman = new EmailManager();
                    eman.Connect(outlookApp);
                }
                catch
                {
                    eman = null;
                }
                object mapiNamespace = RunMethod(outlookApp, "GetNamespace", "MAPI");
                var syncContext = new OutlookSyncContext(outlookApp);

                using (ISendMailStrategy strategy = CreateMailStrategy())
                {

                    // Contacts pass MustSkip as the value used for private items, while tasks and
                    // appointments pass TimeOnly; Export receives this value.
                    UpdateItems<OutlookContactInfo, OutlookContactInfoProcessor, _ContactItem>(mapiNamespace, syncContext, strategy, MapiFolderType.Contact, MapiItemType.olContactItem, settings.ContactFolder,
                        ctx, contacts, updateContacts, ref responseContacts, contactCache, settings, contacts.Restrictions, c => new OutlookContactInfoProcessor(c), ItemValidateResult.MustSkip);
                    UpdateItems<OutlookTaskInfo, OutlookTaskInfoProcessor, _TaskItem>(mapiNamespace, syncContext, strategy, MapiFolderType.Task, MapiItemType.olTaskItem, settings.TaskFolder,
                        ctx, tasks, updateTasks, ref responseTasks, taskCache, settings, tasks.Restrictions, t => new OutlookTaskInfoProcessor(t), ItemValidateResult.TimeOnly);
                    UpdateItems<OutlookAppointmentInfo, OutlookAppointmentInfoProcessor, _AppointmentItem>(mapiNamespace, syncContext, strategy, MapiFolderType.Appointment, MapiItemType.olAppointmentItem, settings.AppointmentFolder,
                        ctx, appointments, updateAppointments, ref responseAppointments, appointmentCache, settings, appointments.Restrictions, a => new OutlookAppointmentInfoProcessor(a), ItemValidateResult.TimeOnly);
                }
                Marshal.ReleaseComObject(mapiNamespace);
            }
            catch (Exception ex)
            {
                LogService.Log(ex, "OutlookWorker::UpdateItems");
                throw;
            }
            finally
            {
                if (eman != null)
                {
                    try
                    {
                        eman.Disconnect(outlookApp);
                    }
                    catch
                    {
                    }
                }
            }
        }

        /// <summary>
        /// Resolves a folder by the configured EntryId and StoreId, then by EntryId alone, then,
        /// unless NeverUseDefaultFolders is on, by the default folder of the given kind. Lookup
        /// failures are logged and only move on to the next step.
        /// </summary>
        private static object GetDefaultFolder(object ns, CustomFolderId customFolder, MapiFolderType mapiFolderType)
        {
            object res = null;
            if (!string.IsNullOrEmpty(customFolder.StoreId) && !string.IsNullOrEmpty(customFolder.EntryId))
            {
                try
                {
                    res = RunMethod(ns, "GetFolderFromID", customFolder.EntryId, customFolder.StoreId);
                }
                catch (Exception ex)
                {
                    LogService.Log(ex, "");
                }
            }
            if (res == null && !string.IsNullOrEmpty(customFolder.EntryId))
            {
                try
                {
                    res = RunMethod(ns, "GetFolderFromID", customFolder.EntryId);
                }
                catch (Exception ex)
                {
                    LogService.Log(ex, "");
                }
            }
            if (res == null)
            {
                // With this setting on, an unresolved custom folder raises an error and no items
                // fall into the default folder.
                if(GCF.Settings.GetSettingBool(LOGCHAPTER, "NeverUseDefaultFolders").GetValueOrDefault(false))
                {
                    throw new InvalidOperationException("Using default Outlook folders is prohibited. Please check Wellabex Outlook Add-in options (Define folders).");
                }
                res = RunMethod(ns, "GetDefaultFolder", mapiFolderType);
            }
            // Logging the resolved path is best effort; any failure to read Name or FolderPath is
            // ignored.
            try
            {
                var name = (string)GetProperty(res, "Name");
                string text = (string)GetProperty(res, "FolderPath");
                if (!string.IsNullOrEmpty(name) && string.IsNullOrEmpty(text) && !text.Contains(name))
                {
                    text = name + " - " + text;
                }
                LogService.Log(string.Format("Resolved foldertype {0} to '{1}'", mapiFolderType, text));
            }
            catch
            {
            }
            return res;
        }
        /// <summary>
        /// Reads the WellaBexID property as a Guid. A missing property or a value that does not
        /// parse returns null.
        /// </summary>
        private static Guid? GetID(object mapiItem)
        {
            object userProps = GetProperty(mapiItem, "UserProperties");
            try
            {
                var idMark = RunMethod(userProps, "Item", CLARITY_IDMARK_PROPNAME);
                if (idMark != null)
                {
                    try
                    {
                        return new Guid(Convert.ToString(GetProperty(idMark, "Value")));
                    }
                    catch
                    {
                    }
                    Marshal.ReleaseComObject(idMark);
                }
            }
            catch
            {
            }
            Marshal.ReleaseComObject(userProps);
            return null;
        }
        /// <summary>
        /// Applies one kind's update request in order: acknowledgements, deletions, deleted-item
        /// collection, then exports of changed items. Responses go into responseInfo, and the COM
        /// items stay in dict hibernated.
        /// </summary>
        private void UpdateItems<C, T, TX>(object ns, IOutlookSyncContext syncContext, ISendMailStrategy strategy, MapiFolderType mapiFolderType, MapiItemType mapiItemType, CustomFolderId customFolderID, OutlookSyncContextInfoProcessor ctx, ObjectInfoUpdate objectInfo, C[] toUpdateSource, ref ObjectResponseInfo responseInfo, Dictionary<Guid, InfoWithItem<T, TX>> dict, SendEmailSettings settings, RequestObjectInfoRestrictions restrictions, Converter<C, T> wrapper, ItemValidateResult ifPrivate)
                where C : OutlookItemBase
                where T : OutlookItemBaseProcessor, new()
            where TX : class
        {

            XmlDataManager<C> mgr = ctx.GetDirectory<C>();

            // Every incoming record is wrapped once here, and the wrapper sets matching, IDs and
            // export for the rest of the method.
            T[] toUpdate = toUpdateSource == null ? null : Array.ConvertAll(toUpdateSource, wrapper);

            // Acknowledged IDs lose their IsNew flag in the directory and their cached COM item,
            // so the next read loads them fresh.
            var guidsDeleted = objectInfo.AcknowlegdeObjects;
            if (guidsDeleted != null)
            {
                foreach (var cv in guidsDeleted)
                {
                    var codeItem = mgr.Load(cv);
                    var processedItem = wrapper(codeItem);
                    if (processedItem != null && processedItem.IsNew)
                    {
                        processedItem.IsNew = false;
                        mgr.Save(codeItem);
                        if (dict.ContainsKey(cv))
                        {
                            dict[cv].Dispose();
                            dict.Remove(cv);
                        }
                    }
                }
            }
            // A deletion names an item by sync Guid, or by EntryID/StoreID when the Guid is empty.
            // In the second case the Guid comes from the item's WellaBexID property.
            var deleted = objectInfo.DeleteObjects;
            if (deleted != null && deleted.Length > 0)
            {
                LogService.LogInformation("Received command to delete {0:#,##0} objects of type {1}", deleted.Length, typeof(TX).Name);
                foreach (var id in deleted)
                {
                    var idguid = id.ID;
                    object comObject = null;
                    // Example: ID empty and an EntryID that resolves gives GetID's Guid, or
                    // Guid.Empty when the item has no valid mark. With Guid.Empty, no directory
                    // record is removed and only the item itself is deleted below.
                    if (idguid == Guid.Empty && !string.IsNullOrEmpty(id.EntryID))
                    {
                        comObject = OutlookItemBaseProcessor.Deserialize(ns, id.EntryID, id.StoreID);
                        if (comObject != null)
                        {
                            idguid = GetID(comObject) ?? Guid.Empty;
                        }
                    }
                    if (idguid != Guid.Empty)
                    {
                        // A cached item is reopened and deleted at once. An uncached one is opened
                        // from its stored record so the delete below can reach it.
                        if (dict.ContainsKey(idguid))
                        {
                            var obj = dict[idguid].RestoreItem(ns);
                            ConditionalDelete(obj);
                            dict[idguid].Dispose();
                            dict.Remove(idguid);
                        }
                        else if (comObject == null)
                        {
                            var itemX = mgr.Load(idguid);
                            if (itemX != null)
                            {
                                var codeItem = wrapper(itemX);
                                comObject = codeItem.Deserialize(ns);
                            }
                        }
                        // The directory record is removed even when the Outlook item could not be
                        // found or deleted.
                        mgr.Delete(idguid);
                    }
                    try
                    {
                        if (comObject != null)
                        {
                            ConditionalDelete(comObject);
                            ComHelper.Release(comObject);
                        }

                    }
                    catch
                    {
                    }
                }
            }

            // Reports stored records whose item is not cached and either cannot be opened or sits
            // under Deleted Items. Item creation below reads this list, so a just-deleted item is
            // not created again.
            if (objectInfo.CollectDeletedObjects)
            {
                var delist = new List<Guid>();
                var toEnm = mgr.ReadItems().ToArray();
                foreach (var ax in toEnm)
                {
                    T info = wrapper(ax);
                    object comObject;
                    if (!dict.ContainsKey(info.Id))
                    {
                        try
                        {
                            comObject = info.Deserialize(ns);
                        }
                        catch
                        {
                            comObject = null;
                        }
                        if (comObject == null || IsDeleted(ns, comObject))
                        {
                            delist.Add(info.Id);
                        }
                        if (comObject != null)
                        {
                            Marshal.ReleaseComObject(comObject);
                        }
                    }
                }
                responseInfo.Deleted = delist.ToArray();
            }


            if (toUpdate != null)
            {
                LogService.LogInformation("Received request to update {0:#,##0} objects of type {1}", toUpdate.Length, typeof(TX).FullName);
                // Dates are written in the order of matching items only. Slots past the last
                // processed item keep default(DateTime).
                responseInfo.LastUpdated = new DateTime[toUpdate.Length];
                DateTime[] arrDates = responseInfo.LastUpdated;
                int cntInArray = 0;
                int countTotal = 0;
                int cntInsertedArray = 0;
                MapiFolderHolder mapiFolderTasks = null;
                var restrict = new RequestObjectInfoRestrictionsProcessor(objectInfo.Restrictions);
                foreach (var matchingObject in toUpdate)
                {
                    // Items outside the restrictions are skipped without a LastUpdated entry.
                    if (!matchingObject.IsMatch(restrict))
                    {
                        continue;
                    }
                    bool insertInserted = false;
                    InfoWithItem<T, TX> temp;
                    // Lookup order for an uncached item: the stored record's IDs, then the IDs
                    // sent with the update, then, if allowed, a new item in the target folder.
                    if (dict.ContainsKey(matchingObject.Id))
                    {
                        temp = dict[matchingObject.Id];
                    }
                    else
                    {
                        object comObject = null;
                        //check stored items first
                        var stored = mgr.Load(matchingObject.Id);
                        if (stored != null)
                        {
                            T infoBase = wrapper(stored);
                            comObject = infoBase.Deserialize(ns);
                        }
                        if (comObject == null)
                        {
                            comObject = matchingObject.Deserialize(ns);
                        }


                        // New items are created only when creation is not blocked and the item was
                        // not just reported deleted.
                        if (comObject == null && !objectInfo.BlockCreateNewObjects)
                        {
                            if (responseInfo.Deleted == null || !responseInfo.Deleted.Contains(matchingObject.Id))
                            {
                                // The target folder is opened lazily, once per call, and only when
                                // a new item is needed. Appointment folders get the same
                                // restrictions as when reading.
                                if (mapiFolderTasks == null)
                                {
                                    mapiFolderTasks = new MapiFolderHolder(GetDefaultFolder(ns, customFolderID, mapiFolderType));
                                    if (mapiFolderType == MapiFolderType.Appointment)
                                        mapiFolderTasks.Restrict(restrictions);
                                }
                                if (comObject == null)
                                {
                                    // A failed Add is logged with the folder path and the current
                                    // principal's name, and the item is skipped without a
                                    // LastUpdated entry.
                                    comObject = RunMethod(mapiFolderTasks.MapiItems, "Add", mapiItemType);
                                    if (comObject == null)
                                    {
                                        LogService.LogInformation("Unable to add an item to folder '{0}', current user {1}", mapiFolderTasks.FolderPath, System.Threading.Thread.CurrentPrincipal == null ? "null principal" : System.Threading.Thread.CurrentPrincipal.Identity == null ? "null identity" : System.Threading.Thread.CurrentPrincipal.Identity.Name);
                                        continue;
                                    }
                                    cntInsertedArray++;
                                    totalInserted ++;
                                    // These counters feed the progress log; totalInserted is
                                    // static and keeps growing across calls.
                                    object userProps = GetProperty(comObject, "UserProperties");
                                    // The sync Guid is stored in "n" format (32 hex digits, no
                                    // hyphens). CREATEDBYWELLABEX gets a UTC timestamp in "u"
                                    // format. Its non-empty presence is what CanDelete later
                                    // requires when the delete-only-own-items setting is on.
                                    mapiFolderTasks.AddUserProperty(userProps, CLARITY_OUTLOOK_PROPID, matchingObject.Id.ToString("n"));
                                    mapiFolderTasks.AddUserProperty(userProps, CLARITY_OUTLOOK_PROP_CREATED, DateTime.UtcNow.ToString("u"));
                                    Marshal.ReleaseComObject(userProps);
                                    insertInserted = true;
                                }
                            }
                        }
                        // A found or created item is cached. Otherwise an empty holder is used
                        // whose RestoreItem returns null, so nothing is exported for it.
                        if (comObject != null)
                        {
                            temp = new InfoWithItem<T, TX>(matchingObject, comObject);
                            dict.Add(matchingObject.Id, temp);
                        }
                        else
                        {
                            temp = new InfoWithItem<T, TX>(default(T), null);
                        }
                    }


                    object restoredItem = temp.RestoreItem(ns);

                    if (restoredItem != null)
                    {
                        bool hasChanged = true;
                        // Export runs at most twice. ChangedAndSaved asks for a second pass to
                        // catch changes made by the save; NotSaved also runs a second pass, while
                        // NoChange stops. Updates are counted on the first pass only.
                        for (int i = 0; i < 2 && hasChanged != false; i++)
                        {
                            switch (OutlookItemBaseProcessor.Export<C, T, TX>(matchingObject, syncContext, strategy, restoredItem, mgr, settings, insertInserted, ifPrivate))
                            {
                                case ExportResult.NoChange:
                                    hasChanged = false;
                                    break;
                                case ExportResult.ChangedAndSaved:
                                    insertInserted = false; //new changes detected - reperform!
                                    if (i == 0)
                                    {
                                        cntInArray++;
                                        totalUpdated ++;
                                    }
                                    break;
                                case ExportResult.NotSaved:
                                default:
                                    if (i == 0)
                                    {
                                        cntInArray++;
                                        totalUpdated++;
                                    }
                                    break;
                            }
                        }
                        // A new item that Export never saved is saved here. Example: NotSaved on
                        // both passes leaves insertInserted true, so the strategy saves and the
                        // item is counted a second time.
                        if (insertInserted)
                        {
                            strategy.Save(restoredItem);
                            cntInArray++;
                            totalUpdated++;
                        }
                        // Saving can assign or change the EntryID, so the IDs are read back and
                        // stored. A later run then finds the item by its stored record.
                        var retEntryID = (string)GetProperty(restoredItem, "EntryID");
                        var retStoreID = (string)ComHelper.GetProperty(restoredItem, "StoreID", true);
                        if (!string.IsNullOrEmpty(retEntryID))
                        {
                            matchingObject.EntryID = retEntryID;
                            if (!string.IsNullOrEmpty(retStoreID))
                            {
                                matchingObject.StoreID = retStoreID;
                            }
                            mgr.Save((C)matchingObject.BaseItem);
                        }
                        // Releases the live COM item but keeps the entry cached for later calls.
                        temp.Hibernate();
                    }
                    arrDates[countTotal] = matchingObject.LastUpdated;
                    countTotal++;
                    idxTotal++;
                    // Progress is logged every 50 processed items, showing per-call counts next to
                    // the process-wide totals.
                    if (countTotal % 50 == 0)
                    {
                        LogService.LogInformation("{0:#,##0}-{4:#,##0} objects of type {1} processed, of which {2:#,##0}-{5:#,##0} updated+inserted and {3:#,##0}-{6:#,##0} inserted",
                            countTotal, typeof(TX).Name, cntInArray, cntInsertedArray, idxTotal, totalUpdated, totalInserted);
                    }
                }
                LogService.LogInformation("---finished updating");
                LogService.LogInformation("{0:#,##0}-{4:#,##0} objects of type {1} processed, of which {2:#,##0}-{5:#,##0} updated+inserted and {3:#,##0}-{6:#,##0} inserted",
                    countTotal, typeof(TX).Name, cntInArray, cntInsertedArray, idxTotal, totalUpdated, totalInserted);
                if (mapiFolderTasks != null)
                    mapiFolderTasks.Dispose();
            }
            else responseInfo.LastUpdated = null;
        }

        /// <summary>
        /// Process-wide counters shared by all calls and kinds, used only in progress logs; the
        /// code shown never resets them.
        /// </summary>
        static int idxTotal;
        static int totalUpdated;
        static int totalInserted;
        #endregion

        /// <summary>
        /// Turns cid image references into data URIs for GetEmptyEmailHtml. It owns the attachment
        /// wrappers it loads and a temp file, and releases both in Dispose.
        /// </summary>
        private sealed class AttachmentsExplorer : IDisposable
        {
            private readonly IAttachmentWrapper attachmentWrapper;
            /// <summary>
            /// Loaded on the first match and keyed by attachment file name, which is compared with
            /// the cid part of the image source.
            /// </summary>
            private Dictionary<string, IAttachment> attachmentCollection;
            /// <summary>
            /// One temp path reused for every image. The file is removed after each read and again
            /// in Dispose.
            /// </summary>
            private FileInfo tempFile;

            public AttachmentsExplorer(IAttachmentWrapper wrapper)
            {
                attachmentWrapper = wrapper;
            }

            /// <summary>
            /// Replaces a "cid:" image reference with the attachment content embedded as a data URI
            /// </summary>
            public string ReplaceCid(Match match)
            {
                // When two attachments share a file name, the first is kept and the later one is
                // disposed at once.
                if (attachmentCollection == null)
                {
                    attachmentCollection = new Dictionary<string, IAttachment>();
                    foreach (var attachment in attachmentWrapper.GetAttachments())
                    {
                        string fileName = attachment.FileName;
                        if (attachmentCollection.ContainsKey(fileName))
                        {
                            attachment.Dispose();
                        }
                        else
                        {
                            attachmentCollection[fileName] = attachment;
                        }
                    }
                }
                // Example: src "cid:logo.png@part1" gives cid "logo.png", which must equal an
                // attachment's FileName exactly.
                string cid = match.Groups["cid"].Value;
                if (attachmentCollection.ContainsKey(cid))
                {
                    // GetTempFileName creates an empty file; deleting it lets SaveTo write to a
                    // path that does not exist yet, and the Exists and Length checks below then
                    // show whether anything was written.
                    if (tempFile == null)
                    {
                        tempFile = new FileInfo(Path.GetTempFileName());
                        tempFile.Delete();
                    }
                    attachmentCollection[cid].SaveTo(tempFile.FullName);
                    tempFile.Refresh();
                    if (tempFile.Exists && tempFile.Length > 0)
                    {
                        byte[] content = FileServices.ReadAllBytes(tempFile.FullName);
                        if (content.Length > 0)
                        {
                            // The MIME subtype is taken from the cid's extension. Example:
                            // "logo.png" gives "data:image/png;base64,...".
                            string dataUri = "data:image/" + Path.GetExtension(cid).TrimStart('.') + ";base64," + Convert.ToBase64String(content);
                            Group src = match.Groups["src"];
                            // Group indexes are relative to the whole HTML, so subtracting the
                            // match start gives the position inside this tag. Only the src value
                            // is swapped, and the rest of the tag is kept.
                            int offset = src.Index - match.Index;
                            string result = match.Value.Remove(offset, src.Length);
                            result = result.Insert(offset, dataUri);
                            tempFile.Delete();
                            return result;
                        }
                    }
                }
                // An unknown cid, or an attachment that saves nothing, removes the whole img tag
                // from the HTML.
                return "";
            }

            public void Dispose()
            {
                if (attachmentCollection != null)
                {
                    foreach (var attachment in attachmentCollection.Values)
                    {
                        attachment.Dispose();
                    }
                    attachmentCollection = null;
                }
                if (tempFile != null)
                {
                    tempFile.Refresh();
                    if (tempFile.Exists)
                    {
                        tempFile.Delete();
                    }
                    tempFile = null;
                }
            }
        }

        /// <summary>
        /// Pairs a sync processor with its Outlook COM item. The item can be released while the
        /// entry stays cached (Hibernate) and reopened from the processor's stored IDs
        /// (RestoreItem).
        /// </summary>
        private class InfoWithItem<T, X> : IDisposable
            where T : OutlookItemBaseProcessor
        {
            private T info;
            private object comItem;
            /// <summary>
            /// Set only by Hibernate, so a holder created with a null item never tries to reopen
            /// one.
            /// </summary>
            private bool needsDeserialize;

            public bool IsAwake
            {
                get { return comItem != null; }
            }

            public T Info
            {
                get { return info; }
            }

            public InfoWithItem(T info, object item)
            {
                this.info = info;
                comItem = item;
            }

            /// <summary>
            /// Does nothing when already hibernated or holding no item. Calling it twice releases
            /// only once.
            /// </summary>
            public void Hibernate()
            {
                if (!needsDeserialize && comItem != null)
                {
                    ComHelper.Release(comItem);
                    comItem = null;
                    needsDeserialize = true;
                }
            }

            /// <summary>
            /// Deserializes at most once after each Hibernate. When that returns null, later calls
            /// return null without trying again.
            /// </summary>
            public object RestoreItem(object ns)
            {
                if (comItem == null && needsDeserialize)
                {
                    comItem = Info.Deserialize(ns);
                    needsDeserialize = false;
                }
                return comItem;
            }

            /// <summary>
            /// Releases the live item, if any, but leaves needsDeserialize as it is.
            /// </summary>
            public void Dispose()
            {
                ComHelper.Release(comItem);
                comItem = null;
            }
        }

        /// <summary>
        /// Signature of the per-item checks GetItems runs before importing: CanImportContact and
        /// CanImportAppointment.
        /// </summary>
        private delegate ItemValidateResult ItemValidateDelegate(object mapiItem, SendEmailSettings settings, RequestObjectInfoRestrictionsProcessor restrictions);

        /// <summary>
        /// Values passed to the namespace's GetDefaultFolder when no custom folder resolves.
        /// </summary>
        private enum MapiFolderType
        {
            Appointment = 9,
            Task = 13,
            Contact = 10,
        }

        /// <summary>
        /// Values compared with an item's Class property, so that a folder walk imports only the
        /// expected kind.
        /// </summary>
        public enum OutlookItemClass
        {
            Contact = 40,
            Task = 48,
            Appointment = 26,
        }

        /// <summary>
        /// Bits of the recipient-flags property. The organizer bit lets
        /// CollectRecipientsFromComRecipients skip the meeting organizer.
        /// </summary>
        [Flags]
        private enum PrRecipientClass
        {
            Unknown = 0,
            recipSendable = 1,
            recipOrganize = 2,
        }
    }
}
