/*
 * Holds one test record's stored engine and power take-off figures and, when the gearbox mode is
 * "PTO", shows them converted to engine-side values through three ratios. The ratios come from the
 * two rated speeds and a loss given in parts per 10,000. On a real change, each plain setter
 * stores the raw value, sets HasChanges, appends the name to a change log and raises
 * PropertyChanged for itself and for the Engine* figures that read it. Setters that feed a ratio
 * snapshot the ratios first and flag those that moved, and OnPropertyChanged raises the flagged
 * ratio names after the next event it actually sends. The Engine* setters divide by the same ratio
 * and write back through the raw setters. Both Update overloads suspend notification, copy every
 * raw field and then replay the queued names, while the dao constructor copies the same fields and
 * then calls AcceptChanges.
 */
using System.Collections.Generic;
using System.ComponentModel;
using DynaTest.DataAccessObjects;
namespace CalleVik.DomainObjects
{
    /// <summary>
    /// Only raw values have backing fields. The Engine* properties are computed on every read, so a
    /// ratio change alters them without any write.
    /// </summary>
    public class TestDO : INotifyPropertyChanged
    {
        /// <summary>
        /// Set by a setter when EnginePTORatedSpeedRatio moved. OnPropertyChanged clears it and
        /// raises the ratio only when it really sends an event, so the flag stays set while
        /// notification is suspended or nobody is subscribed.
        /// </summary>
        private bool _enginePTORatedSpeedRatioChanged;
        /// <summary>
        /// Same pattern for EnginePTORatedTorqueRatio, which the rated speed, PTO rated speed, loss
        /// and mode setters can flag.
        /// </summary>
        private bool _enginePTORatedTorqueRatioChanged;
        /// <summary>
        /// Same pattern for EnginePowerRatio, which depends only on the mode and the loss, so only
        /// those two setters flag it.
        /// </summary>
        private bool _enginePowerRatioChanged;

        /// <summary>
        /// Guards only the suspend flag and the queue. Handlers are always invoked after the lock
        /// is released.
        /// </summary>
        private readonly object _suspendPropertyChangedLock = new object();
        /// <summary>
        /// While true, OnPropertyChanged queues names instead of raising them.
        /// </summary>
        private bool _suspendPropertyChanged;
        /// <summary>
        /// Queued names in call order, duplicates included, so a property that changes twice during
        /// one update is raised twice on replay.
        /// </summary>
        private List<string> _suspendedPropertyChangedEvents = new List<string>();

        private int? _testId;

        /// <summary>
        /// TestId, PTOSpeedRpm and TestStartedAt feed no derived value, so their setters raise only
        /// their own name.
        /// </summary>
        public int? TestId
        {
            get { return _testId; }
            set
            {
                // Nullable comparison: null to 5 or 5 to null counts as a change, null to null
                // does not. Assigning the current value therefore neither marks changes nor raises
                // events.
                if (_testId != value)
                {
                    _testId = value;
                    HasChanges = true;
                    _propertiesChanged.Add("TestId");
                    OnPropertyChanged("TestId");
                }
            }
        }

        private int? _pTOSpeedRpm;

        public int? PTOSpeedRpm
        {
            get { return _pTOSpeedRpm; }
            set
            {
                if (_pTOSpeedRpm != value)
                {
                    _pTOSpeedRpm = value;
                    HasChanges = true;
                    _propertiesChanged.Add("PTOSpeedRpm");
                    OnPropertyChanged("PTOSpeedRpm");
                }
            }
        }

        /// <summary>
        /// Parallel to GearBoxModeMappingEnums: index i holds the stored string for the enum at
        /// index i. The GearBoxMode setter indexes this array by the enum's integer value, so the
        /// order must match those values.
        /// </summary>
        private string[] GearBoxModeMapping = new[]
        {
            "DIRECT",
            "PTO",
            "ENGINE",
            "RPMERROR"
        };
        /// <summary>
        /// Read only when building GearBoxModeStringMapping. A new mode has to go at the same
        /// position in both arrays, or the dictionary pairs the wrong names.
        /// </summary>
        private GearBoxMode[] GearBoxModeMappingEnums = new[]
        {
            CalleVik.DomainObjects.GearBoxMode.Direct,
            CalleVik.DomainObjects.GearBoxMode.PTO,
            CalleVik.DomainObjects.GearBoxMode.Engine,
            CalleVik.DomainObjects.GearBoxMode.RpmError,
        };

        /// <summary>
        /// Stored form of the mode. GearBoxMode and all three ratios read it, and only the exact
        /// string "PTO" enables the ratios.
        /// </summary>
        private string _gearBoxModeString;

