/*
 * Wraps one TestDO and one clsUnit and exposes the test's stored measurements multiplied by the
 * unit's ConvertSpeed, ConvertPower and ConvertTorque factors, so a view can bind to them and
 * receive change notifications. Each measurement has up to three layers: a nullable scaled value
 * with a setter that writes back to the source, a Decimal rounded to SpeedDecimalPlaces,
 * PowerDecimalPlaces or TorqueDecimalPlaces, and a string that is empty for null or zero. For the
 * power and torque values and their paired speeds, IsDerivedUnitMain picks whether the
 * Engine-prefixed or the plain source field is read and written. Nothing is cached: every get
 * recomputes from _src and _unit, and three private handlers turn changes in either object, or in
 * the flag, into the adapter's own property names. GeneratePropertyChangedNotifications lets a
 * caller that swaps one adapter for another announce only the values that differ.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;

using CalleVik.DomainObjects;

namespace CalleVik.ViewModels
{
    public class TestDisplayAdapter : INotifyPropertyChanged
    {
        /// <summary>
        /// The test whose fields every getter reads and every setter writes. The adapter keeps no
        /// copies, so a write lands in the source at once and is announced back through
        /// Test_WhenPropertyChanged only if the source raises PropertyChanged for it.
        /// </summary>
        private TestDO _src;
        /// <summary>
        /// Supplies the conversion factors. They are read again on every get, so a new factor takes
        /// effect on the next read, and Unit_WhenPropertyChanged tells bound views to re-read.
        /// </summary>
        private clsUnit _unit;
        /// <summary>
        /// Nullable, but the constructor stores a non-null bool and the public setter takes a bool;
        /// the getter would read null as false.
        /// </summary>
        private bool? _isDerivedUnitMain;

        /// <summary>
        /// Subscribes to both objects' PropertyChanged events, so a null src or unit throws
        /// NullReferenceException at the subscription. The defaults show speed and torque as whole
        /// numbers and power with one decimal place.
        /// </summary>
        public TestDisplayAdapter(TestDO src, clsUnit unit, bool defaultIsDerivedUnitMain)
        {
            _src = src;
            _src.PropertyChanged += Test_WhenPropertyChanged;
            _unit = unit;
            _unit.PropertyChanged += Unit_WhenPropertyChanged;
            _isDerivedUnitMain = defaultIsDerivedUnitMain;
            SpeedDecimalPlaces = 0;
            PowerDecimalPlaces = 1;
            TorqueDecimalPlaces = 0;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Raises PropertyChanged for the given name. For a name ending in "Rounded" it then raises
        /// the matching "Display" name, for example "MaxPowerInDisplayUnitsRounded" followed by
        /// "MaxPowerInDisplayUnitsRoundedDisplay". The appended name ends in "Display", so the
        /// recursion stops after one level. A null name throws at EndsWith after the event has
        /// already been raised.
        /// </summary>
        private void OnPropertyChanged(String propertyName)
        {
            // With no subscribers the event field is null and the invocation is skipped; the
            // Display chaining below still runs and also finds no subscribers.
            if (PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
            // Each rounded value has a display string, which changes with it.
            if (propertyName.EndsWith("Rounded")) OnPropertyChanged(propertyName + "Display");
        }

        /// <summary>
        /// True selects the Engine-prefixed source fields and false the plain ones, for the power,
        /// torque and paired speed values. PTOSpeed, EngineRatedSpeed, PTORatedSpeed and the loss
        /// percent read the same fields either way.
        /// </summary>
        public bool IsDerivedUnitMain
        {
            get { return _isDerivedUnitMain ?? false; }
            set 
            {
                // value is lifted to bool? for the comparison, so a null field counts as changed
                // for either value. Setting the current value again raises nothing. The field is
                // stored before the notifications so that handlers reading the values see the new
                // choice.
                if (value != _isDerivedUnitMain)
                {
                    _isDerivedUnitMain = value;
                    IsDerivedUnitMain_WhenChanged();
                }
            }
        }

        /// <summary>
        /// The same clsUnit instance passed to the constructor; the field is assigned only there.
        /// </summary>
        public clsUnit Unit { get { return _unit; } }

        /// <summary>
        /// Digits used by every speed Rounded property. Math.Round accepts 0 to 15 and throws
        /// ArgumentOutOfRangeException otherwise. Assigning it raises no notification, so bound
        /// Rounded and Display values pick it up only when they are next read.
        /// </summary>
        public int SpeedDecimalPlaces
        {
            get;
            set;
        }

        /// <summary>
        /// Digits for the four power values, with the same range and the same lack of notification
        /// as SpeedDecimalPlaces.
        /// </summary>
        public int PowerDecimalPlaces { get; set; }

        /// <summary>
        /// Digits for the two torque values, with the same range and notification behaviour as the
        /// other two.
        /// </summary>
        public int TorqueDecimalPlaces { get; set; }

        /// <summary>
        /// Passes straight through to the source. The setter raises nothing itself; "TestId"
        /// reaches binders only when the source raises it and Test_WhenPropertyChanged relays it.
        /// </summary>
        public Int32? TestId
        {
            get { return _src.TestId; }
            set { _src.TestId = value; }
        }

        /// <summary>
        /// Scales PTOSpeedRpm by ConvertSpeed whatever IsDerivedUnitMain is set to. The result is
        /// an int, not a double like the paired speeds further down.
        /// </summary>
        public Int32? PTOSpeedInDisplayUnits
        {
            get
            {
                Int32? ptoSpeedRpm = _src.PTOSpeedRpm;
                float sc = Unit.ConvertSpeed;

                // The int widens to a nullable float, which is exact only up to 16,777,216; larger
                // values lose low digits before scaling.
                Single? v = ptoSpeedRpm;
                // The float product is cast to int, which truncates toward zero: 1001 rpm with a
                // factor of 0.5 gives 500.5 and returns 500. A null source value returns null.
                return v == null ? null : (Int32?)(v * sc);
            }
            set
            {
                // Divides by the factor in double and rounds with Math.Round's default
                // midpoint-to-even rule before storing: 500 with a factor of 0.5 stores 1000, so
                // the 1001 from the example above does not survive a get followed by a set. A null
                // value stores null.
                _src.PTOSpeedRpm = value == null ? null : (Int32?)Math.Round(value.Value / (Double)Unit.ConvertSpeed);
            }
        }

        /// <summary>
        /// Rounds the scaled speed to SpeedDecimalPlaces and converts it to Decimal, or returns
        /// null when the scaled value is null. The getter above is evaluated twice, once for
        /// HasValue and once for Value.
        /// </summary>
        public Decimal? PTOSpeedInDisplayUnitsRounded
        {
            get
            {
                Decimal? d = null;
                if (this.PTOSpeedInDisplayUnits.HasValue)
                {
                    // The input is already whole, so with the default 0 places nothing changes.
                    // Math.Round sends exact midpoints to the even neighbour, so 2.5 with 0 places
                    // becomes 2.
                    d = (Decimal)Math.Round((Double)this.PTOSpeedInDisplayUnits.Value, this.SpeedDecimalPlaces);
                }
                return d;
            }
        }

        /// <summary>
        /// Formats the rounded value with exactly SpeedDecimalPlaces digits after the point. Null
        /// and zero both give an empty string, so a zero speed appears blank.
        /// </summary>
        public String PTOSpeedInDisplayUnitsRoundedDisplay
        {
            get
            {
                String result = String.Empty;

                Decimal? d = this.PTOSpeedInDisplayUnitsRounded;

                // For nullables, d != 0 alone would be true when d is null, which is why HasValue
                // is tested first.
                if (d.HasValue && d != 0)
                {
                    // With 0 places the format stays "0", which prints no decimal point. With 2
                    // places it becomes "0.00", so 12.5 prints as 12.50.
                    String fmt = "0";
                    if (this.SpeedDecimalPlaces > 0)
                    {
                        fmt = "0." + new String('0', this.SpeedDecimalPlaces);
                    }

                    // String.Format without a provider uses the current culture, so the decimal
                    // separator follows the user's settings. Negative values keep their minus
                    // sign.
                    result = String.Format("{0:" + fmt + "}", d);
                }

                return result;
            }
        }


        /// <summary>
        /// Passes through like TestId; binders are told of a change only through the source's own
        /// notification.
        /// </summary>
        public GearBoxMode? GearBoxMode
        {
            get { return _src.GearBoxMode; }
            set { _src.GearBoxMode = value; }
        }

        /// <summary>
        /// Same int conversion, truncation and round-to-even storing as PTOSpeedInDisplayUnits,
        /// applied to EngineRatedSpeedRpm.
        /// </summary>
        public Int32? EngineRatedSpeedInDisplayUnits
        {
            get
            {
                Int32? ratedSpeedRpm = _src.EngineRatedSpeedRpm;
                float sc = Unit.ConvertSpeed;

                Single? v = ratedSpeedRpm;
                return v == null ? null : (Int32?)(v * sc);
            }
            set
            {
                _src.EngineRatedSpeedRpm = value == null ? null : (Int32?)Math.Round(value.Value / (Double)Unit.ConvertSpeed);
            }
        }


        /// <summary>
        /// Rounded to SpeedDecimalPlaces, the same way as the PTO speed.
        /// </summary>
        public Decimal? EngineRatedSpeedInDisplayUnitsRounded
        {
            get
            {
                Decimal? d = null;
                if (this.EngineRatedSpeedInDisplayUnits.HasValue)
                {
                    d = (Decimal)Math.Round((Double)this.EngineRatedSpeedInDisplayUnits.Value, this.SpeedDecimalPlaces);
                }
                return d;
            }
        }

        /// <summary>
        /// Blank for null or zero, otherwise formatted with SpeedDecimalPlaces digits, the same way
        /// as the PTO speed display.
        /// </summary>
        public String EngineRatedSpeedInDisplayUnitsRoundedDisplay
        {
            get
            {
                String result = String.Empty;

                Decimal? d = this.EngineRatedSpeedInDisplayUnitsRounded;

                if (d.HasValue && d != 0)
                {
                    String fmt = "0";
                    if (this.SpeedDecimalPlaces > 0)
                    {
                        fmt = "0." + new String('0', this.SpeedDecimalPlaces);
                    }

                    result = String.Format("{0:" + fmt + "}", d);
                }

                return result;
            }
        }


        public Int32? PTORatedSpeedInDisplayUnits
        {
            // Read path matches PTOSpeedInDisplayUnits: PTORatedSpeedRpm is widened to float,
            // scaled by ConvertSpeed and truncated to int.
            get
            {
                Int32? ratedSpeedRpm = _src.PTORatedSpeedRpm;
                float sc = Unit.ConvertSpeed;

                Single? v = ratedSpeedRpm;
                return v == null ? null : (Int32?)(v * sc);
            }
            set
            {
                _src.PTORatedSpeedRpm = value;
            }
        }


        /// <summary>
        /// Rounded to SpeedDecimalPlaces; null when the scaled rated speed is null.
        /// </summary>
        public Decimal? PTORatedSpeedInDisplayUnitsRounded
        {
            get
            {
                Decimal? d = null;
                if (this.PTORatedSpeedInDisplayUnits.HasValue)
                {
                    d = (Decimal)Math.Round((Double)this.PTORatedSpeedInDisplayUnits.Value, this.SpeedDecimalPlaces);
                }
                return d;
            }
        }

        /// <summary>
        /// Blank for null or zero, otherwise formatted with SpeedDecimalPlaces digits.
        /// </summary>
        public String PTORatedSpeedInDisplayUnitsRoundedDisplay
        {
            get
            {
                String result = String.Empty;

                Decimal? d = this.PTORatedSpeedInDisplayUnitsRounded;

                if (d.HasValue && d != 0)
                {
                    String fmt = "0";
                    if (this.SpeedDecimalPlaces > 0)
                    {
                        fmt = "0." + new String('0', this.SpeedDecimalPlaces);
                    }

                    result = String.Format("{0:" + fmt + "}", d);
                }

                return result;
            }
        }

        /// <summary>
        /// Reads EnginePTOLossPP10k, divides it by 100 and rounds to one decimal with Decimal
        /// midpoint-to-even: a stored 1234 returns 12.3 and 1225 returns 12.2. A null source value
        /// returns null.
        /// </summary>
        public Decimal? EnginePTOLossPercent
        {
            get
            {
                Decimal? d = null;
                if (_src.EnginePTOLossPP10k.HasValue)
                {
                    d = Math.Round((Decimal)_src.EnginePTOLossPP10k.Value / 100M, 1);
                }
                return d;
            }

            set
            {
                // Multiplies by 100 and casts the Decimal to int, which drops any fraction toward
                // zero: 12.3 stores 1230 and 12.345 stores 1234. A result outside the int range
                // throws OverflowException; null stores null.
                _src.EnginePTOLossPP10k = value.HasValue ? (Int32?)(value.Value * 100) : (Int32?)null;
            }
        }

        /// <summary>
        /// Reads EngineHighIdlePowerkW or HighIdlePowerkW according to IsDerivedUnitMain and
        /// multiplies by ConvertPower in double.
        /// </summary>
        public Double? HighIdlePowerInDisplayUnits
        {
            get
            {
                Double? powerkW;

                if (this.IsDerivedUnitMain == true)
                {
                    powerkW = _src.EngineHighIdlePowerkW;
                }
                else
                {
                    powerkW = _src.HighIdlePowerkW;
                }

                float scale = Unit.ConvertPower;

                Double? result = null;

                if (powerkW.HasValue)
                {
                    // The float factor widens to double, and the lifted multiply keeps the value
                    // non-null: 50 with a factor of 2 returns 100.
                    result = powerkW * scale;
                }

                return result;
            }
            set 
            {
                // Writes to whichever field the getter reads, so a set followed by a get returns
                // the same value up to floating-point error. Null stores null. A ConvertPower of 0
                // gives infinity or NaN instead of an exception, because the division is done in
                // floating point.
                if (this.IsDerivedUnitMain == true)
                {
                    _src.EngineHighIdlePowerkW = value / Unit.ConvertPower;
                }
                else
                {
                    _src.HighIdlePowerkW = value / Unit.ConvertPower;
                }
            }
        }

        /// <summary>
        /// Rounded to PowerDecimalPlaces, one by default, so 123.46 becomes 123.5.
        /// </summary>
        public Decimal? HighIdlePowerInDisplayUnitsRounded
        {
            get
            {
                Decimal? d = null;
                if (this.HighIdlePowerInDisplayUnits.HasValue)
                {
                    // The double-to-Decimal cast throws OverflowException for NaN, infinity or
                    // magnitudes beyond Decimal's range, so such a scaled value makes this getter,
                    // and the Display string built on it, throw.
                    d = (Decimal)Math.Round((Double)this.HighIdlePowerInDisplayUnits.Value, this.PowerDecimalPlaces);
                }
                return d;
            }
        }

        /// <summary>
        /// Blank for null or zero, including a value that only rounds to zero: 0.04 at one place
        /// becomes 0.0 and shows nothing.
        /// </summary>
        public String HighIdlePowerInDisplayUnitsRoundedDisplay
        {
            get
            {
                String result = String.Empty;

                Decimal? d = this.HighIdlePowerInDisplayUnitsRounded;

                if (d.HasValue && d != 0)
                {
                    String fmt = "0";
                    if (this.PowerDecimalPlaces > 0)
                    {
                        fmt = "0." + new String('0', this.PowerDecimalPlaces);
                    }

                    result = String.Format("{0:" + fmt + "}", d);
                }

                return result;
            }
        }

        /// <summary>
        /// Reads EngineHighIdleRpm or HighIdleRpm according to IsDerivedUnitMain and scales it by
        /// ConvertSpeed, but only while the matching high idle power is present and non-zero.
        /// </summary>
        public Double? HighIdleSpeedInDisplayUnits
        {
            get
            {
                Double? highIdleRpm;

                if (this.IsDerivedUnitMain == true)
                {
                    highIdleRpm = _src.EngineHighIdleRpm;
                }
                else
                {
                    highIdleRpm = _src.HighIdleRpm;
                }

                float sc = Unit.ConvertSpeed;

                Double? highIdlePower = (Double?)this.HighIdlePowerInDisplayUnits;

                // The speed is hidden whenever the power in display units is null or exactly 0.
                // With HighIdlePowerkW null, a HighIdleRpm of 2300 still returns null. The test
                // uses the scaled power, so a ConvertPower of 0 also hides the speed.
                Double? result = highIdlePower == 0 || highIdlePower == null
                    ? null
                    : highIdleRpm;

                // The speed stays an unrounded double here, unlike the int-truncated speeds above;
                // rounding happens only in the Rounded property.
                if (result.HasValue)
                {
                    result = result * sc;
                }

                return result;
            }
            set
            {
                // Divides by ConvertSpeed in double without rounding and writes to the field the
                // getter reads. Null stores null.
                if (this.IsDerivedUnitMain == true)
                {
                    _src.EngineHighIdleRpm = value / Unit.ConvertSpeed;
                }
                else
                {
                    _src.HighIdleRpm = value / Unit.ConvertSpeed;
                }
            }
        }

        /// <summary>
        /// Rounded to SpeedDecimalPlaces; null whenever the speed is hidden by a null or zero high
        /// idle power.
        /// </summary>
        public Decimal? HighIdleSpeedInDisplayUnitsRounded
        {
            get
            {
                Decimal? d = null;
                if (this.HighIdleSpeedInDisplayUnits.HasValue)
                {
                    d = (Decimal)Math.Round((Double)this.HighIdleSpeedInDisplayUnits.Value, this.SpeedDecimalPlaces);
                }
                return d;
            }
        }

        /// <summary>
        /// Blank for null or zero, otherwise formatted with SpeedDecimalPlaces digits.
        /// </summary>
        public String HighIdleSpeedInDisplayUnitsRoundedDisplay
        {
            get
            {
                String result = String.Empty;

                Decimal? d = this.HighIdleSpeedInDisplayUnitsRounded;

                if (d.HasValue && d != 0)
                {
                    String fmt = "0";
                    if (this.SpeedDecimalPlaces > 0)
                    {
                        fmt = "0." + new String('0', this.SpeedDecimalPlaces);
                    }

                    result = String.Format("{0:" + fmt + "}", d);
                }

                return result;
            }
        }

        /// <summary>
        /// Selection, scaling and null handling are the same as in HighIdlePowerInDisplayUnits,
        /// applied to EnginePTOSpeedPowerkW or PTOSpeedPowerkW.
        /// </summary>
        public Double? PTOSpeedPowerInDisplayUnits
        {
            get
            {
                Double? powerkW;

                if (this.IsDerivedUnitMain == true)
                {
                    powerkW = _src.EnginePTOSpeedPowerkW;
                }
                else
                {
                    powerkW = _src.PTOSpeedPowerkW;
                }

                float scale = Unit.ConvertPower;

                Double? result = null;

                if (powerkW.HasValue)
                {
                    result = powerkW * scale;
                }

                return result;
            }
            // Divides by ConvertPower into the field selected by IsDerivedUnitMain; null stores
            // null.
            set
            {
                if (this.IsDerivedUnitMain == true)
                {
                    _src.EnginePTOSpeedPowerkW = value / Unit.ConvertPower;
                }
                else
                {
                    _src.PTOSpeedPowerkW = value / Unit.ConvertPower;
                }
            }
        }

        /// <summary>
        /// Rounded to PowerDecimalPlaces; the cast throws for NaN or infinity, as described for
        /// high idle power.
        /// </summary>
        public Decimal? PTOSpeedPowerInDisplayUnitsRounded
        {
            get
            {
                Decimal? d = null;
                if (this.PTOSpeedPowerInDisplayUnits.HasValue)
                {
                    d = (Decimal)Math.Round((Double)this.PTOSpeedPowerInDisplayUnits.Value, this.PowerDecimalPlaces);
                }
                return d;
            }
        }

        /// <summary>
        /// Blank for null or zero, otherwise formatted with PowerDecimalPlaces digits.
        /// </summary>
        public String PTOSpeedPowerInDisplayUnitsRoundedDisplay
        {
            get
            {
                String result = String.Empty;

                Decimal? d = this.PTOSpeedPowerInDisplayUnitsRounded;

                if (d.HasValue && d != 0)
                {
                    String fmt = "0";
                    if (this.PowerDecimalPlaces > 0)
                    {
                        fmt = "0." + new String('0', this.PowerDecimalPlaces);
                    }

                    result = String.Format("{0:" + fmt + "}", d);
                }

                return result;
            }
        }

        /// <summary>
        /// The speed paired with PTOSpeedPowerInDisplayUnits: the selected rpm field scaled by
        /// ConvertSpeed, or null when that power is null or zero.
        /// </summary>
        public Double? PTOSpeedPowerSpeedInDisplayUnits
        {
            get
            {
                Double? speedRpm;

                if (this.IsDerivedUnitMain == true)
                {
                    speedRpm = _src.EnginePTOSpeedPowerRpm;
                }
                else
                {
                    speedRpm = _src.PTOSpeedPowerRpm;
                }

                float sc = Unit.ConvertSpeed;

                Double? power = (Double?)this.PTOSpeedPowerInDisplayUnits;

                // For example, with the PTO speed power at 0 a stored speed of 1000 still returns
                // null.
                Double? result = power == 0 || power == null
                    ? null
                    : speedRpm;

                if (result.HasValue)
                {
                    result = result * sc;
                }

                return result;
            }
            // Writes to the Engine-prefixed or plain rpm field according to IsDerivedUnitMain;
            // null stores null.
            set
            {
                if (this.IsDerivedUnitMain == true)
                {
                    _src.EnginePTOSpeedPowerRpm = value;
                }
                else
                {
                    _src.PTOSpeedPowerRpm = value;
                }
            }
        }

        /// <summary>
        /// Rounded to SpeedDecimalPlaces; null whenever the power hides the speed.
        /// </summary>
        public Decimal? PTOSpeedPowerSpeedInDisplayUnitsRounded
        {
            get
            {
                Decimal? d = null;
                if (this.PTOSpeedPowerSpeedInDisplayUnits.HasValue)
                {
                    d = (Decimal)Math.Round((Double)this.PTOSpeedPowerSpeedInDisplayUnits.Value, this.SpeedDecimalPlaces);
                }
                return d;
            }
        }

        /// <summary>
        /// Blank for null or zero, otherwise formatted with SpeedDecimalPlaces digits.
        /// </summary>
        public String PTOSpeedPowerSpeedInDisplayUnitsRoundedDisplay
        {
            get
            {
                String result = String.Empty;

                Decimal? d = this.PTOSpeedPowerSpeedInDisplayUnitsRounded;

                if (d.HasValue && d != 0)
                {
                    String fmt = "0";
                    if (this.SpeedDecimalPlaces > 0)
                    {
                        fmt = "0." + new String('0', this.SpeedDecimalPlaces);
                    }

                    result = String.Format("{0:" + fmt + "}", d);
                }

                return result;
            }
        }


        /// <summary>
        /// Reads EngineRatedPowerkW or RatedPowerkW according to IsDerivedUnitMain and scales by
        /// ConvertPower; a null source value returns null.
        /// </summary>
        public Double? RatedPowerInDisplayUnits
        {
            get
            {
                Double? ratedPowerkW;

                if (this.IsDerivedUnitMain == true)
                {
                    ratedPowerkW = _src.EngineRatedPowerkW;
                }
                else
                {
                    ratedPowerkW = _src.RatedPowerkW;
                }

                float scale = Unit.ConvertPower;

                Double? result = null;

                if (ratedPowerkW.HasValue)
                {
                    result = ratedPowerkW * scale;
                }

                return result;
            }
            // Divides by ConvertPower into the selected field; null stores null, and a zero factor
            // gives infinity or NaN.
            set
            {
                if (this.IsDerivedUnitMain == true)
                {
                    _src.EngineRatedPowerkW = value / Unit.ConvertPower;
                }
                else
                {
                    _src.RatedPowerkW = value / Unit.ConvertPower;
                }
            }
        }

        /// <summary>
        /// Rounded to PowerDecimalPlaces, one by default.
        /// </summary>
        public Decimal? RatedPowerInDisplayUnitsRounded
        {
            get
            {
                Decimal? d = null;
                if (this.RatedPowerInDisplayUnits.HasValue)
                {
                    d = (Decimal)Math.Round((Double)this.RatedPowerInDisplayUnits.Value, this.PowerDecimalPlaces);
                }
                return d;
            }
        }

        /// <summary>
        /// Blank for null or zero, otherwise formatted with PowerDecimalPlaces digits.
        /// </summary>
        public String RatedPowerInDisplayUnitsRoundedDisplay
        {
            get
            {
                String result = String.Empty;

                Decimal? d = this.RatedPowerInDisplayUnitsRounded;

                if (d.HasValue && d != 0)
                {
                    String fmt = "0";
                    if (this.PowerDecimalPlaces > 0)
                    {
                        fmt = "0." + new String('0', this.PowerDecimalPlaces);
                    }

                    result = String.Format("{0:" + fmt + "}", d);
                }

                return result;
            }
        }

        /// <summary>
        /// The selected rated-power rpm field scaled by ConvertSpeed, or null when
        /// RatedPowerInDisplayUnits is null or zero.
        /// </summary>
        public Double? RatedPowerSpeedInDisplayUnits
        {
            get
            {
                Double? ratedSpeedRpm;

                if (this.IsDerivedUnitMain == true)
                {
                    ratedSpeedRpm = _src.EngineRatedPowerRpm;
                }
                else
                {
                    ratedSpeedRpm = _src.RatedPowerRpm;
                }

                float sc = Unit.ConvertSpeed;

                Double? ratedPower = (Double?)this.RatedPowerInDisplayUnits;

                // The rated power is read with the same IsDerivedUnitMain choice, so the speed and
                // the power that gates it always come from the same family of fields.
                Double? result = ratedPower == 0 || ratedPower == null
                    ? null
                    : ratedSpeedRpm;

                if (result.HasValue)
                {
                    result = result * sc;
                }

                return result;
            }
            // Writes to the Engine-prefixed or plain rpm field according to IsDerivedUnitMain;
            // null stores null.
            set
            {
                if (this.IsDerivedUnitMain == true)
                {
                    _src.EngineRatedPowerRpm = value;
                }
                else
                {
                    _src.RatedPowerRpm = value;
                }
            }
        }

        /// <summary>
        /// Rounded to SpeedDecimalPlaces; null whenever the rated power hides the speed.
        /// </summary>
        public Decimal? RatedPowerSpeedInDisplayUnitsRounded
        {
            get
            {
                Decimal? d = null;
                if (this.RatedPowerSpeedInDisplayUnits.HasValue)
                {
                    d = (Decimal)Math.Round((Double)this.RatedPowerSpeedInDisplayUnits.Value, this.SpeedDecimalPlaces);
                }
                return d;
            }
        }

        /// <summary>
        /// Blank for null or zero, otherwise formatted with SpeedDecimalPlaces digits.
        /// </summary>
        public String RatedPowerSpeedInDisplayUnitsRoundedDisplay
        {
            get
            {
                String result = String.Empty;

                Decimal? d = this.RatedPowerSpeedInDisplayUnitsRounded;

                if (d.HasValue && d != 0)
                {
                    String fmt = "0";
                    if (this.SpeedDecimalPlaces > 0)
                    {
                        fmt = "0." + new String('0', this.SpeedDecimalPlaces);
                    }

                    result = String.Format("{0:" + fmt + "}", d);
                }

                return result;
            }
        }
        
        /// <summary>
        /// Reads EngineRatedTorqueNm or RatedTorqueNm according to IsDerivedUnitMain and scales by
        /// ConvertTorque instead of the power factor.
        /// </summary>
        public Double? RatedTorqueInDisplayUnits
        {
            get
            {
                Double? ratedTorqueNm;
                if (this.IsDerivedUnitMain == true)
                {
                    ratedTorqueNm = _src.EngineRatedTorqueNm;
                }
                else
                {
                    ratedTorqueNm = _src.RatedTorqueNm;
                }



                float scale = Unit.ConvertTorque;

                Double? result = null;

                if (ratedTorqueNm.HasValue)
                {
                    result = ratedTorqueNm * scale;
                }

                return result;
            }
            // Divides by ConvertTorque into the selected field; null stores null, and a zero
            // factor gives infinity or NaN.
            set
            {
                if (this.IsDerivedUnitMain == true)
                {
                    _src.EngineRatedTorqueNm = value / Unit.ConvertTorque;
                }
                else
                {
                    _src.RatedTorqueNm = value / Unit.ConvertTorque;
                }
            }
        }

        /// <summary>
        /// Rounded to TorqueDecimalPlaces, 0 by default, so 412.6 becomes 413.
        /// </summary>
        public Decimal? RatedTorqueInDisplayUnitsRounded
        {
            get
            {
                Decimal? d = null;
                if (this.RatedTorqueInDisplayUnits.HasValue)
                {
                    d = (Decimal)Math.Round((Double)this.RatedTorqueInDisplayUnits.Value, this.TorqueDecimalPlaces);
                }
                return d;
            }
        }

        /// <summary>
        /// Blank for null or zero, otherwise formatted with TorqueDecimalPlaces digits.
        /// </summary>
        public String RatedTorqueInDisplayUnitsRoundedDisplay
        {
            get
            {
                String result = String.Empty;

                Decimal? d = this.RatedTorqueInDisplayUnitsRounded;

                if (d.HasValue && d != 0)
                {
                    String fmt = "0";
                    if (this.TorqueDecimalPlaces > 0)
                    {
                        fmt = "0." + new String('0', this.TorqueDecimalPlaces);
                    }

                    result = String.Format("{0:" + fmt + "}", d);
                }

                return result;
            }
        }

        /// <summary>
        /// The selected rated-torque rpm field scaled by ConvertSpeed, gated on the rated torque,
        /// not on a power value.
        /// </summary>
        public Double? RatedTorqueSpeedInDisplayUnits
        {
            get
            {
                Double? ratedSpeedRpm;
                
                if (this.IsDerivedUnitMain == true)
                {
                    ratedSpeedRpm = _src.EngineRatedTorqueRpm;
                }
                else
                {
                    ratedSpeedRpm = _src.RatedTorqueRpm;
                }

                float sc = Unit.ConvertSpeed;

                Double? ratedTorque = (Double?)this.RatedTorqueInDisplayUnits;

                // A rated torque of null or exactly 0 in display units hides the speed, even when
                // a speed is stored.
                Double? result = ratedTorque == 0 || ratedTorque == null
                    ? null
                    : ratedSpeedRpm;

                if (result.HasValue)
                {
                    result = result * sc;
                }

                return result;
            }
            // Writes to the Engine-prefixed or plain rpm field according to IsDerivedUnitMain;
            // null stores null.
            set
            {
                if (this.IsDerivedUnitMain == true)
                {
                    _src.EngineRatedTorqueRpm = value;
                }
                else
                {
                    _src.RatedTorqueRpm = value;
                }
            }
        }

        /// <summary>
        /// Rounded to SpeedDecimalPlaces; null whenever the rated torque hides the speed.
        /// </summary>
        public Decimal? RatedTorqueSpeedInDisplayUnitsRounded
        {
            get
            {
                Decimal? d = null;
                if (this.RatedTorqueSpeedInDisplayUnits.HasValue)
                {
                    d = (Decimal)Math.Round((Double)this.RatedTorqueSpeedInDisplayUnits.Value, this.SpeedDecimalPlaces);
                }
                return d;
            }
        }

        /// <summary>
        /// Blank for null or zero, otherwise formatted with SpeedDecimalPlaces digits.
        /// </summary>
        public String RatedTorqueSpeedInDisplayUnitsRoundedDisplay
        {
            get
            {
                String result = String.Empty;

                Decimal? d = this.RatedTorqueSpeedInDisplayUnitsRounded;

                if (d.HasValue && d != 0)
                {
                    String fmt = "0";
                    if (this.SpeedDecimalPlaces > 0)
                    {
                        fmt = "0." + new String('0', this.SpeedDecimalPlaces);
                    }

                    result = String.Format("{0:" + fmt + "}", d);
                }

                return result;
            }
        }

        /// <summary>
        /// Reads EngineMaxPowerkW or MaxPowerkW according to IsDerivedUnitMain and scales by
        /// ConvertPower; a null source value returns null.
        /// </summary>
        public Double? MaxPowerInDisplayUnits
        {
            get
            {
                Double? maxPowerkW;

                if (this.IsDerivedUnitMain == true)
                {
                    maxPowerkW = _src.EngineMaxPowerkW;
                }
                else
                {
                    maxPowerkW = _src.MaxPowerkW;
                }

                float scale = Unit.ConvertPower;

                Double? result = null;

                if (maxPowerkW.HasValue)
                {
                    result = maxPowerkW * scale;
                }

                return result;
            }
            // Divides by ConvertPower into the selected field; null stores null.
            set
            {
                if (this.IsDerivedUnitMain == true)
                {
                    _src.EngineMaxPowerkW = value / Unit.ConvertPower;
                }
                else
                {
                    _src.MaxPowerkW = value / Unit.ConvertPower;
                }
            }
        }

        /// <summary>
        /// Rounded to PowerDecimalPlaces, one by default.
        /// </summary>
        public Decimal? MaxPowerInDisplayUnitsRounded
        {
            get
            {
                Decimal? d = null;
                if (this.MaxPowerInDisplayUnits.HasValue)
                {
                    d = (Decimal)Math.Round((Double)this.MaxPowerInDisplayUnits.Value, this.PowerDecimalPlaces);
                }
                return d;
            }
        }

        /// <summary>
        /// Blank for null or zero, otherwise formatted with PowerDecimalPlaces digits.
        /// </summary>
        public String MaxPowerInDisplayUnitsRoundedDisplay
        {
            get
            {
                String result = String.Empty;

                Decimal? d = this.MaxPowerInDisplayUnitsRounded;

                if (d.HasValue && d != 0)
                {
                    String fmt = "0";
                    if (this.PowerDecimalPlaces > 0)
                    {
                        fmt = "0." + new String('0', this.PowerDecimalPlaces);
                    }

                    result = String.Format("{0:" + fmt + "}", d);
                }

                return result;
            }
        }

        /// <summary>
        /// The selected max-power rpm field scaled by ConvertSpeed, or null when
        /// MaxPowerInDisplayUnits is null or zero.
        /// </summary>
        public Double? MaxPowerSpeedInDisplayUnits
        {
            get
            {
                Double? maxPowerSpeedRpm;

                if (this.IsDerivedUnitMain == true)
                {
                    maxPowerSpeedRpm = _src.EngineMaxPowerRpm;
                }
                else
                {
                    maxPowerSpeedRpm = _src.MaxPowerRpm;
                }

                float sc = Unit.ConvertSpeed;

                Double? maxPower = (Double?)this.MaxPowerInDisplayUnits;

                Double? result = maxPower == 0 || maxPower == null
                    ? null
                    : maxPowerSpeedRpm;

                if (result.HasValue)
                {
                    result = result * sc;
                }

                return result;
            }
            // Writes to the Engine-prefixed or plain rpm field according to IsDerivedUnitMain;
            // null stores null.
            set
            {
                if (this.IsDerivedUnitMain == true)
                {
                    _src.EngineMaxPowerRpm = value;
                }
                else
                {
                    _src.MaxPowerRpm = value;
                }
            }
        }

        /// <summary>
        /// Rounded to SpeedDecimalPlaces; null whenever the max power hides the speed.
        /// </summary>
        public Decimal? MaxPowerSpeedInDisplayUnitsRounded
        {
            get
            {
                Decimal? d = null;
                if (this.MaxPowerSpeedInDisplayUnits.HasValue)
                {
                    d = (Decimal)Math.Round((Double)this.MaxPowerSpeedInDisplayUnits.Value, this.SpeedDecimalPlaces);
                }
                return d;
            }
        }

        /// <summary>
        /// Blank for null or zero, otherwise formatted with SpeedDecimalPlaces digits.
        /// </summary>
        public String MaxPowerSpeedInDisplayUnitsRoundedDisplay
        {
            get
            {
                String result = String.Empty;

                Decimal? d = this.MaxPowerSpeedInDisplayUnitsRounded;

                if (d.HasValue && d != 0)
                {
                    String fmt = "0";
                    if (this.SpeedDecimalPlaces > 0)
                    {
                        fmt = "0." + new String('0', this.SpeedDecimalPlaces);
                    }

                    result = String.Format("{0:" + fmt + "}", d);
                }

                return result;
            }
        }

        /// <summary>
        /// Reads EngineMaxTorqueNm or MaxTorqueNm according to IsDerivedUnitMain and scales by
        /// ConvertTorque.
        /// </summary>
        public Double? MaxTorqueInDisplayUnits
        {
            get
            {
                Double? maxTorqueNm;
                if (this.IsDerivedUnitMain == true)
                {
                    maxTorqueNm = _src.EngineMaxTorqueNm;
                }
                else
                {
                    maxTorqueNm = _src.MaxTorqueNm;
                }



                float scale = Unit.ConvertTorque;

                Double? result = null;

                if (maxTorqueNm.HasValue)
                {
                    result = maxTorqueNm * scale;
                }

                return result;
            }
            // Divides by ConvertTorque into the selected field; null stores null.
            set
            {
                if (this.IsDerivedUnitMain == true)
                {
                    _src.EngineMaxTorqueNm = value / Unit.ConvertTorque;
                }
                else
                {
                    _src.MaxTorqueNm = value / Unit.ConvertTorque;
                }
            }
        }

        /// <summary>
        /// Rounded to TorqueDecimalPlaces, whole numbers by default.
        /// </summary>
        public Decimal? MaxTorqueInDisplayUnitsRounded
        {
            get
            {
                Decimal? d = null;
                if (this.MaxTorqueInDisplayUnits.HasValue)
                {
                    d = (Decimal)Math.Round((Double)this.MaxTorqueInDisplayUnits.Value, this.TorqueDecimalPlaces);
                }
                return d;
            }
        }

        /// <summary>
        /// Blank for null or zero, otherwise formatted with TorqueDecimalPlaces digits.
        /// </summary>
        public String MaxTorqueInDisplayUnitsRoundedDisplay
        {
            get
            {
                String result = String.Empty;

                Decimal? d = this.MaxTorqueInDisplayUnitsRounded;

                if (d.HasValue && d != 0)
                {
                    String fmt = "0";
                    if (this.TorqueDecimalPlaces > 0)
                    {
                        fmt = "0." + new String('0', this.TorqueDecimalPlaces);
                    }

                    result = String.Format("{0:" + fmt + "}", d);
                }

                return result;
            }
        }

        /// <summary>
        /// The selected max-torque rpm field scaled by ConvertSpeed, or null when
        /// MaxTorqueInDisplayUnits is null or zero.
        /// </summary>
        public Double? MaxTorqueSpeedInDisplayUnits
        {
            get
            {
                Double? maxTorqueSpeedRpm;

                if (this.IsDerivedUnitMain == true)
                {
                    maxTorqueSpeedRpm = _src.EngineMaxTorqueRpm;
                }
                else
                {
                    maxTorqueSpeedRpm = _src.MaxTorqueRpm;
                }

                float sc = Unit.ConvertSpeed;

                Double? maxTorque = (Double?)this.MaxTorqueInDisplayUnits;

                Double? result = maxTorque == 0 || maxTorque == null
                    ? null
                    : maxTorqueSpeedRpm;

                if (result.HasValue)
                {
                    result = result * sc;
                }

                return result;
            }
            // Writes to the Engine-prefixed or plain rpm field according to IsDerivedUnitMain;
            // null stores null.
            set
            {
                if (this.IsDerivedUnitMain == true)
                {
                    _src.EngineMaxTorqueRpm = value;
                }
                else
                {
                    _src.MaxTorqueRpm = value;
                }
            }
        }

        /// <summary>
        /// Rounded to SpeedDecimalPlaces; null whenever the max torque hides the speed.
        /// </summary>
        public Decimal? MaxTorqueSpeedInDisplayUnitsRounded
        {
            get
            {
                Decimal? d = null;
                if (this.MaxTorqueSpeedInDisplayUnits.HasValue)
                {
                    d = (Decimal)Math.Round((Double)this.MaxTorqueSpeedInDisplayUnits.Value, this.SpeedDecimalPlaces);
                }
                return d;
            }
        }

        /// <summary>
        /// Blank for null or zero, otherwise formatted with SpeedDecimalPlaces digits.
        /// </summary>
        public String MaxTorqueSpeedInDisplayUnitsRoundedDisplay
        {
            get
            {
                String result = String.Empty;

                Decimal? d = this.MaxTorqueSpeedInDisplayUnitsRounded;

                if (d.HasValue && d != 0)
                {
                    String fmt = "0";
                    if (this.SpeedDecimalPlaces > 0)
                    {
                        fmt = "0." + new String('0', this.SpeedDecimalPlaces);
                    }

                    result = String.Format("{0:" + fmt + "}", d);
                }

                return result;
            }
        }

        /// <summary>
        /// Passes through to the source like TestId; only the source's own notification is relayed.
        /// </summary>
        public DateTime? TestStartedAt
        {
            get { return _src.TestStartedAt; }
            set { _src.TestStartedAt = value; }
        }

        /// <summary>
        /// Maps a source property name to the adapter names that depend on it. Both fields of an
        /// Engine-prefixed and plain pair raise the same names, whichever one IsDerivedUnitMain
        /// currently selects, so a change to the unselected field still makes binders re-read an
        /// unchanged value. Each Rounded name also raises its Display name through
        /// OnPropertyChanged.
        /// </summary>
        private void Test_WhenPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            switch (e.PropertyName)
            {
                case "TestId":
                    OnPropertyChanged("TestId");
                    break;
                // A raw rpm change can move both the scaled int and its rounded form, so both
                // names are raised.
                case "PTOSpeedRpm":
                    OnPropertyChanged("PTOSpeedInDisplayUnits");
                    OnPropertyChanged("PTOSpeedInDisplayUnitsRounded");
                    break;
                case "GearBoxMode":
                    OnPropertyChanged("GearBoxMode");
                    break;
                case "EngineRatedSpeedRpm":
                    OnPropertyChanged("EngineRatedSpeedInDisplayUnits");
                    OnPropertyChanged("EngineRatedSpeedInDisplayUnitsRounded");
                    break;
                case "PTORatedSpeedRpm":
                    OnPropertyChanged("PTORatedSpeedInDisplayUnits");
                    OnPropertyChanged("PTORatedSpeedInDisplayUnitsRounded");
                    break;
                // The loss percent has no Rounded layer, so only one name is raised.
                case "EnginePTOLossPP10k":
                    OnPropertyChanged("EnginePTOLossPercent");
                    break;
                // A power change also affects the paired speed, because
                // HighIdleSpeedInDisplayUnits returns null while that power is null or zero, so
                // the speed names are raised here as well.
                case "HighIdlePowerkW":
                case "EngineHighIdlePowerkW":
                    OnPropertyChanged("HighIdlePowerInDisplayUnits");
                    OnPropertyChanged("HighIdlePowerInDisplayUnitsRounded");
                    OnPropertyChanged("HighIdleSpeedInDisplayUnits");
                    OnPropertyChanged("HighIdleSpeedInDisplayUnitsRounded");
                    break;
                // An rpm change affects only the speed; the power does not read it.
                case "HighIdleRpm":
                case "EngineHighIdleRpm":
                    OnPropertyChanged("HighIdleSpeedInDisplayUnits");
                    OnPropertyChanged("HighIdleSpeedInDisplayUnitsRounded");
                    break;
                case "PTOSpeedPowerkW":
                case "EnginePTOSpeedPowerkW":
                    OnPropertyChanged("PTOSpeedPowerInDisplayUnits");
                    OnPropertyChanged("PTOSpeedPowerInDisplayUnitsRounded");
                    break;
                case "PTOSpeedPowerRpm":
                case "EnginePTOSpeedPowerRpm":
                    OnPropertyChanged("PTOSpeedPowerSpeedInDisplayUnits");
                    OnPropertyChanged("PTOSpeedPowerSpeedInDisplayUnitsRounded");
                    break;
                case "RatedPowerkW":
                case "EngineRatedPowerkW":
                    OnPropertyChanged("RatedPowerInDisplayUnits");
                    OnPropertyChanged("RatedPowerInDisplayUnitsRounded");
                    break;
                case "RatedPowerRpm":
                case "EngineRatedPowerRpm":
                    OnPropertyChanged("RatedPowerSpeedInDisplayUnits");
                    OnPropertyChanged("RatedPowerSpeedInDisplayUnitsRounded");
                    break;
                case "RatedTorqueNm":
                case "EngineRatedTorqueNm":
                    OnPropertyChanged("RatedTorqueInDisplayUnits");
                    OnPropertyChanged("RatedTorqueInDisplayUnitsRounded");
                    break;
                case "RatedTorqueRpm":
                case "EngineRatedTorqueRpm":
                    OnPropertyChanged("RatedTorqueSpeedInDisplayUnits");
                    OnPropertyChanged("RatedTorqueSpeedInDisplayUnitsRounded");
                    break;
                case "MaxPowerkW":
                case "EngineMaxPowerkW":
                    OnPropertyChanged("MaxPowerInDisplayUnits");
                    OnPropertyChanged("MaxPowerInDisplayUnitsRounded");
                    break;
                case "MaxPowerRpm":
                case "EngineMaxPowerRpm":
                    OnPropertyChanged("MaxPowerSpeedInDisplayUnits");
                    OnPropertyChanged("MaxPowerSpeedInDisplayUnitsRounded");
                    break;
                case "MaxTorqueNm":
                case "EngineMaxTorqueNm":
                    OnPropertyChanged("MaxTorqueInDisplayUnits");
                    OnPropertyChanged("MaxTorqueInDisplayUnitsRounded");
                    break;
                case "MaxTorqueRpm":
                case "EngineMaxTorqueRpm":
                    OnPropertyChanged("MaxTorqueSpeedInDisplayUnits");
                    OnPropertyChanged("MaxTorqueSpeedInDisplayUnitsRounded");
                    break;
                case "TestStartedAt":
                    OnPropertyChanged("TestStartedAt");
                    break;
                // Any other name, including source properties the adapter does not expose, is
                // ignored.
                default: 
                    break;
            }
        }

        /// <summary>
        /// Re-announces every value that reads the changed factor; changes to any other clsUnit
        /// property are ignored.
        /// </summary>
        private void Unit_WhenPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            switch (e.PropertyName)
            {
                // The nine values scaled by ConvertSpeed: the three fixed-field speeds and the six
                // speeds paired with a power or torque.
                case "ConvertSpeed":
                    OnPropertyChanged("PTOSpeedInDisplayUnits");
                    OnPropertyChanged("PTOSpeedInDisplayUnitsRounded");
                    OnPropertyChanged("EngineRatedSpeedInDisplayUnits");
                    OnPropertyChanged("EngineRatedSpeedInDisplayUnitsRounded");
                    OnPropertyChanged("PTORatedSpeedInDisplayUnits");
                    OnPropertyChanged("PTORatedSpeedInDisplayUnitsRounded");
                    OnPropertyChanged("HighIdleSpeedInDisplayUnits");
                    OnPropertyChanged("HighIdleSpeedInDisplayUnitsRounded");
                    OnPropertyChanged("PTOSpeedPowerSpeedInDisplayUnits");
                    OnPropertyChanged("PTOSpeedPowerSpeedInDisplayUnitsRounded");
                    OnPropertyChanged("RatedPowerSpeedInDisplayUnits");
                    OnPropertyChanged("RatedPowerSpeedInDisplayUnitsRounded");
                    OnPropertyChanged("RatedTorqueSpeedInDisplayUnits");
                    OnPropertyChanged("RatedTorqueSpeedInDisplayUnitsRounded");
                    OnPropertyChanged("MaxPowerSpeedInDisplayUnits");
                    OnPropertyChanged("MaxPowerSpeedInDisplayUnitsRounded");
                    OnPropertyChanged("MaxTorqueSpeedInDisplayUnits");
                    OnPropertyChanged("MaxTorqueSpeedInDisplayUnitsRounded");
                    break;
                // The four values scaled by ConvertPower.
                case "ConvertPower":
                    OnPropertyChanged("HighIdlePowerInDisplayUnits");
                    OnPropertyChanged("HighIdlePowerInDisplayUnitsRounded");
                    OnPropertyChanged("PTOSpeedPowerInDisplayUnits");
                    OnPropertyChanged("PTOSpeedPowerInDisplayUnitsRounded");
                    OnPropertyChanged("RatedPowerInDisplayUnits");
                    OnPropertyChanged("RatedPowerInDisplayUnitsRounded");
                    OnPropertyChanged("MaxPowerInDisplayUnits");
                    OnPropertyChanged("MaxPowerInDisplayUnitsRounded");
                    break;
                // The two values scaled by ConvertTorque.
                case "ConvertTorque":
                    OnPropertyChanged("RatedTorqueInDisplayUnits");
                    OnPropertyChanged("RatedTorqueInDisplayUnitsRounded");
                    OnPropertyChanged("MaxTorqueInDisplayUnits");
                    OnPropertyChanged("MaxTorqueInDisplayUnitsRounded");
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Raises the twelve values whose getters switch between Engine-prefixed and plain fields,
        /// with their Rounded names and, through OnPropertyChanged, their Display names. The
        /// fixed-field speeds, the loss percent and the pass-through properties read the same
        /// fields either way and are not raised.
        /// </summary>
        private void IsDerivedUnitMain_WhenChanged()
        {
            OnPropertyChanged("HighIdlePowerInDisplayUnits");
            OnPropertyChanged("HighIdlePowerInDisplayUnitsRounded");
            OnPropertyChanged("HighIdleSpeedInDisplayUnits");
            OnPropertyChanged("HighIdleSpeedInDisplayUnitsRounded");
            OnPropertyChanged("PTOSpeedPowerInDisplayUnits");
            OnPropertyChanged("PTOSpeedPowerInDisplayUnitsRounded");
            OnPropertyChanged("PTOSpeedPowerSpeedInDisplayUnits");
            OnPropertyChanged("PTOSpeedPowerSpeedInDisplayUnitsRounded");
            OnPropertyChanged("RatedPowerInDisplayUnits");
            OnPropertyChanged("RatedPowerInDisplayUnitsRounded");
            OnPropertyChanged("RatedPowerSpeedInDisplayUnits");
            OnPropertyChanged("RatedPowerSpeedInDisplayUnitsRounded");
            OnPropertyChanged("RatedTorqueInDisplayUnits");
            OnPropertyChanged("RatedTorqueInDisplayUnitsRounded");
            OnPropertyChanged("RatedTorqueSpeedInDisplayUnits");
            OnPropertyChanged("RatedTorqueSpeedInDisplayUnitsRounded");
            OnPropertyChanged("MaxPowerInDisplayUnits");
            OnPropertyChanged("MaxPowerInDisplayUnitsRounded");
            OnPropertyChanged("MaxPowerSpeedInDisplayUnits");
            OnPropertyChanged("MaxPowerSpeedInDisplayUnitsRounded");
            OnPropertyChanged("MaxTorqueInDisplayUnits");
            OnPropertyChanged("MaxTorqueInDisplayUnitsRounded");
            OnPropertyChanged("MaxTorqueSpeedInDisplayUnits");
            OnPropertyChanged("MaxTorqueSpeedInDisplayUnitsRounded");
        }

        /// <summary>
        /// Generates PropertyChanged notifications for every property whose value differs from the old adapter,
        /// or for all of them when there is no old adapter.
        /// </summary>
        /// <param name="old"></param>
        internal void GeneratePropertyChangedNotifications(TestDisplayAdapter old)
        {
            // Names are collected first and raised only after every comparison, so no handler runs
            // while values are still being compared. Each comparison runs both adapters' getters,
            // so the old adapter is read through its own source and unit, and those must still
            // hold the values to compare against.
            List<String> lstPropertyNames = new List<String>();

            // With no old adapter every condition is true and every listed name is raised.
            // Comparisons use lifted nullable equality: null equals null, null differs from any
            // value, and doubles must match exactly.
            if (old == null || this.TestId != old.TestId)
                lstPropertyNames.Add("TestId");

            // The raw int speed and its rounded Decimal are checked separately because a change to
            // SpeedDecimalPlaces alone can alter only the rounded one.
            if (old == null || this.PTOSpeedInDisplayUnits != old.PTOSpeedInDisplayUnits)
                lstPropertyNames.Add("PTOSpeedInDisplayUnits");

            if (old == null || this.PTOSpeedInDisplayUnitsRounded != old.PTOSpeedInDisplayUnitsRounded)
                lstPropertyNames.Add("PTOSpeedInDisplayUnitsRounded");

            // Lifted enum equality; a mode changing to or from null counts as a difference.
            if (old == null || this.GearBoxMode != old.GearBoxMode)
                lstPropertyNames.Add("GearBoxMode");

            if (old == null || this.EngineRatedSpeedInDisplayUnits != old.EngineRatedSpeedInDisplayUnits)
                lstPropertyNames.Add("EngineRatedSpeedInDisplayUnits");

            if (old == null || this.EngineRatedSpeedInDisplayUnitsRounded != old.EngineRatedSpeedInDisplayUnitsRounded)
                lstPropertyNames.Add("EngineRatedSpeedInDisplayUnitsRounded");

            if (old == null || this.PTORatedSpeedInDisplayUnits != old.PTORatedSpeedInDisplayUnits)
                lstPropertyNames.Add("PTORatedSpeedInDisplayUnits");

            if (old == null || this.PTORatedSpeedInDisplayUnitsRounded != old.PTORatedSpeedInDisplayUnitsRounded)
                lstPropertyNames.Add("PTORatedSpeedInDisplayUnitsRounded");

            // The loss percent is already rounded to one decimal, so source differences below that
            // are not seen here.
            if (old == null || this.EnginePTOLossPercent != old.EnginePTOLossPercent)
                lstPropertyNames.Add("EnginePTOLossPercent");

            // Raw and rounded values are compared separately: 100.04 against 100.01 lists the raw
            // power name, but at one place both round to 100.0, so neither the Rounded name nor
            // its Display name is raised.
            if (old == null || this.HighIdlePowerInDisplayUnits != old.HighIdlePowerInDisplayUnits)
                lstPropertyNames.Add("HighIdlePowerInDisplayUnits");

            if (old == null || this.HighIdlePowerInDisplayUnitsRounded != old.HighIdlePowerInDisplayUnitsRounded)
                lstPropertyNames.Add("HighIdlePowerInDisplayUnitsRounded");

            // The paired speed can change here even when its rpm field did not, because a power
            // moving to or from zero hides or reveals it.
            if (old == null || this.HighIdleSpeedInDisplayUnits != old.HighIdleSpeedInDisplayUnits)
                lstPropertyNames.Add("HighIdleSpeedInDisplayUnits");

            if (old == null || this.HighIdleSpeedInDisplayUnitsRounded != old.HighIdleSpeedInDisplayUnitsRounded)
                lstPropertyNames.Add("HighIdleSpeedInDisplayUnitsRounded");

            if (old == null || this.PTOSpeedPowerInDisplayUnits != old.PTOSpeedPowerInDisplayUnits)
                lstPropertyNames.Add("PTOSpeedPowerInDisplayUnits");

            if (old == null || this.PTOSpeedPowerInDisplayUnitsRounded != old.PTOSpeedPowerInDisplayUnitsRounded)
                lstPropertyNames.Add("PTOSpeedPowerInDisplayUnitsRounded");

            if (old == null || this.PTOSpeedPowerSpeedInDisplayUnits != old.PTOSpeedPowerSpeedInDisplayUnits)
                lstPropertyNames.Add("PTOSpeedPowerSpeedInDisplayUnits");

            if (old == null || this.PTOSpeedPowerSpeedInDisplayUnitsRounded != old.PTOSpeedPowerSpeedInDisplayUnitsRounded)
                lstPropertyNames.Add("PTOSpeedPowerSpeedInDisplayUnitsRounded");

            if (old == null || this.RatedPowerInDisplayUnits != old.RatedPowerInDisplayUnits)
                lstPropertyNames.Add("RatedPowerInDisplayUnits");

            if (old == null || this.RatedPowerInDisplayUnitsRounded != old.RatedPowerInDisplayUnitsRounded)
                lstPropertyNames.Add("RatedPowerInDisplayUnitsRounded");

            if (old == null || this.RatedPowerSpeedInDisplayUnits != old.RatedPowerSpeedInDisplayUnits)
                lstPropertyNames.Add("RatedPowerSpeedInDisplayUnits");

            if (old == null || this.RatedPowerSpeedInDisplayUnitsRounded != old.RatedPowerSpeedInDisplayUnitsRounded)
                lstPropertyNames.Add("RatedPowerSpeedInDisplayUnitsRounded");

            if (old == null || this.RatedTorqueInDisplayUnits != old.RatedTorqueInDisplayUnits)
                lstPropertyNames.Add("RatedTorqueInDisplayUnits");

            if (old == null || this.RatedTorqueInDisplayUnitsRounded != old.RatedTorqueInDisplayUnitsRounded)
                lstPropertyNames.Add("RatedTorqueInDisplayUnitsRounded");

            if (old == null || this.RatedTorqueSpeedInDisplayUnits != old.RatedTorqueSpeedInDisplayUnits)
                lstPropertyNames.Add("RatedTorqueSpeedInDisplayUnits");

            if (old == null || this.RatedTorqueSpeedInDisplayUnitsRounded != old.RatedTorqueSpeedInDisplayUnitsRounded)
                lstPropertyNames.Add("RatedTorqueSpeedInDisplayUnitsRounded");

            if (old == null || this.MaxPowerInDisplayUnits != old.MaxPowerInDisplayUnits)
                lstPropertyNames.Add("MaxPowerInDisplayUnits");

            if (old == null || this.MaxPowerInDisplayUnitsRounded != old.MaxPowerInDisplayUnitsRounded)
                lstPropertyNames.Add("MaxPowerInDisplayUnitsRounded");

            if (old == null || this.MaxPowerSpeedInDisplayUnits != old.MaxPowerSpeedInDisplayUnits)
                lstPropertyNames.Add("MaxPowerSpeedInDisplayUnits");

            if (old == null || this.MaxPowerSpeedInDisplayUnitsRounded != old.MaxPowerSpeedInDisplayUnitsRounded)
                lstPropertyNames.Add("MaxPowerSpeedInDisplayUnitsRounded");

            if (old == null || this.MaxTorqueInDisplayUnits != old.MaxTorqueInDisplayUnits)
                lstPropertyNames.Add("MaxTorqueInDisplayUnits");

            if (old == null || this.MaxTorqueInDisplayUnitsRounded != old.MaxTorqueInDisplayUnitsRounded)
                lstPropertyNames.Add("MaxTorqueInDisplayUnitsRounded");

            if (old == null || this.MaxTorqueSpeedInDisplayUnits != old.MaxTorqueSpeedInDisplayUnits)
                lstPropertyNames.Add("MaxTorqueSpeedInDisplayUnits");

            if (old == null || this.MaxTorqueSpeedInDisplayUnitsRounded != old.MaxTorqueSpeedInDisplayUnitsRounded)
                lstPropertyNames.Add("MaxTorqueSpeedInDisplayUnitsRounded");

            // DateTime equality compares ticks only, so two times that differ only in Kind count
            // as equal.
            if (old == null || this.TestStartedAt != old.TestStartedAt)
                lstPropertyNames.Add("TestStartedAt");

            // Display names are not in the list. Each Rounded name raises its Display name through
            // OnPropertyChanged, so a Display notification follows exactly when the rounded value
            // differs.
            foreach (String propName in lstPropertyNames)
            {
                this.OnPropertyChanged(propName);
            }
        }
    }
}
