using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace WellaBex.GoogleApi {
    /// <summary>
    /// The Google Calendar sign-in dialog: it opens Google's sign-in page in the browser and takes the code the
    /// user copies back from there. Initialize makes it on the UI thread, so workers on other threads reach it
    /// through Invoke.
    /// </summary>
    public class GoogleAuthCalendar : Form {
        static GoogleAuthCalendar instance;
        readonly TextBox txtCode;
        Uri authUri;

        public static void Initialize() {
            if (instance == null || instance.IsDisposed) {
                instance = new GoogleAuthCalendar();
                // The handle is made now, on this thread, so InvokeRequired and Invoke work from other threads.
                IntPtr handle = instance.Handle;
            }
        }

        public static GoogleAuthCalendar Instance {
            get { Initialize(); return instance; }
        }

        /// <summary>True while the dialog asks the user to sign in.</summary>
        public static bool IsActive { get; private set; }

        public GoogleCalendarWorker Worker { get; set; }

        GoogleAuthCalendar() {
            Text = "Google Calendar sign-in";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            StartPosition = FormStartPosition.CenterScreen;
            ClientSize = new Size(420, 130);

            var lblInfo = new Label { Location = new Point(12, 12), Size = new Size(396, 32),
                Text = "Sign in to Google in your browser, allow access to your calendar, then paste the code shown there." };
            var lnkSignIn = new LinkLabel { Location = new Point(12, 46), AutoSize = true, Text = "Open the sign-in page again" };
            lnkSignIn.LinkClicked += delegate { OpenSignInPage(); };
            txtCode = new TextBox { Location = new Point(12, 68), Size = new Size(396, 20) };
            var btnOk = new Button { Location = new Point(252, 98), Size = new Size(75, 23), Text = "OK", DialogResult = DialogResult.OK };
            var btnCancel = new Button { Location = new Point(333, 98), Size = new Size(75, 23), Text = "Cancel", DialogResult = DialogResult.Cancel };
            Controls.AddRange(new Control[] { lblInfo, lnkSignIn, txtCode, btnOk, btnCancel });
            AcceptButton = btnOk;
            CancelButton = btnCancel;
        }

        /// <summary>
        /// Asks the user for the authorisation code of <paramref name="authUri"/>; null when the user cancels.
        /// </summary>
        public string GetCode(Uri authUri) {
            this.authUri = authUri;
            txtCode.Text = String.Empty;
            IsActive = true;
            try {
                OpenSignInPage();
                if (ShowDialog() != DialogResult.OK) return null;
                return txtCode.Text.Trim();
            } finally {
                IsActive = false;
            }
        }

        void OpenSignInPage() {
            try {
                Process.Start(authUri.ToString());
            } catch (Exception ex) {
                Trace.TraceError(String.Format("Unable to open the Google sign-in page '{0}': {1}", authUri, ex.Message));
            }
        }
    }
}
