/*
 * Joins IGraphViewModel and IGraphViewModelControl into one interface, so a single reference to a
 * graph view model reaches both sets of members.
 */
using System.Drawing;

namespace CalleVik.ViewModels
{
    /// <summary>
    /// All the interfaces of GraphViewModel in one.
    /// </summary>
    public interface IGraphViewModelAll : IGraphViewModel, IGraphViewModelControl
    {
        /// <summary>
        /// Each redeclared property has both get and set, and through this interface it hides any
        /// same-named member of the two base interfaces.
        /// </summary>
        new bool IsTimeMode { get; set; }
        new bool CompareDataSeries { get; set; }
        new string PowerDescription { get; set; }
        new string PowerUnitDescription { get; set; }
        new string SpeedDescription { get; set; }
        new string SpeedUnitDescription { get; set; }
        new string TorqueDescription { get; set; }
        new string TorqueUnitDescription { get; set; }
        new Color PowerColour { get; set; }
        new Color TorqueColour { get; set; }
        new bool IsDerivedUnitMain { get; set; }
        new bool IsVirtualData { get; set; }
    }
}
