/*
 * Event data holding a command's new enabled state, fixed at construction and read-only
 * afterwards.
 */
using System;

namespace CalleVik.Commands
{
    public class CanExecuteCommandChangedEventArgs : EventArgs
    {
        public CanExecuteCommandChangedEventArgs(bool canExecute)
        {
            CanExecute = canExecute;
        }
        public bool CanExecute { get; private set; }
    }
}