        public string GearBoxModeString
        {
            get { return _gearBoxModeString; }
            // Private so the mode changes only through GearBoxMode or a copy. It also raises
            // GearBoxMode because that property is read from this string. All three ratios depend
            // on the mode, so each is compared and flagged here.
            private set
            {
                if (_gearBoxModeString != value)
                {
                    // The ratios are read before the field changes so the comparisons after the
                    // assignment can tell which ones moved. For example, going from "PTO" with no
                    // loss to "DIRECT" turns EnginePowerRatio from 1.0 to null and sets its flag.
                    var old_enginePTORatedSpeedRatio = EnginePTORatedSpeedRatio;
                    var old_enginePTORatedTorqueRatio = EnginePTORatedTorqueRatio;
                    var old_enginePowerRatio = EnginePowerRatio;
                    _gearBoxModeString = value;
                    if (old_enginePTORatedSpeedRatio != EnginePTORatedSpeedRatio) _enginePTORatedSpeedRatioChanged = true;
                    if (old_enginePTORatedTorqueRatio != EnginePTORatedTorqueRatio) _enginePTORatedTorqueRatioChanged = true;
                    if (old_enginePowerRatio != EnginePowerRatio) _enginePowerRatioChanged = true;
                    // The flags set above go out with the first OnPropertyChanged call below that
                    // actually sends an event.
                    HasChanges = true;
                    _propertiesChanged.Add("GearBoxModeString");
                    OnPropertyChanged("GearBoxModeString");
                    OnPropertyChanged("GearBoxMode");
                    // PTORatedSpeedRpm's getter hides the stored value outside PTO mode, so its
                    // visible value can change with the mode alone.
                    OnPropertyChanged("PTORatedSpeedRpm");
                    OnEngineFiguresChanged();
                }
            }
        }

        private int? _engineRatedSpeedRpm;

        public int? EngineRatedSpeedRpm
        {
            get { return _engineRatedSpeedRpm; }
            set
            {
                if (_engineRatedSpeedRpm != value)
                {
                    // The engine rated speed feeds the speed and torque ratios but not
                    // EnginePowerRatio, so only those two are snapshot.
                    var old_enginePTORatedSpeedRatio = EnginePTORatedSpeedRatio;
                    var old_enginePTORatedTorqueRatio = EnginePTORatedTorqueRatio;
                    _engineRatedSpeedRpm = value;
                    if (old_enginePTORatedSpeedRatio != EnginePTORatedSpeedRatio) _enginePTORatedSpeedRatioChanged = true;
                    if (old_enginePTORatedTorqueRatio != EnginePTORatedTorqueRatio) _enginePTORatedTorqueRatioChanged = true;
                    HasChanges = true;
                    _propertiesChanged.Add("EngineRatedSpeedRpm");
                    OnPropertyChanged("EngineRatedSpeedRpm");
                    // Raises all twelve Engine* figures, including the power ones whose values do
                    // not depend on this field.
                    OnEngineFiguresChanged();
                }
            }
        }

        private int? _pTORatedSpeedRpm;
        public int? PTORatedSpeedRpm
        {
            get
            { 
                // A mode string other than "PTO" hides the value, but a null mode still returns
                // it. The ratios read _pTORatedSpeedRpm directly, while ToDao and Update(TestDO)
                // read this getter.
                if (GearBoxModeString != null && GearBoxModeString != "PTO") return null;
                return _pTORatedSpeedRpm; 
            }
            set
            {
                // Compared against the backing field, not the getter. In a non-PTO mode a new
                // value is still stored and marked as a change even though the getter keeps
                // returning null.
                if (_pTORatedSpeedRpm != value)
                {
                    var old_enginePTORatedSpeedRatio = EnginePTORatedSpeedRatio;
                    var old_enginePTORatedTorqueRatio = EnginePTORatedTorqueRatio;
                    _pTORatedSpeedRpm = value;
                    if (old_enginePTORatedSpeedRatio != EnginePTORatedSpeedRatio) _enginePTORatedSpeedRatioChanged = true;
                    if (old_enginePTORatedTorqueRatio != EnginePTORatedTorqueRatio) _enginePTORatedTorqueRatioChanged = true;
                    HasChanges = true;
                    _propertiesChanged.Add("PTORatedSpeedRpm");
                    OnPropertyChanged("PTORatedSpeedRpm");
                    OnEngineFiguresChanged();
                }
            }
        }

        private int? _enginePTOLossPP10k;
        /// <summary>
        /// Loss in parts per 10,000: 500 means 5%. The Engine* power figures divide it out, so 95
        /// kW stored reads as 95 / 0.95 = 100 kW.
        /// </summary>
        public int? EnginePTOLossPP10k
        {
            get { return _enginePTOLossPP10k; }
            set
            {
                if (_enginePTOLossPP10k != value)
                {
                    // The loss feeds the torque and power ratios only, because
                    // EnginePTORatedSpeedRatio does not use it.
                    var old_enginePTORatedTorqueRatio = EnginePTORatedTorqueRatio;
                    var old_enginePowerRatio = EnginePowerRatio;
                    _enginePTOLossPP10k = value;
                    if (old_enginePTORatedTorqueRatio != EnginePTORatedTorqueRatio) _enginePTORatedTorqueRatioChanged = true;
                    if (old_enginePowerRatio != EnginePowerRatio) _enginePowerRatioChanged = true;
                    HasChanges = true;
                    _propertiesChanged.Add("EnginePTOLossPP10k");
                    OnPropertyChanged("EnginePTOLossPP10k");
                    // These six are exactly the Engine* figures scaled by EnginePowerRatio or
                    // EnginePTORatedTorqueRatio. The rpm figures use the speed ratio and are not
                    // raised.
                    OnPropertyChanged("EngineHighIdlePowerkW");
                    OnPropertyChanged("EnginePTOSpeedPowerkW");
                    OnPropertyChanged("EngineRatedPowerkW");
                    OnPropertyChanged("EngineRatedTorqueNm");
                    OnPropertyChanged("EngineMaxPowerkW");
                    OnPropertyChanged("EngineMaxTorqueNm");
                }
            }
        }

