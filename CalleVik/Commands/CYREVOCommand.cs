using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace CalleVik.Commands
{
    /// <summary>
    /// Named command that enables or disables its registered controls and menu items to match
    /// CanExecute.
    /// </summary>
    public class CYREVOCommand : INJFCommand
    {
        #region fields
        readonly INJFCommandBuilder _CYREVOCommandBuilder;
        /// <summary>
        /// Weak references so a registered control can be collected after its form closes without
        /// unregistering.
        /// </summary>
        readonly List<System.WeakReference> _registeredCanExecuteControls;
        /// <summary>
        /// Null means never set, which reads as executable; CanExecute only reports false after an
        /// explicit false.
        /// </summary>
        bool? _canExecute;
        #endregion fields

        #region constructors
        public CYREVOCommand(string text, INJFCommandBuilder cyrevoCommandBuilder)
        {
            _CYREVOCommandBuilder = cyrevoCommandBuilder;
            Text = text;
            _registeredCanExecuteControls = new List<WeakReference>();
        }
        #endregion constructors

        #region events
        public event CanExecuteCommandDelegate CanExecuteCommand;
        public event CanExecuteCommandChangedDelegate CanExecuteCommandChanged;
        public event ExecutingCommandDelegate ExecutingCommand;
        public event ExecuteCommandDelegate ExecuteCommand;
        #endregion events

        #region properties
        /// <summary>
        /// Gets/Sets whether or not the command may currently be executed.  if CanExecute is true, then all controls registered for the 
        /// command will be enabled, otherwise they will be disabled.  Controls are registered via the RegisterCanExecuteControl() method
        /// </summary>
        public bool CanExecute
        {
            // Null and true both count as executable.
            get { return _canExecute != false; }
            set
            {
                // Setting the first value from null always notifies, even when it is true, because
                // null differs from true.
                if (_canExecute != value)
                {
                    _canExecute = value;
                    DoCanExecuteCommandChanged();
                }
            }
        }
        public string Text { get; set; }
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
        public void Execute(object sender, ExecuteCommandEventArgs e)
        {
            // Without ExecutingCommand handlers, nothing can cancel the run.
            bool cancelExec = false;
            if (ExecutingCommand != null)
            {
                var egea = new ExecutingCommandEventArgs();
                egea.Data = e.Data;
                ExecutingCommand(sender, egea);
                cancelExec = egea.Cancel;
            }
            if (ExecuteCommand != null && !cancelExec)
            {
                ExecuteCommand(sender, e);
                // Runs only after handlers ran; with no ExecuteCommand handler or a cancel, other
                // commands are not re-queried.
                _CYREVOCommandBuilder.QueryCanExecuteAll(sender);
            }
        }
        /// <summary>
        /// Queries the command to determine whether or not it can execute - if CanExecuteCommand has a handler, then it calls it and the handling code may set the CanExecute property to true, false or leave the default value (true)
        /// and then sets the CanExecute property (which is used to enable or disable all controls associated with the command.  This method 
        /// must be public to allow the CYREVOCommandBuilder.QueryCanExecuteAll() method access to it
        /// </summary>
        /// <param name="sender">The object that raised the event</param>
        public void QueryCanExecute(object sender)
        {
            // Without a CanExecuteCommand handler the current CanExecute value is left as it is.
            if (CanExecuteCommand != null)
            {
                var eap = new CanExecuteCommandEventArgs();
                CanExecuteCommand(sender, eap);
                // With several handlers, any one returning false wins because of the veto rule.
                CanExecute = eap.CanExecute;
            }
        }
        /// <summary>
        /// When an item is registered as an executeable command then any command executed will 
        /// cause the CanExecuteCommand queries to be run. This allows you to test all commands 
        /// for their execute ability and enable/disable them(and associated controls with the 
        /// same command) at one location
        /// </summary>
        /// <param name="control">The control to register</param>
        public void RegisterCanExecuteControl(Control control)
        {
            var weakref = new WeakReference(control);
            _registeredCanExecuteControls.Add(weakref);
            // The control takes the current state right away instead of waiting for the next
            // change.
            control.Enabled = CanExecute;

            // Registration is also when dead references get pruned, so the list doesn't grow with
            // closed forms.
            RemoveDeadControlReferences();
        }
        public void RegisterCanExecuteControl(ToolStripItem toolstripItem)
        {
            var weakref = new WeakReference(toolstripItem);
            _registeredCanExecuteControls.Add(weakref);
            toolstripItem.Enabled = CanExecute;

            RemoveDeadControlReferences();
        }
        /// <summary>
        /// Go through all controls associated with this command, change their enabled property to that as determined by CanExecute, raise the 
        /// CanExecuteCommandChanged event and then perform any cleanup to memory
        /// </summary>
        protected void DoCanExecuteCommandChanged()
        {
            // Only marks that some reference is dead; pruning happens once after the loop, since
            // the list can't change during enumeration.
            WeakReference deadControl = null;
            foreach (WeakReference weakref in _registeredCanExecuteControls)
            {
                if (weakref.IsAlive && weakref.Target != null)
                {
                    var ctrl = weakref.Target as Control;
                    if (ctrl != null)
                    {
                        ctrl.Enabled = CanExecute;
                    }
                    else
                    {
                        // A ToolStripItem is not a Control, so menu and toolbar items need their
                        // own cast.
                        var tsItem = weakref.Target as ToolStripItem;
                        if (tsItem != null)
                        {
                            tsItem.Enabled = CanExecute;
                        }
                    }
                }
                else
                {
                    deadControl = weakref;
                }
            }
            if (deadControl != null)
            {
                RemoveDeadControlReferences();
            }
            if (CanExecuteCommandChanged != null)
            {
                // Handlers receive the resolved value, with null reported as true.
                var cc = new CanExecuteCommandChangedEventArgs(_canExecute != false);
                CanExecuteCommandChanged(cc);
            }
        }
        /// <summary>
        /// Deletes any control registered for this command for which the WeakReference is no longer relevant.  This can occur if the WeakReference is not alive
        /// or whose target is "null"
        /// </summary>
        private void RemoveDeadControlReferences()
        {
            _registeredCanExecuteControls.RemoveAll(delegate(WeakReference weakref)
            {
                return (!weakref.IsAlive || weakref.Target == null);
            });
        }
        #endregion functions
    }
}
