/*
 * Lets the user create or edit the tractor held in the view model's CurrentTractor, through a make
 * drop-down and text boxes for model, speeds, engine data and notes. The constructor fills the
 * controls from the record before Load, and only Load hooks the change handlers, so this first
 * fill writes nothing back. From then on each text change and make selection is written straight
 * into CurrentTractor, and its PropertyChanged events are copied back into the controls. Each text
 * box is checked by reading the view model's message for its property, shown through one
 * ErrorProvider. After the first OK click every edit revalidates all fields, and the edit begun in
 * Load is ended on OK or cancelled on any other close.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using CalleVik.DomainObjects;
using CalleVik.Utils;
using CalleVik.ViewModels;
using Equin.ApplicationFramework;

namespace DynaTest.Views
{
    public partial class frmTractorModelView
    {
        /// <summary>
        /// Source of CurrentTractor, the manufacturer list, the string and icon resources and the
        /// per-property validation messages read through its string indexer; every setup step reads
        /// it, so it must be assigned before DoSetupScreen runs.
        /// </summary>
        private IMasterDataViewModel _masterDataViewModel;
        private ErrorProvider _errorProvider = null;
        private AggregateBindingListView<ManufacturerDO> _manufacturerList;
        /// <summary>
        /// One blank make row, merged into the drop-down so the user can pick no make; its null
        /// IsEngineManufacturer lets it pass the filter in both modes, and its empty Make sorts it
        /// first.
        /// </summary>
        private readonly BindingList<ManufacturerDO> _blankManufacturerList = new BindingList<ManufacturerDO>() { new ManufacturerDO() { MakeId = null, Make = string.Empty, IsEngineManufacturer = null } };
        /// <summary>
        /// False until OK is first clicked, and reset by Cancel; while true, every text change or
        /// make selection revalidates all fields so error icons clear as soon as a value is
        /// corrected.
        /// </summary>
        private bool _isValidationFired = false;
        /// <summary>
        /// The fields that ValidateChildren checks, each only then or, for that field alone, as the
        /// focus leaves it (FieldValidation).
        /// </summary>
        private readonly Control[] _validatedFields;

        public frmTractorModelView(IMasterDataViewModel masterDataViewModel, bool isManufacturerMode)
        {
            InitializeComponent();
            _validatedFields = new Control[] { txtModel, txtEngineRatedSpeed, txtPTORatedSpeed, txtEngineType, txtEngineCylinders, txtCubicCapacity, txtNotes };
            foreach (var field in _validatedFields)
            {
                // With CausesValidation off, WinForms does not run Validating on each focus
                // change; the Leave handler below validates just the field being left instead.
                field.CausesValidation = false;
                // Since C# 5 each foreach pass has its own field variable, so each handler
                // validates its own box; base.ValidateChildren is passed rather than
                // ValidateChildren so the call skips this form's override, which would check all
                // fields.
                field.Leave += (sender, e) => FieldValidation.ValidateField(field, base.ValidateChildren, ValidationConstraints.Selectable);
            }
            _masterDataViewModel = masterDataViewModel;
            // The mode and the ErrorProvider must exist before DoSetupScreen: the title and the
            // make filter read the mode, and DoSetupErrorProvider configures the provider.
            IsManufacturerMode = isManufacturerMode;
            _errorProvider = new ErrorProvider();
            DoSetupScreen();
            // Handlers attached in Load run only after the constructor has filled the controls,
            // which keeps that fill from writing back into CurrentTractor.
            Load += frmTractorModelView_Load;
            FormClosed += frmTractorModelView_FormClosed;
        }

        private void DoSetupScreen()
        {
            DoSetupStrings();
            DoSetupIcon();
            DoSetupTooltips();
            DoSetupComboBoxes();
            // This must follow DoSetupComboBoxes, because FindStringExact needs the bound list,
            // and its SelectedIndexChanged handler is unhooked while the index is set.
            DoSetupTractorModel();
            DoSetupErrorProvider();
        }

        private void DoSetupStrings()
        {
            // A record without a TractorId is treated as new; for example, a new record in
            // manufacturer mode takes the "tEngineModelNew" title, and a saved one outside that
            // mode takes "tModelEdit".
            if (!_masterDataViewModel.CurrentTractor.TractorId.HasValue) //New record
            {
                Text = StringResource.GetString(IsManufacturerMode ? "tEngineModelNew" : "tModelNew");
            }
            else //Current record
            {
                Text = StringResource.GetString(IsManufacturerMode ? "tEngineModelEdit" : "tModelEdit");
            }
            btnCancel.Text = StringResource.GetString("iCancel");
            btnOK.Text = StringResource.GetString("iOK");
            // Field captions get a colon appended; the unit labels beside the numeric boxes
            // (capacity and both RPM labels) do not.
            lblCubicCapacity.Text = StringResource.GetString("iCubicCapacity") + ":";
            lblCubicUnit.Text = StringResource.GetString("iCapacityUnit");
            lblEngineCylinders.Text = StringResource.GetString("iEngineCylinders") + ":";
            lblEngineRatedRPM.Text = StringResource.GetString("iSpeedUnit");
            lblEngineRatedSpeed.Text = StringResource.GetString("iEngineRatedSpeed") + ":";
            lblEngineType.Text = StringResource.GetString("iEngineType") + ":";
            lblMakeTractor.Text = StringResource.GetString("iMake") + ":";
            lblModelTractor.Text = StringResource.GetString("iModel") + ":";
            lblNotes.Text = StringResource.GetString("iNotes") + ":";
            lblPTORatedRPM.Text = StringResource.GetString("iSpeedUnit");
            lblPTORatedSpeed.Text = StringResource.GetString("iPTORatedSpeed") + ":";
        }

        private void DoSetupIcon()
        {
            Icon = IconResource.GetIcon("Equipment_Model_16x161");
        }

        private void DoSetupTooltips()
        {
        }

        private void DoSetupErrorProvider()
        {
            // Icons are drawn on this form, and NeverBlink keeps them steady instead of flashing
            // on each new error.
            _errorProvider.ContainerControl = this;
            _errorProvider.BlinkStyle = ErrorBlinkStyle.NeverBlink;

            // These wider controls get their icon just 2 pixels right of their edge.
            var serverValidatedControls = new List<Control>() { cboMake, txtModel, txtEngineCylinders };
            foreach (var serverValidatedControl in serverValidatedControls)
            {
                _errorProvider.SetIconAlignment(serverValidatedControl, ErrorIconAlignment.MiddleRight);
                _errorProvider.SetIconPadding(serverValidatedControl, 2);
            }

            // These three are the 48-pixel-wide boxes with a unit label to their right, so their
            // icon is pushed 42 pixels out instead of 2.
            var serverValidatedControls2 = new List<Control>() { txtEngineRatedSpeed, txtPTORatedSpeed, txtCubicCapacity };
            foreach (var serverValidatedControl in serverValidatedControls2)
            {
                _errorProvider.SetIconAlignment(serverValidatedControl, ErrorIconAlignment.MiddleRight);
                _errorProvider.SetIconPadding(serverValidatedControl, 42);
            }
        }

        private void DoSetupComboBoxes()
        {
            // A single view over two lists, the view model's manufacturers and the one-row blank
            // list, so the blank row is shown without being added to the view model's list.
            _manufacturerList = new AggregateBindingListView<ManufacturerDO>();
            _manufacturerList.SourceLists.Add(_masterDataViewModel.Manufacturers);
            //Add a blank at the beginning of the list
            _manufacturerList.SourceLists.Add(_blankManufacturerList);
            //Sort the blank back to beginning of the list
            _manufacturerList.ApplySort("Make");
            // Keeps the blank row (null flag) and the makes whose flag equals the mode; for
            // example, in manufacturer mode (true) a make flagged false is hidden and one flagged
            // true is shown.
            _manufacturerList.ApplyFilter(m=> !m.IsEngineManufacturer.HasValue || m.IsEngineManufacturer.Value == IsManufacturerMode);
            
            // DisplayMember and ValueMember are both "Make", so SelectedValue is the make string
            // itself, which cboMake_SelectedIndexChanged casts and CurrentTractor_PropertyChanged
            // compares with the record.
            cboMake.DataSource = _manufacturerList;
            cboMake.DisplayMember = "Make";
            cboMake.ValueMember = "Make";
            //Since we have 2 way data binding, without this event handler, sluggish behaviour,
            //that shows mostly the old value in the combo box occurs when the user
            //uses the mouse to select a new item in the combobox.
            cboMake.SelectedIndexChanged += cboMake_SelectedIndexChanged;
        }

        private void DoSetupTractorModel()
        {
            if (_masterDataViewModel.CurrentTractor.Make != null)
            {
                // Unhooked so that showing the stored make does not write it back into
                // CurrentTractor or trigger revalidation.
                cboMake.SelectedIndexChanged -= cboMake_SelectedIndexChanged;
                // FindStringExact returns -1 when the make is not in the filtered list, which
                // leaves the drop-down with nothing selected.
                cboMake.SelectedIndex = cboMake.FindStringExact(_masterDataViewModel.CurrentTractor.Make);
                cboMake.SelectedIndexChanged += cboMake_SelectedIndexChanged;
            }
            // Only non-null values are copied; a null leaves the box empty. Numbers go in through
            // ToString, so an EngineRatedSpeedRpm of 2100 shows as "2100".
            if (_masterDataViewModel.CurrentTractor.Model != null)
            {
                txtModel.Text = _masterDataViewModel.CurrentTractor.Model;
            }
            if (_masterDataViewModel.CurrentTractor.EngineRatedSpeedRpm.HasValue)
            {
                txtEngineRatedSpeed.Text = _masterDataViewModel.CurrentTractor.EngineRatedSpeedRpm.ToString();
            }
            if (_masterDataViewModel.CurrentTractor.PTORatedSpeedRpm.HasValue)
            {
                txtPTORatedSpeed.Text = _masterDataViewModel.CurrentTractor.PTORatedSpeedRpm.ToString();
            }
            if (_masterDataViewModel.CurrentTractor.EngineType != null)
            {
                txtEngineType.Text = _masterDataViewModel.CurrentTractor.EngineType.ToString();
            }
            if (_masterDataViewModel.CurrentTractor.EngineCylinders.HasValue)
            {
                txtEngineCylinders.Text = _masterDataViewModel.CurrentTractor.EngineCylinders.ToString();
            }
            if (_masterDataViewModel.CurrentTractor.CubicCapacity.HasValue)
            {
                txtCubicCapacity.Text = _masterDataViewModel.CurrentTractor.CubicCapacity.ToString();
            }
            if (_masterDataViewModel.CurrentTractor.Notes != null)
            {
                txtNotes.Text = _masterDataViewModel.CurrentTractor.Notes.ToString();
            }
        }

        /// <summary>
        /// Set once in the constructor; it picks the window title and which makes the drop-down
        /// offers.
        /// </summary>
        public bool IsManufacturerMode { get; private set; }

        #region Public properties (Utils)

        //**************************************************

        private IStringResource StringResource
        {
            get
            {
                // Resolved through the view model on every read, so it is usable only after
                // _masterDataViewModel is assigned.
                return _masterDataViewModel.StringResource;
            }
        }

        //**************************************************

        private IIconResource IconResource
        {
            get
            {
                return _masterDataViewModel.IconResource;
            }
        }

        //**************************************************

        #endregion

        #region Event handlers

        //**************************************************

        private void cboMake_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // SelectedValue is null only when nothing is selected (index -1), which clears the
            // make; choosing the blank row gives an empty string, not null.
            if (cboMake.SelectedValue == null)
            {
                _masterDataViewModel.CurrentTractor.Make = null;
            }
            else
            {
                var make = (string)cboMake.SelectedValue;
                //Even if the Make value is the same, do setting the property
                _masterDataViewModel.CurrentTractor.Make = make;
            }
            // Before the first OK click a wrong value stays silent; afterwards a make change
            // rechecks all fields at once.
            if (_isValidationFired)
            {
                //Revalidate all, in such a way that once they are corrected, the corresponding
                //error providers will be cleared
                ValidateChildren();
            }
        }

        //**************************************************

        private void frmTractorModelView_Load(object sender, System.EventArgs e)
        {
            // Each text box gets three handlers: TextChanged pushes the value into CurrentTractor,
            // Validating reads the view model's message for it, and Validated clears its icon.
            btnOK.Click += btnOK_Click;
            btnCancel.Click += btnCancel_Click;
            // Lets changes made to the record elsewhere reach the controls; it is unhooked again
            // in frmTractorModelView_FormClosed.
            _masterDataViewModel.CurrentTractor.PropertyChanged += CurrentTractor_PropertyChanged;
            txtModel.TextChanged += txtModel_TextChanged;
            txtModel.Validating += txtModel_Validating;
            txtModel.Validated += control_Validated;

            txtEngineRatedSpeed.TextChanged += txtEngineRatedSpeed_TextChanged;
            txtEngineRatedSpeed.Validating += txtEngineRatedSpeed_Validating;
            txtEngineRatedSpeed.Validated += control_Validated;

            txtPTORatedSpeed.TextChanged += txtPTORatedSpeed_TextChanged;
            txtPTORatedSpeed.Validating += txtPTORatedSpeed_Validating;
            txtPTORatedSpeed.Validated += control_Validated;

            txtEngineType.TextChanged += txtEngineType_TextChanged;
            txtEngineType.Validating += txtEngineType_Validating;
            txtEngineType.Validated += control_Validated;

            txtEngineCylinders.TextChanged += txtEngineCylinders_TextChanged;
            txtEngineCylinders.Validating += txtEngineCylinders_Validating;
            txtEngineCylinders.Validated += control_Validated;

            txtCubicCapacity.TextChanged += txtCubicCapacity_TextChanged;
            txtCubicCapacity.Validating += txtCubicCapacity_Validating;
            txtCubicCapacity.Validated += control_Validated;
            
            txtNotes.TextChanged += txtNotes_TextChanged;
            txtNotes.Validating += txtNotes_Validating;
            txtNotes.Validated += control_Validated;
            // The edit begun here is closed in frmTractorModelView_FormClosed: EndEdit when the
            // dialog result is OK, CancelEdit otherwise.
            _masterDataViewModel.CurrentTractor.BeginEdit();
        }
        //**************************************************

        private void txtModel_Validating(object sender, CancelEventArgs e)
        {
            // The box is written into the record first so that the message read next judges the
            // current text, not an older value.
            _masterDataViewModel.CurrentTractor.Model = txtModel.Text;
            // The indexer takes a property path; a null or empty message means the value is
            // accepted.
            var message = _masterDataViewModel["CurrentTractor.Model"];
            if (!string.IsNullOrEmpty(message))
            {
                _errorProvider.SetError(txtModel, message);
                // The field causes validation only inside ValidateChildren, so this does not trap
                // focus. It only marks the field invalid, which makes ValidateChildren return false.
                e.Cancel = true;
            }
        }

        private void txtModel_TextChanged(object sender, System.EventArgs e)
        {
            // Every keystroke is written into the record, so CurrentTractor always holds what the
            // box shows.
            _masterDataViewModel.CurrentTractor.Model = txtModel.Text;
            if (_isValidationFired)
            {
                //Revalidate all, in such a way that once they are corrected, the corresponding
                //error providers will be cleared
                ValidateChildren();
            }
        }

        //**************************************************

        private void txtEngineRatedSpeed_Validating(object sender, CancelEventArgs e)
        {
            txtEngineRatedSpeed_ValueToViewModel();
            // The message judges the parsed number, so a non-numeric entry is judged as a missing
            // value.
            var message = _masterDataViewModel["CurrentTractor.EngineRatedSpeedRpm"];
            if (!string.IsNullOrEmpty(message))
            {
                _errorProvider.SetError(txtEngineRatedSpeed, message);
                e.Cancel = true;
            }
        }
        private void txtEngineRatedSpeed_TextChanged(object sender, System.EventArgs e)
        {
            txtEngineRatedSpeed_ValueToViewModel();
            if (_isValidationFired)
            {
                //Revalidate all, in such a way that once they are corrected, the corresponding
                //error providers will be cleared
                ValidateChildren();
            }
        }

        private void txtEngineRatedSpeed_ValueToViewModel()
        {
            // Text that int.TryParse rejects becomes null: "2100" gives 2100, while "" and "21a"
            // both give null. A leading sign or surrounding spaces still parse, so "-5" gives -5,
            // and any range check is left to the view model's message.
            int? engineRatedSpeed = null;
            int iParsed;
            if (int.TryParse(txtEngineRatedSpeed.Text, out iParsed))
            {
                engineRatedSpeed = iParsed;
            }
            _masterDataViewModel.CurrentTractor.EngineRatedSpeedRpm = engineRatedSpeed;
        }

        //**************************************************

        private void txtPTORatedSpeed_Validating(object sender, CancelEventArgs e)
        {
            // Same pattern as the engine speed: parse into the record, then ask the view model for
            // its message.
            txtPTORatedSpeed_ValueToViewModel();
            var message = _masterDataViewModel["CurrentTractor.PTORatedSpeedRpm"];
            if (!string.IsNullOrEmpty(message))
            {
                _errorProvider.SetError(txtPTORatedSpeed, message);
                e.Cancel = true;
            }
        }
        private void txtPTORatedSpeed_TextChanged(object sender, System.EventArgs e)
        {
            txtPTORatedSpeed_ValueToViewModel();
            if (_isValidationFired)
            {
                //Revalidate all, in such a way that once they are corrected, the corresponding
                //error providers will be cleared
                ValidateChildren();
            }
        }

        private void txtPTORatedSpeed_ValueToViewModel()
        {
            // Unparsable or empty text becomes null, exactly as in
            // txtEngineRatedSpeed_ValueToViewModel.
            int? ptoRatedSpeed = null;
            int iParsed;
            if (int.TryParse(txtPTORatedSpeed.Text, out iParsed))
            {
                ptoRatedSpeed = iParsed;
            }
            _masterDataViewModel.CurrentTractor.PTORatedSpeedRpm = ptoRatedSpeed;
        }
        //**************************************************

        private void txtEngineType_Validating(object sender, CancelEventArgs e)
        {
            // Engine type is free text, written unparsed; length is held to 20 characters by the
            // box itself.
            _masterDataViewModel.CurrentTractor.EngineType = txtEngineType.Text;
            var message = _masterDataViewModel["CurrentTractor.EngineType"];
            if (!string.IsNullOrEmpty(message))
            {
                _errorProvider.SetError(txtEngineType, message);
                e.Cancel = true;
            }
        }

        private void txtEngineType_TextChanged(object sender, System.EventArgs e)
        {
            _masterDataViewModel.CurrentTractor.EngineType = txtEngineType.Text;
            if (_isValidationFired)
            {
                //Revalidate all, in such a way that once they are corrected, the corresponding
                //error providers will be cleared
                ValidateChildren();
            }
        }

        //**************************************************

        private void txtEngineCylinders_Validating(object sender, CancelEventArgs e)
        {
            txtEngineCylinders_ValueToViewModel();
            // Same pattern: the parsed cylinder count goes into the record before its message is
            // read.
            var message = _masterDataViewModel["CurrentTractor.EngineCylinders"];
            if (!string.IsNullOrEmpty(message))
            {
                _errorProvider.SetError(txtEngineCylinders, message);
                e.Cancel = true;
            }
        }

        private void txtEngineCylinders_TextChanged(object sender, System.EventArgs e)
        {
            txtEngineCylinders_ValueToViewModel();
            if (_isValidationFired)
            {
                //Revalidate all, in such a way that once they are corrected, the corresponding
                //error providers will be cleared
                ValidateChildren();
            }
        }

        private void txtEngineCylinders_ValueToViewModel()
        {
            // The box allows two characters, so typed input parses to at most 99; anything
            // unparsable is stored as null.
            int? engineCylinders = null;
            int iParsed;
            if (int.TryParse(txtEngineCylinders.Text, out iParsed))
            {
                engineCylinders = iParsed;
            }
            _masterDataViewModel.CurrentTractor.EngineCylinders = engineCylinders;
        }
        //**************************************************

        private void txtCubicCapacity_Validating(object sender, CancelEventArgs e)
        {
            txtCubicCapacity_ValueToViewModel();
            // Same pattern for the five-character capacity box.
            var message = _masterDataViewModel["CurrentTractor.CubicCapacity"];
            if (!string.IsNullOrEmpty(message))
            {
                _errorProvider.SetError(txtCubicCapacity, message);
                e.Cancel = true;
            }
        }

        private void txtCubicCapacity_TextChanged(object sender, System.EventArgs e)
        {
            txtCubicCapacity_ValueToViewModel();
            if (_isValidationFired)
            {
                //Revalidate all, in such a way that once they are corrected, the corresponding
                //error providers will be cleared
                ValidateChildren();
            }
        }

        private void txtCubicCapacity_ValueToViewModel()
        {
            // Unparsable or empty text becomes null before it reaches the record.
            int? cubicCapac = null;
            int iParsed;
            if (int.TryParse(txtCubicCapacity.Text, out iParsed))
            {
                cubicCapac = iParsed;
            }
            _masterDataViewModel.CurrentTractor.CubicCapacity = cubicCapac;
        }
        //**************************************************

        private void txtNotes_Validating(object sender, CancelEventArgs e)
        {
            // Notes are written unparsed; the multiline box holds them to 255 characters.
            _masterDataViewModel.CurrentTractor.Notes = txtNotes.Text;
            var message = _masterDataViewModel["CurrentTractor.Notes"];
            if (!string.IsNullOrEmpty(message))
            {
                _errorProvider.SetError(txtNotes, message);
                e.Cancel = true;
            }
        }

        private void txtNotes_TextChanged(object sender, System.EventArgs e)
        {
            _masterDataViewModel.CurrentTractor.Notes = txtNotes.Text;
            if (_isValidationFired)
            {
                //Revalidate all, in such a way that once they are corrected, the corresponding
                //error providers will be cleared
                ValidateChildren();
            }
        }

        //**************************************************

        private void control_Validated(object sender, System.EventArgs e)
        {
            // Validated follows only a Validating that was not cancelled, so a field that passes
            // has its icon removed; an empty string clears the ErrorProvider's message.
            var control = sender as Control;
            if (control != null)
            {
                _errorProvider.SetError(control, string.Empty);
            }
        }

        //**************************************************

        private void CurrentTractor_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // tractorView is only read through nameof, so each case label is just the TractorDO
            // property name, such as "Make".
            var tractorView = new TractorDO() { Make = "", Model = "", Notes = "", PTORatedSpeedRpm = 0 };
            switch (e.PropertyName)
            {
                //properties should match those in TractorDO
                case nameof(tractorView.Make):
                    {
                        // Setting the drop-down fires cboMake_SelectedIndexChanged, which writes
                        // the same make back; if that raises PropertyChanged again, the values now
                        // match and nothing more is set.
                        if (_masterDataViewModel.CurrentTractor.Make != (string)cboMake.SelectedValue)
                        {
                            if (_masterDataViewModel.CurrentTractor.Make == null)
                            {
                                // Index -1 clears the selection, which makes SelectedValue null
                                // and maps back to a null make.
                                cboMake.SelectedIndex = -1;
                            }
                            else
                            {
                                // The item is found by its ValueMember, the Make string.
                                cboMake.SelectedValue = _masterDataViewModel.CurrentTractor.Make;
                            }
                        }
                        break;
                    }
                case nameof(tractorView.Model):
                    {
                        // Setting Text raises the box's own TextChanged, which writes the value
                        // back into CurrentTractor.
                        txtModel.Text = _masterDataViewModel.CurrentTractor.Model;
                        break;
                    }
                case nameof(tractorView.PTORatedSpeedRpm):
                    {
                        // A null speed shows as an empty box; any number is shown as its ToString
                        // text.
                        txtPTORatedSpeed.Text = _masterDataViewModel.CurrentTractor.PTORatedSpeedRpm == null ? string.Empty : _masterDataViewModel.CurrentTractor.PTORatedSpeedRpm.ToString();
                        break;
                    }
                case nameof(tractorView.EngineType):
                    {
                        txtEngineType.Text = _masterDataViewModel.CurrentTractor.EngineType;
                        break;
                    }
                case nameof(tractorView.EngineRatedSpeedRpm):
                    {
                        txtEngineRatedSpeed.Text = _masterDataViewModel.CurrentTractor.EngineRatedSpeedRpm == null ? string.Empty : _masterDataViewModel.CurrentTractor.EngineRatedSpeedRpm.ToString();
                        break;
                    }
                case nameof(tractorView.EngineCylinders):
                    {
                        txtEngineCylinders.Text = _masterDataViewModel.CurrentTractor.EngineCylinders == null ? string.Empty : _masterDataViewModel.CurrentTractor.EngineCylinders.ToString();
                        break;
                    }
                case nameof(tractorView.CubicCapacity):
                    {
                        txtCubicCapacity.Text = _masterDataViewModel.CurrentTractor.CubicCapacity == null ? string.Empty : _masterDataViewModel.CurrentTractor.CubicCapacity.ToString();
                        break;
                    }
                case nameof(tractorView.Notes):
                    {
                        txtNotes.Text = _masterDataViewModel.CurrentTractor.Notes;
                        break;
                    }
            }
        }

        //**************************************************

        private void btnOK_Click(object sender, System.EventArgs e)
        {
            // The parameterless ValidateChildren reaches this form's override with
            // ValidationConstraints.Selectable, so all fields are checked in turn.
            var valid = ValidateChildren();
            // Set even when validation fails, so from here on every edit rechecks all fields and
            // icons clear once values are fixed.
            _isValidationFired = true;
            if (valid)
            {
                //In the designer, set DialogResult property of btnOK to None, obviously, only in this case.
                DialogResult = DialogResult.OK;
                // Closing raises FormClosed with an OK result, which ends the edit and keeps the
                // changes.
                Close();
            }
        }

        //**************************************************

        /// <summary>
        /// Checks each field in turn, as on Windows, where all wrong fields show their icons.
        /// </summary>
        public override bool ValidateChildren(ValidationConstraints validationConstraints)
        {
            // Checks the fields listed in _validatedFields; base.ValidateChildren is passed so
            // FieldValidation does not call back into this override.
            return FieldValidation.ValidateEach(_validatedFields, base.ValidateChildren, validationConstraints);
        }

        //**************************************************

        private void btnCancel_Click(object sender, System.EventArgs e)
        {
            // Stops edit-driven revalidation; the designer gives btnCancel DialogResult.Cancel, so
            // the closing form cancels the edit.
            _isValidationFired = false;
        }

        //**************************************************

        private void frmTractorModelView_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Unhooked before EndEdit or CancelEdit, so property changes they may raise do not
            // reach the closing form's controls.
            _masterDataViewModel.CurrentTractor.PropertyChanged -= CurrentTractor_PropertyChanged;
            // Any result other than OK, including closing the window from its title bar, cancels
            // the edit.
            if (DialogResult == DialogResult.OK)
            {
                _masterDataViewModel.CurrentTractor.EndEdit();
            }
            else
            {
                _masterDataViewModel.CurrentTractor.CancelEdit();
            }
            // The make list stays on the view model's makes; their reloads must not reach the record.
            cboMake.SelectedIndexChanged -= cboMake_SelectedIndexChanged;
        }
        #endregion
    }
}
