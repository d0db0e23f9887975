/*
 * Event data type with no values of its own beyond what EventArgs provides.
 */
using System;

namespace CalleVik.ViewModels
{
    public class DialViewModelTestDataDisplayObjectsAdapterDataChangedEventArgs : EventArgs
    {
        public DialViewModelTestDataDisplayObjectsAdapterDataChangedEventArgs()
        {
        }
    }
}
