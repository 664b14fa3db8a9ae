// Stand-in for DevExpress.Utils, DevExpress.Utils.Menu and DevExpress.LookAndFeel (DevExpress WinForms 13.2):
// appearance and tool-tip settings are stored and not painted.
using System;
using System.Collections.Generic;
using System.Drawing;

namespace DevExpress.Utils
{
    public enum DefaultBoolean { True, False, Default }
    public enum FormatType { None, Numeric, DateTime, Custom }

    public class FormatInfo
    {
        public FormatType FormatType { get; set; }
        public string FormatString { get; set; } = "";
        public IFormatProvider Format { get; set; }

        // Formats a value the way the column is set up (string.Format with the provider, as the suite does).
        public string GetDisplayText(object value)
        {
            if (value == null || value is DBNull) return "";
            if (FormatType == FormatType.None || string.IsNullOrEmpty(FormatString) && Format == null) return Convert.ToString(value);
            var fmt = string.IsNullOrEmpty(FormatString) ? "{0}" : (FormatString.Contains("{") ? FormatString : "{0:" + FormatString + "}");
            return string.Format(Format, fmt, value);
        }
    }

    public class AppearanceOptions
    {
        public bool UseBackColor { get; set; }
        public bool UseForeColor { get; set; }
    }

    public class AppearanceObject
    {
        public static Font DefaultFont => SystemFonts.DefaultFont;
        public Color BackColor { get; set; }
        public Color ForeColor { get; set; }
        public Font Font { get; set; } = DefaultFont;
        public AppearanceOptions Options { get; } = new AppearanceOptions();

        public void Assign(AppearanceObject source)
        {
            if (source == null) return;
            BackColor = source.BackColor; ForeColor = source.ForeColor; Font = source.Font;
            Options.UseBackColor = source.Options.UseBackColor; Options.UseForeColor = source.Options.UseForeColor;
        }

        public void DrawBackground(Drawing.GraphicsCache cache, Rectangle bounds, bool useZeroOffset)
        {
            using (var b = new SolidBrush(BackColor.IsEmpty ? SystemColors.Window : BackColor)) cache.Graphics.FillRectangle(b, bounds);
        }
    }

    public class ToolTipItem { public string Text { get; set; } }
    public class ToolTipTitleItem : ToolTipItem { }

    public class SuperToolTip
    {
        public List<ToolTipItem> Items { get; } = new List<ToolTipItem>();
    }
}

namespace DevExpress.Utils.Drawing
{
    // Wraps the Graphics a paint event hands over.
    public class GraphicsCache
    {
        public GraphicsCache(Graphics g) { Graphics = g; }
        public Graphics Graphics { get; }
        public Pen GetPen(Color color) => new Pen(color);
        public void DrawRectangle(Pen pen, Rectangle r) => Graphics.DrawRectangle(pen, r);
        public Brush GetGradientBrush(Rectangle rect, Color c1, Color c2, System.Drawing.Drawing2D.LinearGradientMode mode)
            => new System.Drawing.Drawing2D.LinearGradientBrush(rect, c1, c2, mode);
    }
}

namespace DevExpress.Utils.Menu
{
    public interface IDXMenuManager { }

    public class DXMenuItem
    {
        public object Tag { get; set; }
    }

    public class DXMenuItemCollection : List<DXMenuItem> { }

    public class DXPopupMenu : DXMenuItem
    {
        public DXMenuItemCollection Items { get; } = new DXMenuItemCollection();
    }
}

namespace DevExpress.LookAndFeel
{
    // Look-only settings, stored.
    public class UserLookAndFeel
    {
        public string SkinName { get; set; }
        public bool UseDefaultLookAndFeel { get; set; } = true;
        public bool UseWindowsXPTheme { get; set; }

        public void Assign(UserLookAndFeel source)
        {
            if (source == null) return;
            SkinName = source.SkinName; UseDefaultLookAndFeel = source.UseDefaultLookAndFeel; UseWindowsXPTheme = source.UseWindowsXPTheme;
        }
    }
}
