namespace CalleVik.ViewModels
{
    /// <summary>
    /// Software adapter for TestDataDisplayObjects
    ///   - pulls data from TestDataDisplayObjects
    ///   - exposes it in the format required by IDialViewModel
    /// <remarks>
    /// Many ViewModel instances could reference a single Data instance
    /// 
    /// Though this class exposes data, it may be displayed in numerous Views
    /// </remarks>
    /// </summary>
    public interface IDialViewModelTestDataDisplayObjectsAdapter
    {
        // Raised when the internal data changed
        event DialViewModelTestDataDisplayObjectsAdapterDataChangedEventHandler DataChanged;

        // The current value of scale (as displayed, in display units) being displayed in the outer dial (usually the main test data)
        double? ValueInDisplayUnits { get; }

        // Optional - The current value of scale (as displayed, in display units) in the inner dial (usually the main test derived test data)
        double? DerivedValueInDisplayUnits { get; }
    }
}
