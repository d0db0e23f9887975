/*
 * Carries one customer's name, contact details, address and update time as plain settable
 * properties, each backed by its own private field. No member checks or transforms anything, so
 * whatever a caller assigns, including null or an empty string, is returned unchanged, and a newly
 * constructed instance reports null for every property.
 */
using System;

// ReSharper disable once CheckNamespace
namespace DynaTest.DataAccessObjects
{
    public class CustomerDao
    {
        /// <summary>
        /// Nullable, so an instance that has not been given an identifier reads null rather than 0;
        /// callers must test HasValue before reading .Value, which throws when the value is null.
        /// </summary>
        private int? _customerId;
        private string _customerName;
        private string _contactName;
        private string _address;
        private string _postCode;
        private string _contactTelephoneNo;
        private string _contactMobileNo;
        private string _contactFaxNo;
        private string _contactEmail;
        /// <summary>
        /// DateTime? keeps whatever Kind the caller supplies; nothing here converts between local
        /// and UTC time.
        /// </summary>
        private DateTime? _updatedAt;

        public int? CustomerId
        {
            get { return _customerId; }
            set { _customerId = value; }
        }

        public string CustomerName
        {
            get { return _customerName; }
            set { _customerName = value; }
        }

        public string ContactName
        {
            get { return _contactName; }
            set { _contactName = value; }
        }

        public string Address
        {
            get { return _address; }
            set { _address = value; }
        }

        public string PostCode
        {
            get { return _postCode; }
            set { _postCode = value; }
        }

        public string ContactTelephoneNo
        {
            get { return _contactTelephoneNo; }
            set { _contactTelephoneNo = value; }
        }

        public string ContactMobileNo
        {
            get { return _contactMobileNo; }
            set { _contactMobileNo = value; }
        }

        public string ContactFaxNo
        {
            get { return _contactFaxNo; }
            set { _contactFaxNo = value; }
        }

        public string ContactEmail
        {
            get { return _contactEmail; }
            set { _contactEmail = value; }
        }

        public DateTime? UpdatedAt
        {
            get { return _updatedAt; }
            set { _updatedAt = value; }
        }
    }
}
