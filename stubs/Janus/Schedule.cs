// Stand-in for Janus.Windows.Schedule (Janus WinForms Controls Suite): the schedule's view and dates and its print
// document settings, as the page-setup dialog reads and writes them.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace Janus.Windows.Schedule
{
    public enum ScheduleView { Day, Week, Month, Timeline, WorkWeek }
    public enum DayViewPrintMode { DayPage, ViewPage }
    public enum LayoutPages { OnePage, TwoPages }

    public class DateRange
    {
        public DateRange(DateTime start, DateTime end) { Start = start; End = end; }
        public DateTime Start { get; }
        public DateTime End { get; }
    }

    public class Schedule : Control
    {
        public ScheduleView View { get; set; }
        public List<DateTime> Dates { get; } = new List<DateTime>();
    }

    public class SchedulePrintDocument : PrintDocument
    {
        public Schedule Schedule { get; set; } = new Schedule();
        public bool CompressWeekEnds { get; set; }
        public bool GrayShading { get; set; }
        public DayViewPrintMode DayViewPrintMode { get; set; }
        public LayoutPages LayoutPages { get; set; }
        public TimeSpan StartTime { get; set; } = TimeSpan.FromHours(8);
        public TimeSpan EndTime { get; set; } = TimeSpan.FromHours(18);
        public Font DateHeadingsFont { get; set; } = Control.DefaultFont;
        public Font DayFont { get; set; } = Control.DefaultFont;
        public Font WeekFont { get; set; } = Control.DefaultFont;
        public Font MonthFont { get; set; } = Control.DefaultFont;
        public Font HeaderFont { get; set; } = Control.DefaultFont;
        public Font FooterFont { get; set; } = Control.DefaultFont;
        public string HeaderLeft { get; set; } = "";
        public string HeaderCenter { get; set; } = "";
        public string HeaderRight { get; set; } = "";
        public string FooterLeft { get; set; } = "";
        public string FooterCenter { get; set; } = "";
        public string FooterRight { get; set; } = "";
    }
}
