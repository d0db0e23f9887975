/*
 * Picks axis ranges and tick spacing for power, torque, speed and time graphs, and for the outer
 * and inner dials. It does this from running minimums and maximums of a current data list, a base
 * list used for comparison, and live readings. List and live-data events update those extremes,
 * either item by item or through a full rescan, and then call ReassessScales. That call only marks
 * the scales dirty and raises ScaleChanged; each public scale getter calls ComputeScales first, so
 * the index choice happens on the next read. Each scale is an index into a caller-supplied list of
 * DisplayScale entries, which normally only rises; two commands layer a manual power/torque index
 * on top. Time bounds are computed at once in ReassessTimeScales and kept in minutes.
 */
namespace CalleVik.ViewModels
{
    using CalleVik.Commands;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.ComponentModel;

    /// <summary>
    /// Holds three groups of state: the tracked extremes in ValueBundle fields, the chosen scale
    /// indices, and the settings and permissible scale lists assigned by callers. The permissible
    /// lists should be assigned before the getters are read; while a list is null, the matching
    /// display scale falls back to _zeroDisplayScale.
    /// </summary>
    public class DisplayScaleViewModel : IDisplayScaleViewModel, IDisplayScaleViewModelControl, IDisplayScaleViewModelCommand, IDisplayScaleViewModelAll
    {
        private INJFCommandBuilder _commandBuilder;
        /// <summary>
        /// The two commands adjust only the power/torque scale, through
        /// _powerAndTorqueManualScaleIndex; speed has no manual override.
        /// </summary>
        private INJFCommand _scaleUpCommand;
        private INJFCommand _scaleDownCommand;
        /// <summary>
        /// The current series, which is also the source of the live readings and of the unit ratios
        /// that the inner dial getters read.
        /// </summary>
        private TestDataDisplayObjects _testDataDisplayObjects;
        /// <summary>
        /// The comparison series. Its extremes feed power/torque scales and time bounds only while
        /// CompareDataSeries is true; speed scales never read them.
        /// </summary>
        private TestDataDisplayObjects _baseTestDataDisplayObjects;

        public DisplayScaleViewModel(INJFCommandBuilder commandBuilder, TestDataDisplayObjects testDataDisplayObjects, TestDataDisplayObjects baseTestDataDisplayObjects)
        {
            this._commandBuilder = commandBuilder;
            this._scaleUpCommand = this._commandBuilder.BuildCYREVOCommand("PowerTorqueScaleUp", "TODO Scale Up");
            this._scaleDownCommand = this._commandBuilder.BuildCYREVOCommand("@PowerTorqueScaleDown", "TODO Scale Down");
            // The CanExecute handlers only ever set e.CanExecute to false. The Execute handlers
            // write the manual power/torque index and raise ScaleChanged.
            this._scaleUpCommand.CanExecuteCommand += this.ScaleUpCommand_WhenCanExecuteCommand;
            this._scaleDownCommand.CanExecuteCommand += this.ScaleDownCommand_WhenCanExecuteCommand;
            this._scaleUpCommand.ExecuteCommand += this.ScaleUpCommand_WhenExecuteCommand;
            this._scaleDownCommand.ExecuteCommand += this.ScaleDownCommand_WhenExecuteCommand;

            this._testDataDisplayObjects = testDataDisplayObjects;
            this._baseTestDataDisplayObjects = baseTestDataDisplayObjects;

            // Every bundle starts with all four slots null, meaning no value seen yet;
            // UpdateMaximums and UpdateMinimums always overwrite a null slot.
            this._maxLiveDataValues = new ValueBundle();
            this._minLiveDataValues = new ValueBundle();
            this._maxDerivedLiveDataValues = new ValueBundle();
            this._minDerivedLiveDataValues = new ValueBundle();

            // The stored bundles form four max/min pairs: current plain, current derived, base
            // plain and base derived. ClearMinimumsAndMaximums always resets all eight of them,
            // but resets the live bundles only when asked to.
            this._maxStoredDataValues = new ValueBundle();
            this._minStoredDataValues = new ValueBundle();
            this._maxDerivedStoredDataValues = new ValueBundle();
            this._minDerivedStoredDataValues = new ValueBundle();
            this._maxBaseStoredDataValues = new ValueBundle();
            this._minBaseStoredDataValues = new ValueBundle();
            this._maxBaseDerivedStoredDataValues = new ValueBundle();
            this._minBaseDerivedStoredDataValues = new ValueBundle();

            // Both lists share one handler. The lambda for the base list passes true, so on
            // ItemAdded the handler reads the new item from the base list and widens the base
            // bundles instead of the current ones.
            this._testDataDisplayObjects.ListChanged += (o, e) => 
                TestDataDisplayObjects_WhenListChanged(o, e);

            // Live readings are taken only from the current list; the base list has no live
            // subscription.
            this._testDataDisplayObjects.LiveTestDataChanged += 
                this.TestDataDisplayObjects_WhenLiveTestDataChanged;

            this._baseTestDataDisplayObjects.ListChanged += (o, e) => 
                TestDataDisplayObjects_WhenListChanged(o, e, true);
        }

        /// <summary>
        /// Folds the latest live reading into the live bundles. A change only marks the
        /// power/torque/speed scales dirty; time bounds stay as they are, because
        /// ReassessTimeScales reads stored bundles only. Example: live max power 80 and a reading
        /// of 95 make UpdateMaximums return true, so ReassessScales runs.
        /// </summary>
        private void TestDataDisplayObjects_WhenLiveTestDataChanged(object sender, LiveTestDataChangedEventArgs e)
        {
            if (this._testDataDisplayObjects.LiveTestDataDisplayObject != null)
            {
                // Live values go only into the live bundles. ComputeScales reads the live maxima
                // only for the outer dial candidates, so graph-only candidates are sized from
                // stored data alone.
                bool maxLiveDataValueUpdated = this.UpdateMaximums(ref this._maxLiveDataValues, ref this._maxDerivedLiveDataValues, this._testDataDisplayObjects.LiveTestDataDisplayObject);
                bool minLiveDataValueUpdated = this.UpdateMinimums(ref this._minLiveDataValues, ref this._minDerivedLiveDataValues, this._testDataDisplayObjects.LiveTestDataDisplayObject);

                if (maxLiveDataValueUpdated || minLiveDataValueUpdated)
                {
                    this.ReassessScales();
                }
            }
        }

        /// <summary>
        /// Keeps the stored extremes in step with either list. Reset discards all extremes, live
        /// ones included, and both computed and manual indices, so scales can shrink. ItemAdded
        /// widens the extremes from the one new item when incremental mode is on. Every other
        /// change type clears the stored extremes and leaves their rebuild to the next full rescan.
        /// </summary>
        private void TestDataDisplayObjects_WhenListChanged(
            object sender, ListChangedEventArgs e, bool isBaseTestDataDisplayObjects = false)
        {
            switch (e.ListChangedType)
            {
                case ListChangedType.Reset:
                    // With the indices null, ComputeScales accepts any new index, since its
                    // rise-only rule applies only against a non-null current index.
                    this._powerAndTorqueComputedScaleIndex = null;
                    this._powerAndTorqueManualScaleIndex = null;
                    this._speedScaleIndex = null;
                    // The flag has to drop before ReassessTimeScales below, so that call rescans
                    // both lists into the freshly cleared bundles instead of trusting them.
                    this._storedValuesMinAndMaxIncrementalUpdates = false;
                    this.ClearMinimumsAndMaximums(includeLive: true);
                    this.ReassessScales();
                    this.ReassessTimeScales();
                    break;
                case ListChangedType.ItemAdded:
                    // In incremental mode only the new item can widen the extremes, so the scales
                    // are reassessed only when some slot was actually written.
                    if (this._storedValuesMinAndMaxIncrementalUpdates)
                    {
                        bool maxStoredDataValueUpdated = false;
                        bool minStoredDataValueUpdated = false;

                        if (!isBaseTestDataDisplayObjects)
                        {
                            // e.NewIndex refers to the list that raised the event, which is why
                            // the base flag decides which list is indexed here.
                            TestDataDisplayObject newData = this._testDataDisplayObjects[e.NewIndex];
                            maxStoredDataValueUpdated = this.UpdateMaximums(ref this._maxStoredDataValues, ref this._maxDerivedStoredDataValues, newData);
                            minStoredDataValueUpdated = this.UpdateMinimums(ref this._minStoredDataValues, ref this._minDerivedStoredDataValues, newData);
                        }
                        else
                        {
                            TestDataDisplayObject newData = this._baseTestDataDisplayObjects[e.NewIndex];
                            maxStoredDataValueUpdated = this.UpdateMaximums(ref this._maxBaseStoredDataValues, ref this._maxBaseDerivedStoredDataValues, newData);
                            minStoredDataValueUpdated = this.UpdateMinimums(ref this._minBaseStoredDataValues, ref this._minBaseDerivedStoredDataValues, newData);
                        }
                        
                        // Both scale kinds are reassessed together because a new item can widen
                        // power, torque, speed or duration.
                        if (maxStoredDataValueUpdated || minStoredDataValueUpdated)
                        {
                            this.ReassessScales();
                            this.ReassessTimeScales();
                        }
                    }
                    else
                    {
                        // With incremental mode off, ReassessTimeScales rescans both full lists
                        // and turns incremental mode on, so later additions take the cheaper
                        // branch above.
                        this.ReassessScales();
                        this.ReassessTimeScales();
                    }

                    break;
                default:
                    // A removed or edited item may have been an extreme, and an incremental update
                    // cannot undo that, so the stored extremes are cleared for a rescan. The
                    // computed indices are kept here, so the rise-only rule still holds the
                    // current scale. Time bounds wait for the next call of ReassessTimeScales.
                    this._storedValuesMinAndMaxIncrementalUpdates = false;
                    this.ClearMinimumsAndMaximums();
                    this.ReassessScales();
                    break;
            }
        }

