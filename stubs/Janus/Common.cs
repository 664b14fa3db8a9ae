// Stand-in for Janus.Windows.Common, Janus.Windows.Common.Layouts and Janus.Data (Janus WinForms Controls Suite):
// colour schemes and style managers (stored, no painting), layout references and the filter-condition interfaces.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Janus.Windows.Common
{
    public enum VisualStyle { Standard, Office2003, Office2007, Office2010, VS2005 }
    public enum Office2007ColorScheme { Default, Blue, Black, Silver, Custom }

    public class ColorSchemeChangedEventArgs : EventArgs { }

    public class JanusColorScheme : Component
    {
        public JanusColorScheme() { }
        public JanusColorScheme(string name) { Name = name; }
        public string Name { get; set; }
        public Office2007ColorScheme Office2007ColorScheme { get; set; }
        public Color Office2007CustomColor { get; set; }
        public Color HighlightTextColor { get; set; }
        public Color WindowColor { get; set; } = SystemColors.Window;
        public bool UseThemes { get; set; }
        public VisualStyle VisualStyle { get; set; }
    }

    public class JanusColorSchemeCollection : List<JanusColorScheme>
    {
        public JanusColorScheme this[string name] => Find(s => s.Name == name);
    }

    public class VisualStyleManager : Component
    {
        private string defaultScheme;
        public VisualStyleManager() { }
        public VisualStyleManager(IContainer container) { container?.Add(this); }
        public event EventHandler<ColorSchemeChangedEventArgs> ColorSchemeChanged;
        public JanusColorSchemeCollection ColorSchemes { get; } = new JanusColorSchemeCollection();
        public string DefaultColorScheme
        {
            get => defaultScheme;
            set { defaultScheme = value; ColorSchemeChanged?.Invoke(this, new ColorSchemeChangedEventArgs()); }
        }
        public Office2007ColorScheme DefaultOffice2007ColorScheme { get; set; }
        public Color DefaultOffice2007CustomColor { get; set; }
        public void AddControl(object control, string colorScheme) { }
        public void AddControl(object control, bool includeChildren) { }
        public void AddControl(object control) { }
    }

    public class JanusSuperTip : Component
    {
        public JanusSuperTip() { }
        public JanusSuperTip(IContainer container) { container?.Add(this); }
        public int AutoPopDelay { get; set; }
        public ImageList ImageList { get; set; }
    }
}

namespace Janus.Windows.Common.Layouts
{
    /// <summary>An object a layout refers to (e.g. an image); kept as given.</summary>
    public class JanusLayoutReference
    {
        public JanusLayoutReference() { }
        public JanusLayoutReference(string path) { Path = path; }
        public string Path { get; set; }
        public object Instance { get; set; }
    }

    public class JanusLayoutReferenceCollection : List<JanusLayoutReference> { }
}

namespace Janus.Data
{
    public enum ConditionOperator
    {
        Equal, NotEqual, GreaterThan, GreaterThanOrEqualTo, LessThan, LessThanOrEqualTo, Contains, NotContains,
        BeginsWith, EndsWith, Between, NotBetween, IsEmpty, NotIsEmpty, IsNull, NotIsNull, In, NotIn
    }

    public interface IJanusField { string Key { get; } }

    public interface IJanusConditionCollection : IEnumerable
    {
        int Count { get; }
        IJanusCondition this[int index] { get; }
    }

    public interface IJanusCondition
    {
        bool IsComposite { get; }
        IJanusField ValueField1 { get; }
        IJanusField ValueField2 { get; }
        IJanusField Field { get; }
        ConditionOperator ConditionOperator { get; set; }
        IJanusConditionCollection Conditions { get; }
        bool Enabled { get; }
        object Value1 { get; }
        object Value2 { get; }
    }
}
