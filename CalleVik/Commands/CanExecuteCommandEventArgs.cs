/*
 * Collects a can-execute vote across handlers: it starts true, and once any handler sets it false,
 * later sets cannot restore true.
 */
using System;

namespace CalleVik.Commands
{
    public class CanExecuteCommandEventArgs : EventArgs
    {
        public bool CanExecute
        {
            get
            {
                return _canExecute;
            }
            set
            {
                if (_canExecute) _canExecute = value;
            }
        }
        private bool _canExecute = true;
    }
}
