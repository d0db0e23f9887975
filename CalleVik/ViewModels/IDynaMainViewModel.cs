using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Globalization;
using System.Drawing;
using CalleVik.Commands;
using CalleVik.DomainObjects;

namespace CalleVik.ViewModels
{
    /// <summary>
    /// Interface for main view of app
    /// - Model of CalleVikMain
    /// - ViewModel: glue to every display, in the main app view, which is not part of sub-Controls
    /// </summary>
    public interface IDynaMainViewModel : INotifyPropertyChanged, IDataErrorInfo
    {
        /// <summary>
        /// Asks every command to re-evaluate whether it can run, so enabled buttons follow state.
        /// </summary>
        void QueryCanExecuteAll();

        //new test (register the current involved parties for a new test - everything stays
        // as it is, but a new RecentTest is created at the back end)
        INJFCommand NewTestCommand { get; }

        //save test (Writes a test in a series of tests)
        INJFCommand SaveTestCommand { get; }
           
        //find in history - restricts navigation to the listed saved tests
        List<int> FilterToTestIds { get; set; }
        
        //navigate to first
        INJFCommand NavigateToFirstTestCommand { get; }

        //navigate to last
        INJFCommand NavigateToLastTestCommand { get; }

        //navigate to previous
        INJFCommand NavigateToPreviousTestCommand { get; }

        //navigate to next
        INJFCommand NavigateToNextTestCommand { get; }

        //navigate to a specified TestId
        INJFCommand NavigateToTestCommand { get; }

        //What units are being displayed
        clsUnit Unit { get; }
        /// <summary>
        /// Setting this changes the unit system, which every display unit string and value follows.
        /// </summary>
        clsUnit.Units Units { get; set; }

        //test type (Engine or Tractor)- telemetry accumulates data according to this
        clsTestType TestType { get; }
        /// <summary>
        /// Both commands switch the same test type; only one is in effect at a time.
        /// </summary>
        INJFCommand TestTypeEngineSetCommand { get; }
        INJFCommand TestTypeTractorSetCommand { get; }

        //Tractor test mode requested by on dialog in UI
        clsTractorTestMode TractorTestModeDesired { get; }
        /// <summary>
        /// These set the desired mode; the active mode is exposed separately and may lag behind it.
        /// </summary>
        INJFCommand TractorTestEngineModeSetCommand { get; }
        INJFCommand TractorTestPTOModeSetCommand { get; }
        
        //Tractor test mode active
        clsTractorTestMode TractorTestModeActive { get; }

        //Display mode (set of dials to display in)
        BindingList<TaggedItem> DisplayModes { get; }
        /// <summary>
        /// When false, the display mode list is shown but cannot be changed.
        /// </summary>
        bool IsDisplayModesSelectable { get; }
        int DisplayModesSelectedIndex { get; }
        
        //when things have changed
        bool HasChanges { get; }
        /// <summary>
        /// Returns whether pending changes were accepted; callers should check the result.
        /// </summary>
        bool AcceptChanges();
        
        //which is the independent variable for graphing (and other stuff) - time or speed?
        bool IsTimeMode { get; set; }
        
        //if you are comparing different tests
        bool CompareTests { get; set; }

        //displayed units of speed
        string SpeedUnitDescription { get; }

        //displayed units of power
        string PowerUnitDescription { get; }

        //displayed units of Torque
        string TorqueUnitDescription { get; }

        #region The CurrentTest Properties
        // Set/Get the currently select Test (shows saved tests, when the user selects one from the tests list)
        int? CurrentTestTestId { get; set; }
        /// <summary>
        /// All current test fields are nullable: null means not recorded for this test.
        /// </summary>
        DateTime? CurrentTestTestStartedAt { get; set; }

        int? CurrentTestPTOSpeedRpm { get; set; }
        GearBoxMode? CurrentTestGearBoxMode { get; set; }
        int? CurrentTestEngineRatedSpeedRpm { get; set; }
        int? CurrentTestPTORatedSpeedRpm { get; set; }
        /// <summary>
        /// Guard for the ratio below; read the ratio only when this is true, otherwise it may be
        /// null.
        /// </summary>
        bool CurrentTestHasEnginePTORatedSpeedRatio { get; }
        decimal? CurrentTestEnginePTORatedSpeedRatio { get; }
        /// <summary>
        /// Stored as a percentage, so 5 means 5 percent, not 0.05.
        /// </summary>
        decimal? CurrentTestEnginePTOLossPercent { get; set; }
        
