/*
 * Fills the bindable list with manufacturers from the repository once and refills it whenever the
 * repository reports a reload; no save path is offered.
 */
using CalleVik.DomainObjects;
using DynaTest.DataAccess;

namespace CalleVik.DomainCollections
{
    public class ManufacturerCollection : CYREVODomainCollectionBase<ManufacturerDO>
    {
        private readonly IManufacturerRepository _manufacturerRepository;
        private bool _isLoaded;

        public ManufacturerCollection(IManufacturerRepository manufacturerRepository)
        {
            _manufacturerRepository = manufacturerRepository;
            manufacturerRepository.RepositoryReloaded += (sender, e) => Load(true);
        }

        /// <summary>
        /// With forceReload false, only the first call loads; with true, the repository cache is
        /// invalidated, then the list is cleared and rebuilt.
        /// </summary>
        public void Load(bool forceReload = false)
        {
            if (!_isLoaded  | forceReload)
            {
                if (forceReload)
                {
                    _manufacturerRepository.InvalidateCache();
                }
                ClearItems(); 
                foreach (var manufacturerDao in _manufacturerRepository.GetManufacturers())
                {
                    var manufacturerDO = new ManufacturerDO(manufacturerDao);        
                    Add(manufacturerDO);
                }           
                _isLoaded = true;
            }
        }
    }
}
