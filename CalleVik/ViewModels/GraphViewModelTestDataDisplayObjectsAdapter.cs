/*
 * Keeps lazily built, graph-ready views of a bindable list of test data: items bucketed by speed
 * in tenths of a display unit, by speed again for items that have a derived speed, and by whole
 * seconds of duration, each exposed as a key-sorted list, plus running minimum and maximum of
 * eight measured quantities. The source's ListChanged event keeps them current: an added item is
 * merged into any view already built, while any other change discards every cache. Consumers hear
 * of both through DataChanged, with isReset false for merges and true for discards.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.ComponentModel;

namespace CalleVik.ViewModels
{
    /// <summary>
    /// The constraint makes the source both a change-notifying list and an indexable list of
    /// TestDataDisplayObject, which the ListChanged handler needs in order to read an added item by
    /// its index.
    /// </summary>
    public class GraphViewModelTestDataDisplayObjectsAdapter<Tsource> : IGraphViewModelTestDataDisplayObjectsAdapter<Tsource>
        where Tsource : class, IBindingList, IEnumerable<TestDataDisplayObject>, IList<TestDataDisplayObject>
    {
        /// <summary>
        /// Source list held for the adapter's lifetime; its ListChanged event is subscribed once in
        /// the constructor.
        /// </summary>
        private Tsource _src;

        /// <summary>
        /// Bucket dictionaries keyed by truncated speed or duration; null means not built yet, and
        /// the matching Raw getter rebuilds it from the source on demand.
        /// </summary>
        private IDictionary<int, TestDataDisplayObject> _rawValuesBySpeed;
        /// <summary>
        /// Holds only items whose derived speed is not null, though keyed the same way as the plain
        /// speed dictionary.
        /// </summary>
        private IDictionary<int, TestDataDisplayObject> _rawValuesBySpeedInDerivedUnits;
        /// <summary>
        /// Keyed by whole seconds of duration.
        /// </summary>
        private IDictionary<int, TestDataDisplayObject> _rawValuesByTime;
        /// <summary>
        /// Key-sorted snapshots of the matching dictionaries; set to null whenever their dictionary
        /// gains or replaces an entry, and rebuilt on the next read.
        /// </summary>
        private IList<TestDataDisplayObject> _valuesBySpeed;
        private IList<TestDataDisplayObject> _valuesBySpeedInDerivedUnits;
        private IList<TestDataDisplayObject> _valuesByTime;

        /// <summary>
        /// Running extremes; null means no value seen since the last clear, which makes the public
        /// getter rescan the whole source.
        /// </summary>
        private Nullable<double> _durationSecondsMinimum;
        private Nullable<double> _durationSecondsMaximum;
        private Nullable<double> _powerkWMinimum;
        private Nullable<double> _powerkWMaximum;
        private Nullable<double> _powerInDisplayUnitsMinimum;
        private Nullable<double> _powerInDisplayUnitsMaximum;
        private Nullable<double> _powerInDerivedDisplayUnitsMinimum;
        private Nullable<double> _powerInDerivedDisplayUnitsMaximum;
        private Nullable<double> _speedInDisplayUnitsMinimum;
        private Nullable<double> _speedInDisplayUnitsMaximum;
        private Nullable<double> _speedInDerivedDisplayUnitsMinimum;
        private Nullable<double> _speedInDerivedDisplayUnitsMaximum;
        private Nullable<double> _torqueInDisplayUnitsMinimum;
        private Nullable<double> _torqueInDisplayUnitsMaximum;
        private Nullable<double> _torqueInDerivedDisplayUnitsMinimum;
        private Nullable<double> _torqueInDerivedDisplayUnitsMaximum;

        /// <summary>
        /// Nothing is built here, so the first read of any view or extreme pays for a full scan of
        /// the source.
        /// </summary>
        public GraphViewModelTestDataDisplayObjectsAdapter(Tsource source)
        { 
            PowerVariancekW = 0.1;
            _src = source;
            // The adapter learns of source changes only through this subscription; without it
            // every view would keep its first contents.
            _src.ListChanged += new ListChangedEventHandler(Source_ListChanged);
        }

        /// <summary>
        /// Typed views of the source; the generic constraint on Tsource ensures each cast succeeds.
        /// </summary>
        private IBindingList SourceBindingList { get { return (IBindingList)_src; } }
        private IEnumerable<TestDataDisplayObject> SourceEnumerable { get { return (IEnumerable<TestDataDisplayObject>)_src; } }
        private IList<TestDataDisplayObject> SourceList { get { return (IList<TestDataDisplayObject>)_src; } }
        
        /// <summary>
        /// Keeps the caches in step with the source. For an addition, views already built absorb
        /// the new item and raise their own event only if the item changed a bucket; views not yet
        /// built raise a non-reset event instead, and reading them then builds them with the item
        /// included.
        /// </summary>
        private void Source_ListChanged(object sender, ListChangedEventArgs e)
        {
            switch (e.ListChangedType)
            {
                case ListChangedType.ItemAdded:
                    // a new item was added to the real data source - update our "derived" data sources
                    // we have other things to get notified of to keep the UI updated
                    if (_rawValuesBySpeed != null)
                    {
                        // The new item is read from the source at the index the event reports.
                        AddNewBySpeedItem(SourceList[e.NewIndex]);                        
                    }
                    else
                    {
                        // No dictionary exists yet, so there is nothing to merge into; a later
                        // read of the view builds it from the whole source. The two branches below
                        // follow the same rule.
                        OnDataChanged(GraphViewModelTestDataDisplayObjectsAdapterTypeChanged.ValuesBySpeed, false);
                    }

                    if (_rawValuesBySpeedInDerivedUnits != null)
                    {
                        AddNewBySpeedInDerivedUnitsItem(SourceList[e.NewIndex]);
                    }
                    else
                    {
                        OnDataChanged(GraphViewModelTestDataDisplayObjectsAdapterTypeChanged.ValuesBySpeedInDerivedUnits, false);
                    }

                    if (_rawValuesByTime != null)
                    {
                        AddNewByTimeItem(SourceList[e.NewIndex]);
                    }
                    else
                    {
                        OnDataChanged(GraphViewModelTestDataDisplayObjectsAdapterTypeChanged.ValuesByTime, false);
                    }

                    // Raised on every addition, whatever the outcome of the merges above.
                    OnDataChanged(GraphViewModelTestDataDisplayObjectsAdapterTypeChanged.AddTestLabToDurationObjectCollection, false);
                    break;
                // Any other change may remove or alter items already bucketed or counted, so
                // nothing cached can be patched in place; all views and extremes are dropped and
                // four reset events tell consumers to reread.
                case ListChangedType.Reset:
                case ListChangedType.ItemDeleted:
                case ListChangedType.ItemMoved:
                case ListChangedType.ItemChanged:
                case ListChangedType.PropertyDescriptorAdded:
                case ListChangedType.PropertyDescriptorDeleted:
                case ListChangedType.PropertyDescriptorChanged:
                    // just delete our cached colleciton data and raise the DataChanged event, asking our concumers to just refresh
                    ClearHashes();
                    // Extremes must be cleared too, because a running minimum or maximum cannot
                    // shrink back when the item that set it is deleted or changed.
                    ClearMinimumAndMaximumValues();
                    OnDataChanged(GraphViewModelTestDataDisplayObjectsAdapterTypeChanged.ValuesBySpeed, true);
                    OnDataChanged(GraphViewModelTestDataDisplayObjectsAdapterTypeChanged.ValuesBySpeedInDerivedUnits, true);
                    OnDataChanged(GraphViewModelTestDataDisplayObjectsAdapterTypeChanged.ValuesByTime, true);
                    OnDataChanged(GraphViewModelTestDataDisplayObjectsAdapterTypeChanged.TestProgramTestData, true);
                    break;
                default:
                    // ignore anything else...
                    break;
            }
        }

        /// <summary>
        /// Power margin in kW that a later item in an occupied bucket must exceed to replace the
        /// stored one; set to 0.1 in the constructor. A new value applies only to later merges, and
        /// entries already stored stay until a rebuild.
        /// </summary>
        public double PowerVariancekW
        {
            get;
            set;
        }

        // derived collections
        /// <summary>
        /// Implement an event to let the consumers know something has changed...
        /// </summary>
        public event GraphViewModelTestDataDisplayObjectsAdapterDataChanged DataChanged;

        /// <summary>
        /// Merges one item into the speed buckets. When the bucket's content changes, the sorted
        /// snapshot is dropped so the next read re-sorts; raiseEvent is false while the dictionary
        /// is being built from the source, so a rebuild announces nothing.
        /// </summary>
        private void AddNewBySpeedItem(TestDataDisplayObject testDataDisplayObject, bool raiseEvent = true)
        {
            // Buckets speed in tenths of a display unit: 123.47 becomes 1234.7 and the int cast
            // truncates it to key 1234, so 123.41 and 123.47 share one bucket.
            int key = (int)(testDataDisplayObject.SpeedInDisplayUnits * 10);
            bool added = AddNewItem(_rawValuesBySpeed, key, false, testDataDisplayObject);
            if (added)
            {
                _valuesBySpeed = null;
            }

            if (added && raiseEvent)
            {
                OnDataChanged(GraphViewModelTestDataDisplayObjectsAdapterTypeChanged.ValuesBySpeed, false);
            }
        }

        /// <summary>
        /// Same bucketing and merge as AddNewBySpeedItem, but an item whose
        /// SpeedDerivedInDisplayUnits is null is skipped entirely: no bucket, no extremes update,
        /// no event.
        /// </summary>
        private void AddNewBySpeedInDerivedUnitsItem(TestDataDisplayObject testDataDisplayObject, bool raiseEvent = true)
        {
            if (testDataDisplayObject.SpeedDerivedInDisplayUnits != null)
            {
                int key = (int)(testDataDisplayObject.SpeedInDisplayUnits * 10);
                bool added = AddNewItem(_rawValuesBySpeedInDerivedUnits, key, false, testDataDisplayObject);
                if (added)
                {
                    _valuesBySpeedInDerivedUnits = null;
                }

                if (added && raiseEvent)
                {
                    OnDataChanged(GraphViewModelTestDataDisplayObjectsAdapterTypeChanged.ValuesBySpeedInDerivedUnits, false);
                }
            }
        }

        /// <summary>
        /// Merges one item into the duration buckets, with the same snapshot and event handling as
        /// the speed version.
        /// </summary>
        private void AddNewByTimeItem(TestDataDisplayObject testDataDisplayObject, bool raiseEvent = true)
        {
            // Truncates to whole seconds: 12.9 becomes key 12, so all samples within one second
            // compete for a single entry.
            int key = (int)testDataDisplayObject.DurationSeconds;
            bool added = AddNewItem(_rawValuesByTime, key, false, testDataDisplayObject);
            if (added)
            {
                _valuesByTime = null;
            }

            if (added && raiseEvent)
            {
                OnDataChanged(GraphViewModelTestDataDisplayObjectsAdapterTypeChanged.ValuesByTime, false);
            }
        }

        /// <summary>
        /// Passes p on as the IsReset flag; with no subscriber nothing is raised.
        /// </summary>
        private void OnDataChanged(GraphViewModelTestDataDisplayObjectsAdapterTypeChanged graphViewModelTestDataDisplayObjectsAdapterTypeChanged, bool p)
        {
            if (this.DataChanged != null)
            {
                DataChanged(this, new GraphViewModelTestDataDisplayObjectsAdapterDataChangedEventArgs(graphViewModelTestDataDisplayObjectsAdapterTypeChanged, p));
            }
        }

        /// <summary>
        /// Merges one item into a bucket dictionary and reports whether the bucket's content
        /// changed, which is what decides snapshot invalidation and events in the callers. An empty
        /// key takes the item outright; an occupied key keeps its first item unless a later one
        /// beats it on power.
        /// </summary>
        private bool AddNewItem(IDictionary<int, TestDataDisplayObject> hash, int hashKey, bool useDerivedUnits, TestDataDisplayObject testDataDisplayObject)
        {
            bool added = false;
            if (!hash.ContainsKey(hashKey))
            {
                hash[hashKey] = testDataDisplayObject;
                added = true;
            }
            else
            {
                // Replacement needs the new power to exceed stored power plus the variance: with
                // 10.0 kW stored and variance 0.1, a new 10.15 kW replaces it, while 10.05 kW or
                // an equal value does not. If either power is null the lifted comparison is false
                // and the stored item stays.
                Nullable<double> recordedPowerVariancekW = hash[hashKey].PowerInkW + this.PowerVariancekW;
                Nullable<double> currentPowerkW = testDataDisplayObject.PowerInkW;
                if (recordedPowerVariancekW < currentPowerkW)
                {
                    hash[hashKey] = testDataDisplayObject;
                    added = true;
                }
            }

            // whether it is a new item or not, the max/min values may have changed...
            UpdateMinimumAndMaximumValues(testDataDisplayObject);

            return added;
        }

        /// <summary>
        /// Drops all six views; the next read of any list rebuilds its dictionary from the source.
        /// The extremes are cleared separately by ClearMinimumAndMaximumValues.
        /// </summary>
        private void ClearHashes()
        {
            _rawValuesBySpeed = null;
            _rawValuesBySpeedInDerivedUnits = null;
            _rawValuesByTime = null;
            _valuesBySpeed = null;
            _valuesBySpeedInDerivedUnits = null;
            _valuesByTime = null;
        }

        /// <summary>
        /// One item per speed bucket in ascending key order. The list is cached until an addition
        /// changes a bucket or a reset clears it; a list obtained earlier is a separate snapshot
        /// and does not change afterwards.
        /// </summary>
        public IList<TestDataDisplayObject> ValuesBySpeed
        {
            get
            {
                if (_valuesBySpeed == null)
                {
                    // Reading this may build the dictionary from the whole source, which also
                    // refreshes the extremes as a side effect.
                    IDictionary<int, TestDataDisplayObject> speedValues = this.RawValuesBySpeed;
                    // Dictionary enumeration order is not a sort order, so the integer keys are
                    // sorted ascending before being mapped back to their items.
                    var orderedKeys = speedValues.Keys.OrderBy(s => s);
                    _valuesBySpeed = orderedKeys.Select(k => speedValues[k]).ToList();                    
                }

                return _valuesBySpeed;
            }
        }

        /// <summary>
        /// Same as ValuesBySpeed, over only the items that have a derived speed.
        /// </summary>
        public IList<TestDataDisplayObject> ValuesBySpeedInDerivedUnits
        {
            get
            {
                if (_valuesBySpeedInDerivedUnits == null)
                {
                    IDictionary<int, TestDataDisplayObject> speedValues = this.RawValuesBySpeedInDerivedUnits;
                    var orderedKeys = speedValues.Keys.OrderBy(s => s);
                    _valuesBySpeedInDerivedUnits = orderedKeys.Select(k => speedValues[k]).ToList();                    
                }

                return _valuesBySpeedInDerivedUnits;
            }
        }

        /// <summary>
        /// One item per whole-second bucket in ascending time order, rebuilt under the same rules
        /// as ValuesBySpeed.
        /// </summary>
        public IList<TestDataDisplayObject> ValuesByTime
        {
            get
            {
                if (_valuesByTime == null)
                {
                    IDictionary<int, TestDataDisplayObject> timeValues = this.RawValuesByTime;
                    var orderedKeys = timeValues.Keys.OrderBy(s => s);
                    _valuesByTime = orderedKeys.Select(k => timeValues[k]).ToList();                    
                }

                return _valuesByTime;
            }
        }

        /// <summary>
        /// Builds the dictionary on first use by replaying every source item through
        /// AddNewBySpeedItem with events off. The new dictionary must be stored in the field before
        /// the loop, because AddNewBySpeedItem writes through _rawValuesBySpeed rather than taking
        /// it as a parameter. An empty source leaves it empty, so the view is an empty list.
        /// </summary>
        private IDictionary<int, TestDataDisplayObject> RawValuesBySpeed
        {
            get
            {
                if (_rawValuesBySpeed == null)
                {
                    // use a Dictionary with an int Key which is derived from the SpeedInDisplayUnits property.
                    _rawValuesBySpeed = new Dictionary<int, TestDataDisplayObject>();
                    foreach (var testData in this.SourceEnumerable)
                    {
                        AddNewBySpeedItem(testData, false);
                    }
                }

                return _rawValuesBySpeed;
            }
        }

        /// <summary>
        /// Same lazy build as RawValuesBySpeed; items without a derived speed are skipped by
        /// AddNewBySpeedInDerivedUnitsItem.
        /// </summary>
        private IDictionary<int, TestDataDisplayObject> RawValuesBySpeedInDerivedUnits
        {
            get
            {
                if (_rawValuesBySpeedInDerivedUnits == null)
                {
                    // use a Dictionary with an int Key which is derived from the SpeedInDisplayUnits property.
                    _rawValuesBySpeedInDerivedUnits = new Dictionary<int, TestDataDisplayObject>();
                    foreach (var testData in this.SourceEnumerable)
                    {
                        AddNewBySpeedInDerivedUnitsItem(testData, false);
                    }
                }

                return _rawValuesBySpeedInDerivedUnits;
            }
        }

        /// <summary>
        /// Same lazy build as RawValuesBySpeed, bucketed by whole seconds of duration.
        /// </summary>
        private IDictionary<int, TestDataDisplayObject> RawValuesByTime
        {
            get
            {
                if (_rawValuesByTime == null)
                {
                    // use a Dictionary with an int Key which is derived from the DurationSeconds property.
                    _rawValuesByTime = new Dictionary<int, TestDataDisplayObject>();
                    foreach (var testData in this.SourceEnumerable)
                    {
                        AddNewByTimeItem(testData, false);
                    }
                }

                return _rawValuesByTime;
            }
        }

        /// <summary>
        /// Resets all sixteen extremes to null, so each public getter rescans the source on its
        /// next read.
        /// </summary>
        private void ClearMinimumAndMaximumValues()
        {
            _durationSecondsMinimum = null;
            _durationSecondsMaximum = null;
            _powerkWMinimum = null;
            _powerkWMaximum = null;
            _powerInDisplayUnitsMinimum = null;
            _powerInDisplayUnitsMaximum = null;
            _powerInDerivedDisplayUnitsMinimum = null;
            _powerInDerivedDisplayUnitsMaximum = null;
            _speedInDisplayUnitsMinimum = null;
            _speedInDisplayUnitsMaximum = null;
            _speedInDerivedDisplayUnitsMinimum = null;
            _speedInDerivedDisplayUnitsMaximum = null;
            _torqueInDisplayUnitsMinimum = null;
            _torqueInDisplayUnitsMaximum = null;
            _torqueInDerivedDisplayUnitsMinimum = null;
            _torqueInDerivedDisplayUnitsMaximum = null;
        }

        /// <summary>
        /// Widens each running extreme to include this item's values. A null property is skipped,
        /// and a null extreme takes the first non-null value seen: powers 5, null, 8 and 3 leave
        /// the kW minimum at 3 and maximum at 8. Values only move outward, so removals are never
        /// reflected without a clear.
        /// </summary>
        private void UpdateMinimumAndMaximumValues(TestDataDisplayObject testData)
        {
            // DurationSecondsMinimum / Maximum
            if (testData.DurationSeconds != null)
            {
                if ((_durationSecondsMinimum == null) || (testData.DurationSeconds < _durationSecondsMinimum))
                {
                    _durationSecondsMinimum = testData.DurationSeconds;
                }

                if ((_durationSecondsMaximum == null) || (testData.DurationSeconds > _durationSecondsMaximum))
                {
                    _durationSecondsMaximum = testData.DurationSeconds;
                }
            }

            // PowerkWMinimum / Maximum
            if (testData.PowerInkW != null)
            {
                if ((_powerkWMinimum == null) || (testData.PowerInkW < _powerkWMinimum))
                {
                    _powerkWMinimum = testData.PowerInkW;
                }

                if ((_powerkWMaximum == null) || (testData.PowerInkW > _powerkWMaximum))
                {
                    _powerkWMaximum = testData.PowerInkW;
                }
            }

            // PowerInDisplayUnitsMinimum / Maximum
            if (testData.PowerInDisplayUnits != null)
            {
                if ((_powerInDisplayUnitsMinimum == null) || (testData.PowerInDisplayUnits < _powerInDisplayUnitsMinimum))
                {
                    _powerInDisplayUnitsMinimum = testData.PowerInDisplayUnits;
                }

                if ((_powerInDisplayUnitsMaximum == null) || (testData.PowerInDisplayUnits > _powerInDisplayUnitsMaximum))
                {
                    _powerInDisplayUnitsMaximum = testData.PowerInDisplayUnits;
                }
            }

            // PowerInDerivedDisplayUnitsMinimum / Maximum
            if (testData.PowerDerivedInDisplayUnits != null)
            {
                if ((_powerInDerivedDisplayUnitsMinimum == null) || (testData.PowerDerivedInDisplayUnits < _powerInDerivedDisplayUnitsMinimum))
                {
                    _powerInDerivedDisplayUnitsMinimum = testData.PowerDerivedInDisplayUnits;
                }

                if ((_powerInDerivedDisplayUnitsMaximum == null) || (testData.PowerDerivedInDisplayUnits > _powerInDerivedDisplayUnitsMaximum))
                {
                    _powerInDerivedDisplayUnitsMaximum = testData.PowerDerivedInDisplayUnits;
                }
            }

            // SpeedInDisplayUnitsMinimum / Maximum
            if (testData.SpeedInDisplayUnits != null)
            {
                if ((_speedInDisplayUnitsMinimum == null) || (testData.SpeedInDisplayUnits < _speedInDisplayUnitsMinimum))
                {
                    _speedInDisplayUnitsMinimum = testData.SpeedInDisplayUnits;
                }

                if ((_speedInDisplayUnitsMaximum == null) || (testData.SpeedInDisplayUnits > _speedInDisplayUnitsMaximum))
                {
                    _speedInDisplayUnitsMaximum = testData.SpeedInDisplayUnits;
                }
            }

            // SpeedInDerivedDisplayUnitsMinimum / Maximum
            if (testData.SpeedDerivedInDisplayUnits != null)
            {
                if ((_speedInDerivedDisplayUnitsMinimum == null) || (testData.SpeedDerivedInDisplayUnits < _speedInDerivedDisplayUnitsMinimum))
                {
                    _speedInDerivedDisplayUnitsMinimum = testData.SpeedDerivedInDisplayUnits;
                }

                if ((_speedInDerivedDisplayUnitsMaximum == null) || (testData.SpeedDerivedInDisplayUnits > _speedInDerivedDisplayUnitsMaximum))
                {
                    _speedInDerivedDisplayUnitsMaximum = testData.SpeedDerivedInDisplayUnits;
                }
            }

            // TorqueInDisplayUnitsMinimum / Maximum
            if (testData.TorqueInDisplayUnits != null)
            {
                if ((_torqueInDisplayUnitsMinimum == null) || (testData.TorqueInDisplayUnits < _torqueInDisplayUnitsMinimum))
                {
                    _torqueInDisplayUnitsMinimum = testData.TorqueInDisplayUnits;
                }

                if ((_torqueInDisplayUnitsMaximum == null) || (testData.TorqueInDisplayUnits > _torqueInDisplayUnitsMaximum))
                {
                    _torqueInDisplayUnitsMaximum = testData.TorqueInDisplayUnits;
                }
            }

            // TorqueInDerivedDisplayUnitsMinimum / Maximum
            if (testData.TorqueDerivedInDisplayUnits != null)
            {
                if ((_torqueInDerivedDisplayUnitsMinimum == null) || (testData.TorqueDerivedInDisplayUnits < _torqueInDerivedDisplayUnitsMinimum))
                {
                    _torqueInDerivedDisplayUnitsMinimum = testData.TorqueDerivedInDisplayUnits;
                }

                if ((_torqueInDerivedDisplayUnitsMaximum == null) || (testData.TorqueDerivedInDisplayUnits > _torqueInDerivedDisplayUnitsMaximum))
                {
                    _torqueInDerivedDisplayUnitsMaximum = testData.TorqueDerivedInDisplayUnits;
                }
            }
        }

        /// <summary>
        /// One pass over the whole source refreshes all sixteen extremes together; because updates
        /// only widen, running it while some extremes are already set leaves those unchanged unless
        /// an item lies beyond them.
        /// </summary>
        private void UpdateAllMinimumAndMaximumValues()
        {
            // walk the entire dataset once
            foreach (var testData in this.SourceEnumerable)
            {
                UpdateMinimumAndMaximumValues(testData);
            }
        }

        /// <summary>
        /// Rescans the source only while the field is null. If no item has a duration, the field
        /// stays null, so every read scans again and returns null. The other fifteen extremes below
        /// follow the same pattern.
        /// </summary>
        public Nullable<double> DurationSecondsMinimum
        {
            get
            {
                if (_durationSecondsMinimum == null)
                {
                    UpdateAllMinimumAndMaximumValues();
                }

                return _durationSecondsMinimum;
            }
            private set
            {
                _durationSecondsMinimum = value;
            }
        }

        public Nullable<double> DurationSecondsMaximum
        {
            get
            {
                if (_durationSecondsMaximum == null)
                {
                    UpdateAllMinimumAndMaximumValues();
                }

                return _durationSecondsMaximum;
            }
            private set
            {
                _durationSecondsMaximum = value;
            }
        }

        /// <summary>
        /// Extremes of raw power in kW, the same quantity the bucket merge compares against
        /// PowerVariancekW.
        /// </summary>
        public Nullable<double> PowerkWMinimum
        {
            get
            {
                if (_powerkWMinimum == null)
                {
                    UpdateAllMinimumAndMaximumValues();
                }
                return _powerkWMinimum;
            }
            private set
            {
                _powerkWMinimum = value;
            }
        }

        public Nullable<double> PowerkWMaximum
        {
            get
            {
                if (_powerkWMaximum == null)
                {
                    UpdateAllMinimumAndMaximumValues();
                }
                return _powerkWMaximum;
            }
            private set
            {
                _powerkWMaximum = value;
            }
        }

        public Nullable<double> PowerInDisplayUnitsMinimum
        {
            get
            {
                if (_powerInDisplayUnitsMinimum == null)
                {
                    UpdateAllMinimumAndMaximumValues();
                }
                return _powerInDisplayUnitsMinimum;
            }
            private set
            {
                _powerInDisplayUnitsMinimum = value;
            }
        }

        public Nullable<double> PowerInDisplayUnitsMaximum
        {
            get
            {
                if (_powerInDisplayUnitsMaximum == null)
                {
                    UpdateAllMinimumAndMaximumValues();
                }
                return _powerInDisplayUnitsMaximum;
            }
            private set
            {
                _powerInDisplayUnitsMaximum = value;
            }
        }

        /// <summary>
        /// Null unless at least one item has a derived power value.
        /// </summary>
        public Nullable<double> PowerDerivedInDisplayUnitsMinimum
        {
            get
            {
                if (_powerInDerivedDisplayUnitsMinimum == null)
                {
                    UpdateAllMinimumAndMaximumValues();
                }
                return _powerInDerivedDisplayUnitsMinimum;
            }
            private set
            {
                _powerInDerivedDisplayUnitsMinimum = value;
            }
        }

        public Nullable<double> PowerDerivedInDisplayUnitsMaximum
        {
            get
            {
                if (_powerInDerivedDisplayUnitsMaximum == null)
                {
                    UpdateAllMinimumAndMaximumValues();
                }
                return _powerInDerivedDisplayUnitsMaximum;
            }
            private set
            {
                _powerInDerivedDisplayUnitsMaximum = value;
            }
        }

        public Nullable<double> SpeedInDisplayUnitsMinimum
        {
            get
            {
                if (_speedInDisplayUnitsMinimum == null)
                {
                    UpdateAllMinimumAndMaximumValues();
                }
                return _speedInDisplayUnitsMinimum;
            }
            private set
            {
                _speedInDisplayUnitsMinimum = value;
            }
        }

        public Nullable<double> SpeedInDisplayUnitsMaximum
        {
            get
            {
                if (_speedInDisplayUnitsMaximum == null)
                {
                    UpdateAllMinimumAndMaximumValues();
                }
                return _speedInDisplayUnitsMaximum;
            }
            private set
            {
                _speedInDisplayUnitsMaximum = value;
            }
        }

        /// <summary>
        /// Null unless at least one item has a derived speed value.
        /// </summary>
        public Nullable<double> SpeedDerivedInDisplayUnitsMinimum
        {
            get
            {
                if (_speedInDerivedDisplayUnitsMinimum == null)
                {
                    UpdateAllMinimumAndMaximumValues();
                }
                return _speedInDerivedDisplayUnitsMinimum;
            }
            private set
            {
                _speedInDerivedDisplayUnitsMinimum = value;
            }
        }

        public Nullable<double> SpeedDerivedInDisplayUnitsMaximum
        {
            get
            {
                if (_speedInDerivedDisplayUnitsMaximum == null)
                {
                    UpdateAllMinimumAndMaximumValues();
                }
                return _speedInDerivedDisplayUnitsMaximum;
            }
            private set
            {
                _speedInDerivedDisplayUnitsMaximum = value;
            }
        }

        public Nullable<double> TorqueInDisplayUnitsMinimum
        {
            get
            {
                if (_torqueInDisplayUnitsMinimum == null)
                {
                    UpdateAllMinimumAndMaximumValues();
                }
                return _torqueInDisplayUnitsMinimum;
            }
            private set
            {
                _torqueInDisplayUnitsMinimum = value;
            }
        }

        public Nullable<double> TorqueInDisplayUnitsMaximum
        {
            get
            {
                if (_torqueInDisplayUnitsMaximum == null)
                {
                    UpdateAllMinimumAndMaximumValues();
                }
                return _torqueInDisplayUnitsMaximum;
            }
            private set
            {
                _torqueInDisplayUnitsMaximum = value;
            }
        }

        public Nullable<double> TorqueDerivedInDisplayUnitsMinimum
        {
            get
            {
                if (_torqueInDerivedDisplayUnitsMinimum == null)
                {
                    UpdateAllMinimumAndMaximumValues();
                }
                return _torqueInDerivedDisplayUnitsMinimum;
            }
            private set
            {
                _torqueInDerivedDisplayUnitsMinimum = value;
            }
        }

        /// <summary>
        /// Like every getter here, a scan triggered by this read refreshes all sixteen extremes,
        /// not only this one.
        /// </summary>
        public Nullable<double> TorqueDerivedInDisplayUnitsMaximum
        {
            get
            {
                if (_torqueInDerivedDisplayUnitsMaximum == null)
                {
                    UpdateAllMinimumAndMaximumValues();
                }
                return _torqueInDerivedDisplayUnitsMaximum;
            }
            private set
            {
                _torqueInDerivedDisplayUnitsMaximum = value;
            }
        }
    }
}
