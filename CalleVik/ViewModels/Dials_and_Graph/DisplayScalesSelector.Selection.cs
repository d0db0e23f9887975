/*
 * Picks which power, torque and speed scale lists the display view model may offer, based on the
 * current display scales mode, the unit held in _units and the speed scales mode. Changing either
 * mode through its setter calls updateScalesSelection. That method builds a CombinedModeKey, looks
 * up the matching bundle in _permissibleScales and the speed bundle in _permissibleSpeedScales,
 * and pushes the lists onto _displayScaleViewModel. Both modes read as defaults, TractorPto and
 * Pto1000, until they are set. The remaining properties pass through to the same view model.
 */
using System.Collections.Generic;

namespace CalleVik.ViewModels.Dials_and_Graph
{
    public partial class DisplayScalesSelector : IDisplayScalesSelector
    {
        /// <summary>
        /// Used as a dictionary key; as a struct it compares by its two property values, so two
        /// keys with the same mode and unit find the same bundle.
        /// </summary>
        public struct CombinedModeKey
        {
            public DisplayScalesMode ScalesModes { get; set; }
            public CalleVik.DomainObjects.clsUnit.Units Unit { get; set; }
        }

        public class PowerAndTorqueCombinedScale
        {
            public DisplayScale PowerGraphScale { get; set; }
            public DisplayScale TorqueGraphScale { get; set; }
            public DisplayScale PowerDialScale { get; set; }
            public DisplayScale TorqueDialScale { get; set; }
        }

        public class SpeedCombinedScale
        {
            public DisplayScale SpeedGraphScale { get; set; }
            public DisplayScale SpeedDialScale { get; set; }
        }

        public class ScaleBundle
        {
            /// <summary>
            /// The constructor starts every list empty, so a freshly created bundle hands the view
            /// model empty lists rather than null.
            /// </summary>
            public ScaleBundle()
            {
                PowerGraphScale = new List<DisplayScale>();
                PowerDialScale = new List<DisplayScale>();
                TorqueGraphScale = new List<DisplayScale>();
                TorqueDialScale = new List<DisplayScale>();
            }

            public List<DisplayScale> PowerGraphScale { get; set; }
            public List<DisplayScale> PowerDialScale { get; set; }
            public List<DisplayScale> TorqueGraphScale { get; set; }
            public List<DisplayScale> TorqueDialScale { get; set; }
        }

        public class SpeedScaleBundle
        {
            public SpeedScaleBundle()
            {
                SpeedGraphScale = new List<DisplayScale>();
                SpeedDialScale = new List<DisplayScale>();
            }

            public List<DisplayScale> SpeedGraphScale { get; set; }
            public List<DisplayScale> SpeedDialScale { get; set; }
        }

        /// <summary>
        /// Exposes the live dictionary, not a copy, so entries changed through it affect later
        /// selections.
        /// </summary>
        public Dictionary<CombinedModeKey, ScaleBundle> t_PermissibleScales
        {
            get { return _permissibleScales; }
        }

        public DisplayScalesMode CurrentDisplayScalesMode
        {
            get
            {
                // An unset mode reads as TractorPto.
                if (_currentDisplayScalesMode == null)
                {
                    return DisplayScalesMode.DisplayScalesMode_TractorPto;
                }
                else
                {
                    return _currentDisplayScalesMode.GetValueOrDefault();
                }
            }
            set
            {
                // An equal value skips the refresh; the first assignment of any value always
                // differs from null and refreshes.
                if (value != _currentDisplayScalesMode)
                {
                    _currentDisplayScalesMode = value;
                    updateScalesSelection();
                }
            }
        }

        public DisplaySpeedScalesMode CurrentDisplaySpeedScalesMode
        {
            get
            {
                if (_currentDisplaySpeedScalesMode == null)
                {
                    return DisplaySpeedScalesMode.Pto1000;
                }
                else
                {
                    return _currentDisplaySpeedScalesMode.GetValueOrDefault();
                }
            }
            set
            {
                if (value != _currentDisplaySpeedScalesMode)
                {
                    _currentDisplaySpeedScalesMode = value;
                    updateScalesSelection();
                }
            }
        }

        private void updateScalesSelection()
        {
            // Uses the raw field, so while the mode is unset IsDerivedUnitMain becomes false, even
            // though the key below uses the TractorPto default.
            if (_currentDisplayScalesMode == DisplayScalesMode.DisplayScalesMode_TractorEngine)
            {
                _displayScaleViewModel.IsDerivedUnitMain = true;
            }
            else
            {
                _displayScaleViewModel.IsDerivedUnitMain = false;
            }

            // Example: mode TractorEngine with the unit in _units gives a key whose bundle must
            // already be in _permissibleScales; a missing mode and unit pair makes the indexer
            // throw KeyNotFoundException.
            var combinedKey =
                new CombinedModeKey
                {
                    ScalesModes = this.CurrentDisplayScalesMode,
                    Unit = _units.Unit
                };

            _displayScaleViewModel.GraphPermissablePowerDisplayScales = _permissibleScales[combinedKey].PowerGraphScale;
            _displayScaleViewModel.GraphPermissableTorqueDisplayScales = _permissibleScales[combinedKey].TorqueGraphScale;
            _displayScaleViewModel.OuterDialPermissablePowerDisplayScales = _permissibleScales[combinedKey].PowerDialScale;
            _displayScaleViewModel.OuterDialPermissableTorqueDisplayScales = _permissibleScales[combinedKey].TorqueDialScale;

            // Speed lists depend only on the speed mode, not on the unit; both the power/torque
            // and speed lists are refreshed on every call, whichever mode changed.
            _displayScaleViewModel.GraphPermissableSpeedDisplayScales = _permissibleSpeedScales[CurrentDisplaySpeedScalesMode].SpeedGraphScale;
            _displayScaleViewModel.OuterDialPermissableSpeedDisplayScales = _permissibleSpeedScales[CurrentDisplaySpeedScalesMode].SpeedDialScale;
        }

        /// <summary>
        /// These properties keep no state here; they read and write the view model directly.
        /// </summary>
        public bool AutoDisplayDuration
        {
            get { return _displayScaleViewModel.AutoDisplayDuration; }
            set { _displayScaleViewModel.AutoDisplayDuration = value; }
        }
        public int FixedDisplayDuration
        {
            get { return _displayScaleViewModel.FixedDisplayDuration; }
            set { _displayScaleViewModel.FixedDisplayDuration = value; }
        }
        public bool CompareDataSeries
        {
            get { return _displayScaleViewModel.CompareDataSeries; }
            set { _displayScaleViewModel.CompareDataSeries = value; }
        }
        public IDisplayScaleViewModelCommand DisplayScaleCommands
        {
            get { return _displayScaleViewModel;}
        }

        public IDisplayScaleViewModel DisplayScaleVM
        {
            get { return _displayScaleViewModel; }
        }
    }
}