        private double? _highIdlePowerkW;
        public double? HighIdlePowerkW
        {
            get { return _highIdlePowerkW; }
            set
            {
                if (_highIdlePowerkW != value)
                {
                    _highIdlePowerkW = value;
                    HasChanges = true;
                    _propertiesChanged.Add("HighIdlePowerkW");
                    OnPropertyChanged("HighIdlePowerkW");
                    // Also raised because EngineHighIdlePowerkW is computed from this field. Each
                    // raw setter below pairs with its Engine* counterpart the same way.
                    OnPropertyChanged("EngineHighIdlePowerkW");
                }
            }
        }

        private double? _highIdleRpm;
        public double? HighIdleRpm
        {
            get { return _highIdleRpm; }
            set
            {
                if (_highIdleRpm != value)
                {
                    _highIdleRpm = value;
                    HasChanges = true;
                    _propertiesChanged.Add("HighIdleRpm");
                    OnPropertyChanged("HighIdleRpm");
                    OnPropertyChanged("EngineHighIdleRpm");
                }
            }
        }

        private double? _pTOSpeedPowerkW;
        public double? PTOSpeedPowerkW
        {
            get { return _pTOSpeedPowerkW; }
            set
            {
                if (_pTOSpeedPowerkW != value)
                {
                    _pTOSpeedPowerkW = value;
                    HasChanges = true;
                    _propertiesChanged.Add("PTOSpeedPowerkW");
                    OnPropertyChanged("PTOSpeedPowerkW");
                    OnPropertyChanged("EnginePTOSpeedPowerkW");
                }
            }
        }

        private double? _pTOSpeedPowerRpm;
        public double? PTOSpeedPowerRpm
        {
            get { return _pTOSpeedPowerRpm; }
            set
            {
                if (_pTOSpeedPowerRpm != value)
                {
                    _pTOSpeedPowerRpm = value;
                    HasChanges = true;
                    _propertiesChanged.Add("PTOSpeedPowerRpm");
                    OnPropertyChanged("PTOSpeedPowerRpm");
                    OnPropertyChanged("EnginePTOSpeedPowerRpm");
                }
            }
        }

        private double? _ratedPowerkW;
        public double? RatedPowerkW
        {
            get { return _ratedPowerkW; }
            set
            {
                if (_ratedPowerkW != value)
                {
                    _ratedPowerkW = value;
                    HasChanges = true;
                    _propertiesChanged.Add("RatedPowerkW");
                    OnPropertyChanged("RatedPowerkW");
                    OnPropertyChanged("EngineRatedPowerkW");
                }
            }
        }

        private double? _ratedPowerRpm;
        public double? RatedPowerRpm
        {
            get { return _ratedPowerRpm; }
            set
            {
                if (_ratedPowerRpm != value)
                {
                    _ratedPowerRpm = value;
                    HasChanges = true;
                    _propertiesChanged.Add("RatedPowerRpm");
                    OnPropertyChanged("RatedPowerRpm");
                    OnPropertyChanged("EngineRatedPowerRpm");
                }
            }
        }

        private double? _ratedTorqueNm;
        public double? RatedTorqueNm
        {
            get { return _ratedTorqueNm; }
            set
            {
                if (_ratedTorqueNm != value)
                {
                    _ratedTorqueNm = value;
                    HasChanges = true;
                    _propertiesChanged.Add("RatedTorqueNm");
                    OnPropertyChanged("RatedTorqueNm");
                    OnPropertyChanged("EngineRatedTorqueNm");
                }
            }
        }

        private double? _ratedTorqueRpm;
        public double? RatedTorqueRpm
        {
            get { return _ratedTorqueRpm; }
            set
            {
                if (_ratedTorqueRpm != value)
                {
                    _ratedTorqueRpm = value;
                    HasChanges = true;
                    _propertiesChanged.Add("RatedTorqueRpm");
                    OnPropertyChanged("RatedTorqueRpm");
                    OnPropertyChanged("EngineRatedTorqueRpm");
                }
            }
        }

        private double? _maxPowerkW;
        public double? MaxPowerkW
        {
            get { return _maxPowerkW; }
            set
            {
                if (_maxPowerkW != value)
                {
                    _maxPowerkW = value;
                    HasChanges = true;
                    _propertiesChanged.Add("MaxPowerkW");
                    OnPropertyChanged("MaxPowerkW");
                    OnPropertyChanged("EngineMaxPowerkW");
                }
            }
        }

        private double? _maxPowerRpm;
        public double? MaxPowerRpm
        {
            get { return _maxPowerRpm; }
            set
            {
                if (_maxPowerRpm != value)
                {
                    _maxPowerRpm = value;
                    HasChanges = true;
                    _propertiesChanged.Add("MaxPowerRpm");
                    OnPropertyChanged("MaxPowerRpm");
                    OnPropertyChanged("EngineMaxPowerRpm");
                }
            }
        }

        private double? _maxTorqueNm;
        public double? MaxTorqueNm
        {
            get { return _maxTorqueNm; }
            set
            {
                if (_maxTorqueNm != value)
                {
                    _maxTorqueNm = value;
                    HasChanges = true;
                    _propertiesChanged.Add("MaxTorqueNm");
                    OnPropertyChanged("MaxTorqueNm");
                    OnPropertyChanged("EngineMaxTorqueNm");
                }
            }
        }

