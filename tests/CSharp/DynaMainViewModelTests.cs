using System;
using System.Collections.Generic;
using CalleVik.Commands;
using CalleVik.DomainObjects;
using CalleVik.Utils;
using CalleVik.ViewModels;
using DynaTest.DataAccess;
using Xunit;

/// <summary>
/// The main form's view model as DynaTestMain builds and drives it.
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

    private readonly List<string> _changed = new List<string>();
    private readonly DynaMainViewModel _vm;

    public DynaMainViewModelTests()
    {
        _vm = new DynaMainViewModel(new DatabaseLocation(), null, new Tags(), new NoLog());
        _vm.PropertyChanged += (o, e) => _changed.Add(e.PropertyName);
    }

    /// <summary>
    /// The built commands are shared by every builder, so they go with the view model.
    /// </summary>
    public void Dispose()
    {
        new CYREVOCommandBuilder().DisposeCYREVOCommands();
    }

    [Fact]
    public void SwitchingUnitsChangesTheUnitTextsAndTheConvertedSummary()
    {
        _vm.CurrentTestMaxPowerkW = 100;
        _vm.CurrentTestMaxTorqueNm = 400;
        Assert.Equal(new[] { "100.0", "400", "iPowerSI" }, new[] { _vm.CurrentTestMaxPowerInDisplayUnitsRoundedDisplay, _vm.CurrentTestMaxTorqueInDisplayUnitsRoundedDisplay, _vm.PowerUnitDescription });

        _changed.Clear();
        _vm.Units = clsUnit.Units.Imperial;
        Assert.Equal(new[] { "134.1", "295", "iPowerImperial", "iTorqueImperial" }, new[] { _vm.CurrentTestMaxPowerInDisplayUnitsRoundedDisplay, _vm.CurrentTestMaxTorqueInDisplayUnitsRoundedDisplay, _vm.PowerUnitDescription, _vm.TorqueUnitDescription });
        Assert.Equal("iPowerImperial", _vm.GraphViewModel.PowerUnitDescription);
        Assert.Equal("iTorqueImperial", _vm.TorqueDialViewModel.UnitDescription);
        Assert.Contains("CurrentTestMaxPowerInDisplayUnitsRoundedDisplay", _changed);
        Assert.Contains("PowerUnitDescription", _changed);
    }

    [Fact]
    public void ALiveValueReachesTheDialsOnlyWhenValidForThem()
    {
        _vm.AddCookedValue(false, null, 1000, 1500.0, 45.0, 0.0, true, false, false, true);
        Assert.Equal(45.0, _vm.PowerDialViewModel.CurrentOuterValueInDisplayUnits);
        Assert.Equal(1500.0, _vm.SpeedDialViewModel.CurrentOuterValueInDisplayUnits);

        _vm.AddCookedValue(false, null, 2000, 1800.0, 60.0, 0.0, true, true, false, false);
        Assert.Equal(45.0, _vm.PowerDialViewModel.CurrentOuterValueInDisplayUnits);
    }
}
