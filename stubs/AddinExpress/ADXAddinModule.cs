// Stand-in for Add-in Express (AddinExpress.MSO): ADXAddinModule, the base of an Office add-in module.
// Office (here: the host program) connects the module to its Application object, tells it when start-up is
// complete, asks it for each ribbon's XML and calls it back when a ribbon or command-bar control is used; the
// module raises its own events and those of its components for each.
using System;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Xml.Linq;
using Microsoft.Win32;

namespace AddinExpress.MSO
{
    public class ADXAddinModule : Component
    {
        private static ADXAddinModule current;
        private IContainer container;
        private Control nativeWindow;

        /// <summary>The module of this add-in that is connected to its host, or null.</summary>
        public static ADXAddinModule CurrentInstance
        {
            get { return current; }
        }

        public string AddinName { get; set; }
        public string Description { get; set; }
        public ADXOfficeHostApp SupportedApps { get; set; }
        /// <summary>Registers the add-in under HKLM instead of HKCU.</summary>
        public bool RegisterForAllUsers { get; set; }

        /// <summary>The host's Application object; null until OnConnection.</summary>
        public object HostApplication { get; private set; }

        public string HostName
        {
            get { return Convert.ToString(GetHostProperty("Name")); }
        }

        public string HostVersion
        {
            get { return Convert.ToString(GetHostProperty("Version")); }
        }

        /// <summary>32 or 64: the add-in runs in the host's process.</summary>
        public int HostBitness
        {
            get { return IntPtr.Size * 8; }
        }

        /// <summary>A hidden window of the module, created on first use on the calling thread.</summary>
        public IntPtr NativeWindowHandle
        {
            get
            {
                if (nativeWindow == null)
                {
                    nativeWindow = new Control();
                    nativeWindow.CreateControl();
                }
                return nativeWindow.Handle;
            }
        }

        public event ADXEvents_EventHandler AddinInitialize;
        public event ADXEvents_EventHandler AddinStartupComplete;
        public event ADXEvents_EventHandler AddinFinalize;
        public event ADXRibbonBeforeCreate_EventHandler OnRibbonBeforeCreate;

        public virtual IContainer GetContainer()
        {
            return container ?? (container = new Container());
        }

        /// <summary>The window handle of an Outlook explorer or inspector; the module's own window when it has none.</summary>
        public IntPtr GetOutlookWindowHandle(object window)
        {
            var w = window as IWin32Window;
            return w != null ? w.Handle : NativeWindowHandle;
        }

