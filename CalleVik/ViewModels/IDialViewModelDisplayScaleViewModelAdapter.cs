namespace CalleVik.ViewModels
{
    /// <summary>
    /// Software adapter for the display scale ViewModel
    /// - pulls values from the display scale ViewModel for binding to
    ///   IDialViewModel
    /// </summary>
    public interface IDialViewModelDisplayScaleViewModelAdapter
    {
        // A ScaleChanged event occurred, somewhere up the hierarchy
        event DisplayScaleViewModelScaleChangedEventHandler ScaleChanged;


        /* DERIVED UNITS FLIP FLOP */

        // True if derived units (SpeedRpm) are the main dial
        bool IsDerivedUnitMain { get; }


        /* OUTER DIALS */

        // The minimum displayable value for scale (as displayed, in display units) for the outer dial
        double OuterDialMinValueInDisplayUnits { get; }

        // The maximum displayable value for scale (as displayed, in display units) for the outer dial
        double OuterDialMaxValueInDisplayUnits { get; }

        // The minimum warn displayable value for scale (as displayed, in display units) for the outer dial
        double? OuterDialWarnValueInDisplayUnits { get; }

        // The minimum error displayable value for scale (as displayed, in display units) for the outer dial
        double? OuterDialErrorValueInDisplayUnits { get; }

        /* INNER DIALS */

        // The minimum displayable value for scale (as displayed, in display units) for the inner dial
        double? InnerDialMinValueInDisplayUnits { get; }

        // The maximum displayable value for scale (as displayed, in display units) for the inner dial
        double? InnerDialMaxValueInDisplayUnits { get; }
    }
}
