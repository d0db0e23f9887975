/*
 * Event data type that carries nothing beyond the base EventArgs.
 */
using System;

namespace CalleVik
{
    public class LiveTestDataChangedEventArgs : EventArgs
    {
        public LiveTestDataChangedEventArgs()
        {
        }
    }
}
