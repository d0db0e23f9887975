/*
 * Wraps one test reading and exposes its duration, power, speed and torque. The last three are
 * converted into display units by multiplying by a per-quantity factor, and derived values by a
 * second optional factor. Nothing is cached: each property recomputes from the wrapped reading,
 * and a null input value gives a null result. The Get methods choose plain or derived values with
 * one flag, which PrintViewModel passes from IsDerivedUnitMain.
 */
using CalleVik.DomainObjects;

namespace CalleVik.ViewModels
{
    public class TestDataDisplayObject
    {
        TestDataDO _src;
        private double _powerUnitsConversionFactor;
        private double _speedUnitsConversionFactor;
        private double _torqueUnitsConversionFactor;
        private double? _powerDerivedFactor;
        private double? _speedDerivedFactor;
        private double? _torqueDerivedFactor;

        /// <summary>
        /// Unit factors default to 1, leaving values as stored in the reading; derived factors
        /// default to null, which makes every derived value null.
        /// </summary>
        public TestDataDisplayObject(TestDataDO src, double powerUnitsConversionFactor=1, double speedUnitsConversionFactor=1, double torqueUnitsConversionFactor=1, double? powerDerivedFactor=null, double? speedDerivedFactor = null, double? torqueDerivedFactor= null)
        {
            _src = src;
            _powerUnitsConversionFactor = powerUnitsConversionFactor;
            _speedUnitsConversionFactor = speedUnitsConversionFactor;
            _torqueUnitsConversionFactor = torqueUnitsConversionFactor;
            _powerDerivedFactor = powerDerivedFactor;
            _speedDerivedFactor = speedDerivedFactor;
            _torqueDerivedFactor = torqueDerivedFactor;
        }

        public double? DurationSeconds { get { return _src.DurationSeconds; } }

        public double? PowerInkW { get { return _src.PowerkW; } }

        public double? SpeedInRpm { get { return _src.SpeedRpm; } }

        public double? PowerInDisplayUnits { get { return _src.PowerkW != null ? _src.PowerkW * _powerUnitsConversionFactor : (double?)null; } }

        public double? SpeedInDisplayUnits { get { return _src.SpeedRpm != null ? _src.SpeedRpm * _speedUnitsConversionFactor : (double?)null; } }

        public double? TorqueInDisplayUnits { get { return _src.TorqueNm != null ? _src.TorqueNm * _torqueUnitsConversionFactor : (double?)null; } }

        /// <summary>
        /// Derived values apply both factors; for example, power 100 with unit factor 2 and derived
        /// factor 0.9 gives 180.
        /// </summary>
        public double? PowerDerivedInDisplayUnits { get { return _src.PowerkW != null && _powerDerivedFactor != null ? _src.PowerkW * _powerUnitsConversionFactor * _powerDerivedFactor : (double?)null; } }

        public double? SpeedDerivedInDisplayUnits { get { return _src.SpeedRpm != null && _speedDerivedFactor != null ? _src.SpeedRpm * _speedUnitsConversionFactor * _speedDerivedFactor : (double?)null; } }

        public double? TorqueDerivedInDisplayUnits { get { return _src.TorqueNm != null && _torqueDerivedFactor != null ? _src.TorqueNm * _torqueUnitsConversionFactor * _torqueDerivedFactor : (double?)null; } }

        /// <summary>
        /// With useDerived true these return null for any quantity whose derived factor was not
        /// given, rather than falling back to the plain value.
        /// </summary>
        public double? GetPowerInDisplayUnits(bool useDerived = false)
        {
            return useDerived ? PowerDerivedInDisplayUnits : PowerInDisplayUnits;
        }

        public double? GetSpeedInDisplayUnits(bool useDerived = false)
        {
            return useDerived ? SpeedDerivedInDisplayUnits : SpeedInDisplayUnits;
        }

        public double? GetTorqueInDisplayUnits(bool useDerived = false)
        {
            return useDerived ? TorqueDerivedInDisplayUnits : TorqueInDisplayUnits;
        }


        internal TestDataDO Source { get { return _src; } }
    }
}
