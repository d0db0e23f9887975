using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel; // contains INotifyPropertyChanged interface.

using DynaTest.DataAccessObjects;


namespace CalleVik.DomainObjects
{
    #region DOMAIN OBJECT class

    /// <summary>
    /// The Domain Object helps to abstract the data from the presentation layer.
    /// </summary>
    public class CustomerTractorDO : IDataErrorInfo, INotifyPropertyChanged, IEditableObject
    {
        // Store now our Collections as a static property of the domain object.
        // I decided to use a BindingList vs an ObservableCollection, see here
        //      http://msdn.microsoft.com/en-us/library/ms132397(v=vs.90).aspx
        private static BindingList<CustomerDO> _customerCollection;
        private static BindingList<TractorDO> _tractorCollection;
        /// <summary>
        /// Both lists are static, so every instance shares them. The CustomerId and TractorId
        /// lookups query them, so they must be assigned before any id is set on an instance; a LINQ
        /// query over a null list throws.
        /// </summary>
        public static BindingList<CustomerDO> CustomerCollection
        {
            get { return _customerCollection; }
            set { _customerCollection = value; }
        }
        public static BindingList<TractorDO> TractorCollection
        {
            get { return _tractorCollection; }
            set { _tractorCollection = value; }
        }

        // helper variables to hold references to the corresponding objects.
        CustomerDO _customer;
        TractorDO _tractor;

        #region MINIMIZE EVENT FIRING DURING LARGE CHANGES

        /// <summary>
        /// A CustomerTractorDO will contain many properties. It can be useful to then be able to 
        /// update all of the properties without firing off the property changed events each 
        /// time - we can now provide a single point at which the interface is updated.
        /// </summary>
        bool _suspendPropertyChanged;

        // an ojbect that we can lock when we are deciding to suspend or resume event 
        // notification.
        object _suspendPropertyChangedLock = new object();

        // a list of event names that we buffer when we are suspending property events.
        List<string> _suspendedPropertyChangedEvents = new List<string>();

        /// <summary>
        /// This only raises the flag, and calls do not nest: one endSuspendPropertyChangedEvents
        /// releases the queue no matter how many begin calls came before it.
        /// </summary>
        private void beginSuspendPropertyChangedEvents()
        {
            lock (_suspendPropertyChangedLock)
            {
                _suspendPropertyChanged = true;
            }
        }

        private void endSuspendPropertyChangedEvents()
        {
            // allow local variables to store the print events that we've been suspending.
            List<string> local = null;
            List<string> newList = new List<string>();

            // The flag is cleared and the queue swapped in the same lock. Any event raised during
            // the replay below is then sent straight away and never lands in the list being
            // replayed.
            lock (_suspendPropertyChangedLock)
            {
                _suspendPropertyChanged = false;

                // reestbalish the event queue that we can now write to.
                local = _suspendedPropertyChangedEvents;
                _suspendedPropertyChangedEvents = newList;
            }

            // now just drop through to declare that each suspended event has changed, this
            // behaviour won't be recursive.
            foreach (string propertyName in local)
            {
                // The flag is already cleared, so each name goes straight out. Handlers that
                // change further properties raise their own events at once instead of queueing
                // them.
                OnPropertyChanged(propertyName);
            }
        }

        #endregion

        // DataAccessObject Equivalents

        private int? _custTractorId;
        public int? CustTractorId
        {
            get { return _custTractorId; }
            set
            {
                // If the value is unchanged, no event is raised and HasChanges stays as it was.
                // Assigning a field its current value is therefore not recorded as an edit.
                if (_custTractorId != value)
                {
                    _custTractorId = value;
                    // HasChanges is set before the event, so handlers already see the object as
                    // changed.
                    this.HasChanges = true;

                    OnPropertyChanged("CustTractorId");
                }
            }
        }

        /// <summary>
        /// Each ...Old field holds the value captured by BeginEdit and is read back only by
        /// CancelEdit.
        /// </summary>
        private int? _custTractorIdOld;
        private int? _tractorId;
        public int? TractorId
        {
            get { return _tractorId; }
            set
            {
                if (_tractorId != value)
                {
                    _tractorId = value;
                    this.HasChanges = true;

                    OnPropertyChanged("TractorId");
                }
            }
        }

