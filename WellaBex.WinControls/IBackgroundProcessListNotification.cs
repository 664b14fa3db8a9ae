using System.ComponentModel;
using System.Windows.Forms;

namespace WellaBex.WinControls
{
    /// <summary>
    /// This interface provides the ability to choose either the MessageBox or some complex 
    /// non-modal ListBox (for ex.) to show the bound collection of the Process notification messages.
    /// </summary>
    public interface IBackgroundProcessListNotification
    {
        /// <summary>
        /// The implementation chooses how to show the bound messages, either modal or non-modal,
        /// with the control given as its anchor.
        /// </summary>
        void Create(BindingList<ProcessData> data, Control position);
    }
}
