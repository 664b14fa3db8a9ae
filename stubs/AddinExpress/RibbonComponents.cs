// Stand-in for Add-in Express (AddinExpress.MSO): the ribbon components (tab, group, button, dialog box launcher).
// Each adds itself to the module's container, where the module finds it to build the ribbon XML and to run its
// callbacks.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace AddinExpress.MSO
{
    public abstract class ADXRibbonComponent : Component
    {
        protected ADXRibbonComponent(IContainer container)
        {
            if (container != null)
                container.Add(this);
        }

        public string Id { get; set; }
        public ADXRibbons Ribbons { get; set; }
    }

    public class ADXRibbonControls : Collection<ADXRibbonComponent>
    {
    }

    public class ADXRibbonTab : ADXRibbonComponent
    {
        private readonly ADXRibbonControls controls = new ADXRibbonControls();

        public ADXRibbonTab(IContainer container) : base(container)
        {
        }

        /// <summary>The built-in tab (idMso) the groups go on; empty for a tab of the add-in's own.</summary>
        public string IdMso { get; set; }
        /// <summary>The contextual tab set the tab belongs to, for example "Context.TabComposeTools".</summary>
        public string Context { get; set; }
        public ADXRibbonControls Controls { get { return controls; } }
    }

    public class ADXRibbonGroup : ADXRibbonComponent
    {
        private readonly ADXRibbonControls controls = new ADXRibbonControls();

        public ADXRibbonGroup(IContainer container) : base(container)
        {
            Visible = true;
        }

        public string Caption { get; set; }
        public Color ImageTransparentColor { get; set; }
        public string InsertAfterId { get; set; }
        public string InsertAfterIdMso { get; set; }
        public bool Visible { get; set; }
        public ADXRibbonControls Controls { get { return controls; } }
    }

    public class ADXRibbonButton : ADXRibbonComponent
    {
        public ADXRibbonButton(IContainer container) : base(container)
        {
            Visible = true;
        }

        public string Caption { get; set; }
        public int Image { get; set; }
        public ImageList ImageList { get; set; }
        public Color ImageTransparentColor { get; set; }
        public ADXRibbonXControlSize Size { get; set; }
        public bool ToggleButton { get; set; }
        public bool Visible { get; set; }
        /// <summary>The state of a toggle button.</summary>
        public bool Pressed { get; set; }

        public event ADXRibbonOnAction_EventHandler OnClick;

        internal void RaiseClick(IRibbonControl control, bool pressed)
        {
            if (ToggleButton)
                Pressed = pressed;
            var handler = OnClick;
            if (handler != null)
                handler(this, control, pressed);
        }
    }

    public class ADXRibbonDialogBoxLauncher : ADXRibbonComponent
    {
        public ADXRibbonDialogBoxLauncher(IContainer container) : base(container)
        {
        }

        public event ADXRibbonOnAction_EventHandler OnAction;

        internal void RaiseAction(IRibbonControl control)
        {
            var handler = OnAction;
            if (handler != null)
                handler(this, control, false);
        }
    }

    /// <summary>The control a ribbon callback is for.</summary>
    internal sealed class RibbonControl : IRibbonControl
    {
        public RibbonControl(string id, object context)
        {
            Id = id;
            Context = context;
        }

        public string Id { get; private set; }
        public object Context { get; private set; }
    }
}
