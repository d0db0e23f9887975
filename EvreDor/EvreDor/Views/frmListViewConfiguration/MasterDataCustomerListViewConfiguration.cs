using System;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Equin.ApplicationFramework;
using CalleVik.DomainObjects;
using CalleVik.Utils;
using System.Drawing;
using CalleVik.ViewModels;
using System.ComponentModel;

namespace DynaTest.Views.frmListViewConfiguration
{
    /// <summary>
    /// Class used to view and maintain customer data from the master data manager.
    /// </summary>
    internal class MasterDataCustomerListViewConfiguration : MasterDataListViewConfigurationBase<CustomerDO>
    {
        private readonly IMasterDataViewModel _masterDataViewModel;
        private BindingListView<CustomerDO> _view;
        private int _lastDataSourceItemCount = -1;
        private int _lastDataSourceVisibleItemCount = -1;

        /// <summary>
        /// Initialization.
        /// </summary>
        /// <param name="screenPurpose"></param>
        /// <param name="isEditable"></param>
        /// <param name="isManufacturerMode"></param>
        internal MasterDataCustomerListViewConfiguration(ScreenPurpose screenPurpose, 
                                                        bool isEditable, 
                                                        bool isManufacturerMode,
                                                        IMasterDataViewModel masterDataViewModel)
            : base(screenPurpose, isEditable, isManufacturerMode, 
                  masterDataViewModel.StringResource, masterDataViewModel.IconResource)
        {
            // The view model outlives this object and keeps this handler until Dispose, so count
            // events follow changes made to the customer list anywhere, not only through this grid.
            _masterDataViewModel = masterDataViewModel;
            // Source list changes move the total count; the view's own ListChanged, wired in
            // DataSource, covers filter changes that move only the visible count.
            _masterDataViewModel.Customers.ListChanged += new ListChangedEventHandler(Customers_ListChanged);
        }
 
        /// <summary>
        /// Form title.
        /// </summary>
        public override string Title
        {
            get
            {
                // Search and ListAll share one title. Any other ScreenPurpose value throws
                // rather than showing an empty caption.
                switch (this.ScreenPurpose)
                {
                    case ScreenPurpose.Search:
                    case ScreenPurpose.ListAll:
                        return StringResource.GetString("iCustomersSelect");
                    case ScreenPurpose.Maintenance:
                        return StringResource.GetString("iCustomersMaintain");
                    default:
                        throw new ArgumentOutOfRangeException(string.Format("Unknown Screen Purpose {0}", this.ScreenPurpose));
                }
            }
        }

        /// <summary>
        /// Form icon.
        /// </summary>
        public override Icon FormIcon
        {
            get
            {
                switch (this.ScreenPurpose)
                {
                    case ScreenPurpose.Search:
                    case ScreenPurpose.ListAll:
                        return IconResource.GetIcon(IconResouceConstants.gciCustomers16x16);
                    case ScreenPurpose.Maintenance:
                        return IconResource.GetIcon(IconResouceConstants.gciCustomerDelete16x16);
                    default:
                        throw new ArgumentOutOfRangeException(string.Format("Unknown Screen Purpose {0}", this.ScreenPurpose));
                }
            }
        }

        /// <summary>
        /// Configure the columns in the grid.
        /// </summary>
        /// <param name="columns"></param>
        public override void ConfigureColumns(DataGridViewColumnCollection columns)
        {
            // Every column bound from CustomerDO passes through here. Only names listed in the
            // switch stay visible; any other property is hidden by the default branch.
            foreach (DataGridViewColumn col in columns)
            {
                //// Apply general display attributes
                col.HeaderText = StringResource.GetString("i" + col.Name);
                // Automatic sizing is switched off per column so the minimum widths below decide
                // the layout.
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;

                //// Configure specific columns
                switch (col.Name)
                {
                    case "CustomerName" :
                        col.MinimumWidth = 120;
                        break;

                    case "ContactName" :
                        col.MinimumWidth = 120;
                        break;

                    case "ContactEmail" :
                        col.MinimumWidth = 150;
                        break;

                    case "ContactTelephoneNo" :
                        col.MinimumWidth = 90;
                        break;

                    case "ContactFaxNo" :
                        col.MinimumWidth = 90;
                        break;
                                                            
                    case "ContactMobileNo" :
                        col.MinimumWidth = 90;
                        break;

                    case "ContactEmailNo" :
                        col.MinimumWidth = 90;
                        break;

                    // Hiding is the default, so a new property on CustomerDO stays out of the grid
                    // until it gets a case here.
                    default:
                        col.Visible = false;
                        break;
                }
            }
        }