        private double? _maxTorqueRpm;
        public double? MaxTorqueRpm
        {
            get { return _maxTorqueRpm; }
            set
            {
                if (_maxTorqueRpm != value)
                {
                    _maxTorqueRpm = value;
                    HasChanges = true;
                    _propertiesChanged.Add("MaxTorqueRpm");
                    OnPropertyChanged("MaxTorqueRpm");
                    OnPropertyChanged("EngineMaxTorqueRpm");
                }
            }
        }

        private System.DateTime? _testStartedAt;
        public System.DateTime? TestStartedAt
        {
            get { return _testStartedAt; }
            set
            {
                if (_testStartedAt != value)
                {
                    _testStartedAt = value;
                    HasChanges = true;
                    _propertiesChanged.Add("TestStartedAt");
                    OnPropertyChanged("TestStartedAt");
                }
            }
        }

        /// <summary>
        /// A null ratio makes every Engine* figure that uses it null too, which is how the
        /// converted view switches off outside PTO mode.
        /// </summary>
        public double? EnginePTORatedSpeedRatio
        {
            get
            {
                // Engine rated speed over PTO rated speed, e.g. 2100 / 1000 = 2.1. Null when the
                // mode is not "PTO", when either speed is missing, or when the PTO speed is zero,
                // which keeps the division defined.
                return ((GearBoxModeString == "PTO") && (_engineRatedSpeedRpm != null) && (_pTORatedSpeedRpm != null) && ((int)_pTORatedSpeedRpm != 0))
                ? ((double)_engineRatedSpeedRpm / (double)_pTORatedSpeedRpm)
                : (double?)null;
            }
        }

        public double? EnginePTORatedTorqueRatio
        {
            get
            {
                // PTO over engine rated speed, scaled up by the loss: 1000 / 2000 = 0.5, and a
                // loss of 500 makes it 0.5 × 10000 / 9500 ≈ 0.5263. A missing loss counts as zero
                // and leaves 0.5. The zero check here is on the engine speed, which is this
                // ratio's divisor.
                return ((GearBoxModeString == "PTO") && (_engineRatedSpeedRpm != null) && (_pTORatedSpeedRpm != null) && (_engineRatedSpeedRpm != 0))
                ? (((double)_pTORatedSpeedRpm / (double)_engineRatedSpeedRpm) * 10000 / (10000 - _enginePTOLossPP10k.GetValueOrDefault()))
                : (double?)null;
            }
        }

        public double? EnginePowerRatio
        {
            get
            {
                // Depends only on the mode and the loss. A loss of 500 gives 10000 / 9500 ≈
                // 1.0526, and a missing loss gives exactly 1.0, so it is never null while the mode
                // is "PTO".
                return (GearBoxModeString == "PTO")
                ? (10000d / (10000d - _enginePTOLossPP10k.GetValueOrDefault()))
                : (double?)null;
            }
        }

        public double? EngineHighIdlePowerkW
        {
            // Stored value times EnginePowerRatio, e.g. 95 kW with a loss of 500 reads as 100 kW.
            // The result is null whenever the ratio or the stored value is null. Every other
            // Engine* property follows this shape with the ratio named in its getter.
            get { return (EnginePowerRatio != null) && (_highIdlePowerkW != null) ? (_highIdlePowerkW * EnginePowerRatio) : (double?)null; }
            set
            {
                // Recomputes the getter's value first and does nothing when the new value equals
                // it, so writing back the displayed number leaves the stored field untouched.
                if (value != (((EnginePowerRatio != null) && (_highIdlePowerkW != null)) ? (_highIdlePowerkW * EnginePowerRatio) : (double?)null))
                {
                    // Clearing goes straight to the raw setter, so null is accepted even outside
                    // PTO mode, where the ratio is null.
                    if (value == null)
                    {
                        HighIdlePowerkW = null;
                        return;
                    }
                    // With no ratio or a zero ratio the assignment is dropped: nothing is stored
                    // and no event is raised. Otherwise the value is converted back, e.g. 200 kW
                    // with a ratio of ≈ 1.0526 stores 190 kW.
                    if ((EnginePowerRatio != null) && ((double)EnginePowerRatio != 0))
                    {
                        // Writing through HighIdlePowerkW rather than the field is what sets
                        // HasChanges and raises both the raw and the Engine* name.
                        HighIdlePowerkW = value / EnginePowerRatio;
                    }
                }
            }
        }

        public double? EngineHighIdleRpm
        {
            // Speed figures use EnginePTORatedSpeedRatio instead: 1000 rpm at the PTO with a ratio
            // of 2.1 reads as 2100 rpm at the engine.
            get { return (EnginePTORatedSpeedRatio != null) && (_highIdleRpm != null) ? (_highIdleRpm * EnginePTORatedSpeedRatio) : (double?)null; }
            set
            {
                if (value != (((EnginePTORatedSpeedRatio != null) && (_highIdleRpm != null)) ? (_highIdleRpm * EnginePTORatedSpeedRatio) : (double?)null))
                {
                    if (value == null)
                    {
                        HighIdleRpm = null;
                        return;
                    }
                    if ((EnginePTORatedSpeedRatio != null) && ((double)EnginePTORatedSpeedRatio != 0))
                    {
                        HighIdleRpm = value / EnginePTORatedSpeedRatio;
                    }
                }
            }
        }

