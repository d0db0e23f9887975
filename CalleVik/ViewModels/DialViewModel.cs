/*
 * Feeds one dial's view with needle readings, scale limits, tick spacings and fixed colours.
 * Limits and the derived-unit choice come from the scale adapter passed to the constructor, and
 * readings come from the data adapter. The constructor subscribes to both adapters. A scale change
 * clears the cached outer and inner tick spacings and raises ScaleChanged. A data change copies
 * the main and derived readings and raises CurrentValueChanged. Tick spacings are computed by
 * getScaleFromMaxValue on the first tick getter after they are invalidated, then cached per ring.
 * Title, unit description, needle colour and inner visibility raise ConfigurationChanged only when
 * the assigned value differs.
 */
using System;
using System.Drawing;

namespace CalleVik.ViewModels
{
    public class DialViewModel : IDialViewModelAll
    {
        /// <summary>
        /// Limits are read from this source on every getter call; only the tick spacings derived
        /// from them are cached here.
        /// </summary>
        IDialViewModelDisplayScaleViewModelAdapter _scaleSource;
        /// <summary>
        /// Its readings are copied into the two fields below only when it raises DataChanged.
        /// </summary>
        IDialViewModelTestDataDisplayObjectsAdapter _dataSource;

        /// <summary>
        /// Last main and derived readings taken from the data source; null means no reading, and
        /// ClearState sets both back to null.
        /// </summary>
        private double? _currentValueInDisplayUnits;
        private double? _currentDerivedValueInDisplayUnits;

        /// <summary>
        /// Largest value passed to SetScaleValueInFundamentalUnits since construction or the last
        /// ClearState; starts at 0.
        /// </summary>
        private double _maxValue;

        private double? _unitsConversion;
        private double? _derivedRatio;

        private bool _showDerivedOnOuter;
        private bool _showInner;
       
        /// <summary>
        /// When false, the next outer tick getter recomputes all three outer spacings; cleared by a
        /// scale change or a new UnitsConversion.
        /// </summary>
        private bool _outerTicksCalculated;
        private double _outerMajorTickInDisplayUnits;
        private double _outerMinorTickInDisplayUnits;
        private double _outerMicroTickInDisplayUnits;

        /// <summary>
        /// Same cache flag for the inner ring, whose spacings stay null while the scale source has
        /// no inner maximum.
        /// </summary>
        private bool _innerTicksCalculated;
        private double? _innerMaxValueInDisplayUnits;
        private double? _innerMajorTickInDisplayUnits;
        private double? _innerMinorTickInDisplayUnits;
        private double? _innerMicroTickInDisplayUnits;

        private string _title;
        private string _unitDescription;
        private Color _needleColour = Color.Black;

        public DialViewModel(IDialViewModelDisplayScaleViewModelAdapter scaleSource, IDialViewModelTestDataDisplayObjectsAdapter dataSource)
        {
            _scaleSource = scaleSource;
            // The adapters' event lists hold a reference to this instance from here on.
            _scaleSource.ScaleChanged += ScaleSource_WhenChanged;

            _dataSource = dataSource;
            _dataSource.DataChanged += DataSource_WhenDataChanged;
        }

        private void ScaleSource_WhenChanged(object sender, DisplayScaleViewModelScaleChangedEventArgs e)
        {
            // Invalidation comes before the event so handlers that read tick properties get
            // spacings for the new scale.
            _outerTicksCalculated = false;
            _innerTicksCalculated = false;

            OnScaleChanged();
        }

        private void DataSource_WhenDataChanged(object sender, DialViewModelTestDataDisplayObjectsAdapterDataChangedEventArgs e)
        {
            // Both readings are copied in the same handler, so the outer/inner getters pair values
            // from the same data event.
            _currentValueInDisplayUnits = _dataSource.ValueInDisplayUnits;
            _currentDerivedValueInDisplayUnits = _dataSource.DerivedValueInDisplayUnits;

            // Handlers receive only the outer value in the args; the inner value must be read from
            // CurrentInnerValueInDisplayUnits.
            OnCurrentValueChanged();
        }

