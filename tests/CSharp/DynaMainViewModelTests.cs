/*
 * Drives DynaMainViewModel as the main form does, on its own SQLite database file per test holding
 * two saved tests. It checks navigation, saving, unit switching, the graph's time window, live
 * values and the tractor test modes. The constructor inserts both rows straight into aTest before
 * building the view model, so they are there for its first query. Every PropertyChanged name is
 * recorded in _changed for the tests to look at. Tags hands back resource tags unchanged, so
 * expected texts such as "iPowerImperial" are tag names. Dispose disposes the shared commands and
 * deletes the file.
 */
using System;
using System.Collections.Generic;
using System.IO;
using CalleVik.Commands;
using CalleVik.DomainObjects;
using CalleVik.Utils;
using CalleVik.ViewModels;
using DynaTest.DataAccess;
using Mono.Data.Sqlite;
using Xunit;

/// <summary>
/// The main form's view model as DynaTestMain builds and drives it, on a database made from the
/// shipped schema with two saved tests: 1 through the PTO with the ratios for engine figures, 2
/// direct.
/// </summary>
[Collection("CalleVik commands")]
public class DynaMainViewModelTests : IDisposable
{
    /// <summary>
    /// Hands back the tag, so a text shows which resource was asked for.
    /// </summary>
    private class Tags : IStringResource
    {
        public string GetString(string tag) { return tag; }
    }

    private class NoLog : ISimpleLog
    {
        public void LogMessage(string message, bool info = false, bool timeStamp = true) { }
    }

    /// <summary>
    /// A new database file per test instance, deleted in Dispose.
    /// </summary>
    private readonly string _dbFile = TestDatabase.Create();
    private readonly List<string> _changed = new List<string>();
    private readonly DynaMainViewModel _vm;

    public DynaMainViewModelTests()
    {
        using (var connection = new SqliteConnection("Data Source=" + _dbFile))
        {
            connection.Open();
            // Test 1 runs through the PTO: engine rated 2100 rpm against PTO rated 1000 rpm is a
            // ratio of 2.1, and a loss of 500 per 10k is 5 %. It records 95 kW at 950 rpm and 1000
            // Nm at 900 rpm.
            SaveTest(connection, "PTO", 1000, 2100, 1000, 500, 95.0, 950.0, 1000.0, 900.0);
            // Test 2 is direct, with all four PTO columns NULL.
            SaveTest(connection, "DIRECT", null, null, null, null, 60.5, 2200.0, 300.0, 1500.0);
        }
        // Reads the database at _dbFile, with resource texts from Tags and logging that does
        // nothing.
        _vm = new DynaMainViewModel(new DatabaseLocation { DBLocation = _dbFile }, null, new Tags(), new NoLog());
        _vm.PropertyChanged += (o, e) => _changed.Add(e.PropertyName);
    }

    private static void SaveTest(SqliteConnection connection, string gearBoxMode, int? ptoSpeed, int? engineRatedSpeed, int? ptoRatedSpeed, int? lossPP10k, double maxPowerkW, double maxPowerRpm, double maxTorqueNm, double maxTorqueRpm)
    {
        using (var command = connection.CreateCommand())
        {
            command.CommandText = "INSERT INTO aTest (GearBoxMode, PTOSpeed, EngineRatedSpeed, PTORatedSpeed, EnginePTOLossPP10k, MaxPowerkW, MaxPowerRPM, MaxTorqueNm, MaxTorqueRPM) " +
                "VALUES (@GearBoxMode, @PTOSpeed, @EngineRatedSpeed, @PTORatedSpeed, @Loss, @MaxPowerkW, @MaxPowerRPM, @MaxTorqueNm, @MaxTorqueRPM)";
            command.Parameters.AddWithValue("@GearBoxMode", gearBoxMode);
            // A null nullable int is boxed as null and replaced by DBNull.Value, so the column is
            // stored as SQL NULL.
            command.Parameters.AddWithValue("@PTOSpeed", (object)ptoSpeed ?? DBNull.Value);
            command.Parameters.AddWithValue("@EngineRatedSpeed", (object)engineRatedSpeed ?? DBNull.Value);
            command.Parameters.AddWithValue("@PTORatedSpeed", (object)ptoRatedSpeed ?? DBNull.Value);
            command.Parameters.AddWithValue("@Loss", (object)lossPP10k ?? DBNull.Value);
            command.Parameters.AddWithValue("@MaxPowerkW", maxPowerkW);
            command.Parameters.AddWithValue("@MaxPowerRPM", maxPowerRpm);
            command.Parameters.AddWithValue("@MaxTorqueNm", maxTorqueNm);
            command.Parameters.AddWithValue("@MaxTorqueRPM", maxTorqueRpm);
            command.ExecuteNonQuery();
        }
    }