        /// <summary>
        /// Sets tracked values back to null so the next updates start from no data. Live extremes
        /// survive unless includeLive is set, because live readings cannot be rebuilt from the
        /// lists.
        /// </summary>
        private void ClearMinimumsAndMaximums(bool includeLive = false)
        {
            if (includeLive)
            {
                this._maxLiveDataValues.ResetValues();
                this._minLiveDataValues.ResetValues();
                this._maxDerivedLiveDataValues.ResetValues();
                this._minDerivedLiveDataValues.ResetValues();
            }

            this._maxStoredDataValues.ResetValues();
            this._minStoredDataValues.ResetValues();
            this._maxDerivedStoredDataValues.ResetValues();
            this._minDerivedStoredDataValues.ResetValues();
            this._maxBaseStoredDataValues.ResetValues();
            this._minBaseStoredDataValues.ResetValues();
            this._maxBaseDerivedStoredDataValues.ResetValues();
            this._minBaseDerivedStoredDataValues.ResetValues();
        }

        /// <summary>
        /// Raises each maximum slot to the new item's value and returns true if any slot was
        /// written. A null slot is written every time, even with a null value, so the result stays
        /// true while any slot is empty. A null item value never changes a filled slot. Example:
        /// stored max power 50 and item power 60 give 60 and true; item power 40 leaves 50.
        /// </summary>
        private bool UpdateMaximums(ref ValueBundle maxValueBundle, ref ValueBundle maxDerivedValueBundle, TestDataDisplayObject newData)
        {
            bool maximumValueUpdated = false;

            if (maxValueBundle.DurationSeconds == null || (newData.DurationSeconds != null && newData.DurationSeconds > maxValueBundle.DurationSeconds))
            {
                maxValueBundle.DurationSeconds = newData.DurationSeconds;
                maximumValueUpdated = true;
            }

            // The derived bundle takes duration from the plain DurationSeconds, because the item
            // has no derived duration; power, speed and torque come from the Derived properties.
            if (maxDerivedValueBundle.DurationSeconds == null || (newData.DurationSeconds != null && newData.DurationSeconds > maxDerivedValueBundle.DurationSeconds))
            {
                maxDerivedValueBundle.DurationSeconds = newData.DurationSeconds;
                maximumValueUpdated = true;
            }

            if (maxValueBundle.PowerInDisplayUnits == null || (newData.PowerInDisplayUnits != null && newData.PowerInDisplayUnits > maxValueBundle.PowerInDisplayUnits))
            {
                maxValueBundle.PowerInDisplayUnits = newData.PowerInDisplayUnits;
                maximumValueUpdated = true;
            }

            // Derived power is stored under the bundle's plain PowerInDisplayUnits name; speed and
            // torque below follow the same pattern.
            if (maxDerivedValueBundle.PowerInDisplayUnits == null || (newData.PowerDerivedInDisplayUnits != null && newData.PowerDerivedInDisplayUnits > maxDerivedValueBundle.PowerInDisplayUnits))
            {
                maxDerivedValueBundle.PowerInDisplayUnits = newData.PowerDerivedInDisplayUnits;
                maximumValueUpdated = true;
            }

            if (maxValueBundle.SpeedInDisplayUnits == null || (newData.SpeedInDisplayUnits != null && newData.SpeedInDisplayUnits > maxValueBundle.SpeedInDisplayUnits))
            {
                maxValueBundle.SpeedInDisplayUnits = newData.SpeedInDisplayUnits;
                maximumValueUpdated = true;
            }

            if (maxDerivedValueBundle.SpeedInDisplayUnits == null || (newData.SpeedDerivedInDisplayUnits != null && newData.SpeedDerivedInDisplayUnits > maxDerivedValueBundle.SpeedInDisplayUnits))
            {
                maxDerivedValueBundle.SpeedInDisplayUnits = newData.SpeedDerivedInDisplayUnits;
                maximumValueUpdated = true;
            }

            if (maxValueBundle.TorqueInDisplayUnits == null || (newData.TorqueInDisplayUnits != null && newData.TorqueInDisplayUnits > maxValueBundle.TorqueInDisplayUnits))
            {
                maxValueBundle.TorqueInDisplayUnits = newData.TorqueInDisplayUnits;
                maximumValueUpdated = true;
            }

            if (maxDerivedValueBundle.TorqueInDisplayUnits == null || (newData.TorqueDerivedInDisplayUnits != null && newData.TorqueDerivedInDisplayUnits > maxDerivedValueBundle.TorqueInDisplayUnits))
            {
                maxDerivedValueBundle.TorqueInDisplayUnits = newData.TorqueDerivedInDisplayUnits;
                maximumValueUpdated = true;
            }

            return maximumValueUpdated;
        }

        /// <summary>
        /// Mirror of UpdateMaximums with &lt; in place of &gt;. It lowers each minimum slot, writes
        /// null slots every time, and returns true if any slot was written. Example: stored min
        /// duration 12 s and an item at 5 s give 5. Minimum duration is the start offset that
        /// ReassessTimeScales subtracts to get elapsed time.
        /// </summary>
        private bool UpdateMinimums(ref ValueBundle minValueBundle, ref ValueBundle minDerivedValueBundle, TestDataDisplayObject newData)
        {
            bool minimumValueUpdated = false;

            if (minValueBundle.DurationSeconds == null || (newData.DurationSeconds != null && newData.DurationSeconds < minValueBundle.DurationSeconds))
            {
                minValueBundle.DurationSeconds = newData.DurationSeconds;
                minimumValueUpdated = true;
            }

            if (minDerivedValueBundle.DurationSeconds == null || (newData.DurationSeconds != null && newData.DurationSeconds < minDerivedValueBundle.DurationSeconds))
            {
                minDerivedValueBundle.DurationSeconds = newData.DurationSeconds;
                minimumValueUpdated = true;
            }

            if (minValueBundle.PowerInDisplayUnits == null || (newData.PowerInDisplayUnits != null && newData.PowerInDisplayUnits < minValueBundle.PowerInDisplayUnits))
            {
                minValueBundle.PowerInDisplayUnits = newData.PowerInDisplayUnits;
                minimumValueUpdated = true;
            }

            if (minDerivedValueBundle.PowerInDisplayUnits == null || (newData.PowerDerivedInDisplayUnits != null && newData.PowerDerivedInDisplayUnits < minDerivedValueBundle.PowerInDisplayUnits))
            {
                minDerivedValueBundle.PowerInDisplayUnits = newData.PowerDerivedInDisplayUnits;
                minimumValueUpdated = true;
            }

            if (minValueBundle.SpeedInDisplayUnits == null || (newData.SpeedInDisplayUnits != null && newData.SpeedInDisplayUnits < minValueBundle.SpeedInDisplayUnits))
            {
                minValueBundle.SpeedInDisplayUnits = newData.SpeedInDisplayUnits;
                minimumValueUpdated = true;
            }

            if (minDerivedValueBundle.SpeedInDisplayUnits == null || (newData.SpeedDerivedInDisplayUnits != null && newData.SpeedDerivedInDisplayUnits < minDerivedValueBundle.SpeedInDisplayUnits))
            {
                minDerivedValueBundle.SpeedInDisplayUnits = newData.SpeedDerivedInDisplayUnits;
                minimumValueUpdated = true;
            }

            if (minValueBundle.TorqueInDisplayUnits == null || (newData.TorqueInDisplayUnits != null && newData.TorqueInDisplayUnits < minValueBundle.TorqueInDisplayUnits))
            {
                minValueBundle.TorqueInDisplayUnits = newData.TorqueInDisplayUnits;
                minimumValueUpdated = true;
            }

            if (minDerivedValueBundle.TorqueInDisplayUnits == null || (newData.TorqueDerivedInDisplayUnits != null && newData.TorqueDerivedInDisplayUnits < minDerivedValueBundle.TorqueInDisplayUnits))
            {
                minDerivedValueBundle.TorqueInDisplayUnits = newData.TorqueDerivedInDisplayUnits;
                minimumValueUpdated = true;
            }

            return minimumValueUpdated;
        }

