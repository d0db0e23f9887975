/*
 * Keeps the active unit system and, for it, the multipliers, unit-label resource keys and number
 * formats that other code reads to convert and show power, torque, fuel flow, fuel density and
 * consumption values. Assigning Unit recomputes all of these in one switch, so the setter is the
 * only place they change; power and torque factors and their resource keys go through notifying
 * setters, while the fuel and consumption fields are written directly and raise no event of their
 * own. ChangeCultureInfo rebuilds the three NumberFormatInfo objects from the current culture and
 * then re-applies the unit to them. The constructor must call ChangeCultureInfo before setting
 * Unit, because the setter writes NumberDecimalDigits on those objects and they are null until
 * then.
 */
namespace CalleVik.DomainObjects
{
    using System.ComponentModel;
    using System.Globalization;

    public class clsUnit : INotifyPropertyChanged
    {
        public enum Units : byte
        {
            SI,

            Metric,

            Imperial,

            Mixed
        }

        /// <summary>
        /// Null only before the first Unit assignment and briefly inside ChangeCultureInfo; a null
        /// here makes the setter's comparison true, forcing a full recompute.
        /// </summary>
        private Units? meUnit;

        /// <summary>
        /// Multipliers picked by the Unit setter; in SI every factor is 1.
        /// </summary>
        private const float mcfConverthp = 1.341f;
        private const float mcfConvertPS = 1.3596f;

        private const float mcfConvertlbtft = 0.73757f;

        private const float mcfConvertgalhr = 0.22f;
        private const float mcfConvertlbgal = 10.02f;
        private const float mcfConvertgPS = 0.7355f;
        private const float mcfConvertlbhph = 0.001644f;

        /// <summary>
        /// Decimal digit counts per quantity and system; Metric reuses the SI values, so only
        /// Imperial differs.
        /// </summary>
        public const int ciFuelFlowSIDP = 1;
        private const int mciFuelFlowSIDP = ciFuelFlowSIDP;
        private const int mciFuelFlowMetricDP = ciFuelFlowSIDP;
        private const int mciFuelFlowImperialDP = 2;

        public const int ciFuelDensitySIDP = 4;
        private const int mciFuelDensitySIDP = ciFuelDensitySIDP;
        private const int mciFuelDensityMetricDP = ciFuelDensitySIDP;
        private const int mciFuelDensityImperialDP = 3;

        private const int mciConsumptionSIDP = 0;
        private const int mciConsumptionMetricDP = mciConsumptionSIDP;
        private const int mciConsumptionImperialDP = 3;

        #region Resource Strings

        /// <summary>
        /// Resource keys stored in the *UnitResource properties; callers look up the label text
        /// with them.
        /// </summary>
        private const string mcsIPowerMetric = "iPowerMetric";
        private const string mcsIPowerImperial = "iPowerImperial";
        private const string mcsIPowerSI = "iPowerSI";

        private const string mcsITorqueMetric = "iTorqueMetric";
        private const string mcsITorqueImperial = "iTorqueImperial";
        private const string mcsITorqueSI = "iTorqueSI";

        private const string mcsIFuelFlowMetric = "iFuelFlowMetric";
        private const string mcsIFuelFlowImperial = "iFuelFlowImperial";
        private const string mcsIFuelFlowSI = "iFuelFlowSI";

        private const string mcsIFuelDensityMetric = "iFuelDensityMetric";
        private const string mcsIFuelDensityImperial = "iFuelDensityImperial";
        private const string mcsIFuelDensitySI = "iFuelDensitySI";

        private const string mcsIConsumptionMetric = "iConsumptionMetric";
        private const string mcsIConsumptionImperial = "iConsumptionImperial";
        private const string mcsIConsumptionSI = "iConsumptionSI";

        #endregion

        #region Private Fields

        /// <summary>
        /// Only mfConvertPower and mfConvertTorque are written through notifying setters; the other
        /// factors change silently and are only announced by the final Unit event.
        /// </summary>
        private float mfConvertPower;
        private float mfConvertTorque;
        private float mfConvertFuelFlow;
        private float mfConvertFuelDensity;
        private float mfConvertBackFuelFlow;
        private float mfConvertBackFuelDensity;
        private float mfConvertConsumption;


        private string msPowerUnitRes;
        private string msTorqueUnitRes;

        private string msFuelFlowUnitRes;
        private string msFuelDensityUnitRes;
        private string msComsumptionUnitRes;


        /// <summary>
        /// Created in ChangeCultureInfo and mutated in place by the Unit setter, which changes
        /// their NumberDecimalDigits.
        /// </summary>
        private NumberFormatInfo mnfFuelFlowDP;
        private NumberFormatInfo mnfFuelDensityDP;
        private NumberFormatInfo mnfComsumptionDP;

        #endregion

        #region Public Properties