    /// <summary>
    /// The built commands are shared by every builder, so they go with the view model.
    /// </summary>
    public void Dispose()
    {
        new CYREVOCommandBuilder().DisposeCYREVOCommands();
        File.Delete(_dbFile);
    }

    private static void Run(INJFCommand command, object data = null)
    {
        // Executes with no sender; data reaches the command through the event arguments, as an id
        // or a number of seconds.
        command.Execute(null, new ExecuteCommandEventArgs(data));
    }

    private string[] Shown()
    {
        // The id, max power and max power speed as the form shows them; Convert.ToString turns a
        // null id into "".
        return new[] { Convert.ToString(_vm.CurrentTestTestId), _vm.CurrentTestMaxPowerInDisplayUnitsRoundedDisplay, _vm.CurrentTestMaxPowerSpeedInDisplayUnitsRoundedDisplay };
    }

    [Fact]
    public void NavigationLoadsTheSavedTestsSummaryAndFollowsWhereItStands()
    {
        // Refreshes every CanExecute before reading it. At the start, first and last are enabled
        // and previous and next are not.
        _vm.QueryCanExecuteAll();
        Assert.Equal(new[] { true, false, false, true }, new[] { _vm.NavigateToFirstTestCommand.CanExecute, _vm.NavigateToPreviousTestCommand.CanExecute, _vm.NavigateToNextTestCommand.CanExecute, _vm.NavigateToLastTestCommand.CanExecute });

        Run(_vm.NavigateToLastTestCommand);
        // Test 2's summary: 60.5 kW at 2200 rpm.
        Assert.Equal(new[] { "2", "60.5", "2200" }, Shown());
        Assert.Contains("CurrentTestTestId", _changed);
        Assert.Contains("CurrentTestMaxPowerInDisplayUnitsRoundedDisplay", _changed);
        Run(_vm.NavigateToPreviousTestCommand);
        Assert.Equal(new[] { "1", "95.0", "950" }, Shown());
        // On the first test, first and previous are disabled.
        Assert.Equal(new[] { false, false, true, true }, new[] { _vm.NavigateToFirstTestCommand.CanExecute, _vm.NavigateToPreviousTestCommand.CanExecute, _vm.NavigateToNextTestCommand.CanExecute, _vm.NavigateToLastTestCommand.CanExecute });
        Run(_vm.NavigateToNextTestCommand);
        Assert.Equal("2", Shown()[0]);
        Run(_vm.NavigateToFirstTestCommand);
        Assert.Equal("1", Shown()[0]);
        // Goes to the test whose id is passed as the command data.
        Run(_vm.NavigateToTestCommand, 2);
        Assert.Equal(new[] { "2", "60.5", "2200" }, Shown());
        // Navigating alone leaves nothing to save.
        Assert.False(_vm.HasChanges);
    }

