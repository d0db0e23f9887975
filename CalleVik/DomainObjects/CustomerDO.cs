/*
 * Holds one customer record as a bindable object that reports a required-name validation error,
 * raises PropertyChanged for each real value change and tracks unsaved changes through HasChanges.
 * Each property setter compares, stores, sets HasChanges and notifies, so every other member
 * reuses the setters rather than writing fields directly. BeginEdit snapshots all ten values into
 * the *Old fields, CancelEdit writes them back through the setters and then restores the earlier
 * HasChanges, and EndEdit keeps the current values. Both loading constructors copy values in and
 * then call AcknowledgeChanges, so a freshly built object starts clean. Update batches its
 * notifications by suspending them, assigning, then replaying the queued property names.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using DynaTest.DataAccessObjects;

namespace CalleVik.DomainObjects
{	
	public class CustomerDO : IDataErrorInfo, INotifyPropertyChanged, IEditableObject
    {	
		
	    #region Fields
        /// <summary>
        /// While true, OnPropertyChanged queues property names in _suspendedPropertyChangedEvents
        /// instead of raising them; the flag and the list are only read or written under
        /// _suspendPropertyChangedLock.
        /// </summary>
        bool _suspendPropertyChanged;
        object _suspendPropertyChangedLock = new object();
        /// <summary>
        /// The list is swapped for a fresh one, not cleared, by endSuspendPropertyChangedEvents, so
        /// the old instance can be replayed outside the lock.
        /// </summary>
        List<string> _suspendedPropertyChangedEvents = new List<string>();
        	
        int? _customerId;
		/// <summary>
		/// The *Old fields hold the snapshot taken by the first BeginEdit of an edit and are read
		/// only by CancelEdit.
		/// </summary>
		int? _customerIdOld;
		
        string _customerName;
        string _customerNameOld;

        string _contactName;
        string _contactNameOld;

        string _address;
        string _addressOld;

        string _postCode;
        string _postCodeOld;

        string _contactTelephoneNo;
        string _contactTelephoneNoOld;

        string _contactMobileNo;
        string _contactMobileNoOld;

        string _contactFaxNo;
        string _contactFaxNoOld;

        string _contactEmail;
        string _contactEmailOld;

        DateTime? _updatedAt;
        DateTime? _updatedAtOld;
		
        /// <summary>
        /// Set true by any setter that actually changes a value, and set false only by
        /// AcknowledgeChanges or by CancelEdit restoring a false snapshot.
        /// </summary>
        bool _hasChanges;
		bool _isEditing;
		/// <summary>
		/// Lets CancelEdit undo the HasChanges = true that its own restoring setter calls would
		/// otherwise leave behind.
		/// </summary>
		bool _hasChangesBeforeEdit;
		
		public const string EVALUEREQUIRED = "EVALUEREQUIRED";
		#endregion //Fields

		
		#region Constructors
		public CustomerDO()
		{
			// Every field starts null and HasChanges false, so the indexer reports CustomerName as
			// missing until it is set.
			;
		}
		#endregion

        #region IDataErrorInfo Members

        public string Error
        {
            // Null means no error for the object as a whole; only per-column errors are reported.
            get { return null;}
        }

        public string this[string columnName]
        {
            get 
            {
                // An empty string means no error; any column other than CustomerName always gets
                // it.
                string result = string.Empty;
                // Null and "" both count as missing, so CustomerName = "" still returns
                // EVALUEREQUIRED.
                if ((columnName == "CustomerName") && (string.IsNullOrEmpty(this.CustomerName)))
                    result = CustomerDO.EVALUEREQUIRED;
				return result;
            }
        }
        #endregion


        #region INotifyPropertyChanged
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Disables raising of PropertyChanged events.
        /// Call EndSuspendPropertyChangedEvents to raise the events.
        /// All PropertyChanged events will all suppressed during the
        /// suspended period.
        /// </summary>
        private void beginSuspendPropertyChangedEvents()
        {
            lock (_suspendPropertyChangedLock)
            {
                _suspendPropertyChanged = true;
            }
        }

        /// <summary>
        /// Re-enables raising of PropertyChanged events.
        /// If SuspendPropertyChangedEvents was called previously,
        /// then a PropertyChanged event will be raised for each 
        /// suspended property name.
        /// </summary>
        private void endSuspendPropertyChangedEvents()
        {
            List<string> suspendedEvents = null;

            // Swap out the suspended list of events with a new empty list.
            // We'll publish the old list.
            List<string> newEvents = new List<string>();
            // Clearing the flag and taking the queue in one locked step means a name queued by
            // another thread lands either in the replayed list or is raised directly, never lost
            // between them.
            lock (_suspendPropertyChangedLock)
            {
                _suspendPropertyChanged = false;
                suspendedEvents = _suspendedPropertyChangedEvents;
                _suspendedPropertyChangedEvents = newEvents;
            }
                
            // Publish the suspended events.
            foreach (var eventName in suspendedEvents)
            {
                // Runs without holding the lock; since suspension is already off, a handler that
                // sets a property here gets its event raised at once rather than queued.
                this.OnPropertyChanged(eventName);
            }
        }
        #endregion //INotifyPropertyChanged


		#region Properties		


        public int? CustomerId 
        { 
            get { return _customerId; }
            set 
            {
                // String != compares by value, so assigning an equal string is a no-op, but null
                // and "" differ: CustomerName going from null to "" marks HasChanges and raises an
                // event.
                if (_customerId != value)
                {
                    _customerId = value;
                    HasChanges = true;
                    OnPropertyChanged("CustomerId");
                }
            }
        }

        public string CustomerName 
        { 
            get { return _customerName; }
            set 
            {
                if (_customerName != value)
                {
                    _customerName = value;
                    HasChanges = true;
                    OnPropertyChanged("CustomerName");
                }
            }
        }

        public string ContactName 
        { 
            get { return _contactName; }
            set 
            {
                if (_contactName != value)
                {
                    _contactName = value;
                    HasChanges = true;
                    OnPropertyChanged("ContactName");
                }
            }
        }

        public string Address 
        { 
            get { return _address; }
            set 
            {
                if (_address != value)
                {
                    _address = value;
                    HasChanges = true;
                    OnPropertyChanged("Address");
                }
            }
        }

        public string PostCode 
        { 
            get { return _postCode; }
            set 
            {
                if (_postCode != value)
                {
                    _postCode = value;
                    HasChanges = true;
                    OnPropertyChanged("PostCode");
                }
            }
        }

        public string ContactTelephoneNo 
        { 
            get { return _contactTelephoneNo; }
            set 
            {
                if (_contactTelephoneNo != value)
                {
                    _contactTelephoneNo = value;
                    HasChanges = true;
                    OnPropertyChanged("ContactTelephoneNo");
                }
            }
        }

        public string ContactMobileNo 
        { 
            get { return _contactMobileNo; }
            set 
            {
                if (_contactMobileNo != value)
                {
                    _contactMobileNo = value;
                    HasChanges = true;
                    OnPropertyChanged("ContactMobileNo");
                }
            }
        }

        public string ContactFaxNo 
        { 
            get { return _contactFaxNo; }
            set 
            {
                if (_contactFaxNo != value)
                {
                    _contactFaxNo = value;
                    HasChanges = true;
                    OnPropertyChanged("ContactFaxNo");
                }
            }
        }

        public string ContactEmail 
        { 
            get { return _contactEmail; }
            set 
            {
                if (_contactEmail != value)
                {
                    _contactEmail = value;
                    HasChanges = true;
                    OnPropertyChanged("ContactEmail");
                }
            }
        }

        public DateTime? UpdatedAt 
        { 
            get { return _updatedAt; }
            set 
            {
                if (_updatedAt != value)
                {
                    _updatedAt = value;
                    HasChanges = true;
                    OnPropertyChanged("UpdatedAt");
                }
            }
        }
        
		private void OnPropertyChanged(string propertyName)
        {
            // If suspended, just record the propertyName of each event to
            // raise later when they are un-suspended.
            bool raiseEvents = true;
            // Decides under the lock but raises after it, so subscriber code never runs while the
            // lock is held.
            lock (_suspendPropertyChangedLock)
            {
                if (_suspendPropertyChanged)
                {
                    raiseEvents = false;
                    _suspendedPropertyChangedEvents.Add(propertyName);
                }
            }

            // Raise the events
            if (raiseEvents && this.PropertyChanged != null)
            {
                this.PropertyChanged (this, new PropertyChangedEventArgs (propertyName));
            }
        }
		#endregion //Properties

	    #region ChangeTracking
        public bool HasChanges
        {
            get { return _hasChanges; }
            // Private so only setters, AcknowledgeChanges and CancelEdit can change the flag.
            private set { _hasChanges = value; }
        }

        /// <summary>
        /// Sets the IsChanged flag to false and returns its old value.  This
        /// will typically be called after this object has been saved.
        /// </summary>
        public bool AcknowledgeChanges()
        {
            // After one changing setter, the first call returns true and clears the flag; a second
            // call returns false.
            bool oldValue = this.HasChanges;
            this.HasChanges = false;
            return oldValue;
        }

        #endregion //ChangeTracking

	    #region IEditableObject
        public void BeginEdit()
        {
            // A nested BeginEdit keeps the first snapshot, so CancelEdit returns to the state
            // before the outermost edit began.
            if (!_isEditing)
            {
                _hasChangesBeforeEdit = this.HasChanges;
				_customerIdOld = this.CustomerId;
                _customerNameOld = this.CustomerName;
                _contactNameOld = this.ContactName;
                _addressOld = this.Address;
                _postCodeOld = this.PostCode;
                _contactTelephoneNoOld = this.ContactTelephoneNo;
                _contactMobileNoOld = this.ContactMobileNo;
                _contactFaxNoOld = this.ContactFaxNo;
                _contactEmailOld = this.ContactEmail;
                _updatedAtOld = this.UpdatedAt;
            }

            _isEditing = true;
        }

        public void CancelEdit()
        {
            if (_isEditing)
            {
                
				// Restoring through the setters raises PropertyChanged for every value that
				// changed during the edit; unchanged ones stay silent.
				this.CustomerId = _customerIdOld;
                this.CustomerName = _customerNameOld;
                this.ContactName = _contactNameOld;
                this.Address = _addressOld;
                this.PostCode = _postCodeOld;
                this.ContactTelephoneNo = _contactTelephoneNoOld;
                this.ContactMobileNo = _contactMobileNoOld;
                this.ContactFaxNo = _contactFaxNoOld;
                this.ContactEmail = _contactEmailOld;
                this.UpdatedAt = _updatedAtOld;
                // Must come after the restoring assignments, because each changing setter has just
                // forced HasChanges to true.
                this.HasChanges = _hasChangesBeforeEdit;
            }
            // Without a prior BeginEdit nothing is restored; the call only clears the flag.
            _isEditing = false;
        }

        public void EndEdit()
        {
            // Keeps the edited values and leaves HasChanges as the setters left it; the snapshot
            // is simply ignored from now on.
            _isEditing = false;
        }
        #endregion //IEditableObject

	    #region Initiaization
        public CustomerDO(CustomerDao dao)
        {
			// No handler can be attached yet, so these setter events reach nobody; HasChanges is
			// cleared at the end.
			this.CustomerId = dao.CustomerId;
            this.CustomerName = dao.CustomerName;
            this.ContactName = dao.ContactName;
            this.Address = dao.Address;
            this.PostCode = dao.PostCode;
            this.ContactTelephoneNo = dao.ContactTelephoneNo;
            this.ContactMobileNo = dao.ContactMobileNo;
            this.ContactFaxNo = dao.ContactFaxNo;
            this.ContactEmail = dao.ContactEmail;
            this.UpdatedAt = dao.UpdatedAt;
            this.AcknowledgeChanges();
        }

        /// <summary>
        /// Same loading path as the CustomerDao constructor, taking the ten values as arguments.
        /// </summary>
        public CustomerDO(int? customerId, string customerName, string contactName, string address, string postCode, string contactTelephoneNo, string contactMobileNo, string contactFaxNo, string contactEmail, DateTime? updatedAt)
        {
			this.CustomerId = customerId;
            this.CustomerName = customerName;
            this.ContactName = contactName;
            this.Address = address;
            this.PostCode = postCode;
            this.ContactTelephoneNo = contactTelephoneNo;
            this.ContactMobileNo = contactMobileNo;
            this.ContactFaxNo = contactFaxNo;
            this.ContactEmail = contactEmail;
            this.UpdatedAt = updatedAt;
            // Values passed in count as the saved state, so the new object reports no changes.
            this.AcknowledgeChanges();
        }
        #endregion

	    #region Conversions
        public void Update(CustomerDao dao)
        {
            //Disable notification
            beginSuspendPropertyChangedEvents();
            
			// Each assignment that changes a value queues its name once; HasChanges is not cleared
			// here, so differing incoming values leave the object marked as changed.
			this.CustomerId = dao.CustomerId;
            this.CustomerName = dao.CustomerName;
            this.ContactName = dao.ContactName;
            this.Address = dao.Address;
            this.PostCode = dao.PostCode;
            this.ContactTelephoneNo = dao.ContactTelephoneNo;
            this.ContactMobileNo = dao.ContactMobileNo;
            this.ContactFaxNo = dao.ContactFaxNo;
            this.ContactEmail = dao.ContactEmail;
            this.UpdatedAt = dao.UpdatedAt;

            //Re-enable notification
            endSuspendPropertyChangedEvents();
        }

        public CustomerDao ToDao()
        {
            // Copies all ten current values into a new CustomerDao without touching HasChanges;
            // AcknowledgeChanges is a separate call.
            CustomerDao dao = new CustomerDao();
			
			dao.CustomerId = this.CustomerId;
            dao.CustomerName = this.CustomerName;
            dao.ContactName = this.ContactName;
            dao.Address = this.Address;
            dao.PostCode = this.PostCode;
            dao.ContactTelephoneNo = this.ContactTelephoneNo;
            dao.ContactMobileNo = this.ContactMobileNo;
            dao.ContactFaxNo = this.ContactFaxNo;
            dao.ContactEmail = this.ContactEmail;
            dao.UpdatedAt = this.UpdatedAt;
            return dao;
        }
        #endregion
    }
	
}
