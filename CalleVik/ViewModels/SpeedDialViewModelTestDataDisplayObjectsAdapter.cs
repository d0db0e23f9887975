/*
 * Turns live test data updates into a pair of speed readings for a dial, raising DataChanged only
 * when either reading has moved enough. On each LiveTestDataChanged it reads the current display
 * object and treats a missing object as no reading. It stores both new values together when either
 * differs from the last reported one. The stored pair is what the two value getters return.
 */
using System;

namespace CalleVik.ViewModels
{
    public class SpeedDialViewModelTestDataDisplayObjectsAdapter : IDialViewModelTestDataDisplayObjectsAdapter
    {
        private ILiveDataSource _liveDataSource;

        private double? _valueInDisplayUnits;
        private double? _derivedValueInDisplayUnits;

        public SpeedDialViewModelTestDataDisplayObjectsAdapter(ILiveDataSource liveDataSource)
        {
            _liveDataSource = liveDataSource;
            _liveDataSource.LiveTestDataChanged += LiveDataSource_WhenLiveTestDataChanged;
        }

        private void LiveDataSource_WhenLiveTestDataChanged(object sender, LiveTestDataChangedEventArgs e)
        {
            TestDataDisplayObject tddo = _liveDataSource.LiveTestDataDisplayObject;
            double? newValueInDisplayUnits = (tddo == null) ? null : tddo.SpeedInDisplayUnits;
            double? newDerivedValueInDisplayUnits = (tddo == null) ? null : tddo.SpeedDerivedInDisplayUnits;

            // The comparison is against the last reported values, not the previous update, so slow
            // drift still reports. For example, 10.0 is reported; 10.05 fires nothing and 10.0
            // stays stored; 10.12 then fires and is stored.
            if (isDifferentValue(_valueInDisplayUnits, newValueInDisplayUnits)
                || isDifferentValue(_derivedValueInDisplayUnits, newDerivedValueInDisplayUnits))
            {
                _valueInDisplayUnits = newValueInDisplayUnits;
                _derivedValueInDisplayUnits = newDerivedValueInDisplayUnits;

                OnDataChanged();
            }
        }

        private static bool isDifferentValue(double? oldValue, double? newValue)
        {
            if (oldValue.HasValue != newValue.HasValue)
            {
                return true;
            }

            // Two nulls give false and one null gives true; two numbers differ only when at least
            // 0.1 apart.
            return oldValue.HasValue && Math.Abs(oldValue.Value - newValue.Value) >= 0.1;
        }

        private void OnDataChanged()
        {
            if (DataChanged != null)
            {
                DataChanged(this, new DialViewModelTestDataDisplayObjectsAdapterDataChangedEventArgs());
            }
        }

        public event DialViewModelTestDataDisplayObjectsAdapterDataChangedEventHandler DataChanged;

        public double? ValueInDisplayUnits
        {
            get { return _valueInDisplayUnits; }
        }

        public double? DerivedValueInDisplayUnits
        {
            get { return _derivedValueInDisplayUnits; }
        }
    }
}
