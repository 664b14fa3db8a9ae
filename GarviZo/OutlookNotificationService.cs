using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	/// <summary>
	/// The add-in's notification service (set as WellaBex.GCF.NotificationService): while long work
	/// runs, a tray icon shows what is going on, the latest status first. Registered objects are
	/// asked for their state every second until they report none. Made on Outlook's thread; the
	/// icon is only touched there.
	/// </summary>
	public class OutlookNotificationService : global::GCF.INotificationService
	{
		private readonly Control marshal = new Control();
		private readonly NotifyIcon icon = new NotifyIcon();
		private readonly Timer timer = new Timer { Interval = 1000 };
		private readonly List<string> running = new List<string>();
		private readonly List<WeakReference> registered = new List<WeakReference>();

		public OutlookNotificationService()
		{
			marshal.CreateControl();
			icon.Icon = SystemIcons.Information;
			timer.Tick += delegate { ShowStatus(); };
		}

		public IDisposable NotifyLongRunningStatus(string status, object refObject)
		{
			GCF.LogService.Log("{0}: started", status);
			lock (running)
				running.Add(status);
			Update();
			return GCF.ControlFlow.AsDisposable(() => {
				lock (running)
					running.Remove(status);
				Update();
				GCF.LogService.Log("{0}: done", status);
			});
		}

		public void RegisterObject(ILongRunningStatus statusObject)
		{
			if (statusObject == null)
				return;
			lock (running)
				registered.Add(new WeakReference(statusObject));
			Update();
		}

		private void Update()
		{
			if (marshal.InvokeRequired)
				marshal.BeginInvoke(new Action(ShowStatus));
			else
				ShowStatus();
		}

		private void ShowStatus()
		{
			var lines = new List<string>();
			lock (running) {
				lines.AddRange(Enumerable.Reverse(running));
				foreach (var reference in registered.ToList()) {
					var status = reference.Target as ILongRunningStatus;
					int percent = 0;
					string state = status != null ? status.GetCurrentState(ref percent) : null;
					if (string.IsNullOrEmpty(state))
						registered.Remove(reference);
					else
						lines.Add(percent > 0 ? string.Format("{0} ({1}%)", state, percent) : state);
				}
				timer.Enabled = registered.Count > 0;
			}
			string text = string.Join(Environment.NewLine, lines);
			// A tray tip holds at most 63 characters.
			icon.Text = text.Length > 63 ? text.Substring(0, 63) : text;
			icon.Visible = lines.Count > 0;
		}
	}
}
