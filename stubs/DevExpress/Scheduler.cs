// Stand-in for DevExpress.XtraScheduler (SchedulerControl, SchedulerStorage, appointments, resources, reminders,
// views, print styles and adapter, DateNavigator; DevExpress 13.2). No calendar renderer: the control lists the
// appointments of its visible interval (asking the storage to fetch them) and lets the user select and open one.
// The storage keeps appointments and resources and raises its inserting/inserted/deleting/deleted/changed events.
// Drawing, in-place editor, reminder and menu events are declared and not raised; layout streams and print
// settings are stored.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraScheduler.Drawing;
using DevExpress.XtraScheduler.Printing;

namespace DevExpress.XtraScheduler
{
    public enum AppointmentType { Normal, Pattern, Occurrence, ChangedOccurrence, DeletedOccurrence }
    public enum SchedulerViewType { Day, Week, Month, Timeline, WorkWeek, Gantt }
    public enum SchedulerGroupType { None, Date, Resource }
    public enum UsedAppointmentType { None, Recurring, NonRecurring, All, Custom }
    public enum ColorSavingType { OleColor, ArgbColor, Color }
    public enum ResourceNavigatorVisibility { Auto, Always, Never }
    public enum NavigationButtonVisibility { Auto, Always, Never }
    public enum AppointmentTimeVisibility { Auto, Always, Never }
    public enum AppointmentSnapToCellsMode { Auto, Always, Never, Disabled }
    public enum RemindersFormDefaultAction { DismissAll, SnoozeAll, Custom }

    public class TimeInterval
    {
        public TimeInterval() { }
        public TimeInterval(DateTime start, DateTime end) { Start = start; End = end; }
        public TimeInterval(DateTime start, TimeSpan duration) { Start = start; End = start + duration; }
        public DateTime Start { get; set; }
        public DateTime End { get; set; }
        public TimeSpan Duration { get => End - Start; set => End = Start + value; }
        public bool SameDay => Start.Date == End.Date || End == Start.Date.AddDays(1);
        public bool Contains(DateTime date) => date >= Start && date < End;
        public bool IntersectsWith(TimeInterval other) => other != null && Start < other.End && other.Start < End;

        // The common part of the two intervals (empty, at the later start, when they do not meet).
        public TimeInterval Intersect(TimeInterval other)
        {
            var s = Start > other.Start ? Start : other.Start;
            var e = End < other.End ? End : other.End;
            return e < s ? new TimeInterval(s, s) : new TimeInterval(s, e);
        }
    }

    public class TimeOfDayInterval
    {
        public TimeOfDayInterval() { }
        public TimeOfDayInterval(TimeSpan start, TimeSpan end) { Start = start; End = end; }
        public TimeSpan Start { get; set; }
        public TimeSpan End { get; set; }
    }

    public class Reminder
    {
        private TimeSpan _before = TimeSpan.FromMinutes(15);
        internal Reminder(Appointment appointment) { Appointment = appointment; }
        public Appointment Appointment { get; }
        public TimeSpan TimeBeforeStart { get => _before; set => _before = value; }
        public DateTime AlertTime { get => Appointment.Start - _before; set => _before = Appointment.Start - value; }
    }

    public class ReminderCollection : List<Reminder> { }

    public class Appointment
    {
        private int _update;
        internal SchedulerStorage Storage;

        public Appointment() : this(AppointmentType.Normal) { }
        public Appointment(AppointmentType type) { Type = type; }
        public Appointment(AppointmentType type, DateTime start, TimeSpan duration, string subject, object id) : this(type) { Start = start; End = start + duration; Subject = subject; Id = id; }

        public AppointmentType Type { get; }
        public object Id { get; set; }
        public DateTime Start { get; set; }
        public DateTime End { get; set; }
        public bool AllDay { get; set; }
        public string Subject { get; set; }
        public string Location { get; set; }
        public int LabelId { get; set; }
        public object ResourceId { get; set; }
        public ReminderCollection Reminders { get; } = new ReminderCollection();
        public Reminder Reminder => Reminders.FirstOrDefault();

        public bool HasReminder
        {
            get => Reminders.Count > 0;
            set { if (value && Reminders.Count == 0) Reminders.Add(CreateNewReminder()); else if (!value) Reminders.Clear(); }
        }

