// Stand-in for DevExpress.XtraCharts (ChartControl, series, views, ChartWizard; DevExpress 13.2). No chart
// renderer: the control keeps its data source, series and the chart layout file it loaded (saved back as it was
// loaded); printing is reported unavailable; the draw events are declared and not raised.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;
using DevExpress.Utils;

namespace DevExpress.XtraCharts
{
    public enum SortingMode { None, Ascending, Descending }

    public class SeriesViewBase : ISupportInitialize { public void BeginInit() { } public void EndInit() { } }
    public class PieSeriesView : SeriesViewBase { }
    public class FunnelSeriesView : SeriesViewBase { }
    public class StackedLineSeriesView : SeriesViewBase { }

    public class SeriesBase
    {
        public SeriesViewBase View { get; set; }
        public string ArgumentDataMember { get; set; }
        public string LegendTextPattern { get; set; }
    }

    public class Series : SeriesBase { }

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
        private string _layout;

        public object DataSource { get; set; }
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
        public void LoadFromFile(string path) => _layout = File.ReadAllText(path);
        public void SaveToFile(string path) { if (_layout != null) File.WriteAllText(path, _layout); }
        public void Print() => throw new NotSupportedException("Charts cannot be printed: this build has no chart renderer.");
        public void ShowPrintPreview() => throw new NotSupportedException("Charts cannot be printed: this build has no chart renderer.");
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