        /// <summary>
        /// The outer ring shows the main reading unless the scale source makes the derived unit
        /// main; in that case the two readings swap rings.
        /// </summary>
        public double? CurrentOuterValueInDisplayUnits
        {
            get { return (!ShowDerivedOnOuter) ? _currentValueInDisplayUnits : _currentDerivedValueInDisplayUnits; }
        }

        public double? CurrentInnerValueInDisplayUnits
        {
            get { return (ShowDerivedOnOuter) ? _currentValueInDisplayUnits : _currentDerivedValueInDisplayUnits; }
        }

        public double OuterMaxValueInDisplayUnits
        {
            get { return _scaleSource.OuterDialMaxValueInDisplayUnits; }
        }

        public double? InnerMaxValueInDisplayUnits
        {
            get { return _scaleSource.InnerDialMaxValueInDisplayUnits; }
        }

        /// <summary>
        /// The stored maximum only ever rises. For example, calls with 5, 3 and 8 leave _maxValue
        /// at 8 and call possiblyRescaleDial for 5 and 8 only. Zero or negative input does nothing,
        /// since _maxValue starts at 0.
        /// </summary>
        public void SetScaleValueInFundamentalUnits(double value)
        {
            if (value > _maxValue)
            {
                _maxValue = value;
                possiblyRescaleDial();
            }
        }

        public void ClearState()
        {
            double? oldValue = _currentValueInDisplayUnits;
            double? oldDerivedValue = _currentDerivedValueInDisplayUnits;

            _currentValueInDisplayUnits = null;
            _currentDerivedValueInDisplayUnits = null;
            // After this reset, any positive value passed to SetScaleValueInFundamentalUnits
            // counts as a new maximum; tick caches are left untouched.
            _maxValue = 0.0;

            // These are lifted comparisons on nullables, so the event fires only if a main or
            // derived value was present before.
            if (oldValue != _currentValueInDisplayUnits || oldDerivedValue != _currentDerivedValueInDisplayUnits)
            {
                OnCurrentValueChanged();
            }
        }

        public double? UnitsConversion
        {
            get { return _unitsConversion; }
            set
            {
                // Lifted nullable comparison: moving between null and a number counts as a change,
                // two nulls do not.
                if (_unitsConversion != value)
                {
                    _outerTicksCalculated = false;
                    _innerTicksCalculated = false;

                    _unitsConversion = value;
                    // Both flags are true here, unlike the call from
                    // SetScaleValueInFundamentalUnits, which uses the defaults.
                    possiblyRescaleDial(true, true);
                }
            }
        }

        public bool ShowDerivedOnOuter
        {
            // Read live on each call, so the ring swap follows the scale source without any event
            // from this class.
            get { return _scaleSource.IsDerivedUnitMain; }
        }

        public bool ShowInner
        {
            get { return _showInner; }
            set
            {
                if (value != _showInner)
                {
                    _showInner = value;
                    OnConfigurationChanged();
                }
            }
        }
        
        private void possiblyRescaleDial(bool forceScaleChangedEvent = false, bool allowDownwardScale = false)
        {
        }

        public event DialViewCurrentValueChanged CurrentValueChanged;
        public event DialViewScaleChanged ScaleChanged;
        public event DialViewConfigurationChanged ConfigurationChanged;

        private void OnScaleChanged()
        {
            // Null when nobody has subscribed; handlers run synchronously on the thread that
            // raised the underlying change.
            if (ScaleChanged != null)
            {
                ScaleChanged(this, new DialViewScaleChangedEventArgs());
            }
        }

        private void OnCurrentValueChanged()
        {
            if (CurrentValueChanged != null)
            {
                CurrentValueChanged(this, new DialViewCurrentValueChangedEventArgs(CurrentOuterValueInDisplayUnits));
            }
        }

        private void OnConfigurationChanged()
        {
            if (ConfigurationChanged != null)
            {
                ConfigurationChanged(this, new DialViewConfigurationChangedEventArgs());
            }
        }

