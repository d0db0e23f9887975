using System;

namespace CalleVik.Commands
{
    /// <summary>
    /// Handler for the ExecuteCommand event of a command
    /// </summary>
    /// <param name="sender">The object firing the event</param>
    /// <param name="e">The EventArgs passed to the event</param>
    public delegate void ExecuteCommandDelegate(object sender, ExecuteCommandEventArgs e);
    /// <summary>
    /// Handler for the CanExecuteCommand event of a command
    /// </summary>
    /// <param name="sender">The object firing the event</param>
    /// <param name="e">The EventArgs passed to the event</param>
    public delegate void CanExecuteCommandDelegate(object sender, CanExecuteCommandEventArgs e);
    /// <summary>
    /// Handler for the ExecutingCommand event of a command
    /// </summary>
    /// <param name="sender">The object firing the event</param>
    /// <param name="e">The EventArgs passed to the event</param>
    public delegate void ExecutingCommandDelegate(object sender, ExecutingCommandEventArgs e);
    /// <summary>
    /// Handler for the CanExecuteCommandChanged event of a command
    /// </summary>
    /// <param name="e">The EventArgs passed to the event</param>
    public delegate void CanExecuteCommandChangedDelegate(CanExecuteCommandChangedEventArgs e);
}