        public double? EnginePTOSpeedPowerkW
        {
            get { return (EnginePowerRatio != null) && (_pTOSpeedPowerkW != null) ? (_pTOSpeedPowerkW * EnginePowerRatio) : (double?)null; }
            set
            {
                if (value != (((EnginePowerRatio != null) && (_pTOSpeedPowerkW != null)) ? (_pTOSpeedPowerkW * EnginePowerRatio) : (double?)null))
                {
                    if (value == null)
                    {
                        PTOSpeedPowerkW = null;
                        return;
                    }
                    if ((EnginePowerRatio != null) && ((double)EnginePowerRatio != 0))
                    {
                        PTOSpeedPowerkW = value / EnginePowerRatio;
                    }
                }
            }
        }

        public double? EnginePTOSpeedPowerRpm
        {
            get { return (EnginePTORatedSpeedRatio != null) && (_pTOSpeedPowerRpm != null) ? (_pTOSpeedPowerRpm * EnginePTORatedSpeedRatio) : (double?)null; }
            set
            {
                if (value != (((EnginePTORatedSpeedRatio != null) && (_pTOSpeedPowerRpm != null)) ? (_pTOSpeedPowerRpm * EnginePTORatedSpeedRatio) : (double?)null))
                {
                    if (value == null)
                    {
                        PTOSpeedPowerRpm = null;
                        return;
                    }
                    if ((EnginePTORatedSpeedRatio != null) && ((double)EnginePTORatedSpeedRatio != 0))
                    {
                        PTOSpeedPowerRpm = value / EnginePTORatedSpeedRatio;
                    }
                }
            }
        }

        public double? EngineRatedPowerkW
        {
            get { return (EnginePowerRatio != null) && (_ratedPowerkW != null) ? (_ratedPowerkW * EnginePowerRatio) : (double?)null; }
            set
            {
                if (value != (((EnginePowerRatio != null) && (_ratedPowerkW != null)) ? (_ratedPowerkW * EnginePowerRatio) : (double?)null))
                {
                    if (value == null)
                    {
                        RatedPowerkW = null;
                        return;
                    }
                    if ((EnginePowerRatio != null) && ((double)EnginePowerRatio != 0))
                    {
                        RatedPowerkW = value / EnginePowerRatio;
                    }
                }
            }
        }

        public double? EngineRatedPowerRpm
        {
            get { return (EnginePTORatedSpeedRatio != null) && (_ratedPowerRpm != null) ? (_ratedPowerRpm * EnginePTORatedSpeedRatio) : (double?)null; }
            set
            {
                if (value != (((EnginePTORatedSpeedRatio != null) && (_ratedPowerRpm != null)) ? (_ratedPowerRpm * EnginePTORatedSpeedRatio) : (double?)null))
                {
                    if (value == null)
                    {
                        RatedPowerRpm = null;
                        return;
                    }
                    if ((EnginePTORatedSpeedRatio != null) && ((double)EnginePTORatedSpeedRatio != 0))
                    {
                        RatedPowerRpm = value / EnginePTORatedSpeedRatio;
                    }
                }
            }
        }

        public double? EngineRatedTorqueNm
        {
            // Torque figures use EnginePTORatedTorqueRatio, e.g. 400 Nm × 0.5263 ≈ 210.5 Nm. The
            // setter below divides by the same ratio.
            get { return (EnginePTORatedTorqueRatio != null) && (_ratedTorqueNm != null) ? (_ratedTorqueNm * EnginePTORatedTorqueRatio) : (double?)null; }
            set
            {
                if (value != (((EnginePTORatedTorqueRatio != null) && (_ratedTorqueNm != null)) ? (_ratedTorqueNm * EnginePTORatedTorqueRatio) : (double?)null))
                {
                    if (value == null)
                    {
                        RatedTorqueNm = null;
                        return;
                    }
                    if ((EnginePTORatedTorqueRatio != null) && ((double)EnginePTORatedTorqueRatio != 0))
                    {
                        RatedTorqueNm = value / EnginePTORatedTorqueRatio;
                    }
                }
            }
        }

        public double? EngineRatedTorqueRpm
        {
            get { return (EnginePTORatedSpeedRatio != null) && (_ratedTorqueRpm != null) ? (_ratedTorqueRpm * EnginePTORatedSpeedRatio) : (double?)null; }
            set
            {
                if (value != (((EnginePTORatedSpeedRatio != null) && (_ratedTorqueRpm != null)) ? (_ratedTorqueRpm * EnginePTORatedSpeedRatio) : (double?)null))
                {
                    if (value == null)
                    {
                        RatedTorqueRpm = null;
                        return;
                    }
                    if ((EnginePTORatedSpeedRatio != null) && ((double)EnginePTORatedSpeedRatio != 0))
                    {
                        RatedTorqueRpm = value / EnginePTORatedSpeedRatio;
                    }
                }
            }
        }

        public double? EngineMaxPowerkW
        {
            get { return (EnginePowerRatio != null) && (_maxPowerkW != null) ? (_maxPowerkW * EnginePowerRatio) : (double?)null; }
            set
            {
                if (value != (((EnginePowerRatio != null) && (_maxPowerkW != null)) ? (_maxPowerkW * EnginePowerRatio) : (double?)null))
                {
                    if (value == null)
                    {
                        MaxPowerkW = null;
                        return;
                    }
                    if ((EnginePowerRatio != null) && ((double)EnginePowerRatio != 0))
                    {
                        MaxPowerkW = value / EnginePowerRatio;
                    }
                }
            }
        }

