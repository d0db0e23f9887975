// Stand-in for Equin.ApplicationFramework's BindingListView library, which no package registry serves.
// A filtered and sorted view over one or more source lists, whose rows are ObjectView<T> wrappers
// (one per item) exposing the properties of T for data binding. Only the members DynaTest calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;

namespace Equin.ApplicationFramework
{
    /// <summary>A row of a view: the wrapped item, with T's properties for binding.</summary>
    public class ObjectView<T> : ICustomTypeDescriptor
    {
        public ObjectView(T item)
        {
            Object = item;
        }

        public T Object { get; private set; }

        public override string ToString()
        {
            return Convert.ToString(Object);
        }

        /// <summary>A row equals its item (or a row of the same item), so a combo given the item selects its row.</summary>
        public override bool Equals(object obj)
        {
            var view = obj as ObjectView<T>;
            return view != null ? Equals(Object, view.Object) : Equals(Object, obj);
        }

        public override int GetHashCode()
        {
            return Object == null ? 0 : Object.GetHashCode();
        }

        AttributeCollection ICustomTypeDescriptor.GetAttributes() { return TypeDescriptor.GetAttributes(typeof(T)); }
        string ICustomTypeDescriptor.GetClassName() { return typeof(T).Name; }
        string ICustomTypeDescriptor.GetComponentName() { return null; }
        TypeConverter ICustomTypeDescriptor.GetConverter() { return null; }
        EventDescriptor ICustomTypeDescriptor.GetDefaultEvent() { return null; }
        PropertyDescriptor ICustomTypeDescriptor.GetDefaultProperty() { return null; }
        object ICustomTypeDescriptor.GetEditor(Type editorBaseType) { return null; }
        EventDescriptorCollection ICustomTypeDescriptor.GetEvents() { return EventDescriptorCollection.Empty; }
        EventDescriptorCollection ICustomTypeDescriptor.GetEvents(Attribute[] attributes) { return EventDescriptorCollection.Empty; }
        PropertyDescriptorCollection ICustomTypeDescriptor.GetProperties() { return AggregateBindingListView<T>.ItemProperties; }
        PropertyDescriptorCollection ICustomTypeDescriptor.GetProperties(Attribute[] attributes) { return AggregateBindingListView<T>.ItemProperties; }
        object ICustomTypeDescriptor.GetPropertyOwner(PropertyDescriptor pd) { return this; }
    }

    /// <summary>A view over several source lists; SourceLists takes the lists to show.</summary>
    public class AggregateBindingListView<T> : IBindingList, ICancelAddNew, ITypedList
    {
        internal static readonly PropertyDescriptorCollection ItemProperties = new PropertyDescriptorCollection(
            TypeDescriptor.GetProperties(typeof(T)).Cast<PropertyDescriptor>().Select(p => (PropertyDescriptor)new ItemProperty(p)).ToArray());

        private readonly ConditionalWeakTable<object, ObjectView<T>> _views = new ConditionalWeakTable<object, ObjectView<T>>();
        private readonly List<ObjectView<T>> _rows = new List<ObjectView<T>>();
        private Predicate<T> _filter;
        private string _sort;
        private ObjectView<T> _newRow;

        public AggregateBindingListView()
        {
            SourceLists = new BindingList<IList>();
            SourceLists.ListChanged += (s, e) =>
            {
                var added = e.ListChangedType == ListChangedType.ItemAdded ? SourceLists[e.NewIndex] as IBindingList : null;
                if (added != null)
                    added.ListChanged += SourceList_ListChanged;
                Refresh();
            };
        }

        public BindingList<IList> SourceLists { get; private set; }

        public event ListChangedEventHandler ListChanged;

        public void ApplyFilter(Predicate<T> includeItem)
        {
            _filter = includeItem;
            Refresh();
        }

        public void RemoveFilter()
        {
            ApplyFilter(null);
        }

        /// <summary>Sorts by a comma-separated list of property names, each optionally followed by ASC or DESC.</summary>
        public void ApplySort(string sort)
        {
            _sort = sort;
            Refresh();
        }

        public ObjectView<T> AddNew()
        {
            _newRow = new ObjectView<T>(Activator.CreateInstance<T>());
            _views.Add(_newRow.Object, _newRow);
            _rows.Add(_newRow);
            OnListChanged(ListChangedType.ItemAdded, _rows.Count - 1);
            return _newRow;
        }

        public void CancelNew(int itemIndex)
        {
            if (IsNewRow(itemIndex))
            {
                _views.Remove(_newRow.Object);
                _newRow = null;
                Refresh();
            }
        }

        /// <summary>Commits a row added by AddNew into the first source list, unless a source list holds it already.</summary>
        public void EndNew(int itemIndex)
        {
            if (IsNewRow(itemIndex))
            {
                T item = _newRow.Object;
                _newRow = null;
                if (SourceLists.Count > 0 && !SourceLists.Any(l => l.Contains(item)))
                    SourceLists[0].Add(item);
                Refresh();
            }
        }

        private bool IsNewRow(int itemIndex)
        {
            return _newRow != null && itemIndex >= 0 && itemIndex < _rows.Count && _rows[itemIndex] == _newRow;
        }

        public int Count { get { return _rows.Count; } }

        public ObjectView<T> this[int index] { get { return _rows[index]; } }

