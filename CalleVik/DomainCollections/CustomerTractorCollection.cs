/*
 * Fills the bindable list with customer tractors from the repository, refills it after each
 * repository reload, and saves single items back.
 */
using DynaTest.DataAccess;
using CalleVik.DomainObjects;

namespace CalleVik.DomainCollections
{
    public class CustomerTractorCollection : CYREVODomainCollectionBase<CustomerTractorDO>
    {
        private readonly ICustomerTractorRepository _customerTractorRepository;
        private bool _isLoaded;

        public CustomerTractorCollection(ICustomerTractorRepository customerTractorRepository)
        {
            _customerTractorRepository = customerTractorRepository;
            // Each reload forces Load(true), which invalidates the repository cache before
            // refilling.
            customerTractorRepository.RepositoryReloaded += (sender, e) => Load(true);
        }

        public void Load(bool forceReload = false)
        {
            // A first call or a forced call clears and refills; later unforced calls return
            // without touching the list. Clearing is not logged as deletions, but each Add is
            // logged as added.
            if (!_isLoaded  | forceReload)
            {
                if (forceReload)
                {
                    _customerTractorRepository.InvalidateCache();
                }
                ClearItems(); 
                foreach (var customerTractorDao in _customerTractorRepository.GetCustomerTractors())
                {
                    var customerTractorDO = new CustomerTractorDO(customerTractorDao);        
                    Add(customerTractorDO);
                }           
                _isLoaded = true;
            }
        }
        /// <summary>
        /// ToDao is called on item directly, so the item must not be null.
        /// </summary>
        public bool SaveItem(CustomerTractorDO item)
        {
            var customerTractorDao = item.ToDao();
            _customerTractorRepository.SaveCustomerTractor(customerTractorDao);
            item.Update(customerTractorDao);
            // Returns true after a save that did not throw.
            return true;
        }
    }
}