        private int? _tractorIdOld;
        private int? _customerId;
        public int? CustomerId
        {
            get { return _customerId; }
            set
            {
                if (_customerId != value)
                {
                    _customerId = value;
                    this.HasChanges = true;

                    OnPropertyChanged("CustomerId");
                }
            }
        }

        private int? _customerIdOld;
        private string _registration;
        public string Registration
        {
            get { return _registration; }
            set
            {
                if (_registration != value)
                {
                    _registration = value;
                    this.HasChanges = true;
                    OnPropertyChanged("Registration");
                }
            }
        }

        private string _registrationOld;
        private string _serialNo;
        public string SerialNo
        {
            get { return _serialNo; }
            set
            {
                if (_serialNo != value)
                {
                    _serialNo = value;
                    this.HasChanges = true;
                    OnPropertyChanged("SerialNo");
                }
            }
        }

        private string _serialNoOld;
        private int? _tractorYear;
        public int? TractorYear
        {
            get { return _tractorYear; }
            set
            {
                if (_tractorYear != value)
                {
                    _tractorYear = value;
                    this.HasChanges = true;
                    OnPropertyChanged("TractorYear");
                }
            }
        }

        private int? _tractorYearOld;
        private DateTime? _updatedAt;
        public DateTime? UpdatedAt
        {
            get { return _updatedAt; }
            set
            {
                if (_updatedAt != value)
                {
                    _updatedAt = value;
                    this.HasChanges = true;
                    OnPropertyChanged("UpdatedAt");
                }
            }
        }

        private DateTime? _updatedAtOld;
        private string _customerName;
        public string CustomerName
        {
            get { return _customerName; }
            set
            {
                if (_customerName != value)
                {
                    _customerName = value;
                    this.HasChanges = true;
                    OnPropertyChanged("CustomerName");
                }
            }
        }

        private string _customerNameOld;
        private string _contactName;
        public string ContactName
        {
            get { return _contactName; }
            set
            {
                if (_contactName != value)
                {
                    _contactName = value;
                    this.HasChanges = true;
                    OnPropertyChanged("ContactName");
                }
            }
        }

        private string _contactNameOld;
        private string _address;
        public string Address
        {
            get { return _address; }
            set
            {
                if (_address != value)
                {
                    _address = value;
                    this.HasChanges = true;
                    OnPropertyChanged("Address");
                }
            }
        }

        private string _addressOld;
        private string _postCode;
        public string PostCode
        {
            get { return _postCode; }
            set
            {
                if (_postCode != value)
                {
                    _postCode = value;
                    this.HasChanges = true;
                    OnPropertyChanged("PostCode");
                }
            }
        }

        private string _postCodeOld;
        private string _contactTelephoneNo;
        public string ContactTelephoneNo
        {
            get { return _contactTelephoneNo; }
            set
            {
                if (_contactTelephoneNo != value)
                {
                    _contactTelephoneNo = value;
                    this.HasChanges = true;
                    OnPropertyChanged("ContactTelephoneNo");
                }
            }
        }

        private string _contactTelephoneNoOld;
        private string _contactMobileNo;
        public string ContactMobileNo
        {
            get { return _contactMobileNo; }
            set
            {
                if (_contactMobileNo != value)
                {
                    _contactMobileNo = value;
                    this.HasChanges = true;
                    OnPropertyChanged("ContactMobileNo");
                }
            }
        }

        private string _contactMobileNoOld;
        private string _contactFaxNo;
        public string ContactFaxNo
        {
            get { return _contactFaxNo; }
            set
            {
                if (_contactFaxNo != value)
                {
                    _contactFaxNo = value;
                    this.HasChanges = true;
                    OnPropertyChanged("ContactFaxNo");
                }
            }
        }

        private string _contactFaxNoOld;
        private string _contactEmail;
        public string ContactEmail
        {
            get { return _contactEmail; }
            set
            {
                if (_contactEmail != value)
                {
                    _contactEmail = value;
                    this.HasChanges = true;
                    OnPropertyChanged("ContactEmail");
                }
            }
        }

