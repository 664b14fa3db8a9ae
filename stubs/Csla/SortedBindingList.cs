// Stand-in for CSLA .NET: Csla.SortedBindingList(Of T), written from this code's calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

namespace Csla
{
    /// <summary>
    /// A sorted view over a list: the list keeps its order, the view shows its items sorted by one property.
    /// Changes go through to the list; a change of the list (when it is a binding list) re-sorts the view.
    /// </summary>
    public class SortedBindingList<T> : IList<T>, IBindingList
    {
        private readonly IList<T> _list;
        private List<int> _order;
        private PropertyDescriptor _sortBy;
        private ListSortDirection _direction;

        public SortedBindingList(IList<T> list)
        {
            _list = list ?? throw new ArgumentNullException(nameof(list));
            var binding = list as IBindingList;
            if (binding != null) new SourceListener(this, binding);
        }

        /// <summary>Listens to the list for the view without keeping the view alive (views are often short-lived).</summary>
        private sealed class SourceListener
        {
            private readonly WeakReference<SortedBindingList<T>> _view;
            private readonly IBindingList _source;

            public SourceListener(SortedBindingList<T> view, IBindingList source)
            {
                _view = new WeakReference<SortedBindingList<T>>(view);
                _source = source;
                source.ListChanged += Changed;
            }

            private void Changed(object sender, ListChangedEventArgs e)
            {
                SortedBindingList<T> view;
                if (_view.TryGetTarget(out view)) view.SourceListChanged(sender, e);
                else _source.ListChanged -= Changed;
            }
        }

        public event ListChangedEventHandler ListChanged;

        /// <summary>Sorts the view by the named property.</summary>
        public void ApplySort(string propertyName, ListSortDirection direction)
        {
            var property = TypeDescriptor.GetProperties(typeof(T)).Find(propertyName, true);
            if (property == null) throw new ArgumentException("Property " + propertyName + " not found on " + typeof(T).FullName, nameof(propertyName));
            ApplySort(property, direction);
        }

        public void ApplySort(PropertyDescriptor property, ListSortDirection direction)
        {
            _sortBy = property;
            _direction = direction;
            Sort();
            OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1));
        }

        public void RemoveSort()
        {
            _sortBy = null;
            _order = null;
            OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1));
        }

        private void Sort()
        {
            if (_sortBy == null) { _order = null; return; }
            var keys = Enumerable.Range(0, _list.Count).Select(i => new { Index = i, Key = _list[i] == null ? null : _sortBy.GetValue(_list[i]) });
            var comparer = Comparer<object>.Create(CompareValues);
            _order = (_direction == ListSortDirection.Ascending
                ? keys.OrderBy(k => k.Key, comparer)
                : keys.OrderByDescending(k => k.Key, comparer)).Select(k => k.Index).ToList();
        }

        private static int CompareValues(object a, object b)
        {
            if (a == null) return b == null ? 0 : -1;
            if (b == null) return 1;
            if (a is IComparable) return Comparer.Default.Compare(a, b);
            return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCulture);
        }

        private void SourceListChanged(object sender, ListChangedEventArgs e)
        {
            if (_sortBy != null) Sort();
            OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1));
        }

        protected virtual void OnListChanged(ListChangedEventArgs e)
        {
            ListChanged?.Invoke(this, e);
        }

        private int SourceIndex(int viewIndex)
        {
            return _order == null ? viewIndex : _order[viewIndex];
        }

        public T this[int index]
        {
            get { return _list[SourceIndex(index)]; }
            set { _list[SourceIndex(index)] = value; }
        }

        public int Count => _list.Count;

        public bool IsReadOnly => _list.IsReadOnly;

        public IEnumerator<T> GetEnumerator()
        {
            for (int i = 0; i < Count; i++) yield return this[i];
        }

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

        public int IndexOf(T item)
        {
            for (int i = 0; i < Count; i++)
                if (EqualityComparer<T>.Default.Equals(this[i], item)) return i;
            return -1;
        }

        public void Insert(int index, T item) { _list.Insert(index < Count ? SourceIndex(index) : _list.Count, item); }
        public void RemoveAt(int index) { _list.RemoveAt(SourceIndex(index)); }
        public void Add(T item) { _list.Add(item); }
        public void Clear() { _list.Clear(); }
        public bool Contains(T item) => _list.Contains(item);
        public void CopyTo(T[] array, int arrayIndex) { foreach (var item in this) array[arrayIndex++] = item; }
        public bool Remove(T item) => _list.Remove(item);

        // IList / IBindingList
        object IList.this[int index] { get { return this[index]; } set { this[index] = (T)value; } }
        bool IList.IsFixedSize => false;
        int IList.Add(object value) { Add((T)value); return IndexOf((T)value); }
        bool IList.Contains(object value) => value is T && Contains((T)value);
        int IList.IndexOf(object value) => value is T ? IndexOf((T)value) : -1;
        void IList.Insert(int index, object value) { Insert(index, (T)value); }
        void IList.Remove(object value) { if (value is T) Remove((T)value); }
        void ICollection.CopyTo(Array array, int index) { foreach (var item in this) array.SetValue(item, index++); }
        bool ICollection.IsSynchronized => false;
        object ICollection.SyncRoot => this;

        private IBindingList Source => _list as IBindingList;
        public bool AllowNew => Source != null && Source.AllowNew;
        public bool AllowEdit => Source == null || Source.AllowEdit;
        public bool AllowRemove => Source == null || Source.AllowRemove;
        public bool SupportsChangeNotification => true;
        public bool SupportsSearching => true;
        public bool SupportsSorting => true;
        public bool IsSorted => _sortBy != null;
        public PropertyDescriptor SortProperty => _sortBy;
        public ListSortDirection SortDirection => _direction;

        public object AddNew()
        {
            if (Source == null) throw new NotSupportedException("The list cannot make new items.");
            return Source.AddNew();
        }

        public int Find(PropertyDescriptor property, object key)
        {
            for (int i = 0; i < Count; i++)
                if (Equals(property.GetValue(this[i]), key)) return i;
            return -1;
        }

        void IBindingList.AddIndex(PropertyDescriptor property) { }
        void IBindingList.RemoveIndex(PropertyDescriptor property) { }
    }
}
