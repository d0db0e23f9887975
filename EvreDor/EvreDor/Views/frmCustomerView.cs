/*
 * Edits one customer object held by the view model's CurrentCustomer, or collects input when there
 * is none. The constructor builds the controls, lists the eight text boxes for validation and
 * fills captions, icon and values from the view model. The Load handler then wires the event
 * handlers and starts BeginEdit. While the dialog is open, each keystroke is written straight into
 * the customer, and each Validating handler asks the view model for that property's error.
 * FormClosed detaches the listener and commits or rolls back according to DialogResult. The
 * _isValidationFired flag, the ErrorProvider and the view model are shared by all handlers.
 */
namespace DynaTest.Views
{
    /// <summary>
    /// Dialog for entering or editing the view model's CurrentCustomer. Typed values are pushed
    /// into the customer as they change, and each field is checked through the view model's
    /// IDataErrorInfo. Closing with OK commits the edit with EndEdit; any other close discards it
    /// with CancelEdit.
    /// </summary>
    public class frmCustomerView : System.Windows.Forms.Form
    {
        /// <summary>
        /// CurrentCustomer is read through this reference on every access and never cached, so each
        /// handler sees whatever customer the view model holds at that moment.
        /// </summary>
        CalleVik.ViewModels.IMasterDataViewModel _masterDataViewModel;

        /// <summary>
        /// Owned by this form and built in the constructor. Marks are placed only by the Validating
        /// handlers and removed only by control_Validated.
        /// </summary>
        System.Windows.Forms.ErrorProvider _errorProvider;
        /// <summary>
        /// Stays false until OK is first pressed. From then on, every keystroke in any field
        /// re-runs ValidateChildren, so error marks appear and clear as the user types. The form's
        /// AutoValidate is Disable, so moving focus alone never validates.
        /// </summary>
        bool _isValidationFired;

        /// <summary>
        /// The fields that ValidateChildren checks, each only then (FieldValidation).
        /// </summary>
        System.Windows.Forms.Control[] _validatedFields;

        #region General

        /// <summary>
        /// Setup runs in a fixed order: controls, field list, view model, error provider, then
        /// screen values. The Load and FormClosed handlers are attached last.
        /// </summary>
        public frmCustomerView(
            CalleVik.ViewModels.IMasterDataViewModel masterDataViewModel
            )
            : base()
        {
            // Must run before DoSetupScreen, which writes into the controls created here.
            this.InitializeComponent();
            // One box per customer property. ValidateChildren hands this same array, in this
            // order, to FieldValidation.ValidateEach.
            this._validatedFields = new System.Windows.Forms.Control[] { this.txtCustomerName, this.txtContactName, this.txtAddress, this.txtPostCode,
                this.txtContactTelNo, this.txtContactMobNo, this.txtContactFaxNo, this.txtContactEmail };
            // CausesValidation is read on the control that receives focus. With it off on every
            // field, moving between these boxes never asks for the previous box to be validated.
            System.Array.ForEach(this._validatedFields, field => field.CausesValidation = false);

            // Assigned before DoSetupScreen, which reads strings, icons and the customer through
            // it. A null view model fails there.
            this._masterDataViewModel = masterDataViewModel;
            // Built before DoSetupScreen because DoSetupErrorProvider, the last setup step,
            // configures it.
            this._errorProvider = new System.Windows.Forms.ErrorProvider();

            // Runs before the Load handlers are attached, so nothing set here is echoed back or
            // validated.
            this.DoSetupScreen();

            // The Load handler attaches every other event handler and calls BeginEdit, so none of
            // that happens until the form is first shown.
            this.Load += new System.EventHandler(this.frmCustomerView_Load);
            // FormClosed is the single place the edit is finished, whichever way the dialog
            // closes.
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.frmCustomerView_FormClosed);
        }

        /// <summary>
        /// Each step reads from the view model. When CurrentCustomer is null, the title becomes the
        /// new-customer string and DoSetupCustomer leaves the boxes empty.
        /// </summary>
        void DoSetupScreen()
        {
            this.DoSetupStrings();
            this.DoSetupIcon();
            this.DoSetupTooltips();
            this.DoSetupCustomer();
            this.DoSetupErrorProvider();
        }

