// Stand-in for Janus.Windows.UI (Janus WinForms Controls Suite): the shared enums of the UI assembly.
namespace Janus.Windows.UI
{
    public enum VisualStyle { Standard, Office2003, Office2007, Office2010, OfficeXP, OneNote2007, VisualStudio2005, VS2005 }
    /// <summary>True/False share the values of Visual Basic's True/False, so a plain Boolean assignment keeps its meaning.</summary>
    public enum InheritableBoolean { Default = 1, True = -1, False = 0 }
    public enum BorderStyle { None, Flat, RaisedLight3D, Sunken3D }
    /// <summary>Janus's values: the code casts 2 for a bold caption (True) and 0 for none set (Empty).</summary>
    public enum TriState { Empty, False, True }
    public enum BackgroundGradientMode { UseBackGradientMode, Forward, Backward }
}
