using System;
using System.Windows.Forms;
using WellaBex.Integration.Outlook;

namespace WellaBex.OutlookManager
{
    /// <summary>
    /// The Outlook options (the shared SendEmailSettings: send account, waits, save/move before send, folders,
    /// category filter), edited in a property grid and saved with OK.
    /// </summary>
    public class frmOutlookOptions : Form
    {
        private readonly PropertyGrid grid = new PropertyGrid();
        private readonly SendEmailSettings settings;

        public frmOutlookOptions()
        {
            settings = SendEmailSettings.Load() ?? new SendEmailSettings();
            Text = "WellaBex Outlook options";
            Width = 480;
            Height = 520;
            StartPosition = FormStartPosition.CenterScreen;

            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Dock = DockStyle.Right, Width = 90 };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Dock = DockStyle.Right, Width = 90 };
            var buttons = new Panel { Dock = DockStyle.Bottom, Height = 32 };
            buttons.Controls.Add(ok);
            buttons.Controls.Add(cancel);
            grid.Dock = DockStyle.Fill;
            grid.SelectedObject = settings;
            Controls.Add(grid);
            Controls.Add(buttons);
            AcceptButton = ok;
            CancelButton = cancel;
        }

        public SendEmailSettings Settings
        {
            get { return settings; }
        }

        /// <summary>Shows the options; OK saves them.</summary>
        public static void Display()
        {
            using (var frm = new frmOutlookOptions())
            {
                if (frm.ShowDialog() == DialogResult.OK)
                {
                    frm.settings.Save();
                }
            }
        }
    }
}
