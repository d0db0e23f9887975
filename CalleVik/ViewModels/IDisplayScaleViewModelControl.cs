using System.Collections.Generic;

namespace CalleVik.ViewModels
{
    // DisplayScaleViewModel Controller methods
    public interface IDisplayScaleViewModelControl
    {
        // Set/Get True if derived units (SpeedRpm) are the main dial
        bool IsDerivedUnitMain { get; set; }

        // Set/Get True if automatic duration calculation is required
        // True = use data in test summary to calculate display duration
        // False = use FixedDisplayDuration
        bool AutoDisplayDuration { get; set; }

        // Set/Get Duration of fixed display duration
        int FixedDisplayDuration { get; set; }

        // Set/Get True if comparing against a different dataset 
        // than the main dataset
        bool CompareDataSeries { get; set; }

        // Set/Get Permissable Power Display Scales
        List<DisplayScale> GraphPermissablePowerDisplayScales { get; set; }

        // Set/Get Permissable Speed Display Scales
        List<DisplayScale> GraphPermissableSpeedDisplayScales { get; set; }

        // Set/Get Permissable Torque Display Scales
        List<DisplayScale> GraphPermissableTorqueDisplayScales { get; set; }

        // Set/Get Permissable Power Display Scales
        List<DisplayScale> OuterDialPermissablePowerDisplayScales { get; set; }

        // Set/Get Permissable Speed Display Scales
        List<DisplayScale> OuterDialPermissableSpeedDisplayScales { get; set; }

        // Set/Get Permissable Torque Display Scales
        List<DisplayScale> OuterDialPermissableTorqueDisplayScales { get; set; }
    }
}
