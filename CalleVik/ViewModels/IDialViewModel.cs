using System.Drawing;

namespace CalleVik.ViewModels
{
    /// <summary>
    /// The ViewModel interface for a pair of radial dials
    /// Exposes state for a radial gauge dial
    /// This interface is suitable for binding to a view (two dial gauges with outer and
    /// maybe also inner dials)
    /// </summary>
    /// <remarks>
    /// by "dials" we mean a pair of radial dials differing only by the units for which they
    /// display a value, eg. Outer: Rpm Inner: kW
    /// 
    /// IDialViewModel exposes events that indicate that changes have occurred to its state
    /// Views can listen for these events and update their display accordingly
    /// Since this is not tightly bound MVVM, the views can listen for events on the 
    /// ViewModel or Model, or avoid events altogether and poll the ViewModel for state change. 
    /// All are valid Views in the MVVM pattern
    /// </remarks>
    public interface IDialViewModel
    {
        // True if an inner dial is to be displayed
        bool ShowInner { get; }
        
        // The current value of the speed (as displayed, in display units)
        double? CurrentOuterValueInDisplayUnits { get; }

        // The maximum value of the outer dial (as displayed, in display units)
        double OuterMaxValueInDisplayUnits { get; }

        // The major tick value of the outer dial (as displayed, in display units)
        double OuterMajorTickInDisplayUnits { get; }

        // The minor tick value of the outer dial (as displayed, in display units)
        double OuterMinorTickInDisplayUnits { get; }

        // The micro tick value of the outer dial (as displayed, in display units)
        double OuterMicroTickInDisplayUnits { get; }

        // The warn range of the outer dial (as displayed, in display units)
        double? OuterWarnRangeInDisplayUnits { get; }

        // The error range of the outer dial (as displayed, in display units)
        double? OuterErrorRangeInDisplayUnits { get; }

        // The maximum value of the inner dial (as displayed, in display units)
        double? InnerMaxValueInDisplayUnits { get; }

        // The major tick value of the inner dial (as displayed, in display units)
        double? InnerMajorTickInDisplayUnits { get; }

        // The minor tick value of the inner dial (as displayed, in display units)
        double? InnerMinorTickInDisplayUnits { get; }

        // The micro tick value of the inner dial (as displayed, in display units)
        double? InnerMicroTickInDisplayUnits { get; }

        // The units for which speed is to be displayed
        string UnitDescription { get; }

        // The dials title
        string Title { get; }

        // The number of decimal points to which speed is to be displayed
        int ValueDecimalPlaces { get; }

        // The false colour for the dials
        Color RingColour { get; }

        // The colour of the dial face is a frosted effect
        // (see application setup) 
        Color FaceColour { get; }

        // The false colour for the dial face background
        // The dial face background encompasses the face
        // and the inner dial
        Color BackgroundColour { get; }

        // The needle colour
        Color NeedleColour { get; }

        // The warn range colour
        Color WarnColour { get; }

        // The error range colour
        Color ErrorColour { get; }
       
        // The inner dial ticks (major mark) axis colour
        Color InnerDialAxisColour { get; }

        // The inner dial labels colour
        Color InnerDialLabelColour { get; }

        // The innerDialTicks (minor mark) tick colour
        Color InnerDialTickColour { get; }
        
        // The dial has changed current value
        event DialViewCurrentValueChanged CurrentValueChanged;

        // The dial's scale has changed
        event DialViewScaleChanged ScaleChanged;

        // The dial's configuration has changed
        event DialViewConfigurationChanged ConfigurationChanged;
    }
}