        /// <summary>
        /// Get the data source for the grid.
        /// </summary>
        public override BindingListView<CustomerDO> DataSource
        {
            get
            {
                // The view is built once and reused. Later reads return the same instance, so its
                // sort, filter and handler survive.
                if (_view == null)
                {
                    //// Creates the BindingListView, which gives us sorting and filtering 
                    //// capabilities in the grid control
                    _view = new BindingListView<CustomerDO>(_masterDataViewModel.Customers);
                    // Filtering raises ListChanged on the view but not on the source list, so this
                    // handler is what updates the visible count.
                    _view.ListChanged += new ListChangedEventHandler(_view_ListChanged);
                }

                return _view;
            }
        }

        private void _view_ListChanged(object sender, ListChangedEventArgs e)
        {
            raiseCountChangedEvents();
        }

        /// <summary>
        /// Raise the event that the total number of items have changed.
        /// </summary>
        private void Customers_ListChanged(object sender, ListChangedEventArgs e)
        {
            raiseCountChangedEvents();
        }
        
        /// <summary>
        /// Raise the event that the total number of items have changed.
        /// </summary>
        private void raiseCountChangedEvents()
        {
            // Both counters start at -1, which no Count can equal, so the first call always raises
            // the event. After that, the event fires only when the total or the visible count
            // really changes, not on every edit of an item.
            if (_lastDataSourceItemCount != this.DataSourceItemCount ||
                _lastDataSourceVisibleItemCount != this.DataSourceVisibleItemCount)
            {
                _lastDataSourceItemCount = this.DataSourceItemCount;
                _lastDataSourceVisibleItemCount = this.DataSourceVisibleItemCount;
                this.RaiseItemCountChanged();
            }
        }

        /// <summary>
        /// Get the list of customers in the data source.
        /// </summary>
        public override int DataSourceItemCount
        {
            // This counts the whole source list, whatever filter is applied.
            get { return _masterDataViewModel.Customers.Count; }
        }

        /// <summary>
        /// Get the list of customers in the data source that is not filtered out.
        /// </summary>
        public override int DataSourceVisibleItemCount
        {
            // This reads _view, which exists only once DataSource has been read. Until then no
            // filter exists, so every item counts as visible.
            get { return _view == null ? this.DataSourceItemCount : _view.Count; }
        }

        /// <summary>
        /// Filters the list shown in the grid.
        /// </summary>
        /// <param name="searchTerm">Search term used to filter the list.</param>
        public override void ApplyFilter(string searchTerm)
        {
            // A null or empty term clears the filter, so every customer shows again.
            if (string.IsNullOrEmpty(searchTerm))
            {
                _view.RemoveFilter();
            }
            else
            {
                // The term is lower-cased once, outside the predicate, instead of once per row.
                // The match is a case-insensitive substring: "smi" matches "John Smith".
                string searchTermLowerCase = searchTerm.ToLowerInvariant();
                _view.ApplyFilter(c => 
                    {
                        // A null name counts as no match rather than throwing inside the filter.
                        bool customerNameMatches = (c.CustomerName != null) && 
                                                   (c.CustomerName.ToLowerInvariant().Contains(searchTermLowerCase));

                        bool contactNameMatches = (c.ContactName != null) &&
                                                  (c.ContactName.ToLowerInvariant().Contains(searchTermLowerCase));

                        // Only the customer name and the contact name are searched. Email and
                        // phone columns are not.
                        return (customerNameMatches) || (contactNameMatches);
                    });
            }
        }        

        /// <summary>
        /// Returns true because no cell validation is required in the grid.
        /// </summary>
        public override bool CheckDataError(string columnName, object data, out bool isRefreshRequired)
        {
            // Nothing here asks the caller to refresh.
            isRefreshRequired = false;
            return true;
        }

        /// <summary>
        /// Gets or sets the current customer.
        /// </summary>
        public override CustomerDO CurrentItem
        {
            get
            {
                return _masterDataViewModel.CurrentCustomer;
            }
            set
            {
                _masterDataViewModel.CurrentCustomer = value;
            }
        }
        
        /// <summary>
        /// Edit the current customer.
        /// </summary>
        /// <returns>Dialog result from the edit form.</returns>
        public override DialogResult EditCurrentItem()
        {
            // If the dialog is not shown, Cancel is the result.
            DialogResult dlr = DialogResult.Cancel;
            
            // The using block disposes the dialog after ShowDialog returns; a modal form is not
            // disposed on close by itself.
            using (frmCustomerView frmCust = new frmCustomerView(_masterDataViewModel))
            {
                dlr = frmCust.ShowDialog();
            }
            return dlr;
        }

        /// <summary>
        /// Save the current customer.
        /// </summary>
        public override CustomerDO SaveCurrentItem()
        {
            // The save acts on whatever customer the view model holds as current, so CurrentItem
            // must be set before this is called.
            _masterDataViewModel.SaveCurrentCustomer();
            return _masterDataViewModel.CurrentCustomer;
        }

        public override void Dispose()
        {
            _masterDataViewModel.Customers.ListChanged -= Customers_ListChanged;
            if (_view != null) _view.ListChanged -= _view_ListChanged;
        }
    }
}
