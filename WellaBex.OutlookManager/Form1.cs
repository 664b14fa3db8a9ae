/*
 * Runs as a tray application that hosts an OutlookWorker behind a WCF ServiceHost and offers
 * manual Outlook actions from the tray icon's menu. OnLoad creates the worker, subscribes to its
 * events and opens the host. Closing the form, whether from Quit, from the worker's terminate
 * request via the timer, or from a failed start, closes the host in OnFormClosed. Connect and
 * Disconnect share _outlookObj and mgr, so Disconnect only does anything after a successful
 * Connect has stored an Outlook instance.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Threading;

using WellaBex.Integration.Outlook;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using GCF;
using System.ServiceModel;
using WellaBex.WCF;
using System.Runtime.InteropServices;

namespace WellaBex.OutlookManager
{
    /// <summary>
    /// The form itself never shows: it starts minimized, stays out of the taskbar and has a
    /// zero-height client area, so notifyIcon1 and its context menu are the only user interface.
    /// </summary>
    class Form1 : System.Windows.Forms.Form
    {
        /// <summary>
        /// Created and opened in OnLoad; OnFormClosed closes it only while it is in the Opened
        /// state.
        /// </summary>
        ServiceHost host;
        OutlookWorker worker;

        /// <summary>
        /// The late-bound Outlook.Application COM object from DoConnect; null means not connected,
        /// which DoDisconnect checks before doing any work.
        /// </summary>
        object _outlookObj = null;
        /// <summary>
        /// Created on the first DoConnect and reused by later ones; DoDisconnect disposes it and
        /// sets it back to null.
        /// </summary>
        EmailManager mgr = null;


        public Form1()
        {
            InitializeComponent();
        }


        /// <summary>
        /// If creating or opening the host throws, the error is logged and the form closes, which
        /// ends the tray application instead of leaving it running without a host.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            try
            {
                worker = new OutlookWorker();
                worker.TerminateRequested += new EventHandler(worker_TerminateRequested);
                worker.OnShowConfigure += new EventHandler(worker_OnShowConfigure);

                host = worker.CreateServiceHost(OutlookManagerMode.StandAloneExe);
                host.Open();
                LogService.LogInformation("OutlookWorker host opened");
            }
            catch (Exception ex)
            {
                LogService.Log(ex, "Cannot create service host for OutlookWorker");
                this.Close();
            }

        }

        /// <summary>
        /// Control.Invoke runs the lambda on the form's UI thread and blocks the raising thread
        /// until the options form's Display call returns.
        /// </summary>
        void worker_OnShowConfigure(object sender, EventArgs e)
        {
            // When a service invokes a machine through the
            // updater, the changes made to the settings do
            // not get persisted (GCF.Core bug), so instead
            // the configure form is invoked on the machine itself
            this.Invoke(new Action(() =>
                {
                    frmOutlookOptions.Display();
                }));

        }

        /// <summary>
        /// Only starts the timer on the UI thread; the form closes on the first tick 2000 ms later,
        /// not inside this handler.
        /// </summary>
        void worker_TerminateRequested(object sender, EventArgs e)
        {
            this.Invoke(new Action(() =>
            {
                timer1.Start();
            }));

        }

        /// <summary>
        /// The host is only closed from the Opened state, and any other state is just logged;
        /// exceptions here are logged, not rethrown, so closing always completes.
        /// </summary>
        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            base.OnFormClosed(e);
            try
            {
                var state = host.State;

                if (state == CommunicationState.Opened)
                {
                    LogService.LogInformation("Closing service host");
                    host.Close();
                    LogService.LogInformation("Service host closed");
                }
                else
                    LogService.LogInformation("Service host state: {0}, no need to close", state);
            }
            catch (Exception ex)
            {
                LogService.Log(ex, "");
            }
        }

        /// <summary>
        /// Order matters: the manager is told to disconnect before the COM reference is released.
        /// If either step throws, the error is shown but mgr is still disposed and cleared, as long
        /// as an Outlook object was held.
        /// </summary>
        private void DoDisconnect()
        {
            // Disconnect from any existing Outlook manager
            // -------------------------------------------
            if (_outlookObj != null)
            {
                try
                {
                    if (mgr != null)
                        mgr.Disconnect(_outlookObj);

                    Marshal.ReleaseComObject(_outlookObj);
                    _outlookObj = null;
                }
                catch (Exception ex)
                {
                    this.ShowEx(ex);
                }

                if (mgr != null)
                {
                    mgr.Dispose();
                    mgr = null;
                }
            }
        }

        /// <summary>
        /// Opens the hosted worker's connection first, then gets Outlook through its ProgID with
        /// Activator, so no Outlook interop assembly is referenced. Any failure is shown to the
        /// user and leaves the fields as far as they were set.
        /// </summary>
        public void DoConnect()
        {
            try
            {
                if (worker != null) worker.OpenConnection();

                // Connect using the default Outlook
                object app;

                // .NET way of connecting (no extra assembly references needed)
                app = Activator.CreateInstance(
                    Marshal.GetTypeFromProgID("Outlook.Application"));

                _outlookObj = app;

                if (mgr == null)
                    mgr = new EmailManager();

                mgr.Connect(_outlookObj);

            }
            catch (Exception ex)
            {
                this.ShowEx(ex);
            }
        }

        /// <summary>
        /// MessageBoxOptions.ServiceNotification shows the box on the active desktop even though
        /// this form is hidden.
        /// </summary>
        void ShowEx(Exception ex)
        {
            LogService.ShowEx(ex);
            
            MessageBox.Show(ex.Message, this.Text, 
                MessageBoxButtons.OK, MessageBoxIcon.Error,
                MessageBoxDefaultButton.Button1, 
                MessageBoxOptions.ServiceNotification);

        }

        /// <summary>
        /// Chooses the action by comparing the clicked item by reference with each menu field. The
        /// three test items each build a fresh OutlookWorker, separate from the hosted one, and
        /// errors are only logged.
        /// </summary>
        private void contextMenuStrip1_ItemClicked(object sender,
            ToolStripItemClickedEventArgs e)
        {
            try
            {
                if (e.ClickedItem == itemOptions)
                {
                    frmOutlookOptions.Display();
                }
                else if (e.ClickedItem == itemConnect)
                {
                    DoConnect();
                }
                else if (e.ClickedItem == itemDisconnect)
                {
                    DoDisconnect();
                }
                else if (e.ClickedItem == itemQuit)
                {
                    // Disconnects before closing, so the Outlook reference is released before the
                    // host is shut down in OnFormClosed.
                    DoDisconnect();
                    this.Close();
                }
                else if (e.ClickedItem == testRedemption)
                {
                    var manager = new OutlookWorker();
                    manager.OpenConnection();
                    manager.DeliverNow();
                    manager.CloseConnection();
                }
                else if (e.ClickedItem == testSecMan)
                {
                    var manager = new OutlookWorker();
                    manager.OpenConnection();
                    // Sends one fixed message right away, with both TimeSpan arguments set to
                    // zero.
                    manager.SendEmailContacts(new EmailContact[] { new EmailContact()
                    {
                        Email = "test@test.com",
                        HtmlBody = "test body",
                        Subject = "test subject"
                    } }, TimeSpan.Zero, TimeSpan.Zero);
                    manager.CloseConnection();
                }
                else if (e.ClickedItem == testSync)
                {
                    var manager = new OutlookWorker();

                    var context = new OutlookSyncContextInfo()
                    {
                        Url = "test"
                    };

                    // Limits the test to a window from 30 days before today to one year after
                    // today.
                    var restr = new RequestObjectInfoRestrictions()
                    {
                        DateMinUtc = DateTime.Today.AddDays(-30),
                        DateMaxUtc = DateTime.Today.AddYears(1)
                    };

                    // The first request has no restrictions and the other two use the date window;
                    // the items read back are then passed straight to UpdateItems in contacts,
                    // tasks, appointments order.
                    var items = manager.GetItems(context, false,
                        new RequestObjectInfo(),
                        new RequestObjectInfo() { Restrictions = restr },
                        new RequestObjectInfo() { Restrictions = restr });

                    ObjectResponseInfo contactsResponse = default(ObjectResponseInfo);
                    ObjectResponseInfo tasksResponse = default(ObjectResponseInfo);
                    ObjectResponseInfo appointmentsResponse = default(ObjectResponseInfo);

                    // The three out responses are filled in but not read afterwards.
                    manager.UpdateItems(context, true,
                        new ObjectInfoUpdate() { Restrictions = restr },
                        new ObjectInfoUpdate() { Restrictions = restr },
                        new ObjectInfoUpdate() { Restrictions = restr },
                        items.Contacts, items.Tasks, items.Appointments,
                        out contactsResponse, out tasksResponse, out appointmentsResponse);
                }
            }
            catch (Exception ex)
            {
                LogService.ShowEx(ex);
            }

        }

        /// <summary>
        /// Fires only after TerminateRequested starts the 2000 ms timer; closing here then runs
        /// OnFormClosed, which shuts down the host.
        /// </summary>
        private void timer1_Tick(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Disposes the designer container, which owns the tray icon, its menu and the timer.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.NotifyIcon notifyIcon1;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem itemConnect;
        private System.Windows.Forms.ToolStripMenuItem itemDisconnect;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem itemQuit;
        /// <summary>
        /// Interval 2000 ms, started only by worker_TerminateRequested.
        /// </summary>
        private System.Windows.Forms.Timer timer1;
        /// <summary>
        /// The three test items and Connect, Disconnect, Options and Quit are told apart only by
        /// reference in contextMenuStrip1_ItemClicked.
        /// </summary>
        private System.Windows.Forms.ToolStripMenuItem testRedemption;
        private System.Windows.Forms.ToolStripMenuItem testSecMan;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripMenuItem testSync;
        private System.Windows.Forms.ToolStripMenuItem itemOptions;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form1));
            this.notifyIcon1 = new System.Windows.Forms.NotifyIcon(this.components);
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.itemConnect = new System.Windows.Forms.ToolStripMenuItem();
            this.itemDisconnect = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.testSecMan = new System.Windows.Forms.ToolStripMenuItem();
            this.testRedemption = new System.Windows.Forms.ToolStripMenuItem();
            this.testSync = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.itemOptions = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.itemQuit = new System.Windows.Forms.ToolStripMenuItem();
            this.timer1 = new System.Windows.Forms.Timer(this.components);
            this.contextMenuStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // notifyIcon1
            // 
            this.notifyIcon1.ContextMenuStrip = this.contextMenuStrip1;
            this.notifyIcon1.Icon = ((System.Drawing.Icon)(resources.GetObject("notifyIcon1.Icon")));
            this.notifyIcon1.Text = "WellaBex Outlook Manager";
            this.notifyIcon1.Visible = true;
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.itemConnect,
            this.itemDisconnect,
            this.toolStripSeparator1,
            this.testSecMan,
            this.testRedemption,
            this.testSync,
            this.toolStripSeparator2,
            this.itemOptions,
            this.toolStripSeparator3,
            this.itemQuit});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size(156, 176);
            this.contextMenuStrip1.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.contextMenuStrip1_ItemClicked);
            // 
            // itemConnect
            // 
            this.itemConnect.Name = "itemConnect";
            this.itemConnect.Size = new System.Drawing.Size(155, 22);
            this.itemConnect.Text = "Connect";
            // 
            // itemDisconnect
            // 
            this.itemDisconnect.Name = "itemDisconnect";
            this.itemDisconnect.Size = new System.Drawing.Size(155, 22);
            this.itemDisconnect.Text = "Disconnect";
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(152, 6);
            // 
            // testSecMan
            // 
            this.testSecMan.Name = "testSecMan";
            this.testSecMan.Size = new System.Drawing.Size(155, 22);
            this.testSecMan.Text = "Test Email";
            // 
            // testRedemption
            // 
            this.testRedemption.Name = "testRedemption";
            this.testRedemption.Size = new System.Drawing.Size(155, 22);
            this.testRedemption.Text = "Test Redemption";
            // 
            // testSync
            // 
            this.testSync.Name = "testSync";
            this.testSync.Size = new System.Drawing.Size(155, 22);
            this.testSync.Text = "Test Sync";
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(152, 6);
            // 
            // itemOptions
            // 
            this.itemOptions.Name = "itemOptions";
            this.itemOptions.Size = new System.Drawing.Size(155, 22);
            this.itemOptions.Text = "Options...";
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new System.Drawing.Size(152, 6);
            // 
            // itemQuit
            // 
            this.itemQuit.Name = "itemQuit";
            this.itemQuit.Size = new System.Drawing.Size(155, 22);
            this.itemQuit.Text = "Quit";
            // 
            // timer1
            // 
            this.timer1.Interval = 2000;
            this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
            // 
            // Form1
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(385, 0);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Name = "Form1";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.Text = "WellaBex Outlook Manager";
            this.WindowState = System.Windows.Forms.FormWindowState.Minimized;
            this.contextMenuStrip1.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion
    }

}
