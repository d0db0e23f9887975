using System.Windows.Forms;

namespace CalleVik.Commands
{
    /// <summary>
    /// Interface for commands built by the command builder.  These commands may have multiple controls acting on 
    /// the command and also ability to register multiple authorised code behind methods for executing the command 
    /// </summary>
    public interface INJFCommand
    {
        #region properties
        /// <summary>
        /// Gets/Sets whether or not the command may currently be executed.  if CanExecute is true, then all controls registered for the 
        /// command will be enabled, otherwise they will be disabled.  Controls are registered via the RegisterCanExecuteControl() method
        /// </summary>
        bool CanExecute { get; set; }
        /// <summary>
        /// Descriptive text given at construction; not the name it is stored under.
        /// </summary>
        string Text { get; set; }
        #endregion properties
        #region functions
        /// <summary>
        /// Execute the command and may raise the ExecutingCommand event (which can cancel the execution by setting the egea.Cancel property to "true"), 
        /// which may raise the ExecuteCommand event - this invokes the code attached to the delegate. After the execution is completed, 
        /// the builder's QueryCanExecuteAll method is called, which may raise the CanExecuteCommand event of each command (which sets the CanExecute property, followed 
        /// by the CanExecuteCommandChanged event)
        /// </summary>
        /// <param name="sender">The object that raised the event</param>
        /// <param name="e">The arguments passed to the ExecuteCommand event</param>
        void Execute(object sender, ExecuteCommandEventArgs e);
        /// <summary>
        /// Queries the command to determine whether or not it can execute - if CanExecuteCommand has a handler, then it calls it and the handling code may set the CanExecute property to true, false or leave the default value (true)
        /// and then sets the CanExecute property (which is used to enable or disable all controls associated with the command.  This method 
        /// must be public to allow the CYREVOCommandBuilder.QueryCanExecuteAll() method access to it
        /// </summary>
        /// <param name="sender">The object that raised the event</param>
        void QueryCanExecute(object sender);
        /// <summary>
        /// When an item is registered as an executeable command then any command executed will 
        /// cause the CanExecuteCommand queries to be run. This allows you to test all commands 
        /// for their execute ability and enable/disable them(and associated controls with the 
        /// same command) at one location
        /// </summary>
        /// <param name="control">The control to register</param>
        void RegisterCanExecuteControl(Control control);
        /// <summary>
        /// ToolStripItem is not a Control, so menu and toolbar items need this overload.
        /// </summary>
        void RegisterCanExecuteControl(ToolStripItem toolStripItem);
        #endregion functions
        #region events
        /// <summary>
        /// Handlers may veto execution; one false makes the command unavailable.
        /// </summary>
        event CanExecuteCommandDelegate CanExecuteCommand;
        /// <summary>
        /// Raised after CanExecute actually changes, once the controls are updated.
        /// </summary>
        event CanExecuteCommandChangedDelegate CanExecuteCommandChanged;
        /// <summary>
        /// Raised before ExecuteCommand; setting Cancel stops the run and the re-query of all
        /// commands.
        /// </summary>
        event ExecutingCommandDelegate ExecutingCommand;
        /// <summary>
        /// Runs the command's work; only after it are all commands re-queried.
        /// </summary>
        event ExecuteCommandDelegate ExecuteCommand;
        #endregion events
    }
}