        /// <summary>
        /// The effective power/torque index is the larger of the computed and manual indices. A
        /// lifted comparison against a null computed index is false, so a manual index has no
        /// effect until a computed one exists. A manual index below the computed one is ignored.
        /// Example: computed 2 and manual 4 give 4; computed 3 and manual 1 give 3.
        /// </summary>
        private int? PowerAndTorqueScaleIndex
        {
            get
            {
                int? result = this._powerAndTorqueComputedScaleIndex;

                if (this._powerAndTorqueManualScaleIndex != null && this._powerAndTorqueManualScaleIndex > result)
                {
                    result = this._powerAndTorqueManualScaleIndex;
                }

                return result;
            }
        }

        /// <summary>
        /// The setter raises ScaleChanged only when the value differs. ComputeScales writes
        /// _speedScaleIndex directly, so its changes raise nothing through here.
        /// </summary>
        private int? SpeedScaleIndex
        {
            get { return this._speedScaleIndex; }
            set
            {
                if (value != this._speedScaleIndex)
                {
                    this._speedScaleIndex = value;
                    OnScaleChanged();
                }
            }
        }

        /// <summary>
        /// Raised after any change that may affect a displayed scale. The args carry no data, so
        /// handlers re-read the getters, and those getters then run ComputeScales.
        /// </summary>
        public event DisplayScaleViewModelScaleChangedEventHandler ScaleChanged;
        private void OnScaleChanged()
        {
            if (ScaleChanged != null)
            {
                ScaleChanged(this, new DisplayScaleViewModelScaleChangedEventArgs());
            }
        }

        /// <summary>
        /// Defers the work. It marks the scales dirty and merges the downward permission with |=,
        /// so a pending true is kept until ComputeScales uses it, even if a later call passes
        /// false. It then raises ScaleChanged so listeners re-read.
        /// </summary>
        private void ReassessScales(bool forceScaleChangedEvent = false, bool allowDownwardScale = false)
        {
            this._reassessScalesRequired = true;
            this._allowDownwardScale |= allowDownwardScale;
            this.OnScaleChanged();
        }

        /// <summary>
        /// Recomputes the power/torque and speed indices at most once per dirty mark. The dirty
        /// flag and downward permission are captured and cleared before the work, so any
        /// ReassessScales call after this starts a fresh request.
        /// </summary>
        private void ComputeScales()
        {
            if (this._reassessScalesRequired)
            {
                bool allowDownwardScale = this._allowDownwardScale;

                this._reassessScalesRequired = false;
                this._allowDownwardScale = false;

                // The rescan fills the stored bundles and switches to incremental mode for later
                // ItemAdded events.
                if (!this._storedValuesMinAndMaxIncrementalUpdates)
                {
                    this.UpdateMinimumAndMaximumsFromSource();
                }

                // IsDerivedUnitMain chooses which family of bundles sizes the scales; the
                // permissible lists read below are the same in both cases.
                DisplayScaleViewModel.ValueBundle maxValues = this.IsDerivedUnitMain ? this._maxDerivedStoredDataValues : this._maxStoredDataValues;
                DisplayScaleViewModel.ValueBundle maxLiveValues = this.IsDerivedUnitMain ? this._maxDerivedLiveDataValues : this._maxLiveDataValues;
                DisplayScaleViewModel.ValueBundle maxBaseValues = this.IsDerivedUnitMain ? this._maxBaseDerivedStoredDataValues : this._maxBaseStoredDataValues;

                // Each call returns the index of the smallest entry that fits one maximum, or null
                // when the list or that maximum is null.
                int? preferredPowerScale = this.getPreferredPowerScale(this.GraphPermissablePowerForCurrentDerivedDisplayScales, maxValues);
                int? preferredTorqueScale = this.getPreferredTorqueScale(this.GraphPermissableTorqueForCurrentDerivedDisplayScales, maxValues);

                // All candidates go into one list so power and torque share the largest index.
                // Both axes then sit at the same position in their own lists.
                List<int?> potentialPreferredPowerTorqueScales = new List<int?> { preferredPowerScale, preferredTorqueScale };

                // When comparing, the base series' maxima must also fit the graph. Otherwise the
                // outer dial lists are checked against the stored and the live maxima, so the
                // result also covers live readings.
                if (this.CompareDataSeries)
                {
                    int? preferredBasePowerScale = this.getPreferredPowerScale(this.GraphPermissablePowerForCurrentDerivedDisplayScales, maxBaseValues);
                    int? preferredBaseTorqueScale = this.getPreferredTorqueScale(this.GraphPermissableTorqueForCurrentDerivedDisplayScales, maxBaseValues);

                    potentialPreferredPowerTorqueScales.Add(preferredBasePowerScale);
                    potentialPreferredPowerTorqueScales.Add(preferredBaseTorqueScale);
                }
                else
                {
                    int? preferredOuterDialBasePowerScale = this.getPreferredPowerScale(this.OuterDialPermissablePowerDisplayScales, maxValues);
                    int? preferredOuterDialLiveBasePowerScale = this.getPreferredPowerScale(this.OuterDialPermissablePowerDisplayScales, maxLiveValues);
                    int? preferredOuterDialBaseTorqueScale = this.getPreferredTorqueScale(this.OuterDialPermissableTorqueDisplayScales, maxValues);
                    int? preferredOuterDialLiveBaseTorqueScale = this.getPreferredTorqueScale(this.OuterDialPermissableTorqueDisplayScales, maxLiveValues);

                    List<int?> outerDialBaseBothPowerTorquePreferredScales = new List<int?>
                    {
                        preferredOuterDialBasePowerScale, preferredOuterDialLiveBasePowerScale,
                        preferredOuterDialBaseTorqueScale, preferredOuterDialLiveBaseTorqueScale
                    };

                    potentialPreferredPowerTorqueScales.AddRange(outerDialBaseBothPowerTorquePreferredScales);
                }

                // Determine preferred power and torque scale independent from speed since magnitude of power and torque
                // should be the same in metric and US, while the magnitude of speed can change a lot from metric to US.
                // This balances the power/torque needed range in both metric and US so that one doesn't hit the axis limit easier
                // than the other as much as it would if we treated speed, power, and torque scale determination all equally and
                // they each chose a scale factor based on theor max value.
                int? calculatedPowerAndTorqueComputedScale = potentialPreferredPowerTorqueScales.Max();
                // Max over int? skips nulls and returns null only when every candidate is null; in
                // that case the current index is kept. Otherwise the index only rises, unless
                // there is no index yet or a downward move was allowed. Example: current 3 and
                // candidates {1, 2, null} give max 2, so 3 is kept; with allowDownwardScale the
                // index becomes 2.
                if (calculatedPowerAndTorqueComputedScale != null && (this._powerAndTorqueComputedScaleIndex == null || calculatedPowerAndTorqueComputedScale > this._powerAndTorqueComputedScaleIndex || allowDownwardScale))
                {
                    this._powerAndTorqueComputedScaleIndex = calculatedPowerAndTorqueComputedScale;
                }

                // Speed is sized apart from power/torque, from the graph and outer dial speed
                // lists with stored and live maxima; neither CompareDataSeries nor the base series
                // play a part.
                int? preferredBaseSpeedScale = this.getPreferredSpeedScale(this.GraphPermissableSpeedDisplayScales, maxValues);
                int? preferredOuterDialBaseSpeedScale = this.getPreferredSpeedScale(this.OuterDialPermissableSpeedDisplayScales, maxValues);
                int? preferredOuterDialBaseLiveSpeedScale = this.getPreferredSpeedScale(this.OuterDialPermissableSpeedDisplayScales, maxLiveValues);

                int? calculatedSpeedScale = new List<int?> { preferredBaseSpeedScale, preferredOuterDialBaseSpeedScale, preferredOuterDialBaseLiveSpeedScale }.Max();

                // Same rise-only rule as power/torque. The field is assigned directly, so no extra
                // ScaleChanged is raised; ReassessScales already raised one.
                if (calculatedSpeedScale != null && (this._speedScaleIndex == null || calculatedSpeedScale > this._speedScaleIndex || allowDownwardScale))
                {
                    this._speedScaleIndex = calculatedSpeedScale;
                }
            }
        }

