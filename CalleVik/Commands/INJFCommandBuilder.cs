using System;


namespace CalleVik.Commands
{
    /// <summary>
    /// Builds CYREVOCommands
    /// </summary>
    public interface INJFCommandBuilder
    {
        /// <summary>
        /// Creates and adds a CYREVOCommand
        /// </summary>
        INJFCommand BuildCYREVOCommand(string name, String text);

        /// <summary>
        /// Disposes of CYREVOCommand instances
        /// </summary>
        void DisposeCYREVOCommands();

        /// <summary>
        /// Raises CanExecuteChanged event
        /// </summary>
        void QueryCanExecuteAll(object sender);
    }
}
