/*
 * Defines the contract for a lookup text-entry skin that hosts category controls, exposes a find
 * button and button-visibility switches, and reports user actions through command events. The enum
 * is passed to SetCategoryCaptions together with two captions.
 */
using System;
using System.Windows.Forms;
using WellaBex.WinControls.Skins;
using System.ComponentModel;

namespace WellaBex.WinControls.Skins
{
    public enum LookupWithCategoriesVisualType
    {
        TextOnly,
        Full,
        WithoutCategories,
        CategoriesHidden,
        Accounts,
        NameOrganization,
        GenericApp,
    }

    public interface ILookupTextWithCategories : ISkin, IDisposable
    {
        string Text { get; set; }

        IButtonControl FindButton { get; }

        void PlaceCategory1(Control control);
        void PlaceCategory2(Control control);

        /// <summary>
        /// The controls and captions arrays are expected to be matched by index.
        /// </summary>
        void PlaceCategories(Control[] controls, string[] captions);

        bool ButtonFindAllVisible { get; set; }
        bool ButtonAdvancedSearchVisible { get; set;}

        /// <summary>
        /// CancelEventHandler hands subscribers a Cancel flag they can set to object to clearing
        /// the text.
        /// </summary>
        event CancelEventHandler CommandTextClear;
        event EventHandler CommandTextChanged;
        event EventHandler CommandFind;
        event EventHandler CommandAdvancedSearch;
        event EventHandler CommandListAll;

        bool ListAllVisible { get; set; }
        /// <summary>
        /// ListAllChanged below is the notification paired with this flag.
        /// </summary>
        bool ListAll { get; set; }
        event EventHandler ListAllChanged;

        /// <summary>
        /// Limits how many controls PlaceCategories can make use of.
        /// </summary>
        int MaxCategories { get; }

        void SetCategoryCaptions(LookupWithCategoriesVisualType visualType, string caption1, string caption2);
    }
}