        public double? EngineMaxPowerRpm
        {
            get { return (EnginePTORatedSpeedRatio != null) && (_maxPowerRpm != null) ? (_maxPowerRpm * EnginePTORatedSpeedRatio) : (double?)null; }
            set
            {
                if (value != (((EnginePTORatedSpeedRatio != null) && (_maxPowerRpm != null)) ? (_maxPowerRpm * EnginePTORatedSpeedRatio) : (double?)null))
                {
                    if (value == null)
                    {
                        MaxPowerRpm = null;
                        return;
                    }
                    if ((EnginePTORatedSpeedRatio != null) && ((double)EnginePTORatedSpeedRatio != 0))
                    {
                        MaxPowerRpm = value / EnginePTORatedSpeedRatio;
                    }
                }
            }
        }

        public double? EngineMaxTorqueNm
        {
            get { return (EnginePTORatedTorqueRatio != null) && (_maxTorqueNm != null) ? (_maxTorqueNm * EnginePTORatedTorqueRatio) : (double?)null; }
            set
            {
                if (value != (((EnginePTORatedTorqueRatio != null) && (_maxTorqueNm != null)) ? (_maxTorqueNm * EnginePTORatedTorqueRatio) : (double?)null))
                {
                    if (value == null)
                    {
                        MaxTorqueNm = null;
                        return;
                    }
                    if ((EnginePTORatedTorqueRatio != null) && ((double)EnginePTORatedTorqueRatio != 0))
                    {
                        MaxTorqueNm = value / EnginePTORatedTorqueRatio;
                    }
                }
            }
        }

        public double? EngineMaxTorqueRpm
        {
            get { return (EnginePTORatedSpeedRatio != null) && (_maxTorqueRpm != null) ? (_maxTorqueRpm * EnginePTORatedSpeedRatio) : (double?)null; }
            set
            {
                if (value != (((EnginePTORatedSpeedRatio != null) && (_maxTorqueRpm != null)) ? (_maxTorqueRpm * EnginePTORatedSpeedRatio) : (double?)null))
                {
                    if (value == null)
                    {
                        MaxTorqueRpm = null;
                        return;
                    }
                    if ((EnginePTORatedSpeedRatio != null) && ((double)EnginePTORatedSpeedRatio != 0))
                    {
                        MaxTorqueRpm = value / EnginePTORatedSpeedRatio;
                    }
                }
            }
        }

        /// <summary>
        /// Built from the two parallel arrays on first read and reused afterwards.
        /// </summary>
        private Dictionary<string, GearBoxMode?> _gearBoxModeStringMapping;
        private Dictionary<string, GearBoxMode?> GearBoxModeStringMapping
        {
            get
            {
                if (_gearBoxModeStringMapping == null)
                {
                    _gearBoxModeStringMapping = new Dictionary<string, GearBoxMode?>();
                    // Dictionary.Add throws on a duplicate key, so each string in
                    // GearBoxModeMapping must be unique.
                    for (int i = 0; i < GearBoxModeMapping.Length; i++)
                    {
                        _gearBoxModeStringMapping.Add(GearBoxModeMapping[i], GearBoxModeMappingEnums[i]);
                    }
                }

                return _gearBoxModeStringMapping;
            }
        }
        /// <summary>
        /// Enum view over GearBoxModeString with no field of its own.
        /// </summary>
        public GearBoxMode? GearBoxMode
        {
            get
            {
                // The lookup uses the dictionary's default case-sensitive string comparison. A
                // stored string that is not one of the four keys makes the indexer throw
                // KeyNotFoundException rather than return null.
                return (GearBoxModeString != null) ?
                    GearBoxModeStringMapping[GearBoxModeString] :
                    (GearBoxMode?)null;
            }
            set
            {
                // Goes through the private GearBoxModeString setter, so setting the enum gets the
                // same ratio checks and notifications. An integer value outside the array's four
                // positions throws IndexOutOfRangeException.
                GearBoxModeString = (value == null)
                    ? null
                    : GearBoxModeMapping[(int)value];
            }
        }

        /// <summary>
        /// Raised once per name. Pending ratio names go out right after whichever event is sent
        /// next.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Only sets the flag. There is no nesting count: a single end call resumes sending however
        /// many begin calls came before it.
        /// </summary>
        private void beginSuspendPropertyChangedEvents()
        {
            lock (_suspendPropertyChangedLock)
            {
                _suspendPropertyChanged = true;
            }
        }

        private void endSuspendPropertyChangedEvents()
        {
            List<string> events = null;
            // The replacement list is created before taking the lock, so the locked section only
            // resets the flag and swaps the list.
            List<string> newSuspendedPropertyChangedEvents = new List<string>();

            lock (_suspendPropertyChangedLock)
            {
                _suspendPropertyChanged = false;

                events = _suspendedPropertyChangedEvents;
                // Swapping the list instead of clearing it lets the queued names be replayed after
                // the lock is released. Handlers therefore never run under the lock, and any
                // changes they make go out directly.
                _suspendedPropertyChangedEvents = newSuspendedPropertyChangedEvents;
            }

            // Sends each queued name in order. Ratio flags set during the copy go out with the
            // first of these, or wait for a later event if nothing was queued.
            foreach (var e in events)
            {
                OnPropertyChanged(e);
            }
        }

