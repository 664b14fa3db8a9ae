using System;
using System.Drawing;
using System.Windows.Forms;
using WellaBex.WinControls.Skins;

namespace WellaBex.WinControls.JanusWindowsUI
{
    /// <summary>
    /// Dialog host: shows a skin's control above OK and Cancel. A skin that is an ISelectionBase
    /// allows OK only while its selection is valid.
    /// </summary>
    public class frmGenericDialog : Form, IDialogHost
    {
        private ISkin skin;
        private readonly Panel pnlContent = new Panel();
        private readonly Panel pnlButtons = new Panel();
        private readonly Button btnOk = new Button();
        private readonly Button btnCancel = new Button();

        public frmGenericDialog()
        {
            pnlButtons.Dock = DockStyle.Bottom;
            pnlButtons.Height = 40;
            btnCancel.Text = "Cancel";
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            btnCancel.SetBounds(pnlButtons.Width - 90, 8, 80, 25);
            btnOk.Text = "OK";
            btnOk.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            btnOk.SetBounds(pnlButtons.Width - 176, 8, 80, 25);
            btnOk.Click += btnOk_Click;
            pnlButtons.Controls.Add(btnOk);
            pnlButtons.Controls.Add(btnCancel);
            pnlContent.Dock = DockStyle.Fill;
            Controls.Add(pnlContent);
            Controls.Add(pnlButtons);
            AcceptButton = btnOk;
            CancelButton = btnCancel;
            ClientSize = new Size(480, 360);
            StartPosition = FormStartPosition.CenterParent;
            ShowInTaskbar = false;
            MinimizeBox = false;
            MaximizeBox = false;
        }

        public Form Form
        {
            get { return this; }
        }

        /// <summary>
        /// Setting a skin places its control in the dialog, replacing the one shown before.
        /// </summary>
        public ISkin Skin
        {
            get { return skin; }
            set
            {
                ISelectionBase old = skin as ISelectionBase;
                if (old != null)
                    old.SelectionChanged -= skin_SelectionChanged;
                pnlContent.Controls.Clear();
                skin = value;
                if (skin == null)
                    return;
                Control control = skin.Skin;
                control.Dock = DockStyle.Fill;
                pnlContent.Controls.Add(control);
                ISelectionBase selection = skin as ISelectionBase;
                if (selection != null && selection.SupportsSelectionChangedEvent)
                    selection.SelectionChanged += skin_SelectionChanged;
                UpdateOkButton();
            }
        }

        private bool IsSelectionValid
        {
            get
            {
                ISelectionBase selection = skin as ISelectionBase;
                return selection == null || selection.IsValid;
            }
        }

        private void skin_SelectionChanged(object sender, EventArgs e)
        {
            UpdateOkButton();
        }

        private void UpdateOkButton()
        {
            ISelectionBase selection = skin as ISelectionBase;
            // Without the event the button stays enabled and validity is checked on click.
            btnOk.Enabled = selection == null || !selection.SupportsSelectionChangedEvent || selection.IsValid;
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
            if (!IsSelectionValid)
                return;
            DialogResult = DialogResult.OK;
        }
    }
}
