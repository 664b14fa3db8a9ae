/*
 * Declares skin contracts for choosing an icon from a set of providers and for editing related
 * parameters. Both share members for selection validity and change notification.
 */
using System;
using System.Collections.Generic;
using WellaBex.WinControls.Skins;
using System.Drawing;

namespace WellaBex.WinControls.Skins
{
    public interface IIconProvider
    {
        /// <summary>
        /// The caller passes the size it would like, and the provider supplies the image.
        /// </summary>
        Image GetIcon(Size preferredSize);
        string Caption { get; }
        string Description { get; }
        string Id { get; }
    }

    /// <summary>
    /// Select icon from array
    /// </summary>
    public interface ISelectIcon : ISkin, ISelectionBase
    {
        void ShowReports(IEnumerable<IIconProvider> icons);
        string SelectedId { get; }
    }

    public interface ISelectionBase
    {
        bool IsValid {get;}
        event EventHandler SelectionChanged;
        /// <summary>
        /// Lets a caller check whether this skin raises SelectionChanged before relying on that
        /// event.
        /// </summary>
        bool SupportsSelectionChangedEvent { get; }
    }

    public enum EditorType
    {
        /// <summary>
        /// As the first member, Unknown is the enum's default value, zero.
        /// </summary>
        Unknown,
        TextBox,
        Numeric,
        DateTime,
    }

    public interface IParameter
    {
        object Value { get; set; }
        EditorType Editor { get; }
        /// <summary>
        /// The bounds are typed as object.
        /// </summary>
        object MinValue { get; }
        object MaxValue { get; }
        string Caption { get; }
        event EventHandler ValueChanged;
    }

    /// <summary>
    /// Editor for multiple related parameters
    /// </summary>
    public interface IParametersEditor : ISkin
    {
        /// <summary>
        /// Receives every parameter at once as an array.
        /// </summary>
        void SetParameters(IParameter[] parameters);
    }
}
