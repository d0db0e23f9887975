/*
 * Builds the data a printed test report shows: unit labels, a results heading, rounded summary
 * figures for a current and an alternate test, and a table of speed, power and torque rows. The
 * summary properties only pass through values already held by the two TestDisplayAdapter
 * instances. GetDisplayData works on the current test's readings itself. It keeps the highest
 * power and torque seen at each distinct speed, then picks one reading near each program step or
 * each rounded speed band. It caps the list at the high idle speed and returns rows in descending
 * speed order. IsDerivedUnitMain and HighIdleTestDataDO are settable and both are read by
 * GetDisplayData at call time.
 */
using CalleVik.DomainObjects;
using CalleVik.Utils;
using System;
using System.Collections.Generic;
using System.Linq;

namespace CalleVik.ViewModels
{
    public class PrintViewModel : IPrintViewModel
    {
        private IStringResource _stringResource;
        /// <summary>
        /// Taken from the current display collection at construction and used only for the three
        /// unit-label resource lookups.
        /// </summary>
        private clsUnit _unit;
        private clsTestType _testType;
        private TestDataDisplayObjects _currentTestDataDisplayObjects;
        /// <summary>
        /// The Current... and Alternate... properties read from these two adapters unchanged.
        /// </summary>
        private TestDisplayAdapter _currentTestDisplayAdapter;
        private TestDisplayAdapter _alternateTestDisplayAdapter;
        private IGraphViewModel _printGraphViewModel;
        private bool _dataSwitched;
        public PrintViewModel(IStringResource stringResource, clsTestType testType, TestDisplayAdapter currentTestDisplayAdapter, TestDisplayAdapter alternateTestDisplayAdapter, TestDataDisplayObjects currentTestDataDisplayObjects, IGraphViewModel printGraphViewModel, bool dataSwitched)
        {
            _dataSwitched = dataSwitched;
            _stringResource = stringResource;
            _testType = testType;
            _currentTestDataDisplayObjects = currentTestDataDisplayObjects;
            _currentTestDisplayAdapter = currentTestDisplayAdapter;
            _alternateTestDisplayAdapter = alternateTestDisplayAdapter;
            _unit = currentTestDataDisplayObjects.Unit;
            _printGraphViewModel = printGraphViewModel;
        }

        /// <summary>
        /// When true, GetDisplayData reads the derived speed, power and torque of each reading and
        /// of the high idle reading instead of the plain ones. For non-engine test types it also
        /// selects the tractor-engine results heading. Readings whose derived speed is null are
        /// then left out of the table.
        /// </summary>
        public bool IsDerivedUnitMain { get; set; }