        private string _contactEmailOld;
        private string _make;
        public string Make
        {
            get { return _make; }
            set
            {
                if (_make != value)
                {
                    _make = value;
                    this.HasChanges = true;
                    OnPropertyChanged("Make");
                }
            }
        }
        private string _makeOld;
        private string _model;
        public string Model
        {
            get { return _model; }
            set
            {
                if (_model != value)
                {
                    _model = value;
                    this.HasChanges = true;
                    OnPropertyChanged("Model");
                }
            }
        }

        private string _modelOld;
        private int? _engineRatedSpeedRpm;
        public int? EngineRatedSpeedRpm
        {
            get { return _engineRatedSpeedRpm; }
            set
            {
                if (_engineRatedSpeedRpm != value)
                {
                    _engineRatedSpeedRpm = value;
                    this.HasChanges = true;
                    OnPropertyChanged("EngineRatedSpeedRpm");
                }
            }
        }

        private int? _engineRatedSpeedRpmOld;
        private int? _pTORatedSpeedRpm;
        public int? PTORatedSpeedRpm
        {
            get { return _pTORatedSpeedRpm; }
            set
            {
                if (_pTORatedSpeedRpm != value)
                {
                    _pTORatedSpeedRpm = value;
                    this.HasChanges = true;
                    OnPropertyChanged("PTORatedSpeedRpm");
                }
            }
        }

        private int? _pTORatedSpeedRpmOld;
        private string _engineType;
        public string EngineType
        {
            get { return _engineType; }
            set
            {
                if (_engineType != value)
                {
                    _engineType = value;
                    this.HasChanges = true;
                    OnPropertyChanged("EngineType");
                }
            }
        }

        private string _engineTypeOld;
        private int? _engineCylinders;
        public int? EngineCylinders
        {
            get { return _engineCylinders; }
            set
            {
                if (_engineCylinders != value)
                {
                    _engineCylinders = value;
                    this.HasChanges = true;
                    OnPropertyChanged("EngineCylinders");
                }
            }
        }

        private int? _engineCylindersOld;
        private int? _cubicCapacity;
        public int? CubicCapacity
        {
            get { return _cubicCapacity; }
            set
            {
                if (_cubicCapacity != value)
                {
                    _cubicCapacity = value;
                    this.HasChanges = true;
                    OnPropertyChanged("CubicCapacity");
                }
            }
        }

        private int? _cubicCapacityOld;
        private int? _enginePTOLossPP10k;
        public int? EnginePTOLossPP10k
        {
            get { return _enginePTOLossPP10k; }
            set
            {
                if (_enginePTOLossPP10k != value)
                {
                    _enginePTOLossPP10k = value;
                    this.HasChanges = true;
                    OnPropertyChanged("EnginePTOLossPP10k");
                }
            }
        }

        private int? _enginePTOLossPP10kOld;
        private string _notes;
        public string Notes
        {
            get { return _notes; }
            set
            {
                if (_notes != value)
                {
                    _notes = value;
                    this.HasChanges = true;
                    OnPropertyChanged("Notes");
                }
            }
        }
        private string _notesOld;

        // Need a link to the corresponding Customer and Tractor, using a private backing variable
        // as we'll need to subscribe to property changed events

        CustomerDO Customer
        {
            get
            {
                return _customer;
            }

            set
            {
                if (_customer != value)
                {
                    // The old handler must be removed. Otherwise the previous customer would keep
                    // copying its values into this object after a new one is assigned.
                    if (_customer != null)
                    {
                        // Remove any events that we previously registered for      
                        _customer.PropertyChanged -= new PropertyChangedEventHandler(_customer_PropertyChanged);
                    }

                    // In both branches the customer fields are refreshed. A null customer, for
                    // example when the id has no match, sets all of them to null.
                    if (value == null)
                    {   // clear down the customer and any fields dependant upon it
                        _customer = null;
                    }
                    else
                    {                   
                        _customer = value;
                        // Subscribe to property changed events
                        _customer.PropertyChanged += new PropertyChangedEventHandler(_customer_PropertyChanged);
                    }

                    // Update the customer fields
                    updateCustomerFields();
                }
            }
        }