        /// <summary>
        /// Every Engine* property that uses a speed-dependent ratio must be raised when the engine or
        /// PTO rated speed or the mode changes, or bound views keep showing old engine figures.
        /// </summary>
        private void OnEngineFiguresChanged()
        {
            OnPropertyChanged("EngineHighIdlePowerkW");
            OnPropertyChanged("EngineHighIdleRpm");
            OnPropertyChanged("EnginePTOSpeedPowerkW");
            OnPropertyChanged("EnginePTOSpeedPowerRpm");
            OnPropertyChanged("EngineRatedPowerkW");
            OnPropertyChanged("EngineRatedPowerRpm");
            OnPropertyChanged("EngineRatedTorqueNm");
            OnPropertyChanged("EngineRatedTorqueRpm");
            OnPropertyChanged("EngineMaxPowerkW");
            OnPropertyChanged("EngineMaxPowerRpm");
            OnPropertyChanged("EngineMaxTorqueNm");
            OnPropertyChanged("EngineMaxTorqueRpm");
        }

        /// <summary>
        /// Every notification passes through here: it queues while suspended, otherwise it raises
        /// the name and then any pending ratio names.
        /// </summary>
        private void OnPropertyChanged(string propertyName)
        {
            var canSendPropertyChanged = true;

            lock (_suspendPropertyChangedLock)
            {
                if (_suspendPropertyChanged)
                {
                    canSendPropertyChanged = false;
                    // The ratio flags are not touched here. They are consumed only on a real send,
                    // so they survive until the replay.
                    _suspendedPropertyChangedEvents.Add(propertyName);
                }
            }

            // With no subscribers nothing is raised and the flags stay set. The first event after
            // a handler attaches also reports every ratio that moved in the meantime.
            if (canSendPropertyChanged && (PropertyChanged != null))
            {
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));

                // Each flag is cleared before raising, so a handler that triggers another change
                // does not get the same ratio twice.
                if (_enginePTORatedSpeedRatioChanged)
                {
                    _enginePTORatedSpeedRatioChanged = false;
                    PropertyChanged(this, new PropertyChangedEventArgs("EnginePTORatedSpeedRatio"));
                }

                if (_enginePTORatedTorqueRatioChanged)
                {
                    _enginePTORatedTorqueRatioChanged = false;
                    PropertyChanged(this, new PropertyChangedEventArgs("EnginePTORatedTorqueRatio"));
                }

