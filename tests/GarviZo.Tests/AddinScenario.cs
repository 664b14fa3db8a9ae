using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Microsoft.Office.Interop.Outlook;
using OutlookApplication = Microsoft.Office.Interop.Outlook.Application;

namespace GarviZo.Tests
{
	/// <summary>
	/// Runs the add-in as Outlook does: on a UI thread with a message loop, the module connected to the Outlook
	/// stand-in and started; then one action from inside the loop. Dialogs and message boxes are recorded and
	/// closed; the run ends once the given number of them has followed the action (or after 30 seconds).
	/// </summary>
	internal sealed class AddinScenario
	{
		public readonly List<string> StartupDialogs = new List<string>();
		/// <summary>Where each startup dialog stood on the screen.</summary>
		public readonly List<System.Drawing.Rectangle> StartupDialogBounds = new List<System.Drawing.Rectangle>();
		public readonly List<string> Dialogs = new List<string>();
		public object ActionResult;
		public AddinModule Module;
		public readonly OutlookApplication Outlook = OutlookApplication.GetActiveInstance();

		/// <summary>An empty selection; a new, empty store unless keepStore.</summary>
		public AddinScenario(bool keepStore = false)
		{
			if (!keepStore)
				Environment.SetEnvironmentVariable("OUTLOOK_STANDIN_STORE", Path.Combine(Path.GetTempPath(), "GarviZoTests-" + Guid.NewGuid().ToString("n")));
			var explorer = Outlook.ActiveExplorer();
			var selection = explorer.Selection;
			foreach (var item in Enumerable.Range(1, selection.Count).Select(i => selection.Item(i)).ToList())
				explorer.RemoveFromSelection(item);
		}

		/// <summary>A received mail in the store, selected in the explorer.</summary>
		public MailItem SelectReceivedMail(string subject, string senderName, string senderEmail, DateTime sentOn)
		{
			var mail = (MailItem)Outlook.CreateItem(0);
			mail.Subject = subject;
			mail.Body = "Body of " + subject;
			mail.MapiData.Set("Sent", true);
			mail.MapiData.Set("SenderName", senderName);
			mail.MapiData.Set("SenderEmailAddress", senderEmail);
			mail.MapiData.Set("SentOn", sentOn);
			mail.MapiData.Set("ReceivedTime", sentOn);
			mail.Save();
			Outlook.ActiveExplorer().AddToSelection(mail);
			return mail;
		}

		/// <summary>
		/// One UI thread for every run: WinForms on Mono serves one synchronization context per process, bound to
		/// the thread that first used it.
		/// </summary>
		private static Control uiThread;

		private static void EnsureUiThread()
		{
			if (uiThread != null)
				return;
			var ready = new ManualResetEvent(false);
			var thread = new Thread(() => {
				uiThread = new Control();
				uiThread.CreateControl();
				ready.Set();
				System.Windows.Forms.Application.Run();
			});
			thread.IsBackground = true;
			thread.SetApartmentState(ApartmentState.STA);
			thread.Start();
			ready.WaitOne();
		}

		public void Run(Func<AddinModule, object> action, int dialogsAfterAction)
		{
			EnsureUiThread();
			System.Exception error = null;
			var done = new ManualResetEvent(false);
			uiThread.BeginInvoke(new Action(() => {
				try {
					Start(action, dialogsAfterAction, ex => { error = ex; done.Set(); });
				} catch (System.Exception ex) {
					error = ex;
					done.Set();
				}
			}));
			done.WaitOne();
			if (error != null)
				throw new TargetInvocationException(error);
		}

		private void Start(Func<AddinModule, object> action, int dialogsAfterAction, Action<System.Exception> finished)
		{
			bool acted = false, actionDone = false;
			var started = DateTime.Now;
			var timer = new System.Windows.Forms.Timer { Interval = 100 };
			// A timer of its own for the action: a dialog the action shows is closed by the first timer meanwhile.
			var actionTimer = new System.Windows.Forms.Timer { Interval = 100 };
			timer.Tick += delegate {
				foreach (var box in System.Windows.Forms.Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList()) {
					(acted ? Dialogs : StartupDialogs).Add(box.Text + ": " + MessageText(box));
					if (!acted)
						StartupDialogBounds.Add(box.Bounds);
					box.Close();
				}
				if ((actionDone && Dialogs.Count >= dialogsAfterAction) || DateTime.Now - started > TimeSpan.FromSeconds(30)) {
					timer.Dispose();
					actionTimer.Dispose();
					System.Exception error = null;
					try {
						Module.OnDisconnection();
						Module.Dispose();
						// The sync form and any other window the add-in left open go with it.
						foreach (var form in System.Windows.Forms.Application.OpenForms.Cast<Form>().ToList())
							form.Dispose();
					} catch (System.Exception ex) {
						error = ex;
					}
					finished(error);
				}
			};
			timer.Start();
			Module = new AddinModule();
			Module.OnConnection(Outlook);
			Module.OnStartupComplete();
			actionTimer.Tick += delegate {
				actionTimer.Stop();
				acted = true;
				ActionResult = action(Module);
				actionDone = true;
			};
			actionTimer.Start();
		}

		private static string MessageText(Form box)
		{
			var field = box.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
			if (field != null)
				return Convert.ToString(field.GetValue(box));
			return string.Join(" ", box.Controls.Cast<Control>().Select(c => c.Text).Where(t => !string.IsNullOrEmpty(t)));
		}
	}
}
