using CalleVik.DomainObjects;

namespace CalleVik.ViewModels
{
    /// <summary>
    /// Contains current live data
    /// </summary>
    public interface ILiveDataSource
    {
        /// <summary>
        /// Raised when the live test data changed
        /// </summary>
        event LiveTestDataChangedEventHandler LiveTestDataChanged;

        /// <summary>
        /// Replaces the live sample and raises LiveTestDataChanged.
        /// </summary>
        void SetLiveTestData(TestDataDO testDataDO);

        /// <summary>
        /// The current live test data, as a display object
        /// </summary>
        TestDataDisplayObject LiveTestDataDisplayObject { get; }
    }
}
