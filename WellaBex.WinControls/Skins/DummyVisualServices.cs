/*
 * SkinFactory.VisualServices falls back to this no-op IVisualServices when none has been assigned.
 */
using System;
using System.Windows.Forms;

namespace WellaBex.WinControls.Skins
{
    public class DummyVisualServices : IVisualServices
    {
        #region IVisualServices Members
        public IDisposable DisableRepaint(Control control, bool doLayout)
        {
            // Returns null, which a C# using statement accepts by skipping Dispose.
            return null;
        }
        #endregion
    }
}
