// Stand-in for Janus.Windows.CalendarCombo (Janus WinForms Controls Suite): a date/time editor that can be empty,
// built on DateTimePicker (an empty date is an unchecked box); it holds any DateTime, the picker shows what it can.
// An empty date (DateTime.MinValue, the value an unset date field holds) shows no text, as the real control shows it.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Janus.Windows.CalendarCombo
{
    public enum DateFormat { Short, Long, Time, Custom }
    public enum VisualStyle { Standard, Office2003, Office2007, Office2010 }

    public class DropDownCalendar
    {
        public string Name { get; set; }
        public DateTime FirstMonth { get; set; }
        public VisualStyle VisualStyle { get; set; }
        /// <summary>Whether the month calendar is offered for picking a date (False for formats without a date part).</summary>
        public bool Enabled { get; set; } = true;
    }

    public class CalendarCombo : DateTimePicker
    {
        private DateFormat dateFormat = DateFormat.Short;
        private bool readOnly;
        private DateTime shown;

        private string customFormat;

        public CalendarCombo() { shown = held = base.Value; customFormat = base.CustomFormat; ShowValue(); }

        public event CancelEventHandler DroppingDown;

        public DropDownCalendar DropDownCalendar { get; } = new DropDownCalendar();
        public VisualStyle VisualStyle { get; set; }
        public int MinuteIncrement { get; set; } = 1;
        public bool ShowDropDown { get; set; } = true;

        public DateFormat DateFormat
        {
            get => dateFormat;
            set { dateFormat = value; ShowValue(); }
        }

        public new string CustomFormat { get => customFormat; set { customFormat = value; ShowValue(); } }

        private bool entered;

        /// <summary>Shows the held date in the chosen format, or no text for an empty date; an empty date being
        /// edited shows the picker's fields (today) for typing, and stays empty unless one is changed.</summary>
        private void ShowValue()
        {
            if (held == DateTime.MinValue && !(entered && !readOnly)) { base.CustomFormat = " "; Format = DateTimePickerFormat.Custom; return; }
            base.CustomFormat = customFormat;
            Format = dateFormat == DateFormat.Custom ? DateTimePickerFormat.Custom : dateFormat == DateFormat.Time ? DateTimePickerFormat.Time : dateFormat == DateFormat.Long ? DateTimePickerFormat.Long : DateTimePickerFormat.Short;
        }

        /// <summary>True lets the date be empty (shown with a check box).</summary>
        public bool Nullable { get => ShowCheckBox; set => ShowCheckBox = value; }
        public bool IsNullDate => (ShowCheckBox && !Checked) || held == DateTime.MinValue;

        /// <summary>The date, or DBNull when empty.</summary>
        [Bindable(true)]
        public object BindableValue
        {
            get => IsNullDate ? DBNull.Value : (object)Value;
            set
            {
                if (value == null || value == DBNull.Value) { if (ShowCheckBox) Checked = false; return; }
                Value = Convert.ToDateTime(value);
                if (ShowCheckBox) Checked = true;
            }
        }

        private DateTime held;
        private DateTime? minDate, maxDate;
        private bool setting;

        /// <summary>Any DateTime, as the real control takes; the picker inside shows it within the range it can show.</summary>
        public new DateTime Value
        {
            get => held;
            set
            {
                if (value < MinDate || value > MaxDate) throw new ArgumentOutOfRangeException(nameof(Value));
                shown = held = value;
                setting = true;
                // An empty date keeps today in the picker inside, so its calendar drops down at today.
                try { base.Value = value == DateTime.MinValue ? DateTime.Today : value < base.MinDate ? base.MinDate : value > base.MaxDate ? base.MaxDate : value; }
                finally { setting = false; }
                ShowValue();
            }
        }

        public new DateTime MinDate
        {
            get => minDate ?? DateTime.MinValue;
            set { minDate = value; if (value >= MinimumDateTime) base.MinDate = value; }
        }

        public new DateTime MaxDate
        {
            get => maxDate ?? DateTime.MaxValue;
            set { maxDate = value; if (value <= MaximumDateTime) base.MaxDate = value; }
        }

        /// <summary>A read-only combo keeps its value against the user's edits.</summary>
        public bool ReadOnly { get => readOnly; set { readOnly = value; shown = Value; } }

        protected override void OnValueChanged(EventArgs e)
        {
            if (!setting) { held = base.Value; ShowValue(); }
            if (readOnly && Value != shown) { Value = shown; return; }
            shown = Value;
            base.OnValueChanged(e);
        }

        protected override void OnEnter(EventArgs e) { entered = true; ShowValue(); base.OnEnter(e); }
        protected override void OnLeave(EventArgs e) { entered = false; ShowValue(); base.OnLeave(e); }

        protected override void OnDropDown(EventArgs e)
        {
            DroppingDown?.Invoke(this, new CancelEventArgs());
            base.OnDropDown(e);
        }
    }
}
