using System;
using System.Windows.Forms;

namespace WellaBex.WinControls
{
    /// <summary>
    /// Implementations may return null, as the default one does, so callers should not depend on
    /// getting an object back.
    /// </summary>
    public interface IVisualServices
    {
        /// <summary>
        /// Disables repainting and layout in the window and its child windows.
        /// </summary>
        /// <param name="control">Control to suspend repainting in</param>
        /// <param name="doLayout">Suspends layout as well</param>
        /// <returns>Object that enables repainting when disposed</returns>
        IDisposable DisableRepaint(Control control, bool doLayout);
    }
}
