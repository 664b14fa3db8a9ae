// Stand-in for Add-in Express (AddinExpress.MSO): the enumerations and event delegates the add-in module uses.
using System;

namespace AddinExpress.MSO
{
    /// <summary>The Office applications a module supports.</summary>
    [Flags]
    public enum ADXOfficeHostApp
    {
        ohaOutlook = 0x40,
    }

    /// <summary>The Office ribbons a ribbon component shows on.</summary>
    [Flags]
    public enum ADXRibbons
    {
        ribbXOutlookExplorer = 0x1,
        ribbXOutlookMailRead = 0x2,
        ribbXOutlookMailCompose = 0x4,
        ribbXOutlookContact = 0x8,
        ribbXOutlookResponseCompose = 0x10,
        ribbXOutlookResponseCounterPropose = 0x20,
    }

    public enum ADXRibbonXControlSize
    {
        xcsRegular,
        xcsLarge,
    }

    public enum ADXMsoButtonStyle
    {
        adxMsoButtonAutomatic,
        adxMsoButtonIcon,
        adxMsoButtonCaption,
        adxMsoButtonIconAndCaption,
    }

    public delegate void ADXEvents_EventHandler(object sender, EventArgs e);
    public delegate void ADXRibbonBeforeCreate_EventHandler(object sender, string ribbonId);
    public delegate void ADXRibbonOnAction_EventHandler(object sender, IRibbonControl control, bool pressed);
    public delegate void ADXClick_EventHandler(object sender);
    public delegate void ADXOlInspector_EventHandler(object sender, object inspector, string folderName);
    public delegate void ADXOlItemSend_EventHandler(object sender, ADXOlItemSendEventArgs e);
    public delegate void ADXOlExplorerInlineResponseEx_EventHandler(object sender, object itemObject, object sourceObject);

    /// <summary>The ribbon control a callback is for; Context is the window (explorer or inspector) it was used in.</summary>
    public interface IRibbonControl
    {
        string Id { get; }
        object Context { get; }
    }

    /// <summary>Outlook's ItemSend: setting Cancel keeps the item from being sent.</summary>
    public class ADXOlItemSendEventArgs : EventArgs
    {
        public ADXOlItemSendEventArgs(object item)
        {
            Item = item;
        }

        public object Item { get; private set; }
        public bool Cancel { get; set; }
    }
}
