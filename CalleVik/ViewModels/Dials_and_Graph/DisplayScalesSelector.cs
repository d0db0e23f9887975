/*
 * Holds a display scale selector's state: the current scale and speed-scale modes, which may be
 * unset, and tables that map mode keys to permitted scale bundles.
 */
using System.Collections.Generic;
using CalleVik.DomainObjects;

namespace CalleVik.ViewModels.Dials_and_Graph
{
    public partial class DisplayScalesSelector : IDisplayScalesSelector
    {
        private DisplayScalesMode? _currentDisplayScalesMode;
        private DisplaySpeedScalesMode? _currentDisplaySpeedScalesMode;
        private IDisplayScaleViewModelAll _displayScaleViewModel;
        private clsUnit _units;
        /// <summary>
        /// Keyed by a combined mode key, not a single mode.
        /// </summary>
        private Dictionary<CombinedModeKey, ScaleBundle> _permissibleScales;
        private Dictionary<DisplaySpeedScalesMode, SpeedScaleBundle> _permissibleSpeedScales;
    }
}
