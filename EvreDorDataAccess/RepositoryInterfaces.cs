/*
 * Declares the repository contracts and the reload delegate shared by the data-access layer. The
 * customer, customer-tractor, manufacturer and tractor repositories follow one pattern: a getter
 * for all records, InvalidateCache, and a RepositoryReloaded event, with a save method on all of
 * them except manufacturers.
 */
using System.Collections.Generic;
using DynaTest.DataAccessObjects;

namespace DynaTest.DataAccess
{
    /// <summary>
    /// The signature of the event that repositories raise after dropping cached data. In
    /// TractorRepository the args carry nothing, so handlers query again.
    /// </summary>
    public delegate void RepositoryReloaded(object sender, RepositoryReloadedEventArgs e);


    public interface ICustomerRepository
    {
        void InvalidateCache();
        IEnumerable<CustomerDao> GetCustomers();
        bool SaveCustomer(CustomerDao dao);
        event RepositoryReloaded RepositoryReloaded;

    }

    public interface ICustomerTractorRepository
    {
        void InvalidateCache();
        IEnumerable<CustomerTractorDao> GetCustomerTractors();
        bool SaveCustomerTractor(CustomerTractorDao dao);
        event RepositoryReloaded RepositoryReloaded;
    }

    public interface IManufacturerRepository
    {
        void InvalidateCache();
        IEnumerable<ManufacturerDao> GetManufacturers();
        event RepositoryReloaded RepositoryReloaded;

    }

    public interface ITestRepository
    {
        void InvalidateCache();
        TestDao GetTest(int testId);
        TestDao GetFirstTest(bool? withPTO, bool? withEnginePTOSpeedRatio, List<int> filterToTestIds);
        TestDao GetLastTest(bool? withPTO, bool? withEnginePTOSpeedRatio, List<int> filterToTestIds);
        TestDao GetNextTest(int testId, bool? withPTO, bool? withEnginePTOSpeedRatio, List<int> filterToTestIds);
        TestDao GetPreviousTest(int testId, bool? withPTO, bool? withEnginePTOSpeedRatio, List<int> filterToTestIds);
        /// <summary>
        /// Unlike the Get methods, both Has methods default every filter to null, so callers can
        /// pass only the id.
        /// </summary>
        bool HasNextTest(int testId, bool? withPTO = null, bool? withEnginePTOSpeedRatio = null, List<int> filterToTestIds = null);
        bool HasPreviousTest(int testId, bool? withPTO = null, bool? withEnginePTOSpeedRatio = null, List<int> filterToTestIds = null);
        TestDao UpsertTest(TestDao test);
    }

    public interface ITractorRepository
    {
        void InvalidateCache();
        IEnumerable<TractorDao> GetTractors();
        bool SaveTractor(TractorDao dao);
        event RepositoryReloaded RepositoryReloaded;
    }
}
