/*
 * Shows master data in a grid as a modal list dialog, lets the user filter it by typing, and hands
 * back a chosen item. Nearly all behaviour is delegated to a dynamically typed configuration
 * object, which the constructor picks from the data kind. That object supplies captions, button
 * visibility, grid settings, the data source, filtering, counts, and the edit and save steps. The
 * constructor applies the fixed screen settings and binds the grid; the Load handler then wires
 * events, lays out columns, applies the initial search term and picks the focused control. Grid
 * selection is mirrored into the configuration's current item through a private wrapper property,
 * which the public CurrentItem reads back.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using CalleVik.ViewModels;
using DynaTest.Views.frmListViewConfiguration;
using System.Linq;

#pragma warning disable 8600

namespace DynaTest.Views
{
	public class frmListView : Form
	{
		#region constructors

		/// <summary>
		/// Selects which configuration class the constructor builds; any other value makes the
		/// constructor throw ArgumentException.
		/// </summary>
		public enum MasterDataType
		{
			CustomerTractor,
			Customer,
			Tractor
		}

		private MasterDataType _masterDataType;
		private IMasterDataViewModel _masterDataViewModel;
		/// <summary>
		/// Declared dynamic, so its members are bound at run time and a member the chosen
		/// configuration lacks fails only when used. It must also implement IDataItemCountChange,
		/// because DoSetupCounts casts to it, and it is disposed together with the form.
		/// </summary>
		private dynamic _viewConfiguration;
		private string _initialSearchTerm;
		/// <summary>
		/// Holds the grid row's bound object, not the item itself; that object's Object member is
		/// what gets passed on to the configuration.
		/// </summary>
		private dynamic _currentItemWrapper;

		public frmListView(
			MasterDataType masterDataType,
			IMasterDataViewModel masterDataViewModel,
			frmListViewConfiguration.ScreenPurpose screenPurpose,
			bool isEditable,
			bool isManufacturerMode,
			string initialSearchTerm = ""
		)
		{
			// In diesem Aufruf ist der Designer erforderlich.
			InitializeComponent();

			_masterDataType = masterDataType;
			_masterDataViewModel = masterDataViewModel;
			_initialSearchTerm = initialSearchTerm;

			// This runs after InitializeComponent because DoSetupScreen below reads the
			// configuration and writes into the designer-created controls.
			switch (masterDataType)
			{
				case MasterDataType.CustomerTractor:
					_viewConfiguration =
						new MasterDataCustomerTractorListViewConfiguration(screenPurpose, isEditable, isManufacturerMode,
							masterDataViewModel);
					break;
				case MasterDataType.Customer:
					_viewConfiguration =
						new MasterDataCustomerListViewConfiguration(screenPurpose, isEditable, isManufacturerMode,
							masterDataViewModel);
					break;
				case MasterDataType.Tractor:
					_viewConfiguration =
						new MasterDataTractorListViewConfiguration(screenPurpose, isEditable, isManufacturerMode,
							masterDataViewModel);
					break;
				default:
					throw new ArgumentException($"Unknown MasterDataType {masterDataType}", nameof(masterDataType));
			}

			DoSetupScreen();

			Load += frmListView_Load;
		}

		#endregion

		#region event handlers

		private void frmListView_Load(object? sender, EventArgs e)
		{
			dgrdList2.DataError += dgrdList2_DataError;

			// The columns are sized with the configuration's mode, then ConfigureColumns runs,
			// then they are sized again with the default mode so the widths fit the configured
			// columns.
			dgrdList2.AutoResizeColumns(_viewConfiguration.AutoResizeColumnsMode);
			dgrdList2.SelectionChanged += dgrdList2_SelectionChanged;
			// Takes the initial current item from whatever rows the grid already has selected.
			setCurrentItem();
			btnSelect.Click += btnSelect_Click;
			dgrdList2.CellDoubleClick += dgrdList2_CellDoubleClick;

			_viewConfiguration.ConfigureColumns(dgrdList2.Columns);

			dgrdList2.AutoResizeColumns();

			// The handler is attached before the text is set, so a non-empty initial term goes
			// through ApplyFilter. An empty term leaves the empty box unchanged, so TextChanged
			// does not fire.
			txtSearch.TextChanged += txtSearch_TextChanged;
			txtSearch.Text = _initialSearchTerm;

			if (_viewConfiguration.IsSearchInitiallySelected)
			{
				txtSearch.SelectAll();
				txtSearch.Focus();
			}
			else

			{
				// With exactly one item in the data source, focus goes to Select; otherwise it
				// goes to Cancel.
				if (_viewConfiguration.DataSourceItemCount == 1)
				{
					btnSelect.Focus();
				}
				else
				{
					btnCancel.Focus();
				}
			}

			btnShow.Click += btnShow_Click;
			btnNew.Click += btnNew_Click;
			btnEdit.Click += btnEdit_Click;

			// Subscribes to later count changes, then fills the status bar once for the counts
			// that already exist.
			DoSetupCounts();
			updateCountDisplayAndShowButton();
		}

		/// <summary>
		/// The configuration decides from the column name and the cell's current value whether the
		/// grid rethrows. Through resetGridView it also says whether the grid must be redrawn.
		/// valueType holds the value, not its type.
		/// </summary>
		private void dgrdList2_DataError(object? sender, DataGridViewDataErrorEventArgs e)
		{
			var changedColumn = dgrdList2.Columns[e.ColumnIndex];
			var valueType = dgrdList2.Rows[e.RowIndex].Cells[e.ColumnIndex].Value;
			bool resetGridView;
			var result = _viewConfiguration.CheckDataError(changedColumn.Name, valueType, out resetGridView);

			if (resetGridView)
			{
				dgrdList2.Refresh();
			}

			e.ThrowException = result;
		}

		/// <summary>
		/// Setting the text to empty fires TextChanged, so the filter is reapplied with an empty
		/// term.
		/// </summary>
		private void btnShow_Click(object? sender, EventArgs e)
		{
			// reset search string
			clearSearchString();
		}

		#endregion

		#region private methods

		/// <summary>
		/// This is a hard cast, so it throws InvalidCastException if the configuration does not
		/// implement the interface.
		/// </summary>
		private void DoSetupCounts()
		{
			var iDataItemCountChange = (IDataItemCountChange)_viewConfiguration;

			iDataItemCountChange.ItemCountChanged += DataSource_ItemCountChanged;
		}

		private void DataSource_ItemCountChanged(object? sender, EventArgs e)
		{
			updateCountDisplayAndShowButton();
		}

		private void updateCountDisplayAndShowButton()
		{
			panTotal.Text = _viewConfiguration.TotalRowCountDisplay;
			panFound.Text = _viewConfiguration.RowCountDisplay;
			btnShow.Enabled = _viewConfiguration.IsShowButtonEnabled;
		}

		/// <summary>
		/// Every change to the text, keystroke by keystroke, re-filters the data source through the
		/// configuration.
		/// </summary>
		private void txtSearch_TextChanged(object? sender, EventArgs e)
		{
			var searchTerm = txtSearch.Text;
			_viewConfiguration.ApplyFilter(searchTerm);
		}

		/// <summary>
		/// A double click ends the dialog with OK, the same result the Select button gives.
		/// </summary>
		private void dgrdList2_CellDoubleClick(object? sender, DataGridViewCellEventArgs e)
		{
			DialogResult = DialogResult.OK;
			Close();
		}

		/// <summary>
		/// The designer sets btnSelect.DialogResult to OK, which supplies the form's result here.
		/// </summary>
		private void btnSelect_Click(object? sender, EventArgs e)
		{
			Close();
		}

		private void dgrdList2_SelectionChanged(object? sender, EventArgs e)
		{
			// selection has changed
			setCurrentItem();
		}

		private void setCurrentItem()
		{
			// With several selected rows the last one visited wins; with none selected (an empty
			// list) there is no current item, so Select does not return the one chosen before.
			if (dgrdList2.SelectedRows.Count == 0)
				CurrentItemWrapper = null;
			foreach (DataGridViewRow row in dgrdList2.SelectedRows)
			{
				CurrentItemWrapper = row.DataBoundItem;
			}
		}

		/// <summary>
		/// Selects the grid row whose bound object equals newCurrentItem under ==, and makes column
		/// 2 of that row the current cell when it is visible. If no row matches, a second pass
		/// compares each bound object's Object member instead, so the argument may be a wrapper or
		/// an unwrapped item. Rows that throw RuntimeBinderException are skipped.
		/// </summary>
		private void setCurrentItem(dynamic newCurrentItem)
		{
			// Set Selected Property of rows in dataGridView1
			bool foundSelectedRowToSet = false;

			foreach (DataGridViewRow r in dgrdList2.Rows)
			{
				try
				{
					object rowObject = r.DataBoundItem;
					bool doSelect = (rowObject == newCurrentItem);
					r.Selected = doSelect;
					if (doSelect)
					{
						foundSelectedRowToSet = true;
						dgrdList2.Rows[r.Index].Selected = true;
						dgrdList2.Rows[r.Index].Visible = true;
						if (dgrdList2[2, r.Index].Visible)
						{
							// Setting CurrentCell brings that row into view; column 2 is used as
							// the anchor cell.
							dgrdList2.CurrentCell = dgrdList2[2, r.Index];
							dgrdList2.Rows[r.Index].Cells[2].Selected = true;
						}
					}
				}
				catch (Microsoft.CSharp.RuntimeBinder.RuntimeBinderException)
				{
					// error in RowBindingListView
					// Uncaught exception: System.Dynamic.UnaryExpression: Unknown unary expression.
				}
			}

			if (!foundSelectedRowToSet)
			{
				foreach (DataGridViewRow r in dgrdList2.Rows)
				{
					try
					{
						dynamic rowObject = ((dynamic)r.DataBoundItem).Object;
						bool doSelect = (rowObject == newCurrentItem);
						r.Selected = doSelect;
						if (doSelect)
							foundSelectedRowToSet = true;
					}
					catch (Microsoft.CSharp.RuntimeBinder.RuntimeBinderException)
					{
						// error in RowBindingListView
						// Uncaught exception: System.Dynamic.UnaryExpression: Unknown unary expression.
					}
				}
			}
		}

		/// <summary>
		/// The setter acts only when the value changes. It passes the wrapper's Object, or null
		/// when cleared, to the configuration's current item, which EditCurrentItem and
		/// SaveCurrentItem then act on.
		/// </summary>
		private dynamic CurrentItemWrapper
		{
			get => _currentItemWrapper;
			set 
			{
				if (value != _currentItemWrapper)
				{
					_currentItemWrapper = value;
					_viewConfiguration.CurrentItem = _currentItemWrapper?.Object;
				}
            }
		}

		/// <summary>
		/// Read by the caller after the dialog closes; it returns whatever the configuration holds
		/// as its current item.
		/// </summary>
		public dynamic CurrentItem
		{
			get => _viewConfiguration.CurrentItem;
		}

		/// <summary>
		/// Adds an entry to the data source, selects it and opens the configuration's editor, with
		/// error glyphs hidden meanwhile. On OK the item is saved, committed with EndNew, the
		/// filter is cleared and the new row is scrolled into view. Otherwise CancelNew removes the
		/// entry and the former selection and cell are restored.
		/// </summary>
		private void btnNew_Click(object? sender, EventArgs e)
		{
			bool saveShowCellErrors = dgrdList2.ShowCellErrors;
			bool saveShowRowErrors = dgrdList2.ShowRowErrors;
			dgrdList2.ShowCellErrors = false;
			dgrdList2.ShowRowErrors = false;

			var saveCurrentItemWrapper = CurrentItemWrapper;
			// -1 marks that there was no current cell to return to.
			int currentRowIndex = dgrdList2.CurrentCell == null ? -1 : dgrdList2.CurrentCell.RowIndex;
			int currentColIndex = dgrdList2.CurrentCell == null ? -1 : dgrdList2.CurrentCell.ColumnIndex;

			var newItemWrapper = _viewConfiguration.DataSource.AddNew();

			dgrdList2.Refresh();

			setCurrentItem(newItemWrapper);
			dgrdList2.Refresh();
			DialogResult dialogResult = _viewConfiguration.EditCurrentItem();

			// The position is looked up after the edit, and that index is then passed to CancelNew
			// or EndNew.
			int? indexOfNewItemInDataSource = GetIndexOfWrappedItemInDataSource(newItemWrapper);

			if (dialogResult != DialogResult.OK)
			{
				// New item must be removed because the dialog was cancelled or closed
				if (indexOfNewItemInDataSource != null)
				{
					_viewConfiguration.DataSource.CancelNew(indexOfNewItemInDataSource.Value);
				}

				setCurrentItem(saveCurrentItemWrapper);

				// If incomplete additions are cancelled, return to former cell position
				if (currentRowIndex >= 0 && currentColIndex >= 0)
					dgrdList2.Rows[currentRowIndex].Cells[currentColIndex].Selected = true;
			}
			else
			{
				setCurrentItem(newItemWrapper);
				_viewConfiguration.SaveCurrentItem();

				// End adding to BindingListView
				_viewConfiguration.DataSource.EndNew(indexOfNewItemInDataSource.Value);
			}

			dgrdList2.ShowCellErrors = saveShowCellErrors;
			dgrdList2.ShowRowErrors = saveShowCellErrors;

			if (dialogResult == DialogResult.OK)
			{
				// Show new entry if successfully added.
				clearSearchString();
				// Passes the unwrapped item, which setCurrentItem matches in its second pass
				// against each row's Object member.
				setCurrentItem(newItemWrapper.Object);

				if (dgrdList2.SelectedRows.Count > 0)
					dgrdList2.FirstDisplayedScrollingRowIndex = dgrdList2.SelectedRows[0].Index;
			}
		}

		/// <summary>
		/// Opens the editor for the current item. On cancel only the error display is restored. On
		/// OK it saves, calls EndNew at the item's index if one is found, clears the filter and
		/// rebuilds the current item from the grid selection.
		/// </summary>
		private void btnEdit_Click(object? sender, EventArgs e)
		{
			bool saveShowCellErrors = dgrdList2.ShowCellErrors;
			bool saveShowRowErrors = dgrdList2.ShowRowErrors;
			dgrdList2.ShowCellErrors = false;
			dgrdList2.ShowRowErrors = false;


			var saveCurrentItemWrapper = CurrentItemWrapper;

			DialogResult dialogResult = _viewConfiguration.EditCurrentItem();

			int? indexOfItemInDataSource = GetIndexOfWrappedItemInDataSource(CurrentItemWrapper);

			if (dialogResult != DialogResult.OK)
			{
				dgrdList2.ShowCellErrors = saveShowCellErrors;
				dgrdList2.ShowRowErrors = saveShowRowErrors;
				return;
			}

			setCurrentItem(CurrentItemWrapper);
			_viewConfiguration.SaveCurrentItem();

			// End changes to BindingListView
			if (indexOfItemInDataSource.HasValue)
				_viewConfiguration.DataSource.EndNew(indexOfItemInDataSource.Value);

			dgrdList2.ShowCellErrors = saveShowCellErrors;
			dgrdList2.ShowRowErrors = saveShowCellErrors;

			clearSearchString();
			setCurrentItem();
		}

		/// <summary>
		/// Assigning the text fires the filter handler; the returned empty string is not used by
		/// any caller.
		/// </summary>
		private string clearSearchString()
		{
			return txtSearch.Text = string.Empty;
		}


		/// <summary>
		/// Scans the whole data source with == and returns the last matching index. When nothing
		/// matches the result is -1, not null.
		/// </summary>
		private int? GetIndexOfWrappedItemInDataSource(dynamic newItemWrapper)
		{
			int? retValue = -1;
			int i = 0;
			while (i < _viewConfiguration.DataSource.Count)
			{
				if (_viewConfiguration.DataSource[i] == newItemWrapper)
				{
					retValue = i;
				}
				++i;
			}

			return retValue;
		}

		/// <summary>
		/// Copies captions, visibility and grid options from the configuration onto the controls,
		/// and binds DataSource last, after the grid modes are set.
		/// </summary>
		private void DoSetupScreen()
		{
			Text = _viewConfiguration.Title;
			Icon = _viewConfiguration.FormIcon;

			btnCancel.Visible = _viewConfiguration.IsCancelButtonVisible;
			btnCancel.Text = _viewConfiguration.CancelButtonText;
			btnDelete.Visible = _viewConfiguration.IsDeleteButtonVisible;
			btnDelete.Text = _viewConfiguration.DeleteButtonText;
			btnEdit.Visible = _viewConfiguration.IsEditButtonVisible;
			btnEdit.Text = _viewConfiguration.EditButtonText;
			btnNew.Visible = _viewConfiguration.IsNewButtonVisible;
			btnNew.Text = _viewConfiguration.NewButtonText;
			btnShow.Visible = _viewConfiguration.IsShowButtonVisible;
			btnShow.Text = _viewConfiguration.ShowButtonText;
			btnSelect.Visible = _viewConfiguration.IsSelectButtonVisible;
			btnSelect.Text = _viewConfiguration.SelectButtonText;
			lblSearch.Text = _viewConfiguration.SearchLabelText;

			dgrdList2.ReadOnly = _viewConfiguration.IsGridReadOnly;
			dgrdList2.SelectionMode = _viewConfiguration.GridSelectionMode;
			dgrdList2.AllowUserToAddRows = _viewConfiguration.AllowUserToAddRows;
			dgrdList2.AllowUserToDeleteRows = _viewConfiguration.AllowUserToDeleteRows;
			dgrdList2.MultiSelect = _viewConfiguration.IsMultiSelectAllowed;
			dgrdList2.ColumnHeadersHeightSizeMode = _viewConfiguration.ColumnHeadersHeightSizeMode;
			dgrdList2.DataSource = _viewConfiguration.DataSource;
		}

		#endregion

		#region designer

		private System.ComponentModel.IContainer components;
		public System.Windows.Forms.Panel panSearch;
		public System.Windows.Forms.Label lblSearch;
		public System.Windows.Forms.TextBox txtSearch;
		internal System.Windows.Forms.StatusBar stsBar;
		internal System.Windows.Forms.StatusBarPanel panTotal;
		internal System.Windows.Forms.StatusBarPanel panFound;
		internal System.Windows.Forms.Panel panBottom;
		internal System.Windows.Forms.Button btnShow;
		internal System.Windows.Forms.Button btnEdit;
		internal System.Windows.Forms.Button btnNew;
		internal System.Windows.Forms.Button btnDelete;
		internal System.Windows.Forms.Panel panButtons;
		internal System.Windows.Forms.Button btnSelect;
		internal System.Windows.Forms.Button btnCancel;
		internal System.Windows.Forms.DataGridView dgrdList2;

		/// <summary>
		/// The configuration is disposed along with the form's components, so the form owns it.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			if (disposing) _viewConfiguration.Dispose();
			base.Dispose(disposing);
		}

		/// <summary>
		/// Lays out the grid to fill the space between the top search panel and the bottom button
		/// panel and status bar. The placeholder captions set here are overwritten by
		/// DoSetupScreen.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmListView));
			this.panSearch = new System.Windows.Forms.Panel();
			this.txtSearch = new System.Windows.Forms.TextBox();
			this.lblSearch = new System.Windows.Forms.Label();
			this.stsBar = new System.Windows.Forms.StatusBar();
			this.panTotal = new System.Windows.Forms.StatusBarPanel();
			this.panFound = new System.Windows.Forms.StatusBarPanel();
			this.panBottom = new System.Windows.Forms.Panel();
			this.btnShow = new System.Windows.Forms.Button();
			this.btnEdit = new System.Windows.Forms.Button();
			this.btnNew = new System.Windows.Forms.Button();
			this.btnDelete = new System.Windows.Forms.Button();
			this.panButtons = new System.Windows.Forms.Panel();
			this.btnSelect = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.dgrdList2 = new System.Windows.Forms.DataGridView();
			this.panSearch.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.panTotal)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.panFound)).BeginInit();
			this.panBottom.SuspendLayout();
			this.panButtons.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.dgrdList2)).BeginInit();
			this.SuspendLayout();
			// 
			// panSearch
			// 
			this.panSearch.Controls.Add(this.txtSearch);
			this.panSearch.Controls.Add(this.lblSearch);
			this.panSearch.Dock = System.Windows.Forms.DockStyle.Top;
			this.panSearch.Location = new System.Drawing.Point(0, 0);
			this.panSearch.Name = "panSearch";
			this.panSearch.Size = new System.Drawing.Size(602, 27);
			this.panSearch.TabIndex = 5;
			// 
			// txtSearch
			// 
			this.txtSearch.Location = new System.Drawing.Point(68, 3);
			this.txtSearch.Name = "txtSearch";
			this.txtSearch.Size = new System.Drawing.Size(225, 20);
			this.txtSearch.TabIndex = 1;
			// 
			// lblSearch
			// 
			this.lblSearch.AutoSize = true;
			this.lblSearch.Location = new System.Drawing.Point(7, 6);
			this.lblSearch.Name = "lblSearch";
			this.lblSearch.Size = new System.Drawing.Size(44, 13);
			this.lblSearch.TabIndex = 0;
			this.lblSearch.Text = "-Search";
			// 
			// stsBar
			// 
			this.stsBar.Location = new System.Drawing.Point(0, 330);
			this.stsBar.Name = "stsBar";
			this.stsBar.Panels.AddRange(new System.Windows.Forms.StatusBarPanel[] {
				this.panTotal,
				this.panFound});
			this.stsBar.ShowPanels = true;
			this.stsBar.Size = new System.Drawing.Size(602, 22);
			this.stsBar.TabIndex = 6;
			// 
			// panTotal
			// 
			this.panTotal.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents;
			this.panTotal.MinWidth = 120;
			this.panTotal.Name = "panTotal";
			this.panTotal.Width = 120;
			// 
			// panFound
			// 
			this.panFound.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring;
			this.panFound.MinWidth = 120;
			this.panFound.Name = "panFound";
			this.panFound.Width = 465;
			// 
			// panBottom
			// 
			this.panBottom.Controls.Add(this.btnShow);
			this.panBottom.Controls.Add(this.btnEdit);
			this.panBottom.Controls.Add(this.btnNew);
			this.panBottom.Controls.Add(this.btnDelete);
			this.panBottom.Controls.Add(this.panButtons);
			this.panBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.panBottom.Location = new System.Drawing.Point(0, 298);
			this.panBottom.Name = "panBottom";
			this.panBottom.Size = new System.Drawing.Size(602, 32);
			this.panBottom.TabIndex = 7;
			// 
			// btnShow
			// 
			this.btnShow.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnShow.Location = new System.Drawing.Point(8, 4);
			this.btnShow.Name = "btnShow";
			this.btnShow.Size = new System.Drawing.Size(75, 23);
			this.btnShow.TabIndex = 0;
			this.btnShow.Text = "-Button1";
			// 
			// btnEdit
			// 
			this.btnEdit.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnEdit.Location = new System.Drawing.Point(168, 4);
			this.btnEdit.Name = "btnEdit";
			this.btnEdit.Size = new System.Drawing.Size(75, 23);
			this.btnEdit.TabIndex = 3;
			this.btnEdit.Text = "-Button2";
			// 
			// btnNew
			// 
			this.btnNew.CausesValidation = false;
			this.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnNew.Location = new System.Drawing.Point(88, 4);
			this.btnNew.Name = "btnNew";
			this.btnNew.Size = new System.Drawing.Size(75, 23);
			this.btnNew.TabIndex = 2;
			this.btnNew.Text = "-Button1";
			// 
			// btnDelete
			// 
			this.btnDelete.Location = new System.Drawing.Point(8, 4);
			this.btnDelete.Name = "btnDelete";
			this.btnDelete.Size = new System.Drawing.Size(75, 23);
			this.btnDelete.TabIndex = 1;
			this.btnDelete.Text = "Button1";
			// 
			// panButtons
			// 
			this.panButtons.Controls.Add(this.btnSelect);
			this.panButtons.Controls.Add(this.btnCancel);
			this.panButtons.Dock = System.Windows.Forms.DockStyle.Right;
			this.panButtons.Location = new System.Drawing.Point(428, 0);
			this.panButtons.Name = "panButtons";
			this.panButtons.Size = new System.Drawing.Size(174, 32);
			this.panButtons.TabIndex = 1;
			// 
			// btnSelect
			// 
			this.btnSelect.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnSelect.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnSelect.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.btnSelect.Location = new System.Drawing.Point(12, 4);
			this.btnSelect.Name = "btnSelect";
			this.btnSelect.Size = new System.Drawing.Size(75, 23);
			this.btnSelect.TabIndex = 0;
			this.btnSelect.Text = "-Select";
			// 
			// btnCancel
			// 
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.btnCancel.Location = new System.Drawing.Point(92, 4);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(75, 23);
			this.btnCancel.TabIndex = 1;
			this.btnCancel.Text = "-Cancel";
			// 
			// dgrdList2
			// 
			this.dgrdList2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.dgrdList2.Dock = System.Windows.Forms.DockStyle.Fill;
			this.dgrdList2.Location = new System.Drawing.Point(0, 27);
			this.dgrdList2.Name = "dgrdList2";
			this.dgrdList2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders;
			this.dgrdList2.Size = new System.Drawing.Size(602, 271);
			this.dgrdList2.TabIndex = 8;
			// 
			// frmListView
			// 
			this.MinimizeBox = false;
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
			this.AutoSize = true;
			this.AutoValidate = System.Windows.Forms.AutoValidate.Disable;
			this.ClientSize = new System.Drawing.Size(602, 352);
			this.Controls.Add(this.dgrdList2);
			this.Controls.Add(this.panBottom);
			this.Controls.Add(this.stsBar);
			this.Controls.Add(this.panSearch);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "frmListView";
			this.ShowInTaskbar = false;
			this.Text = "-frmListView";
			this.panSearch.ResumeLayout(false);
			this.panSearch.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.panTotal)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.panFound)).EndInit();
			this.panBottom.ResumeLayout(false);
			this.panButtons.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.dgrdList2)).EndInit();
			this.ResumeLayout(false);
		}

		#endregion
	}
}

#pragma warning restore 8600