        void DoSetupStrings()
        {
            // A null CurrentCustomer means a new customer is being entered; otherwise the existing
            // one is being edited.
            this.Text = this.StringResource.GetString(
                (this._masterDataViewModel.CurrentCustomer == null) ?
                "tCustomerNew" : "tCustomerEdit");
            // The designer's placeholder texts such as "-OK" and "-Cancel" are replaced here by
            // localized strings.
            this.btnCancel.Text = this.StringResource.GetString("iCancel");
            this.btnOK.Text = this.StringResource.GetString("iOK");

            // Each caption gets a trailing colon after the resource string.
            this.lblAddress.Text = this.StringResource.GetString("iAddress") + ":";
            this.lblContactEmail.Text = this.StringResource.GetString("iContactEmail") + ":";
            this.lblContactFaxNo.Text = this.StringResource.GetString("iContactFaxNo") + ":";
            this.lblContactMobNo.Text = this.StringResource.GetString("iContactMobNo") + ":";
            this.lblContactName.Text = this.StringResource.GetString("iContactName") + ":";
            this.lblContactTelNo.Text = this.StringResource.GetString("iContactTelNo") + ":";
            this.lblCustomerName.Text = this.StringResource.GetString("iCustomerName") + ":";
            this.lblPostCode.Text = this.StringResource.GetString("iPostCode") + ":";
        }

        void DoSetupIcon()
        {
            // Replaces the icon that InitializeComponent loaded from the form's own resources with
            // the one supplied by the view model.
            this.Icon = this.IconResource.GetIcon("Customers_16x161");
        }

        void DoSetupTooltips()
        {
        }

        /// <summary>
        /// For a new customer, the boxes are left empty.
        /// </summary>
        void DoSetupCustomer()
        {
            if (this._masterDataViewModel.CurrentCustomer == null)
            {
                return;
            }

            // The mobile and telephone boxes use short names (MobNo, TelNo) but map to
            // ContactMobileNo and ContactTelephoneNo on the customer.
            this.txtAddress.Text = this._masterDataViewModel.CurrentCustomer.Address;
            this.txtContactEmail.Text = this._masterDataViewModel.CurrentCustomer.ContactEmail;
            this.txtContactFaxNo.Text = this._masterDataViewModel.CurrentCustomer.ContactFaxNo;
            this.txtContactMobNo.Text = this._masterDataViewModel.CurrentCustomer.ContactMobileNo;
            this.txtContactName.Text = this._masterDataViewModel.CurrentCustomer.ContactName;
            this.txtContactTelNo.Text = this._masterDataViewModel.CurrentCustomer.ContactTelephoneNo;
            this.txtCustomerName.Text = this._masterDataViewModel.CurrentCustomer.CustomerName;
            this.txtPostCode.Text = this._masterDataViewModel.CurrentCustomer.PostCode;
        }

        /// <summary>
        /// Icon alignment and padding are set only for the controls in this list; the other fields
        /// keep the ErrorProvider defaults.
        /// </summary>
        void DoSetupErrorProvider()
        {
            // With NeverBlink, a mark stays steady while it is added and removed on each keystroke
            // after the first OK.
            this._errorProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink;

            // Only the customer name box is in this list, so it alone gets the middle-right
            // placement and the padding.
            var mandatoryControls = new System.Collections.Generic.List<System.Windows.Forms.Control>();
            mandatoryControls.Add(this.txtCustomerName);

            foreach (var control in mandatoryControls)
            {
                this._errorProvider.SetIconAlignment(
                    control, System.Windows.Forms.ErrorIconAlignment.MiddleRight
                    );
                // Leaves 2 pixels between the right edge of the box and the error icon.
                this._errorProvider.SetIconPadding(control, 2);
            }
        }

        /// <summary>
        /// Passes through to the view model. Every caption lookup in DoSetupStrings depends on
        /// _masterDataViewModel already being set.
        /// </summary>
        CalleVik.Utils.IStringResource StringResource { get { return this._masterDataViewModel.StringResource; } }

        /// <summary>
        /// Passes through to the view model, like StringResource. DoSetupIcon is its only use.
        /// </summary>
        CalleVik.Utils.IIconResource IconResource { get { return this._masterDataViewModel.IconResource; } }

        #endregion

        #region Form recognition

        /// <summary>
        /// Handlers are attached here rather than in the constructor, so filling the boxes in
        /// DoSetupCustomer neither writes back into the customer nor runs validation. BeginEdit
        /// comes last and is paired with EndEdit or CancelEdit in frmCustomerView_FormClosed.
        /// </summary>
        private void frmCustomerView_Load(object sender, System.EventArgs e)
        {
            // btnOK has no DialogResult of its own, so only btnOK_Click can close the dialog with
            // OK, and only after validation passes.
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);