        public void ShowErrorDialog(object sender, Exception ex)
        {
            MessageBox.Show(ex.Message, AddinName, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        /// <summary>Removes the module's command-bar controls.</summary>
        public virtual void UninstallControls()
        {
            foreach (var bar in GetContainer().Components.OfType<ADXOlExplorerCommandBar>())
                bar.Controls.Clear();
        }

        #region Called by the host

        public void OnConnection(object application)
        {
            HostApplication = application;
            current = this;
            Raise(AddinInitialize);
        }

        public void OnStartupComplete()
        {
            Raise(AddinStartupComplete);
        }

        public void OnDisconnection()
        {
            Raise(AddinFinalize);
            if (current == this)
                current = null;
            HostApplication = null;
            if (nativeWindow != null)
                nativeWindow.Dispose();
            nativeWindow = null;
        }

        /// <summary>
        /// The ribbon XML for one of the host's ribbons ("Microsoft.Outlook.Explorer", ...): the module's tabs, groups
        /// and controls shown on it. OnRibbonBeforeCreate is raised first, so the module can adjust them.
        /// </summary>
        public string GetCustomUI(string ribbonId)
        {
            var handler = OnRibbonBeforeCreate;
            if (handler != null)
                handler(this, ribbonId);
            ADXRibbons ribbon = RibbonOf(ribbonId);
            XNamespace ns = "http://schemas.microsoft.com/office/2009/07/customui";
            var tabs = new XElement(ns + "tabs");
            foreach (var tab in GetContainer().Components.OfType<ADXRibbonTab>().Where(t => (t.Ribbons & ribbon) != 0))
            {
                var tabXml = new XElement(ns + "tab", new XAttribute(string.IsNullOrEmpty(tab.IdMso) ? "id" : "idMso", string.IsNullOrEmpty(tab.IdMso) ? tab.Id : tab.IdMso));
                foreach (var group in tab.Controls.OfType<ADXRibbonGroup>().Where(g => (g.Ribbons & ribbon) != 0))
                {
                    var groupXml = new XElement(ns + "group", new XAttribute("id", group.Id), new XAttribute("label", group.Caption ?? ""),
                        new XAttribute("visible", group.Visible ? "true" : "false"));
                    foreach (var control in group.Controls.Where(c => (c.Ribbons & ribbon) != 0))
                    {
                        var button = control as ADXRibbonButton;
                        if (button != null)
                            groupXml.Add(new XElement(ns + (button.ToggleButton ? "toggleButton" : "button"), new XAttribute("id", button.Id),
                                new XAttribute("label", button.Caption ?? ""), new XAttribute("visible", button.Visible ? "true" : "false"),
                                new XAttribute("size", button.Size == ADXRibbonXControlSize.xcsLarge ? "large" : "normal")));
                        else if (control is ADXRibbonDialogBoxLauncher)
                            groupXml.Add(new XElement(ns + "dialogBoxLauncher", new XElement(ns + "button", new XAttribute("id", control.Id))));
                    }
                    tabXml.Add(groupXml);
                }
                tabs.Add(tabXml);
            }
            return new XElement(ns + "customUI", new XElement(ns + "ribbon", tabs)).ToString();
        }

        /// <summary>A ribbon control was used: context is the explorer or inspector, pressed the new state of a toggle.</summary>
        public void OnRibbonAction(string controlId, object context, bool pressed)
        {
            var component = GetContainer().Components.OfType<ADXRibbonComponent>().FirstOrDefault(c => c.Id == controlId);
            if (component == null)
                throw new ArgumentException("No ribbon control " + controlId, "controlId");
            var control = new RibbonControl(controlId, context);
            var button = component as ADXRibbonButton;
            var launcher = component as ADXRibbonDialogBoxLauncher;
            // As in Office, an exception of the add-in's handler ends in the error dialog, not in the host.
            try
            {
                if (button != null)
                    button.RaiseClick(control, pressed);
                if (launcher != null)
                    launcher.RaiseAction(control);
            }
            catch (Exception ex)
            {
                ShowErrorDialog(this, ex);
            }
        }

        public void OnCommandBarButtonClick(string controlTag)
        {
            var button = GetContainer().Components.OfType<ADXCommandBarButton>().FirstOrDefault(b => b.ControlTag == controlTag);
            if (button == null)
                throw new ArgumentException("No command bar button " + controlTag, "controlTag");
            try
            {
                button.RaiseClick();
            }
            catch (Exception ex)
            {
                ShowErrorDialog(this, ex);
            }
        }

        /// <summary>Outlook's ItemSend; true when a handler cancelled the send.</summary>
        public bool OnItemSend(object item)
        {
            var e = new ADXOlItemSendEventArgs(item);
            foreach (var events in AppEvents())
                events.RaiseItemSend(e);
            return e.Cancel;
        }

        public void OnNewInspector(object inspector, string folderName)
        {
            foreach (var events in AppEvents())
                events.RaiseNewInspector(inspector, folderName);
        }

        public void OnInspectorActivate(object inspector, string folderName)
        {
            foreach (var events in AppEvents())
                events.RaiseInspectorActivate(inspector, folderName);
        }

        public void OnExplorerInlineResponseEx(object itemObject, object sourceObject)
        {
            foreach (var events in AppEvents())
                events.RaiseExplorerInlineResponseEx(itemObject, sourceObject);
        }

        #endregion

        #region Registration

        private const string AddinsKey = @"Software\Microsoft\Office\Outlook\Addins\";

        /// <summary>Registers the module's add-in with Outlook (LoadBehavior 3: load at start-up).</summary>
        public static void ADXRegister(Type t)
        {
            var module = (ADXAddinModule)Activator.CreateInstance(t);
            using (var key = (module.RegisterForAllUsers ? Registry.LocalMachine : Registry.CurrentUser).CreateSubKey(AddinsKey + ProgIdOf(t)))
            {
                key.SetValue("FriendlyName", module.AddinName ?? t.FullName);
                key.SetValue("Description", module.Description ?? "");
                key.SetValue("LoadBehavior", 3);
            }
            module.Dispose();
        }

        public static void ADXUnregister(Type t)
        {
            Registry.CurrentUser.DeleteSubKeyTree(AddinsKey + ProgIdOf(t), false);
        }

        private static string ProgIdOf(Type t)
        {
            var attr = (ProgIdAttribute)Attribute.GetCustomAttribute(t, typeof(ProgIdAttribute));
            return attr != null ? attr.Value : t.FullName;
        }

        #endregion

        private System.Collections.Generic.IEnumerable<ADXOutlookAppEvents> AppEvents()
        {
            return GetContainer().Components.OfType<ADXOutlookAppEvents>().ToList();
        }

        private void Raise(ADXEvents_EventHandler handler)
        {
            if (handler != null)
                handler(this, EventArgs.Empty);
        }

        private object GetHostProperty(string name)
        {
            var app = HostApplication;
            if (app == null)
                return null;
            return app.GetType().InvokeMember(name, BindingFlags.GetProperty, null, app, null);
        }

        private static ADXRibbons RibbonOf(string ribbonId)
        {
            switch (ribbonId)
            {
                case "Microsoft.Outlook.Explorer": return ADXRibbons.ribbXOutlookExplorer;
                case "Microsoft.Outlook.Mail.Read": return ADXRibbons.ribbXOutlookMailRead;
                case "Microsoft.Outlook.Mail.Compose": return ADXRibbons.ribbXOutlookMailCompose;
                case "Microsoft.Outlook.Contact": return ADXRibbons.ribbXOutlookContact;
                case "Microsoft.Outlook.Response.Compose": return ADXRibbons.ribbXOutlookResponseCompose;
                case "Microsoft.Outlook.Response.CounterPropose": return ADXRibbons.ribbXOutlookResponseCounterPropose;
                default: return 0;
            }
        }
    }
}
