// Stand-in for Outlook hosting an Add-in Express add-in (the part of Office that loads the module and calls it):
//   AddinHost.exe <add-in.dll> [button caption, or a group's caption for its dialog launcher] [compose]
// puts one received mail into the Outlook stand-in's store and selects it, connects the add-in's module, raises
// its start-up, loads the explorer ribbon and clicks the button (default "Save to WellaBex"). With "compose" it
// writes a new mail instead, opens it (new inspector), presses the button on the mail's compose ribbon and sends
// it (Outlook's ItemSend goes to the add-in first). Dialogs and message boxes the add-in shows are printed and
// closed (env ADDINHOST_DIALOGS=user leaves them to the user); the host ends after the first one after the click
// (or the send), or after 60 s.
using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Linq;
using Microsoft.Office.Interop.Outlook;
using Application = Microsoft.Office.Interop.Outlook.Application;

namespace AddinExpress.MSO.AddinHost
{
    static class Program
    {
        [STAThread]
        static int Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.WriteLine("usage: AddinHost.exe <add-in.dll> [button caption] [compose]");
                return 2;
            }
            string caption = args.Length > 1 ? args[1] : "Save to WellaBex";
            bool compose = args.Length > 2 && args[2] == "compose";
            // As Office's add-in loader does, the add-in runs in a domain of its own whose base is the add-in's
            // folder: the assemblies it needs (and the WellaBex*.dll files its service map looks for) are there.
            string addinFolder = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(args[0]));
            if (AppDomain.CurrentDomain.BaseDirectory.TrimEnd('/', '\\') != addinFolder.TrimEnd('/', '\\'))
            {
                var domain = AppDomain.CreateDomain("Outlook add-in", null, new AppDomainSetup { ApplicationBase = addinFolder });
                return domain.ExecuteAssembly(Assembly.GetExecutingAssembly().Location, new[] { System.IO.Path.GetFullPath(args[0]), caption, compose ? "compose" : "" });
            }

            // The mail goes into a store of its own, unless OUTLOOK_STANDIN_STORE names one.
            if (string.IsNullOrEmpty(Environment.GetEnvironmentVariable("OUTLOOK_STANDIN_STORE")))
                Environment.SetEnvironmentVariable("OUTLOOK_STANDIN_STORE", System.IO.Path.Combine(System.IO.Path.GetTempPath(), "AddinHost-" + Guid.NewGuid().ToString("n")));
            var outlook = Application.GetActiveInstance();
            var mail = (MailItem)outlook.CreateItem(0);
            mail.Subject = "Quote for 20 office chairs";
            mail.Body = "Hello, please send us your quote for 20 office chairs. Ann";
            mail.MapiData.Set("Sent", true);
            mail.MapiData.Set("SenderName", "Ann Example");
            mail.MapiData.Set("SenderEmailAddress", "ann@example.com");
            mail.MapiData.Set("SentOn", DateTime.Now.AddHours(-1));
            mail.MapiData.Set("ReceivedTime", DateTime.Now.AddHours(-1));
            mail.Save();
            outlook.ActiveExplorer().AddToSelection(mail);
            Console.WriteLine("Outlook stand-in: mail '{0}' from {1} selected", mail.Subject, mail.SenderEmailAddress);

            // Dialogs the add-in shows are printed and closed from a timer, which also runs inside their own
            // message loops; the host ends after the first one that follows the click. With ADDINHOST_DIALOGS=user
            // they are left to the user (on the display), and the host ends when the user has closed a message box
            // that came after the click (a time limit of 10 minutes).
            bool interactive = Environment.GetEnvironmentVariable("ADDINHOST_DIALOGS") == "user";
            bool clicked = false;
            int boxesAfterClick = 0;
            var started = DateTime.Now;
            var shown = new System.Collections.Generic.List<Form>();
            var timer = new Timer { Interval = 200 };
            timer.Tick += delegate
            {
                foreach (var box in System.Windows.Forms.Application.OpenForms.Cast<Form>().Where(f => f.Modal && !shown.Contains(f)).ToList())
                {
                    Console.WriteLine("Dialog '{0}': {1}", box.Text, MessageText(box));
                    if (!interactive)
                        box.Close();
                    else
                        shown.Add(box);
                    if (clicked && (!interactive || box.GetType().Name == "MessageBoxForm"))
                        boxesAfterClick++;
                }
                shown.RemoveAll(f => f.IsDisposed || !f.Visible);
                if (boxesAfterClick > 0 && shown.Count == 0 || DateTime.Now - started > TimeSpan.FromSeconds(interactive ? 600 : 60))
                    System.Windows.Forms.Application.ExitThread();
            };
            timer.Start();

            var assembly = Assembly.LoadFrom(args[0]);
            var moduleType = assembly.GetTypes().First(t => typeof(ADXAddinModule).IsAssignableFrom(t) && !t.IsAbstract);
            var module = (ADXAddinModule)Activator.CreateInstance(moduleType);
            module.OnConnection(outlook);
            Console.WriteLine("{0}: AddinInitialize raised", module.AddinName);
            module.OnStartupComplete();
            Console.WriteLine("{0}: AddinStartupComplete raised", module.AddinName);

            // Outlook hands its ItemSend to the add-in, which may cancel the send.
            outlook.ItemSend += (object item, ref bool cancel) => cancel = module.OnItemSend(item);
            MailItem draft = null;
            object context = outlook.ActiveExplorer();
            if (compose)
            {
                draft = (MailItem)outlook.CreateItem(0);
                draft.Recipients.Add("bob@example.com");
                draft.Subject = "Our quote for 20 office chairs";
                draft.Body = "Hello Bob, here is our quote. Ann";
                draft.Save();
                draft.Display();
                context = outlook.ActiveInspector();
                module.OnNewInspector(context, "Drafts");
                module.OnInspectorActivate(context, "Drafts");
                Console.WriteLine("Outlook stand-in: new mail '{0}' to {1} opened", draft.Subject, draft.To);
            }
            var ribbon = XElement.Parse(module.GetCustomUI(compose ? "Microsoft.Outlook.Mail.Compose" : "Microsoft.Outlook.Explorer"));
            var button = ribbon.Descendants().FirstOrDefault(e => (string)e.Attribute("label") == caption && (string)e.Attribute("visible") != "false");
            // A group's label stands for the dialog launcher in the group's corner, which has no label of its own.
            if (button != null && button.Name.LocalName == "group")
                button = button.Elements(button.Name.Namespace + "dialogBoxLauncher").Elements().FirstOrDefault();
            if (button == null)
            {
                Console.WriteLine("No visible button '{0}' on the {1} ribbon", caption, compose ? "compose" : "explorer");
                return 1;
            }
            string id = (string)button.Attribute("id");
            // The click comes from a timer of its own, so dialogs it shows at once are still closed by the first.
            var clickTimer = new Timer { Interval = 200 };
            clickTimer.Tick += delegate
            {
                clickTimer.Stop();
                clicked = true;
                Console.WriteLine("Ribbon button '{0}' ({1}) clicked", caption, id);
                module.OnRibbonAction(id, context, compose);
                if (compose)
                {
                    draft.Send();
                    bool sent = draft.MapiData.Get<bool>("Sent");
                    Console.WriteLine("Outlook stand-in: mail '{0}' {1}", draft.Subject, sent ? "sent, in Sent Items" : "not sent, still in Drafts");
                    if (sent)
                        boxesAfterClick++;
                }
            };
            clickTimer.Start();
            System.Windows.Forms.Application.Run();

            module.OnDisconnection();
            Console.WriteLine("{0}: AddinFinalize raised", module.AddinName);
            module.Dispose();
            return boxesAfterClick > 0 ? 0 : 1;
        }

        /// <summary>The text of a message box: its labels' text, else the form's own (Mono draws it).</summary>
        static string MessageText(Form box)
        {
            var field = box.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
            if (field != null)
                return Convert.ToString(field.GetValue(box));
            return string.Join(" ", box.Controls.Cast<Control>().Select(c => c.Text).Where(t => !string.IsNullOrEmpty(t)));
        }
    }
}
