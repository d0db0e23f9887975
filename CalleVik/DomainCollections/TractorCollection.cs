/*
 * Bindable list of tractors that loads from the repository, refills on repository reload and saves
 * single items back. For data binding it presents the tractor properties in a fixed column order
 * instead of the base's order.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using CalleVik.DomainObjects;
using DynaTest.DataAccess;
using DynaTest.DataAccessObjects;

namespace CalleVik.DomainCollections
{
    /// <summary>
    /// Listing ITypedList again makes these explicit members replace the base's ones whenever
    /// binding calls through the interface.
    /// </summary>
    public class TractorCollection : CYREVODomainCollectionBase<TractorDO>, ITypedList
    {
        private readonly ITractorRepository _tractorRepository;
        private bool _isLoaded;
        /// <summary>
        /// Ordered property set, built on first use and kept for the life of the collection.
        /// </summary>
        private PropertyDescriptorCollection _sortedProperties;

        public TractorCollection(ITractorRepository tractorRepository)
        {
            _tractorRepository = tractorRepository;
            tractorRepository.RepositoryReloaded += (sender, e) => Load(true);
        }

        /// <summary>
        /// A first call or a forced call clears and refills; later unforced calls do nothing, and
        /// each Add is logged as added.
        /// </summary>
        public void Load(bool forceReload = false)
        {
            if (!_isLoaded  | forceReload)
            {
                if (forceReload)
                {
                    _tractorRepository.InvalidateCache();
                }
                ClearItems(); 
                foreach (var tractorDao in _tractorRepository.GetTractors())
                {
                    var tractorDO = new TractorDO(tractorDao);        
                    Add(tractorDO);
                }           
                _isLoaded = true;
            }
        }
        /// <summary>
        /// ToDao is called on item directly, so the item must not be null; the item is then updated
        /// from the saved object.
        /// </summary>
        public bool SaveItem(TractorDO item)
        {
            var tractorDao = item.ToDao();
            _tractorRepository.SaveTractor(tractorDao);
            item.Update(tractorDao);
            // Returns true after a save that did not throw.
            return true;
        }

        /// <summary>
        /// Nested lists still get the first accessor's property type; only the top-level list gets
        /// the reordered columns.
        /// </summary>
        PropertyDescriptorCollection ITypedList.GetItemProperties(PropertyDescriptor[] listAccessors)
        {
            return (listAccessors != null && listAccessors.Length != 0) ? ListBindingHelper.GetListItemProperties(listAccessors[0].PropertyType) : SortedProperties;
        }
        /// <summary>
        /// Names in sortOrder come first in that order, matched case-insensitively, then every
        /// other property in its original order. Example: with properties Notes, Id and Model, the
        /// result is Model, Notes, Id. A listed name with no matching property is skipped.
        /// </summary>
        private PropertyDescriptorCollection SortedProperties
        {
            get
            {
                if (_sortedProperties == null)
                {
                    var sortOrder = new List<string> {
                        "Manufacturer",
                        "Model",
                        "EngineCylinders",
                        "EngineRatedSpeedRpm",
                        "EngineType",
                        "PTORatedSpeedRpm",
                        "CubicCapacity",
                        "Notes"
                    };
                    var sortedPropInfos = new List<PropertyDescriptor>();
                    foreach (var s in sortOrder)
                    {
                        foreach (var prop in Properties)
                        {
                            var propInfo = prop as PropertyDescriptor;
                            if (propInfo != null && propInfo.Name.Equals(s, StringComparison.InvariantCultureIgnoreCase))
                            {
                                sortedPropInfos.Add(propInfo);
                            }
                        }
                    }
                    // This pass picks up the properties left out of the first pass, so each
                    // property appears once as long as property names are unique.
                    foreach (PropertyDescriptor prop in Properties)
                    {
                        if(!sortOrder.Any(p => prop.Name.Equals(p, StringComparison.InvariantCultureIgnoreCase)))
                        {
                            sortedPropInfos.Add(prop);
                        }
                    }
                    _sortedProperties = new PropertyDescriptorCollection(sortedPropInfos.ToArray());
                }
                return _sortedProperties;
            }
        }

        /// <summary>
        /// Returns the item type's name, the same value the base produces for TractorDO.
        /// </summary>
        string ITypedList.GetListName(PropertyDescriptor[] listAccessors)
        {
            return typeof(TractorDO).Name;
        }
    }
}
