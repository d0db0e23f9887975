using System;
using System.Linq;
using System.Windows.Forms;
using Equin.ApplicationFramework;
using System.Drawing;
using CalleVik.Utils;

namespace DynaTest.Views.frmListViewConfiguration
{
    /// <summary>
    /// Base class for the configurtion class to configure the master data
    /// grid hosting form.
    /// </summary>
    internal abstract class MasterDataListViewConfigurationBase<T> : IListViewConfiguration<T>, IDataItemCountChange, IDisposable
    {
        #region Abstract Members

        /// <summary>
        /// Form title.
        /// </summary>
        public abstract string Title { get; }

        /// <summary>
        /// Form icon.
        /// </summary>
        public abstract Icon FormIcon { get; }

        /// <summary>
        /// Configure the columns for the grid column collection.
        /// </summary>
        /// <param name="columns"></param>
        public abstract void ConfigureColumns(DataGridViewColumnCollection columns);

        /// <summary>
        /// Get the data source for the grid.
        /// </summary>
        public abstract BindingListView<T> DataSource { get; }

        #region Count Property Members

        /// <summary>
        /// Get the list of master data items in the data source.
        /// </summary>
        public abstract int DataSourceItemCount { get; }

        /// <summary>
        /// Get the list of master data items in the data source that is not filtered out.
        /// </summary>
        public abstract int DataSourceVisibleItemCount { get; }

        #endregion

        #region Filtering

        /// <summary>
        /// Filters the list shown in the grid.
        /// </summary>
        /// <param name="searchTerm">Search term used to filter the list.</param>
        public abstract void ApplyFilter(string searchTerm);

        #endregion

        #region Data validation and error checking

        /// <summary>
        /// check for errors in the column data.
        /// </summary>
        /// <param name="columnName">Name of the column being checked.</param>
        /// <param name="data">Data in the column cell.</param>
        /// <param name="isRefreshRequired">Is a refresh of the data required?</param>
        /// <returns>True if there is no errors.</returns>
        public abstract bool CheckDataError(string columnName, Object data, out bool isRefreshRequired);

        #endregion

        #region Import and export, edit and new

        /// <summary>
        /// Get or set the current item in the data source.
        /// </summary>
        public abstract T CurrentItem { get; set; }

        /// <summary>
        /// Edit the current item.
        /// </summary>
        /// <returns>Dialog result from the edit for,</returns>
        public abstract DialogResult EditCurrentItem();

        /// <summary>
        /// Save the current item.
        /// </summary>
        public abstract T SaveCurrentItem();

        /// <summary>
        /// Detaches from the view model's list, which outlives this configuration, and from the view
        /// over it, so a closed list raises no more count events.
        /// </summary>
        public abstract void Dispose();

        #endregion

        #endregion

        #region Construction

        /// <summary>
        /// Initialization.
        /// </summary>
        /// <param name="screenPurpose"></param>
        /// <param name="isEditable"></param>
        /// <param name="isManufacturerMode"></param>
        internal MasterDataListViewConfigurationBase(ScreenPurpose screenPurpose, bool isEditable, bool isManufacturerMode, 
                                                    IStringResource stringResource, IIconResource iconResource)
        {
            // All five values are fixed here. The private setters keep them constant for the
            // object's lifetime, so the screen purpose and modes cannot change after construction.
            ScreenPurpose = screenPurpose; 
            IsEditable = isEditable;
            IsManufacturerMode = isManufacturerMode;
            StringResource = stringResource;
            IconResource = iconResource;
        }

        #endregion

        #region Protected properties and constiturents

        /// <summary>
        /// The manager of the string resources used in this application.
        /// </summary>
        protected IStringResource StringResource { get; private set; }

        /// <summary>
        /// The manager of the icon resources used in this application.
        /// </summary>
        protected IIconResource IconResource { get; private set; }

        /// <summary>
        /// Gets the screen purpose.
        /// </summary>
        protected ScreenPurpose ScreenPurpose { get; private set; }

        /// <summary>
        /// Is the grid being edited?
        /// </summary>
        protected bool IsEditable { get; private set; }

        /// <summary>
        /// Is data entry happening in "Manufacturer Mode"?
        /// </summary>
        protected bool IsManufacturerMode { get; private set; }

        #endregion

        #region Shared UI Properties and methods

        /// <summary>
        /// Get whether the "Cancel" button should be visible.
        /// </summary>
        public bool IsCancelButtonVisible
        {
            get { return true; }
        }

