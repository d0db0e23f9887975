/*
 * Loads, edits and saves dynamometer tests through a test repository, and keeps a current test and
 * a compare test on screen with their display adapters, data series, scale selector, graph and
 * three dials. Commands are built by BuildCommand, and their enabled state is asked of the
 * repository when QueryCanExecuteAll runs. Changes to the unit, the test type, the desired or
 * active tractor mode and the current test all go through UpdateModes and OnTestChanged, which
 * raise property names with a "CurrentTest" or "AlternateTest" prefix. Measured values enter
 * through the Add*Value methods and go into either an open batch or a series, and into the dials'
 * live value. A second graph, made on the first print request, mirrors the screen graph's settings
 * for the report.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using CalleVik.Commands;
using CalleVik.DomainCollections;
using CalleVik.DomainObjects;
using CalleVik.Utils;
using CalleVik.ViewModels.Dials_and_Graph;
using DynaTest.DataAccess;
using DynaTest.DataAccess.RepositoriesImpl;
using DynaTest.DataAccessObjects;

namespace CalleVik.ViewModels
{
    /// <summary>
    /// The main form's view model: joins the saved tests of the repository, the current and
    /// alternate test with their display adapters and data, the scale selector, the graph and the
    /// dials, and the commands that drive them.
    /// </summary>
    public class DynaMainViewModel : IDynaMainViewModel
    {
        /// <summary>
        /// The computed names raised with the "CurrentTest" or "AlternateTest" prefix whenever a
        /// test, the unit or the derived flag changes.
        /// </summary>
        private static readonly string[] ComputedNames = new[] { "EngineRatedSpeed", "PTORatedSpeed", "HighIdlePower", "HighIdleSpeed", "PTOSpeedPower", "PTOSpeedPowerSpeed", "RatedPower", "RatedPowerSpeed", "RatedTorque", "RatedTorqueSpeed", "MaxPower", "MaxPowerSpeed", "MaxTorque", "MaxTorqueSpeed" }
            .Select(n => n + "InDisplayUnitsRoundedDisplay")
            .Concat(new[] { "HasEnginePTORatedSpeedRatio", "EnginePTORatedSpeedRatio", "HasEnginePTORatedTorqueRatio", "EnginePTORatedTorqueRatio", "EnginePTOLossPercent" }).ToArray();

        private readonly IStringResource _stringResource;
        private readonly ISimpleLog _logger;
        private readonly ManufacturerCollection _manufacturers;
        private readonly ITestRepository _testRepository;
        /// <summary>
        /// This one builder makes every command through BuildCommand and later asks them all for
        /// their enabled state in QueryCanExecuteAll.
        /// </summary>
        private readonly INJFCommandBuilder _commandBuilder = new CYREVOCommandBuilder();
        private readonly GraphAndDialViewModelFactory _factory = new GraphAndDialViewModelFactory();
        /// <summary>
        /// This is the single unit object given to both data objects, both display adapters and the
        /// scale selector, so they all read the same instance; UnitChanged only listens to its
        /// "Unit" property.
        /// </summary>
        private readonly clsUnit _unit = new clsUnit();
        private readonly clsTestType _testType = new clsTestType();
        /// <summary>
        /// This is the mode the user asked for. UpdateModes copies it to the active mode only when
        /// the test is a tractor test and the current test has an engine to PTO speed ratio.
        /// </summary>
        private readonly clsTractorTestMode _tractorTestModeDesired = new clsTractorTestMode();
        /// <summary>
        /// This is the mode actually in force. IsDerivedUnitMain, RatioOnly and
        /// DisplayModesSelectedIndex all read this field, not the desired one.
        /// </summary>
        private readonly clsTractorTestMode _tractorTestModeActive = new clsTractorTestMode();
        /// <summary>
        /// The field is readonly and loading only calls Update on it, so the same object stays in
        /// place. That keeps the PropertyChanged subscription, the data objects and the adapters
        /// pointing at whatever test is loaded.
        /// </summary>
        private readonly TestDO _currentTest = new TestDO();
        private readonly TestDO _alternateTest = new TestDO();
        private readonly TestDisplayAdapter _currentDisplay;
        private readonly TestDisplayAdapter _alternateDisplay;
        private readonly TestDataDisplayObjects _currentData;
        private readonly TestDataDisplayObjects _alternateData;
        /// <summary>
        /// The selector throws KeyNotFoundException if it has no scale table entry for the current
        /// mode and unit pair, so every mode UpdateModes sets must have an entry.
        /// </summary>
        private readonly IDisplayScalesSelector _scales;
        private readonly IGraphViewModelAll _graph;
        /// <summary>
        /// Stays null until GetPrintViewModel first runs, then the same graph is reused for every
        /// report.
        /// </summary>
        private IGraphViewModelAll _printGraph;
        private readonly IDialViewModelAll _powerDial;
        private readonly IDialViewModelAll _speedDial;
        private readonly IDialViewModelAll _torqueDial;
        /// <summary>
        /// The rows of an open batch, [0] for the current test and [1] for the compare test; null
        /// while no batch is open.
        /// </summary>
        private readonly List<TestDataDO>[] _batches = new List<TestDataDO>[2];
        /// <summary>
        /// Handed unchanged to every navigation query of the repository, both for moving between
        /// tests and for enabling the move commands.
        /// </summary>
        private List<int> _filterToTestIds;

        /// <summary>
        /// Order matters here: the data objects and adapters must exist before the factory calls,
        /// the commands before QueryCanExecuteAll can be used, and the event handlers before the
        /// first test type and mode are set.
        /// </summary>
        public DynaMainViewModel(DatabaseLocation dbLocation, ManufacturerCollection manufacturers, IStringResource stringResource, ISimpleLog logger)
        {
            _stringResource = stringResource;
            _logger = logger;
            _manufacturers = manufacturers;
            _testRepository = new TestRepository(dbLocation);
            // The culture starts as the UI culture and only changes through LanguageSetCommand.
            CurrentCulture = CultureInfo.CurrentUICulture;
            // Created empty so that SetDisplayModes can fill it in place; the binding then keeps
            // this one list for the life of the view model.
            DisplayModes = new BindingList<TaggedItem>();

            // Both data objects share _unit, so a unit change reaches the current and the compare
            // series alike.
            _currentData = new TestDataDisplayObjects { Test = _currentTest, Unit = _unit };
            _alternateData = new TestDataDisplayObjects { Test = _alternateTest, Unit = _unit };
            _currentDisplay = new TestDisplayAdapter(_currentTest, _unit, false);
            _alternateDisplay = new TestDisplayAdapter(_alternateTest, _unit, false);

            // The scale selector comes first because the graph and all three dials are built on
            // its DisplayScaleVM.
            _scales = _factory.GetDisplayScaleViewModel(_commandBuilder, _currentData, _alternateData, _unit);
            _graph = _factory.GetGraphViewModel(_scales.DisplayScaleVM, _currentData, _alternateData);
            // The dials get only the current test's data; the compare data reaches the graph and
            // the scales, not the dials.
            _powerDial = _factory.GetDialViewModel("Power", _scales.DisplayScaleVM, _currentData);
            _speedDial = _factory.GetDialViewModel("Speed", _scales.DisplayScaleVM, _currentData);
            _torqueDial = _factory.GetDialViewModel("Torque", _scales.DisplayScaleVM, _currentData);

            // A new test keeps every value; only the id goes, so the next save makes a new record.
            NewTestCommand = BuildCommand("NewTest", d => CurrentTestTestId = null, () => CurrentTestTestId.HasValue);
            // Enabled only when the current test has an id and unsaved changes, as HasChanges
            // reports them.
            SaveTestCommand = BuildCommand("SaveTest", d => SaveTest(), () => CurrentTestTestId.HasValue && HasChanges);
            // With a loaded test this is enabled when a test lies before it under the same filter;
            // with no id it is enabled when the filter finds any first test at all. NavigateToLast
            // mirrors this with the next test.
            NavigateToFirstTestCommand = BuildCommand("NavigateToFirstTest",
                d => LoadCurrentTest(_testRepository.GetFirstTest(RatioOnly, RatioOnly, FilterToTestIds)),
                () => CurrentTestTestId.HasValue ? _testRepository.HasPreviousTest(CurrentTestTestId.Value, RatioOnly, RatioOnly, FilterToTestIds) : _testRepository.GetFirstTest(RatioOnly, RatioOnly, FilterToTestIds) != null);
            NavigateToLastTestCommand = BuildCommand("NavigateToLastTest",
                d => LoadCurrentTest(_testRepository.GetLastTest(RatioOnly, RatioOnly, FilterToTestIds)),
                () => CurrentTestTestId.HasValue ? _testRepository.HasNextTest(CurrentTestTestId.Value, RatioOnly, RatioOnly, FilterToTestIds) : _testRepository.GetLastTest(RatioOnly, RatioOnly, FilterToTestIds) != null);
            // Previous and Next are both enabled only while the current test has an id and the
            // repository finds a neighbour under RatioOnly and FilterToTestIds.
            NavigateToPreviousTestCommand = BuildCommand("NavigateToPreviousTest",
                d => LoadCurrentTest(_testRepository.GetPreviousTest(CurrentTestTestId.GetValueOrDefault(), RatioOnly, RatioOnly, FilterToTestIds)),
                () => CurrentTestTestId.HasValue && _testRepository.HasPreviousTest(CurrentTestTestId.Value, RatioOnly, RatioOnly, FilterToTestIds));
            NavigateToNextTestCommand = BuildCommand("NavigateToNextTest",
                d => LoadCurrentTest(_testRepository.GetNextTest(CurrentTestTestId.GetValueOrDefault(), RatioOnly, RatioOnly, FilterToTestIds)),
                () => CurrentTestTestId.HasValue && _testRepository.HasNextTest(CurrentTestTestId.Value, RatioOnly, RatioOnly, FilterToTestIds));
            // The data is the test id, as the test list hands it over.
            NavigateToTestCommand = BuildCommand("NavigateToTest", d => LoadCurrentTest(_testRepository.GetTest(Convert.ToInt32(d))), () => true);
            // Each test type command is enabled only when it would change the type, so the command
            // for the type already chosen is greyed out.
            TestTypeEngineSetCommand = BuildCommand("TestTypeEngineSet", d => _testType.TestType = CalleVik.DomainObjects.TestType.Engine, () => !_testType.IsEngineTestType());
            TestTypeTractorSetCommand = BuildCommand("TestTypeTractorSet", d => _testType.TestType = CalleVik.DomainObjects.TestType.Tractor, () => !_testType.IsTractorTestType());
            // Engine mode can only be asked for on a tractor test whose current record holds the
            // speed ratio the engine figures are derived from.
            TractorTestEngineModeSetCommand = BuildCommand("TractorTestEngineModeSet", d => _tractorTestModeDesired.TractorTestMode = TractorTestMode.TractorEngine, () => _testType.IsTractorTestType() && CurrentTestHasEnginePTORatedSpeedRatio);
            TractorTestPTOModeSetCommand = BuildCommand("TractorTestPTOModeSet", d => _tractorTestModeDesired.TractorTestMode = TractorTestMode.TractorPTO, () => _testType.IsTractorTestType());
            // The data is the language tag of the menu item, e.g. "fr".
            LanguageSetCommand = BuildCommand("LanguageSet", d => SetLanguage(d as string), () => true);
            // The data is the window in seconds (the graph's TimeScale); 0 sizes it to the test.
            GraphTimeScaleSetCommand = BuildCommand("GraphTimeScaleSet", d => SetTimeScale(Convert.ToInt32(d)), () => true);

            // Only a change of the "Unit" property reaches UnitChanged; other property changes of
            // clsUnit are ignored here.
            _unit.PropertyChanged += (o, e) => { if (e.PropertyName == "Unit") UnitChanged(); };
            // SetDisplayModes runs before UpdateModes so the list matches the new type by the time
            // DisplayModesSelectedIndex is raised.
            _testType.TestTypeChanged += (o, e) => { SetDisplayModes(); UpdateModes(); OnPropertyChanged("TestType", "IsDisplayModesSelectable", "DisplayModesSelectedIndex"); };
            _tractorTestModeDesired.TractorTestModeChanged += (o, e) => { UpdateModes(); OnPropertyChanged("TractorTestModeDesired"); };
            // The prefixed computed names are raised for both tests with no property of their own,
            // because the rounded display strings depend on whether engine figures are shown.
            _tractorTestModeActive.TractorTestModeChanged += (o, e) => { OnPropertyChanged("TractorTestModeActive", "DisplayModesSelectedIndex"); OnTestChanged("CurrentTest", null); OnTestChanged("AlternateTest", null); };
            // Every property change of the current test reruns UpdateModes first, because the
            // ratio, gearbox mode and PTO speed decide the active mode and the scale modes.
            _currentTest.PropertyChanged += (o, e) => { UpdateModes(); OnTestChanged("CurrentTest", e.PropertyName); };
            _alternateTest.PropertyChanged += (o, e) => OnTestChanged("AlternateTest", e.PropertyName);

            // Because the handlers are wired above, these two assignments can pass through
            // SetDisplayModes and UpdateModes like any later change.
            _testType.TestType = CalleVik.DomainObjects.TestType.Tractor;
            _tractorTestModeDesired.TractorTestMode = TractorTestMode.TractorPTO;
            // Called here as well because the constructor does not change the unit, so UnitChanged
            // has not set the titles and unit texts yet.
            SetDescriptions();
        }

        /// <summary>
        /// Wraps a builder command so that its execute and can-execute events call the given
        /// delegates; the name is passed as both of the builder's string arguments.
        /// </summary>
        private INJFCommand BuildCommand(string name, Action<object> execute, Func<bool> canExecute)
        {
            INJFCommand command = _commandBuilder.BuildCYREVOCommand(name, name);
            // e.Data is whatever the invoking control supplied, such as a test id, a language tag
            // or a number of seconds; each command converts it itself.
            command.ExecuteCommand += (o, e) => execute(e.Data);
            command.CanExecuteCommand += (o, e) => e.CanExecute = canExecute();
            return command;
        }

        #region INotifyPropertyChanged, IDataErrorInfo

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// With no subscriber nothing is raised; otherwise each name gets its own PropertyChanged
        /// event, in the order given.
        /// </summary>
        private void OnPropertyChanged(params string[] propertyNames)
        {
            if (PropertyChanged != null)
            {
                foreach (string propertyName in propertyNames)
                {
                    PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
                }
            }
        }

        /// <summary>
        /// A test's own property is raised under the prefix, then every value computed from it.
        /// </summary>
        private void OnTestChanged(string prefix, string propertyName)
        {
            if (propertyName != null)
            {
                OnPropertyChanged(prefix + propertyName);
            }
            // Every one of the computed names is raised after the single property, so a change of
            // a test's own value also refreshes the rounded display values and ratios built from
            // it.
            OnPropertyChanged(ComputedNames.Select(n => prefix + n).ToArray());
        }

        /// <summary>
        /// Returning null means the object as a whole never reports an error; only the indexer
        /// below can report one.
        /// </summary>
        public string Error { get { return null; } }

        /// <summary>
        /// Engine figures of a tractor need the engine to PTO speed ratio; it is reported missing
        /// while the engine mode is wanted.
        /// </summary>
        public string this[string columnName]
        {
            get
            {
                // Only one column can report an error. For example, with the engine mode desired
                // and no ratio on the current test, "CurrentTestEnginePTORatedSpeedRatio" gets the
                // ratio-required text; every other column, or that column in any other state, gets
                // string.Empty.
                return (columnName == "CurrentTestEnginePTORatedSpeedRatio" && _tractorTestModeDesired.IsTractorEngineMode() && !CurrentTestHasEnginePTORatedSpeedRatio)
                    ? _stringResource.GetString(StringConstants.EEnginePTORatioRequired)
                    : string.Empty;
            }
        }

        #endregion

        #region Commands and test navigation

        public void QueryCanExecuteAll()
        {
            // Passes this view model to the builder so every command's CanExecuteCommand handler
            // runs again against the current state.
            _commandBuilder.QueryCanExecuteAll(this);
        }

        public INJFCommand NewTestCommand { get; private set; }
        public INJFCommand SaveTestCommand { get; private set; }
        public INJFCommand NavigateToFirstTestCommand { get; private set; }
        public INJFCommand NavigateToLastTestCommand { get; private set; }
        public INJFCommand NavigateToPreviousTestCommand { get; private set; }
        public INJFCommand NavigateToNextTestCommand { get; private set; }
        public INJFCommand NavigateToTestCommand { get; private set; }
        public INJFCommand TestTypeEngineSetCommand { get; private set; }
        public INJFCommand TestTypeTractorSetCommand { get; private set; }
        public INJFCommand TractorTestEngineModeSetCommand { get; private set; }
        public INJFCommand TractorTestPTOModeSetCommand { get; private set; }
        public INJFCommand LanguageSetCommand { get; private set; }
        public INJFCommand GraphTimeScaleSetCommand { get; private set; }

        /// <summary>
        /// The setter raises the change but does not reload the current test or refresh the command
        /// states; callers do that with QueryCanExecuteAll.
        /// </summary>
        public List<int> FilterToTestIds
        {
            get { return _filterToTestIds; }
            set { _filterToTestIds = value; OnPropertyChanged("FilterToTestIds"); }
        }

        /// <summary>
        /// While engine figures are shown, navigation only visits PTO tests that have the ratio
        /// they are derived with; otherwise every test.
        /// </summary>
        private bool? RatioOnly { get { return IsDerivedUnitMain ? true : (bool?)null; } }

        /// <summary>
        /// A test the repository does not find leaves the current test as it is.
        /// </summary>
        private void LoadCurrentTest(TestDao dao)
        {
            // On a hit the test's values are overwritten in place and accepted, so HasChanges
            // reflects edits made after the load.
            if (dao != null)
            {
                _currentTest.Update(dao);
                _currentTest.AcceptChanges();
            }
        }

        private void SaveTest()
        {
            // Logs the id before the write so that a failure in UpsertTest still leaves the
            // attempt in the log.
            _logger.LogMessage(string.Format("SaveTest {0}", CurrentTestTestId), false, true);
            // The whole current test is written as one DAO, then accepted so SaveTestCommand
            // disables until the next edit.
            _testRepository.UpsertTest(_currentTest.ToDao());
            _currentTest.AcceptChanges();
        }

        public bool HasChanges { get { return _currentTest.HasChanges; } }

        public bool AcceptChanges()
        {
            return _currentTest.AcceptChanges();
        }

        public void InvalidateCache()
        {
            _testRepository.InvalidateCache();
        }

        /// <summary>
        /// Both tests are read again from the database under the ids they have.
        /// </summary>
        public void Refresh()
        {
            // The cache is dropped first so that both reads below go to the database and not to
            // cached rows.
            _testRepository.InvalidateCache();
            if (CurrentTestTestId.HasValue)
            {
                LoadCurrentTest(_testRepository.GetTest(CurrentTestTestId.Value));
            }
            // Assigning the property to itself is not idle: the setter always reads the test again
            // and replaces the alternate test's values.
            AlternateTestTestId = AlternateTestTestId;
            // Navigation availability may change after a reload, so every command's enabled state
            // is asked again.
            QueryCanExecuteAll();
        }

        #endregion

        #region Units, test type, modes and language

        public clsUnit Unit { get { return _unit; } }

        public clsUnit.Units Units
        {
            get { return _unit.Unit; }
            set { _unit.Unit = value; }
        }

        /// <summary>
        /// Unit text changes first so the raised descriptions are current, then both tests'
        /// computed values are raised, since their display strings are in the new unit.
        /// </summary>
        private void UnitChanged()
        {
            SetDescriptions();
            OnPropertyChanged("Units", "Unit", "SpeedUnitDescription", "PowerUnitDescription", "TorqueUnitDescription");
            OnTestChanged("CurrentTest", null);
            OnTestChanged("AlternateTest", null);
        }

        public string SpeedUnitDescription { get { return _stringResource.GetString(_unit.SpeedUnitResource); } }
        public string PowerUnitDescription { get { return _stringResource.GetString(_unit.PowerUnitResource); } }
        public string TorqueUnitDescription { get { return _stringResource.GetString(_unit.TorqueUnitResource); } }

        public clsTestType TestType { get { return _testType; } }
        public clsTractorTestMode TractorTestModeDesired { get { return _tractorTestModeDesired; } }
        public clsTractorTestMode TractorTestModeActive { get { return _tractorTestModeActive; } }

        /// <summary>
        /// Engine figures are shown when a tractor is tested in the engine mode and the current
        /// test has the ratio to derive them.
        /// </summary>
        private bool IsDerivedUnitMain { get { return _tractorTestModeActive.IsTractorEngineMode(); } }

        /// <summary>
        /// The active mode follows the desired one as soon as the current test allows it; the
        /// scales, graph, dials and adapters follow the test type, the active mode and the
        /// current test's gearbox mode and PTO speed.
        /// </summary>
        private void UpdateModes()
        {
            // Derived mode needs three things at once: a tractor test, the engine mode desired,
            // and a ratio on the current test. For example, a tractor test with the engine mode
            // desired but no ratio stays in the PTO mode.
            bool isTractor = _testType.IsTractorTestType();
            bool derived = isTractor && _tractorTestModeDesired.IsTractorEngineMode() && CurrentTestHasEnginePTORatedSpeedRatio;
            // The active mode is set before anything else because IsDerivedUnitMain and RatioOnly
            // read it, and its change handler raises both tests' computed values.
            _tractorTestModeActive.TractorTestMode = derived ? TractorTestMode.TractorEngine : TractorTestMode.TractorPTO;

            GearBoxMode? gear = _currentTest.GearBoxMode;
            // An engine test always gets the Engine scales, whatever the desired mode; a tractor
            // test gets TractorEngine only when derived. The selector refreshes its lists only
            // when this value actually changes, using the speed mode still in place.
            _scales.CurrentDisplayScalesMode = !isTractor ? DisplayScalesMode.DisplayScalesMode_Engine
                : derived ? DisplayScalesMode.DisplayScalesMode_TractorEngine : DisplayScalesMode.DisplayScalesMode_TractorPto;
            // The first matching rule wins. Derived mode gives TractorEngine. A Direct gearbox
            // gives Direct. An Engine gearbox, or an engine test with no gearbox mode, gives
            // Engine. Otherwise a PTO speed of 540 gives Pto540, and any other value, including
            // null, gives Pto1000. For example, a tractor test in PTO mode with no gearbox mode
            // and 540 rpm gets Pto540.
            _scales.CurrentDisplaySpeedScalesMode = derived ? DisplaySpeedScalesMode.TractorEngine
                : gear == GearBoxMode.Direct ? DisplaySpeedScalesMode.Direct
                : gear == GearBoxMode.Engine || (gear == null && !isTractor) ? DisplaySpeedScalesMode.Engine
                : _currentTest.PTOSpeedRpm == 540 ? DisplaySpeedScalesMode.Pto540 : DisplaySpeedScalesMode.Pto1000;

            // The graph may show derived engine figures for any tractor test, but shows them as
            // the main unit only in derived mode; both adapters follow the same flag.
            _graph.IsDerivable = isTractor;
            _graph.IsDerivedUnitMain = derived;
            _currentDisplay.IsDerivedUnitMain = derived;
            _alternateDisplay.IsDerivedUnitMain = derived;
            // The dials' inner scale depends on the ratio alone and not on the chosen mode, so a
            // tractor test with a ratio shows it in PTO mode as well.
            _powerDial.ShowInner = _speedDial.ShowInner = _torqueDial.ShowInner = isTractor && CurrentTestHasEnginePTORatedSpeedRatio;
        }

        /// <summary>
        /// An engine test has one display mode, a tractor test its PTO and engine modes; the list
        /// is changed in place so that its binding keeps the same list.
        /// </summary>
        private void SetDisplayModes()
        {
            // The item texts come from the string resource each time, so calling this again after
            // a language change renames the items.
            TaggedItem[] modes = _testType.IsEngineTestType()
                ? new[] { new TaggedItem(_stringResource.GetString(StringConstants.ITestTypeEngine), CalleVik.DomainObjects.TestType.Engine) }
                : new[] { new TaggedItem(_stringResource.GetString(StringConstants.ITractorTestModePTO), TractorTestMode.TractorPTO),
                          new TaggedItem(_stringResource.GetString(StringConstants.ITractorTestModeEngine), TractorTestMode.TractorEngine) };
            // Existing positions are overwritten and missing ones appended. For example, going
            // from engine to tractor replaces item 0 and adds item 1.
            for (int i = 0; i < modes.Length; i++)
            {
                // Writing through the BindingList indexer raises a ListChanged item change, so
                // bound controls redraw the renamed item without the list being rebuilt.
                if (i < DisplayModes.Count) DisplayModes[i] = modes[i]; else DisplayModes.Add(modes[i]);
            }
            // Drops the surplus from the end. Going from tractor to engine removes the old item 1
            // and leaves one item.
            while (DisplayModes.Count > modes.Length)
            {
                DisplayModes.RemoveAt(modes.Length);
            }
        }

        public BindingList<TaggedItem> DisplayModes { get; private set; }
        /// <summary>
        /// True only for a tractor test, whose list holds two items.
        /// </summary>
        public bool IsDisplayModesSelectable { get { return DisplayModes.Count > 1; } }
        /// <summary>
        /// Index 1 is the engine item in the tractor list. An engine test is never derived, since
        /// UpdateModes needs a tractor test for that, so it always reads 0.
        /// </summary>
        public int DisplayModesSelectedIndex { get { return IsDerivedUnitMain ? 1 : 0; } }

        public CultureInfo CurrentCulture { get; private set; }

        private void SetLanguage(string language)
        {
            // A null tag becomes the empty name, which .NET treats as the invariant culture; a tag
            // .NET does not know makes the CultureInfo constructor throw CultureNotFoundException.
            CurrentCulture = new CultureInfo(language ?? string.Empty);
            // The unit object is told first so that the unit texts read by SetDescriptions are in
            // the new culture.
            _unit.ChangeCultureInfo();
            SetDescriptions();
            SetDisplayModes();
            OnPropertyChanged("CurrentCulture", "SpeedUnitDescription", "PowerUnitDescription", "TorqueUnitDescription");
        }

        /// <summary>
        /// Titles and unit texts of the graph and dials, in the current language and units.
        /// </summary>
        private void SetDescriptions()
        {
            _graph.PowerDescription = _powerDial.Title = _stringResource.GetString(StringConstants.IPower);
            _graph.SpeedDescription = _speedDial.Title = _stringResource.GetString(StringConstants.ISpeed);
            _graph.TorqueDescription = _torqueDial.Title = _stringResource.GetString(StringConstants.ITorque);
            _graph.PowerUnitDescription = _powerDial.UnitDescription = PowerUnitDescription;
            _graph.SpeedUnitDescription = _speedDial.UnitDescription = SpeedUnitDescription;
            _graph.TorqueUnitDescription = _torqueDial.UnitDescription = TorqueUnitDescription;
            // The PTO and engine speed labels put a shaft or engine word before the speed unit, so
            // the graph can tell the two speed axes apart.
            _graph.SpeedPTOUnitDescription = string.Format("{0} {1}", _stringResource.GetString("iPTOShaft"), SpeedUnitDescription);
            _graph.SpeedEngineUnitDescription = string.Format("{0} {1}", _stringResource.GetString("iEngine"), SpeedUnitDescription);
        }

        #endregion

        #region Graph, dials and scales

        public bool IsTimeMode
        {
            get { return _graph.IsTimeMode; }
            set { _graph.IsTimeMode = value; OnPropertyChanged("IsTimeMode"); }
        }

        public bool CompareTests
        {
            get { return _graph.CompareDataSeries; }
            // The scale selector and the graph both get the flag, so the scales also take the
            // compare series into account; the getter reads the graph's copy only.
            set { _scales.CompareDataSeries = _graph.CompareDataSeries = value; OnPropertyChanged("CompareTests"); }
        }

        public bool IsVirtualData
        {
            get { return _graph.IsVirtualData; }
            set { _graph.IsVirtualData = value; OnPropertyChanged("IsVirtualData"); }
        }

        public Color PowerColour
        {
            get { return _graph.PowerColour; }
            set { _graph.PowerColour = _powerDial.NeedleColour = value; OnPropertyChanged("PowerColour"); }
        }

        /// <summary>
        /// Speed has no graph colour here, so both the getter and the setter use the speed dial's
        /// needle.
        /// </summary>
        public Color SpeedColour
        {
            get { return _speedDial.NeedleColour; }
            set { _speedDial.NeedleColour = value; OnPropertyChanged("SpeedColour"); }
        }

        public Color TorqueColour
        {
            get { return _graph.TorqueColour; }
            set { _graph.TorqueColour = _torqueDial.NeedleColour = value; OnPropertyChanged("TorqueColour"); }
        }

        /// <summary>
        /// The fixed window is set before leaving the test-length window, so the scales are worked
        /// out once with the new width.
        /// </summary>
        private void SetTimeScale(int seconds)
        {
            // Only a positive value replaces the fixed width. Zero keeps the old width and
            // switches on the test-length window; a negative value keeps the old width and leaves
            // the window fixed.
            if (seconds > 0)
            {
                _scales.FixedDisplayDuration = _graph.FixedDisplayDuration = seconds;
            }
            // For example, 60 sets a 60 s width and turns auto off, while 0 turns auto on. The
            // scales and the graph always get the same flag.
            _scales.AutoDisplayDuration = _graph.AutoDisplayDuration = seconds == 0;
        }

        public IGraphViewModel GraphViewModel { get { return _graph; } }
        public IDialViewModel PowerDialViewModel { get { return _powerDial; } }
        public IDialViewModel SpeedDialViewModel { get { return _speedDial; } }
        public IDialViewModel TorqueDialViewModel { get { return _torqueDial; } }
        public IDisplayScaleViewModelCommand DisplayScaleCommands { get { return _scales.DisplayScaleCommands; } }
        public BindingList<ManufacturerDO> Manufacturers { get { return _manufacturers; } }

        public void SetPowerScaleValueInFundamentalUnits(double powerValue) { _powerDial.SetScaleValueInFundamentalUnits(powerValue); }
        public void SetSpeedScaleValueInFundamentalUnits(double powerValue) { _speedDial.SetScaleValueInFundamentalUnits(powerValue); }
        public void SetTorqueScaleValueInFundamentalUnits(double torqueValue) { _torqueDial.SetScaleValueInFundamentalUnits(torqueValue); }

        /// <summary>
        /// Adding no rows still resets the list, which makes the scales drop their chosen indexes
        /// and bounds and fit the data afresh. Dropping the live reading makes the dial adapters
        /// pass on the next one, even if it has not moved.
        /// </summary>
        public void ResetScales()
        {
            // The dials' state is cleared before the live reading is dropped and the series reset,
            // so the next value reaches dials that start from nothing.
            _powerDial.ClearState();
            _speedDial.ClearState();
            _torqueDial.ClearState();
            _currentData.SetLiveTestData(null);
            _currentData.AddRange(new TestDataDO[0]);
        }

        #endregion

        #region Current and alternate test

        /// <summary>
        /// Setting the id to null is what NewTestCommand does; the test's other values stay as they
        /// are.
        /// </summary>
        public int? CurrentTestTestId { get { return _currentTest.TestId; } set { _currentTest.TestId = value; } }
        public DateTime? CurrentTestTestStartedAt { get { return _currentTest.TestStartedAt; } set { _currentTest.TestStartedAt = value; } }
        public int? CurrentTestPTOSpeedRpm { get { return _currentTest.PTOSpeedRpm; } set { _currentTest.PTOSpeedRpm = value; } }
        public GearBoxMode? CurrentTestGearBoxMode { get { return _currentTest.GearBoxMode; } set { _currentTest.GearBoxMode = value; } }
        public int? CurrentTestEngineRatedSpeedRpm { get { return _currentTest.EngineRatedSpeedRpm; } set { _currentTest.EngineRatedSpeedRpm = value; } }
        public int? CurrentTestPTORatedSpeedRpm { get { return _currentTest.PTORatedSpeedRpm; } set { _currentTest.PTORatedSpeedRpm = value; } }
        /// <summary>
        /// This ratio's presence gates the engine mode command, the derived mode, the inner dial
        /// scales and the indexer's error.
        /// </summary>
        public bool CurrentTestHasEnginePTORatedSpeedRatio { get { return _currentTest.EnginePTORatedSpeedRatio.HasValue; } }
        public decimal? CurrentTestEnginePTORatedSpeedRatio { get { return (decimal?)_currentTest.EnginePTORatedSpeedRatio; } }
        /// <summary>
        /// Unlike its neighbours, the loss percent is read and written through the display adapter,
        /// not the test object.
        /// </summary>
        public decimal? CurrentTestEnginePTOLossPercent { get { return _currentDisplay.EnginePTOLossPercent; } set { _currentDisplay.EnginePTOLossPercent = value; } }
        public bool CurrentTestHasEnginePTORatedTorqueRatio { get { return _currentTest.EnginePTORatedTorqueRatio.HasValue; } }
        public double? CurrentTestEnginePTORatedTorqueRatio { get { return _currentTest.EnginePTORatedTorqueRatio; } }
        public double? CurrentTestHighIdlePowerkW { get { return _currentTest.HighIdlePowerkW; } set { _currentTest.HighIdlePowerkW = value; } }
        public double? CurrentTestHighIdleRpm { get { return _currentTest.HighIdleRpm; } set { _currentTest.HighIdleRpm = value; } }
        public double? CurrentTestPTOSpeedPowerkW { get { return _currentTest.PTOSpeedPowerkW; } set { _currentTest.PTOSpeedPowerkW = value; } }
        public double? CurrentTestPTOSpeedPowerRpm { get { return _currentTest.PTOSpeedPowerRpm; } set { _currentTest.PTOSpeedPowerRpm = value; } }
        public double? CurrentTestRatedPowerkW { get { return _currentTest.RatedPowerkW; } set { _currentTest.RatedPowerkW = value; } }
        public double? CurrentTestRatedPowerRpm { get { return _currentTest.RatedPowerRpm; } set { _currentTest.RatedPowerRpm = value; } }
        public double? CurrentTestRatedTorqueNm { get { return _currentTest.RatedTorqueNm; } set { _currentTest.RatedTorqueNm = value; } }
        public double? CurrentTestRatedTorqueRpm { get { return _currentTest.RatedTorqueRpm; } set { _currentTest.RatedTorqueRpm = value; } }
        public double? CurrentTestMaxPowerkW { get { return _currentTest.MaxPowerkW; } set { _currentTest.MaxPowerkW = value; } }
        public double? CurrentTestMaxPowerRpm { get { return _currentTest.MaxPowerRpm; } set { _currentTest.MaxPowerRpm = value; } }
        public double? CurrentTestMaxTorqueNm { get { return _currentTest.MaxTorqueNm; } set { _currentTest.MaxTorqueNm = value; } }
        public double? CurrentTestMaxTorqueRpm { get { return _currentTest.MaxTorqueRpm; } set { _currentTest.MaxTorqueRpm = value; } }

        public string CurrentTestEngineRatedSpeedInDisplayUnitsRoundedDisplay { get { return _currentDisplay.EngineRatedSpeedInDisplayUnitsRoundedDisplay; } }
        public string CurrentTestPTORatedSpeedInDisplayUnitsRoundedDisplay { get { return _currentDisplay.PTORatedSpeedInDisplayUnitsRoundedDisplay; } }
        public string CurrentTestHighIdlePowerInDisplayUnitsRoundedDisplay { get { return _currentDisplay.HighIdlePowerInDisplayUnitsRoundedDisplay; } }
        public string CurrentTestHighIdleSpeedInDisplayUnitsRoundedDisplay { get { return _currentDisplay.HighIdleSpeedInDisplayUnitsRoundedDisplay; } }
        public string CurrentTestPTOSpeedPowerInDisplayUnitsRoundedDisplay { get { return _currentDisplay.PTOSpeedPowerInDisplayUnitsRoundedDisplay; } }
        public string CurrentTestPTOSpeedPowerSpeedInDisplayUnitsRoundedDisplay { get { return _currentDisplay.PTOSpeedPowerSpeedInDisplayUnitsRoundedDisplay; } }
        public string CurrentTestRatedPowerInDisplayUnitsRoundedDisplay { get { return _currentDisplay.RatedPowerInDisplayUnitsRoundedDisplay; } }
        public string CurrentTestRatedPowerSpeedInDisplayUnitsRoundedDisplay { get { return _currentDisplay.RatedPowerSpeedInDisplayUnitsRoundedDisplay; } }
        public string CurrentTestRatedTorqueInDisplayUnitsRoundedDisplay { get { return _currentDisplay.RatedTorqueInDisplayUnitsRoundedDisplay; } }
        public string CurrentTestRatedTorqueSpeedInDisplayUnitsRoundedDisplay { get { return _currentDisplay.RatedTorqueSpeedInDisplayUnitsRoundedDisplay; } }
        public string CurrentTestMaxPowerInDisplayUnitsRoundedDisplay { get { return _currentDisplay.MaxPowerInDisplayUnitsRoundedDisplay; } }
        public string CurrentTestMaxPowerSpeedInDisplayUnitsRoundedDisplay { get { return _currentDisplay.MaxPowerSpeedInDisplayUnitsRoundedDisplay; } }
        public string CurrentTestMaxTorqueInDisplayUnitsRoundedDisplay { get { return _currentDisplay.MaxTorqueInDisplayUnitsRoundedDisplay; } }
        public string CurrentTestMaxTorqueSpeedInDisplayUnitsRoundedDisplay { get { return _currentDisplay.MaxTorqueSpeedInDisplayUnitsRoundedDisplay; } }

        /// <summary>
        /// Setting the id loads that saved test as the alternate one; null, or an id not found,
        /// leaves it empty.
        /// </summary>
        public int? AlternateTestTestId
        {
            get { return _alternateTest.TestId; }
            // The setter always reads from the repository, with no check for an unchanged id;
            // Refresh relies on that.
            set
            {
                TestDao dao = value.HasValue ? _testRepository.GetTest(value.Value) : null;
                // A missing test is replaced by a blank DAO rather than left as it was, so the
                // compare test empties out. The accept call that follows makes the load count as
                // unchanged.
                _alternateTest.Update(dao ?? new TestDao());
                _alternateTest.AcceptChanges();
            }
        }

        public decimal? AlternateTestEnginePTOLossPercent { get { return _alternateDisplay.EnginePTOLossPercent; } }
        public string AlternateTestEngineRatedSpeedInDisplayUnitsRoundedDisplay { get { return _alternateDisplay.EngineRatedSpeedInDisplayUnitsRoundedDisplay; } }
        public string AlternateTestPTORatedSpeedInDisplayUnitsRoundedDisplay { get { return _alternateDisplay.PTORatedSpeedInDisplayUnitsRoundedDisplay; } }
        public string AlternateTestHighIdlePowerInDisplayUnitsRoundedDisplay { get { return _alternateDisplay.HighIdlePowerInDisplayUnitsRoundedDisplay; } }
        public string AlternateTestHighIdleSpeedInDisplayUnitsRoundedDisplay { get { return _alternateDisplay.HighIdleSpeedInDisplayUnitsRoundedDisplay; } }
        public string AlternateTestPTOSpeedPowerInDisplayUnitsRoundedDisplay { get { return _alternateDisplay.PTOSpeedPowerInDisplayUnitsRoundedDisplay; } }
        public string AlternateTestPTOSpeedPowerSpeedInDisplayUnitsRoundedDisplay { get { return _alternateDisplay.PTOSpeedPowerSpeedInDisplayUnitsRoundedDisplay; } }
        public string AlternateTestRatedPowerInDisplayUnitsRoundedDisplay { get { return _alternateDisplay.RatedPowerInDisplayUnitsRoundedDisplay; } }
        public string AlternateTestRatedPowerSpeedInDisplayUnitsRoundedDisplay { get { return _alternateDisplay.RatedPowerSpeedInDisplayUnitsRoundedDisplay; } }
        public string AlternateTestRatedTorqueInDisplayUnitsRoundedDisplay { get { return _alternateDisplay.RatedTorqueInDisplayUnitsRoundedDisplay; } }
        public string AlternateTestRatedTorqueSpeedInDisplayUnitsRoundedDisplay { get { return _alternateDisplay.RatedTorqueSpeedInDisplayUnitsRoundedDisplay; } }
        public string AlternateTestMaxPowerInDisplayUnitsRoundedDisplay { get { return _alternateDisplay.MaxPowerInDisplayUnitsRoundedDisplay; } }
        public string AlternateTestMaxPowerSpeedInDisplayUnitsRoundedDisplay { get { return _alternateDisplay.MaxPowerSpeedInDisplayUnitsRoundedDisplay; } }
        public string AlternateTestMaxTorqueInDisplayUnitsRoundedDisplay { get { return _alternateDisplay.MaxTorqueInDisplayUnitsRoundedDisplay; } }
        public string AlternateTestMaxTorqueSpeedInDisplayUnitsRoundedDisplay { get { return _alternateDisplay.MaxTorqueSpeedInDisplayUnitsRoundedDisplay; } }

        #endregion

        #region Batch caching support

        /// <summary>
        /// Clears the data series of both tests and the current test's summary.
        /// </summary>
        public void ClearData()
        {
            // Both series are cleared but neither test object is touched; only the current test's
            // summary values are reset.
            _currentData.Clear();
            _alternateData.Clear();
            ClearTestSummary();
        }

        public void ClearTestSummary()
        {
            // Each chained assignment goes through the test's own setters, so each pair nulls both
            // the value and its speed.
            CurrentTestHighIdlePowerkW = CurrentTestHighIdleRpm = null;
            CurrentTestPTOSpeedPowerkW = CurrentTestPTOSpeedPowerRpm = null;
            CurrentTestRatedPowerkW = CurrentTestRatedPowerRpm = null;
            CurrentTestRatedTorqueNm = CurrentTestRatedTorqueRpm = null;
            CurrentTestMaxPowerkW = CurrentTestMaxPowerRpm = null;
            CurrentTestMaxTorqueNm = CurrentTestMaxTorqueRpm = null;
        }

        public void BeginBatchLoad(bool isCompareData)
        {
            // A new list replaces any open batch in that slot, so rows of a batch that was never
            // ended are dropped.
            _batches[isCompareData ? 1 : 0] = new List<TestDataDO>();
        }

        /// <summary>
        /// The batch's rows join the series in one go, with one list reset.
        /// </summary>
        public void EndBatchLoad(bool isCompareData)
        {
            (isCompareData ? _alternateData : _currentData).AddRange(_batches[isCompareData ? 1 : 0]);
            // Closing the slot makes later values go straight into the series again, as AddValue
            // checks the slot for null.
            _batches[isCompareData ? 1 : 0] = null;
        }

        /// <summary>
        /// The raw units pass unchanged into TestDataDO; isSaveable alone decides whether the value
        /// joins the series.
        /// </summary>
        public void AddRawValue(bool isCompareData, int? testId, int? tickCount, int? speedTenthsRpm, int? powerdaW, int? fieldExcitationRaw, bool isSaveable, bool isValidForDials)
        {
            AddValue(isCompareData, new TestDataDO(testId, tickCount, speedTenthsRpm, powerdaW, fieldExcitationRaw), isSaveable, isValidForDials);
        }

        /// <summary>
        /// As DynaGraph.AddValue, a run's first point is taken only with a tick count under 30 s:
        /// the dyno's reading from before the test's zero point has the raw tick count.
        /// </summary>
        public void AddCookedValue(bool isCompareData, int? testId, int? tickCount, double? speedRpm, double? powerkW, double? fieldExcitation, bool isStable, bool isTestRecording, bool isTestDisplayOnly, bool isValidForDials)
        {
            // Count is of the series itself. Rows held in an open batch do not count, so while a
            // batch fills an empty series every row must pass the 30 s test. For example, an empty
            // series and a tick of 45000 gives false, and a null tick gives false as well, because
            // the lifted comparison with null is false.
            bool isTickOfTheRun = (isCompareData ? _alternateData : _currentData).Count > 0 || tickCount < 30000;
            // A cooked value joins the series only while recording or showing the test and only
            // once the run has begun. It can still reach the dials either way.
            AddValue(isCompareData, new TestDataDO(testId, tickCount, speedRpm, powerkW, fieldExcitation), (isTestRecording || isTestDisplayOnly) && isTickOfTheRun, isValidForDials);
        }

        public void AddDisplayValue(bool isCompareData, int? testId, int? tickCount, double? speedDisplay, double? powerDisplay, double? fieldExcitation, bool isStable, bool isTestRecording, bool isTestDisplayOnly, bool isValidForDials)
        {
            TestDataDisplayObjects data = isCompareData ? _alternateData : _currentData;
            // The display value is converted back with the current derived flag, so the same
            // number is read as engine or PTO side depending on the active mode.
            AddValue(isCompareData, data.ToDomainObject(testId, tickCount, IsDerivedUnitMain, speedDisplay, powerDisplay, fieldExcitation), isTestRecording || isTestDisplayOnly, isValidForDials);
        }

        /// <summary>
        /// A value of the test's series goes into the open batch, or else straight into the series
        /// (graph); a value valid for the dials becomes the live value. A display value that could
        /// not be converted back (null) is dropped.
        /// </summary>
        private void AddValue(bool isCompareData, TestDataDO value, bool isSeriesValue, bool isValidForDials)
        {
            TestDataDisplayObjects data = isCompareData ? _alternateData : _currentData;
            List<TestDataDO> batch = _batches[isCompareData ? 1 : 0];
            // The locals above are read first but nothing is changed before this return, so a null
            // value leaves both the series and the live value as they were.
            if (value == null)
            {
                return;
            }
            if (isSeriesValue)
            {
                // One value can take both paths: into the series or the batch here, and into the
                // dials below.
                if (batch != null) batch.Add(value); else data.Add(value);
            }
            if (isValidForDials)
            {
                // Only dial-valid values replace the live reading; ResetScales clears it by
                // passing null.
                data.SetLiveTestData(value);
            }
        }

        #endregion

        /// <summary>
        /// The report draws on its own graph, set up for print like the screen's graph, and lists
        /// high idle from the current test's summary.
        /// </summary>
        public IPrintViewModel GetPrintViewModel()
        {
            // The print graph is built once on the screen's scale view model and data, so it draws
            // the same series without copying them.
            if (_printGraph == null)
            {
                _printGraph = _factory.GetGraphViewModel(_scales.DisplayScaleVM, _currentData, _alternateData);
                _printGraph.IsPrinting = true;
            }
            // Every setting is copied on each call, so the report follows the screen graph as it
            // stands when printed, including a changed language or mode.
            _printGraph.IsTimeMode = _graph.IsTimeMode;
            _printGraph.CompareDataSeries = _graph.CompareDataSeries;
            _printGraph.AutoDisplayDuration = _graph.AutoDisplayDuration;
            _printGraph.FixedDisplayDuration = _graph.FixedDisplayDuration;
            _printGraph.IsDerivable = _graph.IsDerivable;
            _printGraph.IsDerivedUnitMain = _graph.IsDerivedUnitMain;
            _printGraph.IsVirtualData = _graph.IsVirtualData;
            _printGraph.PowerColour = _graph.PowerColour;
            _printGraph.TorqueColour = _graph.TorqueColour;
            _printGraph.PowerDescription = _graph.PowerDescription;
            _printGraph.SpeedDescription = _graph.SpeedDescription;
            _printGraph.TorqueDescription = _graph.TorqueDescription;
            _printGraph.PowerUnitDescription = _graph.PowerUnitDescription;
            _printGraph.SpeedUnitDescription = _graph.SpeedUnitDescription;
            _printGraph.TorqueUnitDescription = _graph.TorqueUnitDescription;
            _printGraph.SpeedPTOUnitDescription = _graph.SpeedPTOUnitDescription;
            _printGraph.SpeedEngineUnitDescription = _graph.SpeedEngineUnitDescription;

            // The high idle row carries the current test's id and its high idle speed and power,
            // with no tick count and no field excitation, in the constructor order used by
            // AddCookedValue.
            return new PrintViewModel(_stringResource, _testType, _currentDisplay, _alternateDisplay, _currentData, _printGraph, false)
            {
                IsDerivedUnitMain = IsDerivedUnitMain,
                HighIdleTestDataDO = new TestDataDO(CurrentTestTestId, null, CurrentTestHighIdleRpm, CurrentTestHighIdlePowerkW, null)
            };
        }
    }
}
