/*
 * Exposes the customer, tractor, customer-tractor and manufacturer collections for data binding.
 * Each of the first three is paired with a settable current item and a save method that passes
 * that item to its collection's SaveItem. Every collection getter calls Load(false) on its
 * collection before returning it, while the Invalidate methods call Load(true) instead. The
 * IDataErrorInfo indexer reads error codes from a current item's own string indexer and turns them
 * into messages from the string resource. Out-of-range messages are filled with that item's min
 * and max values.
 */
using System;
using System.Text;
using System.ComponentModel;
using CalleVik.DomainObjects;
using CalleVik.DomainCollections;

namespace CalleVik.ViewModels
{
    /// <summary>
    /// The error indexer expects column names that are property paths rooted at this view model,
    /// such as CurrentTractor.Make, not the bare property names of the items themselves.
    /// </summary>
    public class MasterDataViewModel : CalleVik.ViewModels.IMasterDataViewModel, IDataErrorInfo
    {
        /// <summary>
        /// Source of the message formats; the indexer reads the eValueRequired and eOutOfRange
        /// entries from it.
        /// </summary>
        CalleVik.Utils.IStringResource _stringResource;
        CalleVik.Utils.IIconResource _iconResource;
        ISimpleLog  _logger;
        /// <summary>
        /// The four collections are handed in ready-made and never reassigned, so every getter
        /// below returns the same instance the constructor received.
        /// </summary>
        CustomerTractorCollection  _customerTractorCollection;
        CustomerCollection  _customerCollection;
        TractorCollection  _tractorCollection;
        ManufacturerCollection _manufacturerCollection;
        
        /// <summary>
        /// Stores each argument without null checks, so a null collection or string resource fails
        /// only later, when the matching getter, save method or indexer case first uses it.
        /// </summary>
        public MasterDataViewModel(CalleVik.Utils.IStringResource stringResource, CalleVik.Utils.IIconResource iconResource, ISimpleLog logger, CustomerTractorCollection customerTractorCollection, CustomerCollection customerCollection, TractorCollection tractorCollection, ManufacturerCollection manufacturerCollection)
        {
            _stringResource = stringResource;
            _iconResource = iconResource;
            _logger = logger;
            _customerTractorCollection  = customerTractorCollection;
            _customerCollection  = customerCollection;
            _tractorCollection  = tractorCollection;
            _manufacturerCollection = manufacturerCollection;
        }

        public CalleVik.Utils.IStringResource StringResource { get { return _stringResource; } }

        public CalleVik.Utils.IIconResource IconResource { get { return _iconResource; } }

        /// <summary>
        /// Calls Load(false) on every read, so each binding refresh passes through the collection's
        /// load path before the collection itself is returned as a BindingList.
        /// </summary>
        public BindingList<CustomerTractorDO> CustomerTractors
        {
            get
            {
                _customerTractorCollection.Load(false);
                return _customerTractorCollection;
            }
        }
        /// <summary>
        /// Set from outside to the row being edited; SaveCurrentCustomerTractor and the
        /// CurrentCustomerTractor cases of the indexer read it, and those cases treat null as
        /// having no errors.
        /// </summary>
        public CustomerTractorDO CurrentCustomerTractor { get; set; }

        /// <summary>
        /// Passes CurrentCustomerTractor, even when null, straight to SaveItem and returns its
        /// result unchanged; no validation runs here first.
        /// </summary>
        public bool SaveCurrentCustomerTractor()
        {
            return _customerTractorCollection.SaveItem(CurrentCustomerTractor);
        }

        /// <summary>
        /// Same pattern as CustomerTractors: Load(false) on each get, then the collection instance
        /// itself.
        /// </summary>
        public BindingList<CustomerDO> Customers
        {
            get
            {
                _customerCollection.Load(false);
                return _customerCollection;
            }
        }
        /// <summary>
        /// Read by SaveCurrentCustomer and by the CurrentCustomer.CustomerName indexer case, where
        /// null yields no error.
        /// </summary>
        public CustomerDO CurrentCustomer { get; set; }

        /// <summary>
        /// Returns whatever SaveItem reports for the current customer, without consulting the error
        /// indexer beforehand.
        /// </summary>
        public bool SaveCurrentCustomer()
        {
            return _customerCollection.SaveItem(CurrentCustomer);
        }

