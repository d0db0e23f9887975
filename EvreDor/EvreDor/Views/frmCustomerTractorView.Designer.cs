namespace DynaTest.Views
{
	partial class frmCustomerTractorView
	{
		private System.ComponentModel.IContainer components = null;

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmCustomerTractorView));
			this.panBottom = new System.Windows.Forms.Panel();
			this.panButtons = new System.Windows.Forms.Panel();
			this.btnOK = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.grpCustomer = new System.Windows.Forms.GroupBox();
			this.lblPostCodeData = new System.Windows.Forms.Label();
			this.lblPostCode = new System.Windows.Forms.Label();
			this.lblContactName = new System.Windows.Forms.Label();
			this.lblCustomerName = new System.Windows.Forms.Label();
			this.btnCust = new System.Windows.Forms.Button();
			this.cboCustomerName = new System.Windows.Forms.ComboBox();
			this.lblContactNameData = new System.Windows.Forms.Label();
			this.grpTractor = new System.Windows.Forms.GroupBox();
			this.lblEngineTypeData = new System.Windows.Forms.Label();
			this.btnModel = new System.Windows.Forms.Button();
			this.lblEngineType = new System.Windows.Forms.Label();
			this.cboModel = new System.Windows.Forms.ComboBox();
			this.cboMake = new System.Windows.Forms.ComboBox();
			this.lblModelTractor = new System.Windows.Forms.Label();
			this.lblMakeTractor = new System.Windows.Forms.Label();
			this.lblTractorYearTractor = new System.Windows.Forms.Label();
			this.txtTractorYear = new System.Windows.Forms.TextBox();
			this.txtSerialNo = new System.Windows.Forms.TextBox();
			this.txtRegistration = new System.Windows.Forms.TextBox();
			this.lblSerialNoTractor = new System.Windows.Forms.Label();
			this.lblRegistrationTractor = new System.Windows.Forms.Label();
			this.panBottom.SuspendLayout();
			this.panButtons.SuspendLayout();
			this.grpCustomer.SuspendLayout();
			this.grpTractor.SuspendLayout();
			this.SuspendLayout();
			// 
			// panBottom
			// 
			this.panBottom.Controls.Add(this.panButtons);
			this.panBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.panBottom.Location = new System.Drawing.Point(0, 256);
			this.panBottom.Name = "panBottom";
			this.panBottom.Size = new System.Drawing.Size(378, 40);
			this.panBottom.TabIndex = 121;
			// 
			// panButtons
			// 
			this.panButtons.Controls.Add(this.btnOK);
			this.panButtons.Controls.Add(this.btnCancel);
			this.panButtons.Dock = System.Windows.Forms.DockStyle.Right;
			this.panButtons.Location = new System.Drawing.Point(178, 0);
			this.panButtons.Name = "panButtons";
			this.panButtons.Size = new System.Drawing.Size(200, 40);
			this.panButtons.TabIndex = 0;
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
			this.btnCancel.CausesValidation = false;
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.btnCancel.Location = new System.Drawing.Point(120, 8);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(75, 23);
			this.btnCancel.TabIndex = 1;
			this.btnCancel.Text = "-Cancel";
			// 
			// grpCustomer
			// 
			this.grpCustomer.Controls.Add(this.lblPostCodeData);
			this.grpCustomer.Controls.Add(this.lblPostCode);
			this.grpCustomer.Controls.Add(this.lblContactName);
			this.grpCustomer.Controls.Add(this.lblCustomerName);
			this.grpCustomer.Controls.Add(this.btnCust);
			this.grpCustomer.Controls.Add(this.cboCustomerName);
			this.grpCustomer.Controls.Add(this.lblContactNameData);
			this.grpCustomer.Location = new System.Drawing.Point(8, 172);
			this.grpCustomer.Name = "grpCustomer";
			this.grpCustomer.Size = new System.Drawing.Size(368, 84);
			this.grpCustomer.TabIndex = 126;
			this.grpCustomer.TabStop = false;
			// 
			// lblPostCodeData
			// 
			this.lblPostCodeData.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.lblPostCodeData.Location = new System.Drawing.Point(136, 60);
			this.lblPostCodeData.Name = "lblPostCodeData";
			this.lblPostCodeData.Size = new System.Drawing.Size(168, 20);
			this.lblPostCodeData.TabIndex = 3;
			// 
			// lblPostCode
			// 
			this.lblPostCode.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.lblPostCode.Location = new System.Drawing.Point(8, 60);
			this.lblPostCode.Name = "lblPostCode";
			this.lblPostCode.Size = new System.Drawing.Size(128, 20);
			this.lblPostCode.TabIndex = 208;
			this.lblPostCode.Text = "-Post Code";
			// 
			// lblContactName
			// 
			this.lblContactName.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.lblContactName.Location = new System.Drawing.Point(8, 40);
			this.lblContactName.Name = "lblContactName";
			this.lblContactName.Size = new System.Drawing.Size(128, 23);
			this.lblContactName.TabIndex = 207;
			this.lblContactName.Text = "-Contact Name";
			// 
			// lblCustomerName
			// 
			this.lblCustomerName.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.lblCustomerName.Location = new System.Drawing.Point(8, 16);
			this.lblCustomerName.Name = "lblCustomerName";
			this.lblCustomerName.Size = new System.Drawing.Size(128, 23);
			this.lblCustomerName.TabIndex = 206;
			this.lblCustomerName.Text = "-Customer Name";
			// 
			// btnCust
			// 
			this.btnCust.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this.btnCust.Location = new System.Drawing.Point(336, 16);
			this.btnCust.Name = "btnCust";
			this.btnCust.Size = new System.Drawing.Size(24, 23);
			this.btnCust.TabIndex = 1;
			this.btnCust.Text = "...";
			this.btnCust.Click += new System.EventHandler(this.btnCust_Click);
			// 
			// cboCustomerName
			// 
			this.cboCustomerName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cboCustomerName.Location = new System.Drawing.Point(136, 16);
			this.cboCustomerName.Name = "cboCustomerName";
			this.cboCustomerName.Size = new System.Drawing.Size(168, 21);
			this.cboCustomerName.TabIndex = 0;
			// 
			// lblContactNameData
			// 
			this.lblContactNameData.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.lblContactNameData.Location = new System.Drawing.Point(136, 40);
			this.lblContactNameData.Name = "lblContactNameData";
			this.lblContactNameData.Size = new System.Drawing.Size(168, 23);
			this.lblContactNameData.TabIndex = 2;
			// 
			// grpTractor
			// 
			this.grpTractor.Controls.Add(this.lblEngineTypeData);
			this.grpTractor.Controls.Add(this.btnModel);
			this.grpTractor.Controls.Add(this.lblEngineType);
			this.grpTractor.Controls.Add(this.cboModel);
			this.grpTractor.Controls.Add(this.cboMake);
			this.grpTractor.Controls.Add(this.lblModelTractor);
			this.grpTractor.Controls.Add(this.lblMakeTractor);
			this.grpTractor.Location = new System.Drawing.Point(8, 80);
			this.grpTractor.Name = "grpTractor";
			this.grpTractor.Size = new System.Drawing.Size(368, 88);
			this.grpTractor.TabIndex = 125;
			this.grpTractor.TabStop = false;
			// 
			// lblEngineTypeData
			// 
			this.lblEngineTypeData.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.lblEngineTypeData.Location = new System.Drawing.Point(136, 64);
			this.lblEngineTypeData.Name = "lblEngineTypeData";
			this.lblEngineTypeData.Size = new System.Drawing.Size(168, 20);
			this.lblEngineTypeData.TabIndex = 202;
			// 
			// btnModel
			// 
			this.btnModel.ImageAlign = System.Drawing.ContentAlignment.BottomRight;
			this.btnModel.Location = new System.Drawing.Point(336, 16);
			this.btnModel.Name = "btnModel";
			this.btnModel.Size = new System.Drawing.Size(24, 23);
			this.btnModel.TabIndex = 1;
			this.btnModel.Text = "...";
			this.btnModel.Click += new System.EventHandler(this.btnModel_Click);
			// 
			// lblEngineType
			// 
			this.lblEngineType.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.lblEngineType.Location = new System.Drawing.Point(8, 64);
			this.lblEngineType.Name = "lblEngineType";
			this.lblEngineType.Size = new System.Drawing.Size(128, 20);
			this.lblEngineType.TabIndex = 200;
			this.lblEngineType.Text = "-Engine Type";
			// 
			// cboModel
			// 
			this.cboModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cboModel.Location = new System.Drawing.Point(136, 40);
			this.cboModel.Name = "cboModel";
			this.cboModel.Size = new System.Drawing.Size(168, 21);
			this.cboModel.TabIndex = 2;
			// 
			// cboMake
			// 
			this.cboMake.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cboMake.Location = new System.Drawing.Point(136, 16);
			this.cboMake.Name = "cboMake";
			this.cboMake.Size = new System.Drawing.Size(168, 21);
			this.cboMake.TabIndex = 0;
			// 
			// lblModelTractor
			// 
			this.lblModelTractor.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.lblModelTractor.Location = new System.Drawing.Point(8, 40);
			this.lblModelTractor.Name = "lblModelTractor";
			this.lblModelTractor.Size = new System.Drawing.Size(136, 23);
			this.lblModelTractor.TabIndex = 199;
			this.lblModelTractor.Text = "-Model";
			// 
			// lblMakeTractor
			// 
			this.lblMakeTractor.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.lblMakeTractor.Location = new System.Drawing.Point(8, 16);
			this.lblMakeTractor.Name = "lblMakeTractor";
			this.lblMakeTractor.Size = new System.Drawing.Size(136, 23);
			this.lblMakeTractor.TabIndex = 198;
			this.lblMakeTractor.Text = "-Manufacturer";
			// 
			// lblTractorYearTractor
			// 
			this.lblTractorYearTractor.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.lblTractorYearTractor.Location = new System.Drawing.Point(8, 56);
			this.lblTractorYearTractor.Name = "lblTractorYearTractor";
			this.lblTractorYearTractor.Size = new System.Drawing.Size(136, 23);
			this.lblTractorYearTractor.TabIndex = 129;
			this.lblTractorYearTractor.Text = "-Tractor Year";
			// 
			// txtTractorYear
			// 
			this.txtTractorYear.Location = new System.Drawing.Point(144, 56);
			this.txtTractorYear.MaxLength = 4;
			this.txtTractorYear.Name = "txtTractorYear";
			this.txtTractorYear.Size = new System.Drawing.Size(48, 20);
			this.txtTractorYear.TabIndex = 124;
			// 
			// txtSerialNo
			// 
			this.txtSerialNo.Location = new System.Drawing.Point(144, 32);
			this.txtSerialNo.MaxLength = 80;
			this.txtSerialNo.Name = "txtSerialNo";
			this.txtSerialNo.Size = new System.Drawing.Size(168, 20);
			this.txtSerialNo.TabIndex = 123;
			// 
			// txtRegistration
			// 
			this.txtRegistration.Location = new System.Drawing.Point(144, 8);
			this.txtRegistration.MaxLength = 20;
			this.txtRegistration.Name = "txtRegistration";
			this.txtRegistration.Size = new System.Drawing.Size(168, 20);
			this.txtRegistration.TabIndex = 122;
			// 
			// lblSerialNoTractor
			// 
			this.lblSerialNoTractor.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.lblSerialNoTractor.Location = new System.Drawing.Point(8, 32);
			this.lblSerialNoTractor.Name = "lblSerialNoTractor";
			this.lblSerialNoTractor.Size = new System.Drawing.Size(136, 23);
			this.lblSerialNoTractor.TabIndex = 128;
			this.lblSerialNoTractor.Text = "-Serial No";
			// 
			// lblRegistrationTractor
			// 
			this.lblRegistrationTractor.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.lblRegistrationTractor.Location = new System.Drawing.Point(8, 8);
			this.lblRegistrationTractor.Name = "lblRegistrationTractor";
			this.lblRegistrationTractor.Size = new System.Drawing.Size(136, 23);
			this.lblRegistrationTractor.TabIndex = 127;
			this.lblRegistrationTractor.Text = "-Registration";
			// 
			// frmCustomerTractorView
			// 
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
			this.AutoValidate = System.Windows.Forms.AutoValidate.Disable;
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(378, 296);
			this.Controls.Add(this.grpCustomer);
			this.Controls.Add(this.grpTractor);
			this.Controls.Add(this.lblTractorYearTractor);
			this.Controls.Add(this.txtTractorYear);
			this.Controls.Add(this.txtSerialNo);
			this.Controls.Add(this.txtRegistration);
			this.Controls.Add(this.lblSerialNoTractor);
			this.Controls.Add(this.lblRegistrationTractor);
			this.Controls.Add(this.panBottom);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmCustomerTractorView";
			this.ShowInTaskbar = false;
			this.Text = "frmCustomerTractorView";
			this.Load += new System.EventHandler(this.frmCustomerTractorView_Load);
			this.panBottom.ResumeLayout(false);
			this.panButtons.ResumeLayout(false);
			this.grpCustomer.ResumeLayout(false);
			this.grpTractor.ResumeLayout(false);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		internal System.Windows.Forms.Panel panBottom;
		internal System.Windows.Forms.Panel panButtons;
		internal System.Windows.Forms.Button btnOK;
		internal System.Windows.Forms.Button btnCancel;
		internal System.Windows.Forms.GroupBox grpCustomer;
		internal System.Windows.Forms.Label lblPostCodeData;
		internal System.Windows.Forms.Label lblPostCode;
		internal System.Windows.Forms.Label lblContactName;
		internal System.Windows.Forms.Label lblCustomerName;
		internal System.Windows.Forms.Button btnCust;
		internal System.Windows.Forms.ComboBox cboCustomerName;
		internal System.Windows.Forms.Label lblContactNameData;
		internal System.Windows.Forms.GroupBox grpTractor;
		internal System.Windows.Forms.Label lblEngineTypeData;
		internal System.Windows.Forms.Button btnModel;
		internal System.Windows.Forms.Label lblEngineType;
		internal System.Windows.Forms.ComboBox cboModel;
		internal System.Windows.Forms.ComboBox cboMake;
		internal System.Windows.Forms.Label lblModelTractor;
		internal System.Windows.Forms.Label lblMakeTractor;
		internal System.Windows.Forms.Label lblTractorYearTractor;
		internal System.Windows.Forms.TextBox txtTractorYear;
		internal System.Windows.Forms.TextBox txtSerialNo;
		internal System.Windows.Forms.TextBox txtRegistration;
		internal System.Windows.Forms.Label lblSerialNoTractor;
		internal System.Windows.Forms.Label lblRegistrationTractor;
	}
}
