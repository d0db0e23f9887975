/*
 * Event argument types for dial view notifications. One carries a nullable current value that is
 * set once at construction and then exposed read-only; the other two carry no data.
 */
using System;
using CalleVik.Commands;
using CalleVik.DomainObjects;
using CalleVik.ViewModels.Dials_and_Graph;

namespace CalleVik.ViewModels
{
    public class DialViewCurrentValueChangedEventArgs : EventArgs
    {
        private double? _currentValue;

        public DialViewCurrentValueChangedEventArgs(double? currentValue)
        {
            _currentValue = currentValue;
        }

        /// <summary>
        /// Null is stored and returned unchanged, so handlers must allow for a missing reading.
        /// </summary>
        public double? CurrentValue
        {
            get { return _currentValue; }
        }
    }

    public class DialViewScaleChangedEventArgs : EventArgs { } // not event data EventArgs types

    public class DialViewConfigurationChangedEventArgs : EventArgs { } // not event data EventArgs types
}
