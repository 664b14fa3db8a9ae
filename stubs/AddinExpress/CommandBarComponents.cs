// Stand-in for Add-in Express (AddinExpress.MSO): the Outlook explorer command bar and its buttons (the
// pre-ribbon toolbar).
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace AddinExpress.MSO
{
    public class ADXCommandBarControls : Collection<ADXCommandBarButton>
    {
    }

    public class ADXOlExplorerCommandBar : Component
    {
        private readonly ADXCommandBarControls controls = new ADXCommandBarControls();

        public ADXOlExplorerCommandBar(IContainer container)
        {
            if (container != null)
                container.Add(this);
            Visible = true;
        }

        public string CommandBarName { get; set; }
        public string CommandBarTag { get; set; }
        /// <summary>A temporary bar is not kept by Office between sessions.</summary>
        public bool Temporary { get; set; }
        public int UpdateCounter { get; set; }
        public bool Visible { get; set; }
        public ADXCommandBarControls Controls { get { return controls; } }
    }

    public class ADXCommandBarButton : Component
    {
        public ADXCommandBarButton(IContainer container)
        {
            if (container != null)
                container.Add(this);
        }

        public bool BeginGroup { get; set; }
        public string Caption { get; set; }
        public string ControlTag { get; set; }
        public int Image { get; set; }
        public ImageList ImageList { get; set; }
        public Color ImageTransparentColor { get; set; }
        public ADXMsoButtonStyle Style { get; set; }
        public bool Temporary { get; set; }
        public int UpdateCounter { get; set; }

        public event ADXClick_EventHandler Click;

        internal void RaiseClick()
        {
            var handler = Click;
            if (handler != null)
                handler(this);
        }
    }
}
