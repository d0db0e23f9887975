/*
 * Holds icon resource names as constants, which the list view configurations pass to
 * IconResource.GetIcon to choose each form's icon by screen purpose.
 */
namespace DynaTest.Views
{
    /// <summary>
    /// Names of the icon resources used by the views.
    /// </summary>
    public static class IconResouceConstants
    {
        public const string gciCustomerEquipmentDelete16x16 = "Customer_Equipment_Delete_16x161";
        public const string gciCustomerEquipment16x16 = "Customer_Equipment_16x161";
        public const string gciCustomerDelete16x16 = "Customer_Delete_16x161";
        public const string gciCustomers16x16 = "Customers_16x161";
        /// <summary>
        /// Holds the same name as gciTractorModel16x16, so tractor model Maintenance screens show
        /// the same icon as Search and ListAll.
        /// </summary>
        public const string gciTractorModelDelete16x16 = "Equipment_Model_16x161";
        public const string gciTractorModel16x16 = "Equipment_Model_16x161";
    }
}