        /// <summary>
        /// Loaded with Load(false) on each get, like the other collections.
        /// </summary>
        public BindingList<TractorDO> Tractors
        {
            get
            {
                _tractorCollection.Load(false);
                return _tractorCollection;
            }
        }
        /// <summary>
        /// Source for all CurrentTractor cases of the indexer, including the bounds shown in
        /// out-of-range messages.
        /// </summary>
        public TractorDO CurrentTractor { get; set; }

        /// <summary>
        /// Returns SaveItem's result for CurrentTractor unchanged.
        /// </summary>
        public bool SaveCurrentTractor()
        {
            return _tractorCollection.SaveItem(CurrentTractor);
        }

        /// <summary>
        /// Manufacturers are loaded the same way but have no current item, no save method and no
        /// indexer cases.
        /// </summary>
        public BindingList<ManufacturerDO> Manufacturers
        {
            get
            {
                _manufacturerCollection.Load(false);
                return _manufacturerCollection;
            }
        }
        // __________ IDataErrorInfo Interface __________
        public string Error
        {
            // The object-level error is always null, so only the per-column indexer reports
            // problems.
            get { return null; }
        }

        /// <summary>
        /// Each case asks the current item's own indexer for a code on one property. Null or empty
        /// means valid, EVALUEREQUIRED becomes the eValueRequired message, and EOUTOFRANGE becomes
        /// eOutOfRange formatted with the item's bounds; only the five bounded properties accept
        /// it. Any other code throws ArgumentOutOfRangeException, and a column name with no case
        /// returns the empty string.
        /// </summary>
        public string this[string columnName]
        {
            get
            {
                // Empty, not null, is the no-error result returned for valid values, for a null
                // current item and for unmatched column names.
                string error = string.Empty;
                switch (columnName)
                {
                    // Checks CustomerName on CurrentCustomer; a null customer leaves the result
                    // empty.
                    case "CurrentCustomer.CustomerName":
                        if (CurrentCustomer != null)
                        {
                            // The item indexer is keyed by the bare property name, without the
                            // CurrentCustomer prefix that columnName carries.
                            string temp = CurrentCustomer["CustomerName"];
                            if ((!string.IsNullOrEmpty(temp)))
                            {
                                if (temp == "EVALUEREQUIRED")
                                {
                                    error = StringResource.GetString("eValueRequired");
                                }
                                else
                                {
                                    // An unrecognized code throws rather than showing nothing, so
                                    // any new code produced by the item needs a matching branch
                                    // here or binding validation will raise.
                                    throw new ArgumentOutOfRangeException(string.Format("Unknown error for CustomerName {0}", temp));
                                }
                            }
                        }
                        break;
                    // The CustomerTractor cases follow the same shape, each reading its own
                    // property name from CurrentCustomerTractor.
                    case "CurrentCustomerTractor.Registration":
                        if (CurrentCustomerTractor != null)
                        {
                            string temp = CurrentCustomerTractor["Registration"];
                            if ((!string.IsNullOrEmpty(temp)))
                            {
                                if (temp == "EVALUEREQUIRED")
                                {
                                    error = StringResource.GetString("eValueRequired");
                                }
                                else
                                {
                                    throw new ArgumentOutOfRangeException(string.Format("Unknown error for Registration {0}", temp));
                                }
                            }
                        }
                        break;
                    case "CurrentCustomerTractor.SerialNo":
                        if (CurrentCustomerTractor != null)
                        {
                            string temp = CurrentCustomerTractor["SerialNo"];
                            if ((!string.IsNullOrEmpty(temp)))
                            {
                                if (temp == "EVALUEREQUIRED")
                                {
                                    error = StringResource.GetString("eValueRequired");
                                }
                                else
                                {
                                    throw new ArgumentOutOfRangeException(string.Format("Unknown error for SerialNo {0}", temp));
                                }
                            }
                        }
                        break;
                    case "CurrentCustomerTractor.TractorYear":
                        if (CurrentCustomerTractor != null)
                        {
                            string temp = CurrentCustomerTractor["TractorYear"];
                            if ((!string.IsNullOrEmpty(temp)))
                            {
                                // TractorYear is one of the bounded properties, so it accepts both
                                // codes.
                                switch (temp)
                                {
                                    case "EVALUEREQUIRED":
                                        error = StringResource.GetString("eValueRequired");
                                        break;
                                    case "EOUTOFRANGE":
                                        // If TractorYear_MinValue were 1950 and
                                        // TractorYear_MaxValue 2030, the eOutOfRange format would
                                        // receive 1950 as argument 0 and 2030 as argument 1.
                                        error = string.Format(StringResource.GetString("eOutOfRange"), CurrentCustomerTractor.TractorYear_MinValue, CurrentCustomerTractor.TractorYear_MaxValue);
                                        break;
                                    default:
                                        throw new ArgumentOutOfRangeException(string.Format("Unknown error for TractorYear {0}", temp));
                                }
                            }
                        }
                        break;
                    // Make and Model share the TractorId case. All three column names read the
                    // TractorId code and report its message, so one missing tractor choice marks
                    // all three bound fields.
                    case "CurrentCustomerTractor.TractorId":
                    case "CurrentCustomerTractor.Make":
                    case "CurrentCustomerTractor.Model":
                        if (CurrentCustomerTractor != null)
                        {
                            string temp = CurrentCustomerTractor["TractorId"];
                            if ((!string.IsNullOrEmpty(temp)))
                            {
                                if (temp == "EVALUEREQUIRED")
                                {
                                    error = StringResource.GetString("eValueRequired");
                                }
                                else
                                {
                                    throw new ArgumentOutOfRangeException(string.Format("Unknown error for TractorId {0}", temp));
                                }
                            }
                        }
                        break;
                    // Same required-only check as Registration and SerialNo, on the CustomerId
                    // property.
                    case "CurrentCustomerTractor.CustomerId":
                        if (CurrentCustomerTractor != null)
                        {
                            string temp = CurrentCustomerTractor["CustomerId"];
                            if ((!string.IsNullOrEmpty(temp)))
                            {
                                if (temp == "EVALUEREQUIRED")
                                {
                                    error = StringResource.GetString("eValueRequired");
                                }
                                else
                                {
                                    throw new ArgumentOutOfRangeException(string.Format("Unknown error for CustomerId {0}", temp));
                                }
                            }
                        }
                        break;
                    // The CurrentTractor cases read each property's code from CurrentTractor. The
                    // numeric ones accept EOUTOFRANGE, while the text ones accept only
                    // EVALUEREQUIRED.
                    case "CurrentTractor.CubicCapacity":
                        if (CurrentTractor != null)
                        {
                            string temp = CurrentTractor["CubicCapacity"];
                            if ((!string.IsNullOrEmpty(temp)))
                            {
                                switch (temp)
                                {
                                    case "EVALUEREQUIRED":
                                        error = StringResource.GetString("eValueRequired");
                                        break;
                                    case "EOUTOFRANGE":
                                        // The message arguments are the tractor's cubic capacity
                                        // minimum and maximum, in that order.
                                        error = string.Format(StringResource.GetString("eOutOfRange"), CurrentTractor.CubicCapacity_MinValue, CurrentTractor.CubicCapcity_MaxValue);
                                        break;
                                    default:
                                        throw new ArgumentOutOfRangeException(string.Format("Unknown error for CubicCapcity {0}", temp));
                                }
                            }
                        }
                        break;
                    case "CurrentTractor.EngineCylinders":
                        if (CurrentTractor != null)
                        {
                            string temp = CurrentTractor["EngineCylinders"];
                            if ((!string.IsNullOrEmpty(temp)))
                            {
                                switch (temp)
                                {
                                    case "EVALUEREQUIRED":
                                        error = StringResource.GetString("eValueRequired");
                                        break;
                                    case "EOUTOFRANGE":
                                        // Cylinder bounds are passed as minimum then maximum, as
                                        // for every range message.
                                        error = string.Format(StringResource.GetString("eOutOfRange"), CurrentTractor.EngineCylinders_MinValue, CurrentTractor.EngineCylinders_MaxValue);
                                        break;
                                    default:
                                        throw new ArgumentOutOfRangeException(string.Format("Unknown error for EngineCylinders {0}", temp));
                                }
                            }
                        }
                        break;
                    case "CurrentTractor.EngineRatedSpeedRpm":
                        if (CurrentTractor != null)
                        {
                            string temp = CurrentTractor["EngineRatedSpeedRpm"];
                            if ((!string.IsNullOrEmpty(temp)))
                            {
                                switch (temp)
                                {
                                    case "EVALUEREQUIRED":
                                        error = StringResource.GetString("eValueRequired");
                                        break;
                                    case "EOUTOFRANGE":
                                        // Engine speed bounds come from the current tractor, so
                                        // the message reflects that instance's limits.
                                        error = string.Format(StringResource.GetString("eOutOfRange"), CurrentTractor.EngineRatedSpeedRpm_MinValue, CurrentTractor.EngineRatedSpeedRpm_MaxValue);
                                        break;
                                    default:
                                        throw new ArgumentOutOfRangeException(string.Format("Unknown error for EngineRatedSpeedRpm {0}", temp));
                                }
                            }
                        }
                        break;
                    // EngineType, Make, Model and Notes have only the required check, so any other
                    // code from them throws.
                    case "CurrentTractor.EngineType":
                        if (CurrentTractor != null)
                        {
                            string temp = CurrentTractor["EngineType"];
                            if ((!string.IsNullOrEmpty(temp)))
                            {
                                if (temp == "EVALUEREQUIRED")
                                {
                                    error = StringResource.GetString("eValueRequired");
                                }
                                else
                                {
                                    throw new ArgumentOutOfRangeException(string.Format("Unknown error for EngineType {0}", temp));
                                }
                            }
                        }
                        break;
                    case "CurrentTractor.Make":
                        if (CurrentTractor != null)
                        {
                            string temp = CurrentTractor["Make"];
                            if ((!string.IsNullOrEmpty(temp)))
                            {
                                if (temp == "EVALUEREQUIRED")
                                {
                                    error = StringResource.GetString("eValueRequired");
                                }
                                else
                                {
                                    throw new ArgumentOutOfRangeException(string.Format("Unknown error for Make {0}", temp));
                                }
                            }
                        }
                        break;
                    case "CurrentTractor.Model":
                        if (CurrentTractor != null)
                        {
                            string temp = CurrentTractor["Model"];
                            if ((!string.IsNullOrEmpty(temp)))
                            {
                                if (temp == "EVALUEREQUIRED")
                                {
                                    error = StringResource.GetString("eValueRequired");
                                }
                                else
                                {
                                    throw new ArgumentOutOfRangeException(string.Format("Unknown error for Model {0}", temp));
                                }
                            }
                        }
                        break;
                    case "CurrentTractor.Notes":
                        if (CurrentTractor != null)
                        {
                            string temp = CurrentTractor["Notes"];
                            if ((!string.IsNullOrEmpty(temp)))
                            {
                                if (temp == "EVALUEREQUIRED")
                                {
                                    error = StringResource.GetString("eValueRequired");
                                }
                                else
                                {
                                    throw new ArgumentOutOfRangeException(string.Format("Unknown error for Notes {0}", temp));
                                }
                            }
                        }
                        break;
                    // PTO speed follows the same range pattern as engine speed, with its own pair
                    // of bounds.
                    case "CurrentTractor.PTORatedSpeedRpm":
                        if (CurrentTractor != null)
                        {
                            string temp = CurrentTractor["PTORatedSpeedRpm"];
                            if ((!string.IsNullOrEmpty(temp)))
                            {
                                switch (temp)
                                {
                                    case "EVALUEREQUIRED":
                                        error = StringResource.GetString("eValueRequired");
                                        break;
                                    case "EOUTOFRANGE":
                                        error = string.Format(StringResource.GetString("eOutOfRange"), CurrentTractor.PTORatedSpeedRpm_MinValue, CurrentTractor.PTORatedSpeedRpm_MaxValue);
                                        break;
                                    default:
                                        throw new ArgumentOutOfRangeException(string.Format("Unknown error for PTORatedSpeedRpm {0}", temp));
                                }
                            }
                        }
                        break;
                }
                // Only one case runs per call, so the result carries at most one message.
                return error;
            }
        }
        /// <summary>
        /// The only difference between a read through a getter and an invalidation is the true flag
        /// passed to Load.
        /// </summary>
        public void InvalidateCustomerTractorsCache()
        {
            _customerTractorCollection.Load(true);
        }
        public void InvalidateCustomersCache()
        {
            _customerCollection.Load(true);
        }
        public void InvalidateTractorsCache()
        {
            _tractorCollection.Load(true);
        }
        public void InvalidateManufacturersCache()
        {
            _manufacturerCollection.Load(true);
        }
        /// <summary>
        /// Calls Load(true) on all four collections in a fixed order, manufacturers first and
        /// customer-tractors last.
        /// </summary>
        public void InvalidateCaches()
        {
            InvalidateManufacturersCache();
            InvalidateTractorsCache();
            InvalidateCustomersCache();
            InvalidateCustomerTractorsCache();
        }
    }
}
