using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DynaTest.Views
{
    public partial class frmTractorModelView : Form
    {

        //Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        //Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            var resources = new ComponentResourceManager(typeof(frmTractorModelView));
            cboMake = new ComboBox();
            panBottom = new Panel();
            panButtons = new Panel();
            btnOK = new Button();
            btnCancel = new Button();
            lblNotes = new Label();
            lblCubicUnit = new Label();
            txtCubicCapacity = new TextBox();
            txtEngineCylinders = new TextBox();
            txtEngineType = new TextBox();
            txtModel = new TextBox();
            txtEngineRatedSpeed = new TextBox();
            txtPTORatedSpeed = new TextBox();
            txtNotes = new TextBox();
            lblCubicCapacity = new Label();
            lblEngineCylinders = new Label();
            lblEngineType = new Label();
            lblMakeTractor = new Label();
            lblEngineRatedSpeed = new Label();
            lblPTORatedSpeed = new Label();
            lblEngineRatedRPM = new Label();
            lblPTORatedRPM = new Label();
            lblModelTractor = new Label();
            panBottom.SuspendLayout();
            panButtons.SuspendLayout();
            SuspendLayout();
            // 
            // cboMake
            // 
            cboMake.Anchor = ((AnchorStyles)(AnchorStyles.Top | AnchorStyles.Right));
            cboMake.DropDownStyle = ComboBoxStyle.DropDownList;
            cboMake.DisplayMember = "Make";
            cboMake.Location = new Point(166, 5);
            cboMake.Name = "cboMake";
            cboMake.Size = new Size(168, 21);
            cboMake.TabIndex = 204;
            // 
            // panBottom
            // 
            this.panBottom.Controls.Add(this.panButtons);
            this.panBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panBottom.Location = new System.Drawing.Point(0, 304);
            this.panBottom.Name = "panBottom";
            this.panBottom.Size = new System.Drawing.Size(346, 40);
            this.panBottom.TabIndex = 223;
            // 
            // panButtons
            // 
            this.panButtons.Controls.Add(btnOK);
            this.panButtons.Controls.Add(btnCancel);
            this.panButtons.Dock = System.Windows.Forms.DockStyle.Right;
            this.panButtons.Location = new System.Drawing.Point(146, 0);
            this.panButtons.Name = "panButtons";
            this.panButtons.Size = new System.Drawing.Size(200, 40);
            this.panButtons.TabIndex = 1;
            // 
            // btnOK
            // 
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnOK.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnOK.Location = new System.Drawing.Point(40, 8);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 0;
            this.btnOK.Text = "OK";
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.btnCancel.Location = new System.Drawing.Point(120, 8);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 1;
            this.btnCancel.Text = "Cancel";
            // 
            // lblNotes
            // 
            this.lblNotes.AutoSize = true;
            this.lblNotes.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblNotes.Location = new System.Drawing.Point(8, 176);
            this.lblNotes.Name = "lblNotes";
            this.lblNotes.Size = new System.Drawing.Size(35, 13);
            this.lblNotes.TabIndex = 222;
            this.lblNotes.Text = "Notes";
            // 
            // lblCubicUnit
            // 
            this.lblCubicUnit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblCubicUnit.AutoSize = true;
            this.lblCubicUnit.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblCubicUnit.Location = new System.Drawing.Point(222, 149);
            this.lblCubicUnit.Name = "lblCubicUnit";
            this.lblCubicUnit.Size = new System.Drawing.Size(54, 13);
            this.lblCubicUnit.TabIndex = 221;
            this.lblCubicUnit.Text = "cm 33333";
            this.lblCubicUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // txtCubicCapacity
            // 
            this.txtCubicCapacity.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.txtCubicCapacity.Location = new System.Drawing.Point(166, 149);
            this.txtCubicCapacity.MaxLength = 5;
            this.txtCubicCapacity.Name = "txtCubicCapacity";
            this.txtCubicCapacity.Size = new System.Drawing.Size(48, 20);
            this.txtCubicCapacity.TabIndex = 210;
            // 
            // txtEngineCylinders
            // 
            this.txtEngineCylinders.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.txtEngineCylinders.Location = new System.Drawing.Point(166, 125);
            this.txtEngineCylinders.MaxLength = 2;
            this.txtEngineCylinders.Name = "txtEngineCylinders";
            this.txtEngineCylinders.Size = new System.Drawing.Size(48, 20);
            this.txtEngineCylinders.TabIndex = 209;
            // 
            // txtEngineType
            // 
            this.txtEngineType.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.txtEngineType.Location = new System.Drawing.Point(166, 101);
            this.txtEngineType.MaxLength = 20;
            this.txtEngineType.Name = "txtEngineType";
            this.txtEngineType.Size = new System.Drawing.Size(168, 20);
            this.txtEngineType.TabIndex = 208;
            // 
            // txtModel
            // 
            this.txtModel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.txtModel.Location = new System.Drawing.Point(166, 29);
            this.txtModel.MaxLength = 40;
            this.txtModel.Name = "txtModel";
            this.txtModel.Size = new System.Drawing.Size(168, 20);
            this.txtModel.TabIndex = 205;
            // 
            // txtEngineRatedSpeed
            // 
            this.txtEngineRatedSpeed.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.txtEngineRatedSpeed.Location = new System.Drawing.Point(166, 53);
            this.txtEngineRatedSpeed.MaxLength = 4;
            this.txtEngineRatedSpeed.Name = "txtEngineRatedSpeed";
            this.txtEngineRatedSpeed.Size = new System.Drawing.Size(48, 20);
            this.txtEngineRatedSpeed.TabIndex = 206;
            // 
            // txtPTORatedSpeed
            // 
            this.txtPTORatedSpeed.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.txtPTORatedSpeed.Location = new System.Drawing.Point(166, 77);
            this.txtPTORatedSpeed.MaxLength = 4;
            this.txtPTORatedSpeed.Name = "txtPTORatedSpeed";
            this.txtPTORatedSpeed.Size = new System.Drawing.Size(48, 20);
            this.txtPTORatedSpeed.TabIndex = 207;
            // 
            // txtNotes
            // 
            this.txtNotes.Location = new System.Drawing.Point(8, 200);
            this.txtNotes.MaxLength = 255;
            this.txtNotes.Multiline = true;
            this.txtNotes.Name = "txtNotes";
            this.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtNotes.Size = new System.Drawing.Size(326, 98);
            this.txtNotes.TabIndex = 211;
            // 
            // lblCubicCapacity
            // 
            this.lblCubicCapacity.AutoSize = true;
            this.lblCubicCapacity.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblCubicCapacity.Location = new System.Drawing.Point(8, 152);
            this.lblCubicCapacity.Name = "lblCubicCapacity";
            this.lblCubicCapacity.Size = new System.Drawing.Size(78, 13);
            this.lblCubicCapacity.TabIndex = 220;
            this.lblCubicCapacity.Text = "Cubic Capacity";
            // 
            // lblEngineCylinders
            // 
            this.lblEngineCylinders.AutoSize = true;
            this.lblEngineCylinders.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblEngineCylinders.Location = new System.Drawing.Point(8, 128);
            this.lblEngineCylinders.Name = "lblEngineCylinders";
            this.lblEngineCylinders.Size = new System.Drawing.Size(85, 13);
            this.lblEngineCylinders.TabIndex = 219;
            this.lblEngineCylinders.Text = "Engine Cylinders";
            // 
            // lblEngineType
            // 
            this.lblEngineType.AutoSize = true;
            this.lblEngineType.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblEngineType.Location = new System.Drawing.Point(8, 104);
            this.lblEngineType.Name = "lblEngineType";
            this.lblEngineType.Size = new System.Drawing.Size(67, 13);
            this.lblEngineType.TabIndex = 218;
            this.lblEngineType.Text = "Engine Type";
            // 
            // lblMakeTractor
            // 
            this.lblMakeTractor.AutoSize = true;
            this.lblMakeTractor.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblMakeTractor.Location = new System.Drawing.Point(8, 8);
            this.lblMakeTractor.Name = "lblMakeTractor";
            this.lblMakeTractor.Size = new System.Drawing.Size(70, 13);
            this.lblMakeTractor.TabIndex = 214;
            this.lblMakeTractor.Text = "Manufacturer";
            // 
            // lblEngineRatedSpeed
            // 
            this.lblEngineRatedSpeed.AutoSize = true;
            this.lblEngineRatedSpeed.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblEngineRatedSpeed.Location = new System.Drawing.Point(8, 56);
            this.lblEngineRatedSpeed.Name = "lblEngineRatedSpeed";
            this.lblEngineRatedSpeed.Size = new System.Drawing.Size(106, 13);
            this.lblEngineRatedSpeed.TabIndex = 213;
            this.lblEngineRatedSpeed.Text = "Engine Rated Speed";
            // 
            // lblPTORatedSpeed
            // 
            this.lblPTORatedSpeed.AutoSize = true;
            this.lblPTORatedSpeed.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPTORatedSpeed.Location = new System.Drawing.Point(8, 80);
            this.lblPTORatedSpeed.Name = "lblPTORatedSpeed";
            this.lblPTORatedSpeed.Size = new System.Drawing.Size(95, 13);
            this.lblPTORatedSpeed.TabIndex = 212;
            this.lblPTORatedSpeed.Text = "PTO Rated Speed";
            // 
            // lblEngineRatedRPM
            // 
            this.lblEngineRatedRPM.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblEngineRatedRPM.AutoSize = true;
            this.lblEngineRatedRPM.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblEngineRatedRPM.Location = new System.Drawing.Point(222, 53);
            this.lblEngineRatedRPM.Name = "lblEngineRatedRPM";
            this.lblEngineRatedRPM.Size = new System.Drawing.Size(31, 13);
            this.lblEngineRatedRPM.TabIndex = 216;
            this.lblEngineRatedRPM.Text = "RPM";
            this.lblEngineRatedRPM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblPTORatedRPM
            // 
            this.lblPTORatedRPM.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblPTORatedRPM.AutoSize = true;
            this.lblPTORatedRPM.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblPTORatedRPM.Location = new System.Drawing.Point(222, 77);
            this.lblPTORatedRPM.Name = "lblPTORatedRPM";
            this.lblPTORatedRPM.Size = new System.Drawing.Size(31, 13);
            this.lblPTORatedRPM.TabIndex = 217;
            this.lblPTORatedRPM.Text = "RPM";
            this.lblPTORatedRPM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblModelTractor
            // 
            this.lblModelTractor.AutoSize = true;
            this.lblModelTractor.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblModelTractor.Location = new System.Drawing.Point(8, 32);
            this.lblModelTractor.Name = "lblModelTractor";
            this.lblModelTractor.Size = new System.Drawing.Size(36, 13);
            this.lblModelTractor.TabIndex = 215;
            this.lblModelTractor.Text = "Model";
            // 
            // frmTractorModelView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6.0F, 13.0F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange;
            this.ClientSize = new System.Drawing.Size(346, 344);
            this.Controls.Add(this.cboMake);
            this.Controls.Add(this.panBottom);
            this.Controls.Add(this.lblNotes);
            this.Controls.Add(this.lblCubicUnit);
            this.Controls.Add(this.txtCubicCapacity);
            this.Controls.Add(this.txtEngineCylinders);
            this.Controls.Add(this.txtEngineType);
            this.Controls.Add(this.txtModel);
            this.Controls.Add(this.txtEngineRatedSpeed);
            this.Controls.Add(this.txtPTORatedSpeed);
            this.Controls.Add(this.txtNotes);
            this.Controls.Add(this.lblCubicCapacity);
            this.Controls.Add(this.lblEngineCylinders);
            this.Controls.Add(this.lblEngineType);
            this.Controls.Add(this.lblMakeTractor);
            this.Controls.Add(this.lblEngineRatedSpeed);
            this.Controls.Add(this.lblPTORatedSpeed);
            this.Controls.Add(this.lblEngineRatedRPM);
            this.Controls.Add(this.lblPTORatedRPM);
            this.Controls.Add(this.lblModelTractor);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frmTractorModelView";
            this.Text = "frmTractorModelView";
            this.panBottom.ResumeLayout(false);
            this.panButtons.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        internal ComboBox cboMake;
        internal Panel panBottom;
        internal Panel panButtons;
        internal Button btnOK;
        internal Button btnCancel;
        internal Label lblNotes;
        internal Label lblCubicUnit;
        internal TextBox txtCubicCapacity;
        internal TextBox txtEngineCylinders;
        internal TextBox txtEngineType;
        internal TextBox txtModel;
        internal TextBox txtEngineRatedSpeed;
        internal TextBox txtPTORatedSpeed;
        internal TextBox txtNotes;
        internal Label lblCubicCapacity;
        internal Label lblEngineCylinders;
        internal Label lblEngineType;
        internal Label lblMakeTractor;
        internal Label lblEngineRatedSpeed;
        internal Label lblPTORatedSpeed;
        internal Label lblEngineRatedRPM;
        internal Label lblPTORatedRPM;
        internal Label lblModelTractor;
    }
}
