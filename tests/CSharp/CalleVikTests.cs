/*
 * Checks the dial, graph and scale view models that GraphAndDialViewModelFactory wires together:
 * their full-scale values, live readings, scale steps and unit switches. The constructor builds
 * one scale selector over a current and a compare data object that share one unit object. It then
 * hands the selector's DisplayScaleVM to each dial and to the graph, so a change of unit, scale
 * mode or data reaches all of them. xUnit makes a new instance per test, so each test starts in
 * engine scale mode with empty data.
 */
using System;
using System.Linq;
using CalleVik.Commands;
using CalleVik.DomainObjects;
using CalleVik.ViewModels;
using CalleVik.ViewModels.Dials_and_Graph;
using Xunit;

/// <summary>
/// The dials, graph and scales as the main view model joins them through the factory.
/// </summary>
[Collection("CalleVik commands")]
public class CalleVikTests
{
    /// <summary>
    /// Shared by both data objects and the selector; setting its Unit in a test switches every dial
    /// and the graph at once.
    /// </summary>
    internal readonly clsUnit Units = new clsUnit();
    /// <summary>
    /// Current gives the dials and graph their data; Compare is the second data set that the
    /// selector and graph take.
    /// </summary>
    internal readonly TestDataDisplayObjects Current, Compare;
    internal readonly IDisplayScalesSelector Selector;
    internal readonly IDialViewModelAll Power, Speed, Torque;
    internal readonly IGraphViewModelAll Graph;

    public CalleVikTests()
    {
        Current = new TestDataDisplayObjects { Test = new TestDO(), Unit = Units };
        Compare = new TestDataDisplayObjects { Test = new TestDO(), Unit = Units };
        var factory = new GraphAndDialViewModelFactory();
        // Built first, since each dial and the graph take its DisplayScaleVM.
        Selector = factory.GetDisplayScaleViewModel(new CYREVOCommandBuilder(), Current, Compare, Units);
        // Set before the dials are made; the full-scale values the first test expects, such as 40
        // for power and 1600 for speed, are this mode's scales with no data.
        Selector.CurrentDisplayScalesMode = DisplayScalesMode.DisplayScalesMode_Engine;
        // The dial name must match exactly; "power" in lower case throws NotImplementedException.
        Power = factory.GetDialViewModel("Power", Selector.DisplayScaleVM, Current);
        Speed = factory.GetDialViewModel("Speed", Selector.DisplayScaleVM, Current);
        Torque = factory.GetDialViewModel("Torque", Selector.DisplayScaleVM, Current);
        Graph = factory.GetGraphViewModel(Selector.DisplayScaleVM, Current, Compare);
    }

    /// <summary>
    /// Seconds go in as whole milliseconds, so 1.5 s becomes 1500 and 0.0004 s becomes 0; the first
    /// and last arguments are always 1 and 0.0.
    /// </summary>
    internal static TestDataDO Reading(double seconds, double rpm, double kW)
    {
        return new TestDataDO(1, (int)(seconds * 1000), rpm, kW, 0.0);
    }

    [Fact]
    public void FactoryBuildsTheDialsAndGraphOnTheSelectedScalesAndShowsLiveValues()
    {
        // With no data the power dial runs to 40 in steps of 10.
        Assert.Equal(new[] { 40.0, 10.0 }, new[] { Power.OuterMaxValueInDisplayUnits, Power.OuterMajorTickInDisplayUnits });
        Assert.Equal(1600, Speed.OuterMaxValueInDisplayUnits);
        Assert.Equal(300, Torque.OuterMaxValueInDisplayUnits);
        Assert.Equal(new[] { 40.0, 400.0, 300.0, 1300.0 }, new[] { Graph.PowerMaxValueInDisplayUnits, Graph.TorqueMaxValueInDisplayUnits, Graph.SpeedMinValueInDisplayUnits, Graph.SpeedMaxValueInDisplayUnits });

        Current.SetLiveTestData(Reading(1, 1000, 25));
        Assert.Equal(25, Power.CurrentOuterValueInDisplayUnits);
        Assert.Equal(1000, Speed.CurrentOuterValueInDisplayUnits);
        // Torque comes from power and speed as kW * 60000 / (2π * rpm): 25 * 60000 / (2π * 1000) ≈
        // 238.7 Nm, compared to 0 decimals.
        Assert.Equal(25 * 60000 / (2 * Math.PI * 1000), Torque.CurrentOuterValueInDisplayUnits.Value, 0);
        Assert.Throws<NotImplementedException>(() => new GraphAndDialViewModelFactory().GetDialViewModel("power", Selector.DisplayScaleVM, Current));
    }

    [Fact]
    public void ScaleModesAndUnitsSwitchTheScalesAsTheTablesSay()
    {
        // Imperial units change the torque scales from 400 on the graph and 300 on the dial to 240
        // and 200.
        Units.Unit = clsUnit.Units.Imperial;
        Assert.Equal(240, Graph.TorqueMaxValueInDisplayUnits);
        Assert.Equal(200, Torque.OuterMaxValueInDisplayUnits);

        // The Pto540 speed mode gives the graph 200 to 700 and the dial 800.
        Selector.CurrentDisplaySpeedScalesMode = DisplaySpeedScalesMode.Pto540;
        Assert.Equal(new[] { 200.0, 700.0, 800.0 }, new[] { Graph.SpeedMinValueInDisplayUnits, Graph.SpeedMaxValueInDisplayUnits, Speed.OuterMaxValueInDisplayUnits });

        Assert.False(Selector.DisplayScaleVM.IsDerivedUnitMain);
        // Only the tractor engine mode makes the derived unit the main one.
        Selector.CurrentDisplayScalesMode = DisplayScalesMode.DisplayScalesMode_TractorEngine;
        Assert.True(Selector.DisplayScaleVM.IsDerivedUnitMain);
    }

