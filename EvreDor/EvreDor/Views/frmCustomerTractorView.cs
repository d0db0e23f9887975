/*
 * Edits one customer tractor record, the view model's CurrentCustomerTractor, in a dialog that
 * works in tractor or engine mode. The constructor fills three combo lists and then copies the
 * record into the controls. Each combo list merges a view-model collection with a one-entry blank
 * list. Load attaches the handlers that write each edit back onto the record and starts an edit
 * with BeginEdit; FormClosed ends it with EndEdit on OK or CancelEdit otherwise. Changes the
 * record reports through PropertyChanged flow back into the controls, and field errors come from
 * the view model's string indexer and show through one ErrorProvider.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using CalleVik.DomainObjects;
using CalleVik.Utils;
using CalleVik.ViewModels;
using Equin.ApplicationFramework;

namespace DynaTest.Views
{
	public partial class frmCustomerTractorView : Form
	{
		/// <summary>
		/// Source of the record being edited, the lookup collections, the strings and icons, and
		/// the per-property error texts.
		/// </summary>
		private IMasterDataViewModel _masterDataViewModel;

		private ErrorProvider _errorProvider;

		/// <summary>
		/// Combo data sources; each aggregates a view-model collection with its one-entry blank
		/// list.
		/// </summary>
		private AggregateBindingListView<CustomerDO> _customerList;

		private AggregateBindingListView<TractorDO> _tractorList;

		private AggregateBindingListView<ManufacturerDO> _manufacturerList;

		/// <summary>
		/// A single entry with a null id and an empty name, merged into the customer list so the
		/// combo can offer no customer; choosing it makes SelectedValue null, which clears
		/// CustomerId.
		/// </summary>
		private readonly BindingList<CustomerDO> _blankCustomerList = new BindingList<CustomerDO>
			{
				new CustomerDO
					{
						CustomerId = null,
						CustomerName = string.Empty
					}
			};

		/// <summary>
		/// Its null TractorId lets it pass the make filter, so the model combo keeps a blank choice
		/// under any manufacturer.
		/// </summary>
		private readonly BindingList<TractorDO> _blankTractorList = new BindingList<TractorDO>
			{
				new TractorDO
					{
						TractorId = null,
						Make = string.Empty,
						Model = string.Empty
					}
			};

		/// <summary>
		/// IsEngineManufacturer is null, so the mode filter in DoSetupComboBoxes always keeps this
		/// entry; its empty Make is what cboMake_Validating rejects.
		/// </summary>
		private readonly BindingList<ManufacturerDO> _blankManufacturerList = new BindingList<ManufacturerDO>
			{
				new ManufacturerDO
					{
						MakeId = null,
						Make = string.Empty,
						IsEngineManufacturer = null
					}
			};

		/// <summary>
		/// False until OK is first clicked and reset by Cancel; while true, each edit handler calls
		/// ValidateChildren so the error icons follow the user's changes.
		/// </summary>
		private bool _isValidationFired;

		/// <summary>
		/// The fields that ValidateChildren checks, each only then (FieldValidation).
		/// </summary>
		private readonly Control[] _validatedFields;

		public frmCustomerTractorView(IMasterDataViewModel masterDataViewModel, bool isManufacturerMode)
		{
			InitializeComponent();
			// Built after InitializeComponent, since the controls must exist before they are
			// listed.
			_validatedFields = new Control[] { txtRegistration, txtSerialNo, txtTractorYear, cboMake, cboModel, cboCustomerName };
			// With CausesValidation off, moving focus into one of these fields does not validate
			// the field just left; checks come only from ValidateChildren.
			Array.ForEach(_validatedFields, field => field.CausesValidation = false);

			// The view model and the mode are set before DoSetupScreen because the strings, icon,
			// tooltips and manufacturer filter all read them.
			_masterDataViewModel = masterDataViewModel;
			IsManufacturerMode = isManufacturerMode;

			_errorProvider = new ErrorProvider();

			// Setup fails only when there is no CurrentCustomerTractor; the constructor then calls
			// Close and does not attach the two handlers below.
			bool isSetupSuccessful = DoSetupScreen();

			if (isSetupSuccessful)
			{
				Load += frmCustomerTractorView_Load;
				FormClosed += frmCustomerTractorView_FormClosed;
			}
			else
			{
				Close();
			}
		}

		private bool DoSetupScreen()
		{
			DoSetupStrings();
			DoSetupIcon();
			DoSetupTooltips();
			// The combos are bound before DoSetupCustomerTractor, whose FindStringExact lookups
			// need the lists in place.
			DoSetupComboBoxes();
			bool isSetupSuccessful = DoSetupCustomerTractor();

			if (isSetupSuccessful)
			{
				DoSetupErrorProvider();
			}

			return isSetupSuccessful;
		}

		private void DoSetupStrings()
		{
			// The title takes New or Edit from whether a record exists, and Engine or Tractor from
			// the mode.
			if (_masterDataViewModel.CurrentCustomerTractor == null)
			{
				Text = StringResource.GetString(IsManufacturerMode ? "tEngineNew" : "tTractorNew");
			}
			else
			{
				Text = StringResource.GetString(IsManufacturerMode ? "tEngineEdit" : "tTractorEdit");
			}

			btnCancel.Text = StringResource.GetString("iCancel");
			btnOK.Text = StringResource.GetString("iOK");
			// Each field label gets a trailing colon; buttons and group boxes do not.
			lblContactName.Text = StringResource.GetString("iContactName") + ":";
			lblCustomerName.Text = StringResource.GetString("iCustomerName") + ":";
			lblEngineType.Text = StringResource.GetString("iEngineType") + ":";
			lblMakeTractor.Text = StringResource.GetString("iMake") + ":";
			lblModelTractor.Text = StringResource.GetString("iModel") + ":";
			lblPostCode.Text = StringResource.GetString("iPostCode") + ":";
			lblRegistrationTractor.Text = StringResource.GetString("iRegistration") + ":";
			lblSerialNoTractor.Text = StringResource.GetString("iSerialNo") + ":";
			lblTractorYearTractor.Text = StringResource.GetString("iTractorYear") + ":";
			grpCustomer.Text = StringResource.GetString("iCustomer");
			grpTractor.Text = StringResource.GetString("iTractor");
		}

		private void DoSetupIcon()
		{
			Icon = IconResource.GetIcon("Customer_Equipment_16x161");
		}

		private void DoSetupTooltips()
		{
			var toolTip = new ToolTip
				{
					AutoPopDelay = 5000,
					InitialDelay = 1000,
					ReshowDelay = 500,
					ShowAlways = true,
				};

			toolTip.SetToolTip(btnCust, StringResource.GetString("tFindCustomer"));
			// The model search button's tip follows the mode, as the title does.
			toolTip.SetToolTip(
				btnModel,
				StringResource.GetString(IsManufacturerMode ? "tFindCustEngine" : "tFindCustTractor"));
		}

		private bool DoSetupCustomerTractor()
		{
			bool isCustomerTractorPresent;

			// Copies each non-null record value into its control. Text boxes are filled before
			// Load attaches their TextChanged handlers, so this copy neither writes back nor
			// validates.
			if (_masterDataViewModel.CurrentCustomerTractor != null)
			{
				if (_masterDataViewModel.CurrentCustomerTractor.Registration != null)
				{
					txtRegistration.Text = _masterDataViewModel.CurrentCustomerTractor.Registration;
				}

				if (_masterDataViewModel.CurrentCustomerTractor.SerialNo != null)
				{
					txtSerialNo.Text = _masterDataViewModel.CurrentCustomerTractor.SerialNo;
				}

				if (_masterDataViewModel.CurrentCustomerTractor.TractorYear.HasValue)
				{
					txtTractorYear.Text = _masterDataViewModel.CurrentCustomerTractor.TractorYear.ToString();
				}

				if (_masterDataViewModel.CurrentCustomerTractor.Make != null)
				{
					// FindStringExact returns -1 for a name not in the list, which leaves no item
					// selected. A changed selection fires the SelectedIndexChanged handlers
					// attached in DoSetupComboBoxes, so these lines can update the record and the
					// model filter before BeginEdit.
					cboMake.SelectedIndex = cboMake.FindStringExact(_masterDataViewModel.CurrentCustomerTractor.Make);
				}

				if (_masterDataViewModel.CurrentCustomerTractor.Model != null)
				{
					cboModel.SelectedIndex = cboModel.FindStringExact(_masterDataViewModel.CurrentCustomerTractor.Model);
				}

				if (_masterDataViewModel.CurrentCustomerTractor.EngineType != null)
				{
					// Engine type, contact name and post code go to labels and are shown only.
					lblEngineTypeData.Text = _masterDataViewModel.CurrentCustomerTractor.EngineType.ToString();
				}

				if (_masterDataViewModel.CurrentCustomerTractor.CustomerName != null)
				{
					cboCustomerName.SelectedIndex = cboCustomerName.FindStringExact(_masterDataViewModel.CurrentCustomerTractor.CustomerName);
				}

				if (_masterDataViewModel.CurrentCustomerTractor.ContactName != null)
				{
					lblContactNameData.Text = _masterDataViewModel.CurrentCustomerTractor.ContactName.ToString();
				}

				if (_masterDataViewModel.CurrentCustomerTractor.PostCode != null)
				{
					lblPostCodeData.Text = _masterDataViewModel.CurrentCustomerTractor.PostCode.ToString();
				}

				isCustomerTractorPresent = true;
			}
			else
			{
				isCustomerTractorPresent = false;
			}

			return isCustomerTractorPresent;
		}

		private void DoSetupErrorProvider()
		{
			// Icons sit right of each field with a 2 pixel gap and never blink; the six controls
			// are the same ones as in _validatedFields.
			_errorProvider.ContainerControl = this;
			_errorProvider.BlinkStyle = ErrorBlinkStyle.NeverBlink;

			List<Control> controlsToErrorProvide = new List<Control>();
			controlsToErrorProvide.Add(cboMake);
			controlsToErrorProvide.Add(cboModel);
			controlsToErrorProvide.Add(cboCustomerName);
			controlsToErrorProvide.Add(txtRegistration);
			controlsToErrorProvide.Add(txtSerialNo);
			controlsToErrorProvide.Add(txtTractorYear);
			
			foreach (Control control in controlsToErrorProvide)
			{
				_errorProvider.SetIconAlignment(control, ErrorIconAlignment.MiddleRight);
				_errorProvider.SetIconPadding(control, 2);
			}
		}

		private void DoSetupComboBoxes()
		{
			_customerList = new AggregateBindingListView<CustomerDO>();
			_customerList.SourceLists.Add(_masterDataViewModel.Customers);
			_customerList.SourceLists.Add(_blankCustomerList);
			// Sorted by name, then id, so customers with equal names still have a fixed order.
			_customerList.ApplySort("CustomerName, CustomerId");

			cboCustomerName.DataSource = _customerList;
			cboCustomerName.DisplayMember = "CustomerName";
			cboCustomerName.ValueMember = "CustomerId";
			// Each handler is attached after DataSource is assigned, so the selection made while
			// binding is not written into the record.
			cboCustomerName.SelectedIndexChanged += cboCustomerName_SelectedIndexChanged;

			_tractorList = new AggregateBindingListView<TractorDO>();
			_tractorList.SourceLists.Add(_masterDataViewModel.Tractors);
			_tractorList.SourceLists.Add(_blankTractorList);
			_tractorList.ApplySort("Make, Model");

			cboModel.DataSource = _tractorList;
			cboModel.DisplayMember = "Model";
			// ValueMember TractorId makes SelectedValue the id written to the record; the blank
			// entry gives null.
			cboModel.ValueMember = "TractorId";
			cboModel.SelectedIndexChanged += cboModel_SelectedIndexChanged;

			_manufacturerList = new AggregateBindingListView<ManufacturerDO>();
			_manufacturerList.SourceLists.Add(_masterDataViewModel.Manufacturers);
			_manufacturerList.SourceLists.Add(_blankManufacturerList);
			_manufacturerList.ApplySort("Make");
			// Keeps manufacturers whose IsEngineManufacturer equals the mode, plus those with
			// null; in engine mode, true and null pass and false is dropped.
			_manufacturerList.ApplyFilter(
				manuf => manuf.IsEngineManufacturer == null || manuf.IsEngineManufacturer == IsManufacturerMode);

			cboMake.DataSource = _manufacturerList;
			cboMake.DisplayMember = "Make";
			// Make is both display and value, so SelectedValue is the manufacturer name string,
			// empty for the blank entry.
			cboMake.ValueMember = "Make";
			cboMake.SelectedIndexChanged += cboMake_SelectedIndexChanged;
		}

		private void DoRefreshModelComboBox()
		{
			// Detaching the old source first lets the new list, rebuilt unfiltered from Tractors,
			// bind in place of the old view.
			cboModel.DataSource = null;

			_tractorList = new AggregateBindingListView<TractorDO>();
			_tractorList.SourceLists.Add(_masterDataViewModel.Tractors);
			_tractorList.SourceLists.Add(_blankTractorList);
			_tractorList.ApplySort("Make, Model");

			cboModel.DataSource = _tractorList;
			cboModel.DisplayMember = "Model";
			cboModel.ValueMember = "TractorId";
			cboModel.SelectedIndexChanged += cboModel_SelectedIndexChanged;
		}

		private void cboCustomerName_SelectedIndexChanged(object sender, EventArgs e)
		{
			if (cboCustomerName.SelectedValue == null)
			{
				_masterDataViewModel.CurrentCustomerTractor.CustomerId = null;
			}
			else
			{
				// Unboxing to int works because a non-null int? id is boxed as a plain int.
				int customerId = (int)cboCustomerName.SelectedValue;
				_masterDataViewModel.CurrentCustomerTractor.CustomerId = customerId;
			}

			// validate
			if (_isValidationFired)
			{
				this.ValidateChildren();
			}
		}

		private void cboMake_SelectedIndexChanged(object sender, EventArgs e)
		{
			// With no make chosen, every tractor becomes selectable again and the model is
			// cleared, which clears TractorId through cboModel_SelectedIndexChanged when a model
			// was selected.
			if (cboMake.SelectedValue == null || (string)cboMake.SelectedValue == string.Empty)
			{
				_tractorList.RemoveFilter();
				cboModel.SelectedIndex = -1;
			}
			else
			{
				// With a model shown, the list is narrowed to the chosen make, and the old model
				// is kept only if it belongs to that make. Switching make while a model of another
				// make is selected clears the model. With no model shown, the filter is left for
				// cboModel_Enter.
				if (!string.IsNullOrEmpty(cboModel.Text))
				{
					object item = cboModel.SelectedItem;

					// The lambda reads cboMake.SelectedValue each time the filter runs, not a copy
					// taken here; TractorId null keeps the blank entry.
					_tractorList.ApplyFilter(tract => tract.TractorId == null || tract.Make == (string)cboMake.SelectedValue);

					// Items in the view are ObjectView wrappers, so the TractorDO is reached
					// through Object.
					if (item != null && ((ObjectView<TractorDO>)item).Object.Make == (string)cboMake.SelectedValue)
					{
						cboModel.SelectedItem = item;
					}
					else
					{
						cboModel.SelectedIndex = -1;
					}
				}
			}

			// validate
			if (_isValidationFired)
			{
				this.ValidateChildren();
			}
		}

		private void cboModel_SelectedIndexChanged(object sender, EventArgs e)
		{
			if (cboModel.SelectedValue == null)
			{
				_masterDataViewModel.CurrentCustomerTractor.TractorId = null;
			}
			else
			{
				int tractorId = (int)cboModel.SelectedValue;
				_masterDataViewModel.CurrentCustomerTractor.TractorId = tractorId;

				// Make is read after TractorId is set, so the record's current make drives the
				// manufacturer combo, which in turn raises cboMake_SelectedIndexChanged.
				if (_masterDataViewModel.CurrentCustomerTractor.Make != null)
				{
					cboMake.SelectedValue = _masterDataViewModel.CurrentCustomerTractor.Make;
				}
			}
		
			// validate
			if (_isValidationFired)
			{
				this.ValidateChildren();
			}
		}

		private void cboModel_SelectedValueChanged(object sender, EventArgs e)
		{
			if (cboModel.SelectedValue == null)
			{
				_masterDataViewModel.CurrentCustomerTractor.TractorId = null;
			}
			else
			{
				int tractorId = (int)cboModel.SelectedValue;
				_masterDataViewModel.CurrentCustomerTractor.TractorId = tractorId;

				if (_masterDataViewModel.CurrentCustomerTractor.TractorId != null)
				{
					cboModel.SelectedIndex = _masterDataViewModel.CurrentCustomerTractor.TractorId.Value;
				}
			}

			// validate
			if (_isValidationFired)
			{
				this.ValidateChildren();
			}
		}

		/// <summary>
		/// If <c>true</c>, is in Manufacturer mode, otherwise assume in Customer Tractor mode. </summary>
		public bool IsManufacturerMode { get; private set; }

		private IStringResource StringResource 
		{
			get { return _masterDataViewModel.StringResource; }
		}

		private IIconResource IconResource
		{
			get { return _masterDataViewModel.IconResource; }
		}

		private void frmCustomerTractorView_Load(object sender, EventArgs e)
		{
			// Button, record and field handlers are attached here, after the constructor has
			// copied the record into the controls.
			btnOK.Click += btnOK_Click;
			btnCancel.Click += btnCancel_Click;

			if (_masterDataViewModel.CurrentCustomerTractor != null)
			{
				_masterDataViewModel.CurrentCustomerTractor.PropertyChanged += CurrentCustomerTractor_PropertyChanged;
			}

			txtRegistration.TextChanged += txtRegistration_TextChanged;
			txtRegistration.Validated += txtRegistration_Validated;
			txtRegistration.Validating += txtRegistration_Validating;

			txtSerialNo.TextChanged += txtSerialNo_TextChanged;
			txtSerialNo.Validating += txtSerialNo_Validating;
			txtSerialNo.Validated += txtSerialNo_Validated;

			txtTractorYear.TextChanged += txtTractorYear_TextChanged;
			txtTractorYear.Validating += txtTractorYear_Validating;
			txtTractorYear.Validated += txtTractorYear_Validated;

			cboMake.Validating += cboMake_Validating;
			cboMake.Validated += cboMake_Validated;

			cboModel.Enter += cboModel_Enter;
			cboModel.Validating += cboModel_Validating;
			cboModel.Validated += cboModel_Validated;

			cboCustomerName.Validating += cboCustomerName_Validating;
			cboCustomerName.Validated += cboCustomerName_Validated;

			if (_masterDataViewModel.CurrentCustomerTractor != null)
			{
				// BeginEdit comes after every handler is attached.
				_masterDataViewModel.CurrentCustomerTractor.BeginEdit();
			}
		}

		private void txtRegistration_TextChanged(object sender, EventArgs e)
		{
			// Every keystroke is written to the record, so the view model indexer judges the
			// current text.
			_masterDataViewModel.CurrentCustomerTractor.Registration = txtRegistration.Text;

			// validate
			if (_isValidationFired)
			{
				this.ValidateChildren();
			}
		}

		private void txtRegistration_Validating(object sender, CancelEventArgs e)
		{
			// The text is written again so the indexer judges this value; a cancelled check keeps
			// the error icon until a later pass succeeds and Validated clears it.
			_masterDataViewModel.CurrentCustomerTractor.Registration = txtRegistration.Text;

			string errorText = _masterDataViewModel["CurrentCustomerTractor.Registration"];
			if (!string.IsNullOrEmpty(errorText))
			{
				_errorProvider.SetError(txtRegistration, errorText);
				e.Cancel = true;
			}
		}

		private void txtRegistration_Validated(object sender, EventArgs e)
		{
			// Runs only when Validating did not cancel, so a passing field loses its icon.
			_errorProvider.SetError(txtRegistration, string.Empty);
		}

		private void txtSerialNo_TextChanged(object sender, EventArgs e)
		{
			_masterDataViewModel.CurrentCustomerTractor.SerialNo = txtSerialNo.Text;

			// validate
			if (_isValidationFired)
			{
				this.ValidateChildren();
			}
		}

		private void txtSerialNo_Validating(object sender, CancelEventArgs e)
		{
			_masterDataViewModel.CurrentCustomerTractor.SerialNo = txtSerialNo.Text;
			string errorText = _masterDataViewModel["CurrentCustomerTractor.SerialNo"];

			if (!string.IsNullOrEmpty(errorText))
			{
				_errorProvider.SetError(txtSerialNo, errorText);
				e.Cancel = true;
			}
		}

		private void txtSerialNo_Validated(object sender, EventArgs e)
		{
			_errorProvider.SetError(txtSerialNo, string.Empty);
		}

		private void txtTractorYear_TextChanged(object sender, EventArgs e)
		{
			populateTractorYear();

			// validate
			if (_isValidationFired)
			{
				this.ValidateChildren();
			}
		}

		private void txtTractorYear_Validating(object sender, CancelEventArgs e)
		{
			populateTractorYear();

			string errorText = _masterDataViewModel["CurrentCustomerTractor.TractorYear"];
			if (!string.IsNullOrEmpty(errorText))
			{
				_errorProvider.SetError(txtTractorYear, errorText);
				e.Cancel = true;
			}
		}

		/// <summary>
		/// Text that does not parse as an int, such as an empty box or 19a0, stores null; 1985
		/// stores 1985.
		/// </summary>
		private void populateTractorYear()
		{
			int tractorYearInt;
			int? tractorYear = null;
			if (int.TryParse(txtTractorYear.Text, out tractorYearInt))
			{
				tractorYear = tractorYearInt;
			}

			_masterDataViewModel.CurrentCustomerTractor.TractorYear = tractorYear;
		}

		private void txtTractorYear_Validated(object sender, EventArgs e)
		{
			_errorProvider.SetError(txtTractorYear, string.Empty);
		}

		private void cboMake_Validating(object sender, CancelEventArgs e)
		{
			// Checked here rather than by the view model: null or the blank entry's empty make
			// fails with the eValueRequired text.
			if (cboMake.SelectedValue == null || (string)cboMake.SelectedValue == string.Empty)
			{
				_errorProvider.SetError(cboMake, StringResource.GetString("eValueRequired"));
				e.Cancel = true;
			}
		}

		private void cboMake_Validated(object sender, EventArgs e)
		{
			_errorProvider.SetError(cboMake, string.Empty);
		}

		private void cboModel_Enter(object sender, EventArgs e)
		{
			// Filters the models to the shown make as the user enters the model combo, covering
			// the case that cboMake_SelectedIndexChanged leaves when no model was shown.
			if (!string.IsNullOrEmpty(cboMake.Text))
			{
				_tractorList.ApplyFilter(tract => tract.TractorId == null || tract.Make == (string)cboMake.SelectedValue);
			}
			else
			{
				_tractorList.RemoveFilter();
			}
		}

		private void cboModel_Validating(object sender, CancelEventArgs e)
		{
			// The error is looked up for the record's Model, not its TractorId.
			string errorText = _masterDataViewModel["CurrentCustomerTractor.Model"];
			if (!string.IsNullOrEmpty(errorText))
			{
				_errorProvider.SetError(cboModel, errorText);
				e.Cancel = true;
			}
		}

		private void cboModel_Validated(object sender, EventArgs e)
		{
			_errorProvider.SetError(cboModel, string.Empty);
		}

		private void cboCustomerName_Validating(object sender, CancelEventArgs e)
		{
			// The customer is checked through CustomerId, the value
			// cboCustomerName_SelectedIndexChanged writes.
			string errorText = _masterDataViewModel["CurrentCustomerTractor.CustomerId"];
			if (!string.IsNullOrEmpty(errorText))
			{
				_errorProvider.SetError(cboCustomerName, errorText);
				e.Cancel = true;
			}
		}

		private void cboCustomerName_Validated(object sender, EventArgs e)
		{
			_errorProvider.SetError(cboCustomerName, string.Empty);
		}

		/// <summary>
		/// Pushes record changes into the controls; text boxes and labels take the value directly,
		/// and combos change only when it differs from their selection.
		/// </summary>
		private void CurrentCustomerTractor_PropertyChanged(object sender, PropertyChangedEventArgs e)
		{
			switch (e.PropertyName)
			{
				case "CustomerId":
					// The value is compared first because setting SelectedValue fires
					// cboCustomerName_SelectedIndexChanged, which writes CustomerId back.
					// SelectedValue takes no null (CancelEdit of a new record), so no customer is selected.
					if (_masterDataViewModel.CurrentCustomerTractor.CustomerId == null)
					{
						cboCustomerName.SelectedIndex = -1;
					}
					else if (_masterDataViewModel.CurrentCustomerTractor.CustomerId != (int?)cboCustomerName.SelectedValue)
					{
						cboCustomerName.SelectedValue = _masterDataViewModel.CurrentCustomerTractor.CustomerId;
					}

					break;

				case "ContactName":
					lblContactNameData.Text = _masterDataViewModel.CurrentCustomerTractor.ContactName;
					break;

				case "PostCode":
					lblPostCodeData.Text = _masterDataViewModel.CurrentCustomerTractor.PostCode;
					break;

				case "EngineType":
					lblEngineTypeData.Text = _masterDataViewModel.CurrentCustomerTractor.EngineType;
					break;

				case "Registration":
					txtRegistration.Text = _masterDataViewModel.CurrentCustomerTractor.Registration;
					break;

				case "SerialNo":
					txtSerialNo.Text = _masterDataViewModel.CurrentCustomerTractor.SerialNo;
					break;

				case "TractorYear":
					// A null year gives an empty box, since ToString on an empty int? returns an
					// empty string.
					txtTractorYear.Text = _masterDataViewModel.CurrentCustomerTractor.TractorYear.ToString();
					break;

				case "TractorId":
					// Acts only when the record's id differs from the model combo; a cleared id
					// clears the make, which through cboMake_SelectedIndexChanged clears the model
					// and its filter.
					if (_masterDataViewModel.CurrentCustomerTractor.TractorId != (int?)cboModel.SelectedValue)
					{
						if (_masterDataViewModel.CurrentCustomerTractor.TractorId == null)
						{
							cboMake.SelectedIndex = -1;
						}
						else
						{
							// With a model selected, the model is reselected by the record's Model
							// name.
							if (cboModel.SelectedValue != null)
							{
								cboModel.SelectedIndex =
									cboModel.FindStringExact(_masterDataViewModel.CurrentCustomerTractor.Model);
							}
						}
					}

					break;
			}
		}

		private void frmCustomerTractorView_FormClosed(object sender, FormClosedEventArgs e)
		{
			// Unsubscribing first means any PropertyChanged raised by EndEdit or CancelEdit no
			// longer reaches this form's controls.
			_masterDataViewModel.CurrentCustomerTractor.PropertyChanged -= CurrentCustomerTractor_PropertyChanged;

			// Only OK commits; any other result, such as Cancel or Escape, rolls the record back.
			if (DialogResult == DialogResult.OK)
			{
				_masterDataViewModel.CurrentCustomerTractor.EndEdit();
			}
			else
			{
				_masterDataViewModel.CurrentCustomerTractor.CancelEdit();
			}
			// The lists stay on the view model's collections; their reloads must not reach the record.
			cboCustomerName.SelectedIndexChanged -= cboCustomerName_SelectedIndexChanged;
			cboMake.SelectedIndexChanged -= cboMake_SelectedIndexChanged;
			cboModel.SelectedIndexChanged -= cboModel_SelectedIndexChanged;
		}

		private void btnOK_Click(object sender, EventArgs e)
		{
			// The flag is set after the first check, whatever its result, so from then on each
			// edit revalidates.
			bool isValid = this.ValidateChildren();
			_isValidationFired = true;

			if (isValid)
			{
				// The dialog closes only when every field passes; otherwise it stays open with the
				// error icons shown.
				DialogResult = DialogResult.OK;
				Close();
			}
		}

		/// <summary>
		/// Checks each field in turn, as on Windows, where all wrong fields show their icons.
		/// </summary>
		public override bool ValidateChildren(ValidationConstraints validationConstraints)
		{
			// base.ValidateChildren is passed as the checker together with the field list and the
			// caller's constraints.
			return FieldValidation.ValidateEach(_validatedFields, base.ValidateChildren, validationConstraints);
		}

		private void btnCancel_Click(object sender, EventArgs e)
		{
			// Live revalidation stops; btnCancel's DialogResult closes the form, and FormClosed
			// cancels the edit.
			_isValidationFired = false;
		}

		private void btnCust_Click(object sender, EventArgs e)
		{
			string filter = null;
			// The current customer's name pre-fills the search; the blank entry passes an empty
			// name and no selection passes null.
			CustomerDO filterCustomer = cboCustomerName.SelectedItem is ObjectView<CustomerDO> ? ((ObjectView<CustomerDO>)cboCustomerName.SelectedItem).Object : null;
			if (filterCustomer != null)
			{
				filter = filterCustomer.CustomerName;
			}

			using (var frm = new frmListView(
				frmListView.MasterDataType.Customer,
				_masterDataViewModel,
				frmListViewConfiguration.ScreenPurpose.Search,
				false,
				false,
				filter))
			{
				if (frm.ShowDialog() == DialogResult.OK)
				{
					CustomerDO cust = frm.CurrentItem as CustomerDO;
					if (cust != null)
					{
						// Selecting by id raises cboCustomerName_SelectedIndexChanged when the
						// selection changes, which writes CustomerId to the record.
						cboCustomerName.SelectedValue = cust.CustomerId;
					}
				}
			}
		}

		private void btnModel_Click(object sender, EventArgs e)
		{
			// The search starts filtered by the shown make text, which is empty when no make is
			// chosen.
			string filter = cboMake.Text;

			using (var frm = new frmListView(
				frmListView.MasterDataType.Tractor, 
				_masterDataViewModel,
				frmListViewConfiguration.ScreenPurpose.Search,
				false,
				false,
				filter))
			{
				if (frm.ShowDialog() == DialogResult.OK)
				{
					// The model list is rebuilt from Tractors before the chosen model is looked
					// up.
					DoRefreshModelComboBox();

					TractorDO trac = frm.CurrentItem as TractorDO;
					if (trac != null)
					{
						// FindStringExact matches display text without regard to case; -1 leaves
						// no model selected.
						cboModel.SelectedIndex = cboModel.FindStringExact(trac.Model);
					}
				}
			}
		}
	}
}