        /// <summary>
        /// Get the "Cancel" button text.
        /// </summary>
        public string CancelButtonText
        {
            get { return StringResource.GetString("iCancel"); }
        }

        /// <summary>
        /// Get whether the "Delete" button should be visible.
        /// </summary>
        public bool IsDeleteButtonVisible
        {
            get
            {
                // Delete is offered only on maintenance screens.
                switch (this.ScreenPurpose)
                {
                    case ScreenPurpose.Maintenance:
                        return true;
                    default:
                        return false;
                }
            }
        }

        /// <summary>
        /// Get the "Delete" button text.
        /// </summary>
        public string DeleteButtonText
        {
            get { return StringResource.GetString("iDelete"); }
        }

        /// <summary>
        /// Get whether the "Edit" button should be visible.
        /// </summary>
        public bool IsEditButtonVisible
        {
            get
            {
                // The Edit, New and Show All buttons are hidden on maintenance screens, where the
                // form only selects rows for deletion.
                switch (this.ScreenPurpose)
                {
                    case ScreenPurpose.Maintenance:
                        return false;
                    default:
                        return true;
                }
            }
        }

        /// <summary>
        /// Get the "Edit..." button text.
        /// </summary>
        public string EditButtonText
        {
            // The "..." suffix is appended in code and is not part of the resource string.
            get { return StringResource.GetString("iEdit") + "..."; }
        }

        /// <summary>
        /// Get whether the "New" button should be visible.
        /// </summary>
        public bool IsNewButtonVisible
        {
            get
            {
                switch (this.ScreenPurpose)
                {
                    case ScreenPurpose.Maintenance:
                        return false;
                    default:
                        return true;
                }
            }
        }

        /// <summary>
        /// Get the "New..." button text.
        /// </summary>
        public string NewButtonText
        {
            get { return StringResource.GetString("iNew") + "..."; }
        }
        
        /// <summary>
        /// Get whether the "Show All" button should be visible.
        /// </summary>
        public bool IsShowButtonVisible
        {
            get
            {
                switch (this.ScreenPurpose)
                {
                    case ScreenPurpose.Maintenance:
                        return false;
                    default:
                        return true;
                }
            }
        }

        /// <summary>
        /// Get whether the "Show All" button ought to be enabled.
        /// </summary>
        public bool IsShowButtonEnabled
        {
            // Show All is enabled only while a filter hides rows: with 40 items and 5 visible it
            // is enabled, with 40 and 40 it is disabled.
            get { return !(this.DataSourceItemCount == this.DataSourceVisibleItemCount); }
        }

        /// <summary>
        /// Get the "Show All" button text.
        /// </summary>
        public string ShowButtonText
        {
            get { return StringResource.GetString("iShowAll"); }
        }

        /// <summary>
        /// Get whether the "Select" button is visible.
        /// </summary>
        public bool IsSelectButtonVisible
        {
            get { return true; }
        }

        /// <summary>
        /// Get the "Select" button text.
        /// </summary>
        public string SelectButtonText
        {
            get
            {
                string buttonText = string.Empty;
                // Search and ListAll return straight away with an edit or select caption,
                // while Maintenance falls through to the shared return. An unknown purpose throws
                // instead of showing an empty button.
                switch (this.ScreenPurpose)
                {
                    case ScreenPurpose.Search:
                    case ScreenPurpose.ListAll:
                        if (IsEditable)
                        {
                            buttonText = StringResource.GetString("iEditButton");
                        }
                        else
                        {
                            buttonText = StringResource.GetString("iSelectButton");
                        }
                        return buttonText;

                    case ScreenPurpose.Maintenance:
                        buttonText = StringResource.GetString("iMaintainButton");
                        break;
                    default:
                        throw new ArgumentOutOfRangeException("ScreenPurpose", this.ScreenPurpose, "Unknown value of screen purpose");
                }
                return buttonText;
            }
        }

        /// <summary>
        /// Gets the search label text.
        /// </summary>
        public string SearchLabelText
        {
            get { return StringResource.GetString("iSearchString"); }
        }

        /// <summary>
        /// Should the search box be initially selected?
        /// </summary>
        public bool IsSearchInitiallySelected
        {
            // Focus starts in the search box only on read-only selection or filtering screens.
            get { return !(IsEditable) && (this.ScreenPurpose != ScreenPurpose.Maintenance); }
        }

