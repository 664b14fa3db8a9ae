using System;
using System.Drawing;
using System.Windows.Forms;
using WellaBex.Integration.Outlook.OutlookSync;

namespace GarviZo
{
	/// <summary>
	/// The add-in's options window (dialog box launchers and "Setup"): safe mode, and the Outlook
	/// sync window.
	/// </summary>
	public class frmShowOptions : Form
	{
		private readonly CheckBox chkSafeMode;
		private readonly Button btnOutlookSync;
		private readonly Button btnClose;

		public frmShowOptions()
		{
			this.Text = "WellaBex Options";
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.ShowInTaskbar = false;
			this.StartPosition = FormStartPosition.CenterParent;
			this.ClientSize = new Size(360, 110);

			this.chkSafeMode = new CheckBox {
				Text = "Safe mode (no filing on send, no compose buttons)",
				Location = new Point(12, 12),
				AutoSize = true,
			};
			this.btnOutlookSync = new Button {
				Text = "Outlook Sync...",
				Location = new Point(12, 70),
				Size = new Size(120, 26),
			};
			this.btnClose = new Button {
				Text = "Close",
				Location = new Point(273, 70),
				Size = new Size(75, 26),
			};
			this.Controls.AddRange(new Control[] { chkSafeMode, btnOutlookSync, btnClose });
			this.CancelButton = btnClose;

			var module = AddinModule.CurrentInstance;
			this.chkSafeMode.Checked = module != null && module.SafeMode;
			this.chkSafeMode.Enabled = module != null;
			this.chkSafeMode.CheckedChanged += chkSafeMode_CheckedChanged;
			this.btnOutlookSync.Click += btnOutlookSync_Click;
			this.btnClose.Click += delegate { this.Close(); };
		}

		private void chkSafeMode_CheckedChanged(object sender, EventArgs e)
		{
			try {
				AddinModule.CurrentInstance.SafeMode = chkSafeMode.Checked;
			} catch (Exception ex) {
				WellaBex.GCF.LogService.ShowEx(ex);
			}
		}

		private void btnOutlookSync_Click(object sender, EventArgs e)
		{
			try {
				((frmOutlookSync)frmOutlookSync.Instance).DoShow(this.Owner, false);
			} catch (Exception ex) {
				WellaBex.GCF.LogService.ShowEx(ex);
			}
		}
	}
}
