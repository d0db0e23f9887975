/*
 * Links a customer to a tractor through CustomerId and TractorId, which share names and types with
 * the identifiers in CustomerDao and TractorDao, and adds registration, serial number, year and
 * update time. The properties only store values; nothing checks that the two identifiers match any
 * existing object.
 */
using System;

// ReSharper disable once CheckNamespace
namespace DynaTest.DataAccessObjects
{
    public class CustomerTractorDao
    {
        private int? _custTractorId;
        private int? _tractorId;
        private int? _customerId;
        private string _registration;
        private string _serialNo;
        /// <summary>
        /// Stored as a whole number with no range check, so a year of 0 or a negative value is kept
        /// as given.
        /// </summary>
        private int? _tractorYear;
        private DateTime? _updatedAt;

        public int? CustTractorId
        {
            get { return _custTractorId; }
            set { _custTractorId = value; }
        }

        public int? TractorId
        {
            get { return _tractorId; }
            set { _tractorId = value; }
        }

        public int? CustomerId
        {
            get { return _customerId; }
            set { _customerId = value; }
        }

        public string Registration
        {
            get { return _registration; }
            set { _registration = value; }
        }

        public string SerialNo
        {
            get { return _serialNo; }
            set { _serialNo = value; }
        }

        public int? TractorYear
        {
            get { return _tractorYear; }
            set { _tractorYear = value; }
        }

        public DateTime? UpdatedAt
        {
            get { return _updatedAt; }
            set { _updatedAt = value; }
        }
    }
}
