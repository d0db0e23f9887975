using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

using CalleVik.DomainObjects;

namespace CalleVik.ViewModels
{
    public class TestDataDisplayObjects : ILiveDataSource, IBindingList, IList, ICollection, IEnumerable, IRaiseItemChangedEvents,
                                          IList<TestDataDisplayObject>, ICollection<TestDataDisplayObject>, IEnumerable<TestDataDisplayObject>
    {
        #region ERROR

        /// <summary>
        /// The null is cast to pick the IList overload, so a default instance starts with an empty
        /// list.
        /// </summary>
        public TestDataDisplayObjects()
            : this((IList<TestDataDO>)null)
        { }

        public TestDataDisplayObjects(IList<TestDataDO> initialValues)
        {
            if (initialValues == null)
            {
                _l = new BindingList<TestDataDO>();
            }
            else
            {
                _l = new BindingList<TestDataDO>(initialValues);
            }
            // These flags are only reported to bound controls through AllowEdit, AllowNew and
            // AllowRemove. The Add, Insert and Remove methods below call the list directly.
            _l.AllowEdit = false;
            _l.AllowNew = false;
            _l.AllowRemove = false;
            // Let the Owner know when I changed the list
            _l.ListChanged += new ListChangedEventHandler((o, e) => OnListChanged(e));
        }

        /// <summary>
        /// Test and Unit are assigned through their properties rather than their fields, so this
        /// instance subscribes its own handlers to the source's TestDO and clsUnit.
        /// </summary>
        public TestDataDisplayObjects(TestDataDisplayObjects src)
        {
            this.Test = src._test;
            this.Unit = src._unit;
            this._l = new BindingList<TestDataDO>(src._l);
            // The Allow flags are copied from the source rather than reset to false, so a copy
            // reports the same edit permissions as the original.
            _l.AllowEdit = src._l.AllowEdit;
            _l.AllowNew = src._l.AllowNew;
            _l.AllowRemove = src._l.AllowRemove;
            // Let the Owner know when I changed the list
            _l.ListChanged += new ListChangedEventHandler((o, e) => OnListChanged(e));
        }

        /// <summary>
        /// The handler is created once and cached so that the same delegate instance is added to a
        /// new TestDO and removed from the old one. Removing a freshly built lambda would leave the
        /// old subscription attached.
        /// </summary>
        private PropertyChangedEventHandler TestPropertyChangedEventHandler
        {
            get
            {
                if (_testPropertyChangedEventHandler == null)
                {
                    _testPropertyChangedEventHandler = new PropertyChangedEventHandler((o, e) =>
                    {
                        // Only these three ratios feed the display conversion, so other TestDO
                        // property changes raise nothing.
                        if (e.PropertyName == "EnginePTORatedSpeedRatio" ||
                            e.PropertyName == "EnginePTORatedTorqueRatio" ||
                            e.PropertyName == "EnginePowerRatio")
                        {
                            // Notify
                            OnResetListChanged();
                            // The live display object is built from the same ratios, so listeners
                            // to the live value are told as well.
                            OnLiveTestDataChanged();
                        }
                    });
                }
                return _testPropertyChangedEventHandler;
            }
        }

        public TestDO Test
        {
            get { return _test; }
            set
            {
                // TestDO has no IEquatable interface, so just compare by reference
                if (_test != value)
                {
                    // The new object is subscribed before the field changes and the old one is
                    // unsubscribed afterwards. The setter raises a Reset but no
                    // LiveTestDataChanged.
                    TestDO oldValue = _test;
                    TestDO newValue = value;
                    if (newValue != null)
                    {
                        newValue.PropertyChanged += TestPropertyChangedEventHandler;
                    }
                    _test = newValue;
                    if (oldValue != null)
                    {
                        oldValue.PropertyChanged -= TestPropertyChangedEventHandler;
                    }
                    // Notify
                    OnResetListChanged();
                }
            }
        }

        public double? PowerDerivedRatio
        {
            get
            {
                double? ret = null;
                if (Test != null)
                {
                    ret = Test.EnginePowerRatio;
                }
                return ret;
            }
        }

        public double? SpeedDerivedRatio
        {
            get
            {
                double? ret = null;
                if (Test != null)
                {
                    ret = Test.EnginePTORatedSpeedRatio;
                }
                return ret;
            }
        }

        public double? TorqueDerivedRatio
        {
            get
            {
                double? ret = null;
                if (Test != null)
                {
                    ret = Test.EnginePTORatedTorqueRatio;
                }
                return ret;
            }
        }

        /// <summary>
        /// This is cached for the same reason as TestPropertyChangedEventHandler: the exact
        /// delegate must be removed from the old clsUnit.
        /// </summary>
        private PropertyChangedEventHandler UnitChangedEventHandler
        {
            get
            {
                if (_unitChangedEventHandler == null)
                {
                    _unitChangedEventHandler = new PropertyChangedEventHandler((o, e) =>
                    {
                        // clsUnit.PropertyName
                        if (e.PropertyName == "Unit")
                        {
                            // Notify
                            OnResetListChanged();
                            OnLiveTestDataChanged();
                        }
                    });
                }
                return _unitChangedEventHandler;
            }
        }

        public clsUnit Unit
        {
            get { return _unit; }
            // This follows the same order as the Test setter: subscribe the new value, store it,
            // unsubscribe the old one, then raise a Reset.
            set
            {
                if (value != _unit)
                {
                    clsUnit oldValue = _unit;
                    clsUnit newValue = value;
                    if (newValue != null)
                    {
                        newValue.PropertyChanged += UnitChangedEventHandler;
                    }
                    _unit = newValue;
                    if (oldValue != null)
                    {
                        oldValue.PropertyChanged -= UnitChangedEventHandler;
                    }
                    // Notify
                    OnResetListChanged();
                }
            }
        }
        #endregion ERROR

        #region BindingList

        public void AddIndex(PropertyDescriptor property)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// This returns whatever the inner BindingList creates, which is a TestDataDO and not a
        /// display object.
        /// </summary>
        public object AddNew()
        {
            return _l.AddNew();
        }

        public bool AllowEdit
        {
            get { return _l.AllowEdit; }
        }

        public bool AllowNew
        {
            get { return _l.AllowNew; }
        }

        public bool AllowRemove
        {
            get { return _l.AllowRemove; }
        }

        public void ApplySort(PropertyDescriptor property, ListSortDirection direction)
        {
            throw new NotImplementedException();
        }

        public int Find(PropertyDescriptor property, object key)
        {
            throw new NotImplementedException();
        }

        public bool IsSorted
        {
            get { throw new NotImplementedException(); }
        }

        public event ListChangedEventHandler ListChanged;

        public void RemoveIndex(PropertyDescriptor property)
        {
            throw new NotImplementedException();
        }

        public void RemoveSort()
        {
            throw new NotImplementedException();
        }

        public ListSortDirection SortDirection
        {
            get { throw new NotImplementedException(); }
        }

        public PropertyDescriptor SortProperty
        {
            get { throw new NotImplementedException(); }
        }

        /// <summary>
        /// This is true because the inner list's ListChanged is passed on through OnListChanged.
        /// </summary>
        public bool SupportsChangeNotification
        {
            get { return true; }
        }

        public bool SupportsSearching
        {
            get { throw new NotImplementedException(); }
        }

        public bool SupportsSorting
        {
            get { throw new NotImplementedException(); }
        }

        #endregion BindingList

        #region IList

        /// <summary>
        /// The index is the last position after appending, e.g. 4 when the list held 4 items. The
        /// cast throws for anything that is not a TestDataDO, including a TestDataDisplayObject.
        /// </summary>
        public int Add(object value)
        {
            _l.Add((TestDataDO)value);
            return _l.Count - 1;
        }

        public int Add(TestDataDO value)
        {
            _l.Add(value);
            return _l.Count - 1;
        }

        /// <summary>
        /// Per-item ItemAdded events are suppressed while adding. Switching the flag back to false
        /// raises a single Reset, so adding 50 items produces one notification instead of 50.
        /// </summary>
        public void AddRange(IEnumerable<TestDataDO> values)
        {
            IgnoreChangeNotifications = true;
            foreach (TestDataDO itm in values)
            {
                _l.Add(itm);
            }
            IgnoreChangeNotifications = false;
        }

        public void AddRange(TestDataDisplayObjects source)
        {
            IgnoreChangeNotifications = true;
            foreach (TestDataDO itm in source.DomainObjects)
            {
                _l.Add(itm);
            }
            IgnoreChangeNotifications = false;
        }

        /// <summary>
        /// This exposes raw domain items so that AddRange can copy another instance's records
        /// without converting each one to a display object and back.
        /// </summary>
        private IEnumerable<TestDataDO> DomainObjects
        {
            get
            {
                return _l;
            }
        }

        public void Clear()
        {
            _l.Clear();
        }

        public bool Contains(object value)
        {
            // This accepts either a display object, which is unwrapped to its Source, or a
            // TestDataDO. Lookups therefore compare domain objects. Any other type fails the cast.
            return _l.Contains(value is TestDataDisplayObject ? ((TestDataDisplayObject)value).Source : (TestDataDO)value);
        }

        public int IndexOf(object value)
        {
            return _l.IndexOf(value is TestDataDisplayObject ? ((TestDataDisplayObject)value).Source : (TestDataDO)value);
        }

        public void Insert(int index, object value)
        {
            _l.Insert(index, (TestDataDO)value);
        }

        public bool IsFixedSize
        {
            get { return false; }
        }

        public bool IsReadOnly
        {
            get { return true; }
        }

        public void Remove(object value)
        {
            _l.Remove((TestDataDO)value);
        }

        public void RemoveAt(int index)
        {
            _l.RemoveAt(index);
        }

        /// <summary>
        /// Returns a ready-to-display version of this Domain object.
        /// </summary>
        public TestDataDisplayObject ToTestDataDisplay(TestDataDO testDataDO)
        {
            return new TestDataDisplayObject(
                testDataDO,
                Unit.ConvertPower,
                Unit.ConvertSpeed,
                Unit.ConvertTorque,
                PowerDerivedRatio,
                Test.EnginePTORatedSpeedRatio,
                Test.EnginePTORatedTorqueRatio
            );
        }
        #endregion IList

        #region ICollection
        public void CopyTo(Array array, int index)
        {
            throw new NotImplementedException();
        }

        public int Count
        {
            get { return _l.Count; }
        }

        public bool IsSynchronized
        {
            get { return false; }
        }

        public object SyncRoot
        {
            get { throw new NotImplementedException(); }
        }
        #endregion ICollection

        #region NotifyCollectionChanged

        /// <summary>
        /// A single shared Reset argument with index -1 is reused for every full refresh.
        /// </summary>
        private void OnResetListChanged()
        {
            OnListChanged(resetEvent);
        }

        /// <summary>
        /// Events are dropped when nobody is subscribed or while a bulk add is running.
        /// </summary>
        private void OnListChanged(ListChangedEventArgs e)
        {
            if (ListChanged != null && !IgnoreChangeNotifications)
            {
                ListChanged(this, e);
            }
        }

        private bool _ignoreChangeNotifications = false;
        /// <summary>
        /// Only the change from true to false raises a Reset. Setting the flag to its current value
        /// does nothing.
        /// </summary>
        private bool IgnoreChangeNotifications
        {
            get
            {
                return this._ignoreChangeNotifications;
            }
            set
            {
                if (value != this._ignoreChangeNotifications)
                {
                    this._ignoreChangeNotifications = value;
                    if (!this._ignoreChangeNotifications)
                    {
                        OnResetListChanged();
                    }
                }
            }
        }

        #endregion NotifyCollectionChanged

        #region IEnumerable

        /// <summary>
        /// The iterator is lazy, so each item is converted as enumeration reaches it, using the
        /// Unit and Test held at that moment.
        /// </summary>
        public IEnumerator GetEnumerator()
        {
            foreach (TestDataDO itm in this._l)
            {
                yield return this.ToTestDataDisplay(itm);
            }
        }

        #endregion IEnumerable

        #region IList<TestDataDisplayObject>

        /// <summary>
        /// The generic enumerator does the same per-item conversion as the non-generic one.
        /// </summary>
        IEnumerator<TestDataDisplayObject> IEnumerable<TestDataDisplayObject>.GetEnumerator()
        {
            foreach (var itm in this._l)
            {
                yield return this.ToTestDataDisplay(itm);
            }
        }

        public int IndexOf(TestDataDisplayObject item)
        {
            // Only the wrapped Source is looked up, so any display object built from the same
            // TestDataDO matches.
            return _l.IndexOf(item.Source);
        }

        public void Insert(int index, TestDataDisplayObject item)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// This public indexer is read-only. The explicit interface indexers below share its getter
        /// logic.
        /// </summary>
        public TestDataDisplayObject this[int index] { get { return ToTestDataDisplay(_l[index]); } }

        TestDataDisplayObject IList<TestDataDisplayObject>.this[int index]
        {
            get
            {
                return ToTestDataDisplay(_l[index]);
            }
            set
            {
                throw new NotImplementedException();
            }
        }

        object IList.this[int index]
        {
            get
            {
                return ToTestDataDisplay(_l[index]);
            }
            set
            {
                throw new NotImplementedException();
            }
        }

        #endregion IList<TestDataDisplayObject>

        #region ICollection<TestDataDisplayObject>

        public void Add(TestDataDisplayObject item)
        {
            // Only the Source is stored. Any converted values held by the display object are
            // discarded, since conversions are redone on read.
            _l.Add(item.Source);
        }

        public bool Contains(TestDataDisplayObject item)
        {
            throw new NotImplementedException();
        }

        public void CopyTo(TestDataDisplayObject[] array, int arrayIndex)
        {
            throw new NotImplementedException();
        }

        public bool Remove(TestDataDisplayObject item)
        {
            throw new NotImplementedException();
        }

        #endregion ICollection<TestDataDisplayObject>

        #region IRaiseItemChangedEvents

        public bool RaisesItemChangedEvents
        {
            // This reports the inner BindingList's RaiseListChangedEvents flag, not the local
            // suppression flag.
            get { return _l.RaiseListChangedEvents; }
        }

        #endregion
        
        #region LiveData
        public event LiveTestDataChangedEventHandler LiveTestDataChanged;

        private void OnLiveTestDataChanged()
        {
            if (LiveTestDataChanged != null)
            {
                LiveTestDataChanged(this, new LiveTestDataChangedEventArgs());
            }
        }

        /// <summary>
        /// The event fires only when a different reference is set. Setting null clears the live
        /// value and also fires.
        /// </summary>
        public void SetLiveTestData(TestDataDO testDataDO)
        {
            if (_liveData != testDataDO)
            {
                _liveData = testDataDO;
                OnLiveTestDataChanged();
            }
        }

        public TestDataDisplayObject LiveTestDataDisplayObject
        {
            get
            {
                // This is null when no live record has been set.
                TestDataDisplayObject ret = null;

                if (_liveData != null)
                {
                    ret = ToTestDataDisplay(_liveData);
                }

                return ret;
            }
        }

        /// <summary>
        /// Used to write the Live Data from the Controller.
        /// </summary>
        public TestDataDO ToDomainObject(int? testId, int? tickCount, bool useDerived,
                                         double? speedInDisplayUnits, double? powerInDisplayUnits,
                                         double? fieldExcitation)
        {
            TestDataDO ret = null;

            double? speedN = null;
            double? powerW = null;

            // Each factor is the unit conversion, multiplied by the Test's derived ratio when
            // useDerived is set. With no Test, the ratio defaults to 0, which makes the factor 0.
            double powerFactor = Unit.ConvertPower * (useDerived ? PowerDerivedRatio.GetValueOrDefault() : 1);
            double speedFactor = Unit.ConvertSpeed * (useDerived ? SpeedDerivedRatio.GetValueOrDefault() : 1);

            // This guard divides only when the factor is non-zero or the value is null, so a
            // present value with a zero factor returns null instead of an infinite reading. For
            // example, with ConvertPower 2, useDerived and PowerDerivedRatio 0.5, the factor is 1
            // and an input of 10 gives 10. Without useDerived, the factor is 2 and the result is
            // 5.
            if ((!powerInDisplayUnits.HasValue) || (powerFactor != 0))
            {
                if ((!speedInDisplayUnits.HasValue) || (speedFactor != 0))
                {
                    // A null input passes through as null because nullable division is lifted, so
                    // the record is still built with that field empty.
                    powerW = (double?)(powerInDisplayUnits / powerFactor);
                    speedN = (double?)(speedInDisplayUnits / speedFactor);

                    ret = new TestDataDO(testId, tickCount, speedN, powerW, fieldExcitation);
                }
            }

            return ret;
        }

        /// <summary>
        /// This is the instance reused by OnResetListChanged.
        /// </summary>
        private ListChangedEventArgs resetEvent =
            new ListChangedEventArgs(ListChangedType.Reset, -1);

        /// <summary>
        /// The list holds domain objects only. Display objects are never stored.
        /// </summary>
        private BindingList<TestDataDO> _l;

        private TestDO _test;
        private clsUnit _unit;
        private PropertyChangedEventHandler _testPropertyChangedEventHandler;
        private PropertyChangedEventHandler _unitChangedEventHandler;
        /// <summary>
        /// The live record is kept apart from the list and does not count toward Count or
        /// enumeration.
        /// </summary>
        private TestDataDO _liveData = null;
        #endregion
    }
}
