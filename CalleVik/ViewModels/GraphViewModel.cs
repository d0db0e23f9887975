/*
 * Builds the data a graph needs to plot power, speed and torque for a main test and an optional
 * compare test, either against elapsed time or against speed. Axis ranges are read live from the
 * display scale view model, while the plotted arrays are built lazily from the two data adapters
 * and cached in paired fields, one set for each test. Any change that alters which points are
 * plotted or where they fall nulls the relevant cache, so the next array read rebuilds it.
 * Colours, labels and layout sizes are configuration values, several of which switch between a
 * screen and a print variant through IsPrinting. Changes are reported through three events:
 * ValuesChanged, ScaleChanged and ConfigurationChanged.
 */
using System;
using System.Linq;
using System.Drawing;

namespace CalleVik.ViewModels
{
    /// <summary>
    /// Carries no data, so a subscriber has to read back from the view model whatever it needs
    /// after the event.
    /// </summary>
    public class GraphViewValuesChangedEventArgs
        : System.EventArgs
    {
		public GraphViewValuesChangedEventArgs()
        {
        }
    }

    /// <summary>
    /// Carries no data; it is raised only after both caches of plotted arrays have been cleared for
    /// a new scale.
    /// </summary>
    public class GraphViewScaleChangedEventArgs
        : System.EventArgs
    {
        public GraphViewScaleChangedEventArgs()
        {
        }
    }

    /// <summary>
    /// Carries no data, so the name of the changed property is not available to subscribers.
    /// </summary>
    public class GraphViewConfigurationChangedEventArgs
        : System.EventArgs
    {
        public GraphViewConfigurationChangedEventArgs()
        {
        }
    }