        /// <summary>
        /// Returns the index of the first entry whose MaxValue is at least the maximum power, so
        /// the list is meant to run in ascending MaxValue order. If no entry fits, the last index
        /// is used, and an empty list gives Count - 1 = -1. Example: MaxValues 100, 200, 500 and
        /// power 150 give 1; power 600 gives 2.
        /// </summary>
        private int? getPreferredPowerScale(List<DisplayScale> permissablePowerDisplayScales, DisplayScaleViewModel.ValueBundle values)
        {
            int? preferredPowerScale = default(int?);
            if (permissablePowerDisplayScales != null && values != null && values.PowerInDisplayUnits != null)
            {
                int scaleIndex = 0;
                foreach (var scale in permissablePowerDisplayScales)
                {
                    // Once an index is found it is kept; the loop runs on only to advance
                    // scaleIndex.
                    if (preferredPowerScale == null)
                    {
                        // Check for better fitting preferred scales
                        if (scale.MaxValue >= values.PowerInDisplayUnits)
                        {
                            preferredPowerScale = scaleIndex;
                        }
                    }

                    scaleIndex++;
                }

                if (preferredPowerScale == null)
                {
                    preferredPowerScale = permissablePowerDisplayScales.Count - 1;
                }
            }

            return preferredPowerScale;
        }
        
        /// <summary>
        /// Same first-fit search as getPreferredPowerScale, applied to SpeedInDisplayUnits against
        /// the speed lists; null list or null maximum gives null.
        /// </summary>
        private int? getPreferredSpeedScale(List<DisplayScale> permissableSpeedDisplayScales, DisplayScaleViewModel.ValueBundle values)
        {
            int? preferredSpeedScale = default(int?);
            if (permissableSpeedDisplayScales != null && values != null && values.SpeedInDisplayUnits != null)
            {
                int scaleIndex = 0;
                foreach (var scale in permissableSpeedDisplayScales)
                {
                    if (preferredSpeedScale == null)
                    {
                        // Check for better fitting preferred scales
                        if (scale.MaxValue >= values.SpeedInDisplayUnits)
                        {
                            preferredSpeedScale = scaleIndex;
                        }
                    }

                    scaleIndex++;
                }

                if (preferredSpeedScale == null)
                {
                    preferredSpeedScale = permissableSpeedDisplayScales.Count - 1;
                }
            }

            return preferredSpeedScale;
        }

        /// <summary>
        /// Same first-fit search applied to TorqueInDisplayUnits. Its result competes with the
        /// power results for the shared power/torque index.
        /// </summary>
        private int? getPreferredTorqueScale(List<DisplayScale> permissableTorqueDisplayScales, DisplayScaleViewModel.ValueBundle values)
        {
            int? preferredTorqueScale = default(int?);
            if (permissableTorqueDisplayScales != null && values != null && values.TorqueInDisplayUnits != null)
            {
                int scaleIndex = 0;
                foreach (var scale in permissableTorqueDisplayScales)
                {
                    if (preferredTorqueScale == null)
                    {
                        // Check for better fitting preferred scales
                        if (scale.MaxValue >= values.TorqueInDisplayUnits)
                        {
                            preferredTorqueScale = scaleIndex;
                        }
                    }

                    scaleIndex++;
                }

                if (preferredTorqueScale == null)
                {
                    preferredTorqueScale = permissableTorqueDisplayScales.Count - 1;
                }
            }

            return preferredTorqueScale;
        }

        /// <summary>
        /// Computes the time axis bounds at once, unlike ReassessScales, and raises ScaleChanged
        /// only if they changed. Duration is elapsed time, the maximum minus the minimum
        /// DurationSeconds of stored data, with missing values read as 0. It is rounded up to a
        /// multiple of 15 seconds and kept in minutes. Plain bundles suffice because derived
        /// bundles hold the same durations.
        /// </summary>
        private void ReassessTimeScales(bool forceScaleChangedEvent = false)
        {
            bool timeScaleChanged = false;

            if (!this._storedValuesMinAndMaxIncrementalUpdates)
            {
                this.UpdateMinimumAndMaximumsFromSource();
            }

            double minDuration = 0;
            double maxDuration = 0;
            DisplayScaleViewModel.ValueBundle maxValues = this._maxStoredDataValues;
            DisplayScaleViewModel.ValueBundle minValues = this._minStoredDataValues;
            DisplayScaleViewModel.ValueBundle maxBaseValues = this._maxBaseStoredDataValues;
            DisplayScaleViewModel.ValueBundle minBaseValues = this._minBaseStoredDataValues;

            // Auto mode: the axis starts at 0 and grows to cover the longest series. Example:
            // stored durations from 10 s to 130 s give 120 s, which stays 120 after rounding, so
            // the axis runs 0 to 2 minutes.
            if (this.AutoDisplayDuration)
            {
                minDuration = 0;
                maxDuration = maxValues.DurationSeconds.GetValueOrDefault() - minValues.DurationSeconds.GetValueOrDefault();

                if (this.CompareDataSeries)
                {
                    double maxBaseDuration = maxBaseValues.DurationSeconds.GetValueOrDefault() - minBaseValues.DurationSeconds.GetValueOrDefault();

                    // The base series wins only when its elapsed time is longer, so neither series
                    // is cut off.
                    if (maxDuration < maxBaseDuration)
                    {
                        maxDuration = maxBaseDuration;
                    }
                }

                // Rounds up to the next multiple of 15 s. Example: 121 s / 15 = 8.07, ceiling 9,
                // so 135 s.
                maxDuration = Math.Ceiling(maxDuration / 15) * 15;
            }
            else
            {
                maxDuration = maxValues.DurationSeconds.GetValueOrDefault() - minValues.DurationSeconds.GetValueOrDefault();

                if (this.CompareDataSeries)
                {
                    double maxBaseDuration = maxBaseValues.DurationSeconds.GetValueOrDefault() - minBaseValues.DurationSeconds.GetValueOrDefault();

                    if (maxDuration < maxBaseDuration)
                    {
                        maxDuration = maxBaseDuration;
                    }
                }

                maxDuration = Math.Ceiling(maxDuration / 15) * 15;

                // Fixed mode shows a window of FixedDisplayDuration seconds ending at the rounded
                // elapsed time. Example: elapsed 200 s rounds to 210; with a 120 s window the
                // minimum is 90, so 1.5 to 3.5 minutes.
                minDuration = maxDuration - this.FixedDisplayDuration;

                // While elapsed time is shorter than the window, the window is pinned at 0.
                // Example: elapsed 50 s rounds to 60 and gives a minimum of -60, so the bounds
                // become 0 to 120 s.
                if (minDuration < 0)
                {
                    minDuration = 0;
                    maxDuration = minDuration + this.FixedDisplayDuration;
                }
            }

            // Keeps the span at least one minute. Example: auto mode with 20 s of data rounds to
            // 30 s and is widened to 0 to 60 s.
            if (maxDuration < minDuration + 60)
            {
                maxDuration = minDuration + 60;
            }

            double minMinutes = minDuration / 60;
            double maxMinutes = maxDuration / 60;

            // Compared against the stored nullable values, so after a setter nulls them the next
            // recomputation always counts as a change.
            if (this._minTimeInDisplayUnits != minMinutes || this._maxTimeInDisplayUnits != maxMinutes)
            {
                timeScaleChanged = true;
                this._minTimeInDisplayUnits = minMinutes;
                this._maxTimeInDisplayUnits = maxMinutes;
            }

            if (timeScaleChanged)
            {
                OnScaleChanged();
            }
        }

