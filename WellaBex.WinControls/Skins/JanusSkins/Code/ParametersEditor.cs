using System;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;

namespace WellaBex.WinControls.Skins.JanusSkins.Code
{
    /// <summary>
    /// One row per parameter: its caption and an editor of its kind; each edit is written back to
    /// the parameter's Value at once.
    /// </summary>
    public class ParametersEditor : UserControl, IParametersEditor
    {
        private readonly IContainer components = new Container();
        private readonly TableLayoutPanel table = new TableLayoutPanel();

        public ParametersEditor()
        {
            table.Dock = DockStyle.Fill;
            table.AutoScroll = true;
            table.ColumnCount = 2;
            table.ColumnStyles.Add(new ColumnStyle(SizeType.AutoSize));
            table.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
            Controls.Add(table);
        }

        public Control Skin
        {
            get { return this; }
        }

        public IContainer SkinContainer
        {
            get { return components; }
        }

        public void SetParameters(IParameter[] parameters)
        {
            table.SuspendLayout();
            table.Controls.Clear();
            table.RowCount = 0;
            foreach (IParameter parameter in parameters)
            {
                Label label = new Label { Text = parameter.Caption, AutoSize = true, Anchor = AnchorStyles.Left };
                Control editor = CreateEditor(parameter);
                editor.Anchor = AnchorStyles.Left | AnchorStyles.Right;
                table.RowCount++;
                table.Controls.Add(label, 0, table.RowCount - 1);
                table.Controls.Add(editor, 1, table.RowCount - 1);
            }
            table.ResumeLayout();
        }

        private static Control CreateEditor(IParameter parameter)
        {
            switch (parameter.Editor)
            {
                case EditorType.Numeric:
                    {
                        NumericUpDown editor = new NumericUpDown { DecimalPlaces = 2, Minimum = decimal.MinValue, Maximum = decimal.MaxValue };
                        decimal? min = ToDecimal(parameter.MinValue), max = ToDecimal(parameter.MaxValue), value = ToDecimal(parameter.Value);
                        if (min.HasValue) editor.Minimum = min.Value;
                        if (max.HasValue) editor.Maximum = max.Value;
                        if (value.HasValue) editor.Value = Math.Min(editor.Maximum, Math.Max(editor.Minimum, value.Value));
                        editor.ValueChanged += delegate { parameter.Value = editor.Value; };
                        return editor;
                    }
                case EditorType.DateTime:
                    {
                        DateTimePicker editor = new DateTimePicker { Format = DateTimePickerFormat.Short };
                        DateTime? min = ToDate(parameter.MinValue), max = ToDate(parameter.MaxValue), value = ToDate(parameter.Value);
                        if (min.HasValue) editor.MinDate = min.Value;
                        if (max.HasValue) editor.MaxDate = max.Value;
                        if (value.HasValue && value.Value >= editor.MinDate && value.Value <= editor.MaxDate) editor.Value = value.Value;
                        editor.ValueChanged += delegate { parameter.Value = editor.Value; };
                        return editor;
                    }
                default:
                    {
                        TextBox editor = new TextBox { Text = Convert.ToString(parameter.Value, CultureInfo.CurrentCulture) };
                        editor.TextChanged += delegate { parameter.Value = editor.Text; };
                        return editor;
                    }
            }
        }

        /// <summary>
        /// Values may come as numbers or as invariant-culture text; empty or unreadable gives null.
        /// </summary>
        private static decimal? ToDecimal(object value)
        {
            if (value == null || value is string && string.IsNullOrEmpty((string)value))
                return null;
            try { return Convert.ToDecimal(value, CultureInfo.InvariantCulture); }
            catch (FormatException) { return null; }
            catch (InvalidCastException) { return null; }
            catch (OverflowException) { return null; }
        }

        private static DateTime? ToDate(object value)
        {
            if (value == null || value is string && string.IsNullOrEmpty((string)value))
                return null;
            try { return Convert.ToDateTime(value, CultureInfo.InvariantCulture); }
            catch (FormatException) { return null; }
            catch (InvalidCastException) { return null; }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                components.Dispose();
            base.Dispose(disposing);
        }
    }
}
