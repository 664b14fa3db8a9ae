using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace WellaBex.WinControls.JanusWindowsUI
{
    /// <summary>
    /// Message box with a title line, own button texts, an optional "do not ask again" box,
    /// technical details and a callback that may keep the box open after a button is pressed.
    /// </summary>
    public class frmAdvancedMessageBox : Form, IAdvancedMessageBox
    {
        private readonly PictureBox picIcon = new PictureBox();
        private readonly Label lblTitle = new Label();
        private readonly Label lblMessage = new Label();
        private readonly TextBox txtTechnicalInfo = new TextBox();
        private readonly CheckBox chbDoNotAskAgain = new CheckBox();
        private readonly FlowLayoutPanel pnlButtons = new FlowLayoutPanel();
        private readonly Dictionary<DialogResult, string> buttonTexts = new Dictionary<DialogResult, string>();
        private Func<DialogResult, object, bool> callback;
        private object callbackArgument;

        public frmAdvancedMessageBox()
        {
            picIcon.SetBounds(12, 12, 32, 32);
            lblTitle.SetBounds(56, 12, 400, 20);
            lblTitle.Font = new Font(Font, FontStyle.Bold);
            lblMessage.SetBounds(56, 36, 400, 60);
            txtTechnicalInfo.SetBounds(12, 100, 444, 80);
            txtTechnicalInfo.Multiline = true;
            txtTechnicalInfo.ReadOnly = true;
            txtTechnicalInfo.ScrollBars = ScrollBars.Vertical;
            chbDoNotAskAgain.SetBounds(12, 186, 250, 20);
            chbDoNotAskAgain.Text = "Do not ask again";
            pnlButtons.Dock = DockStyle.Bottom;
            pnlButtons.Height = 40;
            pnlButtons.FlowDirection = FlowDirection.RightToLeft;
            Controls.AddRange(new Control[] { picIcon, lblTitle, lblMessage, txtTechnicalInfo, chbDoNotAskAgain, pnlButtons });
            ClientSize = new Size(468, 252);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            ShowInTaskbar = false;
            MinimizeBox = false;
            MaximizeBox = false;
        }

        public Form Form
        {
            get { return this; }
        }

        public bool DoNotAskAgain
        {
            get { return chbDoNotAskAgain.Checked; }
            set { chbDoNotAskAgain.Checked = value; }
        }

        public void Init(string title, string caption, string message, Icon icon, MessageBoxButtons buttons,
            MessageBoxDefaultButton defaultButton, AdvancedMessageBoxOptions options, string technicalInfo)
        {
            Text = caption;
            lblTitle.Text = title;
            lblMessage.Text = message;
            picIcon.Image = icon == null ? null : icon.ToBitmap();
            txtTechnicalInfo.Text = technicalInfo;
            txtTechnicalInfo.Visible = !string.IsNullOrEmpty(technicalInfo);
            chbDoNotAskAgain.Visible = (options & AdvancedMessageBoxOptions.DoNotAskAgain) != 0;

            pnlButtons.Controls.Clear();
            DialogResult[] results = GetResults(buttons);
            // The flow runs right to left, so the buttons are added last first.
            for (int i = results.Length - 1; i >= 0; i--)
            {
                Button button = new Button { Tag = results[i], Text = GetButtonText(results[i]), AutoSize = true };
                button.Click += button_Click;
                pnlButtons.Controls.Add(button);
            }
            int defaultIndex = defaultButton == MessageBoxDefaultButton.Button3 ? 2 : defaultButton == MessageBoxDefaultButton.Button2 ? 1 : 0;
            if (defaultIndex >= results.Length)
                defaultIndex = 0;
            AcceptButton = (IButtonControl)pnlButtons.Controls[results.Length - 1 - defaultIndex];
            int cancelIndex = Array.IndexOf(results, DialogResult.Cancel);
            CancelButton = cancelIndex < 0 ? null : (IButtonControl)pnlButtons.Controls[results.Length - 1 - cancelIndex];
        }

        /// <summary>
        /// Texts set before Init apply to the buttons Init creates; later ones change a shown button.
        /// </summary>
        public void SetButtonText(DialogResult button, string text)
        {
            buttonTexts[button] = text;
            foreach (Control c in pnlButtons.Controls)
                if ((DialogResult)c.Tag == button)
                    c.Text = text;
        }

        public void SetCallback(Func<DialogResult, object, bool> callback, object argument)
        {
            this.callback = callback;
            callbackArgument = argument;
        }

        private string GetButtonText(DialogResult result)
        {
            string text;
            return buttonTexts.TryGetValue(result, out text) ? text : result.ToString();
        }

        private static DialogResult[] GetResults(MessageBoxButtons buttons)
        {
            switch (buttons)
            {
                case MessageBoxButtons.OKCancel: return new[] { DialogResult.OK, DialogResult.Cancel };
                case MessageBoxButtons.AbortRetryIgnore: return new[] { DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore };
                case MessageBoxButtons.YesNoCancel: return new[] { DialogResult.Yes, DialogResult.No, DialogResult.Cancel };
                case MessageBoxButtons.YesNo: return new[] { DialogResult.Yes, DialogResult.No };
                case MessageBoxButtons.RetryCancel: return new[] { DialogResult.Retry, DialogResult.Cancel };
                default: return new[] { DialogResult.OK };
            }
        }

        /// <summary>
        /// A callback returning false keeps the box open.
        /// </summary>
        private void button_Click(object sender, EventArgs e)
        {
            DialogResult result = (DialogResult)((Control)sender).Tag;
            if (callback != null && !callback(result, callbackArgument))
                return;
            DialogResult = result;
        }
    }
}