        /// <summary>
        /// Folds every item of both lists into the stored bundles. It only widens extremes, so a
        /// caller that needs them to shrink clears the bundles first. It then turns incremental
        /// mode on, and it stays on until Reset or another non-add list change turns it off.
        /// </summary>
        private void UpdateMinimumAndMaximumsFromSource()
        {
            foreach (TestDataDisplayObject newData in this._testDataDisplayObjects)
            {
                this.UpdateMaximums(ref this._maxStoredDataValues, ref this._maxDerivedStoredDataValues, newData);
                this.UpdateMinimums(ref this._minStoredDataValues, ref this._minDerivedStoredDataValues, newData);
            }

            foreach (TestDataDisplayObject newData in this._baseTestDataDisplayObjects)
            {
                this.UpdateMaximums(ref this._maxBaseStoredDataValues, ref this._maxBaseDerivedStoredDataValues, newData);
                this.UpdateMinimums(ref this._minBaseStoredDataValues, ref this._minBaseDerivedStoredDataValues, newData);
            }

            // Setting the flag here is what lets later ItemAdded events and the next ComputeScales
            // or ReassessTimeScales skip a rescan.
            this._storedValuesMinAndMaxIncrementalUpdates = true;
        }

        /// <summary>
        /// Both start true so the first getter read computes scales from scratch with downward
        /// moves allowed.
        /// </summary>
        private bool _reassessScalesRequired = true;
        private bool _allowDownwardScale = true;

        private ValueBundle _maxLiveDataValues;
        private ValueBundle _minLiveDataValues;
        private ValueBundle _maxDerivedLiveDataValues;
        private ValueBundle _minDerivedLiveDataValues;

        /// <summary>
        /// False means the stored bundles may be stale and must be rebuilt by a full rescan before
        /// use; true means ItemAdded events keep them current.
        /// </summary>
        private bool _storedValuesMinAndMaxIncrementalUpdates = false;
        private ValueBundle _maxStoredDataValues;
        private ValueBundle _minStoredDataValues;
        private ValueBundle _maxDerivedStoredDataValues;
        private ValueBundle _minDerivedStoredDataValues;
        private ValueBundle _maxBaseStoredDataValues;
        private ValueBundle _minBaseStoredDataValues;
        private ValueBundle _maxBaseDerivedStoredDataValues;
        private ValueBundle _minBaseDerivedStoredDataValues;

        /// <summary>
        /// The computed index is driven by data and only rises, except after a reset or with a
        /// downward permission. The manual index is written by the scale commands, and
        /// PowerAndTorqueScaleIndex returns the larger of the two.
        /// </summary>
        private int? _powerAndTorqueComputedScaleIndex;
        private int? _powerAndTorqueManualScaleIndex;
        private int? _speedScaleIndex;
        /// <summary>
        /// Time bounds in minutes. Null makes the next ReassessTimeScales report a change whatever
        /// it computes.
        /// </summary>
        private double? _minTimeInDisplayUnits;
        private double? _maxTimeInDisplayUnits;
        /// <summary>
        /// These settings are nullable so the getters can supply defaults. The first assignment of
        /// any value, even one equal to the default, differs from null and counts as a change.
        /// </summary>
        private bool? _compareDataSeries;

        private bool? _isDerivedUnitMain;
        private bool? _autoDisplayDuration;
        private int? _fixedDisplayDurationSeconds;

        /// <summary>
        /// Returned by the scale selectors when the permissible list is missing, so the getters
        /// read this fixed scale instead of indexing a null list.
        /// </summary>
        private readonly DisplayScale _zeroDisplayScale = new DisplayScale(0, 0, 0, 0, 0, null, null);

        private List<DisplayScale> _graphPermissablePowerDisplayScales;
        private List<DisplayScale> _graphPermissableSpeedDisplayScales;
        private List<DisplayScale> _graphPermissableTorqueDisplayScales;

        /// <summary>
        /// The setters of these derived-unit lists store them and drop the matching computed index.
        /// Graph scale selection reads the plain graph lists through the ForCurrentDerived
        /// properties.
        /// </summary>
        private List<DisplayScale> _graphPermissablePowerDerivedUnitDisplayScales;
        private List<DisplayScale> _graphPermissableSpeedDerivedUnitDisplayScales;
        private List<DisplayScale> _graphPermissableTorqueDerivedUnitDisplayScales;

        /// <summary>
        /// The outer dial lists are indexed with the same power/torque and speed indices as the
        /// graph lists. Each selector clamps that index to its own list length.
        /// </summary>
        private List<DisplayScale> _outerDialPermissablePowerDisplayScales;
        private List<DisplayScale> _outerDialPermissableSpeedDisplayScales;
        private List<DisplayScale> _outerDialPermissableTorqueDisplayScales;