        public Units Unit
        {
            // Throws InvalidOperationException if read while meUnit is null, which after
            // construction can only happen during ChangeCultureInfo.
            get { return meUnit.Value; }

            set 
            {
                // A lifted comparison of Units with Units?: true whenever meUnit is null, so the
                // first assignment and the re-apply in ChangeCultureInfo always run the switch.
                if (value != meUnit)
                {
                    meUnit = value;

                    switch (value)
                    {
                        // SI: all factors 1, SI keys, and 1, 4 and 0 decimal digits for fuel flow,
                        // density and consumption.
                        case Units.SI:
                            ConvertPower = 1;
                            ConvertTorque = 1;

                            mfConvertFuelFlow = 1;
                            mfConvertFuelDensity = 1;

                            mfConvertBackFuelFlow = 1;
                            mfConvertBackFuelDensity = 1;
                            
                            mfConvertConsumption = 1;

                            PowerUnitResource = mcsIPowerSI;
                            TorqueUnitResource = mcsITorqueSI;

                            msFuelFlowUnitRes = mcsIFuelFlowSI;
                            msFuelDensityUnitRes = mcsIFuelDensitySI;
                            msComsumptionUnitRes = mcsIConsumptionSI;
                            
                            mnfFuelFlowDP.NumberDecimalDigits = mciFuelFlowSIDP;
                            mnfFuelDensityDP.NumberDecimalDigits = mciFuelDensitySIDP;
                            mnfComsumptionDP.NumberDecimalDigits = mciConsumptionSIDP;
                            break;
                        // Differs from SI only in the power factor, the consumption factor and the
                        // resource keys; fuel flow, density and digit counts match SI.
                        case Units.Metric:
                            ConvertPower = mcfConvertPS;
                            ConvertTorque = 1;
                            
                            mfConvertFuelFlow = 1;
                            mfConvertFuelDensity = 1;
                            
                            mfConvertBackFuelFlow = 1;
                            mfConvertBackFuelDensity = 1;
                            mfConvertConsumption = mcfConvertgPS;


                            PowerUnitResource = mcsIPowerMetric;
                            TorqueUnitResource = mcsITorqueMetric;
                            
                            msFuelFlowUnitRes = mcsIFuelFlowMetric;
                            msFuelDensityUnitRes = mcsIFuelDensityMetric;
                            msComsumptionUnitRes = mcsIConsumptionMetric;


                            mnfFuelFlowDP.NumberDecimalDigits = mciFuelFlowMetricDP;
                            mnfFuelDensityDP.NumberDecimalDigits = mciFuelDensityMetricDP;
                            mnfComsumptionDP.NumberDecimalDigits = mciConsumptionMetricDP;
                            break;
                        case Units.Imperial:
                            ConvertPower = mcfConverthp;
                            ConvertTorque = mcfConvertlbtft;
                            
                            mfConvertFuelFlow = mcfConvertgalhr;
                            mfConvertFuelDensity = mcfConvertlbgal;

                            // Back factors are reciprocals of the forward ones: 1 / 0.22 ≈ 4.545,
                            // so multiplying by ConvertFuelFlow and then ConvertBackFuelFlow
                            // returns the starting value up to float rounding.
                            mfConvertBackFuelFlow = 1/ mcfConvertgalhr;
                            mfConvertBackFuelDensity = 1 / mcfConvertlbgal;
                            mfConvertConsumption = mcfConvertlbhph;
                            
                            PowerUnitResource = mcsIPowerImperial;
                            TorqueUnitResource = mcsITorqueImperial;
                            
                            msFuelFlowUnitRes = mcsIFuelFlowImperial;
                            msFuelDensityUnitRes = mcsIFuelDensityImperial;
                            msComsumptionUnitRes = mcsIConsumptionImperial;

                            
                            mnfFuelFlowDP.NumberDecimalDigits = mciFuelFlowImperialDP;
                            mnfFuelDensityDP.NumberDecimalDigits = mciFuelDensityImperialDP;
                            mnfComsumptionDP.NumberDecimalDigits = mciConsumptionImperialDP;
                            break;
                        // Mixed pairs the Imperial power factor and power key with SI values, keys
                        // and digit counts for every other quantity.
                        case Units.Mixed:
                            ConvertPower = mcfConverthp;
                            ConvertTorque = 1;
                            
                            mfConvertFuelFlow = 1;
                            mfConvertFuelDensity = 1;

                            mfConvertBackFuelFlow = 1;
                            mfConvertBackFuelDensity = 1;
                            mfConvertConsumption = 1;
                            
                            PowerUnitResource = mcsIPowerImperial;
                            TorqueUnitResource = mcsITorqueSI;
                            
                            msFuelFlowUnitRes = mcsIFuelFlowSI;
                            msFuelDensityUnitRes = mcsIFuelDensitySI;
                            msComsumptionUnitRes = mcsIConsumptionSI;
                            
                            mnfFuelFlowDP.NumberDecimalDigits = mciFuelFlowSIDP;
                            mnfFuelDensityDP.NumberDecimalDigits = mciFuelDensitySIDP;
                            mnfComsumptionDP.NumberDecimalDigits = mciConsumptionSIDP;
                            break;
                    }
                    
                    // Raised last, after every field is updated, so a handler reading any property
                    // here sees the new system as a whole.
                    OnPropertyChanged("Unit");
                }
            }
        }

