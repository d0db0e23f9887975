
/*
 * Presents the speed limits and the derived-unit flag of a shared display scale view model through
 * the dial's scale-adapter interface, so a DialViewModel can show speed. The constructor
 * subscribes to the scale model, and each scale change is re-raised from this adapter with the
 * same args. Every limit getter reads the scale model's speed property on each call, with nothing
 * cached.
 */
namespace CalleVik.ViewModels
{
    public class SpeedDialViewModelDisplayScaleViewModelAdapter : IDialViewModelDisplayScaleViewModelAdapter
    {
        private IDisplayScaleViewModel _displayScaleViewModel;

        public SpeedDialViewModelDisplayScaleViewModelAdapter(IDisplayScaleViewModel displayScaleViewModel)
        {
            _displayScaleViewModel = displayScaleViewModel;
            // From here the scale model's event list holds a reference to this adapter.
            _displayScaleViewModel.ScaleChanged += WhenScaleChanged;
        }

        private void WhenScaleChanged(object sender, DisplayScaleViewModelScaleChangedEventArgs e)
        {
            OnScaleChanged(e);
        }

        private void OnScaleChanged(DisplayScaleViewModelScaleChangedEventArgs e)
        {
            if (ScaleChanged != null)
            {
                // The sender becomes this adapter, while the args object is passed on unchanged.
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
            get { return _displayScaleViewModel.OuterDialSpeedMinValueInDisplayUnits; }
        }

        public double OuterDialMaxValueInDisplayUnits
        {
            get { return _displayScaleViewModel.OuterDialSpeedMaxValueInDisplayUnits; }
        }

        public double? OuterDialWarnValueInDisplayUnits
        {
            get { return _displayScaleViewModel.OuterDialSpeedWarnValueInDisplayUnits; }
        }

        public double? OuterDialErrorValueInDisplayUnits
        {
            get { return _displayScaleViewModel.OuterDialSpeedErrorValueInDisplayUnits; }
        }

        public double? InnerDialMinValueInDisplayUnits
        {
            get { return _displayScaleViewModel.InnerDialSpeedMinValueInDisplayUnits; }
        }

        public double? InnerDialMaxValueInDisplayUnits
        {
            get { return _displayScaleViewModel.InnerDialSpeedMaxValueInDisplayUnits; }
        }
    }
}