        /// <summary>
        /// Plain stored value; setting it raises no event.
        /// </summary>
        public double VarianceInDisplayUnits { get; set; }

        /// <summary>
        /// Warn and error limits pass straight through from the scale source, uncached, and may be
        /// null.
        /// </summary>
        public double? OuterWarnRangeInDisplayUnits
        {
            get
            {
                return _scaleSource.OuterDialWarnValueInDisplayUnits;
            }
        }

        public double? OuterErrorRangeInDisplayUnits
        {
            get
            {
                return _scaleSource.OuterDialErrorValueInDisplayUnits;
            }
        }

        /// <summary>
        /// Whichever outer tick getter misses the cache fills all three spacings, so reading major,
        /// minor and micro in a row computes once.
        /// </summary>
        public double OuterMajorTickInDisplayUnits
        {
            get
            {
                if (!_outerTicksCalculated)
                {
                    computerOuterTicks();
                }

                return _outerMajorTickInDisplayUnits;
            }
        }

        public double OuterMinorTickInDisplayUnits
        {
            get
            {
                if (!_outerTicksCalculated)
                {
                    computerOuterTicks();
                }

                return _outerMinorTickInDisplayUnits;
            }
        }

        public double OuterMicroTickInDisplayUnits
        {
            get
            {
                if (!_outerTicksCalculated)
                {
                    computerOuterTicks();
                }

                return _outerMicroTickInDisplayUnits;
            }
        }

        /// <summary>
        /// Returns null when the scale source has no inner maximum, and that null result is cached
        /// as well.
        /// </summary>
        public double? InnerMajorTickInDisplayUnits
        {
            get
            {
                if (!_innerTicksCalculated)
                {
                    computerInnerTicks();
                }

                return _innerMajorTickInDisplayUnits;
            }
        }

        public double? InnerMinorTickInDisplayUnits
        {
            get
            {
                if (!_innerTicksCalculated)
                {
                    computerInnerTicks();
                }

                return _innerMinorTickInDisplayUnits;
            }
        }

        public double? InnerMicroTickInDisplayUnits
        {
            get
            {
                if (!_innerTicksCalculated)
                {
                    computerInnerTicks();
                }

                return _innerMicroTickInDisplayUnits;
            }
        }

        private void computerOuterTicks()
        {
            double maj, min, mic;

            getScaleFromMaxValue(OuterMaxValueInDisplayUnits, Ticks, MajorNumbers, out maj, out min, out mic);

            _outerMajorTickInDisplayUnits = maj;
            _outerMinorTickInDisplayUnits = min;
            _outerMicroTickInDisplayUnits = mic;

            _outerTicksCalculated = true;
        }

        private void computerInnerTicks()
        {
            // The flag is still set on this path, so the null check is not repeated on every
            // getter until the scale changes.
            if (!InnerMaxValueInDisplayUnits.HasValue)
            {
                _innerMajorTickInDisplayUnits = null;
                _innerMinorTickInDisplayUnits = null;
                _innerMicroTickInDisplayUnits = null;

                _innerTicksCalculated = true;

                return;
            }

            double maj, min, mic;

            getScaleFromMaxValue(InnerMaxValueInDisplayUnits.Value, InnerTicks, InnerMajorNumbers, out maj, out min, out mic);

            _innerMajorTickInDisplayUnits = maj;
            _innerMinorTickInDisplayUnits = min;
            _innerMicroTickInDisplayUnits = mic;

            _innerTicksCalculated = true;
        }

        /// <summary>
        /// These are fixed inputs to getScaleFromMaxValue. The max is divided by the tick count for
        /// the base step and by the major count to size the major tick, using 64 and 4 outer and 32
        /// and 3 inner.
        /// </summary>
        private int Ticks
        {
            get { return 64; }
        }

        private int MajorNumbers
        {
            get { return 4; }
        }

        private int InnerTicks
        {
            get { return 32; }
        }

        private int InnerMajorNumbers
        {
            get { return 3; }
        }

