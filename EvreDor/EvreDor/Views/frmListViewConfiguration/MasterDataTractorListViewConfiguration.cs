using System;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using CalleVik.DomainObjects;
using System.Drawing;
using Equin.ApplicationFramework;
using CalleVik.ViewModels;
using CalleVik.Utils;
using System.ComponentModel;

namespace DynaTest.Views.frmListViewConfiguration
{
    /// <summary>
    /// Class used to view and maintain tractor model data from the master data manager.
    /// </summary>
    internal class MasterDataTractorListViewConfiguration : MasterDataListViewConfigurationBase<TractorDO>
    {
        private readonly IMasterDataViewModel _masterDataViewModel;
        private BindingListView<TractorDO> _view;
        private int _lastDataSourceItemCount = -1;
        private int _lastDataSourceVisibleItemCount = -1;

        /// <summary>
        /// Initialization.
        /// </summary>
        /// <param name="screenPurpose"></param>
        /// <param name="isEditable"></param>
        /// <param name="isManufacturerMode"></param>
        internal MasterDataTractorListViewConfiguration(ScreenPurpose screenPurpose, 
                                                        bool isEditable, 
                                                        bool isManufacturerMode,
                                                        IMasterDataViewModel masterDataViewModel)
            : base(screenPurpose, isEditable, isManufacturerMode, 
                  masterDataViewModel.StringResource, masterDataViewModel.IconResource)
        {
            _masterDataViewModel = masterDataViewModel;
            // The subscription is on the shared tractor model list, so changes made elsewhere also
            // update the counts.
            _masterDataViewModel.Tractors.ListChanged += new ListChangedEventHandler(Tractors_ListChanged);
        }
 
