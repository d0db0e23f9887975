using System;

namespace CalleVik.Commands
{
    /// <summary>
    /// Lets ExecutingCommand handlers cancel a run and pass the Data of the execute call along.
    /// </summary>
    public class ExecutingCommandEventArgs : EventArgs
    {
        private bool _cancel;

        public bool Cancel
        {
            get
            {
                return _cancel;
            }
            set
            {
                // value can only ever be set to true - we don't want a command to undo a previous command that cancels another command
                if (value) _cancel = value;
            }
        }
        /// <summary>
        /// Copied from the ExecuteCommand arguments before handlers run.
        /// </summary>
        public object Data { get; set; }
    }
}
