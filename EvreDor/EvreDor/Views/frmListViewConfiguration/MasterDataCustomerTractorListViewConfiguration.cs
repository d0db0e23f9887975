using System;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using CalleVik.DomainObjects;
using Equin.ApplicationFramework;
using CalleVik.ViewModels;
using CalleVik.Utils;
using System.Drawing;
using System.ComponentModel;

namespace DynaTest.Views.frmListViewConfiguration
{
    /// <summary>
    /// Class used to view and maintain customer tractor data from the master data manager.
    /// </summary>
    internal class MasterDataCustomerTractorListViewConfiguration
                                : MasterDataListViewConfigurationBase<CustomerTractorDO>, IListViewConfiguration<CustomerTractorDO>, IDataItemCountChange
    {
        private readonly IMasterDataViewModel _masterDataViewModel;
        private BindingListView<CustomerTractorDO> _view;
        
        private BindingListView<CustomerDO> _viewCustomers;
        private AggregateBindingListView<ManufacturerDO> _viewManufacturers;
        private BindingListView<TractorDO> _viewTractors;     
        
        private int _lastDataSourceItemCount = -1;
        private int _lastDataSourceVisibleItemCount = -1;

        /// <summary>
        /// Initialization.
        /// </summary>
        /// <param name="screenPurpose"></param>
        /// <param name="isEditable"></param>
        /// <param name="isManufacturerMode"></param>
        internal MasterDataCustomerTractorListViewConfiguration(ScreenPurpose screenPurpose, 
                                                                bool isEditable, 
                                                                bool isManufacturerMode,
                                                                IMasterDataViewModel masterDataViewModel)
            : base(screenPurpose, isEditable, isManufacturerMode, 
                  masterDataViewModel.StringResource, masterDataViewModel.IconResource)
        {
            _masterDataViewModel = masterDataViewModel;
            // The subscription sits on the shared view model list, so it picks up customer tractor
            // changes made outside this grid.
            _masterDataViewModel.CustomerTractors.ListChanged += new ListChangedEventHandler(CustomerTractors_ListChanged);
        }
        
        /// <summary>
        /// Form title.
        /// </summary>
        public override string Title
        {
            get
            {
                // Four captions exist for Search and ListAll: edit or select, each for
                // engines (manufacturer mode) or tractors.
                switch (this.ScreenPurpose)
                {
                    case ScreenPurpose.Search:
                    case ScreenPurpose.ListAll:
                        if (IsEditable)
                        {
                            if (IsManufacturerMode)
                            {
                                return StringResource.GetString("iEnginesEdit");
                            }
                            else
                            {
                                return StringResource.GetString("iTractorsEdit");
                            }
                        }
                        else
                        {
                            if (IsManufacturerMode)
                            {
                                return StringResource.GetString("iEnginesSelect");
                            }
                            else
                            {
                                return StringResource.GetString("iTractorsSelect");
                            }
                        }
                    // Maintenance ignores IsEditable and picks only between engines and tractors.
                    case ScreenPurpose.Maintenance:
                        if (IsManufacturerMode)
                        {
                            return StringResource.GetString("iEnginesMaintain");
                        }
                        else
                        {
                            return StringResource.GetString("iTractorsMaintain");
                        }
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
                        return IconResource.GetIcon(IconResouceConstants.gciCustomerEquipment16x16);
                    case ScreenPurpose.Maintenance:
                        return IconResource.GetIcon(IconResouceConstants.gciCustomerEquipmentDelete16x16);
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
            // Columns not named in the switch are hidden. The named ones get explicit DisplayIndex
            // values, so the on-screen order is Registration, SerialNo, TractorYear, CustomerName,
            // Make, Model, EngineType, TractorId, whatever the property order is.
            foreach (DataGridViewColumn col in columns)
            {
                //// Apply general display attributes
                col.HeaderText = StringResource.GetString("i" + col.Name);
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;

                //// Configure specific columns
                switch (col.Name)
                {
                    case "Registration" :
                        // Registration is shown only for tractors. In manufacturer mode it is
                        // hidden but still keeps display slot 0.
                        col.Visible = !IsManufacturerMode;
                        if (!IsManufacturerMode)
                        {
                            col.MinimumWidth = 70;
                        }
                        col.DisplayIndex = 0;
                        break;

                    case "SerialNo" :
                        col.MinimumWidth = 100;
                        col.DisplayIndex = 1;
                        break;

                    case "CustomerName" :
                        col.DisplayIndex = 3;
                        break;
                                                            
                    case "Make" :
                        col.DisplayIndex = 4;
                        break;

                    case "Model" :
                        col.DisplayIndex = 5;
                        break;

                    case "EngineType" :
                        col.DisplayIndex = 6;
                        break;

                    case "TractorId" :
                        col.DisplayIndex = 7;
                        break;

                    // TractorYear sits in slot 2, between SerialNo and CustomerName, although its
                    // case comes last.
                    case "TractorYear" :
                        col.MinimumWidth = 50;
                        col.DisplayIndex = 2;
                        break;

                    default:
                        col.Visible = false;
                        break;
                }
            }
        }

        /// <summary>
        /// Get the data source for the grid.
        /// </summary>
        public override BindingListView<CustomerTractorDO> DataSource
        {
            get
            {
                // The view is built once. Later reads return the same sorted instance with its
                // handler attached.
                if (_view == null)
                {
                    //// Creates the BindingListView, which gives us sorting and filtering 
                    //// capabilities in the grid control
                    _view = new BindingListView<CustomerTractorDO>(_masterDataViewModel.CustomerTractors);
                    _view.ListChanged += new ListChangedEventHandler(_view_ListChanged);
                    // The default order is by Registration, then CustTractorId, which keeps rows
                    // with the same registration in a stable order. The property names in this
                    // string must match CustomerTractorDO exactly.
                    _view.ApplySort("Registration, CustTractorId");
                }
                return _view;
            }
        }

        /// <summary>
        /// Get the data source for the list of existing customers.
        /// </summary>
        protected BindingListView<CustomerDO> DataSourceCustomers
        {
            get
            {
                // This is a separate view over the customer list, independent of the main grid
                // view. It is created on first use.
                if (_viewCustomers == null)
                {
                    //// Creates the BindingListView, which gives us sorting and filtering 
                    //// capabilities in the grid control
                    _viewCustomers = new BindingListView<CustomerDO>(_masterDataViewModel.Customers);
                }
                return _viewCustomers;
            }
        }

        /// <summary>
        /// Get the data source for the list of existing tractors.
        /// </summary>
        protected BindingListView<TractorDO> DataSourceTractors
        {
            get
            {
                // This is a separate view over the tractor model list. It is created on first use.
                if (_viewTractors == null)
                {
                    //// Creates the BindingListView, which gives us sorting and filtering 
                    //// capabilities in the grid control
                    _viewTractors = new BindingListView<TractorDO>(_masterDataViewModel.Tractors);
                }
                return _viewTractors;
            }
        }

        /// <summary>
        /// Filter changes touch only this view, so this handler keeps the visible count up to date.
        /// </summary>
        private void _view_ListChanged(object sender, ListChangedEventArgs e)
        {
            raiseCountChangedEvents();
        }

        /// <summary>
        /// Raise the event that the total number of items have changed.
        /// </summary>
        private void CustomerTractors_ListChanged(object sender, ListChangedEventArgs e)
        {
            raiseCountChangedEvents();
        }

        /// <summary>
        /// Raise the event that the total number of items have changed.
        /// </summary>
        private void raiseCountChangedEvents()
        {
            // Both counters start at -1, so the first call always raises the event. After that it
            // fires only when the total or the visible count changes.
            if (_lastDataSourceItemCount != this.DataSourceItemCount ||
                _lastDataSourceVisibleItemCount != this.DataSourceVisibleItemCount)
            {
                _lastDataSourceItemCount = this.DataSourceItemCount;
                _lastDataSourceVisibleItemCount = this.DataSourceVisibleItemCount;
                this.RaiseItemCountChanged();
            }
        }
        
        /// <summary>
        /// Get the list of customer tractors in the data source.
        /// </summary>
        public override int DataSourceItemCount
        {
            // This counts the full source list, whatever filter is applied.
            get { return _masterDataViewModel.CustomerTractors.Count; }
        }

        /// <summary>
        /// Get the list of customer tractors in the data source that is not filtered out.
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
            //// Just reset filter
            if (string.IsNullOrEmpty(searchTerm))
            {
                _view.RemoveFilter();
                // The early return leaves the view unfiltered, so every customer tractor shows
                // again.
                return;
            }

            //// Apply real search term
            string searchTermLowerCase = searchTerm.ToLowerInvariant();
            // IsManufacturerMode is read each time the predicate runs, so it follows the current
            // mode of this object.
            _view.ApplyFilter(ct => 
                {
                    // Registration is searched only in tractor mode and SerialNo only in
                    // manufacturer mode, matching which of the two columns is visible.
                    bool registrationMatches = (!IsManufacturerMode) && (ct.Registration != null) &&
                                               (ct.Registration.ToLowerInvariant().Contains(searchTermLowerCase));

                    bool serialNoMatches = (IsManufacturerMode) && (ct.SerialNo != null) &&
                                           (ct.SerialNo.ToLowerInvariant().Contains(searchTermLowerCase));

                    // Null fields count as no match. Any one field containing the lower-cased term
                    // keeps the row: "mas" matches the make "Massey".
                    bool customerNameMatches = (ct.CustomerName != null) &&
                                               (ct.CustomerName.ToLowerInvariant().Contains(searchTermLowerCase));

                    bool makeMatches = (ct.Make != null) &&
                                       (ct.Make.ToLowerInvariant().Contains(searchTermLowerCase));

                    bool modelMatches = (ct.Model != null) &&
                                        (ct.Model.ToLowerInvariant().Contains(searchTermLowerCase));

                    return (registrationMatches || serialNoMatches) || (customerNameMatches) || (makeMatches) || (modelMatches);
                });
        }

                
        /// <summary>
        /// Returns false because no cell validation is required in the grid.
        /// </summary>
        public override bool CheckDataError(string columnName, object data, out bool isRefreshRequired)
        {
            isRefreshRequired = false;
            // Nothing here asks the caller to refresh.
            return false;
        }

        /// <summary>
        /// Gets or sets the current tractor.
        /// </summary>
        public override CustomerTractorDO CurrentItem
        {
            get
            {
                return _masterDataViewModel.CurrentCustomerTractor;
            }
            set
            {
                _masterDataViewModel.CurrentCustomerTractor = value;
            }
        }
 
        /// <summary>
        /// Edit the current tractor.
        /// </summary>
        public override DialogResult EditCurrentItem()
        {
            // Cancel is the result if the dialog is never shown.
            DialogResult dlr = DialogResult.Cancel;
            
            using (frmCustomerTractorView frmEquip = new frmCustomerTractorView(_masterDataViewModel, this.IsManufacturerMode))
            {
                // The dialog can already be disposed straight after construction. Then it is not
                // shown and the result stays Cancel.
                if (!frmEquip.IsDisposed)
                {
                    dlr = frmEquip.ShowDialog();
                }
            }
            return dlr;
        }

        /// <summary>
        /// Save the current tractor.
        /// </summary>
        public override CustomerTractorDO SaveCurrentItem()
        {
            // The save acts on the view model's current customer tractor, so CurrentItem must be
            // set first.
            _masterDataViewModel.SaveCurrentCustomerTractor();
            return _masterDataViewModel.CurrentCustomerTractor;
        }

        public override void Dispose()
        {
            _masterDataViewModel.CustomerTractors.ListChanged -= CustomerTractors_ListChanged;
            if (_view != null) _view.ListChanged -= _view_ListChanged;
        }
    }
}