    [Fact]
    public void NewAndSaveFollowTheStateAndTheSaveReachesTheDatabase()
    {
        Run(_vm.NavigateToLastTestCommand);
        // On a saved test that has not changed, New is enabled and Save is not.
        Assert.Equal(new[] { true, false }, new[] { _vm.NewTestCommand.CanExecute, _vm.SaveTestCommand.CanExecute });

        _vm.CurrentTestMaxPowerkW = 70;
        // CanExecute changes only after a requery, so Save is enabled only from here.
        _vm.QueryCanExecuteAll();
        Assert.True(_vm.SaveTestCommand.CanExecute);
        Run(_vm.SaveTestCommand);
        Assert.False(_vm.SaveTestCommand.CanExecute);
        // Drops the cached tests, so navigating away and back reloads test 2 from the database and
        // shows the saved 70.0.
        _vm.InvalidateCache();
        Run(_vm.NavigateToFirstTestCommand);
        Run(_vm.NavigateToLastTestCommand);
        Assert.Equal(new[] { "2", "70.0", "2200" }, Shown());

        // A new test keeps the values but not the id, so there is nothing to save it over yet.
        Run(_vm.NewTestCommand);
        Assert.Equal(new[] { "", "70.0", "2200" }, Shown());
        // Both stay disabled until the new test is changed.
        Assert.Equal(new[] { false, false }, new[] { _vm.NewTestCommand.CanExecute, _vm.SaveTestCommand.CanExecute });
    }

    [Fact]
    public void SwitchingUnitsChangesTheUnitTextsAndTheConvertedSummary()
    {
        Run(_vm.NavigateToFirstTestCommand);
        // SI figures for test 1: 95.0 kW and 1000 Nm.
        Assert.Equal(new[] { "95.0", "1000", "iPowerSI" }, new[] { _vm.CurrentTestMaxPowerInDisplayUnitsRoundedDisplay, _vm.CurrentTestMaxTorqueInDisplayUnitsRoundedDisplay, _vm.PowerUnitDescription });

        _changed.Clear();
        _vm.Units = clsUnit.Units.Imperial;
        // In imperial units 95 kW shows as 127.4 (95 / 0.7457) and 1000 Nm as 738 (1000 × 0.7376,
        // rounded). The unit texts switch to the imperial tags.
        Assert.Equal(new[] { "127.4", "738", "iPowerImperial", "iTorqueImperial" }, new[] { _vm.CurrentTestMaxPowerInDisplayUnitsRoundedDisplay, _vm.CurrentTestMaxTorqueInDisplayUnitsRoundedDisplay, _vm.PowerUnitDescription, _vm.TorqueUnitDescription });
        Assert.Equal("iPowerImperial", _vm.GraphViewModel.PowerUnitDescription);
        // The graph and the torque dial follow the same switch.
        Assert.Equal("iTorqueImperial", _vm.TorqueDialViewModel.UnitDescription);
        Assert.Contains("CurrentTestMaxPowerInDisplayUnitsRoundedDisplay", _changed);
        Assert.Contains("PowerUnitDescription", _changed);
    }

    [Fact]
    public void TheTimeScaleCommandSetsTheGraphsTimeWindow()
    {
        // The graph's time window starts at 1 minute.
        Assert.Equal(1, _vm.GraphViewModel.TimeMaxValueInDisplayUnits);
        // The command takes seconds and the graph shows minutes: 600 s becomes 10.
        Run(_vm.GraphTimeScaleSetCommand, 600);
        Assert.Equal(10, _vm.GraphViewModel.TimeMaxValueInDisplayUnits);
        // 0 puts the window back to 1 minute rather than leaving it empty.
        Run(_vm.GraphTimeScaleSetCommand, 0);
        Assert.Equal(1, _vm.GraphViewModel.TimeMaxValueInDisplayUnits);
    }

    [Fact]
    public void ALiveValueReachesTheDialsOnlyWhenValidForThem()
    {
        _vm.AddCookedValue(false, null, 1000, 1500.0, 45.0, 0.0, true, false, false, true);
        // With the last flag true the reading reaches the dials.
        Assert.Equal(45.0, _vm.PowerDialViewModel.CurrentOuterValueInDisplayUnits);
        Assert.Equal(1500.0, _vm.SpeedDialViewModel.CurrentOuterValueInDisplayUnits);

        _vm.AddCookedValue(false, null, 2000, 1800.0, 60.0, 0.0, true, true, false, false);
        // This reading differs in two flags, the second true and the last false, and the power
        // dial keeps 45.
        Assert.Equal(45.0, _vm.PowerDialViewModel.CurrentOuterValueInDisplayUnits);

        // 36.3 kW is 3630 daW, although 36.3 * 100 comes out just under 3630.
        _vm.AddCookedValue(false, null, 3000, 1500.0, 36.3, 0.0, true, false, false, true);
        // Compared to 2 decimals.
        Assert.Equal(36.3, _vm.PowerDialViewModel.CurrentOuterValueInDisplayUnits.Value, 2);
    }

