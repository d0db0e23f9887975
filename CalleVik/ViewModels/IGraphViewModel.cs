using System.Drawing;

namespace CalleVik.ViewModels
{
    /// <summary>
    /// Exposes state for a graph
    /// This interface is suitable for binding to a view
    /// </summary>
    /// <remarks>
    /// IGraphViewModel exposese events that indicate that changes have occurred to its state
    /// Views can listen for these events and update their display accordingly
    /// Since this is not tightly bound MVVM, the views can listen for events on the 
    /// ViewModel or Model, or avoid events altogether and poll the ViewModel for state change. 
    /// All are valid Views in the MVVM pattern
    /// </remarks>
    public interface IGraphViewModel
    {
        // True if time in on abscise
        // False if speed is on the abscise
        bool IsTimeMode { get; }

        // True if comparing data series
        bool CompareDataSeries { get; }

        // The current values for speed, power data changed
        // Event sent whenever a new value for current speed / power is available
        event GraphViewValuesChanged ValuesChanged;

        // The scale of the graph changed
        event GraphViewScaleChanged ScaleChanged;

        // The configuration of the graph changed
        event GraphViewConfigurationChanged ConfigurationChanged;

        /**************** GRAPH STATE ********************/


        // The current maximum displayable time
        // <value> seconds </value>
        int DisplayDurationSeconds { get; }

        // The maximum value on the time scale (as displayed, in display units). Only valid if IsTimeMode returns true
        double TimeMaxValueInDisplayUnits { get; }

        // The minimum value on the time scale (as displayed, in display units). Only valid if IsTimeMode returns true
        double TimeMinValueInDisplayUnits { get; }

        // The major increment of the time scale (as displayed, in display units). Only valid if IsTimeMode returns true
        double TimeMajorValueInDisplayUnits { get; }

        // The minor increment of the time scale (as displayed, in display units). Only valid if IsTimeMode returns true
        double TimeMinorValueInDisplayUnits { get; }

        // The maximum value on the power scale (as displayed, in display units). Only valid if IsTimeMode returns false
        double PowerMaxValueInDisplayUnits { get; }

        // The minimum on the power scale (as displayed, in display units). Only valid if IsTimeMode returns false
        double PowerMinValueInDisplayUnits { get; }

        // The major increment of the power scale (as displayed, in display units). Only valid if IsTimeMode returns false
        double PowerMajorValueInDisplayUnits { get; }

        // The minor increment of the power scale (as displayed, in display units). Only valid if IsTimeMode returns false
        double PowerMinorValueInDisplayUnits { get; }


        // The maximum value on the speed scale (as displayed, in display units). Only valid if IsTimeMode returns false
        double SpeedMaxValueInDisplayUnits { get; }

        // The minimum value on the speed scale (as displayed, in display units). Only valid if IsTimeMode returns false
        double SpeedMinValueInDisplayUnits { get; }

        // The major increment of the speed scale (as displayed, in display units). Only valid if IsTimeMode returns false
        double SpeedMajorValueInDisplayUnits { get; }

        // The minor increment of the speed scale (as displayed, in display units). Only valid if IsTimeMode returns false
        double SpeedMinorValueInDisplayUnits { get; }


        // The maximum value on the Torque scale (as displayed, in display units). Only valid if IsTimeMode returns false
        double TorqueMaxValueInDisplayUnits { get; }

        // The minimum value on the Torque scale (as displayed, in display units). Only valid if IsTimeMode returns false
        double TorqueMinValueInDisplayUnits { get; }

        // The major increment of the Torque scale (as displayed, in display units). Only valid if IsTimeMode returns false
        double TorqueMajorValueInDisplayUnits { get; }

        // The minor increment of the Torque scale (as displayed, in display units). Only valid if IsTimeMode returns false
        double TorqueMinorValueInDisplayUnits { get; }


        // Titles on the Y axis for power
        string PowerAxisLabel { get; }
        
        // Description of display units for Power
        string PowerDescription { get; }

        // The display units for Power axis
        string PowerUnitDescription { get; }


        // Titles on the Y axis for Speed
        string SpeedAxisLabel { get; }

        // Description of display units for Speed
        string SpeedDescription { get; }

        // The display units for Speed axis
        string SpeedUnitDescription { get; }
        

        // Titles on the Y axis for Torque
        string TorqueAxisLabel { get; }

        // Description  of display units for Torque
        string TorqueDescription { get; }

        // The display units for Torque axis
        string TorqueUnitDescription { get; }


        // The display units for the time axis
        string TimeUnitDescription { get; }


        /******* Chart appearance *******/

        // The colour of the chart
        Color BackgroundColour { get; }

        // The colour of the frosted effect of the chart
        // See main application setup
        Color FaceColour { get; }

        // The edge colour of graph chart
        Color EdgeColour { get; }

        // The colour of the chart's grid
        Color GridColour { get; }


        // The Power plot colour for the current test
        Color PowerColour { get; }

        // The Power plot colour for the virtual test
        Color PowerVirtualColour { get; }

        // The Power plot colour for the compare test
        Color PowerCompareColour { get; }

        // The Torque plot colour for the current test
        Color TorqueColour { get; }

        // The Torque plot colour for the compare test
        Color TorqueCompareColour { get; }
        
        // The Torque plot colour for the virtual test
        Color TorqueVirtualColour { get; }


        // The padding of the X axis
        int XChartPadding { get; }

        // The padding of the Y axis
        int YChartPadding { get; }

        // The corner of the chart on the X axis
        int XChartTopCorner { get; }

        // The corner of the chart on the Y axis
        int YChartTopCorner { get; }


        // The Label text (on the charts' right axis) font size
        int LabelFontSize { get; }

        // The axis' text (text in the tick and axis title) font size
        int AxisFontSize { get; }

        // The axis line width (for the chart's borders as well as the ticks on the chart)
        int AxisWidth { get; }

        // The offset (distance of the axis drawn from the right border of the chart) to the 2nd Y axis
        int ThirdAxisOffset { get; }

        // Retrieves state of IsVirtualData
        bool IsVirtualData { get; }
        
        // Retreives state of IsDerivedUnitMain
        bool IsDerivedUnitMain { get; }

        /// <summary>
        /// Sentinel written into the plot arrays where no sample exists.
        /// </summary>
        double NoValue { get; set; }

        /******* COnveniences to support graphing to third axis *******/

        #region Convenience references to support Chart3rdParty 
        double[] TimeInDisplayUnits { get; }
        /// <summary>
        /// These arrays line up index for index with TimeInDisplayUnits; gaps hold NoValue.
        /// </summary>
        double[] PowerInDisplayUnits { get; }
        double[] SpeedInDisplayUnits { get; }
        double[] TorqueInDisplayUnits { get; }

        /// <summary>
        /// Comparison series, indexed by TimeCompareInDisplayUnits; used when CompareDataSeries is
        /// true.
        /// </summary>
        double[] TimeCompareInDisplayUnits { get; }
        double[] PowerCompareInDisplayUnits { get; }
        double[] SpeedCompareInDisplayUnits { get; }
        double[] TorqueCompareInDisplayUnits { get; }
        #endregion
        /******* END COnveniences tos *******/
    }
}
