/*
 * Fills the bindable list with customers from the repository once, refills it whenever the
 * repository reports a reload, and saves single items back through the repository.
 */
using DynaTest.DataAccess;
using CalleVik.DomainObjects;

namespace CalleVik.DomainCollections
{
    public class CustomerCollection : CYREVODomainCollectionBase<CustomerDO>
    {
        private readonly ICustomerRepository _customerRepository;
        private bool _isLoaded;

        public CustomerCollection(ICustomerRepository customerRepository)
        {
            _customerRepository = customerRepository;
            // Forcing the reload refills the list from the reloaded repository.
            customerRepository.RepositoryReloaded += (sender, e) => Load(true);
        }

        public void Load(bool forceReload = false)
        {
            // The non-short-circuit | evaluates both sides; a first call or a forced call refills,
            // and later unforced calls do nothing. Each Add is logged by the base as an added
            // item.
            if (!_isLoaded | forceReload)
            {
                if (forceReload)
                {
                    _customerRepository.InvalidateCache();
                }
                ClearItems(); 
                foreach (var customerDao in _customerRepository.GetCustomers())
                {
                    var customerDO = new CustomerDO(customerDao);        
                    Add(customerDO);
                }           
                _isLoaded = true;
            }
        }

        /// <summary>
        /// A null item is skipped, and true is returned in every case; after saving, the item is
        /// updated from the saved object.
        /// </summary>
        public bool SaveItem(CustomerDO item)
        {
            if (item != null)
            {
                var customerDao = item.ToDao();
                _customerRepository.SaveCustomer(customerDao);
                item.Update(customerDao);
            }
            return true;
        }
    }
}
