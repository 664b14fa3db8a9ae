#pragma warning disable 1591

using System;
using System.Windows.Forms;
using System.ComponentModel;

namespace WellaBex.WinControls.Skins
{
    /// <summary>
    /// Base interface for control skins
    /// </summary>
    public interface ISkin: IDisposable
    {
        /// <summary>
        /// Get the control associated with skin
        /// </summary>
        Control Skin { get; }
        /// <summary>
        /// Container holding components owned by the skin, disposed together with it.
        /// </summary>
        IContainer SkinContainer { get; }
    }
}

#pragma warning restore 1591