        /// <summary>
        /// Guard for the torque ratio below; it may be null when this is false.
        /// </summary>
        bool CurrentTestHasEnginePTORatedTorqueRatio { get; }
        double? CurrentTestEnginePTORatedTorqueRatio { get; }

        /// <summary>
        /// Each result pairs a value with the speed at which it occurred, in fundamental units (kW,
        /// Nm, rpm).
        /// </summary>
        double? CurrentTestHighIdlePowerkW { get; set; }
        double? CurrentTestHighIdleRpm { get; set; }

        double? CurrentTestPTOSpeedPowerkW { get; set; }
        double? CurrentTestPTOSpeedPowerRpm { get; set; }
        double? CurrentTestRatedPowerkW { get; set; }
        double? CurrentTestRatedPowerRpm { get; set; }
        double? CurrentTestRatedTorqueNm { get; set; }
        double? CurrentTestRatedTorqueRpm { get; set; }
        double? CurrentTestMaxPowerkW { get; set; }
        double? CurrentTestMaxPowerRpm { get; set; }
        double? CurrentTestMaxTorqueNm { get; set; }
        double? CurrentTestMaxTorqueRpm { get; set; }

        #region Computed Properties
        /// <summary>
        /// Read-only strings built from the fields above, converted to display units and rounded.
        /// </summary>
        string CurrentTestEngineRatedSpeedInDisplayUnitsRoundedDisplay { get; }
        string CurrentTestPTORatedSpeedInDisplayUnitsRoundedDisplay { get; }
        string CurrentTestHighIdlePowerInDisplayUnitsRoundedDisplay { get; }
        string CurrentTestHighIdleSpeedInDisplayUnitsRoundedDisplay { get; }
        string CurrentTestPTOSpeedPowerInDisplayUnitsRoundedDisplay { get; }
        string CurrentTestPTOSpeedPowerSpeedInDisplayUnitsRoundedDisplay { get; }
        string CurrentTestRatedPowerInDisplayUnitsRoundedDisplay { get; }
        string CurrentTestRatedPowerSpeedInDisplayUnitsRoundedDisplay { get; }
        string CurrentTestRatedTorqueInDisplayUnitsRoundedDisplay { get; }
        string CurrentTestRatedTorqueSpeedInDisplayUnitsRoundedDisplay { get; }
        string CurrentTestMaxPowerInDisplayUnitsRoundedDisplay { get; }
        string CurrentTestMaxPowerSpeedInDisplayUnitsRoundedDisplay { get; }
        string CurrentTestMaxTorqueInDisplayUnitsRoundedDisplay { get; }
        string CurrentTestMaxTorqueSpeedInDisplayUnitsRoundedDisplay { get; }
        #endregion
        #endregion

        #region The AlternateTest Properties
        // Set/Get the AlternateTest Tests (shows saved tests, when the user selects one from the tests list)
        int? AlternateTestTestId { get; set; }
        
        /// <summary>
        /// Read-only for the alternate test; only its test id is settable.
        /// </summary>
        decimal? AlternateTestEnginePTOLossPercent { get; }

        #region Computed Properties
        /// <summary>
        /// Same formatted set as the current test, for side-by-side comparison.
        /// </summary>
        string AlternateTestEngineRatedSpeedInDisplayUnitsRoundedDisplay { get; }
        string AlternateTestPTORatedSpeedInDisplayUnitsRoundedDisplay { get; }
        string AlternateTestHighIdlePowerInDisplayUnitsRoundedDisplay { get; }
        string AlternateTestHighIdleSpeedInDisplayUnitsRoundedDisplay { get; }
        string AlternateTestPTOSpeedPowerInDisplayUnitsRoundedDisplay { get; }
        string AlternateTestPTOSpeedPowerSpeedInDisplayUnitsRoundedDisplay { get; }
        string AlternateTestRatedPowerInDisplayUnitsRoundedDisplay { get; }
        string AlternateTestRatedPowerSpeedInDisplayUnitsRoundedDisplay { get; }
        string AlternateTestRatedTorqueInDisplayUnitsRoundedDisplay { get; }
        string AlternateTestRatedTorqueSpeedInDisplayUnitsRoundedDisplay { get; }
        string AlternateTestMaxPowerInDisplayUnitsRoundedDisplay { get; }
        string AlternateTestMaxPowerSpeedInDisplayUnitsRoundedDisplay { get; }
        string AlternateTestMaxTorqueInDisplayUnitsRoundedDisplay { get; }
        string AlternateTestMaxTorqueSpeedInDisplayUnitsRoundedDisplay { get; }
        #endregion
        #endregion

