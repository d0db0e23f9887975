/*
 * Declares the contract for configuring a list screen: an implementation supplies the title, icon,
 * button visibility and text, grid layout settings and a BindingListView<T> data source.
 * Filtering, data-error checks, editing and saving run through the same object and centre on
 * CurrentItem. The count-changed event comes from the base interface, and ScreenPurpose names
 * three screen modes.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using Equin.ApplicationFramework;
using CalleVik;

namespace DynaTest.Views.frmListViewConfiguration
{
  /// <summary>
  /// Has the same shape as EventHandler but is a separate type, so an EventHandler instance cannot
  /// be added to the event, though a method with this signature can.
  /// </summary>
  public delegate void ItemCountChanged(object sender, EventArgs e);

  internal interface IDataItemCountChange
  {
    event ItemCountChanged ItemCountChanged;
  }
  /// <summary>
  /// Configures listview behaviour.
  /// </summary>
  /// <typeparam name="T">Object type.</typeparam>
  internal interface IListViewConfiguration<T> : IDataItemCountChange
  {
    #region View Configuration
    string Title { get; }
    Icon FormIcon{ get; }
    bool IsCancelButtonVisible{ get; }
    string CancelButtonText { get; }
    bool IsDeleteButtonVisible { get; }
    string DeleteButtonText { get; }
    bool IsEditButtonVisible { get; }
    string EditButtonText { get; }
    bool IsNewButtonVisible { get; }
    string NewButtonText { get; }
    bool IsShowButtonVisible { get; }
    bool IsShowButtonEnabled { get; }
    string ShowButtonText { get; }
    bool IsSelectButtonVisible { get; }
    string SelectButtonText { get; }
    string SearchLabelText { get; }
    bool IsSearchInitiallySelected { get; }

    bool IsGridReadOnly { get; }
    DataGridViewColumnHeadersHeightSizeMode ColumnHeadersHeightSizeMode { get; }
    DataGridViewAutoSizeColumnsMode AutoResizeColumnsMode { get; }
    void ConfigureColumns(DataGridViewColumnCollection columns);
    DataGridViewSelectionMode GridSelectionMode { get; }
    bool AllowUserToAddRows { get; }
    bool AllowUserToDeleteRows { get; }
    bool IsMultiSelectAllowed { get; }

    BindingListView<T> DataSource { get; }
    int DataSourceItemCount { get; }
    int DataSourceVisibleItemCount { get; }
    
    void ApplyFilter(string searchTerm);
    /// <summary>
    /// Implementations must assign isRefreshRequired on every return path, including when the
    /// method returns false.
    /// </summary>
    bool CheckDataError(string columnName, object data, out bool isRefreshRequired);

    T CurrentItem { get; set; }
    string TotalRowCountDisplay { get; }
    string RowCountDisplay { get; }
    bool IsRowCountDisplayVisible { get; }
    #endregion

    #region Events and Event Handling

    /// <summary>
    /// Does a model dialog box pop-up for the form and returns the result.
    /// </summary>
    /// <returns>The result of the model screen for this item.</returns>
    DialogResult EditCurrentItem();

    #endregion
    T SaveCurrentItem();
  }

  #region Screen Configuration Constants

  /// <summary>
  /// Numbering starts at 1, so the default value 0 of a ScreenPurpose field matches none of the
  /// three names.
  /// </summary>
  public enum ScreenPurpose
  {
    Search = 1,
    ListAll = 2,
    Maintenance = 3
  }
  #endregion
}
