namespace CalleVik.ViewModels
{
    /// <summary>
    /// Raised when graph setup such as labels or colours changes, as distinct from scale or value
    /// updates.
    /// </summary>
    public delegate void GraphViewConfigurationChanged(object sender, GraphViewConfigurationChangedEventArgs e);
    public delegate void GraphViewModelTestDataDisplayObjectsAdapterDataChanged(object sender, GraphViewModelTestDataDisplayObjectsAdapterDataChangedEventArgs e);
    /// <summary>
    /// Names the three orderings the adapter exposes, matching its three Values lists, and the changes of its
    /// data after which the graph drops its cached arrays.
    /// </summary>
    public enum GraphViewModelTestDataDisplayObjectsAdapterTypeChanged { ValuesBySpeed, ValuesBySpeedInDerivedUnits, ValuesByTime, AddTestLabToDurationObjectCollection, CompareProgramTestData, TestProgramTestData };
    /// <summary>
    /// Raised when axis ranges change.
    /// </summary>
    public delegate void GraphViewScaleChanged(object sender, GraphViewScaleChangedEventArgs e);
    public delegate void GraphViewValuesChanged(object sender, GraphViewValuesChangedEventArgs e);
}