        public clsUnit Unit { get { return _unit; } }
        public bool Switched { get { return _dataSwitched; } }
        /// <summary>
        /// Engine test types always get the iResults key; other types get iResultsTractorEngine
        /// only while IsDerivedUnitMain is set.
        /// </summary>
        public string ResultsDescription { get { string rk = string.Empty; if (_testType != null) { if (_testType.IsEngineTestType()) { rk = "iResults"; } else { if (this.IsDerivedUnitMain) { rk = "iResultsTractorEngine"; } else { rk = "iResults"; } } } return _stringResource.GetString(rk); } }
        public string PowerUnitDescription { get { return _stringResource.GetString(_unit.PowerUnitResource); } }
        public string TorqueUnitDescription { get { return _stringResource.GetString(_unit.TorqueUnitResource); } }
        public string SpeedUnitDescription { get { return _stringResource.GetString(_unit.SpeedUnitResource); } }
        /// <summary>
        /// Read by GetDisplayData through HighIdleTestDataDisplayObject, which builds a new display
        /// object from it on every access.
        /// </summary>
        public TestDataDO HighIdleTestDataDO { get; set; }
        public TestDataDisplayObject HighIdleTestDataDisplayObject { get { return _currentTestDataDisplayObjects.ToTestDataDisplay(HighIdleTestDataDO); } }
        /// <summary>
        /// The Current and Alternate figures below are straight reads of the two adapters; no
        /// rounding or conversion happens here.
        /// </summary>
        public decimal? CurrentTestHighIdlePowerInDisplayUnitsRounded { get { return _currentTestDisplayAdapter.HighIdlePowerInDisplayUnitsRounded; } }
        public decimal? CurrentTestHighIdleSpeedInDisplayUnitsRounded { get { return _currentTestDisplayAdapter.HighIdleSpeedInDisplayUnitsRounded; } }
        public decimal? CurrentTestPTOSpeedPowerInDisplayUnitsRounded { get { return _currentTestDisplayAdapter.PTOSpeedPowerInDisplayUnitsRounded; } }
        public decimal? CurrentTestPTOSpeedPowerSpeedInDisplayUnitsRounded { get { return _currentTestDisplayAdapter.PTOSpeedPowerSpeedInDisplayUnitsRounded; } }
        public decimal? CurrentTestRatedPowerInDisplayUnitsRounded { get { return _currentTestDisplayAdapter.RatedPowerInDisplayUnitsRounded; } }
        public decimal? CurrentTestRatedPowerSpeedInDisplayUnitsRounded { get { return _currentTestDisplayAdapter.RatedPowerSpeedInDisplayUnitsRounded; } }
        public decimal? CurrentTestRatedTorqueInDisplayUnitsRounded { get { return _currentTestDisplayAdapter.RatedTorqueInDisplayUnitsRounded; } }
        public decimal? CurrentTestRatedTorqueSpeedInDisplayUnitsRounded { get { return _currentTestDisplayAdapter.RatedTorqueSpeedInDisplayUnitsRounded; } }
        public decimal? CurrentTestMaxPowerInDisplayUnitsRounded { get { return _currentTestDisplayAdapter.MaxPowerInDisplayUnitsRounded; } }
        public decimal? CurrentTestMaxPowerSpeedInDisplayUnitsRounded { get { return _currentTestDisplayAdapter.MaxPowerSpeedInDisplayUnitsRounded; } }
        public decimal? CurrentTestMaxTorqueInDisplayUnitsRounded { get { return _currentTestDisplayAdapter.MaxTorqueInDisplayUnitsRounded; } }
        public decimal? CurrentTestMaxTorqueSpeedInDisplayUnitsRounded { get { return _currentTestDisplayAdapter.MaxTorqueSpeedInDisplayUnitsRounded; } }
        public decimal? AlternateTestHighIdlePowerInDisplayUnitsRounded { get { return _alternateTestDisplayAdapter.HighIdlePowerInDisplayUnitsRounded; } }
        public decimal? AlternateTestHighIdleSpeedInDisplayUnitsRounded { get { return _alternateTestDisplayAdapter.HighIdleSpeedInDisplayUnitsRounded; } }
        public decimal? AlternateTestPTOSpeedPowerInDisplayUnitsRounded { get { return _alternateTestDisplayAdapter.PTOSpeedPowerInDisplayUnitsRounded; } }
        public decimal? AlternateTestPTOSpeedPowerSpeedInDisplayUnitsRounded { get { return _alternateTestDisplayAdapter.PTOSpeedPowerSpeedInDisplayUnitsRounded; } }
        public decimal? AlternateTestRatedPowerInDisplayUnitsRounded { get { return _alternateTestDisplayAdapter.RatedPowerInDisplayUnitsRounded; } }
        public decimal? AlternateTestRatedPowerSpeedInDisplayUnitsRounded { get { return _alternateTestDisplayAdapter.RatedPowerSpeedInDisplayUnitsRounded; } }
        public decimal? AlternateTestRatedTorqueInDisplayUnitsRounded { get { return _alternateTestDisplayAdapter.RatedTorqueInDisplayUnitsRounded; } }
        public decimal? AlternateTestRatedTorqueSpeedInDisplayUnitsRounded { get { return _alternateTestDisplayAdapter.RatedTorqueSpeedInDisplayUnitsRounded; } }
        public decimal? AlternateTestMaxPowerInDisplayUnitsRounded { get { return _alternateTestDisplayAdapter.MaxPowerInDisplayUnitsRounded; } }
        public decimal? AlternateTestMaxPowerSpeedInDisplayUnitsRounded { get { return _alternateTestDisplayAdapter.MaxPowerSpeedInDisplayUnitsRounded; } }
        public decimal? AlternateTestMaxTorqueInDisplayUnitsRounded { get { return _alternateTestDisplayAdapter.MaxTorqueInDisplayUnitsRounded; } }
        public decimal? AlternateTestMaxTorqueSpeedInDisplayUnitsRounded { get { return _alternateTestDisplayAdapter.MaxTorqueSpeedInDisplayUnitsRounded; } }
        public decimal? CurrentTestPTORatedSpeedInDisplayUnitsRounded { get { return _currentTestDisplayAdapter.PTORatedSpeedInDisplayUnitsRounded; } }
        public decimal? CurrentTestEngineRatedSpeedInDisplayUnitsRounded { get { return _currentTestDisplayAdapter.EngineRatedSpeedInDisplayUnitsRounded; } }
        public decimal? CurrentTestEnginePTOLossPercent { get { return _currentTestDisplayAdapter.EnginePTOLossPercent; } }
        public decimal? AlternateTestPTORatedSpeedInDisplayUnitsRounded { get { return _alternateTestDisplayAdapter.PTORatedSpeedInDisplayUnitsRounded; } }
        public decimal? AlternateTestEngineRatedSpeedInDisplayUnitsRounded { get { return _alternateTestDisplayAdapter.EngineRatedSpeedInDisplayUnitsRounded; } }
        public decimal? AlternateTestEnginePTOLossPercent { get { return _alternateTestDisplayAdapter.EnginePTOLossPercent; } }
        
