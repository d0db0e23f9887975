using System.Collections.Generic;
using CalleVik.DomainObjects;

namespace CalleVik.ViewModels
{
    /// <summary>
    /// Provides a view model to generate a printout at the end of a test
    /// </summary>
    public interface IPrintViewModel
    {
        /// <summary>
        /// Was the alternate configuration tested? True if so.
        /// </summary>
        bool Switched { get; }

        /// <summary>
        /// Provides units of measure that influences the opening layout and other data of the printout. 
        /// </summary>
        clsUnit Unit { get; }

        /// <summary>
        /// Description of the results
        /// </summary>
        string ResultsDescription { get; }

        /// <summary>
        /// Power unit enumerator displayed as a string
        /// </summary>
        string PowerUnitDescription { get;  }

        /// <summary>
        /// Speed unit enumerator displayed as a string
        /// </summary>
        string SpeedUnitDescription { get; }

        /// <summary>
        /// Torque unit enumerator displayed as a string
        /// </summary>
        string TorqueUnitDescription { get; }

        /// <summary>
        /// Rounded to the nearest integer. The engine's power at high idle
        /// </summary>
        decimal? CurrentTestHighIdlePowerInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest interger. The speed of the engine that generated the high idle power.
        /// </summary>
        decimal? CurrentTestHighIdleSpeedInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to nearest integer. The power of the engine at PTO speed.
        /// </summary>
        decimal? CurrentTestPTOSpeedPowerInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to nearest integer. The speed of the engine at PTO speed.
        /// </summary>
        decimal? CurrentTestPTOSpeedPowerSpeedInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. The power of the rated power.
        /// </summary>
        decimal? CurrentTestRatedPowerInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. The speed of the engine that generated the rated power.
        /// </summary>
        decimal? CurrentTestRatedPowerSpeedInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. The torque of the rated torque.
        /// </summary>
        decimal? CurrentTestRatedTorqueInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. The speed of the engine that generated the rated torque.
        /// </summary>
        decimal? CurrentTestRatedTorqueSpeedInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. The power of the maximum power
        /// </summary>
        decimal? CurrentTestMaxPowerInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. The speed of the engine that generated the maximum power.
        /// </summary>
        decimal? CurrentTestMaxPowerSpeedInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. The torque of the maximum torque
        /// </summary>
        decimal? CurrentTestMaxTorqueInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. The speed of the engine that generated the maximum torque.
        /// </summary>
        decimal? CurrentTestMaxTorqueSpeedInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. The power of the engine at  high idle
        /// </summary>
        decimal? AlternateTestHighIdlePowerInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. The speed of the engine at high idle
        /// </summary>
        decimal? AlternateTestHighIdleSpeedInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. Power of the engine (or shaft) at PTO speed.
        /// </summary>
        decimal? AlternateTestPTOSpeedPowerInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. Speed of the engine (or the shaft) at PTO speed.
        /// </summary>
        decimal? AlternateTestPTOSpeedPowerSpeedInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest interger. Power of rated power
        /// </summary>
        decimal? AlternateTestRatedPowerInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. Speed of the engine that generated rated power
        /// </summary>
        decimal? AlternateTestRatedPowerSpeedInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. Torque of rated torque
        /// </summary>
        decimal? AlternateTestRatedTorqueInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. Speed of the engine that generated rated torque
        /// </summary>
        decimal? AlternateTestRatedTorqueSpeedInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. Power of maximum power
        /// </summary>
        decimal? AlternateTestMaxPowerInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. Speed of the engine that generated the maximum power
        /// </summary>
        decimal? AlternateTestMaxPowerSpeedInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. Torque of maximum torque
        /// </summary>
        decimal? AlternateTestMaxTorqueInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. Speed of the engine that made the maximum torque.
        /// </summary>
        decimal? AlternateTestMaxTorqueSpeedInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. Speed of the engine (in tractor mode) that corresponds to 100% on the PTO
        /// </summary>
        decimal? CurrentTestPTORatedSpeedInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. Speed of the engine (in tractor mode) that is set to 100% on the engine scale
        /// </summary>
        decimal? CurrentTestEngineRatedSpeedInDisplayUnitsRounded { get; }

        /// <summary>
        /// Percent loss of PTO relative to the engine, as a percentage.
        /// </summary>
        decimal? CurrentTestEnginePTOLossPercent { get; }

        /// <summary>
        /// Rounded to the nearest integer. Speed of the engine (in tractor mode) that corresponds to the 100% on the PTO
        /// </summary>
        decimal? AlternateTestPTORatedSpeedInDisplayUnitsRounded { get; }

        /// <summary>
        /// Rounded to the nearest integer. Speed of the engine (in tractor mode) that is corresponds to 100% on the engine dial.
        /// </summary>
        decimal? AlternateTestEngineRatedSpeedInDisplayUnitsRounded { get; }

        /// <summary>
        /// The percent loss of power at the PTO relative to the engine.
        /// </summary>
        decimal? AlternateTestEnginePTOLossPercent { get; }

        /// <summary>
        /// Table of dial and graph values in the current unit system that should be printed. 
        /// </summary>
        /// <param name="rpmStep">Determines the step size between printed speeds.</param>
        /// <param name="programSteps">The RPM values that are currently programmed.</param>
        List<PrintDisplayData> GetDisplayData(int rpmStep, List<double?> programSteps);

        /// <summary>
        /// Graph to be printed.
        /// </summary>
        IGraphViewModel GraphViewModel { get; }

    }
}