        void _customer_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
           // The customer's property name is passed on, so only the field with exactly that name
           // is copied. The names in CustomerDO must stay identical to the ones tested in
           // updateCustomerFields.
           updateCustomerFields(e.PropertyName);                 
        }

        CustomerDO GetCustomer(int? customerId)
        {
            CustomerDO _tmp = null;

            if (customerId.HasValue)
            {
                // When nothing matches, the result is null and the customer fields are cleared. If
                // two entries share an id, the first in list order wins.
                _tmp = (from c in CustomerTractorDO.CustomerCollection where c.CustomerId == customerId.Value select c).FirstOrDefault();
            }
            return _tmp;
        }

        TractorDO GetTractor(int? tractorId)
        {
            TractorDO _tmp = null;

            if (tractorId.HasValue)
            {
                // This works the same way as GetCustomer. A null id skips the query and returns
                // null.
                _tmp = (from c in CustomerTractorDO.TractorCollection where c.TractorId == tractorId.Value select c).FirstOrDefault();
            }
            return _tmp;
        }

 

        TractorDO Tractor
        {
            get
            {
                return _tractor;
            }

            set
            {
                if (_tractor != value)
                {
                    // The old subscription is removed for the same reason as with Customer.
                    if (_tractor != null)
                    {
                        // Remove any events that we previously registered for      
                        _tractor.PropertyChanged -= new PropertyChangedEventHandler(_tractor_PropertyChanged);
                    }

                    if (value == null)
                    {   // clear down the Tractor and any fields dependant upon it
                        _tractor = null;
                    }
                    else
                    {
                        _tractor = value;
                        // Subscribe to property changed events
                        _tractor.PropertyChanged += new PropertyChangedEventHandler(_tractor_PropertyChanged);
                    }

                    // Update the Tractor fields
                    updateTractorFields();
                }
            }
        }