            // Only an existing customer is observed. The subscription is removed again in
            // frmCustomerView_FormClosed under the same null check.
            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                this._masterDataViewModel.CurrentCustomer.PropertyChanged += new System.ComponentModel.PropertyChangedEventHandler(
                    this.CurrentCustomer_PropertyChanged
                    );
            }

            // Each box gets three handlers: TextChanged writes through, Validating looks up the
            // error, and the shared control_Validated clears the mark.
            this.txtCustomerName.TextChanged += new System.EventHandler(this.txtCustomerName_TextChanged);
            this.txtCustomerName.Validating += new System.ComponentModel.CancelEventHandler(this.txtCustomerName_Validating);
            this.txtCustomerName.Validated += new System.EventHandler(this.control_Validated);
            this.txtContactName.TextChanged += new System.EventHandler(this.txtContactName_TextChanged);
            this.txtContactName.Validating += new System.ComponentModel.CancelEventHandler(this.txtContactName_Validating);
            this.txtContactName.Validated += new System.EventHandler(this.control_Validated);
            this.txtAddress.TextChanged += new System.EventHandler(this.txtAddress_TextChanged);
            this.txtAddress.Validating += new System.ComponentModel.CancelEventHandler(this.txtAddress_Validating);
            this.txtAddress.Validated += new System.EventHandler(this.control_Validated);
            this.txtPostCode.TextChanged += new System.EventHandler(this.txtPostCode_TextChanged);
            this.txtPostCode.Validating += new System.ComponentModel.CancelEventHandler(this.txtPostCode_Validating);
            this.txtPostCode.Validated += new System.EventHandler(this.control_Validated);
            this.txtContactTelNo.TextChanged += new System.EventHandler(this.txtContactTelNo_TextChanged);
            this.txtContactTelNo.Validating += new System.ComponentModel.CancelEventHandler(this.txtContactTelNo_Validating);
            this.txtContactTelNo.Validated += new System.EventHandler(this.control_Validated);
            this.txtContactMobNo.TextChanged += new System.EventHandler(this.txtContactMobNo_TextChanged);
            this.txtContactMobNo.Validating += new System.ComponentModel.CancelEventHandler(this.txtContactMobNo_Validating);
            this.txtContactMobNo.Validated += new System.EventHandler(this.control_Validated);
            this.txtContactFaxNo.TextChanged += new System.EventHandler(this.txtContactFaxNo_TextChanged);
            this.txtContactFaxNo.Validating += new System.ComponentModel.CancelEventHandler(this.txtContactFaxNo_Validating);
            this.txtContactFaxNo.Validated += new System.EventHandler(this.control_Validated);
            this.txtContactEmail.TextChanged += new System.EventHandler(this.txtContactEmail_TextChanged);
            this.txtContactEmail.Validating += new System.ComponentModel.CancelEventHandler(this.txtContactEmail_Validating);
            this.txtContactEmail.Validated += new System.EventHandler(this.control_Validated);

            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                // The edit session starts only after all handlers are attached, so values loaded
                // by DoSetupCustomer form the state that CancelEdit returns to.
                this._masterDataViewModel.CurrentCustomer.BeginEdit();
            }
        }

        /// <summary>
        /// The text is copied into the customer first so the lookup below sees what is typed now.
        /// The error comes from the view model's IDataErrorInfo indexer under a
        /// "CurrentCustomer."-prefixed key, not from the customer itself. Cancelling makes
        /// ValidateChildren return false, which keeps OK from closing the dialog. With no current
        /// customer nothing is stored, but the lookup still runs.
        /// </summary>
        private void txtContactEmail_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                this._masterDataViewModel.CurrentCustomer.ContactEmail = this.txtContactEmail.Text;
            }

            // The key is "CurrentCustomer." followed by the customer's property name. Each of the
            // other Validating handlers builds its key the same way for its own property.
            var error = ((System.ComponentModel.IDataErrorInfo)this._masterDataViewModel)["CurrentCustomer.ContactEmail"];
            if (!string.IsNullOrEmpty(error))
            {
                // SetError replaces any earlier message on this box. Cancelling keeps Validated
                // from firing, so the mark stays until a later pass succeeds.
                this._errorProvider.SetError(this.txtContactEmail, error);
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Every keystroke writes through to the customer. It is rolled back only by CancelEdit,
        /// when the dialog closes without OK.
        /// </summary>
        private void txtContactEmail_TextChanged(object sender, System.EventArgs e)
        {
            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                this._masterDataViewModel.CurrentCustomer.ContactEmail = this.txtContactEmail.Text;
            }

            // Before the first OK, typing only updates the customer. After it, every keystroke
            // re-checks all eight fields, not just this one.
            if (this._isValidationFired == true)
            {
                this.ValidateChildren();
            }
        }

        /// <summary>
        /// Same pattern as the email box, for ContactFaxNo. Copying the text first means the lookup
        /// never sees a stale value.
        /// </summary>
        private void txtContactFaxNo_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                this._masterDataViewModel.CurrentCustomer.ContactFaxNo = this.txtContactFaxNo.Text;
            }

            var error = ((System.ComponentModel.IDataErrorInfo)this._masterDataViewModel)["CurrentCustomer.ContactFaxNo"];
            if (!string.IsNullOrEmpty(error))
            {
                this._errorProvider.SetError(this.txtContactFaxNo, error);
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Write-through for the fax box. The change stands until CancelEdit rolls it back.
        /// </summary>
        private void txtContactFaxNo_TextChanged(object sender, System.EventArgs e)
        {
            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                this._masterDataViewModel.CurrentCustomer.ContactFaxNo = this.txtContactFaxNo.Text;
            }

            if (this._isValidationFired == true)
            {
                this.ValidateChildren();
            }
        }

        /// <summary>
        /// Here the key is "CurrentCustomer.ContactMobileNo", not the shorter box name MobNo.
        /// </summary>
        private void txtContactMobNo_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                this._masterDataViewModel.CurrentCustomer.ContactMobileNo = this.txtContactMobNo.Text;
            }

            // For example, if the view model returns a non-empty message for this key, the mobile
            // box shows it and OK stays blocked.
            var error = ((System.ComponentModel.IDataErrorInfo)this._masterDataViewModel)["CurrentCustomer.ContactMobileNo"];
            if (!string.IsNullOrEmpty(error))
            {
                this._errorProvider.SetError(this.txtContactMobNo, error);
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Write-through and optional full revalidation, as for the other boxes.
        /// </summary>
        private void txtContactMobNo_TextChanged(object sender, System.EventArgs e)
        {
            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                this._masterDataViewModel.CurrentCustomer.ContactMobileNo = this.txtContactMobNo.Text;
            }

            if (this._isValidationFired == true)
            {
                this.ValidateChildren();
            }
        }

        /// <summary>
        /// The key uses ContactTelephoneNo, matching the property name, while the box is named
        /// TelNo.
        /// </summary>
        private void txtContactTelNo_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                this._masterDataViewModel.CurrentCustomer.ContactTelephoneNo = this.txtContactTelNo.Text;
            }

            var error = ((System.ComponentModel.IDataErrorInfo)this._masterDataViewModel)["CurrentCustomer.ContactTelephoneNo"];
            if (!string.IsNullOrEmpty(error))
            {
                this._errorProvider.SetError(this.txtContactTelNo, error);
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Write-through for the telephone box. It revalidates only after the first OK.
        /// </summary>
        private void txtContactTelNo_TextChanged(object sender, System.EventArgs e)
        {
            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                this._masterDataViewModel.CurrentCustomer.ContactTelephoneNo = this.txtContactTelNo.Text;
            }

            if (this._isValidationFired == true)
            {
                this.ValidateChildren();
            }
        }

        /// <summary>
        /// Post code check. The box's MaxLength of 8 caps what can be typed, but the rule that
        /// decides the error comes from the view model.
        /// </summary>
        private void txtPostCode_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                this._masterDataViewModel.CurrentCustomer.PostCode = this.txtPostCode.Text;
            }

            var error = ((System.ComponentModel.IDataErrorInfo)this._masterDataViewModel)["CurrentCustomer.PostCode"];
            if (!string.IsNullOrEmpty(error))
            {
                this._errorProvider.SetError(this.txtPostCode, error);
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Write-through for the post code box.
        /// </summary>
        private void txtPostCode_TextChanged(object sender, System.EventArgs e)
        {
            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                this._masterDataViewModel.CurrentCustomer.PostCode = this.txtPostCode.Text;
            }

            if (this._isValidationFired == true)
            {
                this.ValidateChildren();
            }
        }

        /// <summary>
        /// The address box is multiline, so its Text can contain line breaks. It is copied into
        /// Address and checked as it stands.
        /// </summary>
        private void txtAddress_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                this._masterDataViewModel.CurrentCustomer.Address = this.txtAddress.Text;
            }

            var error = ((System.ComponentModel.IDataErrorInfo)this._masterDataViewModel)["CurrentCustomer.Address"];
            if (!string.IsNullOrEmpty(error))
            {
                this._errorProvider.SetError(this.txtAddress, error);
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Write-through for the address box.
        /// </summary>
        private void txtAddress_TextChanged(object sender, System.EventArgs e)
        {
            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                this._masterDataViewModel.CurrentCustomer.Address = this.txtAddress.Text;
            }

            if (this._isValidationFired == true)
            {
                this.ValidateChildren();
            }
        }

        /// <summary>
        /// Contact name check, keyed as "CurrentCustomer.ContactName".
        /// </summary>
        private void txtContactName_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                this._masterDataViewModel.CurrentCustomer.ContactName = this.txtContactName.Text;
            }

            var error = ((System.ComponentModel.IDataErrorInfo)this._masterDataViewModel)["CurrentCustomer.ContactName"];
            if (!string.IsNullOrEmpty(error))
            {
                this._errorProvider.SetError(this.txtContactName, error);
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Write-through for the contact name box.
        /// </summary>
        private void txtContactName_TextChanged(object sender, System.EventArgs e)
        {
            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                this._masterDataViewModel.CurrentCustomer.ContactName = this.txtContactName.Text;
            }

            // Example: after a failed OK, typing one character here re-runs every Validating
            // handler. Any field whose error has cleared then loses its mark through
            // control_Validated.
            if (this._isValidationFired == true)
            {
                this.ValidateChildren();
            }
        }

        /// <summary>
        /// Shared by all text boxes. Validated is raised only when the Validating handler did not
        /// cancel, so this is the one place an error mark is cleared; the Validating handlers only
        /// ever set one.
        /// </summary>
        private void control_Validated(object sender, System.EventArgs e)
        {
            // sender is the box whose Validating handler did not cancel. A sender that is not a
            // Control is ignored.
            var targetControl = sender as System.Windows.Forms.Control;

            if (targetControl != null)
            {
                // An empty message removes the icon and tooltip for this box.
                this._errorProvider.SetError(targetControl, string.Empty);
            }
        }

        /// <summary>
        /// The customer name box is the only one given custom icon placement in
        /// DoSetupErrorProvider.
        /// </summary>
        private void txtCustomerName_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                this._masterDataViewModel.CurrentCustomer.CustomerName = this.txtCustomerName.Text;
            }

            var error = ((System.ComponentModel.IDataErrorInfo)this._masterDataViewModel)["CurrentCustomer.CustomerName"];
            if (!string.IsNullOrEmpty(error))
            {
                this._errorProvider.SetError(this.txtCustomerName, error);
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Write-through for the customer name box.
        /// </summary>
        private void txtCustomerName_TextChanged(object sender, System.EventArgs e)
        {
            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                this._masterDataViewModel.CurrentCustomer.CustomerName = this.txtCustomerName.Text;
            }

            if (this._isValidationFired == true)
            {
                this.ValidateChildren();
            }
        }

        #endregion

        /// <summary>
        /// Keeps the boxes in step when the customer changes a value itself. The case labels must
        /// match the customer's property names exactly; any other name is ignored.
        /// </summary>
        private void CurrentCustomer_PropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
            // A null or empty PropertyName matches no case, so nothing is refreshed.
            switch (e.PropertyName)
            {
                case "CustomerName":
                    // Setting Text can raise txtCustomerName_TextChanged, which writes the value
                    // back to CustomerName and, after the first OK, revalidates every field.
                    this.txtCustomerName.Text = this._masterDataViewModel.CurrentCustomer.CustomerName;
                    break;

                case "ContactName":
                    this.txtContactName.Text = this._masterDataViewModel.CurrentCustomer.ContactName;
                    break;

                case "Address":
                    this.txtAddress.Text = this._masterDataViewModel.CurrentCustomer.Address;
                    break;

                case "PostCode":
                    this.txtPostCode.Text = this._masterDataViewModel.CurrentCustomer.PostCode;
                    break;

                case "ContactTelephoneNo":
                    this.txtContactTelNo.Text = this._masterDataViewModel.CurrentCustomer.ContactTelephoneNo;
                    break;

                case "ContactMobileNo":
                    this.txtContactMobNo.Text = this._masterDataViewModel.CurrentCustomer.ContactMobileNo;
                    break;

                case "ContactFaxNo":
                    this.txtContactFaxNo.Text = this._masterDataViewModel.CurrentCustomer.ContactFaxNo;
                    break;

                case "ContactEmail":
                    this.txtContactEmail.Text = this._masterDataViewModel.CurrentCustomer.ContactEmail;
                    break;

            }
        }

        /// <summary>
        /// DialogResult is OK only after btnOK_Click passed validation. Any other way of closing,
        /// including the Cancel button and the title bar, rolls the customer back with CancelEdit.
        /// A new customer (null) has nothing to commit or roll back.
        /// </summary>
        private void frmCustomerView_FormClosed(object sender, System.Windows.Forms.FormClosedEventArgs e)
        {
            // Same null check as the subscription in Load. When CurrentCustomer is null, neither
            // EndEdit nor CancelEdit is called.
            if (this._masterDataViewModel.CurrentCustomer != null)
            {
                // A fresh delegate still removes the handler, because delegates compare equal by
                // target and method.
                this._masterDataViewModel.CurrentCustomer.PropertyChanged -= new System.ComponentModel.PropertyChangedEventHandler(
                    this.CurrentCustomer_PropertyChanged
                    );

                // The OK result is set only in btnOK_Click after a successful ValidateChildren.
                // Cancel, Esc and the close box all fall to CancelEdit.
                if (this.DialogResult == System.Windows.Forms.DialogResult.OK)
                {
                    this._masterDataViewModel.CurrentCustomer.EndEdit();
                }
                else
                {
                    this._masterDataViewModel.CurrentCustomer.CancelEdit();
                }
            }
        }

        /// <summary>
        /// ValidateChildren runs every field's Validating handler and returns false if any
        /// cancelled. The flag is set whatever the result, so after a failed OK the marks follow
        /// each keystroke until all fields are valid.
        /// </summary>
        private void btnOK_Click(object sender, System.EventArgs e)
        {
            // The parameterless ValidateChildren calls the override below with
            // ValidationConstraints.Selectable, which in turn passes base.ValidateChildren to
            // FieldValidation.
            var valid = this.ValidateChildren();
            // Set after validation, so later TextChanged events revalidate, including after a
            // failed attempt.
            this._isValidationFired = true;

            if (valid == true)
            {
                this.DialogResult = System.Windows.Forms.DialogResult.OK;
                // Close raises FormClosed, which sees DialogResult OK and calls EndEdit.
                this.Close();
            }
        }

        /// <summary>
        /// Checks each field in turn, as on Windows, where all wrong fields show their marks.
        /// </summary>
        public override bool ValidateChildren(System.Windows.Forms.ValidationConstraints validationConstraints)
        {
            // The base method is handed over as a delegate together with the field list and the
            // constraints. Its result is returned unchanged.
            return FieldValidation.ValidateEach(this._validatedFields, base.ValidateChildren, validationConstraints);
        }

        /// <summary>
        /// The dialog is closed by the button's DialogResult of Cancel, set in InitializeComponent,
        /// not by this handler. This handler only stops live revalidation.
        /// </summary>
        private void btnCancel_Click(object sender, System.EventArgs e)
        {
            // The dialog then closes through the button's Cancel result, and
            // frmCustomerView_FormClosed calls CancelEdit.
            this._isValidationFired = false;
        }



        #region Windows Form Designer generated code

        /// <summary>
        /// Designer container. InitializeComponent never assigns it, so it stays null and Dispose
        /// skips it.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// The container is released only when disposing is true. base.Dispose then tears down the
        /// form and its child controls.
        /// </summary>
        protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Creates and places every control. MaxLength caps input at 50 for both names, 255 for the
		/// address, 8 for the post code, 20 for each phone or fax number and 80 for the email.
		/// AutoValidate is set to Disable, and CancelButton makes Esc act as the Cancel button.
		/// </summary>
		private void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmCustomerView));
            this.panBottom = new System.Windows.Forms.Panel();
            this.panButtons = new System.Windows.Forms.Panel();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.lblContactFaxNo = new System.Windows.Forms.Label();
            this.txtContactFaxNo = new System.Windows.Forms.TextBox();
            this.txtContactMobNo = new System.Windows.Forms.TextBox();
            this.txtContactEmail = new System.Windows.Forms.TextBox();
            this.txtContactTelNo = new System.Windows.Forms.TextBox();
            this.txtPostCode = new System.Windows.Forms.TextBox();
            this.txtAddress = new System.Windows.Forms.TextBox();
            this.txtContactName = new System.Windows.Forms.TextBox();
            this.txtCustomerName = new System.Windows.Forms.TextBox();
            this.lblContactMobNo = new System.Windows.Forms.Label();
            this.lblContactEmail = new System.Windows.Forms.Label();
            this.lblContactTelNo = new System.Windows.Forms.Label();
            this.lblPostCode = new System.Windows.Forms.Label();
            this.lblAddress = new System.Windows.Forms.Label();
            this.lblContactName = new System.Windows.Forms.Label();
            this.lblCustomerName = new System.Windows.Forms.Label();
            this.panBottom.SuspendLayout();
            this.panButtons.SuspendLayout();
            this.SuspendLayout();
            // 
            // panBottom
            // 
            this.panBottom.Controls.Add(this.panButtons);
            this.panBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panBottom.Location = new System.Drawing.Point(0, 272);
            this.panBottom.Name = "panBottom";
            this.panBottom.Size = new System.Drawing.Size(338, 40);
            this.panBottom.TabIndex = 197;
            // 
            // panButtons
            // 
            this.panButtons.Controls.Add(this.btnOK);
            this.panButtons.Controls.Add(this.btnCancel);
            this.panButtons.Dock = System.Windows.Forms.DockStyle.Right;
            this.panButtons.Location = new System.Drawing.Point(138, 0);
            this.panButtons.Name = "panButtons";
            this.panButtons.Size = new System.Drawing.Size(200, 40);
            this.panButtons.TabIndex = 1;
            // 
            // btnOK
            // 
            this.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnOK.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnOK.Location = new System.Drawing.Point(40, 8);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 0;
            this.btnOK.Text = "-OK";
            // 
            // btnCancel
            // 
            this.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnCancel.Location = new System.Drawing.Point(120, 8);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 1;
            this.btnCancel.Text = "-Cancel";
            // 
            // lblContactFaxNo
            // 
            this.lblContactFaxNo.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblContactFaxNo.Location = new System.Drawing.Point(8, 208);
            this.lblContactFaxNo.Name = "lblContactFaxNo";
            this.lblContactFaxNo.Size = new System.Drawing.Size(136, 23);
            this.lblContactFaxNo.TabIndex = 213;
            this.lblContactFaxNo.Text = "-Cont Fax";
            // 
            // txtContactFaxNo
            // 
            this.txtContactFaxNo.Location = new System.Drawing.Point(144, 208);
            this.txtContactFaxNo.MaxLength = 20;
            this.txtContactFaxNo.Name = "txtContactFaxNo";
            this.txtContactFaxNo.Size = new System.Drawing.Size(168, 20);
            this.txtContactFaxNo.TabIndex = 204;
            // 
            // txtContactMobNo
            // 
            this.txtContactMobNo.Location = new System.Drawing.Point(144, 184);
            this.txtContactMobNo.MaxLength = 20;
            this.txtContactMobNo.Name = "txtContactMobNo";
            this.txtContactMobNo.Size = new System.Drawing.Size(168, 20);
            this.txtContactMobNo.TabIndex = 203;
            // 
            // txtContactEmail
            // 
            this.txtContactEmail.Location = new System.Drawing.Point(144, 232);
            this.txtContactEmail.MaxLength = 80;
            this.txtContactEmail.Name = "txtContactEmail";
            this.txtContactEmail.Size = new System.Drawing.Size(168, 20);
            this.txtContactEmail.TabIndex = 205;
            // 
            // txtContactTelNo
            // 
            this.txtContactTelNo.Location = new System.Drawing.Point(144, 160);
            this.txtContactTelNo.MaxLength = 20;
            this.txtContactTelNo.Name = "txtContactTelNo";
            this.txtContactTelNo.Size = new System.Drawing.Size(168, 20);
            this.txtContactTelNo.TabIndex = 202;
            // 
            // txtPostCode
            // 
            this.txtPostCode.Location = new System.Drawing.Point(144, 136);
            this.txtPostCode.MaxLength = 8;
            this.txtPostCode.Name = "txtPostCode";
            this.txtPostCode.Size = new System.Drawing.Size(72, 20);
            this.txtPostCode.TabIndex = 201;
            // 
            // txtAddress
            // 
            this.txtAddress.Location = new System.Drawing.Point(144, 56);
            this.txtAddress.MaxLength = 255;
            this.txtAddress.Multiline = true;
            this.txtAddress.Name = "txtAddress";
            this.txtAddress.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtAddress.Size = new System.Drawing.Size(168, 76);
            this.txtAddress.TabIndex = 200;
            // 
            // txtContactName
            // 
            this.txtContactName.Location = new System.Drawing.Point(144, 32);
            this.txtContactName.MaxLength = 50;
            this.txtContactName.Name = "txtContactName";
            this.txtContactName.Size = new System.Drawing.Size(168, 20);
            this.txtContactName.TabIndex = 199;
            // 
            // txtCustomerName
            // 
            this.txtCustomerName.Location = new System.Drawing.Point(144, 8);
            this.txtCustomerName.MaxLength = 50;
            this.txtCustomerName.Name = "txtCustomerName";
            this.txtCustomerName.Size = new System.Drawing.Size(168, 20);
            this.txtCustomerName.TabIndex = 198;
            // 
            // lblContactMobNo
            // 
            this.lblContactMobNo.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblContactMobNo.Location = new System.Drawing.Point(8, 184);
            this.lblContactMobNo.Name = "lblContactMobNo";
            this.lblContactMobNo.Size = new System.Drawing.Size(136, 23);
            this.lblContactMobNo.TabIndex = 212;
            this.lblContactMobNo.Text = "-Mobile";
            // 
            // lblContactEmail
            // 
            this.lblContactEmail.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblContactEmail.Location = new System.Drawing.Point(8, 232);
            this.lblContactEmail.Name = "lblContactEmail";
            this.lblContactEmail.Size = new System.Drawing.Size(136, 23);
            this.lblContactEmail.TabIndex = 210;
            this.lblContactEmail.Text = "-Contact Email";
            // 
            // lblContactTelNo
            // 
            this.lblContactTelNo.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblContactTelNo.Location = new System.Drawing.Point(8, 160);
            this.lblContactTelNo.Name = "lblContactTelNo";
            this.lblContactTelNo.Size = new System.Drawing.Size(136, 23);
            this.lblContactTelNo.TabIndex = 211;
            this.lblContactTelNo.Text = "-Telephone";
            // 
            // lblPostCode
            // 
            this.lblPostCode.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPostCode.Location = new System.Drawing.Point(8, 136);
            this.lblPostCode.Name = "lblPostCode";
            this.lblPostCode.Size = new System.Drawing.Size(136, 23);
            this.lblPostCode.TabIndex = 209;
            this.lblPostCode.Text = "-Post Code";
            // 
            // lblAddress
            // 
            this.lblAddress.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblAddress.Location = new System.Drawing.Point(8, 56);
            this.lblAddress.Name = "lblAddress";
            this.lblAddress.Size = new System.Drawing.Size(136, 23);
            this.lblAddress.TabIndex = 208;
            this.lblAddress.Text = "-Address";
            // 
            // lblContactName
            // 
            this.lblContactName.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblContactName.Location = new System.Drawing.Point(8, 32);
            this.lblContactName.Name = "lblContactName";
            this.lblContactName.Size = new System.Drawing.Size(136, 23);
            this.lblContactName.TabIndex = 207;
            this.lblContactName.Text = "-Contact Name";
            // 
            // lblCustomerName
            // 
            this.lblCustomerName.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblCustomerName.Location = new System.Drawing.Point(8, 8);
            this.lblCustomerName.Name = "lblCustomerName";
            this.lblCustomerName.Size = new System.Drawing.Size(136, 23);
            this.lblCustomerName.TabIndex = 206;
            this.lblCustomerName.Text = "-Customer Name";
            // 
            // frmCustomerView
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.ClientSize = new System.Drawing.Size(338, 312);
            this.Controls.Add(this.lblContactFaxNo);
            this.Controls.Add(this.txtContactFaxNo);
            this.Controls.Add(this.txtContactMobNo);
            this.Controls.Add(this.txtContactEmail);
            this.Controls.Add(this.txtContactTelNo);
            this.Controls.Add(this.txtPostCode);
            this.Controls.Add(this.txtAddress);
            this.Controls.Add(this.txtContactName);
            this.Controls.Add(this.txtCustomerName);
            this.Controls.Add(this.lblContactMobNo);
            this.Controls.Add(this.lblContactEmail);
            this.Controls.Add(this.lblContactTelNo);
            this.Controls.Add(this.lblPostCode);
            this.Controls.Add(this.lblAddress);
            this.Controls.Add(this.lblContactName);
            this.Controls.Add(this.lblCustomerName);
            this.Controls.Add(this.panBottom);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frmCustomerView";
            this.Text = "frmCustomerView";
            this.AutoValidate = System.Windows.Forms.AutoValidate.Disable;
            this.CancelButton = this.btnCancel;
            this.panBottom.ResumeLayout(false);
            this.panButtons.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		#endregion

        /// <summary>
        /// Designer fields are internal, so code elsewhere in the same assembly can reach these
        /// controls directly.
        /// </summary>
        internal System.Windows.Forms.Panel panBottom;
        internal System.Windows.Forms.Panel panButtons;
        internal System.Windows.Forms.Button btnOK;
        internal System.Windows.Forms.Button btnCancel;
        internal System.Windows.Forms.Label lblContactFaxNo;
        /// <summary>
        /// The text box fields are the same controls listed in _validatedFields and wired up in
        /// frmCustomerView_Load.
        /// </summary>
        internal System.Windows.Forms.TextBox txtContactFaxNo;
        internal System.Windows.Forms.TextBox txtContactMobNo;
        internal System.Windows.Forms.TextBox txtContactEmail;
        internal System.Windows.Forms.TextBox txtContactTelNo;
        internal System.Windows.Forms.TextBox txtPostCode;
        internal System.Windows.Forms.TextBox txtAddress;
        internal System.Windows.Forms.TextBox txtContactName;
        internal System.Windows.Forms.TextBox txtCustomerName;
        internal System.Windows.Forms.Label lblContactMobNo;
        internal System.Windows.Forms.Label lblContactEmail;
        internal System.Windows.Forms.Label lblContactTelNo;
        internal System.Windows.Forms.Label lblPostCode;
        internal System.Windows.Forms.Label lblAddress;
        internal System.Windows.Forms.Label lblContactName;
        internal System.Windows.Forms.Label lblCustomerName;
    }
}
