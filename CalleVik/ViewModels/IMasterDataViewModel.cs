/*
 * Declares a view model over customer tractors, customers, tractors and manufacturers, each
 * exposed as a BindingList with its own cache invalidation. The first three also carry a current
 * item and a save call returning bool.
 */
using System.ComponentModel;
using CalleVik.DomainObjects;
using CalleVik.Utils;

namespace CalleVik.ViewModels
{
    /// <summary>
    /// Through IDataErrorInfo, bound views can read an error message for the whole object or for
    /// each property.
    /// </summary>
    public interface IMasterDataViewModel : IDataErrorInfo
    {
        IStringResource StringResource { get; }
        IIconResource IconResource { get; }

        /***** CUSTOMER TRACTORS *****/

        BindingList<CustomerTractorDO> CustomerTractors { get; }
        CustomerTractorDO CurrentCustomerTractor { get; set; }
        bool SaveCurrentCustomerTractor();
        void InvalidateCustomerTractorsCache();

        /***** CUSTOMERS *****/

        BindingList<CustomerDO> Customers { get; }
        CustomerDO CurrentCustomer { get; set; }
        bool SaveCurrentCustomer();
        void InvalidateCustomersCache();


        /***** TRACTORS *****/

        BindingList<TractorDO> Tractors { get; }
        TractorDO CurrentTractor { get; set; }
        bool SaveCurrentTractor();
        void InvalidateTractorsCache();

        /***** MANUFACTURERS *****/

        BindingList<ManufacturerDO> Manufacturers { get; }
        void InvalidateManufacturersCache();

        /***** INVALIDATION *****/

        void InvalidateCaches();
    }
}
