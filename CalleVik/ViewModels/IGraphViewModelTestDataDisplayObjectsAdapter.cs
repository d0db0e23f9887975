using CalleVik.DomainObjects;
using System.ComponentModel;
using System.Collections.Generic;

namespace CalleVik.ViewModels
{
    /// <summary>
    /// TestData based graphing capability - Adapter for TestDataDisplayObjects (TDDO)
    /// - Pulls data from TDDO
    /// - Exposes it in the format required by IGraphViewModel
    /// <remarks>
    /// Many ViewModel instances could reference a single Data instance
    /// 
    /// Though this class exposes data, it may be displayed in numerous Views
    /// </remarks>
    /// </summary>
    public interface IGraphViewModelTestDataDisplayObjectsAdapter<Tsource> where Tsource : class, IBindingList, IEnumerable<TestDataDisplayObject>, IList<TestDataDisplayObject>
    {
        // Raised when the internal data changed
        event GraphViewModelTestDataDisplayObjectsAdapterDataChanged DataChanged;

        /// <summary>
        /// The same display objects ordered by speed, which is the graph's x axis when IsTimeMode
        /// is false.
        /// </summary>
        IList<TestDataDisplayObject> ValuesBySpeed { get; }
        /// <summary>
        /// Ordered by speed in derived units, for use when IsDerivedUnitMain is true.
        /// </summary>
        IList<TestDataDisplayObject> ValuesBySpeedInDerivedUnits { get; }
        /// <summary>
        /// Ordered by time, which is the graph's x axis when IsTimeMode is true.
        /// </summary>
        IList<TestDataDisplayObject> ValuesByTime { get; }

        // The minimum time currently recorded for this test
        double? DurationSecondsMinimum { get; }

        // The maximum time currently recorded for this test
        double? DurationSecondsMaximum { get; }

        // The maximum power (displayed, in display units for the current test
        double? PowerInDisplayUnitsMaximum { get; }

        // The maximum torque (displayed, in display units for the current test
        double? TorqueInDisplayUnitsMaximum { get; }
    }
}