        private void Refresh()
        {
            _rows.Clear();
            foreach (T item in SourceLists.SelectMany(l => l.Cast<T>()))
            {
                if (item == null || (_filter != null && !_filter(item)))
                    continue;
                _rows.Add(_views.GetValue(item, i => new ObjectView<T>((T)i)));
            }
            if (!string.IsNullOrEmpty(_sort))
                _rows.Sort(Compare);
            if (_newRow != null && !_rows.Contains(_newRow))
                _rows.Add(_newRow);
            OnListChanged(ListChangedType.Reset, -1);
        }

        private int Compare(ObjectView<T> a, ObjectView<T> b)
        {
            foreach (string part in _sort.Split(','))
            {
                string[] words = part.Trim().Split(' ');
                PropertyDescriptor property = TypeDescriptor.GetProperties(typeof(T))[words[0]];
                int result = Comparer.Default.Compare(property.GetValue(a.Object), property.GetValue(b.Object));
                if (words.Length > 1 && words[1].Equals("DESC", StringComparison.OrdinalIgnoreCase))
                    result = -result;
                if (result != 0)
                    return result;
            }
            return 0;
        }

        private void OnListChanged(ListChangedType type, int index)
        {
            ListChanged?.Invoke(this, new ListChangedEventArgs(type, index));
        }

        private void SourceList_ListChanged(object sender, ListChangedEventArgs e)
        {
            if (e.ListChangedType == ListChangedType.ItemChanged)
                OnListChanged(ListChangedType.ItemChanged, -1);
            else
                Refresh();
        }

        PropertyDescriptorCollection ITypedList.GetItemProperties(PropertyDescriptor[] listAccessors) { return ItemProperties; }
        string ITypedList.GetListName(PropertyDescriptor[] listAccessors) { return typeof(T).Name; }

        object IBindingList.AddNew() { return AddNew(); }
        bool IBindingList.AllowEdit { get { return true; } }
        bool IBindingList.AllowNew { get { return true; } }
        /// <summary>
        /// Removal is refused here. False, together with IList.Remove and RemoveAt throwing
        /// NotSupportedException, means a grid over this view cannot delete rows, whereas Equin's
        /// view removes the item from its source list.
        /// </summary>
        bool IBindingList.AllowRemove { get { return false; } }
        bool IBindingList.IsSorted { get { return !string.IsNullOrEmpty(_sort); } }
        ListSortDirection IBindingList.SortDirection { get { return ListSortDirection.Ascending; } }
        PropertyDescriptor IBindingList.SortProperty { get { return null; } }
        bool IBindingList.SupportsChangeNotification { get { return true; } }
        bool IBindingList.SupportsSearching { get { return false; } }
        bool IBindingList.SupportsSorting { get { return true; } }
        void IBindingList.AddIndex(PropertyDescriptor property) { }
        void IBindingList.RemoveIndex(PropertyDescriptor property) { }
        void IBindingList.ApplySort(PropertyDescriptor property, ListSortDirection direction)
        {
            ApplySort(property.Name + (direction == ListSortDirection.Descending ? " DESC" : ""));
        }
        void IBindingList.RemoveSort() { ApplySort(null); }
        int IBindingList.Find(PropertyDescriptor property, object key) { throw new NotSupportedException(); }

        object IList.this[int index] { get { return _rows[index]; } set { throw new NotSupportedException(); } }
        bool IList.IsFixedSize { get { return false; } }
        bool IList.IsReadOnly { get { return true; } }
        int IList.Add(object value) { throw new NotSupportedException(); }
        void IList.Clear() { throw new NotSupportedException(); }
        bool IList.Contains(object value) { return _rows.Contains(value as ObjectView<T>); }
        int IList.IndexOf(object value) { return _rows.IndexOf(value as ObjectView<T>); }
        void IList.Insert(int index, object value) { throw new NotSupportedException(); }
        void IList.Remove(object value) { throw new NotSupportedException(); }
        void IList.RemoveAt(int index) { throw new NotSupportedException(); }
        bool ICollection.IsSynchronized { get { return false; } }
        object ICollection.SyncRoot { get { return this; } }
        void ICollection.CopyTo(Array array, int index) { ((ICollection)_rows).CopyTo(array, index); }
        IEnumerator IEnumerable.GetEnumerator() { return _rows.GetEnumerator(); }

        /// <summary>A property of T read and written through the ObjectView row.</summary>
        private class ItemProperty : PropertyDescriptor
        {
            private readonly PropertyDescriptor _inner;

            public ItemProperty(PropertyDescriptor inner) : base(inner)
            {
                _inner = inner;
            }

            private static object Item(object component)
            {
                var row = component as ObjectView<T>;
                return row != null ? row.Object : component;
            }

            public override Type ComponentType { get { return typeof(ObjectView<T>); } }
            public override bool IsReadOnly { get { return _inner.IsReadOnly; } }
            public override Type PropertyType { get { return _inner.PropertyType; } }
            public override bool CanResetValue(object component) { return false; }
            public override object GetValue(object component) { return _inner.GetValue(Item(component)); }
            public override void ResetValue(object component) { }
            public override void SetValue(object component, object value) { _inner.SetValue(Item(component), value); }
            public override bool ShouldSerializeValue(object component) { return false; }
        }
    }

    /// <summary>A view over one source list.</summary>
    public class BindingListView<T> : AggregateBindingListView<T>
    {
        public BindingListView(IList list)
        {
            SourceLists.Add(list);
        }
    }
}
