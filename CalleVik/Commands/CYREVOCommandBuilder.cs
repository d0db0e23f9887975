using System.Collections.Generic;

namespace CalleVik.Commands
{
    /// <summary>
    /// Keeps named commands so that executing one can re-query all of them.
    /// </summary>
    public class CYREVOCommandBuilder : INJFCommandBuilder
    {
        #region fields
        /// <summary>
        /// Static, so every builder instance shares one set of commands, and DisposeCYREVOCommands
        /// on any builder clears them all.
        /// </summary>
        static Dictionary<string, CYREVOCommand> dictCommands;
        #endregion fields

        /// <summary>
        /// Create a new CYREVOCommand.  Places the new CYREVOCommand
        /// in a dictionary and returns it for access to event attachements etc.
        /// </summary>
        /// <param name="name">The name used to access the command</param>
        /// <param name="text">The descriptive text</param>
        /// <returns></returns>
        public INJFCommand BuildCYREVOCommand(string name, string text)
        {
            if (dictCommands == null)
            {
                dictCommands = new Dictionary<string, CYREVOCommand>();
            }
            // Rebuilding a name replaces the old command; the old one is no longer queried, but
            // holders of it still have it.
            if (dictCommands.ContainsKey(name))
            {
                dictCommands.Remove(name);
            }

            var cmd = new CYREVOCommand(text, this);
            dictCommands.Add(name, cmd);
            return cmd;
        }
        /// <summary>
        /// Destroy all commands created by this BuilderClass
        /// </summary>
        public void DisposeCYREVOCommands()
        {
            // Throws if no command was ever built, because the dictionary is still null.
            dictCommands.Clear();
        }
        /// <summary>
        /// Queries all CYREVOCommands for whether they may execute.  This is a function likely to be called by the 
        /// CYREVOCommand at the end of each ExecuteCommand() function of the CYREVOCommand so that, when one command has
        /// been executed, other commands may change their enable state
        /// </summary>
        /// <param name="sender">The object raising the command (used to set whether a command should be executed in 
        /// each CYREVOCommand.QueryCanExecute() call)</param>
        public void QueryCanExecuteAll(object sender)
        {
            // Throws if no command was built yet. A CanExecuteCommand handler that builds or
            // disposes a command here changes the dictionary during enumeration and throws.
            foreach (CYREVOCommand cmd in dictCommands.Values)
            {
                cmd.QueryCanExecute(sender);
            }
        }
    }
}
