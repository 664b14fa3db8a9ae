/*
 * Adapts an untyped IDialogHost to the generic IDialogHost<T>. The skin is cast to T each time it
 * is read, and Dispose disposes the host's form.
 */
using System;
using System.Windows.Forms;
using WellaBex.WinControls.Skins;

namespace WellaBex.WinControls
{
    public sealed class DialogHostWrapper<T>: IDialogHost<T> where T : ISkin
    {
        #region Construction
        // Only SkinFactory can construct this object
        internal DialogHostWrapper(IDialogHost host)
        {
            _host = host;
        }
        #endregion

        #region Public Interface
        public T Skin
        {
            // Casting through object lets the ISkin value convert to the unconstrained T, and
            // throws InvalidCastException if the host's current skin is not a T.
            get { return (T)(object)_host.Skin; }
        }
        public Form Form
        {
            get { return _host.Form; }
        }
        #endregion

        #region IDisposable Members
        public void Dispose()
        {
            _host.Form.Dispose();
        }
        #endregion

        #region Data Members
        private IDialogHost _host;
        #endregion
    }
}
