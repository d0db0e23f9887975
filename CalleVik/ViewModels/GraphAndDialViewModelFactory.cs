/*
 * Builds the view models for scale selection, graphs and dials, and links each to its data
 * sources. The scale selector wraps a new DisplayScaleViewModel built from the command builder and
 * both data sets, and the selector is given the units. The graph view model takes an existing
 * scale view model and reads current and comparison data through adapters. The dial view model
 * pairs a scale adapter with a live-data adapter, both chosen by a dial name.
 */
using System;
using CalleVik.Commands;
using CalleVik.DomainObjects;
using CalleVik.ViewModels.Dials_and_Graph;

namespace CalleVik.ViewModels
{
    public class DisplayScaleViewModelScaleChangedEventArgs : EventArgs { } // not event data EventArgs types

    public class GraphAndDialViewModelFactory : IGraphAndDialViewModelFactory
    {
        #region IGraphAndDialViewModelFactory Members

        /// <summary>
        /// Each call builds a new DisplayScaleViewModel, so selectors from separate calls share no
        /// scale state.
        /// </summary>
        public IDisplayScalesSelector GetDisplayScaleViewModel(INJFCommandBuilder commandBuilder, TestDataDisplayObjects currentTestDataDisplayObjects, TestDataDisplayObjects alternativeTestDataDisplayObjects, clsUnit units)
        {
            return new DisplayScalesSelector(new DisplayScaleViewModel(commandBuilder, currentTestDataDisplayObjects, alternativeTestDataDisplayObjects), units);
        }

        public IGraphViewModelAll GetGraphViewModel(IDisplayScaleViewModel displayScaleViewModel, TestDataDisplayObjects currentTestDataDisplayObjects, TestDataDisplayObjects alternativeTestDataDisplayObjects)
        {
            // Data shows the current test data and CompareData the alternative set. Both use the
            // same generic adapter type, so the graph reads them the same way.
            return new GraphViewModel(displayScaleViewModel)
                       {
                           Data = new GraphViewModelTestDataDisplayObjectsAdapter<TestDataDisplayObjects>(currentTestDataDisplayObjects),
                           CompareData = new GraphViewModelTestDataDisplayObjectsAdapter<TestDataDisplayObjects>(alternativeTestDataDisplayObjects)
                       };
        }

        public IDialViewModelAll GetDialViewModel(string itemString, IDisplayScaleViewModel displayScaleViewModel, ILiveDataSource currentTestDataDisplayObjects)
        {
            // Both adapters start null and each case assigns both of them, so DialViewModel always
            // receives a matching pair for one quantity.
            IDialViewModelDisplayScaleViewModelAdapter dialDisplayScaleViewModel = null;
            IDialViewModelTestDataDisplayObjectsAdapter dialViewModelTestData = null;

            // Matching is exact and case-sensitive. For example, "power" or a null name falls to
            // the default case and throws.
            switch (itemString)
            {
                case "Power":
                    dialDisplayScaleViewModel = new PowerDialViewModelDisplayScaleViewModelAdapter(displayScaleViewModel);
                    dialViewModelTestData = new PowerDialViewModelTestDataDisplayObjectsAdapter(currentTestDataDisplayObjects);
                    break;
                case "Speed":
                    dialDisplayScaleViewModel = new SpeedDialViewModelDisplayScaleViewModelAdapter(displayScaleViewModel);
                    dialViewModelTestData = new SpeedDialViewModelTestDataDisplayObjectsAdapter(currentTestDataDisplayObjects);
                    break;
                case "Torque":
                    dialDisplayScaleViewModel = new TorqueDialViewModelDisplayScaleViewModelAdapter(displayScaleViewModel);
                    dialViewModelTestData = new TorqueDialViewModelTestDataDisplayObjectsAdapter(currentTestDataDisplayObjects);
                    break;
                default:
                    // An unknown name throws here, so no dial is created without a scale or data.
                    throw new NotImplementedException();
            }

            // The same live data source is passed to whichever data adapter was chosen; only the
            // adapter types differ between Power, Speed and Torque.
            return new DialViewModel(dialDisplayScaleViewModel, dialViewModelTestData);
        }

        #endregion
    }
}
