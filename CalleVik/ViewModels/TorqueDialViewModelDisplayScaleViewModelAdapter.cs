/*
 * Exposes a display-scale view model's torque range and scale-change notifications through the
 * dial adapter interface, so a dial reads generic outer and inner limits while this class picks
 * the torque-specific values.
 */
namespace CalleVik.ViewModels
{
    public class TorqueDialViewModelDisplayScaleViewModelAdapter : IDialViewModelDisplayScaleViewModelAdapter
    {
        private IDisplayScaleViewModel _displayScaleViewModel;

        public TorqueDialViewModelDisplayScaleViewModelAdapter(IDisplayScaleViewModel displayScaleViewModel)
        {
            _displayScaleViewModel = displayScaleViewModel;
            // Subscribing in the constructor means every scale change on the source is forwarded
            // from construction onward.
            _displayScaleViewModel.ScaleChanged += WhenScaleChanged;
        }


        private void WhenScaleChanged(object sender, DisplayScaleViewModelScaleChangedEventArgs e)
        {
            // The source's event args are passed on unchanged, but listeners see this adapter as
            // the sender.
            OnScaleChanged(e);
        }

        private void OnScaleChanged(DisplayScaleViewModelScaleChangedEventArgs e)
        {
            // With no subscribers the event is null, and invoking it would throw a
            // NullReferenceException.
            if (ScaleChanged != null)
            {
                ScaleChanged(this, e);
            }
        }

        public event DisplayScaleViewModelScaleChangedEventHandler ScaleChanged;

        public bool IsDerivedUnitMain
        {
            get { return _displayScaleViewModel.IsDerivedUnitMain; }
        }

        public double OuterDialMinValueInDisplayUnits
        {
            get { return _displayScaleViewModel.OuterDialTorqueMinValueInDisplayUnits; }
        }

        public double OuterDialMaxValueInDisplayUnits
        {
            get { return _displayScaleViewModel.OuterDialTorqueMaxValueInDisplayUnits; }
        }

        /// <summary>
        /// Warn and error limits are nullable and a null from the source is passed through as is.
        /// </summary>
        public double? OuterDialWarnValueInDisplayUnits
        {
            get { return _displayScaleViewModel.OuterDialTorqueWarnValueInDisplayUnits; }
        }

        public double? OuterDialErrorValueInDisplayUnits
        {
            get { return _displayScaleViewModel.OuterDialTorqueErrorValueInDisplayUnits; }
        }

        /// <summary>
        /// Unlike the outer dial, the inner dial limits may be null.
        /// </summary>
        public double? InnerDialMinValueInDisplayUnits
        {
            get { return _displayScaleViewModel.InnerDialTorqueMinValueInDisplayUnits; }
        }

        public double? InnerDialMaxValueInDisplayUnits
        {
            get { return _displayScaleViewModel.InnerDialTorqueMaxValueInDisplayUnits; }
        }
    }
}