        public float ConvertPower
        {
            get { return mfConvertPower; }

            private set 
            {
                if (value != mfConvertPower)
                {
                    mfConvertPower = value;
                    
                    OnPropertyChanged("ConvertPower");
                }
            }
        }

        /// <summary>
        /// Fixed at 1 for every unit system; it is not part of the switch and never raises an
        /// event.
        /// </summary>
        public float ConvertSpeed
        {
            get { return 1; }
        }            

        public float ConvertTorque
        {
            get { return mfConvertTorque; }

            private set 
            {
                if (value != mfConvertTorque)
                {
                    mfConvertTorque = value;
                    
                    OnPropertyChanged("ConvertTorque");
                }
            }
        }

        public float ConvertFuelFlow
        {
            get { return mfConvertFuelFlow; }
        }

        public float ConvertFuelDensity
        {
            get { return mfConvertFuelDensity; }
        }

        public float ConvertBackFuelFlow
        {
            get { return mfConvertBackFuelFlow; }
        }

        public float ConvertBackFuelDensity
        {
            get { return mfConvertBackFuelDensity; }
        }

        public float ConvertConsumption
        {
            get { return mfConvertConsumption; }
        }

        public string PowerUnitResource
        {
            get { return msPowerUnitRes; }

            private set 
            {
                if (value != msPowerUnitRes)
                {
                    msPowerUnitRes = value;

                    OnPropertyChanged("PowerUnitResource");
                }
            }
        }

        /// <summary>
        /// Same key in every unit system.
        /// </summary>
        public string SpeedUnitResource
        {
            get { return "iSpeedUnit"; }
        }

        public string TorqueUnitResource
        {
            get { return msTorqueUnitRes; }

            private set 
            {
                if (value != msTorqueUnitRes)
                {
                    msTorqueUnitRes = value;

                    OnPropertyChanged("TorqueUnitResource");
                }
            }
        }

        public string FuelFlowUnitResource
        {
            get { return msFuelFlowUnitRes; }
        }

        public string FuelDensityUnitResource
        {
            get { return msFuelDensityUnitRes; }
        }

        public string ComsumptionUnitResource
        {
            get { return msComsumptionUnitRes; }
        }

        /// <summary>
        /// Returns the live object: a later Unit change alters its digits in place, but
        /// ChangeCultureInfo swaps in a new instance without raising an event, so earlier
        /// references keep the old format.
        /// </summary>
        public NumberFormatInfo FuelFlowDP
        {
            get { return mnfFuelFlowDP; }
        }

        public NumberFormatInfo FuelDensityDP
        {
            get { return mnfFuelDensityDP; }
        }

        public NumberFormatInfo ComsumptionDP
        {
            get { return mnfComsumptionDP; }
        }
   
        #region INotifyPropertyChanged Interface Implementation

        public event PropertyChangedEventHandler PropertyChanged;
        
        private void OnPropertyChanged(string propertyName)
        {
            if (PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }
        #endregion

        #endregion

        public clsUnit()
        {
            // Must run before Unit = Units.SI, which dereferences the three format objects this
            // call creates.
            ChangeCultureInfo();            
            
            Unit = Units.SI;
        }

        /// <summary>
        /// Can be called again when the current culture changes; it rebuilds the formats and
        /// restores the active unit's digit counts.
        /// </summary>
        public void ChangeCultureInfo()
        {
            CultureInfo lculCurr = null;
 

            lculCurr = CultureInfo.CurrentCulture;

            // A CultureInfo built with its constructor gives a writable NumberFormat, so its
            // properties can be set here and in the Unit setter; each quantity gets its own
            // instance so their digit counts stay separate.
            mnfFuelFlowDP = new CultureInfo(lculCurr.LCID).NumberFormat; 
            // A group size array of just { 0 } turns off digit grouping, so 12345.6 formatted with
            // "N" prints without a group separator.
            mnfFuelFlowDP.NumberGroupSizes = new int[1] { 0 };
            // Placeholder only: the Unit assignment in the constructor or the re-apply below sets
            // the real digit count.
            mnfFuelFlowDP.NumberDecimalDigits = 1;
            
            mnfFuelDensityDP = new CultureInfo(lculCurr.LCID).NumberFormat;
            mnfFuelDensityDP.NumberGroupSizes = new int[1] { 0 };
            mnfFuelDensityDP.NumberDecimalDigits = 1;

            mnfComsumptionDP = new CultureInfo(lculCurr.LCID).NumberFormat;
            mnfComsumptionDP.NumberGroupSizes = new int[1] { 0 };
            mnfComsumptionDP.NumberDecimalDigits = 1;

            // Re-apply the current unit system's digit counts to the new format objects.
            if (meUnit.HasValue)
            {
                Units leUnit = meUnit.Value;
                // Clearing meUnit first defeats the setter's equality check, so the switch
                // rewrites the new format objects; Unit is raised again, while the factor and key
                // events stay silent because their values are unchanged.
                meUnit = null;
                Unit = leUnit;
            }

        }
    }
}
