/*
 * Declares the flag options and the contract for a configurable message-box form. The contract
 * covers setup through Init, SetButtonText and SetCallback, modal display through ShowDialog, and
 * a DoNotAskAgain state.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace WellaBex.WinControls
{
    /// <summary>
    /// Marked as flags, so values combine bitwise, and None (zero) means no option is set.
    /// </summary>
    [Flags]
    public enum AdvancedMessageBoxOptions
    {
        None = 0,
        DoNotAskAgain = 0x1,
    }

    public interface IAdvancedMessageBox : IFormHost
    {
        bool DoNotAskAgain { get; set; }

        void Init(string title,
            string caption,
            string message,
            Icon icon,
            MessageBoxButtons buttons,
            MessageBoxDefaultButton defaultButton,
            AdvancedMessageBoxOptions options,
            string technicalInfo);

        DialogResult ShowDialog(IWin32Window handle);

        /// <summary>
        /// The button to relabel is identified by its DialogResult value, not by a position.
        /// </summary>
        void SetButtonText(DialogResult button, string text);

        /// <summary>
        /// Sets the callback for Message Box
        /// </summary>
        void SetCallback(Func<DialogResult, object, bool> callback, object argument);
    }
}
