// Stand-in for DevExpress.XtraCharts (ChartControl, series, views, ChartWizard; DevExpress 13.2). A plain renderer:
// LoadFromFile reads the layout's titles and series (name, argument and value data members, summary function, point
// sorting, view) and keeps the file's text (saved back as it was loaded); the series take their points from the data
// source ("Table.Column" members of a DataSet, or columns of a table), grouped by argument under COUNT()/SUM/MIN/MAX/
// AVERAGE; the control paints side-by-side bars with their argument labels, or the first series' pie slices with a
// legend, raising CustomDrawAxisLabel and CustomDrawSeriesPoint for the texts. Printing is reported unavailable.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Xml;
using DevExpress.Utils;

namespace DevExpress.XtraCharts
{
    public enum SortingMode { None, Ascending, Descending }

    public class SeriesViewBase : ISupportInitialize { public void BeginInit() { } public void EndInit() { } }
    public class PieSeriesView : SeriesViewBase { }
    public class FunnelSeriesView : SeriesViewBase { }
    public class StackedLineSeriesView : SeriesViewBase { }
    public class SideBySideBarSeriesView : SeriesViewBase { }

    public class SeriesBase
    {
        public SeriesViewBase View { get; set; }
        public string ArgumentDataMember { get; set; }
        public string LegendTextPattern { get; set; }
        public string[] ValueDataMembers { get; set; } = new string[0];
        public string SummaryFunction { get; set; }
        public SortingMode SeriesPointsSorting { get; set; }
    }

    public class SeriesPoint
    {
        public SeriesPoint(string argument, double value) { Argument = argument; Value = value; }
        public string Argument { get; }
        public double Value { get; }
    }

    public class Series : SeriesBase
    {
        public string Name { get; set; }
        public List<SeriesPoint> Points { get; } = new List<SeriesPoint>();
    }

    public class SeriesCollection : List<Series> { }

    public class TextItem { public string Text { get; set; } }

    public class CustomDrawAxisLabelEventArgs : EventArgs
    {
        public CustomDrawAxisLabelEventArgs(TextItem item) { Item = item; }
        public TextItem Item { get; }
    }
    public delegate void CustomDrawAxisLabelEventHandler(object sender, CustomDrawAxisLabelEventArgs e);

    public class CustomDrawSeriesPointEventArgs : EventArgs
    {
        public CustomDrawSeriesPointEventArgs(Series series) { Series = series; }
        public Series Series { get; }
        public string LabelText { get; set; }
        public string SecondLabelText { get; set; }
        public string LegendText { get; set; }
    }
    public delegate void CustomDrawSeriesPointEventHandler(object sender, CustomDrawSeriesPointEventArgs e);

    public class ChartControl : Control, ISupportInitialize
    {
        private static readonly Color[] Palette = { Color.SteelBlue, Color.DarkOrange, Color.SeaGreen, Color.IndianRed, Color.MediumPurple, Color.Goldenrod, Color.Teal, Color.SlateGray };
        private string _layout;
        private object _dataSource;
        private readonly List<string> _titles = new List<string>();

        public ChartControl()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            BackColor = Color.White;
        }

        public object DataSource { get => _dataSource; set { _dataSource = value; BindSeries(); } }
        public SeriesCollection Series { get; } = new SeriesCollection();
        public Series[] SeriesSerializable { get => Series.ToArray(); set { Series.Clear(); if (value != null) Series.AddRange(value); } }
        public SeriesBase SeriesTemplate { get; } = new SeriesBase();
        public SortingMode SeriesSorting { get; set; }
        public DefaultBoolean CrosshairEnabled { get; set; }
        public bool IsPrintingAvailable => false;

        public event CustomDrawAxisLabelEventHandler CustomDrawAxisLabel;
        public event CustomDrawSeriesPointEventHandler CustomDrawSeriesPoint;

        public void BeginInit() { }
        public void EndInit() { }
        public void SaveToFile(string path) { if (_layout != null) File.WriteAllText(path, _layout); }
        public void Print() => throw new NotSupportedException("Charts cannot be printed: this build has no chart renderer.");
        public void ShowPrintPreview() => throw new NotSupportedException("Charts cannot be printed: this build has no chart renderer.");

