using System.Drawing;
using System.ComponentModel;


namespace CalleVik.ViewModels
{
    /// <summary>
    /// Control methods for IGraphViewModel
    /// </summary>
    public interface IGraphViewModelControl
    {
        /// <summary>
        /// Set while rendering for print, so the view model can switch to print output.
        /// </summary>
        bool IsPrinting { get; set; }

        // Set/Get True if time in on abscise
        // False if speed is on the abscise
        bool IsTimeMode { get; set; }

        // Set/Get True if automatic duration calculation is required
        // True = use data in test summary to calculate display duration
        // False = use FixedDisplayDuration
        bool AutoDisplayDuration { get; set; }

        // Set/Get Duration of fixed display duration
        int FixedDisplayDuration { get; set; }

        // Set/Get True if comparing data series
        bool CompareDataSeries { get; set; }

        // Set/Get Description of display units for Power
        string PowerDescription { get; set; }
        
        // Set/Get The display units for Power axis
        string PowerUnitDescription { get; set; }
        
        // Set/Get Description of display units for Speed
        string SpeedDescription { get; set; }
        
        // Set/Get The display units for Speed axis
        string SpeedUnitDescription { get; set; }

        /* Best we store both types of speed, powerDisplay depending on the test - AP13033030003 */
        // Description of display units for Speed PTO
        string SpeedPTOUnitDescription { get; set; }

        // Description of display units for Speed Engine
        string SpeedEngineUnitDescription { get; set; }
       
        // Set/Get Description  of display units for Torque
        string TorqueDescription { get; set; }

        // Set/Get The display units for Torque axis
        string TorqueUnitDescription { get; set; }

        // Sets the colour of the Power  plot and dials
        Color PowerColour { get; set; }

        // Sets the colour of the Torque plot and dials
        Color TorqueColour { get; set; }

        // Set/Get True if derived units (SpeedRpm) are the main dial
        bool IsDerivedUnitMain { get; set; }

        // Sets Is graph derivable 
        bool IsDerivable { get; set; }

        // Sets state of IsVirtualData
        bool IsVirtualData { get; set; }

        /* Some core elements for data management - make sense not to create and destory many instances */

        // GraphViewModelTestDataDisplayObjectsAdapter that holds the current test the ViewModel is displaying
        IGraphViewModelTestDataDisplayObjectsAdapter<TestDataDisplayObjects> Data { get; set; }

        //GraphViewModelTestDataDisplayObjectsAdapter that holds the comparison data
        IGraphViewModelTestDataDisplayObjectsAdapter<TestDataDisplayObjects> CompareData { get; set; }
    }
}