	public class GraphViewModel
		: IGraphViewModelAll
	{
		#region Constructor

        /// <summary>
        /// Source of every axis minimum, maximum and tick value; the filtering in
        /// GenerateDataValuesCommon compares each point against these live values.
        /// </summary>
        private IDisplayScaleViewModel _displayScaleViewModel;

        /// <summary>
        /// The subscription dereferences displayScaleViewModel, so passing null throws a
        /// NullReferenceException here.
        /// </summary>
        public GraphViewModel(IDisplayScaleViewModel displayScaleViewModel)
		{
			// store the displayscale viewModel
            _displayScaleViewModel = displayScaleViewModel;

			// when scale changed, clear cache of values 
			displayScaleViewModel.ScaleChanged += (object o, DisplayScaleViewModelScaleChangedEventArgs e) => { DisplayScaleViewModel_WhenScaleChanged(); };
		}

		/// <summary>
		/// The caches are cleared before ScaleChanged is raised, so a handler that reads the arrays
		/// straight away rebuilds them against the new axis ranges rather than getting points
		/// filtered by the old ones.
		/// </summary>
		private void DisplayScaleViewModel_WhenScaleChanged()
		{
			ClearDataCache();
			OnScaleChanged();
		}

		#endregion Constructor

		#region Events

        /// <summary>
        /// Raised after the data adapters, NoValue or IsDerivedUnitMain change, and whenever either
        /// adapter reports a change.
        /// </summary>
        public event GraphViewValuesChanged ValuesChanged;

        /// <summary>
        /// Raised only from the display scale subscription made in the constructor.
        /// </summary>
        public event GraphViewScaleChanged ScaleChanged;

        /// <summary>
        /// Raised by the setters for colours, labels and flags; IsTimeMode also clears the caches
        /// before raising it.
        /// </summary>
        public event GraphViewConfigurationChanged ConfigurationChanged;

        #endregion Events

        #region Inherited properties

        /// <summary>
        /// The nullable backing fields start as null, so the first assignment always counts as a
        /// change, even one that sets the default; for example, setting IsTimeMode to false on a
        /// new instance still clears the cache and raises the event.
        /// </summary>
        private bool? _isTimeMode;
        public bool IsTimeMode
        {
            get
            {
                return (_isTimeMode ?? default(bool));
            }
            set
            {
                if ((bool?)value != _isTimeMode)
                {
                    _isTimeMode = value;
                    // Time mode decides which collection is read, whether a time array is built
                    // and which filters apply, so any arrays cached under the old mode must not be
                    // reused.
                    this.ClearDataCache();
                    this.OnConfigurationChanged("IsTimeMode");
                }
            }
        }

        private bool? _isPrinting;
        public bool IsPrinting
        {
			get
			{
				return (_isPrinting ?? default(bool));
			}
			set
			{
				if ((bool?)value != _isPrinting)
				{
					_isPrinting = value;
					// Printing changes only colours, fonts and padding, not which points are
					// plotted, so the cache is left intact.
					this.OnConfigurationChanged("IsPrinting");
				}
			}
        }

        private bool? _autoDisplayDuration;
		public bool AutoDisplayDuration
        {
			get
			{
				// Reads as true until a value is assigned.
				return (_autoDisplayDuration ?? true);
			}
			set
			{
				if ((bool?)value != _autoDisplayDuration)
				{
					_autoDisplayDuration = value;
					this.OnConfigurationChanged("AutoDisplayDuration");
				}
			}
        }

        private int? _fixedDisplayDuration;
		public int FixedDisplayDuration
        {
			get
			{
				// Reads as 60 until a value is assigned.
				return (_fixedDisplayDuration ?? 60);
			}
			set
			{
				if ((int?)value != _fixedDisplayDuration)
				{
					_fixedDisplayDuration = value;
					this.OnConfigurationChanged("FixedDisplayDuration");
				}
			}
        }

        private bool? _compareDataSeries;
		public bool CompareDataSeries
        {
			get {
				return (_compareDataSeries ?? default(bool));
            }
			set
			{
				if ((bool?)value != _compareDataSeries)
				{
					_compareDataSeries = value;
					this.OnConfigurationChanged("CompareDataSeries");
				}
			}

        }
        private string _powerDescription;
        private System.Drawing.Color _powerColour;
        public System.Drawing.Color PowerColour
        {
            get
            {
                return _powerColour;
            }
            set
            {
                if (value != _powerColour)
                {
                    _powerColour = value;
                    this.OnConfigurationChanged("PowerColour");
                }
            }
        }

        /// <summary>
        /// PowerVirtualColour and PowerCompareColour go through the same lightening of the current
        /// power colour, so they always return the same colour.
        /// </summary>
        public Color PowerVirtualColour
        {
            get
            {
                return getCompareColour(_powerColour);
            }
        }

        public Color PowerCompareColour
        {
            get
            {
				return getCompareColour(_powerColour);
            }
        }

        private System.Drawing.Color _torqueColour;
        public System.Drawing.Color TorqueColour
        {
            get
            {
                return _torqueColour;
            }
            set
            {
                if (value != _torqueColour)
                {
                    _torqueColour = value;
                    this.OnConfigurationChanged("TorqueColour");
                }
            }
        }

        public Color TorqueVirtualColour
        {
            get
            {
                return getCompareColour(_torqueColour);
            }
        }

        public Color TorqueCompareColour
        {
            get
            {
				return getCompareColour(_torqueColour);
            }
        }

		/// <summary>
		/// Lightens each channel independently, so a compare trace is drawn as a paler version of
		/// the base colour; for example, (200, 50, 240) becomes (225, 145, 240).
		/// </summary>
		private Color getCompareColour(Color baseColour)
		{
			byte red = baseColour.R;
			byte green = baseColour.G;
			byte blue = baseColour.B;

			// Channels at 225 or above stay as they are, channels from 131 to 224 are raised to
			// exactly 225, and channels at 130 or below gain 95, which caps them at 225, so byte
			// addition can never overflow.
			if (red < 225)
			{
				if (red > 130)
				{
					// bright: use a fixed light shade
                    red = 225;
				}
				else
				{
					// darker: use a lighter shade
                    red += 95;
				}
			}

			if (green < 225)
			{
				if (green > 130)
				{
					// bright: use a fixed light shade
                    green = 225;
				}
				else
				{
					// darker: use a lighter shade
                    green += 95;
				}
			}

			if (blue < 225)
			{
				if (blue > 130)
				{
					// bright: use a fixed light shade
                    blue = 225;
				}
				else
				{
					// darker: use a lighter shade
                    blue += 95;
				}
			}

			// The three-argument FromArgb produces a fully opaque colour, so any alpha on the base
			// colour is dropped.
			return Color.FromArgb(red, green, blue);
		}

        public int DisplayDurationSeconds
        {
            get { throw new NotImplementedException(); }
        }

		/// <summary>
		/// These forwarders read the display scale on every access and cache nothing; time values
		/// are multiplied by 60 to get seconds in GenerateDataValuesCommon.
		/// </summary>
		public double TimeMaxValueInDisplayUnits
		{
			get { return _displayScaleViewModel.GraphTimeMaxValueInDisplayUnits; }
		}
		public double TimeMinValueInDisplayUnits
		{
			get { return _displayScaleViewModel.GraphTimeMinValueInDisplayUnits; }
		}
		public double TimeMajorValueInDisplayUnits
		{
			get { return _displayScaleViewModel.GraphTimeMajorValueInDisplayUnits; }
		}
		public double TimeMinorValueInDisplayUnits
		{
			get { return _displayScaleViewModel.GraphTimeMinorValueInDisplayUnits; }
		}

		public double PowerMaxValueInDisplayUnits
		{
			get { return _displayScaleViewModel.GraphPowerMaxValueInDisplayUnits; }
		}
		public double PowerMinValueInDisplayUnits
		{
			get { return _displayScaleViewModel.GraphPowerMinValueInDisplayUnits; }
		}
		public double PowerMajorValueInDisplayUnits
		{
			get { return _displayScaleViewModel.GraphPowerMajorValueInDisplayUnits; }
		}
		public double PowerMinorValueInDisplayUnits
		{
			get { return _displayScaleViewModel.GraphPowerMinorValueInDisplayUnits; }
		}

		public double SpeedMaxValueInDisplayUnits
		{
			get {
				return _displayScaleViewModel.GraphSpeedMaxValueInDisplayUnits; }
		}
		public double SpeedMinValueInDisplayUnits
		{
			get {
				return _displayScaleViewModel.GraphSpeedMinValueInDisplayUnits;}
		}
		public double SpeedMajorValueInDisplayUnits
		{
			get {
				return _displayScaleViewModel.GraphSpeedMajorValueInDisplayUnits; }
		}
		public double SpeedMinorValueInDisplayUnits
		{
			get {
				return _displayScaleViewModel.GraphSpeedMinorValueInDisplayUnits; }
		}

		public double TorqueMaxValueInDisplayUnits
		{
			get {
				return _displayScaleViewModel.GraphTorqueMaxValueInDisplayUnits; }
		}
		public double TorqueMinValueInDisplayUnits
		{
			get {
				return _displayScaleViewModel.GraphTorqueMinValueInDisplayUnits;}
		}
		public double TorqueMajorValueInDisplayUnits
		{
			get {
				return _displayScaleViewModel.GraphTorqueMajorValueInDisplayUnits; }
		}
		public double TorqueMinorValueInDisplayUnits
		{
			get {
				return _displayScaleViewModel.GraphTorqueMinorValueInDisplayUnits; }
		}

        /// <summary>
        /// A null description or unit is formatted as an empty string, so the label can begin or
        /// end with a space.
        /// </summary>
        public string PowerAxisLabel
        {
            get
            {
                return String.Format("{0} {1}", PowerDescription, PowerUnitDescription);
            }
        }

        public string PowerDescription
        {
            get
            {
                return _powerDescription;
            }
            set
            {
                if (value != _powerDescription)
                {
                    _powerDescription = value;
                    this.OnConfigurationChanged("PowerDescription");
                }
            }
        }

        private string _powerUnitDescription;
        public string PowerUnitDescription
        {
            get
            {
                return _powerUnitDescription;
            }
            set
            {
                if (value != _powerUnitDescription)
                {
                    _powerUnitDescription = value;
                    this.OnConfigurationChanged("PowerUnitDescription");
                }
            }
        }


        /// <summary>
        /// SpeedDescription is not part of this label; only a unit description is returned.
        /// </summary>
        public string SpeedAxisLabel
        {
            get
            {
				string speedAxisLabel = String.Empty;

                // IsDerivable reads as true until set, so by default the label comes from the
                // engine or PTO unit description selected by IsDerivedUnitMain.
                if (IsDerivable)
				{
					speedAxisLabel = IsDerivedUnitMain
										? SpeedEngineUnitDescription
										: SpeedPTOUnitDescription;
				}
				else
				{
					speedAxisLabel = SpeedUnitDescription;
				}

				return (speedAxisLabel);
            }
        }

		private string _speedDescription;
		public string SpeedDescription
        {
            get
            {
				return (_speedDescription);
            }
			set
			{
                if (value != _speedDescription)
                {
                    _speedDescription = value;
					this.OnConfigurationChanged("SpeedDescription");
                }
			}
        }

		private string _speedUnitDescription;
        public string SpeedUnitDescription
        {
            get
            {
				return (_speedUnitDescription);
            }
            set
            {
                if (value != _speedUnitDescription)
                {
                    _speedUnitDescription = value;
                    this.OnConfigurationChanged("SpeedUnitDescription");
                }
            }
        }

		private string _speedPTOUnitDescription;
        public string SpeedPTOUnitDescription
        {
            get
            {
				return (_speedPTOUnitDescription);
            }
			set
			{
                if (value != _speedPTOUnitDescription)
				{
					_speedPTOUnitDescription = value;
					this.OnConfigurationChanged("SpeedPTOUnitDescription");
				}
			}
        }

        private string _speedEngineUnitDescription;
        public string SpeedEngineUnitDescription
        {
            get
            {
                return (_speedEngineUnitDescription);
            }
            set
            {
                if (value != _speedEngineUnitDescription)
                {
                    _speedEngineUnitDescription = value;
					this.OnConfigurationChanged("SpeedEngineUnitDescription");
				}
            }
        }

        public string TorqueAxisLabel
        {
            get
            {
                return String.Format("{0} {1}", TorqueDescription, TorqueUnitDescription);
            }
        }

        private string _torqueDescription;
        public string TorqueDescription
        {
            get
            {
                return _torqueDescription;
            }
            set
            {
                if (value != _torqueDescription)
                {
                    _torqueDescription = value;
                    this.OnConfigurationChanged("TorqueDescription");
                }
            }
        }

        private string _torqueUnitDescription;
        public string TorqueUnitDescription
        {
            get
            {
                return _torqueUnitDescription;
            }
            set
            {
                if (value != _torqueUnitDescription)
                {
                    _torqueUnitDescription = value;
                    this.OnConfigurationChanged("TorqueUnitDescription");
                }
            }
        }

        public string TimeUnitDescription
        {
            get
            {
                return String.Empty;
            }
        }

        /// <summary>
        /// On screen the chart follows the system theme, and when printing it uses plain white.
        /// </summary>
        public Color BackgroundColour
        {
            get
            {
                if (!IsPrinting)
                {
                    return System.Drawing.SystemColors.Control;
                }
                else
                {
                    return Color.FromArgb(255, 255, 255);
                }
            }
        }

        public Color FaceColour
        {
            get
            {
                if (!IsPrinting)
                {
                    return System.Drawing.SystemColors.Window;
                }
				else
				{
                    return Color.FromArgb(255, 255, 255);
				}
            }
        }

        public Color EdgeColour
        {
            get
            {
                return Color.FromArgb(0, 0, 0);
            }
        }

        /// <summary>
        /// The print grid is darker than the screen grid, 108 against 204 per channel.
        /// </summary>
        public Color GridColour
        {
            get
            {
                if (!IsPrinting)
                {
                    return System.Drawing.Color.FromArgb(204, 204, 204);
                }
                else
                {
                    return System.Drawing.Color.FromArgb(108, 108, 108);
                }
            }
        }

        /// <summary>
        /// Adds a further left margin in time mode; for example, printing in time mode gives 85 +
        /// 100 = 185, and screen in speed mode gives 70 + 0 = 70.
        /// </summary>
        public int XChartPadding
        {
            get
            {
                int timeSpace = IsTimeMode ? (IsPrinting ? 100 : 60) : 0;
                return (IsPrinting ? 85 : 70) + timeSpace;
            }
        }

        public int YChartPadding
        {
            get
            {
                return IsPrinting ? 60 : 42;
            }
        }

        public int XChartTopCorner
        {
            get
            {
				return IsPrinting ? 65 : 55;
            }
        }

        public int YChartTopCorner
        {
            get
            {
                return 9;
            }
        }

        public int LabelFontSize
        {
            get
            {
                return IsPrinting ? 16 : 10;
            }
        }

        public int AxisFontSize
        {
            get
            {
                return IsPrinting ? 13 : 9;
            }
        }

        public int AxisWidth
        {
            get
            {
                return IsPrinting ? 3 : 2;
            }
        }

        public int ThirdAxisOffset
        {
            get
            {
                return IsPrinting ? 100 : 70;
            }
        }

		/// <summary>
		/// The null check allows the event to fire with no subscribers attached.
		/// </summary>
		private void OnScaleChanged()
		{
			if (ScaleChanged != null)
			{
                ScaleChanged(this, new GraphViewScaleChangedEventArgs());
			}
		}

		private void OnConfigurationChanged(string p)
		{
			if (ConfigurationChanged != null)
			{
				ConfigurationChanged(this, new GraphViewConfigurationChangedEventArgs());
			}
		}

        #endregion

        #region Additional properties

        /// <summary>
        /// This setter raises ConfigurationChanged only; it does not clear any cached arrays.
        /// </summary>
        private bool? _isVirtualData;
        public bool IsVirtualData
		{
			get
			{
				return (_isVirtualData ?? default(bool));
			}
			set
			{
				if (value != _isVirtualData)
				{
					_isVirtualData = value;
					OnConfigurationChanged("IsVirtualData");
				}
			}
		}

        private bool? _isDerivedUnitMain;
        /// <summary>
        /// The derived-unit choice selects the collection used in speed mode and the unit passed to
        /// each point's getters, so both caches are cleared and ValuesChanged is raised.
        /// </summary>
        public bool IsDerivedUnitMain
        {
			get
			{
				return (_isDerivedUnitMain ?? default(bool));
			}
			set
			{
				if ((bool?)value != _isDerivedUnitMain)
				{
					_isDerivedUnitMain = value;
					this.ClearDataCache();
					this.OnValuesChanged();
				}
			}
        }

        private bool? _isDerivable;
        public bool IsDerivable
        {
            get
            {
				return (_isDerivable ?? true);
            }
            set
            {
				if ((bool?)value != _isDerivable)
				{
					_isDerivable = value;
					this.OnConfigurationChanged("IsDerivable");
				}
            }
        }

		private GraphViewModelTestDataDisplayObjectsAdapterDataChanged _currentTestDataChangedEventHandler;
		/// <summary>
		/// The delegate is created once and kept, so the instance removed with -= in the Data
		/// setter is the same one that was added with +=; a new lambda on each access would not
		/// match and would stay subscribed.
		/// </summary>
		private GraphViewModelTestDataDisplayObjectsAdapterDataChanged CurrentTestDataChangedEventHandler
		{
			get
			{
				return (_currentTestDataChangedEventHandler
							?? (_currentTestDataChangedEventHandler = (object o, GraphViewModelTestDataDisplayObjectsAdapterDataChangedEventArgs e) => { Data_OnChanged(o, "CurrentTest", e); }));
			}
		}
		private void Data_OnChanged(object sender, string test, GraphViewModelTestDataDisplayObjectsAdapterDataChangedEventArgs e)
		{
            // Only these three change kinds clear the cache of the test that raised the event;
            // every other kind goes straight on to the notification below.
            switch (e.DataTypeChanged)
            {
                // only flush the cache when the test data has changed
                // as anything else wont cause the graph to be regenerated
                case GraphViewModelTestDataDisplayObjectsAdapterTypeChanged.AddTestLabToDurationObjectCollection:
                case GraphViewModelTestDataDisplayObjectsAdapterTypeChanged.CompareProgramTestData:
                case GraphViewModelTestDataDisplayObjectsAdapterTypeChanged.TestProgramTestData:

					this.ClearDataCache(test);
                    break;
            }

			// Subscribers are notified for every adapter change, including those that left the
			// cache intact.
			this.OnValuesChanged();
		}
		/// <summary>
		/// With null, both the main and the compare caches are cleared; "CurrentTest" clears only
		/// the main arrays, "AlternateTest" only the compare arrays, and any other string clears
		/// nothing.
		/// </summary>
		private void ClearDataCache(string test = null)
		{
			if ((test == null) || test == "CurrentTest")
			{
				//clear current test cache of values
				_timeInDisplayUnits = null;
				_powerInDisplayUnits = null;
				_speedInDisplayUnits = null;
				_torqueInDisplayUnits = null;
			}
			if ((test == null) || test == "AlternateTest")
			{
				_timeCompareInDisplayUnits = null;
				_powerCompareInDisplayUnits = null;
				_speedCompareInDisplayUnits = null;
				_torqueCompareInDisplayUnits = null;
			}
		}

		private GraphViewModelTestDataDisplayObjectsAdapterDataChanged _alternateTestDataChangedEventHandler;
		/// <summary>
		/// Kept separate from the main-test handler so that the same adapter can be assigned to
		/// both Data and CompareData and each subscription is removed on its own.
		/// </summary>
		private GraphViewModelTestDataDisplayObjectsAdapterDataChanged AlternateTestDataChangedEventHandler
		{
			get
			{
				return (_alternateTestDataChangedEventHandler
							?? (_alternateTestDataChangedEventHandler = (object o, GraphViewModelTestDataDisplayObjectsAdapterDataChangedEventArgs e) => { Data_OnChanged(o, "AlternateTest", e); }));
			}
		}

		private IGraphViewModelTestDataDisplayObjectsAdapter<TestDataDisplayObjects> _data;
        public IGraphViewModelTestDataDisplayObjectsAdapter<TestDataDisplayObjects> Data
        {
            get
            {
                return _data;
            }
            set
            {
				// Reference equality is used, so assigning the same adapter again leaves the
				// subscriptions and the cache untouched.
				if (!Object.ReferenceEquals(value, _data))
                {
					var oldValue = _data;

					// wire new event handler to new data
					if (value != null)
					{
						value.DataChanged += CurrentTestDataChangedEventHandler;
					}

					// replace storage with new value
					_data = value;
					// Only the main arrays depend on this adapter, so the compare cache survives.
					this.ClearDataCache("CurrentTest");

					// remove old event handler from old data
					if (oldValue != null)
					{
						// The old adapter is unsubscribed, so its later changes no longer clear
						// this view model's cache.
						oldValue.DataChanged -= CurrentTestDataChangedEventHandler;
					}

					// notify of the change
					this.OnValuesChanged();
				}
            }
        }

		private void OnValuesChanged()
		{
			if (ValuesChanged != null)
			{
				ValuesChanged(this, new GraphViewValuesChangedEventArgs());
			}
		}

		private IGraphViewModelTestDataDisplayObjectsAdapter<TestDataDisplayObjects> _compareData;
        public IGraphViewModelTestDataDisplayObjectsAdapter<TestDataDisplayObjects> CompareData
        {
            get
            {
                return _compareData;
            }
            set
            {
                if (!Object.ReferenceEquals(value, _compareData))
                {
					var oldValue = _compareData;

					// wire new event handler to new data
					if (value != null)
					{
						value.DataChanged += AlternateTestDataChangedEventHandler;
					}

					// replace storage with new value
					_compareData = value;
					this.ClearDataCache("AlternateTest");

					// remove old event handler from old data
					if (oldValue != null)
					{
						oldValue.DataChanged -= AlternateTestDataChangedEventHandler;
					}

					// notify of the change
					this.OnValuesChanged();
				}
            }
        }

		private double[] _timeInDisplayUnits;
		/// <summary>
		/// Reading any one of the four main arrays rebuilds all four together; when Data is null
		/// nothing is built, so null is returned and the next read tries again.
		/// </summary>
		public double[] TimeInDisplayUnits
		{
			get
			{
				if (_timeInDisplayUnits == null)
				{
					GenerateDataValues();
				}
				// In speed mode no time array is built, so this stays null after a clear.
				return (
                       	_timeInDisplayUnits
				);
			}
		}

		private double[] _powerInDisplayUnits;
		public double[] PowerInDisplayUnits
		{
			get
			{
				if (_powerInDisplayUnits == null)
				{
					GenerateDataValues();
				}
				return (
                       	_powerInDisplayUnits
				);
			}
		}

		private double[] _speedInDisplayUnits;
		public double[] SpeedInDisplayUnits
		{
			get
			{
				if (_speedInDisplayUnits == null)
				{
					GenerateDataValues();
				}
				return (
                       	_speedInDisplayUnits
				);
			}
		}

		private double[] _torqueInDisplayUnits;
		public double[] TorqueInDisplayUnits
		{
			get
			{
				if (_torqueInDisplayUnits == null)
				{
					GenerateDataValues();
				}
				return (
                       	_torqueInDisplayUnits
				);
			}
		}


		private double[] _timeCompareInDisplayUnits;
		/// <summary>
		/// Reading any one of the compare arrays rebuilds all of them together from CompareData;
		/// when CompareData is null the result is null.
		/// </summary>
		public double[] TimeCompareInDisplayUnits
		{
			get
			{
				if (_timeCompareInDisplayUnits == null)
				{
					GenerateCompareDataValues();
				}
				return (
                       	_timeCompareInDisplayUnits
				);
			}
		}

		private double[] _powerCompareInDisplayUnits;
		public double[] PowerCompareInDisplayUnits
		{
			get
			{
				if (_powerCompareInDisplayUnits == null)
				{
					GenerateCompareDataValues();
				}
				return (
                       	_powerCompareInDisplayUnits
				);
			}
		}

		private double[] _speedCompareInDisplayUnits;
		public double[] SpeedCompareInDisplayUnits
		{
			get
			{
				if (_speedCompareInDisplayUnits == null)
				{
					GenerateCompareDataValues();
				}
				return (
                       	_speedCompareInDisplayUnits
				);
			}
		}

		private double[] _torqueCompareInDisplayUnits;
		public double[] TorqueCompareInDisplayUnits
		{
			get
			{
				if (_torqueCompareInDisplayUnits == null)
				{
					GenerateCompareDataValues();					
				}
				return (
                       	_torqueCompareInDisplayUnits
				);
			}
		}

		/// <summary>
		/// Written into each array slot whose point is filtered out; it defaults to 0.0, and
		/// changing it clears both caches because filtered slots already hold the old value.
		/// </summary>
		private double _noValue;
		public double NoValue
		{
			get
			{
				return (_noValue);
			}
			set
			{
				if (value != _noValue)
				{
					_noValue = value;
					this.ClearDataCache();
					this.OnValuesChanged();
				}
			}
		}

#endregion

		#region Methods

		private void GenerateDataValues()
		{
			// Fields are passed by ref so that one routine can fill either the main set or the
			// compare set.
			GenerateDataValuesCommon(
				Data,
				ref _powerInDisplayUnits,
				ref _speedInDisplayUnits,
				ref _torqueInDisplayUnits,
				ref _timeInDisplayUnits
			);
		}
		/// <summary>
		/// Builds one array entry per point, in the same order as the chosen collection, so a given
		/// index refers to the same point in the power, speed, torque and time arrays. When data is
		/// null the ref arrays are left untouched.
		/// </summary>
		private void GenerateDataValuesCommon(
			IGraphViewModelTestDataDisplayObjectsAdapter<TestDataDisplayObjects> data,
			ref double[] powerInDisplayUnits,
			ref double[] speedInDisplayUnits,
			ref double[] torqueInDisplayUnits,
			ref double[] timeInDisplayUnits
		)
		{
			if (data != null)
            {
                // The array length must match the collection iterated below, so the count is taken
                // from that same collection: by time in time mode, otherwise by speed in derived
                // or base units.
                var dataCount = IsTimeMode 
                        ? data.ValuesByTime.Count
                        : (IsDerivedUnitMain
                            ? data.ValuesBySpeedInDerivedUnits.Count
                            : data.ValuesBySpeed.Count
						);

                powerInDisplayUnits = new double[dataCount];
                speedInDisplayUnits = new double[dataCount];
                torqueInDisplayUnits = new double[dataCount];

                // The time array is allocated only in time mode; in speed mode the time slot is
                // left as it was.
                if (IsTimeMode)
                {
                    timeInDisplayUnits = new double[dataCount];
                }

                if (IsTimeMode)
                {
	                // if investing in time many values should not be plotted
	                // need to work out if any values dont need to be plotted,
	                // and hence need to be excoluded
					double origin = data.DurationSecondsMinimum ?? 0.0;
					// Axis limits in display units are multiplied by 60 and shifted by the
					// earliest duration to get absolute seconds; for example, axis 0 to 10 with
					// origin 30 gives a window from 30 to 630 seconds.
					double timeMinValueInSeconds = this.TimeMinValueInDisplayUnits * 60.0 + origin;
					double timeMaxValueInSeconds = this.TimeMaxValueInDisplayUnits * 60.0 + origin;
					// Trims 1/200 of the span from each end; in the example above the margin is 3
					// seconds, so only points strictly between 33 and 627 seconds are kept.
					double timeMargin = (timeMaxValueInSeconds - timeMinValueInSeconds) / 200.0;

					int i = 0;
					foreach (TestDataDisplayObject testDataPoint in data.ValuesByTime)
					{
						Double? durationSeconds = testDataPoint.DurationSeconds;
						Double? speed = testDataPoint.GetSpeedInDisplayUnits(this.IsDerivedUnitMain);
						Double? power = testDataPoint.GetPowerInDisplayUnits(this.IsDerivedUnitMain);
						Double? torque = testDataPoint.GetTorqueInDisplayUnits(this.IsDerivedUnitMain);
						// A point is plotted only when its duration and its speed, power and
						// torque values all lie strictly inside their axis ranges; because lifted
						// comparisons with null yield false, a null value also excludes the point.
						if (
								durationSeconds != null
							&&
									speedInDisplayUnits != null
								&&
										testDataPoint.PowerInDisplayUnits != null
									&&
											testDataPoint.TorqueInDisplayUnits != null
									&&
										(
												durationSeconds > (timeMinValueInSeconds + timeMargin)
											&&
												durationSeconds < (timeMaxValueInSeconds - timeMargin)
										)
								&&
									(
											speed > SpeedMinValueInDisplayUnits
										&&
											speed < SpeedMaxValueInDisplayUnits
									)
							&&
								(
										power > PowerMinValueInDisplayUnits
									&&
										power < PowerMaxValueInDisplayUnits
								)
						&&
							(
									torque > TorqueMinValueInDisplayUnits
								&&
									torque < TorqueMaxValueInDisplayUnits
							)
						)
						
						{
							// Converts back to display units relative to the origin; for example,
							// 330 seconds with origin 30 gives (330 - 30) / 60 = 5.0.
							timeInDisplayUnits[i] = ((double)durationSeconds - origin) / 60.0;
							speedInDisplayUnits[i] = (double)speed;
							powerInDisplayUnits[i] = (double)power;
							torqueInDisplayUnits[i] = (double)torque;
						}
						else
						{
							// All four slots receive NoValue together, so a rejected point is
							// dropped from every series while the indices stay aligned.
							timeInDisplayUnits[i] = NoValue;
                            powerInDisplayUnits[i] = NoValue;
                            torqueInDisplayUnits[i] = NoValue;
                            speedInDisplayUnits[i] = NoValue;
						}
						i++;
					}
				}

				else
				{
					int i = 0;
					// Must be the same collection whose Count sized the arrays above, or the index
					// would run past the end or leave slots unset.
					foreach (TestDataDisplayObject testDataPoint in (IsDerivedUnitMain ? data.ValuesBySpeedInDerivedUnits : data.ValuesBySpeed))
					{
						Double? durationSeconds = testDataPoint.DurationSeconds;

						// need to validate data here to see if each value needs to be plotted
						Double? speed = testDataPoint.GetSpeedInDisplayUnits(this.IsDerivedUnitMain);
						Double? power = testDataPoint.GetPowerInDisplayUnits(this.IsDerivedUnitMain);
						Double? torque = testDataPoint.GetTorqueInDisplayUnits(this.IsDerivedUnitMain);
						// In speed mode only speed and power are range-checked; torque is plotted
						// whatever its value, and time is not considered.
						if (
                                speedInDisplayUnits != null
                            &&
                                testDataPoint.PowerInDisplayUnits != null
                            &&
                                (
										speed > SpeedMinValueInDisplayUnits
                                    &&
										speed < SpeedMaxValueInDisplayUnits
                                )
                        &&
                                (
										power > PowerMinValueInDisplayUnits
                                    &&
										power < PowerMaxValueInDisplayUnits
                                )
						)
						{
							// Speed and power have already passed the range checks here, so only a
							// null torque falls back to NoValue.
							powerInDisplayUnits[i] = power ?? NoValue;
							torqueInDisplayUnits[i] = torque ?? NoValue;
							speedInDisplayUnits[i] = speed ?? NoValue;
				        }
				        else
				        {
                            powerInDisplayUnits[i] = NoValue;
                            torqueInDisplayUnits[i] = NoValue;
                            speedInDisplayUnits[i] = NoValue;
				        }
						i++;
					}
				}
			}
		}

		private void GenerateCompareDataValues()
		{
			// Same generation as for the main test, but the compare adapter's values are written
			// into the compare fields.
			GenerateDataValuesCommon(
				CompareData,
				ref _powerCompareInDisplayUnits,
				ref _speedCompareInDisplayUnits,
				ref _torqueCompareInDisplayUnits,
				ref _timeCompareInDisplayUnits
			);
        }

		#endregion Methods
	}
}
