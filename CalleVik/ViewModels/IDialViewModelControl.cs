using System.Drawing;

namespace CalleVik.ViewModels
{
    /// <summary>
    /// Control methods for IDialViewModel
    /// </summary>
    public interface IDialViewModelControl
    {
        // The tolerance in display units for speed to be considered static
        double VarianceInDisplayUnits { get; set; }

        // Sets the provided scale value
        // scale value is in fundamental units
        void SetScaleValueInFundamentalUnits(double value);

        // Clears the control's state
        void ClearState();

        // Units conversion factor
        double? UnitsConversion { get; set; }

        // True if derived units are shown on the outer dial
        bool ShowDerivedOnOuter { get; }

        // True if an inner dial is to be displayed
        bool ShowInner { get; set; }

        // The needle colour
        Color NeedleColour { get; set; }

        // The dials title
        string Title { get; set; }

        // The units for which speed is to be displayed
        string UnitDescription { get; set; }
    }
}