        /// <summary>
        /// Picks a micro tick of 100, 50, 25 or 20 times a power of ten, with a paired minor tick
        /// of 500, 250, 200 or 100 times the same power. The major tick is then maxValue / majorNo
        /// rounded down to a multiple of the minor tick. Example: maxValue 100 and ticks 64 give a
        /// base step of 1.5625. At factor 0.1 the 25 entry gives 0.625, so micro is 2.5, minor is
        /// 20, and major is 25 minus 25 % 20, which is 20.
        /// </summary>
        private void getScaleFromMaxValue(double maxValue, int ticks, int majorNo, out double majorTick, out double minorTick, out double microTick)
        {
            double Val = 0.0;

            const int NO_MULTIPLIERS = 4;
            double[] Multiplier = new double[NO_MULTIPLIERS] { 100.0, 50.0, 25.0, 20.0 };

            const int NO_MINOR_MULTIPLIERS = 4;
            double[] MinorMultiplier = new double[NO_MINOR_MULTIPLIERS] { 500.0, 250.0, 200.0, 100.0 };

            Val = maxValue / (double)ticks;

            double Factor = 1.0;
            bool Found = false;
            int Count1 = 0;
            int Count2 = 0;

            // Searches decades downward, trying larger multipliers first within each decade;
            // Count1 caps the search at 100 decades.
            while (!Found && Count1 < 100)
            {
                Count2 = 0;

                for (; Count2 <= Multiplier.Length - 1; Count2++)
                {
                    // Convert.ToInt32 rounds to nearest with ties to even, so a candidate is
                    // accepted once the base step exceeds half of it.
                    if (Convert.ToInt32(Val / (Multiplier[Count2] * Factor)) >= 1)
                    {
                        Found = true;
                        break;
                    }
                }

                // This division also runs after a hit, leaving Factor one decade too small; the
                // else branch below multiplies it back.
                Factor /= 10.0;
                Count1++;
            }

            // Reached when the base step is zero, negative or below every candidate tried; micro
            // is then the raw step and minor five times it.
            if (!Found)
            {
                microTick = Val;
                minorTick = Val * 5.0;
            }
            else
            {
                Factor *= 10.0;
                microTick = Multiplier[Count2] * Factor;
                minorTick = MinorMultiplier[Count2] * Factor;
            }

            // Example: maxValue 6400, ticks 64 and majorNo 4 give a minor tick of 500, so the
            // major tick is 1600 minus 100, which is 1500.
            majorTick = (maxValue / (double)majorNo) - ((maxValue / (double)majorNo) % minorTick);
        }

        public Color RingColour
        {
            get { return Color.Silver; }
        }

        public Color FaceColour
        {
            get { return Color.FromArgb(153, 153, 221); }
        }

        public Color BackgroundColour
        {
            get { return System.Drawing.SystemColors.Control; }
        }

        public Color NeedleColour
        {
            get { return _needleColour; }
            set
            {
                // Color's == operator also compares how a colour was created, so an equal ARGB
                // value given another way still counts as a change.
                if (value != _needleColour)
                {
                    _needleColour = value;
                    OnConfigurationChanged();
                }
            }
        }

        public Color WarnColour
        {
            get { return Color.FromArgb(255, 255, 0); }
        }

        public Color ErrorColour
        {
            get { return Color.FromArgb(243, 51, 51); }
        }

        public Color InnerDialAxisColour
        {
            get { return Color.White; }
        }

        public Color InnerDialLabelColour
        {
            get { return Color.Gray; }
        }

        public Color InnerDialTickColour
        {
            get { return Color.Gray; }
        }

        public string Title
        {
            get { return _title; }
            set
            {
                // String != compares contents, so reassigning equal text raises nothing, while
                // null and an empty string count as different.
                if (value != _title)
                {
                    _title = value;
                    OnConfigurationChanged();
                }
            }
        }

        public string UnitDescription
        {
            get
            {
                return _unitDescription;
            }
            set
            {
                if (value != _unitDescription)
                {
                    _unitDescription = value;
                    OnConfigurationChanged();
                }
            }
        }

        public int ValueDecimalPlaces { get { return 0; } }
    }
}