                if (_enginePowerRatioChanged)
                {
                    _enginePowerRatioChanged = false;
                    PropertyChanged(this, new PropertyChangedEventArgs("EnginePowerRatio"));
                }
            }
        }

        /// <summary>
        /// Append-only log of changed property names, with "Accepted" marking each AcceptChanges
        /// call. Nothing here clears it.
        /// </summary>
        private List<string> _propertiesChanged = new List<string>();

        private bool _hasChanges = false;
        /// <summary>
        /// Every setter sets it on a real change, and only AcceptChanges clears it. Changing it
        /// raises no PropertyChanged.
        /// </summary>
        public bool HasChanges
        {
            get { return _hasChanges; }
            private set { _hasChanges = value; }
        }

        /// <summary>
        /// Returns whether there was anything to accept, then resets the flag. After a change, two
        /// calls return true and then false.
        /// </summary>
        public bool AcceptChanges()
        {
            var hasChangesToAccept = HasChanges;
            _propertiesChanged.Add("Accepted");
            HasChanges = false;
            return hasChangesToAccept;
        }

        /// <summary>
        /// All values start null and HasChanges starts false. No ratio flag is set and nothing is
        /// queued.
        /// </summary>
        public TestDO()
        {
        }

        public TestDO(TestDao dao)
        {
            // Values go through the setters, so HasChanges and the ratio flags are set as in any
            // edit. No handler can be attached yet, so nothing is sent, and the ratio flags wait
            // for the first event after someone subscribes.
            TestId = dao.TestId;
            PTOSpeedRpm = dao.PTOSpeedRpm;
            // Raw fields are copied, never the Engine* figures, so the field order does not change
            // the stored numbers. Only which ratio flags get set depends on that order.
            GearBoxModeString = dao.GearBoxModeString;
            EngineRatedSpeedRpm = dao.EngineRatedSpeedRpm;
            PTORatedSpeedRpm = dao.PTORatedSpeedRpm;
            EnginePTOLossPP10k = dao.EnginePTOLossPP10k;
            HighIdlePowerkW = dao.HighIdlePowerkW;
            HighIdleRpm = dao.HighIdleRpm;
            PTOSpeedPowerkW = dao.PTOSpeedPowerkW;
            PTOSpeedPowerRpm = dao.PTOSpeedPowerRpm;
            RatedPowerkW = dao.RatedPowerkW;
            RatedPowerRpm = dao.RatedPowerRpm;
            RatedTorqueNm = dao.RatedTorqueNm;
            RatedTorqueRpm = dao.RatedTorqueRpm;
            MaxPowerkW = dao.MaxPowerkW;
            MaxPowerRpm = dao.MaxPowerRpm;
            MaxTorqueNm = dao.MaxTorqueNm;
            MaxTorqueRpm = dao.MaxTorqueRpm;
            TestStartedAt = dao.TestStartedAt;

            // Clears HasChanges so a freshly loaded object reports no edits. The change log keeps
            // the loaded names plus "Accepted".
            AcceptChanges();
        }

        /// <summary>
        /// Unlike the dao constructor, this never calls AcceptChanges, so HasChanges stays true
        /// after any copied value differed.
        /// </summary>
        public void Update(TestDao dao)
        {
            // Suspending first turns the nineteen assignments into one queued batch that is
            // replayed at the end. Handlers therefore see only the finished copy.
            beginSuspendPropertyChangedEvents();

            // The speed ratio is also compared across the whole copy. The torque and power ratios
            // get no such check here.
            var oldenginePTORatedSpeedRatio = EnginePTORatedSpeedRatio;
            TestId = dao.TestId;
            PTOSpeedRpm = dao.PTOSpeedRpm;
            GearBoxModeString = dao.GearBoxModeString;
            EngineRatedSpeedRpm = dao.EngineRatedSpeedRpm;
            PTORatedSpeedRpm = dao.PTORatedSpeedRpm;
            EnginePTOLossPP10k = dao.EnginePTOLossPP10k;
            HighIdlePowerkW = dao.HighIdlePowerkW;
            HighIdleRpm = dao.HighIdleRpm;
            PTOSpeedPowerkW = dao.PTOSpeedPowerkW;
            PTOSpeedPowerRpm = dao.PTOSpeedPowerRpm;
            RatedPowerkW = dao.RatedPowerkW;
            RatedPowerRpm = dao.RatedPowerRpm;
            RatedTorqueNm = dao.RatedTorqueNm;
            RatedTorqueRpm = dao.RatedTorqueRpm;
            MaxPowerkW = dao.MaxPowerkW;
            MaxPowerRpm = dao.MaxPowerRpm;
            MaxTorqueNm = dao.MaxTorqueNm;
            MaxTorqueRpm = dao.MaxTorqueRpm;
            TestStartedAt = dao.TestStartedAt;

            // Setting the flag here, after the whole copy, reports the speed ratio once even if
            // individual setters moved it back and forth.
            if (oldenginePTORatedSpeedRatio != EnginePTORatedSpeedRatio) _enginePTORatedSpeedRatioChanged = true;

            // Without this call the suspend flag would stay on and every later event would only be
            // queued.
            endSuspendPropertyChangedEvents();
        }

        /// <summary>
        /// Same sequence as Update(TestDao), but the source's values are read through its public
        /// getters.
        /// </summary>
        public void Update(TestDO domainObject)
        {
            beginSuspendPropertyChangedEvents();

            var oldenginePTORatedSpeedRatio = EnginePTORatedSpeedRatio;
            TestId = domainObject.TestId;
            PTOSpeedRpm = domainObject.PTOSpeedRpm;
            GearBoxModeString = domainObject.GearBoxModeString;
            EngineRatedSpeedRpm = domainObject.EngineRatedSpeedRpm;
            // Reads the source's getter, so a source whose mode is set to anything but "PTO"
            // passes null and clears the PTO rated speed stored here.
            PTORatedSpeedRpm = domainObject.PTORatedSpeedRpm;
            EnginePTOLossPP10k = domainObject.EnginePTOLossPP10k;
            HighIdlePowerkW = domainObject.HighIdlePowerkW;
            HighIdleRpm = domainObject.HighIdleRpm;
            PTOSpeedPowerkW = domainObject.PTOSpeedPowerkW;
            PTOSpeedPowerRpm = domainObject.PTOSpeedPowerRpm;
            RatedPowerkW = domainObject.RatedPowerkW;
            RatedPowerRpm = domainObject.RatedPowerRpm;
            RatedTorqueNm = domainObject.RatedTorqueNm;
            RatedTorqueRpm = domainObject.RatedTorqueRpm;
            MaxPowerkW = domainObject.MaxPowerkW;
            MaxPowerRpm = domainObject.MaxPowerRpm;
            MaxTorqueNm = domainObject.MaxTorqueNm;
            MaxTorqueRpm = domainObject.MaxTorqueRpm;
            TestStartedAt = domainObject.TestStartedAt;

            if (oldenginePTORatedSpeedRatio != EnginePTORatedSpeedRatio) _enginePTORatedSpeedRatioChanged = true;

            endSuspendPropertyChangedEvents();
        }

        /// <summary>
        /// Copies the raw fields only. The Engine* figures and the ratios are never stored; they
        /// are rebuilt from these values on read.
        /// </summary>
        public TestDao ToDao()
        {
            // PTORatedSpeedRpm is taken through its getter, so when the mode is set to anything
            // but "PTO" the dao receives null for it.
            return new TestDao
            {
                TestId = TestId,
                PTOSpeedRpm = PTOSpeedRpm,
                GearBoxModeString = GearBoxModeString,
                EngineRatedSpeedRpm = EngineRatedSpeedRpm,
                PTORatedSpeedRpm = PTORatedSpeedRpm,
                EnginePTOLossPP10k = EnginePTOLossPP10k,
                HighIdlePowerkW = HighIdlePowerkW,
                HighIdleRpm = HighIdleRpm,
                PTOSpeedPowerkW = PTOSpeedPowerkW,
                PTOSpeedPowerRpm = PTOSpeedPowerRpm,
                RatedPowerkW = RatedPowerkW,
                RatedPowerRpm = RatedPowerRpm,
                RatedTorqueNm = RatedTorqueNm,
                RatedTorqueRpm = RatedTorqueRpm,
                MaxPowerkW = MaxPowerkW,
                MaxPowerRpm = MaxPowerRpm,
                MaxTorqueNm = MaxTorqueNm,
                MaxTorqueRpm = MaxTorqueRpm,
                TestStartedAt = TestStartedAt,
            };
        }
    }
}
