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
    public class ManufacturerDO : INotifyPropertyChanged, IEditableObject
    {
        /// <summary>
        /// A Manufacturer DO will contain many properties. It can be useful to then be able to 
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
        /// This works the same as in CustomerTractorDO: a single end releases the queue however
        /// many begins came first.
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

            // The flag is cleared and the queue swapped under one lock, so events raised during
            // the replay go out at once.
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
                // Replayed names are sent directly because suspension is already off.
                OnPropertyChanged(propertyName);
            }
        }

        private int? _makeId;
        public int? MakeId
        {
            get { return _makeId; }
            set
            {
                // If the value is unchanged, no event is raised and HasChanges is not touched.
                if (_makeId != value)
                {
                    _makeId = value;
                    this.HasChanges = true;

                    OnPropertyChanged("MakeId");
                }
            }
        }

        private int? _makeIdOld;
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
        private byte? _engineManufacturerNumeric;
        public byte? EngineManufacturerNumeric
        {
            get { return _engineManufacturerNumeric; }
            // The setter is private. Callers outside the class set the value through
            // IsEngineManufacturer, the constructors, Update or CancelEdit.
            private set
            {
                if (_engineManufacturerNumeric != value)
                {
                    _engineManufacturerNumeric = value;
                    this.HasChanges = true;
                    OnPropertyChanged("EngineManufacturerNumeric");
                    // IsEngineManufacturer has no field of its own, so bound controls showing it
                    // must be told here when its value changes.
                    OnPropertyChanged("IsEngineManufacturer"); // Indirectly updated
                }
            }
        }

        private byte? _engineManufacturerNumericOld;

        #region UI - CLR TYPES NOT ALIGNED TO DB TYPES

        /// <summary>
        /// This is a three-state view of the stored byte. Null stays null, 0 reads as false, and
        /// any other value reads as true; for example 2 gives true.
        /// </summary>
        public bool? IsEngineManufacturer
        {
            get
            {
                if (this.EngineManufacturerNumeric.HasValue)
                {   // Wrap a long statement
                    return  this.EngineManufacturerNumeric.Value == 0 ? false : true;
                }
                return  null;
            }
            set
            {
                // This writes only 1 or 0. A stored 2 that is read as true and written back as
                // true becomes 1 and marks HasChanges.
                this.EngineManufacturerNumeric = value.HasValue ? (value.Value ? (byte)1 : (byte)0) : (byte?)null;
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
            if (!_isEditing)
            {   // not currently editing, record the current values
                // The byte is captured rather than the bool view, so CancelEdit restores the exact
                // stored value.
                _hasChangesBeforeEdit = HasChanges;
                _makeIdOld = this.MakeId;
                _makeOld = this.Make;
                _engineManufacturerNumericOld = this.EngineManufacturerNumeric;

            }

            _isEditing = true;
        }

        public void CancelEdit()
        {
            if (_isEditing)
            {   // now we have values that can be used
                this.MakeId = _makeIdOld;
                this.Make = _makeOld;
                // Restoring through the private setter also raises the IsEngineManufacturer event.
                this.EngineManufacturerNumeric = _engineManufacturerNumericOld;
                this.HasChanges = _hasChangesBeforeEdit;

            }

            _isEditing = false;
        }

        public void EndEdit()
        {
            // just finish the basic cleanup
            _isEditing = false;
        }
        #endregion

        #region CONSTRUCTORS
        /// <summary>
        /// No self-subscription is needed because no field here is looked up from another list.
        /// </summary>
        public ManufacturerDO()
        {
        }

        /// <summary>
        /// Method helps us to convert from Dao to a Manufacturer and vice versa.
        /// Need a CTor that accepts a DAO as a parameter
        /// </summary>
        /// <param name="dao"></param>

        public ManufacturerDO(ManufacturerDao dao)
        {
            this.MakeId = dao.MakeId;
            this.Make = dao.Make;
            this.EngineManufacturerNumeric = dao.EngineManufacturerNumeric;

            // This clears HasChanges, which the three assignments above set.
            this.AcknowledgeChanges(); // no changes yet
        }

        public ManufacturerDO(int? makeId, string make, byte? engineManufacturerNumeric)
        {
            this.MakeId = makeId;
            this.Make = make;
            this.EngineManufacturerNumeric = engineManufacturerNumeric;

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
        public void Update(ManufacturerDao dao)
        {   // switch off the property changed event notification from ths blob of updates.
            // Queued events go out together at the resume, including IsEngineManufacturer if the
            // byte changed. HasChanges stays set after Update.
            this.beginSuspendPropertyChangedEvents();

            this.MakeId = dao.MakeId;
            this.Make = dao.Make;
            this.EngineManufacturerNumeric = dao.EngineManufacturerNumeric;
            // let events go out that were queued since the first member if fields were updated.
            this.endSuspendPropertyChangedEvents();
        }

        #endregion

        /// <summary>
        /// Define the reverse operation
        /// </summary>
        /// <returns></returns>
        public ManufacturerDao ToDao()
        {
            // Only the stored byte is carried over; IsEngineManufacturer is rebuilt from it.
            return new ManufacturerDao() { MakeId = this.MakeId, Make = this.Make, EngineManufacturerNumeric = this.EngineManufacturerNumeric };
        }



        #endregion
    }
}