        /// <summary>
        /// Calls ComputeScales like the other getters, but the time bounds themselves are set by
        /// ReassessTimeScales. Before the first run it returns 0.
        /// </summary>
        public double GraphTimeMinValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this._minTimeInDisplayUnits ?? default(double);
            }
        }

        /// <summary>
        /// Defaults to 1 minute, so the axis reads 0 to 1 before any time scale has been computed.
        /// </summary>
        public double GraphTimeMaxValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this._maxTimeInDisplayUnits ?? 1;
            }
        }
        
        /// <summary>
        /// The major tick is always twice the minor tick. Example: a minor tick of 0.5 gives a
        /// major tick of 1.0.
        /// </summary>
        public double GraphTimeMajorValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.GraphTimeMinorValueInDisplayUnits * 2d;
            }
        }

        /// <summary>
        /// Splits the visible range into about eight intervals, rounds up to a quarter minute and
        /// never goes below 0.25. Example: 1.5 to 3.5 minutes gives 2 / 8 = 0.25; 0 to 5 minutes
        /// gives 0.625, ceiling(2.5) / 4 = 0.75.
        /// </summary>
        public double GraphTimeMinorValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                double value = 0.25;

                value = (this.GraphTimeMaxValueInDisplayUnits - this.GraphTimeMinValueInDisplayUnits) / 8;
                value = Math.Ceiling(value * 4) / 4.0;
                if (value < 0.25)
                {
                    value = 0.25;
                }

                return value;
            }
        }

        /// <summary>
        /// Selects the graph power scale with the effective power/torque index. It uses entry 0
        /// while there is no index and the indexed entry otherwise. An index past the end is
        /// clamped to the last entry, since the shared index may come from a longer list. Example:
        /// 4 entries and index 6 give entry 3.
        /// </summary>
        private DisplayScale GraphPowerDisplayScale
        {
            get
            {
                DisplayScale powerScale = this._zeroDisplayScale;
                if (this.GraphPermissablePowerForCurrentDerivedDisplayScales != null)
                {
                    if (this.PowerAndTorqueScaleIndex == null)
                    {
                        powerScale = this.GraphPermissablePowerForCurrentDerivedDisplayScales[0];
                    }
                    else
                    {
                        if (this.PowerAndTorqueScaleIndex >= this.GraphPermissablePowerForCurrentDerivedDisplayScales.Count)
                        {
                            powerScale = this.GraphPermissablePowerForCurrentDerivedDisplayScales[this.GraphPermissablePowerForCurrentDerivedDisplayScales.Count - 1];
                        }
                        else
                        {
                            powerScale = this.GraphPermissablePowerForCurrentDerivedDisplayScales[(int)this.PowerAndTorqueScaleIndex];
                        }
                    }
                }

                return powerScale;
            }
        }

        /// <summary>
        /// Every public scale getter calls ComputeScales first, so a pending ReassessScales is
        /// applied before the value is read.
        /// </summary>
        public double GraphPowerMinValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.GraphPowerDisplayScale.MinValue;
            }
        }

        public double GraphPowerMaxValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.GraphPowerDisplayScale.MaxValue;
            }
        }
        
        public double GraphPowerMajorValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.GraphPowerDisplayScale.MajorValue;
            }
        }

        public double GraphPowerMinorValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.GraphPowerDisplayScale.MinorValue;
            }
        }

        /// <summary>
        /// Same selection as GraphPowerDisplayScale but driven by _speedScaleIndex alone, so the
        /// scale commands never change speed.
        /// </summary>
        private DisplayScale GraphSpeedDisplayScale
        {
            get
            {
                DisplayScale speedScale = this._zeroDisplayScale;
                if (this.GraphPermissableSpeedForCurrentDerivedDisplayScales != null)
                {
                    if (this._speedScaleIndex == null)
                    {
                        speedScale = this.GraphPermissableSpeedForCurrentDerivedDisplayScales[0];
                    }
                    else
                    {
                        if (this._speedScaleIndex >= this.GraphPermissableSpeedForCurrentDerivedDisplayScales.Count)
                        {
                            speedScale = this.GraphPermissableSpeedForCurrentDerivedDisplayScales[this.GraphPermissableSpeedForCurrentDerivedDisplayScales.Count - 1];
                        }
                        else
                        {
                            speedScale = this.GraphPermissableSpeedForCurrentDerivedDisplayScales[(int)this._speedScaleIndex];
                        }
                    }
                }

                return speedScale;
            }
        }

        /// <summary>
        /// Earliest stored DurationSeconds of the current list, or 0 when there is none. It is the
        /// same start offset that ReassessTimeScales subtracts to get elapsed time.
        /// </summary>
        public double CurrentTestMinDurationSeconds
        {
            get
            {
                this.ComputeScales();
                return this._minStoredDataValues.DurationSeconds.GetValueOrDefault();
            }
        }

        public double GraphSpeedMinValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.GraphSpeedDisplayScale.MinValue;
            }
        }

        public double GraphSpeedMaxValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.GraphSpeedDisplayScale.MaxValue;
            }
        }

        public double GraphSpeedMajorValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.GraphSpeedDisplayScale.MajorValue;
            }
        }

        public double GraphSpeedMinorValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.GraphSpeedDisplayScale.MinorValue;
            }
        }
        
        /// <summary>
        /// Uses the same shared index as power, so the graph's power and torque axes always step
        /// together. The index is clamped separately to each list's length.
        /// </summary>
        private DisplayScale GraphTorqueDisplayScale
        {
            get
            {
                DisplayScale torqueScale = this._zeroDisplayScale;
                if (this.GraphPermissableTorqueForCurrentDerivedDisplayScales != null)
                {
                    if (this.PowerAndTorqueScaleIndex == null)
                    {
                        torqueScale = this.GraphPermissableTorqueForCurrentDerivedDisplayScales[0];
                    }
                    else
                    {
                        if (this.PowerAndTorqueScaleIndex >= this.GraphPermissableTorqueForCurrentDerivedDisplayScales.Count)
                        {
                            torqueScale = this.GraphPermissableTorqueForCurrentDerivedDisplayScales[this.GraphPermissableTorqueForCurrentDerivedDisplayScales.Count - 1];
                        }
                        else
                        {
                            torqueScale = this.GraphPermissableTorqueForCurrentDerivedDisplayScales[(int)this.PowerAndTorqueScaleIndex];
                        }
                    }
                }

                return torqueScale;
            }
        }

        public double GraphTorqueMinValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.GraphTorqueDisplayScale.MinValue;
            }
        }

        public double GraphTorqueMaxValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.GraphTorqueDisplayScale.MaxValue;
            }
        }

        public double GraphTorqueMajorValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.GraphTorqueDisplayScale.MajorValue;
            }
        }

        public double GraphTorqueMinorValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.GraphTorqueDisplayScale.MinorValue;
            }
        }

        /// <summary>
        /// Same selection as the graph power scale, but an empty list also falls back to
        /// _zeroDisplayScale.
        /// </summary>
        private DisplayScale OuterDialPowerDisplayScale
        {
            get
            {
                DisplayScale powerScale = this._zeroDisplayScale;
                if (this.OuterDialPermissablePowerDisplayScales != null && this.OuterDialPermissablePowerDisplayScales.Count > 0)
                {
                    if (this.PowerAndTorqueScaleIndex == null)
                    {
                        powerScale = this.OuterDialPermissablePowerDisplayScales[0];
                    }
                    else
                    {
                        if (this.PowerAndTorqueScaleIndex >= this.OuterDialPermissablePowerDisplayScales.Count)
                        {
                            powerScale = this.OuterDialPermissablePowerDisplayScales[this.OuterDialPermissablePowerDisplayScales.Count - 1];
                        }
                        else
                        {
                            powerScale = this.OuterDialPermissablePowerDisplayScales[(int)this.PowerAndTorqueScaleIndex];
                        }
                    }
                }

                return powerScale;
            }
        }

        public double OuterDialPowerMinValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.OuterDialPowerDisplayScale.MinValue;
            }
        }

        public double OuterDialPowerMaxValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.OuterDialPowerDisplayScale.MaxValue;
            }
        }

        /// <summary>
        /// Warn and error thresholds come straight from the selected DisplayScale and stay null
        /// when it has none.
        /// </summary>
        public double? OuterDialPowerWarnValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.OuterDialPowerDisplayScale.WarnValue;
            }
        }

        public double? OuterDialPowerErrorValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.OuterDialPowerDisplayScale.ErrorValue;
            }
        }

        /// <summary>
        /// Converts an outer dial value to the inner dial with a unit ratio. When derived units are
        /// main, the outer dial shows derived units and the inner value is outer / ratio; otherwise
        /// it is outer * ratio. A null ratio or value gives null, and so does a zero ratio in the
        /// divide case. Example: ratio 1.5 and outer 300 give 450, or 200 when derived units are
        /// main.
        /// </summary>
        private double? GetInnerValue(double? ratio, double? outerValue)
        {
            double? value = null;
            if (ratio != null && outerValue != null)
            {
                if (this.IsDerivedUnitMain)
                {
                    // If derived, then derived units, in metric become outer dial display and standard become inner dial
                    if ((double)ratio != 0)
                    {
                        value = outerValue / ratio;
                    }
                }
                else
                {
                    value = outerValue * ratio;
                }
            }

            return value;
        }

        /// <summary>
        /// The ratio is read from the current list on each call, so the inner dial follows whatever
        /// ratio that list holds at read time.
        /// </summary>
        public double? InnerDialPowerMinValueInDisplayUnits
        { 
            get
            {
                this.ComputeScales();
                return this.GetInnerValue(this._testDataDisplayObjects.PowerDerivedRatio, this.OuterDialPowerMinValueInDisplayUnits);
            }
        }

        public double? InnerDialPowerMaxValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.GetInnerValue(this._testDataDisplayObjects.PowerDerivedRatio, this.OuterDialPowerMaxValueInDisplayUnits);
            }
        }

        /// <summary>
        /// Outer dial speed uses _speedScaleIndex with the same null, clamp and empty-list handling
        /// as the outer dial power selector.
        /// </summary>
        private DisplayScale OuterDialSpeedDisplayScale
        {
            get
            {
                DisplayScale speedScale = this._zeroDisplayScale;
                if (this.OuterDialPermissableSpeedDisplayScales != null && this.OuterDialPermissableSpeedDisplayScales.Count > 0)
                {
                    if (this._speedScaleIndex == null)
                    {
                        speedScale = this.OuterDialPermissableSpeedDisplayScales[0];
                    }
                    else
                    {
                        if (this._speedScaleIndex >= this.OuterDialPermissableSpeedDisplayScales.Count)
                        {
                            speedScale = this.OuterDialPermissableSpeedDisplayScales[this.OuterDialPermissableSpeedDisplayScales.Count - 1];
                        }
                        else
                        {
                            speedScale = this.OuterDialPermissableSpeedDisplayScales[(int)this._speedScaleIndex];
                        }
                    }
                }

                return speedScale;
            }
        }

        public double OuterDialSpeedMinValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.OuterDialSpeedDisplayScale.MinValue;
            }
        }

        public double OuterDialSpeedMaxValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.OuterDialSpeedDisplayScale.MaxValue;
            }
        }

        public double? OuterDialSpeedWarnValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.OuterDialSpeedDisplayScale.WarnValue;
            }
        }

        public double? OuterDialSpeedErrorValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.OuterDialSpeedDisplayScale.ErrorValue;
            }
        }

        /// <summary>
        /// The inner speed bounds are the outer speed bounds converted with SpeedDerivedRatio
        /// through GetInnerValue.
        /// </summary>
        public double? InnerDialSpeedMinValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.GetInnerValue(this._testDataDisplayObjects.SpeedDerivedRatio, this.OuterDialSpeedMinValueInDisplayUnits);
            }
        }

        public double? InnerDialSpeedMaxValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.GetInnerValue(this._testDataDisplayObjects.SpeedDerivedRatio, this.OuterDialSpeedMaxValueInDisplayUnits);
            }
        }

        /// <summary>
        /// Outer dial torque shares the power/torque index with outer dial power, so both dials
        /// change scale together.
        /// </summary>
        private DisplayScale OuterDialTorqueDisplayScale
        {
            get
            {
                DisplayScale torqueScale = this._zeroDisplayScale;
                if (this.OuterDialPermissableTorqueDisplayScales != null && this.OuterDialPermissableTorqueDisplayScales.Count > 0)
                {
                    if (this.PowerAndTorqueScaleIndex == null)
                    {
                        torqueScale = this.OuterDialPermissableTorqueDisplayScales[0];
                    }
                    else
                    {
                        if (this.PowerAndTorqueScaleIndex >= this.OuterDialPermissableTorqueDisplayScales.Count)
                        {
                            torqueScale = this.OuterDialPermissableTorqueDisplayScales[this.OuterDialPermissableTorqueDisplayScales.Count - 1];
                        }
                        else
                        {
                            torqueScale = this.OuterDialPermissableTorqueDisplayScales[(int)this.PowerAndTorqueScaleIndex];
                        }
                    }
                }

                return torqueScale;
            }
        }

        public double OuterDialTorqueMinValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.OuterDialTorqueDisplayScale.MinValue;
            }
        }

        public double OuterDialTorqueMaxValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.OuterDialTorqueDisplayScale.MaxValue;
            }
        }

        public double? OuterDialTorqueWarnValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.OuterDialTorqueDisplayScale.WarnValue;
            }
        }
        
        public double? OuterDialTorqueErrorValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.OuterDialTorqueDisplayScale.ErrorValue;
            }
        }

        /// <summary>
        /// The inner torque bounds are the outer torque bounds converted with TorqueDerivedRatio
        /// through GetInnerValue.
        /// </summary>
        public double? InnerDialTorqueMinValueInDisplayUnits
        { 
            get
            {
                this.ComputeScales();
                return this.GetInnerValue(this._testDataDisplayObjects.TorqueDerivedRatio, this.OuterDialTorqueMinValueInDisplayUnits);
            }
        }

        public double? InnerDialTorqueMaxValueInDisplayUnits
        {
            get
            {
                this.ComputeScales();
                return this.GetInnerValue(this._testDataDisplayObjects.TorqueDerivedRatio, this.OuterDialTorqueMaxValueInDisplayUnits);
            }
        }

        /// <summary>
        /// Switching unit family changes which bundles size the scales, so both computed indices
        /// are dropped and a downward move is allowed. The manual power/torque index is kept. Time
        /// bounds are reassessed as well.
        /// </summary>
        public bool IsDerivedUnitMain
        { 
            get { return this._isDerivedUnitMain ?? false; }
            set
            {
                if (value != this._isDerivedUnitMain)
                {
                    this._isDerivedUnitMain = value;
                    this._powerAndTorqueComputedScaleIndex = null;
                    this._speedScaleIndex = null;
                    this.ReassessScales(forceScaleChangedEvent: false, allowDownwardScale: true);
                    this.ReassessTimeScales();
                }
            }
        }

        /// <summary>
        /// Defaults to true. Nulling the stored bounds makes ReassessTimeScales raise ScaleChanged
        /// even when the new bounds equal the old ones.
        /// </summary>
        public bool AutoDisplayDuration
        {
            get { return this._autoDisplayDuration ?? true; }
            set 
            {
                if (value != this._autoDisplayDuration)
                {
                    this._autoDisplayDuration = value;
                    this._minTimeInDisplayUnits = null;
                    this._maxTimeInDisplayUnits = null;
                    this.ReassessTimeScales();
                }
            }
        }

        /// <summary>
        /// Window length in seconds for fixed mode, default 120. Bounds are recomputed at once only
        /// in fixed mode, since auto mode never reads this value.
        /// </summary>
        public int FixedDisplayDuration 
        {
            get { return this._fixedDisplayDurationSeconds ?? 120; }
            set 
            {
                if (value != this._fixedDisplayDurationSeconds)
                {
                    this._fixedDisplayDurationSeconds = value;
                    if (!this.AutoDisplayDuration)
                    {
                        this._minTimeInDisplayUnits = null;
                        this._maxTimeInDisplayUnits = null;
                        this.ReassessTimeScales();
                    }
                }
            }
        }

        /// <summary>
        /// Turning comparison on or off adds or removes the base-series candidates, so both indices
        /// restart from null; a null index accepts any result, down or up.
        /// </summary>
        public bool CompareDataSeries 
        {
            get { return this._compareDataSeries ?? false; }
            set
            {
                if (value != this._compareDataSeries)
                {
                    this._compareDataSeries = value;
                    this._powerAndTorqueComputedScaleIndex = null;
                    this._speedScaleIndex = null;
                    this.ReassessScales( forceScaleChangedEvent: false, allowDownwardScale: false);
                    this.ReassessTimeScales();
                }
            }
        }

        /// <summary>
        /// Only a different list instance, compared by reference, triggers this. Old indices point
        /// into the old list, so the computed power/torque index is dropped and recomputed on the
        /// next read.
        /// </summary>
        public List<DisplayScale> GraphPermissablePowerDisplayScales
        { 
            get
            {
                return this._graphPermissablePowerDisplayScales;
            }

            set
            {
                if (value != this._graphPermissablePowerDisplayScales)
                {
                    this._graphPermissablePowerDisplayScales = value;
                    this._powerAndTorqueComputedScaleIndex = null;
                    this.ReassessScales( 
                        forceScaleChangedEvent: false, 
                        allowDownwardScale: false
                        );
                }
            }
        }

        public List<DisplayScale> GraphPermissablePowerDerivedUnitDisplayScales
        {
            get
            {
                return this._graphPermissablePowerDerivedUnitDisplayScales;
            }

            set
            {
                if (value != this._graphPermissablePowerDerivedUnitDisplayScales)
                {
                    this._graphPermissablePowerDerivedUnitDisplayScales = value;
                    this._powerAndTorqueComputedScaleIndex = null;
                    this.ReassessScales(forceScaleChangedEvent: false);
                }
            }
         }

        /// <summary>
        /// Returns the plain graph power list whatever IsDerivedUnitMain holds. ComputeScales, the
        /// graph power selector and the scale count all read graph power scales through here.
        /// </summary>
        private List<DisplayScale> GraphPermissablePowerForCurrentDerivedDisplayScales
        {
            get
            {
                return this.GraphPermissablePowerDisplayScales;
            }
        }

        /// <summary>
        /// Replacing the graph speed list drops only the speed index; the power/torque indices are
        /// untouched.
        /// </summary>
        public List<DisplayScale> GraphPermissableSpeedDisplayScales
        {
            get
            {
                return this._graphPermissableSpeedDisplayScales;
            }

            set
            {
                if (value != this._graphPermissableSpeedDisplayScales)
                {
                    this._graphPermissableSpeedDisplayScales = value;
                    this._speedScaleIndex = null;
                    this.ReassessScales(
                        forceScaleChangedEvent: false, 
                        allowDownwardScale: false
                        );
                }
            }
        }

        /// <summary>
        /// Returns the plain graph speed list whatever IsDerivedUnitMain holds;
        /// GraphSpeedDisplayScale reads it.
        /// </summary>
        private List<DisplayScale> GraphPermissableSpeedForCurrentDerivedDisplayScales
        {
            get
            {
                return this.GraphPermissableSpeedDisplayScales;
            }
        }

        public List<DisplayScale> GraphPermissableSpeedDerivedUnitDisplayScales
        {
            get
            {
                return this._graphPermissableSpeedDerivedUnitDisplayScales;
            }

            set
            {
                if (value != this._graphPermissableSpeedDerivedUnitDisplayScales)
                {
                    this._graphPermissableSpeedDerivedUnitDisplayScales = value;
                    this._speedScaleIndex = null;
                    this.ReassessScales(forceScaleChangedEvent: false);
                }
            }
        } 

        public List<DisplayScale> GraphPermissableTorqueDisplayScales
        { 
            get
            {
                return this._graphPermissableTorqueDisplayScales;
            }

            set
            {
                if (value != this._graphPermissableTorqueDisplayScales)
                {
                    this._graphPermissableTorqueDisplayScales = value;
                    this._powerAndTorqueComputedScaleIndex = null;
                    this.ReassessScales( 
                        forceScaleChangedEvent: false, 
                        allowDownwardScale: false
                        );
                }
            }
        }

        public List<DisplayScale> GraphPermissableTorqueDerivedUnitDisplayScales
        {
            get
            {
                return this._graphPermissableTorqueDerivedUnitDisplayScales;
            }

            set
            {
                if (value != this._graphPermissableTorqueDerivedUnitDisplayScales)
                {
                    this._graphPermissableTorqueDerivedUnitDisplayScales = value;
                    this._powerAndTorqueComputedScaleIndex = null;
                    this.ReassessScales(forceScaleChangedEvent: false);
                }
            }
        }

        /// <summary>
        /// Returns the plain graph torque list whatever IsDerivedUnitMain holds. It is used for the
        /// torque candidates, the torque selector and the scale count.
        /// </summary>
        private List<DisplayScale> GraphPermissableTorqueForCurrentDerivedDisplayScales
        {
            get
            {
                return this.GraphPermissableTorqueDisplayScales;
            }
        }

        /// <summary>
        /// The outer dial lists share the graph's indices, so replacing one drops the same index as
        /// its graph counterpart.
        /// </summary>
        public List<DisplayScale> OuterDialPermissablePowerDisplayScales
        {
            get
            {
                return this._outerDialPermissablePowerDisplayScales;
            }

            set
            {
                if (value != this._outerDialPermissablePowerDisplayScales)
                {
                    this._outerDialPermissablePowerDisplayScales = value;
                    this._powerAndTorqueComputedScaleIndex = null;
                    this.ReassessScales(
                        forceScaleChangedEvent: false, 
                        allowDownwardScale: false
                        );
                }
            }
        }

        public List<DisplayScale> OuterDialPermissableSpeedDisplayScales
        {
            get
            {
                return this._outerDialPermissableSpeedDisplayScales;
            }

            set
            {
                if (value != this._outerDialPermissableSpeedDisplayScales)
                {
                    this._outerDialPermissableSpeedDisplayScales = value;
                    this._speedScaleIndex = null;
                    this.ReassessScales(
                        forceScaleChangedEvent: false, 
                        allowDownwardScale: false
                        );
                }
            }
        }

        public List<DisplayScale> OuterDialPermissableTorqueDisplayScales
        {
            get
            {
                return this._outerDialPermissableTorqueDisplayScales;
            }

            set
            {
                if (value != this._outerDialPermissableTorqueDisplayScales)
                {
                    this._outerDialPermissableTorqueDisplayScales = value;
                    this._powerAndTorqueComputedScaleIndex = null;
                    this.ReassessScales(
                        forceScaleChangedEvent: false, 
                        allowDownwardScale: false
                        );
                }
            }
        }

        /// <summary>
        /// Exposes the prebuilt commands; the same instances are returned for the object's
        /// lifetime.
        /// </summary>
        public INJFCommand ScaleUpCommand
        { 
            get { return this._scaleUpCommand; }
        }

        public INJFCommand ScaleDownCommand
        { 
            get { return this._scaleDownCommand; }
        }

        /// <summary>
        /// Upper bound for the manual power/torque index: the length of the longest of the four
        /// power/torque lists, with null lists counting as 0. Example: lengths 5, 4, 6 and null
        /// give 6, so indices 0 to 5 are reachable.
        /// </summary>
        private int getMaximumDisplayScaleCount()
        {
            List<DisplayScale> defaultEmptyDisplayScaleList = new List<DisplayScale>();

            return new List<int> 
            {
                (this.GraphPermissablePowerForCurrentDerivedDisplayScales ?? defaultEmptyDisplayScaleList).Count, 
                (this.GraphPermissableTorqueForCurrentDerivedDisplayScales ?? defaultEmptyDisplayScaleList).Count, 
                (this.OuterDialPermissablePowerDisplayScales ?? defaultEmptyDisplayScaleList).Count, 
                (this.OuterDialPermissableTorqueDisplayScales ?? defaultEmptyDisplayScaleList).Count
            }.Max();
        }
        
        /// <summary>
        /// Turns scaling up off once the effective index reaches the last index of the longest
        /// list. Example: a maximum count of 6 and an effective index of 5 make it off.
        /// </summary>
        private void ScaleUpCommand_WhenCanExecuteCommand(object sender, CanExecuteCommandEventArgs e)
        {
            int maximumDisplayScaleCount = this.getMaximumDisplayScaleCount();

            if (this.PowerAndTorqueScaleIndex.GetValueOrDefault() >= maximumDisplayScaleCount - 1)
            {
                e.CanExecute = false;
            }
        }

        /// <summary>
        /// Scaling down stays on only while a manual index holds the effective index above the
        /// computed one, so it can only undo manual increases. Example: computed 2 and manual 4
        /// leave it on; at effective 2 it turns off.
        /// </summary>
        private void ScaleDownCommand_WhenCanExecuteCommand(object sender, CanExecuteCommandEventArgs e)
        {
            if (this.PowerAndTorqueScaleIndex.GetValueOrDefault() <= this._powerAndTorqueComputedScaleIndex.GetValueOrDefault())
            {
                e.CanExecute = false;
            }
        }

        /// <summary>
        /// Steps one above the effective index, not the manual one, so a press moves relative to
        /// the scale shown now. Example: computed 3 with no manual index sets manual 4.
        /// ScaleChanged is raised directly because no recomputation is needed.
        /// </summary>
        private void ScaleUpCommand_WhenExecuteCommand(object sender, ExecuteCommandEventArgs e)
        {
            int maximumDisplayScaleCount = this.getMaximumDisplayScaleCount();

            int potentialScaleIndex = this.PowerAndTorqueScaleIndex.GetValueOrDefault() + 1;
            if (potentialScaleIndex <= maximumDisplayScaleCount - 1)
            {
                this._powerAndTorqueManualScaleIndex = potentialScaleIndex;
                this.OnScaleChanged();
            }
        }

        /// <summary>
        /// Steps one below the effective index. While the CanExecute rule holds, the effective
        /// index is above the computed one, so the result never goes under the computed index.
        /// </summary>
        private void ScaleDownCommand_WhenExecuteCommand(object sender, ExecuteCommandEventArgs e)
        {
            int potentialScaleIndex = this.PowerAndTorqueScaleIndex.GetValueOrDefault() - 1;
            if (potentialScaleIndex >= 0)
            {
                this._powerAndTorqueManualScaleIndex = potentialScaleIndex;
                this.OnScaleChanged();
            }
        }

        /// <summary>
        /// Mutable group of four nullable values used as a running maximum or minimum; null marks a
        /// slot that has seen no data. ComputeScales and ReassessTimeScales read the field
        /// instances through locals.
        /// </summary>
        private class ValueBundle
        {
            /// <summary>
            /// The optional start value fills all four slots; the calls in this class pass none, so
            /// every slot starts null.
            /// </summary>
            public ValueBundle(double? initialValue = null)
            {
                this.DurationSeconds = initialValue;
                this.PowerInDisplayUnits = initialValue;
                this.SpeedInDisplayUnits = initialValue;
                this.TorqueInDisplayUnits = initialValue;
            }

            /// <summary>
            /// Resets all four slots in place, so every reference to this instance sees the reset.
            /// </summary>
            public void ResetValues(double? resetValue = null)
            {
                this.DurationSeconds = resetValue;
                this.PowerInDisplayUnits = resetValue;
                this.SpeedInDisplayUnits = resetValue;
                this.TorqueInDisplayUnits = resetValue;
            }

            /// <summary>
            /// In derived bundles, these plain-named slots hold the derived power, speed and torque
            /// values.
            /// </summary>
            public double? DurationSeconds { get; set; }
            public double? PowerInDisplayUnits { get; set; }
            public double? SpeedInDisplayUnits { get; set; }
            public double? TorqueInDisplayUnits { get; set; }
        }
    }
}
