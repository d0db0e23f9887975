/*
 * Turns a live data source's power readings into values for a dial. On each live-data change it
 * reads the current power and derived power and raises DataChanged only when either value appears,
 * disappears or moves by at least 0.1. The two properties return the last published pair.
 */
using System;

namespace CalleVik.ViewModels
{
	public class PowerDialViewModelTestDataDisplayObjectsAdapter : IDialViewModelTestDataDisplayObjectsAdapter
	{
		ILiveDataSource _liveDataSource;

		/// <summary>
		/// Both stay null until the first change that passes the filter.
		/// </summary>
		double? _valueInDisplayUnits;
		double? _derivedValueInDisplayUnits;

		public PowerDialViewModelTestDataDisplayObjectsAdapter(ILiveDataSource liveDataSource)
		{
			_liveDataSource = liveDataSource;

			_liveDataSource.LiveTestDataChanged += LiveDataSource_WhenLiveTestDataChanged;
		}

		void LiveDataSource_WhenLiveTestDataChanged(object sender, LiveTestDataChangedEventArgs e)
		{
			TestDataDisplayObject test = _liveDataSource.LiveTestDataDisplayObject;
			double? valueInDisplayUnits = test == null ? default(double?) : test.PowerInDisplayUnits;
			double? derivedValueInDisplayUnits = test == null ? default(double?) : test.PowerDerivedInDisplayUnits;

			// Differences are measured against the last published value, not the last reading:
			// with 50.0 cached, 50.05 is ignored, but a later 50.12 differs by 0.12 and publishes.
			if
			(
				(!_valueInDisplayUnits.HasValue && valueInDisplayUnits.HasValue) ||
				(_valueInDisplayUnits.HasValue && !valueInDisplayUnits.HasValue) ||
				(
					_valueInDisplayUnits.HasValue &&
					valueInDisplayUnits.HasValue &&
					Math.Abs(_valueInDisplayUnits.Value - valueInDisplayUnits.Value) >= 0.1 // W (to prevent jittery animation)
				) ||
				(!_derivedValueInDisplayUnits.HasValue && derivedValueInDisplayUnits.HasValue) ||
				(_derivedValueInDisplayUnits.HasValue && !derivedValueInDisplayUnits.HasValue) ||
				(
					_derivedValueInDisplayUnits.HasValue &&
					derivedValueInDisplayUnits.HasValue &&
					Math.Abs(_derivedValueInDisplayUnits.Value - derivedValueInDisplayUnits.Value) >= 0.1 // W (to prevent jittery animation)
				)
			)
			{
				// Both values are stored together, so a value that moved less than 0.1 is still
				// updated when the other one triggers.
				_valueInDisplayUnits = valueInDisplayUnits;
				_derivedValueInDisplayUnits = derivedValueInDisplayUnits;

				OnDataChanged();
			}
		}

		void OnDataChanged()
		{
			if (DataChanged != null)
				DataChanged(this, new DialViewModelTestDataDisplayObjectsAdapterDataChangedEventArgs());
		}

		public event DialViewModelTestDataDisplayObjectsAdapterDataChangedEventHandler DataChanged;

		public double? ValueInDisplayUnits { get { return _valueInDisplayUnits; } }
		public double? DerivedValueInDisplayUnits { get { return _derivedValueInDisplayUnits; } }
	}
}