        /// <summary>
        /// Form title.
        /// </summary>
        public override string Title
        {
            get
            {
                // Search and ListAll pick between edit and select captions for engine or
                // tractor models. Maintenance depends only on the mode.
                switch (this.ScreenPurpose)
                {
                    case ScreenPurpose.Search:
                    case ScreenPurpose.ListAll:
                        if (IsEditable)
                        {
                            if (IsManufacturerMode)
                            {
                                return StringResource.GetString("iEngineModelsEdit");
                            }
                            else
                            {
                                return StringResource.GetString("iTractorModelsEdit");
                            }
                        }
                        else
                        {
                            if (IsManufacturerMode)
                            {
                                return StringResource.GetString("iEngineModelsSelect");
                            }
                            else
                            {
                                return StringResource.GetString("iTractorModelsSelect");
                            }
                        }
                    
                    case ScreenPurpose.Maintenance:
                        if (IsManufacturerMode)
                        {
                            return StringResource.GetString("iEngineModelsMaintain");
                        }
                        else
                        {
                            return StringResource.GetString("iTractorModelsMaintain");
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
                        return IconResource.GetIcon(IconResouceConstants.gciTractorModel16x16);
                    case ScreenPurpose.Maintenance:
                        return IconResource.GetIcon(IconResouceConstants.gciTractorModelDelete16x16);
                }

                // An unknown ScreenPurpose throws here, after the switch, instead of returning no
                // icon.
                throw new ArgumentOutOfRangeException(string.Format("Unknown Screen Purpose {0}", this.ScreenPurpose));
            }
        }

        /// <summary>
        /// Configure the columns in the grid.
        /// </summary>
        /// <param name="columns"></param>
        public override void ConfigureColumns(DataGridViewColumnCollection columns)
        {
            // Only the columns named below stay visible, in the order set by their DisplayIndex
            // values, 0 to 7.
            foreach (DataGridViewColumn col in columns)
            {
                //// Apply general display attributes
                col.HeaderText = StringResource.GetString("i" + col.Name);
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None;

                //// Configure specific columns
                switch (col.Name)
                {
                    case "Make" :
                        col.MinimumWidth = 120;
                        col.DisplayIndex = 0;
                        break;
                        
                    case "Model" :
                        col.MinimumWidth = 120;
                        col.DisplayIndex = 1;
                        break;
                        
                    case "EngineType" :
                        col.MinimumWidth = 80;
                        col.DisplayIndex = 2;
                        break;

                    case "CubicCapacity" :
                        col.MinimumWidth = 40;
                        col.DisplayIndex = 3;
                        break;

                    // In manufacturer mode the PTO speed column is hidden but still holds slot 4.
                    // Otherwise its header comes from "iPTORatedSpeed", not from the default key
                    // built from the column name.
                    case "PTORatedSpeedRpm" :
                        if (IsManufacturerMode)
                        {
                            col.Visible = false;

                        }
                        else
                        {
                            col.HeaderText = StringResource.GetString("iPTORatedSpeed");
                            col.MinimumWidth = 40;
                        }
                        col.DisplayIndex = 4;
                        break;

                    case "EngineRatedSpeedRpm" :
                        // This replaces the "iEngineRatedSpeedRpm" header set above with the
                        // "iEngineRatedSpeed" resource.
                        col.HeaderText = StringResource.GetString("iEngineRatedSpeed");
                        col.MinimumWidth = 40;
                        col.DisplayIndex = 5;
                        break;
                    
                    case "EngineCylinders" :
                        col.MinimumWidth = 40;
                        col.DisplayIndex = 6;
                        break;

                    case "Notes" :
                        col.MinimumWidth = 75;
                        col.DisplayIndex = 7;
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
        public override BindingListView<TractorDO> DataSource
        {
            get
            {
                // The view is built once and reused, so its filter and handler persist.
                if (_view == null)
                {
                    //// Creates the BindingListView, which gives us sorting and filtering 
                    //// capabilities in the grid control
                    _view = new BindingListView<TractorDO>(_masterDataViewModel.Tractors);
                    // Filter changes are reported only by the view, so this keeps the visible
                    // count current.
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
        private void Tractors_ListChanged(object sender, ListChangedEventArgs e)
        {
            raiseCountChangedEvents();
        }

        /// <summary>
        /// Raise the event that the total number of items have changed.
        /// </summary>
        private void raiseCountChangedEvents()
        {
            // The -1 starting values ensure the first call raises the event. After that it fires
            // only when a count changes.
            if (_lastDataSourceItemCount != this.DataSourceItemCount ||
                _lastDataSourceVisibleItemCount != this.DataSourceVisibleItemCount)
            {
                _lastDataSourceItemCount = this.DataSourceItemCount;
                _lastDataSourceVisibleItemCount = this.DataSourceVisibleItemCount;
                this.RaiseItemCountChanged();
            }
        }

        /// <summary>
        /// Get the list of tractor models in the data source.
        /// </summary>
        public override int DataSourceItemCount
        {
            get { return _masterDataViewModel.Tractors.Count; }
        }

        /// <summary>
        /// Get the list of tractor models in the data source that is not filtered out.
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
            // A null or empty term removes the filter, so every model shows again.
            if (string.IsNullOrEmpty(searchTerm))
            {
                _view.RemoveFilter();
            }
            else
            {
                string searchTermLowerCase = searchTerm.ToLowerInvariant();
                // Only Make is searched, case-insensitively as a substring. Model and notes are
                // not. A null Make never matches.
                _view.ApplyFilter(t => 
                    {
                        return (t.Make != null) && (t.Make.ToLowerInvariant().Contains(searchTermLowerCase));
                    });
            }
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
        public override TractorDO CurrentItem
        {
            get
            {
                return _masterDataViewModel.CurrentTractor;
            }
            set
            {
                _masterDataViewModel.CurrentTractor= value;
            }
        }

        /// <summary>
        /// Edit the current tractor.
        /// </summary>
        public override DialogResult EditCurrentItem()
        {
            DialogResult dlr = DialogResult.Cancel;
            // The using block disposes the dialog after it closes. Cancel is the result if
            // ShowDialog never runs.
            using (frmTractorModelView frmEquip = new frmTractorModelView(_masterDataViewModel, IsManufacturerMode))
            {
                dlr = frmEquip.ShowDialog();
            }
            return dlr;

        }

        /// <summary>
        /// Save the current tractor.
        /// </summary>
        public override TractorDO SaveCurrentItem()
        {
            // The save acts on the view model's current tractor, so CurrentItem must be set first.
            _masterDataViewModel.SaveCurrentTractor();
            return _masterDataViewModel.CurrentTractor;
        }

        public override void Dispose()
        {
            _masterDataViewModel.Tractors.ListChanged -= Tractors_ListChanged;
            if (_view != null) _view.ListChanged -= _view_ListChanged;
        }
    }
}