        /// <summary>
        /// Gets whether the grid is edited.
        /// </summary>
        public bool IsGridReadOnly
        {
            get
            {
                // The grid is read-only unless it is editable, and always read-only on maintenance
                // screens, even when editable.
                return (!(IsEditable)) || (this.ScreenPurpose == ScreenPurpose.Maintenance);
            }
        }

        /// <summary>
        /// Gets the header height sizing policy.
        /// </summary>
        public DataGridViewColumnHeadersHeightSizeMode ColumnHeadersHeightSizeMode
        {
            get
            {
                return DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            }
        }

        /// <summary>
        /// Gets the auto size policy for columns.
        /// </summary>
        public DataGridViewAutoSizeColumnsMode AutoResizeColumnsMode
        {
            get
            {
                return DataGridViewAutoSizeColumnsMode.ColumnHeader;
            }
        }

        /// <summary>
        /// Gets the selection policy for the row.
        /// </summary>
        public DataGridViewSelectionMode GridSelectionMode
        {
            get
            {
                //// Determine the selection mode
                if ((!(IsEditable)) || (this.ScreenPurpose == ScreenPurpose.Maintenance))
                {
                    return DataGridViewSelectionMode.FullRowSelect;
                }
                return DataGridViewSelectionMode.CellSelect;
            }
        }
        
        /// <summary>
        /// Gets whether a user can add row.
        /// </summary>
        public bool AllowUserToAddRows
        {
            // Rows are never added in the grid itself. New items go through the New button and its
            // dialog.
            get { return false; }
        }

        /// <summary>
        /// Gets whether a user can delete rows.
        /// </summary>
        public bool AllowUserToDeleteRows
        {
            get
            {
                switch (ScreenPurpose)
                {
                    case ScreenPurpose.Maintenance:
                        return true;
                    default:
                        return false;
                }
            }
        }

        /// <summary>
        /// Gets whether multiple rows can be selected at once.
        /// </summary>
        public bool IsMultiSelectAllowed
        {
            get
            {
                // Several rows can be selected only on maintenance screens, so more than one item
                // can be deleted at once.
                switch (ScreenPurpose)
                {
                    case ScreenPurpose.Maintenance:
                        return true;
                    default:
                        return false;
                }
            }
        }

        #endregion

        #region Shared Methods

        /// <summary>
        /// Create combo box columns.
        /// </summary>
        /// <returns></returns>
        protected DataGridViewComboBoxColumn CreateComboBoxColumn()
        {
            // Derived configurations call this to get a combo column whose drop-down (160) is
            // wider than the column (90) and shows at most 7 items before scrolling.
            return new DataGridViewComboBoxColumn()
            {
                DropDownWidth = 160,
                Width = 90,
                MaxDropDownItems = 7,
                FlatStyle = FlatStyle.Flat
            };
        }

        #endregion

        #region Event members
        /// <summary>
        /// Event indicating that the total number of items has changed.
        /// </summary>
        public event ItemCountChanged ItemCountChanged;

        /// <summary>
        /// Raise the count changed event.
        /// </summary>
        protected void RaiseItemCountChanged()
        {
            // No event is raised while nobody listens.
            if (ItemCountChanged != null)
            {
                ItemCountChanged(this, new EventArgs());
            }
        }

        #endregion

        /// <summary>
        /// Row total count.
        /// </summary>
        public string TotalRowCountDisplay
        {
            get
            {
                // A count of zero is shown as the "iNone" text rather than "0". Any other count,
                // such as 12, is formatted into the "iTotal" string.
                string intValueOfText = DataSourceItemCount.ToString();
                if (DataSourceItemCount == 0)
                {
                    intValueOfText = StringResource.GetString("iNone");
                }
                return string.Format(StringResource.GetString("iTotal"), intValueOfText);
            }
        }

        /// <summary>
        /// Row count display
        /// </summary>
        public string RowCountDisplay
        {
            get
            {
                // This shows the visible count, after filtering, with zero again replaced by
                // "iNone".
                string intValueOfText = DataSourceVisibleItemCount.ToString();
                if (DataSourceVisibleItemCount == 0)
                {
                    intValueOfText = StringResource.GetString("iNone");
                }
                return string.Format(StringResource.GetString("tList"), intValueOfText);
            }
        }

        /// <summary>
        /// Row count display visiblity
        /// </summary>
        public bool IsRowCountDisplayVisible
        {
            get
            {
                // The filtered count is shown only while a filter hides at least one item, which
                // is the same rule as for the Show All button.
                return !(DataSourceItemCount == DataSourceVisibleItemCount);
            }

        }
    }
}