        public Reminder CreateNewReminder() => new Reminder(this);
        public TimeInterval Intersect(TimeInterval interval) => new TimeInterval(Start, End).Intersect(interval);
        public void BeginUpdate() => _update++;
        public void EndUpdate() { if (_update > 0 && --_update == 0) Storage?.OnChanged(this); }
        public void Delete() => Storage?.Appointments.Remove(this);
        // The data row behind the appointment: none, as the storage here is never bound to a data source.
        public object GetRow(SchedulerStorage storage) => null;
        public override string ToString() => Subject;
    }

    public class Resource
    {
        public Resource() { }
        public Resource(object id, string caption) { Id = id; Caption = caption; }
        public object Id { get; set; }
        public string Caption { get; set; }
        public bool Visible { get; set; } = true;
    }

    public class PersistentObjectCancelEventArgs : CancelEventArgs
    {
        public PersistentObjectCancelEventArgs(object obj) { Object = obj; }
        public object Object { get; }
    }
    public delegate void PersistentObjectCancelEventHandler(object sender, PersistentObjectCancelEventArgs e);

    public class PersistentObjectsEventArgs : EventArgs
    {
        public PersistentObjectsEventArgs(IList objects) { Objects = objects; }
        public IList Objects { get; }
    }
    public delegate void PersistentObjectsEventHandler(object sender, PersistentObjectsEventArgs e);

    public class CancelListChangedEventArgs : CancelEventArgs
    {
        public CancelListChangedEventArgs(ListChangedType type) { ListChangedType = type; }
        public ListChangedType ListChangedType { get; }
    }
    public delegate void CancelListChangedEventHandler(object sender, CancelListChangedEventArgs e);

    public class FetchAppointmentsEventArgs : EventArgs
    {
        public FetchAppointmentsEventArgs(TimeInterval interval) { Interval = interval; }
        public TimeInterval Interval { get; }
        public bool ForceReloadAppointments { get; set; }
    }
    public delegate void FetchAppointmentsEventHandler(object sender, FetchAppointmentsEventArgs e);

    public class ReminderEventArgs : EventArgs
    {
        public ReminderEventArgs(IList<Reminder> reminders) { AlertNotifications = reminders; }
        public IList<Reminder> AlertNotifications { get; }
    }
    public delegate void ReminderEventHandler(object sender, ReminderEventArgs e);

    public class AppointmentEventArgs : EventArgs
    {
        public AppointmentEventArgs(Appointment appointment) { Appointment = appointment; }
        public Appointment Appointment { get; }
    }
    public delegate void AppointmentEventHandler(object sender, AppointmentEventArgs e);

    public class AppointmentOperationEventArgs : AppointmentEventArgs
    {
        public AppointmentOperationEventArgs(Appointment appointment) : base(appointment) { }
        public bool Allow { get; set; } = true;
    }
    public delegate void AppointmentOperationEventHandler(object sender, AppointmentOperationEventArgs e);

    public class AppointmentResizeEventArgs : EventArgs
    {
        public AppointmentResizeEventArgs(Appointment source, Appointment edited) { SourceAppointment = source; EditedAppointment = edited; }
        public Appointment SourceAppointment { get; }
        public Appointment EditedAppointment { get; }
        public bool Allow { get; set; } = true;
        public bool Handled { get; set; }
    }
    public delegate void AppointmentResizeEventHandler(object sender, AppointmentResizeEventArgs e);

    public class AppointmentFormEventArgs : AppointmentEventArgs
    {
        public AppointmentFormEventArgs(Appointment appointment, bool readOnly) : base(appointment) { ReadOnly = readOnly; }
        public bool ReadOnly { get; }
        public bool Handled { get; set; }
        public DialogResult DialogResult { get; set; }
    }
    public delegate void AppointmentFormEventHandler(object sender, AppointmentFormEventArgs e);

    public class SchedulerInplaceEditorEventArgs { public bool Handled { get; set; } }

    public class InplaceEditorEventArgs : AppointmentEventArgs
    {
        public InplaceEditorEventArgs(Appointment appointment) : base(appointment) { }
        public SchedulerInplaceEditorEventArgs SchedulerInplaceEditorEventArgs { get; } = new SchedulerInplaceEditorEventArgs();
    }
    public delegate void InplaceEditorEventHandler(object sender, InplaceEditorEventArgs e);

    public class PopupMenuShowingEventArgs : EventArgs
    {
        public Utils.Menu.DXPopupMenu Menu { get; set; }
    }
    public delegate void PopupMenuShowingEventHandler(object sender, PopupMenuShowingEventArgs e);

