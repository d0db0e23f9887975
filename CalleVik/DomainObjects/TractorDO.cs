/*
 * Holds one tractor record as a bindable object. Each property setter stores a new value only when
 * it differs, then marks HasChanges and raises PropertyChanged, while the indexer reports
 * per-field validation codes. BeginEdit snapshots every field plus the change flag; CancelEdit
 * writes them back, and EndEdit keeps the edited values. Records move to and from TractorDao
 * through the constructors, Update and ToDao. The constructors clear HasChanges afterwards, and
 * Update holds back change notifications until all fields are copied, then raises them in order.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

using DynaTest.DataAccessObjects;

namespace CalleVik.DomainObjects
{
    public class TractorDO : IDataErrorInfo, INotifyPropertyChanged, IEditableObject
    {
        #region Member variables

        /// <summary>
        /// While true, OnPropertyChanged queues property names in _suspendedPropertyChangedEvents
        /// instead of raising the event; the flag and the queue are read and written under
        /// _suspendPropertyChangedLock.
        /// </summary>
        private bool _suspendPropertyChanged;
        private List<string> _suspendedPropertyChangedEvents = new List<string>();
        private object _suspendPropertyChangedLock = new object();

        /// <summary>
        /// Each field has an Old twin that BeginEdit fills and CancelEdit writes back through the
        /// public setters.
        /// </summary>
        private Int32? _tractorId;
        private Int32? _tractorIdOld;

        private string _make;
        private string _makeOld;

        private string _model;
        private string _modelOld;

        private Int32? _engineRatedSpeedRpm;
        private Int32? _engineRatedSpeedRpmOld;

        private Int32? _pTORatedSpeedRpm;
        private Int32? _pTORatedSpeedRpmOld;

        private string _engineType;
        private string _engineTypeOld;

        private Int32? _engineCylinders;
        private Int32? _engineCylindersOld;

        private Int32? _cubicCapacity;
        private Int32? _cubicCapacityOld;

        private Int32? _enginePTOLossPP10k;
        private Int32? _enginePTOLossPP10kOld;

        private string _notes;
        private string _notesOld;

        private DateTime? _updatedAt;
        private DateTime? _updatedAtOld;


        /// <summary>
        /// _hasChanges is set by any setter that stores a different value. _isEditing stops a
        /// second BeginEdit from overwriting the snapshot. _hasChangesBeforeEdit lets CancelEdit
        /// restore the flag that its reverting setters overwrite.
        /// </summary>
        private bool _hasChanges;
        private bool _isEditing;
        private bool _hasChangesBeforeEdit;

        #endregion

        /// <summary>
        /// Codes returned by the indexer instead of messages; an empty string means the column
        /// passed.
        /// </summary>
        public const string EVALUEREQUIRED = "EVALUEREQUIRED";
        public const string EOUTOFRANGE = "EOUTOFRANGE";

        public TractorDO()
        {
        }

        #region IDataErrorInfo Members

        /// <summary>
        /// Always null, so only per-column results from the indexer carry errors.
        /// </summary>
        public string Error
        {
            get { return null; }
        }

        /// <summary>
        /// Checks one column per call and returns an empty string when it passes or is not listed
        /// below; TractorId, EngineType, EnginePTOLossPP10k, Notes and UpdatedAt are never checked.
        /// </summary>
        public string this[string columnName]
        {
            get
            {
                string ret = string.Empty;
                switch (columnName)
                {
                    case "Make":
                        // IsNullOrEmpty treats an empty string like null, so cleared text fails,
                        // while whitespace alone passes.
                        if (string.IsNullOrEmpty(Make))
                        {
                            ret = EVALUEREQUIRED;
                        }
                        break;
                    case "Model":
       
                        if (string.IsNullOrEmpty(Model))
                        {
                            ret = EVALUEREQUIRED;
                        }
                        break;
                    case "EngineRatedSpeedRpm":
                        // A null value passes, so the numeric fields are optional and only a set
                        // value is range-checked.
                        if (EngineRatedSpeedRpm != null)
                        {
                            // Bounds are inclusive: 1000 and 3000 pass, while 999 or 3001 give
                            // EOUTOFRANGE.
                            if (EngineRatedSpeedRpm < EngineRatedSpeedRpm_MinValue || EngineRatedSpeedRpm > EngineRatedSpeedRpm_MaxValue)
                            {
                                ret = EOUTOFRANGE;
                            }
                        }
                        break;
                    case "PTORatedSpeedRpm":
                        if (PTORatedSpeedRpm != null)
                        {
                            if (PTORatedSpeedRpm < PTORatedSpeedRpm_MinValue || PTORatedSpeedRpm > PTORatedSpeedRpm_MaxValue)
                            {
                                ret = EOUTOFRANGE;
                            }
                        }
                        break;
                    case "EngineCylinders":
                        if (EngineCylinders != null)
                        {
                            if (EngineCylinders < EngineCylinders_MinValue || EngineCylinders > EngineCylinders_MaxValue)
                            {
                                ret = EOUTOFRANGE;
                            }
                        }
                        break;
                    case "CubicCapacity":
                        if (CubicCapacity != null)
                        {
                            if (CubicCapacity < CubicCapacity_MinValue || CubicCapacity > CubicCapcity_MaxValue)
                            {
                                ret = EOUTOFRANGE;
                            }
                        }
                        break;
                }
                return ret;
            }
        }

        /// <summary>
        /// Fixed inclusive bounds used by the indexer and readable by callers through these public
        /// properties.
        /// </summary>
        public int EngineRatedSpeedRpm_MinValue { get { return 1000; } }
        public int EngineRatedSpeedRpm_MaxValue { get { return 3000; } }

        public int PTORatedSpeedRpm_MinValue { get { return 500; }  }
        public int PTORatedSpeedRpm_MaxValue { get { return 1200; } }

        public int EngineCylinders_MinValue { get { return 2; } }
        public int EngineCylinders_MaxValue { get { return 9; } }

        public int CubicCapacity_MinValue { get { return 900; } }
        public int CubicCapcity_MaxValue { get { return 9000; } }

        #endregion

        #region INotifyPropertyChanged Members

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Called first by Update; every OnPropertyChanged after it queues its name until
        /// endSuspendPropertyChangedEvents runs.
        /// </summary>
        private void beginSuspendPropertyChangedEvents()
        {
            lock (_suspendPropertyChangedLock) { _suspendPropertyChanged = true; }
        }

        private void endSuspendPropertyChangedEvents()
        {
            List<string> oldEvents = null;
            List<string> newEvents = new List<string>();
            // Swaps in an empty list under the lock and raises the queued events after releasing
            // it, so handlers run without the lock held, and a setter called by a handler raises
            // directly instead of being added to the list being iterated.
            lock (_suspendPropertyChangedLock)
            {
                _suspendPropertyChanged = false;
                oldEvents = _suspendedPropertyChangedEvents;
                _suspendedPropertyChangedEvents = newEvents;
            }
            // Names are raised in queue order; a property set twice while suspended is raised
            // twice.
            foreach (var evt in oldEvents)
            {
                OnPropertyChanged(evt);
            }

        }

        #region Properties
        public Int32? TractorId
        {
            get { return _tractorId; }
            set
            {
                // Setters compare before storing, so assigning an equal value neither marks
                // HasChanges nor raises PropertyChanged; two nulls compare as equal.
                if (_tractorId != value)
                {
                    _tractorId = value;
                    HasChanges = true;
                    OnPropertyChanged("TractorId");
                }
            }
        }

        public string Make
        {
            get { return _make; }
            set
            {
                // Strings compare by value, so an equal string is a no-op, but null and an empty
                // string count as different and mark a change.
                if (_make != value)
                {
                    _make = value;
                    HasChanges = true;
                    OnPropertyChanged("Make");
                }
            }
        }

        public string Model
        {
            get { return _model; }
            set
            {
                if (_model != value)
                {
                    _model = value;
                    HasChanges = true;
                    OnPropertyChanged("Model");
                }
            }
        }

        public Int32? EngineRatedSpeedRpm
        {
            get { return _engineRatedSpeedRpm; }
            set
            {
                if (_engineRatedSpeedRpm != value)
                {
                    _engineRatedSpeedRpm = value;
                    HasChanges = true;
                    OnPropertyChanged("EngineRatedSpeedRpm");
                }
            }
        }

        public Int32? PTORatedSpeedRpm
        {
            get { return _pTORatedSpeedRpm; }
            set
            {
                if (_pTORatedSpeedRpm != value)
                {
                    _pTORatedSpeedRpm = value;
                    HasChanges = true;
                    OnPropertyChanged("PTORatedSpeedRpm");
                }
            }
        }

        public string EngineType
        {
            get { return _engineType; }
            set
            {
                if (_engineType != value)
                {
                    _engineType = value;
                    HasChanges = true;
                    OnPropertyChanged("EngineType");
                }
            }
        }

        public Int32? EngineCylinders
        {
            get { return _engineCylinders; }
            set
            {
                if (_engineCylinders != value)
                {
                    _engineCylinders = value;
                    HasChanges = true;
                    OnPropertyChanged("EngineCylinders");
                }
            }
        }

        public Int32? CubicCapacity
        {
            get { return _cubicCapacity; }
            set
            {
                if (_cubicCapacity != value)
                {
                    _cubicCapacity = value;
                    HasChanges = true;
                    OnPropertyChanged("CubicCapacity");
                }
            }
        }

        public Int32? EnginePTOLossPP10k
        {
            get { return _enginePTOLossPP10k; }
            set
            {
                if (_enginePTOLossPP10k != value)
                {
                    _enginePTOLossPP10k = value;
                    HasChanges = true;
                    OnPropertyChanged("EnginePTOLossPP10k");
                }
            }
        }

        public string Notes
        {
            get { return _notes; }
            set
            {
                if (_notes != value)
                {
                    _notes = value;
                    HasChanges = true;
                    OnPropertyChanged("Notes");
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

        #endregion

        private void OnPropertyChanged(string propertyName)
        {
            // When suspended, the name is queued and nothing is raised; the lock covers only the
            // flag and the queue, and the handler is invoked outside it.
            bool allowEvent = true;
            lock (_suspendPropertyChangedLock)
            {
                if (_suspendPropertyChanged)
                {
                    allowEvent = false;
                    _suspendedPropertyChangedEvents.Add(propertyName);
                }
            }
            // With no subscribers the notification is dropped, not queued, so the setters called
            // from the constructors raise nothing.
            if (allowEvent && PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        #endregion

        #region Change Tracking

        /// <summary>
        /// Private setter: only the property setters, AcknowledgeChanges and CancelEdit change the
        /// flag.
        /// </summary>
        public bool HasChanges {
            get { return _hasChanges; }
            private set { _hasChanges = value; }
        }

        /// <summary>
        /// Returns whether anything changed since the flag was last cleared and then clears it;
        /// after Make changes, the first call returns true and a second returns false.
        /// </summary>
        public bool AcknowledgeChanges()
        {
            bool hadChanges = HasChanges;
            HasChanges = false;
            return hadChanges;
        }

        #endregion

        #region IEditableObject Members

        public void BeginEdit()
        {
            // A nested BeginEdit keeps the first snapshot, so CancelEdit reverts to the state
            // before the outermost edit.
            if (!_isEditing)
            {
                // Saved because the setters in CancelEdit set HasChanges to true whenever they
                // revert a value.
                _hasChangesBeforeEdit = HasChanges;

                _tractorIdOld = TractorId;

                _makeOld = Make;         
                _modelOld = Model;
                
                _engineRatedSpeedRpmOld = EngineRatedSpeedRpm;
                _pTORatedSpeedRpmOld = PTORatedSpeedRpm;

                _engineTypeOld = EngineType;
                _engineCylindersOld = EngineCylinders;

                _cubicCapacityOld = CubicCapacity;               
                _enginePTOLossPP10kOld = EnginePTOLossPP10k;
                
                _notesOld = Notes;
                _updatedAtOld = UpdatedAt;
            }
            _isEditing = true;
        }

        public void CancelEdit()
        {
            // Without a prior BeginEdit nothing is restored, since the Old fields hold values from
            // an earlier edit or their defaults.
            if (_isEditing)
            {
                
                // Restoring through the setters raises PropertyChanged for each field that differs
                // from the snapshot.
                TractorId = _tractorIdOld;

                Make = _makeOld;         
                Model = _modelOld;
                
                EngineRatedSpeedRpm = _engineRatedSpeedRpmOld;
                PTORatedSpeedRpm = _pTORatedSpeedRpmOld;

                EngineType = _engineTypeOld;
                EngineCylinders = _engineCylindersOld;

                CubicCapacity = _cubicCapacityOld;                
                EnginePTOLossPP10k = _enginePTOLossPP10kOld;
                
                Notes = _notesOld;
                UpdatedAt = _updatedAtOld;
                // Must come after the setters, which would otherwise leave HasChanges true after
                // any revert.
                HasChanges = _hasChangesBeforeEdit;
            }
            _isEditing = false;
        }

        /// <summary>
        /// Ends the transational editing of this object.
        /// </summary>
        public void EndEdit()
        {
            // Keeps the edited values and HasChanges as they are; the next BeginEdit overwrites
            // the snapshot.
            _isEditing = false;
        }

        #endregion





        /// <summary>
        /// Copies every field from the dao and then clears HasChanges, so a freshly loaded record
        /// reports no changes; a null dao throws NullReferenceException on the first read.
        /// </summary>
        public TractorDO(TractorDao dao)
        {
            TractorId = dao.TractorId;

            Make = dao.Make;
            Model = dao.Model;

            EngineRatedSpeedRpm = dao.EngineRatedSpeedRpm;
            PTORatedSpeedRpm = dao.PTORatedSpeedRpm;

            EngineType = dao.EngineType;
            EngineCylinders = dao.EngineCylinders;

            CubicCapacity = dao.CubicCapacity;
            EnginePTOLossPP10k = dao.EnginePTOLossPP10k;

            Notes = dao.Notes;
            UpdatedAt = dao.UpdatedAt;

            AcknowledgeChanges();
        }

        /// <summary>
        /// Works like the dao constructor but takes separate values; out-of-range values are stored
        /// anyway and only reported by the indexer.
        /// </summary>
        public TractorDO(
        Int32? tractorId,
        string make,
        string model,

        Int32? engineRatedSpeedRpm,
        Int32? pTORatedSpeedRpm,

        string engineType,
        Int32? engineCylinders,

        Int32? cubicCapacity,
        Int32? enginePTOLossPP10k,

        string notes,
        DateTime? updatedAt
        )
        {
            TractorId = tractorId;

            Make = make;
            Model = model;

            EngineRatedSpeedRpm = engineRatedSpeedRpm;
            PTORatedSpeedRpm = pTORatedSpeedRpm;

            EngineType= engineType;
            EngineCylinders = engineCylinders;

            CubicCapacity = cubicCapacity;
            EnginePTOLossPP10k = enginePTOLossPP10k;

            Notes = notes;
            UpdatedAt = updatedAt;

            AcknowledgeChanges();
        }

        public void Update(TractorDao dao)
        {
            // Suspending first means listeners see all fields already copied when the first
            // notification arrives, rather than a half-updated record.
            beginSuspendPropertyChangedEvents();

            // Only fields whose value differs are queued. HasChanges stays true if any differed,
            // since Update does not call AcknowledgeChanges.
            TractorId = dao.TractorId;

            Make = dao.Make;
            Model = dao.Model;

            EngineRatedSpeedRpm = dao.EngineRatedSpeedRpm;
            PTORatedSpeedRpm = dao.PTORatedSpeedRpm;

            EngineType = dao.EngineType;
            EngineCylinders = dao.EngineCylinders;

            CubicCapacity = dao.CubicCapacity;
            EnginePTOLossPP10k = dao.EnginePTOLossPP10k;

            Notes = dao.Notes;
            UpdatedAt = dao.UpdatedAt;


            // If a setter or a dao read throws before this line, suspension stays on and later
            // notifications keep queuing.
            endSuspendPropertyChangedEvents();
        }

        /// <summary>
        /// Builds a new TractorDao from the current values without validating them or touching
        /// HasChanges.
        /// </summary>
        public TractorDao ToDao()
        {
            TractorDao dao = new TractorDao();
            dao.TractorId = TractorId;
           
            dao.Make = Make;
            dao.Model = Model;
            
            dao.EngineRatedSpeedRpm = EngineRatedSpeedRpm;
            dao.PTORatedSpeedRpm = PTORatedSpeedRpm;
            
            dao.EngineType = EngineType;
            dao.EngineCylinders = EngineCylinders;
            
            dao.CubicCapacity = CubicCapacity;
            dao.EnginePTOLossPP10k = EnginePTOLossPP10k;
            
            dao.Notes = Notes;
            dao.UpdatedAt = UpdatedAt;

            return dao;

        }

    }

    
}
