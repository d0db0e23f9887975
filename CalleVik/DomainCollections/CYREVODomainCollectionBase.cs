/*
 * Base for bindable domain lists that logs which items were added, changed or removed, and gives
 * data binding the browsable properties of T, computed once per instance in the constructor.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace CalleVik.DomainCollections
{
    public abstract class CYREVODomainCollectionBase<T> : BindingList<T>, ITypedList where T : class, INotifyPropertyChanged
    {
        /// <summary>
        /// An item can appear more than once here, and items passed to the list constructor or
        /// dropped by ClearItems are never logged, since neither raises ItemAdded or goes through
        /// RemoveItem.
        /// </summary>
        private IList<T> _itemsAdded;
        private IList<T> _itemsChanged;
        private IList<T> _itemsDeleted;

        protected PropertyDescriptorCollection Properties { get; set; }

        public CYREVODomainCollectionBase()
        {
            _itemsAdded = new List<T>();
            _itemsChanged = new List<T>();
            _itemsDeleted = new List<T>();
            ListChanged += CYREVODomainCollectionBase_ListChanged;           
            Properties = TypeDescriptor.GetProperties(typeof(T), new Attribute[] { new BrowsableAttribute(true) });
        }

        public CYREVODomainCollectionBase(IList<T> list)
            : base(list)
        {
            _itemsAdded = new List<T>();
            _itemsChanged = new List<T>();
            _itemsDeleted = new List<T>();
            ListChanged += CYREVODomainCollectionBase_ListChanged;
            Properties = TypeDescriptor.GetProperties(typeof(T), new Attribute[] { new BrowsableAttribute(true) });
        }

        /// <summary>
        /// ItemChanged is raised each time an item fires PropertyChanged, so an item edited three
        /// times is added to the changed list three times.
        /// </summary>
        private void CYREVODomainCollectionBase_ListChanged(object sender, ListChangedEventArgs e)
        {
            switch (e.ListChangedType)
            {
                    case ListChangedType.ItemAdded:
                    _itemsAdded.Add(this[e.NewIndex]);
                    break;
                    case ListChangedType.ItemChanged:
                    _itemsChanged.Add(this[e.NewIndex]);
                    break;
            }
        }

        /// <summary>
        /// The item is logged before the base removal, because afterwards index no longer refers to
        /// it.
        /// </summary>
        protected override void RemoveItem(int index)
        {
            _itemsDeleted.Add(this[index]);
            base.RemoveItem(index);
        }

        /// <summary>
        /// With accessors, binding is describing a nested list, so the first accessor's property
        /// type supplies the columns; otherwise the cached browsable set is returned.
        /// </summary>
        PropertyDescriptorCollection ITypedList.GetItemProperties(PropertyDescriptor[] listAccessors)
        {
            return (listAccessors != null && listAccessors.Length != 0) ? ListBindingHelper.GetListItemProperties(listAccessors[0].PropertyType) : Properties;
        }

        string ITypedList.GetListName(PropertyDescriptor[] listAccessors)
        {
            return typeof(T).Name;
        }
    }
}
