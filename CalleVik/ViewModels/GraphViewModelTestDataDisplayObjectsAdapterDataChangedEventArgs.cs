/*
 * Event data for the graph adapter's DataChanged event: which view changed and whether it was
 * reset. The adapter passes true when caches were discarded and false for incremental additions.
 */
using System;

namespace CalleVik.ViewModels
{
    public class GraphViewModelTestDataDisplayObjectsAdapterDataChangedEventArgs : EventArgs
    {
        public GraphViewModelTestDataDisplayObjectsAdapterDataChangedEventArgs(GraphViewModelTestDataDisplayObjectsAdapterTypeChanged dataTypeChanged, bool isReset)
        {
            this.DataTypeChanged = dataTypeChanged;
            this.IsReset = isReset;
        }

        public GraphViewModelTestDataDisplayObjectsAdapterTypeChanged DataTypeChanged
        {
            get;
            set;
        }

        public bool IsReset
        {
            get;
            set;
        }
    }
}
