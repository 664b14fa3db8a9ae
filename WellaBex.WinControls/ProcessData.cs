/*
 * Holds the display state of a process step for binding: a core text, an optional status
 * description and an optional error are combined into the read-only Text, while Status holds a
 * percentage such as "0%" or the word "Error". Setting any of those three inputs rebuilds Text
 * through CreateText. Text, Enabled and Status raise PropertyChanged only when their value
 * changes.
 */
using System.Globalization;
using System.ComponentModel;

namespace WellaBex.WinControls
{
    public class ProcessData : INotifyPropertyChanged
    {
        private string error;
        private string statusDesc;
        private string textCore;
        private string text;
        private bool enabled = true;
        private string status = "0%";

        /// <summary>
        /// Does nothing here; subclasses override it to do their work.
        /// </summary>
        public virtual void Run()
        { }

        public string Error
        {
            get { return error; }
            // Status becomes "Error" even for a null or empty value, though CreateText then builds
            // Text as if there were no error.
            set { error = value; Status = "Error"; CreateText(); }
        }

        public string StatusDescription
        {
            get { return statusDesc; }
            set { statusDesc = value; CreateText(); }
        }

        public string TextCore
        {
            get { return textCore; }
            set { textCore = value; CreateText(); }
        }

        protected virtual void CreateText()
        {
            // An error outranks the description: core "Copy" with error "disk full" gives "ERROR:
            // Copy: disk full".
            if (!string.IsNullOrEmpty(error))
            {
                Text = "ERROR: " + textCore + ": " + error;
            }
            else if (!string.IsNullOrEmpty(statusDesc))
                Text = textCore + ": " + statusDesc;
            else
                this.Text = textCore;
        }

        public string Text
        {
            get { return text; }
            private set
            {
                // Unchanged text raises no event, so rebuilding the same string stays silent.
                if (text != value)
                {
                    text = value; FirePropertyChanged("Text");
                }
            }
        }

        public bool Enabled
        {
            get { return enabled; }
            set
            {
                if (enabled != value)
                {
                    enabled = value; FirePropertyChanged("Enabled");
                }
            }
        }

        public void SetStatusPercentCompleted(int percent)
        {
            // Goes through Status, so a Status change event is raised; 42 becomes "42%" in
            // every culture.
            this.Status = percent.ToString(CultureInfo.InvariantCulture) + "%";
        }

        public string Status
        {
            get { return status; }
            set
            {
                if (status != value)
                {
                    status = value;
                    FirePropertyChanged("Status");
                }
            }
        }

        protected void FirePropertyChanged(string propertyName)
        {
            if (PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;
    }
}