    [Fact]
    public void ScalesRiseToTheFirstThatFitsTheDataAndManualStepsStayAboveIt()
    {
        // 100 kW does not fit the 40 kW scale, so the scales rise to the first step that holds it:
        // 160 on the graph and 200 on the dial.
        Current.Add(Reading(1, 1000, 100));
        Assert.Equal(160, Graph.PowerMaxValueInDisplayUnits);
        Assert.Equal(200, Power.OuterMaxValueInDisplayUnits);

        var commands = Selector.DisplayScaleCommands;
        // One manual step up from 160 gives 240.
        commands.ScaleUpCommand.Execute(this, new ExecuteCommandEventArgs());
        Assert.Equal(240, Graph.PowerMaxValueInDisplayUnits);
        commands.ScaleDownCommand.Execute(this, new ExecuteCommandEventArgs());
        // Back at 160, the lowest step that holds 100 kW, scale down can no longer execute.
        Assert.False(commands.ScaleDownCommand.CanExecute);
        commands.ScaleDownCommand.Execute(this, new ExecuteCommandEventArgs());
        // A further scale down is ignored and leaves 160.
        Assert.Equal(160, Graph.PowerMaxValueInDisplayUnits);
    }

    [Fact]
    public void GraphTakesLiveValuesBySpeedAndByTime()
    {
        // A PTO test, so that the derived bounds are set and a reading inside them changes no scale.
        Current.Test = new TestDO { GearBoxMode = GearBoxMode.PTO, EngineRatedSpeedRpm = 2100, PTORatedSpeedRpm = 1000 };
        Current.Add(Reading(10, 800, 30));
        Current.Add(Reading(30, 1000, 38));
        Assert.Equal(new[] { 800.0, 1000.0 }, Graph.SpeedInDisplayUnits);
        // Inside every bound: only the adapter's data change clears the graph's arrays.
        Current.Add(Reading(20, 900, 34));
        // The arrays come out in speed order, not in the order the readings were added, with each
        // power kept beside its speed: 800/30, 900/34, 1000/38.
        Assert.Equal(new[] { 800.0, 900.0, 1000.0 }, Graph.SpeedInDisplayUnits);
        Assert.Equal(new[] { 30.0, 34.0, 38.0 }, Graph.PowerInDisplayUnits);

        Graph.IsTimeMode = true;
        // Time mode starts with a window of 0 to 1 minute.
        Assert.Equal(new[] { 0.0, 1.0 }, new[] { Graph.TimeMinValueInDisplayUnits, Graph.TimeMaxValueInDisplayUnits });
        // The first reading lies on the window's edge and is left out as NoValue.
        Assert.Equal(new[] { Graph.NoValue, 10 / 60.0, 20 / 60.0 }, Graph.TimeInDisplayUnits);
        Current.Add(Reading(25, 950, 36));
        // 25 s comes to 15/60 and falls between the other two.
        Assert.Equal(new[] { Graph.NoValue, 10 / 60.0, 15 / 60.0, 20 / 60.0 }, Graph.TimeInDisplayUnits);
    }

    [Fact]
    public void TractorIsValidatedAndEditCancelRestoresIt()
    {
        var tractor = new TractorDO { Make = "Fendt", Model = "716", EngineRatedSpeedRpm = 2100 };
        // A valid property gives an empty error text; 2100 rpm is in range.
        Assert.Equal("", tractor["EngineRatedSpeedRpm"]);
        // Marks the new object's values as saved, so HasChanges starts false.
        tractor.AcknowledgeChanges();

        tractor.BeginEdit();
        tractor.Model = "";
        tractor.EngineRatedSpeedRpm = 999;
        Assert.Equal(TractorDO.EVALUEREQUIRED, tractor["Model"]);
        Assert.Equal(TractorDO.EOUTOFRANGE, tractor["EngineRatedSpeedRpm"]);
        // CancelEdit restores the values from BeginEdit, clears their errors and leaves HasChanges
        // false.
        tractor.CancelEdit();

        Assert.Equal("716", tractor.Model);
        Assert.Equal(2100, tractor.EngineRatedSpeedRpm);
        Assert.Equal("", tractor["Model"]);
        Assert.False(tractor.HasChanges);
    }

    [Fact]
    public void TestDisplayAdapterAnnouncesTheDisplayStringsOfAChangedTestAndUnit()
    {
        var test = new TestDO();
        var adapter = new TestDisplayAdapter(test, Units, false);
        var changed = new System.Collections.Generic.List<string>();
        adapter.PropertyChanged += (sender, e) => changed.Add(e.PropertyName);
        // A change to the test itself reaches the adapter's listeners as its display string
        // changing.
        test.MaxPowerkW = 70;
        Assert.Contains("MaxPowerInDisplayUnitsRoundedDisplay", changed);
        changed.Clear();
        // So does a change of the unit object shared with the view models.
        Units.Unit = clsUnit.Units.Imperial;
        Assert.Contains("MaxPowerInDisplayUnitsRoundedDisplay", changed);
    }
}
