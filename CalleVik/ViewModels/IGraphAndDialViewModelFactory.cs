using CalleVik.Commands;
using CalleVik.DomainObjects;
using CalleVik.ViewModels.Dials_and_Graph;

namespace CalleVik.ViewModels
{
    /// <summary>
    /// Factory for creating sub-Controls of IDynaMainViewModel
    /// - constructs Ctor params and creates new instance of the required Control
    /// </summary>
    public interface IGraphAndDialViewModelFactory
    {
        /// <summary>
        /// Both data sets feed the scale selector so the scales can cover current and comparison
        /// data.
        /// </summary>
        IDisplayScalesSelector GetDisplayScaleViewModel(
            INJFCommandBuilder commandBuilder,
            TestDataDisplayObjects currentTestDataDisplayObjects,
            TestDataDisplayObjects alternativeTestDataDisplayObjects,
            clsUnit units);

        /// <summary>
        /// The graph reads its axis ranges from the supplied display scale view model.
        /// </summary>
        IGraphViewModelAll GetGraphViewModel(
            IDisplayScaleViewModel displayScaleViewModel,
            TestDataDisplayObjects currentTestDataDisplayObjects,
            TestDataDisplayObjects alternativeTestDataDisplayObjects);

        /// <summary>
        /// The item string picks which quantity the dial shows, and live data drives its needle.
        /// </summary>
        IDialViewModelAll GetDialViewModel(string itemString, IDisplayScaleViewModel displayScaleViewModel, ILiveDataSource liveDataSource);
    }
}