        void _tractor_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Only the tractor field whose name matches is refreshed, so TractorDO property names
            // must match those tested in updateTractorFields.
            updateTractorFields(e.PropertyName);
        }


        public int TractorYear_MinValue
        {
            get { return 1900; }
        }

        /// <summary>
        /// The upper bound follows the system clock. A year that is out of range now becomes valid
        /// once the clock reaches it.
        /// </summary>
        public int TractorYear_MaxValue
        {
            get { return System.DateTime.Now.Year; }
        }

        #region IDataErrorInfo INTERFACE INFORMATION

        /// <summary>
        /// Null means there is no error for the object as a whole. All checks are made per column
        /// in the indexer.
        /// </summary>
        public string Error
        {
            get { return null; }
        }

        // Constants to represent validation errors.
        public const string EVALUEREQUIRED = "EVALUEREQUIRED";
        public const string EOUTOFRANGE = "EOUTOFRANGE";



        /// <summary>
        /// Returns an empty string when the column is valid, and an error code constant rather than
        /// message text when it is not. Columns not listed here are always valid. Both null and
        /// empty strings fail the required checks.
        /// </summary>
        public string this[string columnName]
        {
            get
            {
                string _result = string.Empty;

                switch (columnName)
                {
                    case "Registration":
                        // Must take a value
                        if (string.IsNullOrEmpty(this.Registration))
                        {
                            _result = EVALUEREQUIRED;
                        }
                        break;

                    case "SerialNo":
                        // Must take a value
                        if (string.IsNullOrEmpty(this.SerialNo))
                        {
                            _result = EVALUEREQUIRED;
                        }
                        break;
                        
                    case "TractorYear":
                        // Must take a value
                        if (!this.TractorYear.HasValue )
                        {
                            _result = EVALUEREQUIRED;
                        }
                        else if ( (this.TractorYear < this.TractorYear_MinValue) || (this.TractorYear > this.TractorYear_MaxValue) )
                        {
                            // Both bounds are inclusive, so 1899 gives EOUTOFRANGE while 1900 and
                            // the current year pass.
                            _result = EOUTOFRANGE;
                        }
                        break;

                    case "TractorId":
                        // Must take a value
                        if (!this.TractorId.HasValue)
                        {
                            _result = EVALUEREQUIRED;
                        }
                        break;

                    case "CustomerId":
                        // Must take a value
                        if (!this.CustomerId.HasValue)
                        {
                            _result = EVALUEREQUIRED;
                        }
                        break;
                }
                return _result;
            }
        }
        #endregion

        #region INotifyPropertyChanged INTERFACE INFORMATION

        public event PropertyChangedEventHandler PropertyChanged;

        // A single point with which to execute property changed events.
        private void OnPropertyChanged(string propertyName)
        {
            // flag to decide whether to delay notification or not.
            bool notify = true;

            // lock the object so that we don't have property changed events fired when we 
            // are turning off the notification loop.
            lock (_suspendPropertyChangedLock)
            {
                // Decide whether to notify the event or delay its entry
                if (_suspendPropertyChanged)
                {
                    // While events are suspended, a name is queued once for every change. A
                    // property changed twice before the resume is therefore announced twice.
                    notify = false;
                    _suspendedPropertyChangedEvents.Add(propertyName);
                }
            }
            // The event is raised outside the lock, so handlers never run while it is held.
            if (notify && this.PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        #endregion
        #region UNDO / COMMIT functionality 
        /// <summary>
        /// Provide a public DS field confirming whether some changes occurred to several
        /// of the fields in this Data-Object.
        /// </summary>
        private bool _hasChanges;

        /// <summary>
        /// The setter is private, so only the property setters, AcknowledgeChanges and CancelEdit
        /// can change this flag.
        /// </summary>
        public bool HasChanges
        {
            private set
            {
                _hasChanges = value;
            }

            get
            {
                return _hasChanges; 
            }
        }

        /// <summary>
        /// Acknowledge the changes that occurred.
        /// </summary>
        /// <returns></returns>
        public bool AcknowledgeChanges()
        {   // return the value of _haschanges and reset it soon after
            // This reads the flag and clears it in one call. A second call with no edits in
            // between returns false.
            bool _result = this.HasChanges;
            this.HasChanges = false;
            return _result;
        }

        /// <summary>
        /// Need to record whether the object is in edit-mode
        /// </summary>
        private bool _isEditing = false;

        /// <summary>
        /// Record whether the object was edited before editing started 
        /// </summary>
        private bool _hasChangesBeforeEdit = false;
        public void BeginEdit()
        {
            // A repeated BeginEdit before EndEdit or CancelEdit keeps the first snapshot rather
            // than overwriting it with edited values.
            if (!_isEditing)
            {   // not currently editing, record the current values
                // Only the seven stored fields are captured. The customer and tractor fields
                // follow from CustomerId and TractorId when those are restored.
                _hasChangesBeforeEdit = HasChanges;
                _custTractorIdOld = this.CustTractorId;
                _tractorIdOld = this.TractorId;
                _customerIdOld = this.CustomerId;
                _registrationOld = this.Registration;
                _serialNoOld = this.SerialNo;
                _tractorYearOld = this.TractorYear;
                _updatedAtOld = this.UpdatedAt;
            }

            _isEditing = true;

        }

        public void CancelEdit()
        {
            if (_isEditing)
            {   // now we have values that can be used
                // Restoring CustomerId and TractorId fires the self-subscribed handler, which
                // reloads the dependent customer and tractor fields.
                this.CustTractorId = _custTractorIdOld;
                this.TractorId = _tractorIdOld;
                this.CustomerId = _customerIdOld;
                this.Registration = _registrationOld;
                this.SerialNo = _serialNoOld;
                this.TractorYear = _tractorYearOld;
                this.UpdatedAt = _updatedAtOld;
                this.HasChanges = _hasChangesBeforeEdit;
            }

            _isEditing = false;

        }

        /// <summary>
        /// The current values are kept. The next BeginEdit takes a fresh snapshot.
        /// </summary>
        public void EndEdit()
        {
            // just finish the basic cleanup
            _isEditing = false;
        }
        #endregion

        #region CONSTRUCTORS
        public CustomerTractorDO()
        {
            // The object listens to its own events so that any change to CustomerId or TractorId
            // looks up the matching customer or tractor.
            this.PropertyChanged += new PropertyChangedEventHandler(CustomerTractorDO_PropertyChanged);
        }

        /// <summary>
        /// Methods below help us to convert from Dao to a CustomerTractor and vice versa.
        /// Need a CTor that accepts a DAO as a parameter
        /// </summary>
        /// <param name="dao"></param>

        public CustomerTractorDO(CustomerTractorDao dao)
        {
            // The subscription must come before the assignments. Otherwise setting CustomerId and
            // TractorId here would never fill the customer and tractor fields.
            this.PropertyChanged += new PropertyChangedEventHandler(CustomerTractorDO_PropertyChanged);
            this.CustTractorId = dao.CustTractorId;
            this.TractorId = dao.TractorId;
            this.CustomerId = dao.CustomerId;
            this.Registration = dao.Registration;
            this.SerialNo = dao.SerialNo;
            this.TractorYear = dao.TractorYear;
            this.UpdatedAt = dao.UpdatedAt;

            // This clears HasChanges, which was set by the assignments above, including the
            // customer and tractor fields copied in by the lookups.
            this.AcknowledgeChanges(); // no changes yet
        }

        public CustomerTractorDO(int? custTractorId, int? tractorId, int? customerId, string registration, string serialNo, int? tractorYear, DateTime? updatedAt)
        {
            this.PropertyChanged += new PropertyChangedEventHandler(CustomerTractorDO_PropertyChanged);
            this.CustTractorId = custTractorId;
            this.TractorId = tractorId;
            this.CustomerId = customerId;
            this.Registration = registration;
            this.SerialNo = serialNo;
            this.TractorYear = tractorYear;
            this.UpdatedAt = updatedAt;

            this.AcknowledgeChanges(); // no changes yet
        }


        #endregion

        #region UPDATING
        /// <summary>
        /// A method to update all of the properties of a DO from a storage class (DAO). This will be useful if
        /// data has been edited elsewhere and the DO needs to be updated quickly. In response to such an update 
        /// there may be a need to update several of the GUI fields that are based upon this object, so this is a
        /// one-stop shop to reflect the change
        /// </summary>
        /// <param name="dao"></param>

        // this method should only be invoked by a method that knows how to update this domain object from the server.
        public void Update(CustomerTractorDao dao)
        {   // switch off the property changed event notification from ths blob of updates.
            // With events suspended, the CustomerId and TractorId handlers do not run until the
            // resume. The lookups therefore happen after all seven fields hold the new values.
            // HasChanges is left set if any value differed.
            this.beginSuspendPropertyChangedEvents();

            this.CustTractorId = dao.CustTractorId;
            this.TractorId = dao.TractorId;
            this.CustomerId = dao.CustomerId;
            this.Registration = dao.Registration;
            this.SerialNo = dao.SerialNo;
            this.TractorYear = dao.TractorYear;
            this.UpdatedAt = dao.UpdatedAt;

            // let events go out that were queued since the first member if fields were updated.
            this.endSuspendPropertyChangedEvents();
        }

        #endregion

        /// <summary>
        /// Define the reverse operation
        /// </summary>
        /// <returns></returns>
        public CustomerTractorDao ToDao()
        {
            // Only the stored fields are copied. The customer and tractor details are not part of
            // the record and are rebuilt from the ids on load.
            CustomerTractorDao _customerTractorDao = new CustomerTractorDao();

            _customerTractorDao.CustTractorId = this.CustTractorId;
            _customerTractorDao.TractorId = this.TractorId;
            _customerTractorDao.CustomerId = this.CustomerId;
            _customerTractorDao.Registration = this.Registration;
            _customerTractorDao.SerialNo = this.SerialNo;
            _customerTractorDao.TractorYear = this.TractorYear;
            _customerTractorDao.UpdatedAt = this.UpdatedAt;

            return _customerTractorDao;
        }

        private void CustomerTractorDO_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Only the two id properties trigger a lookup. Changes to the copied fields come back
            // through here as well but are ignored.
            if (e.PropertyName == "CustomerId")
            {   // Must update the customer fields
                this.Customer = GetCustomer(this.CustomerId);

            } else if (e.PropertyName == "TractorId")
            { // Must update the tractor too
                this.Tractor = GetTractor(this.TractorId);
            }
        }

        /// <summary>
        /// Define methods to update certain fields when others are changed - avoids the need for multiple text boxes
        /// to display the same textual information
        /// </summary>
        /// <param name="propertyName"></param>
        private void updateCustomerFields(string propertyName = null)
        {   // store the customer fields that are not mapped to the UI's LoadedDataGridTextColumns
            // A null name refreshes every customer field. Any other name refreshes at most the one
            // field it matches, and unknown names change nothing.
            if (propertyName == null || propertyName == "CustomerName")
            {
                // Copying a field through its public setter marks HasChanges and raises its own
                // event, like any other edit.
                this.CustomerName = (this.Customer == null) ? null : this.Customer.CustomerName;
            }

            if (propertyName == null || propertyName == "ContactName")
            {
                this.ContactName = (this.Customer == null) ? null : this.Customer.ContactName;
            }

            if (propertyName == null || propertyName == "Address")
            {
                this.Address = (this.Customer == null) ? null : this.Customer.Address;
            }

            if (propertyName == null || propertyName == "PostCode")
            {
                this.PostCode = (this.Customer == null) ? null : this.Customer.PostCode;
            }

            if (propertyName == null || propertyName == "ContactTelephoneNo")
            {
                this.ContactTelephoneNo = (this.Customer == null) ? null : this.Customer.ContactTelephoneNo;
            }

            if (propertyName == null || propertyName == "ContactMobileNo")
            {
                this.ContactMobileNo = (this.Customer == null) ? null : this.Customer.ContactMobileNo;
            }

            if (propertyName == null || propertyName == "ContactFaxNo")
            {
                this.ContactFaxNo = (this.Customer == null) ? null : this.Customer.ContactFaxNo;
            }

            if (propertyName == null || propertyName == "ContactEmail")
            {
                this.ContactEmail = (this.Customer == null) ? null : this.Customer.ContactEmail;
            }
        }

        private void updateTractorFields(string propertyName = null)
        {
            // A null name refreshes every tractor field, with the same matching rule as
            // updateCustomerFields.
            if (propertyName == null || propertyName == "Make")
            {
                this.Make = (this.Tractor == null) ? null : this.Tractor.Make;
            }

            if (propertyName == null || propertyName == "Model")
            {
                this.Model = (this.Tractor == null) ? null : this.Tractor.Model;
            }

            if (propertyName == null || propertyName == "EngineRatedSpeedRpm")
            {
                this.EngineRatedSpeedRpm = (this.Tractor == null) ? null : this.Tractor.EngineRatedSpeedRpm;
            }

            if (propertyName == null || propertyName == "PTORatedSpeedRpm")
            {
                this.PTORatedSpeedRpm = (this.Tractor == null) ? null : this.Tractor.PTORatedSpeedRpm;
            }

            if (propertyName == null || propertyName == "EngineType")
            {
                this.EngineType = (this.Tractor == null) ? null : this.Tractor.EngineType;
            }

            if (propertyName == null || propertyName == "EngineCylinders")
            {
                this.EngineCylinders = (this.Tractor == null) ? null : this.Tractor.EngineCylinders;
            }

            if (propertyName == null || propertyName == "CubicCapacity")
            {
                this.CubicCapacity = (this.Tractor == null) ? null : this.Tractor.CubicCapacity;
            }

            if (propertyName == null || propertyName == "EnginePTOLossPP10k")
            {
                this.EnginePTOLossPP10k = (this.Tractor == null) ? null : this.Tractor.EnginePTOLossPP10k;
            }

            if (propertyName == null || propertyName == "Notes")
            {
                this.Notes = (this.Tractor == null) ? null : this.Tractor.Notes;
            }
        }
    }

    #endregion
}
