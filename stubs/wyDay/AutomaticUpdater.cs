// Stand-in for wyDay's AutomaticUpdater control (wyDay.Controls): a plain control that stores its settings and
// never contacts an update server. A forced check asks BeforeChecking handlers and then finds no update; the
// download/install/failure events are declared and never raised.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace wyDay.Controls
{
    public enum UpdateType { Automatic, CheckAndDownload, OnlyCheck, DoNothing }

    public class BeforeArgs : EventArgs
    {
        public bool Cancel { get; set; }
    }
    public delegate void BeforeHandler(object sender, BeforeArgs e);

    public class FailArgs : EventArgs { }
    public delegate void FailHandler(object sender, FailArgs e);

    public class AutomaticUpdater : Control, ISupportInitialize
    {
        public Form ContainerForm { get; set; }
        public int DaysBetweenChecks { get; set; } = 12;
        public string GUID { get; set; }
        public UpdateType UpdateType { get; set; } = UpdateType.Automatic;
        public string wyUpdateLocation { get; set; } = "wyUpdate.exe";
        public string wyUpdateCommandline { get; set; }

        public event BeforeHandler BeforeChecking;
        public event BeforeHandler BeforeInstalling;
        public event FailHandler CheckingFailed;

        // Returns whether a check was run: handlers may cancel; otherwise the (offline) check finds no update.
        public bool ForceCheckForUpdate()
        {
            var e = new BeforeArgs();
            BeforeChecking?.Invoke(this, e);
            return !e.Cancel;
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
