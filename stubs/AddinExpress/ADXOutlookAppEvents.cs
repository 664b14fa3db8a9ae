// Stand-in for Add-in Express (AddinExpress.MSO): ADXOutlookAppEvents, the Outlook application events of a module.
// The host hands each event to the module (ADXAddinModule.OnItemSend, ...), which raises it on every enabled
// ADXOutlookAppEvents component.
using System;
using System.ComponentModel;

namespace AddinExpress.MSO
{
    public class ADXOutlookAppEvents : Component
    {
        public ADXOutlookAppEvents(IContainer container)
        {
            if (container != null)
                container.Add(this);
            Enabled = true;
        }

        /// <summary>While false, no event is raised.</summary>
        public bool Enabled { get; set; }

        public event ADXOlItemSend_EventHandler ItemSend;
        public event ADXOlInspector_EventHandler NewInspector;
        public event ADXOlInspector_EventHandler InspectorActivate;
        public event ADXOlExplorerInlineResponseEx_EventHandler ExplorerInlineResponseEx;

        internal void RaiseItemSend(ADXOlItemSendEventArgs e)
        {
            var handler = ItemSend;
            if (Enabled && handler != null)
                handler(this, e);
        }

        internal void RaiseNewInspector(object inspector, string folderName)
        {
            var handler = NewInspector;
            if (Enabled && handler != null)
                handler(this, inspector, folderName);
        }

        internal void RaiseInspectorActivate(object inspector, string folderName)
        {
            var handler = InspectorActivate;
            if (Enabled && handler != null)
                handler(this, inspector, folderName);
        }

        internal void RaiseExplorerInlineResponseEx(object itemObject, object sourceObject)
        {
            var handler = ExplorerInlineResponseEx;
            if (Enabled && handler != null)
                handler(this, itemObject, sourceObject);
        }
    }
}