        /// <summary>
        /// Returns the printed table rows. With program steps there is at most one row per step
        /// that has a reading within 10 speed units. Without them there is at most one row per
        /// rpmStep-wide band plus the slowest reading, preceded by a high idle row. Needs at least
        /// one reading with a speed, because First and Min throw on an empty sequence.
        /// </summary>
        public List<PrintDisplayData> GetDisplayData(int rpmStep, List<double?> programSteps)
        {
            List<PrintDisplayData> rv = new List<PrintDisplayData>();
            // One entry per exact speed value. Readings that share a speed keep the highest power
            // and the highest torque separately, so the two may come from different readings. For
            // example, (1500, 40, 250) and (1500, 42, 240) give power 42 and torque 250.
            Dictionary<double, PrintDisplayDataSource> rpmSpecificData = new Dictionary<double, PrintDisplayDataSource>();
            foreach (TestDataDisplayObject td in _currentTestDataDisplayObjects)
            {
                double? speedInDisplayUnits = td.GetSpeedInDisplayUnits(this.IsDerivedUnitMain);
                double? powerInDisplayUnits = td.GetPowerInDisplayUnits(this.IsDerivedUnitMain);
                double? torqueInDisplayUnits = td.GetTorqueInDisplayUnits(this.IsDerivedUnitMain);

                // Readings without a speed contribute nothing, even if they have power or torque.
                if (speedInDisplayUnits.HasValue)
                {
                    double speed = speedInDisplayUnits.Value;
                    if (!rpmSpecificData.ContainsKey(speed))
                    {
                        PrintDisplayDataSource pdd = new PrintDisplayDataSource() { SpeedInDisplayUnits = speed };
                        rpmSpecificData.Add(speed, pdd);
                    }
                    // power goes at the current speed
                    if (powerInDisplayUnits.HasValue == true
                        && (rpmSpecificData[speed].PowerInDisplayUnits == null || rpmSpecificData[speed].PowerInDisplayUnits < powerInDisplayUnits))
                    {
                        rpmSpecificData[speed].PowerInDisplayUnits = powerInDisplayUnits;
                    }

                    if (torqueInDisplayUnits.HasValue == true
                        && (rpmSpecificData[speed].TorqueInDisplayUnits == null || rpmSpecificData[speed].TorqueInDisplayUnits < torqueInDisplayUnits))
                    {
                        rpmSpecificData[speed].TorqueInDisplayUnits = torqueInDisplayUnits;
                    }
                }
            }

            // This is a deferred query, sorted ascending each time it is enumerated, so ties in
            // the nearest-speed searches below go to the lower speed.
            var dataDictionaryKeys = rpmSpecificData.Keys.OrderBy(s => s);
            // Groups speeds by the nearest multiple of rpmStep, with Math.Round sending halves to
            // even. For example, with rpmStep 100, 1549 goes to 1500, while 1551 and 1550 go to
            // 1600, and 1650 also goes to 1600.
            var rpmDataDictionaryKeys = dataDictionaryKeys.GroupBy(s => Math.Round(s / rpmStep) * rpmStep);
            
            // Maps each program step or band key to the reading speed chosen for it; only the
            // values are used afterwards.
            Dictionary<double, double> closestValues = new Dictionary<double, double>();

            // Maps a chosen reading speed back to the program step it stands for, so its row can
            // be labelled with the step.
            Dictionary<double, double> okToRemoveList = new Dictionary<double, double>();

            if (programSteps.Count > 0)
            {
                foreach (double? pro in programSteps)
                {
                    // Reading speeds are truncated to whole numbers before measuring distance. For
                    // example, step 1500 with readings 1496.2 and 1503.7 gives distances 4 and 3,
                    // so 1503.7 is picked.
                    var closest = dataDictionaryKeys.OrderBy(x => Math.Abs((long)x - pro.Value)).First();

                    // The window is inclusive, so a reading at 1790.0 matches step 1800 and a step
                    // with no match gets no row. Steps must be distinct, and two steps must not
                    // pick the same off-step reading, since Add throws on a repeated key.
                    if (closest <= pro + 10 && closest >= pro - 10)
                    {
                        closestValues.Add(pro.Value, closest);

                        // A reading whose speed is itself a program step keeps its own label.
                        if (!programSteps.Contains(closest))
                        {
                            okToRemoveList.Add(closest, pro.Value);
                        }
                    }
                }
            }
            else
            {
                foreach (var group in rpmDataDictionaryKeys)
                {
                    // Within each band the reading nearest the band's multiple of rpmStep is kept.
                    // For example, band 1500 with readings 1470 and 1520 keeps 1520.
                    var closest = group.OrderBy(v => Math.Abs(group.Key - v)).First();

                    closestValues.Add(group.Key, closest);
                }
            }

            double? highIdleSpeed = this.HighIdleTestDataDisplayObject.GetSpeedInDisplayUnits(this.IsDerivedUnitMain);
            double? highIdlePower = this.HighIdleTestDataDisplayObject.GetPowerInDisplayUnits(this.IsDerivedUnitMain);
            double? highIdleTorque = this.HighIdleTestDataDisplayObject.GetTorqueInDisplayUnits(this.IsDerivedUnitMain);

            // Slowest recorded speed, appended to the band rows below so the table reaches down to
            // the bottom of the curve when there are no program steps.
            double minSpeed = dataDictionaryKeys.Min();

            // Keeps matched speeds from the slowest reading up to just under the rounded high idle
            // speed plus 0.5, e.g. high idle 2150.3 allows up to 2150.49; a test without a high
            // idle speed keeps them all.
            List<double> distinctClosestValues = closestValues.Keys.Select(k => closestValues[k]).Where(x => x >= minSpeed && (highIdleSpeed == null || x <= Math.Round(highIdleSpeed.Value, 0) + 0.49)).ToList();

            // This query is only enumerated by the foreach, so it sees minSpeed appended
            // afterwards. Speeds rounding to the same whole number keep the first in list order.
            // For example, a chosen 1000.2 beats minSpeed 999.8.
            var sortedDistinctClosestValues = distinctClosestValues.GroupBy(k => Math.Round(k, 0))
                .Select(ks => ks.First()).OrderByDescending(kprime => kprime);



            // note that the Key & Power, when the key is close to the high idle speed, are based on theses high idle power values and keys
            PrintDisplayData pd = new PrintDisplayData();
            // Uses the same rounding as the data rows: whole units for speed and torque, one
            // decimal for power. The row is added only without program steps and with a high idle
            // speed, and then it comes first.
            pd.SpeedInDisplayUnitsRounded = highIdleSpeed == null ? (decimal?)null : (decimal)Math.Round(highIdleSpeed.Value, 0);
            pd.PowerInDisplayUnitsRounded = highIdlePower == null ? (decimal?)null : (decimal)Math.Round(highIdlePower.Value, 1);
            pd.TorqueInDisplayUnitsRounded = highIdleTorque == null ? (decimal?)null : (decimal)Math.Round(highIdleTorque.Value, 0);

            if (programSteps.Count == 0)
            {
                // Appended after the high idle filter, so the slowest reading is never dropped by
                // that cap.
                distinctClosestValues.Add(minSpeed);
                if (highIdleSpeed != null) rv.Add(pd);
            }

            foreach (var key in sortedDistinctClosestValues)
            {
                if (!rpmSpecificData.ContainsKey(key) && programSteps.Count > 0)
                {
                    PrintDisplayData pdd = new PrintDisplayData();
                    pdd.SpeedInDisplayUnitsRounded = Convert.ToDecimal(key);
                    pdd.PowerInDisplayUnitsRounded = null;
                    pdd.TorqueInDisplayUnitsRounded = null;
                    rv.Add(pdd);

                    continue;
                }

                // Rows without torque are dropped even when they have power; speed cannot be null
                // here because every entry is created with one.
                if (rpmSpecificData[key].SpeedInDisplayUnits == null || rpmSpecificData[key].TorqueInDisplayUnits == null)
                {
                    continue;
                }

                var d = new PrintDisplayData();
                d.SpeedInDisplayUnitsRounded = (decimal)Math.Round(rpmSpecificData[key].SpeedInDisplayUnits.Value, 0);
                d.PowerInDisplayUnitsRounded = rpmSpecificData[key].PowerInDisplayUnits == null ? (decimal?)null : (decimal)Math.Round(rpmSpecificData[key].PowerInDisplayUnits.Value, 1);
                d.TorqueInDisplayUnitsRounded = rpmSpecificData[key].SpeedInDisplayUnits != null && rpmSpecificData[key].TorqueInDisplayUnits != null ? (decimal)Math.Round(rpmSpecificData[key].TorqueInDisplayUnits.Value, 0) : (decimal?)null;
                
                // An off-step reading chosen for a program step is shown under the step's exact
                // value. For example, reading 1503.7 chosen for step 1500 prints as 1500 with that
                // reading's power and torque.
                if (okToRemoveList.ContainsKey(key))
                {
                    d.SpeedInDisplayUnitsRounded = Convert.ToDecimal(okToRemoveList[key]);
                }
                rv.Add(d);
            }

            return rv;
        }
        public IGraphViewModel GraphViewModel { get { return _printGraphViewModel; } }
        
        /// <summary>
        /// One instance per distinct speed in GetDisplayData, holding the highest power and highest
        /// torque seen at that speed.
        /// </summary>
        private class PrintDisplayDataSource
        {
            public double? SpeedInDisplayUnits { get; set; }
            public double? PowerInDisplayUnits { get; set; }
            public double? TorqueInDisplayUnits { get; set; }
        }
    }
}