        //Language
        INJFCommand LanguageSetCommand { get; }
        /// <summary>
        /// Culture used for number formatting and string lookup after a language change.
        /// </summary>
        CultureInfo CurrentCulture { get; }

        #region from the Graph bit
        // Set/Get the colour of the Power  plot and dials
        Color PowerColour { set; get; }

        // Set/Get the colour of the Speed plot and dials
        Color SpeedColour { set; get; }

        // Set/Get the colour of the Torque plot and dials
        Color TorqueColour { set; get; }

        // The command that scales the time scale
        INJFCommand GraphTimeScaleSetCommand { get; }

        #region ViewModel Destinations
        // The graph's view model
        IGraphViewModel GraphViewModel { get; }

        // The power dial's view model
        IDialViewModel PowerDialViewModel { get; }

        // The speed dial's view model
        IDialViewModel SpeedDialViewModel { get; }

        // The torque dial's view model
        IDialViewModel TorqueDialViewModel { get; }
        #endregion
        #endregion

        #region A semantic refresh
        // Refreshes all Display Objects, while preserving CurrentTestTestId
        void Refresh();
        #endregion

        // Sub Model for handling scale commands
        IDisplayScaleViewModelCommand DisplayScaleCommands { get; }

        // Manufacturers binding list
        BindingList<ManufacturerDO> Manufacturers { get; }

        #region Scales and virtual data
        /// <summary>
        /// Takes its argument in fundamental units, not display units; the parameter name does not
        /// imply power.
        /// </summary>
        void SetPowerScaleValueInFundamentalUnits(double powerValue);
        void SetSpeedScaleValueInFundamentalUnits(double powerValue);
        void SetTorqueScaleValueInFundamentalUnits(double torqueValue);

        /// <summary>
        /// Returns all dials and graph axes to their default scales.
        /// </summary>
        void ResetScales();

        /// <summary>
        /// When true, the graph draws data in the virtual plot colours.
        /// </summary>
        bool IsVirtualData { get; set; }

        #endregion

        /******* BATCH CACHING SUPPORT *******/
        #region Batch caching support
        void ClearData();
        /// <summary>
        /// Clears only the summary values; loaded data series are kept.
        /// </summary>
        void ClearTestSummary();
        void InvalidateCache();

        /// <summary>
        /// Every BeginBatchLoad must be matched by EndBatchLoad with the same isCompareData flag.
        /// </summary>
        void BeginBatchLoad(bool isCompareData);
        /// <summary>
        /// Raw integer units: speed is in tenths of rpm, so 15000 means 1500 rpm; power is in
        /// decawatts, so 4500 means 45 kW.
        /// </summary>
        void AddRawValue(
                bool isCompareData,
                int? testId,
                int? tickCount,
                int? speedTenthsRpm,
                int? powerdaW,
                int? fieldExcitationRaw,
                bool isSaveable,
                bool isValidForDials);
        /// <summary>
        /// Values already converted to rpm and kW.
        /// </summary>
        void AddCookedValue(
                bool isCompareData,
                int? testId,
                int? tickCount,
                double? speedRpm,
                double? powerkW,
                double? fieldExcitation,
                bool isStable,
                bool isTestRecording,
                bool isTestDisplayOnly,
                bool isValidForDials);
        /// <summary>
        /// Values already in the current display units.
        /// </summary>
        void AddDisplayValue(
                bool isCompareData,
                int? testId,
                int? tickCount,
                double? speedDisplay,
                double? powerDisplay,
                double? fieldExcitation,
                bool isStable,
                bool isTestRecording,
                bool isTestDisplayOnly,
                bool isValidForDials);
        /// <summary>
        /// Ends the batch for the given series; pair it with the matching BeginBatchLoad.
        /// </summary>
        void EndBatchLoad(bool isCompareData);
        #endregion

        /******* PRINTING SUPPORT *******/

        IPrintViewModel GetPrintViewModel();        
    }
}
