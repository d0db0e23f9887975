/*
 * Records one test run's setup values and results: speeds, gearbox mode text, a loss figure, and
 * power and torque readings, each paired with an rpm value. EngineRatedSpeedRpm, PTORatedSpeedRpm
 * and EnginePTOLossPP10k have the same names and types as in TractorDao, but the two classes are
 * separate objects, so changing one never updates the other. Every property defaults to null and
 * is stored without validation.
 */
using System;

// ReSharper disable once CheckNamespace
namespace DynaTest.DataAccessObjects
{
    public class TestDao
    {
        private int? _testId;
        /// <summary>
        /// The configured speeds and the loss figure are int?, while the readings below are
        /// double?, so fractional results are kept but settings are whole numbers only.
        /// </summary>
        private int? _pTOSpeedRpm;
        /// <summary>
        /// Free text; no set of allowed values is enforced, so comparisons must allow for null and
        /// differing case.
        /// </summary>
        private string _gearBoxModeString;
        private int? _engineRatedSpeedRpm;
        private int? _pTORatedSpeedRpm;
        private int? _enginePTOLossPP10k;
        /// <summary>
        /// With double? operands, lifted comparisons such as MaxPowerkW &gt; RatedPowerkW return
        /// false when either side is null, and arithmetic with a null operand yields null rather
        /// than throwing.
        /// </summary>
        private double? _highIdlePowerkW;
        private double? _highIdleRpm;
        private double? _pTOSpeedPowerkW;
        private double? _pTOSpeedPowerRpm;
        private double? _ratedPowerkW;
        private double? _ratedPowerRpm;
        private double? _ratedTorqueNm;
        private double? _ratedTorqueRpm;
        /// <summary>
        /// No rule ties MaxPowerkW to RatedPowerkW; a caller may store a maximum lower than the
        /// rated value and it is kept as given.
        /// </summary>
        private double? _maxPowerkW;
        private double? _maxPowerRpm;
        private double? _maxTorqueNm;
        private double? _maxTorqueRpm;
        /// <summary>
        /// Kept as given, including its DateTime Kind; no time-zone conversion happens here.
        /// </summary>
        private DateTime? _testStartedAt;
        public int? TestId
        {
            get { return _testId; }
            set { _testId = value; }
        }

        public int? PTOSpeedRpm
        {
            get { return _pTOSpeedRpm; }
            set { _pTOSpeedRpm = value; }
        }

        public string GearBoxModeString
        {
            get { return _gearBoxModeString; }
            set { _gearBoxModeString = value; }
        }

        public int? EngineRatedSpeedRpm
        {
            get { return _engineRatedSpeedRpm; }
            set { _engineRatedSpeedRpm = value; }
        }

        public int? PTORatedSpeedRpm
        {
            get { return _pTORatedSpeedRpm; }
            set { _pTORatedSpeedRpm = value; }
        }

        public int? EnginePTOLossPP10k
        {
            get { return _enginePTOLossPP10k; }
            set { _enginePTOLossPP10k = value; }
        }

        public double? HighIdlePowerkW
        {
            get { return _highIdlePowerkW; }
            set { _highIdlePowerkW = value; }
        }

        public double? HighIdleRpm
        {
            get { return _highIdleRpm; }
            set { _highIdleRpm = value; }
        }

        public double? PTOSpeedPowerkW
        {
            get { return _pTOSpeedPowerkW; }
            set { _pTOSpeedPowerkW = value; }
        }

        public double? PTOSpeedPowerRpm
        {
            get { return _pTOSpeedPowerRpm; }
            set { _pTOSpeedPowerRpm = value; }
        }

        public double? RatedPowerkW
        {
            get { return _ratedPowerkW; }
            set { _ratedPowerkW = value; }
        }

        public double? RatedPowerRpm
        {
            get { return _ratedPowerRpm; }
            set { _ratedPowerRpm = value; }
        }

        public double? RatedTorqueNm
        {
            get { return _ratedTorqueNm; }
            set { _ratedTorqueNm = value; }
        }

        public double? RatedTorqueRpm
        {
            get { return _ratedTorqueRpm; }
            set { _ratedTorqueRpm = value; }
        }

        public double? MaxPowerkW
        {
            get { return _maxPowerkW; }
            set { _maxPowerkW = value; }
        }

        public double? MaxPowerRpm
        {
            get { return _maxPowerRpm; }
            set { _maxPowerRpm = value; }
        }

        public double? MaxTorqueNm
        {
            get { return _maxTorqueNm; }
            set { _maxTorqueNm = value; }
        }

        public double? MaxTorqueRpm
        {
            get { return _maxTorqueRpm; }
            set { _maxTorqueRpm = value; }
        }

        public DateTime? TestStartedAt
        {
            get { return _testStartedAt; }
            set { _testStartedAt = value; }
        }
    }
}