        public void LoadFromFile(string path)
        {
            _layout = File.ReadAllText(path);
            var doc = new XmlDocument();
            doc.LoadXml(_layout);
            _titles.Clear();
            foreach (XmlElement t in doc.SelectNodes("ChartXmlSerializer/Chart/Titles/*"))
                _titles.Add(t.GetAttribute("Text"));
            Series.Clear();
            foreach (XmlElement e in doc.SelectNodes("ChartXmlSerializer/Chart/SeriesSerializable/* | ChartXmlSerializer/Chart/DataContainer/SeriesSerializable/*"))
            {
                var view = (e.SelectSingleNode("View") as XmlElement)?.GetAttribute("TypeNameSerializable");
                Series.Add(new Series
                {
                    Name = e.GetAttribute("Name"),
                    ArgumentDataMember = e.GetAttribute("ArgumentDataMember"),
                    ValueDataMembers = e.GetAttribute("ValueDataMembersSerializable").Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries),
                    SummaryFunction = e.GetAttribute("SummaryFunction"),
                    LegendTextPattern = e.GetAttribute("LegendTextPattern"),
                    SeriesPointsSorting = e.HasAttribute("SeriesPointsSorting") ? (SortingMode)Enum.Parse(typeof(SortingMode), e.GetAttribute("SeriesPointsSorting")) : SortingMode.None,
                    View = view == "PieSeriesView" ? new PieSeriesView() : (SeriesViewBase)new SideBySideBarSeriesView(),
                });
            }
            BindSeries();
        }

        // "Table.Column" names a column of a DataSet's table; a plain name a column of a bound table.
        private DataColumn FindColumn(string member)
        {
            if (string.IsNullOrEmpty(member)) return null;
            int dot = member.IndexOf('.');
            if (_dataSource is DataSet ds && dot > 0 && ds.Tables.Contains(member.Substring(0, dot)))
            {
                var table = ds.Tables[member.Substring(0, dot)];
                return table.Columns.Contains(member.Substring(dot + 1)) ? table.Columns[member.Substring(dot + 1)] : null;
            }
            var dt = _dataSource as DataTable;
            return dt != null && dt.Columns.Contains(member) ? dt.Columns[member] : null;
        }

        private void BindSeries()
        {
            foreach (var s in Series)
            {
                s.Points.Clear();
                var arg = FindColumn(s.ArgumentDataMember);
                if (arg == null) continue;
                var m = Regex.Match(s.SummaryFunction ?? "", @"^\s*(\w+)\(\s*(?:\[(.*)\])?\s*\)\s*$");
                var val = FindColumn(m.Success && m.Groups[2].Success ? m.Groups[2].Value : s.ValueDataMembers.FirstOrDefault());
                if (!m.Success && val == null) continue;
                var rows = arg.Table.Rows.Cast<DataRow>().Where(r => r.RowState != DataRowState.Deleted).Select(r => new
                {
                    Argument = Convert.ToString(r[arg], CultureInfo.CurrentCulture),
                    Value = val == null || r.IsNull(val) ? (double?)null : Convert.ToDouble(r[val], CultureInfo.InvariantCulture),
                });
                if (!m.Success)
                    s.Points.AddRange(rows.Select(r => new SeriesPoint(r.Argument, r.Value ?? 0)));
                else
                    foreach (var g in rows.GroupBy(r => r.Argument))
                    {
                        var values = g.Where(r => r.Value.HasValue).Select(r => r.Value.Value).DefaultIfEmpty(0);
                        switch (m.Groups[1].Value.ToUpperInvariant())
                        {
                            case "COUNT": s.Points.Add(new SeriesPoint(g.Key, g.Count())); break;
                            case "MIN": s.Points.Add(new SeriesPoint(g.Key, values.Min())); break;
                            case "MAX": s.Points.Add(new SeriesPoint(g.Key, values.Max())); break;
                            case "AVERAGE": s.Points.Add(new SeriesPoint(g.Key, values.Average())); break;
                            default: s.Points.Add(new SeriesPoint(g.Key, values.Sum())); break;
                        }
                    }
                if (s.SeriesPointsSorting != SortingMode.None)
                {
                    s.Points.Sort((a, b) => string.CompareOrdinal(a.Argument, b.Argument));
                    if (s.SeriesPointsSorting == SortingMode.Descending) s.Points.Reverse();
                }
            }
            Invalidate();
        }

        private CustomDrawSeriesPointEventArgs PointTexts(Series s, SeriesPoint p)
        {
            string value = p.Value.ToString("#,0.##", CultureInfo.CurrentCulture);
            string pattern = string.IsNullOrEmpty(s.LegendTextPattern) ? "{A}" : s.LegendTextPattern;
            var e = new CustomDrawSeriesPointEventArgs(s) { LabelText = value, SecondLabelText = "", LegendText = pattern.Replace("{A}", p.Argument).Replace("{V}", value).Replace("{S}", s.Name) };
            CustomDrawSeriesPoint?.Invoke(this, e);
            return e;
        }

        protected override void OnPaint(PaintEventArgs pe)
        {
            base.OnPaint(pe);
            var g = pe.Graphics;
            var area = new Rectangle(8, 4, Width - 16, Height - 8);
            using (var bold = new Font(Font, FontStyle.Bold))
                foreach (var title in _titles)
                {
                    g.DrawString(title, bold, Brushes.Black, new RectangleF(area.X, area.Y, area.Width, bold.Height), new StringFormat { Alignment = StringAlignment.Center });
                    area.Y += bold.Height + 4; area.Height -= bold.Height + 4;
                }
            var shown = Series.Where(s => s.Points.Count > 0).ToList();
            if (shown.Count == 0 || area.Width < 20 || area.Height < 40) return;
            if (shown[0].View is PieSeriesView) PaintPie(g, shown[0], area); else PaintBars(g, shown, area);
        }

        private void PaintPie(Graphics g, Series s, Rectangle area)
        {
            double total = s.Points.Sum(p => Math.Max(p.Value, 0));
            int d = Math.Min(area.Height, area.Width / 2);
            var pie = new Rectangle(area.X, area.Y, d, d);
            float start = -90;
            for (int i = 0; i < s.Points.Count; i++)
            {
                var texts = PointTexts(s, s.Points[i]);
                float sweep = total > 0 ? (float)(Math.Max(s.Points[i].Value, 0) * 360 / total) : 0;
                using (var b = new SolidBrush(Palette[i % Palette.Length]))
                {
                    if (sweep > 0) g.FillPie(b, pie, start, sweep);
                    int y = area.Y + i * (Font.Height + 4);
                    g.FillRectangle(b, pie.Right + 12, y + 2, 10, 10);
                }
                g.DrawString(texts.LegendText + ": " + texts.LabelText, Font, Brushes.Black, pie.Right + 26, area.Y + i * (Font.Height + 4));
                start += sweep;
            }
        }

        private void PaintBars(Graphics g, List<Series> shown, Rectangle area)
        {
            var arguments = shown.SelectMany(s => s.Points.Select(p => p.Argument)).Distinct().ToList();
            double max = Math.Max(shown.SelectMany(s => s.Points).Max(p => p.Value), 0);
            if (max <= 0) max = 1;
            var plot = new Rectangle(area.X + 4, area.Y + Font.Height + 2, area.Width - 8, area.Height - 3 * Font.Height - 6);
            g.DrawLine(Pens.Gray, plot.Left, plot.Bottom, plot.Right, plot.Bottom);
            float slot = (float)plot.Width / arguments.Count;
            var centre = new StringFormat { Alignment = StringAlignment.Center, Trimming = StringTrimming.EllipsisCharacter };
            for (int a = 0; a < arguments.Count; a++)
            {
                var label = new CustomDrawAxisLabelEventArgs(new TextItem { Text = arguments[a] });
                CustomDrawAxisLabel?.Invoke(this, label);
                g.DrawString(label.Item.Text, Font, Brushes.Black, new RectangleF(plot.X + a * slot, plot.Bottom + 2, slot, 2 * Font.Height + 2), centre);
                float width = slot * 0.7f / shown.Count;
                for (int i = 0; i < shown.Count; i++)
                {
                    var p = shown[i].Points.FirstOrDefault(x => x.Argument == arguments[a]);
                    if (p == null) continue;
                    float h = (float)(Math.Max(p.Value, 0) / max * plot.Height);
                    float x = plot.X + a * slot + slot * 0.15f + i * width;
                    using (var b = new SolidBrush(Palette[i % Palette.Length]))
                        g.FillRectangle(b, x, plot.Bottom - h, width, h);
                    g.DrawString(PointTexts(shown[i], p).LabelText, Font, Brushes.Black, new RectangleF(x - slot / 2, plot.Bottom - h - Font.Height - 1, width + slot, Font.Height), centre);
                }
            }
        }
    }
}

namespace DevExpress.XtraCharts.Wizard
{
    // No wizard here: nothing is edited, so ShowDialog answers Cancel.
    public class ChartWizard
    {
        public ChartWizard(ChartControl chart) { Chart = chart; }
        public ChartControl Chart { get; }
        public DialogResult ShowDialog() => DialogResult.Cancel;
    }
}