    [Fact]
    public void AfterAResetTheDialsShowAReadingThatHasNotMoved()
    {
        _vm.AddCookedValue(false, null, 1000, 1100.0, 45.0, 0.0, true, false, false, true);
        _vm.ResetScales();
        _vm.AddCookedValue(false, null, 2000, 1100.0, 45.0, 0.0, true, false, false, true);
        // After ResetScales a reading at the same 1100 rpm as before still shows on the speed
        // dial.
        Assert.Equal(1100.0, _vm.SpeedDialViewModel.CurrentOuterValueInDisplayUnits);
    }

    [Fact]
    public void TheEngineModeTakesEffectOnlyOnATestWithTheRatioAndShowsEngineFigures()
    {
        Run(_vm.NavigateToLastTestCommand);
        _vm.TractorTestModeDesired.TractorTestMode = TractorTestMode.TractorEngine;
        // Test 2 has no PTO ratio, so the engine mode asked for is not taken up and the PTO mode
        // stays active.
        Assert.True(_vm.TractorTestModeActive.IsTractorPTOMode());
        // The missing ratio shows as this error on the ratio property.
        Assert.Equal("eEnginePTORatioRequired", _vm["CurrentTestEnginePTORatedSpeedRatio"]);

        // 95 kW at 950 rpm on the PTO is 100 kW at 1995 rpm on the engine (loss 5 %, ratio 2.1).
        Run(_vm.NavigateToFirstTestCommand);
        Assert.True(_vm.TractorTestModeActive.IsTractorEngineMode());
        Assert.Equal(new[] { "1", "100.0", "1995" }, Shown());
        // The display mode list moves to index 1 along with the active engine mode.
        Assert.Equal(1, _vm.DisplayModesSelectedIndex);
        // The ratio error clears on a test that has the ratio.
        Assert.Equal("", _vm["CurrentTestEnginePTORatedSpeedRatio"]);
        // Test 2 has no engine figures, so there is no next test to show.
        Assert.False(_vm.NavigateToNextTestCommand.CanExecute);

        // A reading hovered on the graph is in the engine figures it shows.
        _vm.AddDisplayValue(false, null, 1000, 1995.0, 100.0, 0.0, false, false, false, true);
        // The dials take the hovered reading as given, with no second conversion.
        Assert.Equal(new double?[] { 1995.0, 100.0 }, new[] { _vm.SpeedDialViewModel.CurrentOuterValueInDisplayUnits, _vm.PowerDialViewModel.CurrentOuterValueInDisplayUnits });
    }

    [Fact]
    public void ALiveRunsTimeWindowLeavesOutTheDynosReadingFromBeforeTheStart()
    {
        _vm.IsTimeMode = true;
        // As the form hands them over at Start: the dyno's reading from before the test's zero
        // point, with the raw tick count (ms since the machine started), then the run's, for 17 s.
        _vm.AddCookedValue(false, null, 1671882, 1100.0, 0.0, 0.0, true, true, false, true);
        // 57 readings every 300 ms up to 17.1 s, all at 900 rpm and 60 kW.
        for (int tick = 300; tick <= 17100; tick += 300)
            _vm.AddCookedValue(false, null, tick, 900.0, 60.0, 45.0, true, true, false, true);
        // The window stays 0 to 1 minute: 17 s fits in it, whereas the earlier reading's 1671882
        // ms would be almost 28 minutes.
        Assert.Equal(new[] { 0.0, 1.0 }, new[] { _vm.GraphViewModel.TimeMinValueInDisplayUnits, _vm.GraphViewModel.TimeMaxValueInDisplayUnits });
    }
}