    public class CustomDrawObjectEventArgs : EventArgs
    {
        public CustomDrawObjectEventArgs(Utils.Drawing.GraphicsCache cache, ObjectInfoArgs info) { Cache = cache; ObjectInfo = info; }
        public Utils.Drawing.GraphicsCache Cache { get; }
        public ObjectInfoArgs ObjectInfo { get; }
        public Rectangle Bounds => ObjectInfo?.Bounds ?? Rectangle.Empty;
        public bool Handled { get; set; }
    }
    public delegate void CustomDrawObjectEventHandler(object sender, CustomDrawObjectEventArgs e);

    public class RemindersFormEventArgs : EventArgs
    {
        public Control Parent { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void RemindersFormEventHandler(object sender, RemindersFormEventArgs e);

    public class RemindersFormDefaultActionEventArgs : EventArgs
    {
        public bool Cancel { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void RemindersFormDefaultActionEventHandler(object sender, RemindersFormDefaultActionEventArgs e);

    public class AppointmentsValidationEventArgs : EventArgs
    {
        public List<Appointment> Appointments { get; } = new List<Appointment>();
    }
    public delegate void AppointmentsValidationEventHandler(object sender, AppointmentsValidationEventArgs e);

    public class ResourcesValidationEventArgs : EventArgs
    {
        public List<Resource> Resources { get; } = new List<Resource>();
    }
    public delegate void ResourcesValidationEventHandler(object sender, ResourcesValidationEventArgs e);

    public class AppointmentStorage : IEnumerable<Appointment>
    {
        private readonly List<Appointment> _items = new List<Appointment>();
        private readonly SchedulerStorage _owner;
        private object _dataSource;
        internal AppointmentStorage(SchedulerStorage owner) { _owner = owner; }

        public int Count => _items.Count;
        public Appointment this[int index] => _items[index];
        public List<Appointment> Items => _items;
        // The bound data source, or the stored appointments when none is bound.
        public object DataSource { get => _dataSource ?? _items; set => _dataSource = value; }

        public int Add(Appointment a)
        {
            if (!_owner.Raise(_owner.AppointmentInsertingHandler, a)) return -1;
            a.Storage = _owner;
            _items.Add(a);
            _owner.RaiseList(_owner.AppointmentsInsertedHandler, a);
            return _items.Count - 1;
        }

        public void Remove(Appointment a)
        {
            if (!_items.Contains(a) || !_owner.Raise(_owner.AppointmentDeletingHandler, a)) return;
            _items.Remove(a);
            a.Storage = null;
            _owner.RaiseList(_owner.AppointmentsDeletedHandler, a);
        }

        public bool Contains(Appointment a) => _items.Contains(a);
        public void Clear() { foreach (var a in _items) a.Storage = null; _items.Clear(); _owner.OnListChanged(); }
        public Appointment GetAppointmentById(object id) => _items.FirstOrDefault(a => Equals(a.Id, id));
        public IEnumerator<Appointment> GetEnumerator() => _items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => _items.GetEnumerator();
    }

    public class ResourceStorage : IEnumerable<Resource>
    {
        private readonly List<Resource> _items = new List<Resource>();
        private readonly SchedulerStorage _owner;
        internal ResourceStorage(SchedulerStorage owner) { _owner = owner; }

        public ColorSavingType ColorSaving { get; set; }
        public int Count => _items.Count;
        public Resource this[int index] => _items[index];
        public List<Resource> Items => _items;
        public object DataSource { get; set; }
        public int Add(Resource r) { _items.Add(r); return _items.Count - 1; }
        public void Clear() => _items.Clear();
        public void BeginUpdate() { }
        public void EndUpdate() => _owner.OnListChanged();
        public IEnumerator<Resource> GetEnumerator() => _items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => _items.GetEnumerator();
    }

    public class SchedulerStorage : Component, ISupportInitialize
    {
        public SchedulerStorage() { Appointments = new AppointmentStorage(this); Resources = new ResourceStorage(this); }
        public SchedulerStorage(IContainer container) : this() { container?.Add(this); }

        public AppointmentStorage Appointments { get; }
        public ResourceStorage Resources { get; }
        public bool EnableReminders { get; set; } = true;
        public int RemindersCheckInterval { get; set; } = 15000;

        public event PersistentObjectCancelEventHandler AppointmentInserting;
        public event PersistentObjectCancelEventHandler AppointmentDeleting;
        public event PersistentObjectsEventHandler AppointmentsInserted;
        public event PersistentObjectsEventHandler AppointmentsDeleted;
        public event PersistentObjectsEventHandler AppointmentsChanged;
        public event CancelListChangedEventHandler AppointmentCollectionAutoReloading;
        public event FetchAppointmentsEventHandler FetchAppointments;
        public event PersistentObjectCancelEventHandler FilterAppointment;
        public event PersistentObjectCancelEventHandler FilterDependency;
        public event PersistentObjectCancelEventHandler FilterResource;
        public event PersistentObjectCancelEventHandler ResourceChanging;
        public event ReminderEventHandler ReminderAlert;
        internal event EventHandler ListChanged;

        internal PersistentObjectCancelEventHandler AppointmentInsertingHandler => AppointmentInserting;
        internal PersistentObjectCancelEventHandler AppointmentDeletingHandler => AppointmentDeleting;
        internal PersistentObjectsEventHandler AppointmentsInsertedHandler => AppointmentsInserted;
        internal PersistentObjectsEventHandler AppointmentsDeletedHandler => AppointmentsDeleted;

        public void BeginInit() { }
        public void EndInit() { }
        private bool _forceReload = true;
        // The next fetch asks the handlers to reload what they may have cached.
        public void RefreshData() { _forceReload = true; OnListChanged(); }

        internal bool Raise(PersistentObjectCancelEventHandler h, object o)
        {
            if (h == null) return true;
            var e = new PersistentObjectCancelEventArgs(o);
            h(this, e);
            return !e.Cancel;
        }

        internal void RaiseList(PersistentObjectsEventHandler h, object o) { h?.Invoke(this, new PersistentObjectsEventArgs(new ArrayList { o })); OnListChanged(); }
        internal void OnChanged(Appointment a) => RaiseList(AppointmentsChanged, a);
        internal void OnListChanged() => ListChanged?.Invoke(this, EventArgs.Empty);

        // Asks the handlers to load the interval, then gives the appointments in it that no filter hides.
        internal List<Appointment> GetAppointments(TimeInterval interval)
        {
            bool force = _forceReload;
            _forceReload = false;
            FetchAppointments?.Invoke(this, new FetchAppointmentsEventArgs(interval) { ForceReloadAppointments = force });
            return Appointments.Where(a => new TimeInterval(a.Start, a.End == a.Start ? a.Start.AddTicks(1) : a.End).IntersectsWith(interval) && Raise(FilterAppointment, a))
                .OrderBy(a => a.Start).ToList();
        }
    }

    public class TimeRuler { public bool UseClientTimeZone { get; set; } = true; public string Caption { get; set; } }
    public class TimeRulerCollection : List<TimeRuler> { }

    public class AppointmentDisplayOptions
    {
        public AppointmentTimeVisibility StartTimeVisibility { get; set; }
        public AppointmentTimeVisibility EndTimeVisibility { get; set; }
        public AppointmentSnapToCellsMode SnapToCellsMode { get; set; }
    }

    public class SchedulerViewBase
    {
        public TimeOfDayInterval WorkTime { get; set; } = new TimeOfDayInterval(TimeSpan.FromHours(9), TimeSpan.FromHours(18));
        public TimeSpan TopRowTime { get; set; }
        public int StatusLineWidth { get; set; }
        public bool AllDayAreaScrollBarVisible { get; set; }
        public NavigationButtonVisibility NavigationButtonVisibility { get; set; }
        public bool ShowMoreButtonsOnEachColumn { get; set; }
        public TimeRulerCollection TimeRulers { get; } = new TimeRulerCollection();
        public int ResourcesPerPage { get; set; }
        public AppointmentDisplayOptions AppointmentDisplayOptions { get; } = new AppointmentDisplayOptions();
    }

    public class DayView : SchedulerViewBase { }
    public class WorkWeekView : DayView { }
    public class WeekView : SchedulerViewBase { }
    public class MonthView : SchedulerViewBase { }
    public class TimelineView : SchedulerViewBase { }

    public class SchedulerViewRepository
    {
        public DayView DayView { get; } = new DayView();
        public WorkWeekView WorkWeekView { get; } = new WorkWeekView();
        public WeekView WeekView { get; } = new WeekView();
        public MonthView MonthView { get; } = new MonthView();
        public TimelineView TimelineView { get; } = new TimelineView();
    }

    public class SchedulerOptionsBehavior
    {
        public RemindersFormDefaultAction RemindersFormDefaultAction { get; set; }
        public bool SelectOnRightClick { get; set; }
        public bool TouchAllowed { get; set; }
    }

    public class SchedulerOptionsCustomization
    {
        public UsedAppointmentType AllowAppointmentCopy { get; set; } = UsedAppointmentType.All;
        public UsedAppointmentType AllowAppointmentCreate { get; set; } = UsedAppointmentType.All;
        public UsedAppointmentType AllowAppointmentDelete { get; set; } = UsedAppointmentType.All;
        public UsedAppointmentType AllowAppointmentDrag { get; set; } = UsedAppointmentType.All;
        public UsedAppointmentType AllowAppointmentDragBetweenResources { get; set; } = UsedAppointmentType.All;
        public UsedAppointmentType AllowAppointmentEdit { get; set; } = UsedAppointmentType.All;
        public bool AllowAppointmentMultiSelect { get; set; } = true;
        public UsedAppointmentType AllowAppointmentResize { get; set; } = UsedAppointmentType.All;
        public UsedAppointmentType AllowInplaceEditor { get; set; } = UsedAppointmentType.All;
    }

    public class SchedulerOptionsPrint { public SchedulerPrintStyleKind PrintStyle { get; set; } }
    public class ResourceNavigator { public ResourceNavigatorVisibility Visibility { get; set; } }
    public class AppointmentBaseCollection : List<Appointment> { }

    // Lists the appointments of the visible interval; a double click opens the selected one.
    public class SchedulerControl : Control, ISupportInitialize
    {
        private readonly ListView _list = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true, HideSelection = false };
        private SchedulerStorage _storage;
        private DateTime _start = DateTime.Today;
        private SchedulerViewType _viewType = SchedulerViewType.Day;
        private int _update;

        public SchedulerControl()
        {
            _list.Columns.Add("Start", 120); _list.Columns.Add("End", 120); _list.Columns.Add("Subject", 300);
            _list.SelectedIndexChanged += (s, e) => { SelectedAppointments.Clear(); SelectedAppointments.AddRange(_list.SelectedItems.Cast<ListViewItem>().Select(i => (Appointment)i.Tag)); SelectionChanged?.Invoke(this, EventArgs.Empty); };
            _list.DoubleClick += (s, e) => { var a = SelectedAppointments.FirstOrDefault(); if (a != null) ShowEditAppointmentForm(a); };
            _list.MouseClick += (s, e) => OnMouseClick(e);
            _list.KeyDown += (s, e) => { if (e.KeyCode == Keys.Delete) DeleteSelected(); };
            Controls.Add(_list);
        }

        public SchedulerStorage Storage
        {
            get => _storage;
            set { if (_storage != null) _storage.ListChanged -= OnStorageChanged; _storage = value; if (value != null) value.ListChanged += OnStorageChanged; RefreshData(); }
        }

        public DateTime Start { get => _start; set { _start = value.Date; VisibleIntervalChanged?.Invoke(this, EventArgs.Empty); RefreshData(); } }
        public SchedulerViewType ActiveViewType { get => _viewType; set { _viewType = value; ActiveViewChanged?.Invoke(this, EventArgs.Empty); RefreshData(); } }
        public SchedulerGroupType GroupType { get; set; }
        public SchedulerViewRepository Views { get; } = new SchedulerViewRepository();
        public DayView DayView => Views.DayView;
        public WorkWeekView WorkWeekView => Views.WorkWeekView;
        public SchedulerOptionsBehavior OptionsBehavior { get; } = new SchedulerOptionsBehavior();
        public SchedulerOptionsCustomization OptionsCustomization { get; } = new SchedulerOptionsCustomization();
        public SchedulerOptionsPrint OptionsPrint { get; } = new SchedulerOptionsPrint();
        public List<SchedulerPrintStyle> PrintStyles { get; } = new List<SchedulerPrintStyle>();
        public ResourceNavigator ResourceNavigator { get; } = new ResourceNavigator();
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        public AppointmentBaseCollection SelectedAppointments { get; } = new AppointmentBaseCollection();
        public TimeInterval SelectedInterval => new TimeInterval(_start, _start.AddDays(1));
        public bool IsPrintingAvailable => false;

        // The days the active view shows.
        public TimeInterval DateRange
        {
            get
            {
                switch (_viewType)
                {
                    case SchedulerViewType.WorkWeek: var mon = _start.AddDays(-(((int)_start.DayOfWeek + 6) % 7)); return new TimeInterval(mon, mon.AddDays(5));
                    case SchedulerViewType.Week: var wk = _start.AddDays(-(((int)_start.DayOfWeek + 6) % 7)); return new TimeInterval(wk, wk.AddDays(7));
                    case SchedulerViewType.Month: var m = new DateTime(_start.Year, _start.Month, 1); return new TimeInterval(m, m.AddMonths(1));
                    default: return new TimeInterval(_start, _start.AddDays(1));
                }
            }
        }

        public event AppointmentOperationEventHandler AllowAppointmentDelete;
        public event AppointmentOperationEventHandler AllowAppointmentEdit;
        public event AppointmentOperationEventHandler AllowInplaceEditor;
        public event AppointmentResizeEventHandler AppointmentResized;
        public event CustomDrawObjectEventHandler CustomDrawAppointmentBackground;
        public event AppointmentFormEventHandler EditAppointmentFormShowing;
        public event AppointmentEventHandler InitNewAppointment;
        public event InplaceEditorEventHandler InplaceEditorShowing;
        public event PopupMenuShowingEventHandler PopupMenuShowing;
        public event RemindersFormDefaultActionEventHandler RemindersFormDefaultAction;
        public event RemindersFormEventHandler RemindersFormShowing;
        public event EventHandler SelectionChanged;
        public event EventHandler VisibleIntervalChanged;
        public event EventHandler ActiveViewChanged;

        public void BeginInit() { }
        public void EndInit() { }
        public void BeginUpdate() => _update++;
        public void EndUpdate() { if (_update > 0 && --_update == 0) RefreshData(); }
        public void GoToToday() => Start = DateTime.Today;
        public void GoToDate(DateTime date) => Start = date;
        public void GoToDate(DateTime date, SchedulerViewType viewType) { _viewType = viewType; Start = date; }
        public T GetService<T>() where T : class => GetService(typeof(T)) as T;
        protected override object GetService(Type service) => service == typeof(Services.ISchedulerStateService) ? new StateService() : base.GetService(service);

        // Asks EditAppointmentFormShowing handlers to edit it (and whether the user may).
        public DialogResult ShowEditAppointmentForm(Appointment a)
        {
            var allow = new AppointmentOperationEventArgs(a) { Allow = OptionsCustomization.AllowAppointmentEdit != UsedAppointmentType.None };
            if (OptionsCustomization.AllowAppointmentEdit == UsedAppointmentType.Custom) AllowAppointmentEdit?.Invoke(this, allow);
            var e = new AppointmentFormEventArgs(a, !allow.Allow);
            EditAppointmentFormShowing?.Invoke(this, e);
            return e.DialogResult;
        }

        private bool _fetching;
        // Fetches the visible interval from the storage (a refresh asked for while fetching only re-lists).
        // The Delete key: each selected appointment the user may delete leaves the storage (which asks AppointmentDeleting).
        private void DeleteSelected()
        {
            foreach (var a in SelectedAppointments.ToList())
            {
                var allow = new AppointmentOperationEventArgs(a) { Allow = OptionsCustomization.AllowAppointmentDelete != UsedAppointmentType.None };
                if (OptionsCustomization.AllowAppointmentDelete == UsedAppointmentType.Custom) AllowAppointmentDelete?.Invoke(this, allow);
                if (allow.Allow) a.Delete();
            }
        }

        public void RefreshData()
        {
            if (_update > 0 || _storage == null) return;
            if (_fetching) { OnStorageChanged(this, EventArgs.Empty); return; }
            _fetching = true;
            try { FillList(_storage.GetAppointments(DateRange)); }
            finally { _fetching = false; }
        }

        // The layout is the active view and grouping, as XML; a missing, empty or unreadable layout is ignored.
        public void SaveLayoutToStream(Stream stream) =>
            new System.Xml.Linq.XElement("SchedulerLayout", new System.Xml.Linq.XAttribute("ActiveViewType", _viewType), new System.Xml.Linq.XAttribute("GroupType", GroupType)).Save(stream);

        public void RestoreLayoutFromStream(Stream stream)
        {
            if (stream == null || stream.CanSeek && stream.Length == 0) return;
            System.Xml.Linq.XElement x;
            try { x = System.Xml.Linq.XElement.Load(stream); } catch (System.Xml.XmlException) { return; }
            if (Enum.TryParse((string)x.Attribute("GroupType"), out SchedulerGroupType g)) GroupType = g;
            if (Enum.TryParse((string)x.Attribute("ActiveViewType"), out SchedulerViewType v)) ActiveViewType = v;
        }
        public void ShowPrintPreview() { }
        public void Print() { }

        private void OnStorageChanged(object sender, EventArgs e) { if (_update == 0) FillList(_storage.Appointments.Where(a => new TimeInterval(a.Start, a.End).IntersectsWith(DateRange)).OrderBy(a => a.Start).ToList()); }

        private void FillList(List<Appointment> apps)
        {
            var selected = SelectedAppointments.ToList();
            _list.BeginUpdate();
            _list.Items.Clear();
            foreach (var a in apps)
            {
                var it = new ListViewItem(new[] { a.AllDay ? a.Start.ToShortDateString() : a.Start.ToString("g"), a.AllDay ? "" : a.End.ToString("g"), a.Subject ?? "" }) { Tag = a };
                _list.Items.Add(it);
                it.Selected = selected.Contains(a);
            }
            _list.EndUpdate();
        }

        private class StateService : Services.ISchedulerStateService
        {
            public bool IsDataRefreshAllowed => true;
        }
    }

    // A month calendar that sets the scheduler's date; EditDateModified is raised when the user picks a date.
    public class DateNavigator : Control, ISupportInitialize
    {
        private readonly MonthCalendar _calendar = new MonthCalendar { MaxSelectionCount = 1 };
        private bool _setting;

        public DateNavigator()
        {
            Controls.Add(_calendar);
            _calendar.DateSelected += (s, e) =>
            {
                if (_setting) return;
                if (SchedulerControl != null) SchedulerControl.Start = e.Start;
                EditDateModified?.Invoke(this, EventArgs.Empty);
            };
        }

        public DateTime DateTime { get => _calendar.SelectionStart; set { _setting = true; try { _calendar.SetDate(value); } finally { _setting = false; } } }
        public SchedulerControl SchedulerControl { get; set; }
        public XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        public XtraEditors.Controls.BorderStyles ButtonsStyle { get; set; }
        public DefaultBoolean HighlightTodayCell { get; set; }
        public DateTime? HotDate { get; set; }
        public event EventHandler EditDateModified;
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.XtraScheduler.Services
{
    public interface ISchedulerStateService
    {
        bool IsDataRefreshAllowed { get; }
    }
}

namespace DevExpress.XtraScheduler.Drawing
{
    public class ObjectInfoArgs { public Rectangle Bounds { get; set; } }
    public class AppointmentViewInfo : ObjectInfoArgs { public AppointmentViewInfo(Appointment appointment) { Appointment = appointment; } public Appointment Appointment { get; } }
}

namespace DevExpress.XtraScheduler.Printing
{
    public enum SchedulerPrintStyleKind { Default, Daily, Weekly, Monthly, TriFold, CalendarDetails, Memo }

    public class ResourceOptions { public bool PrintAllResourcesOnOnePage { get; set; } = true; }

    public abstract class SchedulerPrintStyle
    {
        public Font AppointmentFont { get; set; }
        public Font HeadingsFont { get; set; }
        public ResourceOptions ResourceOptions { get; } = new ResourceOptions();
    }

    public class DailyPrintStyle : SchedulerPrintStyle { public bool UseActiveViewTimeScale { get; set; } }
    public class WeeklyPrintStyle : SchedulerPrintStyle { }
    public class MonthlyPrintStyle : SchedulerPrintStyle { }
    public class TriFoldPrintStyle : SchedulerPrintStyle { }
    public class CalendarDetailsPrintStyle : SchedulerPrintStyle { }
    public class MemoPrintStyle : SchedulerPrintStyle { }
}

namespace DevExpress.XtraScheduler.Reporting
{
    public class SchedulerStoragePrintAdapter : Component, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public SchedulerStorage SchedulerStorage { get; set; }
        public bool EnableSmartSync { get; set; }
        public TimeInterval TimeInterval { get; } = new TimeInterval(DateTime.Today, DateTime.Today.AddDays(1));
        public event AppointmentsValidationEventHandler ValidateAppointments;
        public event ResourcesValidationEventHandler ValidateResources;
    }
}
