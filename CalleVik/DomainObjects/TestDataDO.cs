/*
 * Holds one test sample as raw integers (ticks, tenths of rpm, decawatts, raw field excitation)
 * and exposes them as scaled doubles plus a derived torque. Each property setter sets HasChanges
 * and calls OnPropertyChanged, which also raises the names of the scaled properties computed from
 * that raw field. Constructors assign the values and then call AcceptChanges, so a new object
 * starts with no changes. Update copies a DAO while events are suspended, queues the changed names
 * and replays them at the end. ToDao copies the raw values back out.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;
using DynaTest.DataAccessObjects;

namespace CalleVik.DomainObjects
{
    public class TestDataDO : INotifyPropertyChanged
    {
        #region PropertyChange suspension

        /// <summary>
        /// Guards both the suspension flag and the queue, so a name is either queued or raised,
        /// never both.
        /// </summary>
        private Object _suspendPropertyChangedLock = new Object();
        private Boolean _suspendPropertyChanged = false;
        /// <summary>
        /// Names queued in arrival order while events are suspended.
        /// </summary>
        private List<String> _suspendedPropertyChangedEvents = new List<String>();

        private void beginSuspendPropertyChangedEvents()
        {
            lock (_suspendPropertyChangedLock)
                _suspendPropertyChanged = true;
        }

        private void endSuspendPropertyChangedEvents()
        {
            // The empty list is made before taking the lock, so the locked section only swaps
            // references.
            List<String> suspendedEvents = null;
            List<String> newSuspendedEvents = new List<string>();
            lock (_suspendPropertyChangedLock)
            {
                _suspendPropertyChanged = false;
                suspendedEvents = _suspendedPropertyChangedEvents;
                _suspendedPropertyChangedEvents = newSuspendedEvents;
            }

            // Handlers run outside the lock. Replaying through OnPropertyChanged also raises the
            // derived names, such as SpeedRpm and TorqueNm.
            foreach (String property in suspendedEvents)
                OnPropertyChanged(property);
        }

        #endregion

        #region Members and properties

        public int? TestId { 
            get { return _testId; }
            set {
            	// Nullable comparison treats null and null as equal, so assigning null over null
            	// raises nothing.
            	if(_testId != value)
            	{
            		_testId = value;
            		HasChanges = true;
            		OnPropertyChanged("TestId");
            }
            }
        }

        private int? _testId = null;

        public int? TickCount
        { 
            get { return _tickCount; }
            // Private, so it is reached only through the constructors, Update and the scaled
            // DurationSeconds setter.
            private set {
            	if(_tickCount != value)
            	{
					_tickCount = value;
            		HasChanges = true;
					OnPropertyChanged("TickCount");
            }
            }
        }

        private int? _tickCount = null;

        public int? SpeedTenthsRpm
        { 
            get { return _speedTenthsRpm; }
            private set {
            	if(_speedTenthsRpm != value)
            	{
					_speedTenthsRpm = value;
            		HasChanges = true;
					OnPropertyChanged("SpeedTenthsRpm");
            }
            }
        }

        private int? _speedTenthsRpm = null;

        public int? PowerdaW
        { 
            get { return _powerdaW; }
            private set {
            	if(_powerdaW != value)
            	{
					_powerdaW = value;
            		HasChanges = true;
					OnPropertyChanged("PowerdaW");
            }
            }
        }

        private int? _powerdaW = null;

        public int? FieldExcitationRaw 
        { 
            get { return _fieldExcitationRaw; }
            private set {
            	if(_fieldExcitationRaw != value)
            	{
					_fieldExcitationRaw = value;
            		HasChanges = true;
					OnPropertyChanged("FieldExcitationRaw");
            }
            }
        }

        private int? _fieldExcitationRaw = null;

        #endregion

		public Double? DurationSeconds
		{
			get 
			{ 
				if(TickCount != null)
				{
					// One tick is a thousandth of a second: 2500 ticks give 2.5 s.
					return TickCount.Value/ 1000.0;
				}
				else
				{
					return null;
				}
			}

			set
			{
				// The cast truncates toward zero, so 2.0009 s becomes 2000.9 and then 2000 ticks.
				TickCount = value != null ? (int?)((value.Value * 1000.0)) : null;
			}
		}

		public Double? SpeedRpm
		{
			get 
			{ 
				if(SpeedTenthsRpm != null)
				{
					// 15 tenths give 1.5 rpm.
					return SpeedTenthsRpm.Value * .1; 
				}
				else
				{
					return null;	
				}
			}

			set
			{
				// Truncates, unlike PowerkW and FieldExcitation, which round: 1.57 rpm becomes
				// 15.7 and then 15.
				SpeedTenthsRpm = value != null ? (int?)((value.Value * 10.0)) : null;
			}
		}

		public Double? PowerkW
		{
			get 
			{ 
				if(PowerdaW != null)
				{
					// 1234 daW give 12.34 kW.
					return PowerdaW * .01;
				}

				return null;
			}

			set
			{
				// Rounds to the nearest decawatt: 3.456 kW becomes 345.6 and then 346.
				PowerdaW = value != null ? (int?)(Math.Round(value.Value * 100.0)) : null;
			}
		}

		public Double? FieldExcitation
		{
			get 
			{ 
				if(FieldExcitationRaw != null)
				{
					// Each raw count is 200/64000 = 0.003125, so a raw value of 32000 gives 100.0.
					return ((Double)FieldExcitationRaw.Value) * (200.0/64000.0); 
				}
				else
				{
					return null;	
				}
			}

			set
			{
				// Inverse of the getter, rounded: 50.0 divided by 0.003125 gives 16000.
				FieldExcitationRaw = value != null ? (Int32?)(Math.Round(value.Value / (200.0/64000.0))) : null;
			}
		}

		public Double? TorqueNm
		{
			get
			{ 
				var speedRpm = SpeedRpm;
				var powerkW = PowerkW;

				// Returns null if either input is missing, and also at zero speed to avoid
				// dividing by zero.
				if (speedRpm != null && powerkW != null && speedRpm != 0.0)
				{
					// 9549 is about 60000/(2π), converting kW and rpm to N·m: 10 kW at 1000 rpm
					// gives 95.49 N·m.
					return (powerkW*9549)/speedRpm;
				}

				return null;
			}
		}   

        /// <summary>
        /// While suspended, only queues the name. Otherwise it raises the name and then every
        /// dependent name; speed and power both add TorqueNm.
        /// </summary>
        private void OnPropertyChanged(String propertyName)
        {
            bool eventSuspended = false;
            lock (_suspendPropertyChangedLock)
            {
                if (_suspendPropertyChanged)
                {
                    eventSuspended = true;
                    _suspendedPropertyChangedEvents.Add(propertyName);
                }
            }


            if (!eventSuspended && PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));

                if (propertyName.Equals("TickCount"))
					PropertyChanged(this,new PropertyChangedEventArgs("DurationSeconds"));

                if (propertyName.Equals("SpeedTenthsRpm"))
                {
                    PropertyChanged(this,new PropertyChangedEventArgs("SpeedRpm"));
                	PropertyChanged(this, new PropertyChangedEventArgs("TorqueNm"));
                }

                if (propertyName.Equals("PowerdaW"))
                {
					PropertyChanged(this,new PropertyChangedEventArgs("PowerkW"));
					PropertyChanged(this, new PropertyChangedEventArgs("TorqueNm"));
                }

                if (propertyName.Equals("FieldExcitationRaw"))
                    PropertyChanged(this,new PropertyChangedEventArgs("FieldExcitation"));
            }
        }

        /// <summary>
        /// Values pass through the scaled setters, so their truncation or rounding applies. No
        /// handler can be attached yet, so no events are raised here.
        /// </summary>
        public TestDataDO(Int32? testId, Int32? tickCount, Double? speedRpm, Double? powerkW, Double? fieldExcitation)
        {
			TestId = testId;
			TickCount = tickCount;
			SpeedRpm = speedRpm;
			PowerkW = powerkW;
			FieldExcitation = fieldExcitation;

            // Clears the HasChanges flag that the setters above just set.
            AcceptChanges();
        }

        #region INotifyPropertyChanged implementation

        public event PropertyChangedEventHandler PropertyChanged;

        #endregion

        public bool HasChanges { get; private set; }

        /// <summary>
        /// Reports whether anything changed since the last call, then resets the flag.
        /// </summary>
        public bool AcceptChanges()
        {
            bool result = HasChanges;
            HasChanges = false;
            return result;
        }

        public TestDataDO(DynaTest.DataAccessObjects.TestDataDao dao)
        {
			TestId = dao.TestId;
			TickCount = dao.TickCount;
			SpeedTenthsRpm = dao.SpeedTenthsRpm;
			PowerdaW = dao.PowerdaW;
			FieldExcitationRaw = dao.FieldExcitationRaw;

            AcceptChanges();
        }

        public TestDataDO(Int32? testId, Int32? tickCount, Int32? speedTenthsRpm, Int32? powerdaW, Int32? fieldExcitationRaw)
        {
            TestId = testId;
            TickCount = tickCount;
            SpeedTenthsRpm = speedTenthsRpm;
            PowerdaW = powerdaW;
            FieldExcitationRaw = fieldExcitationRaw;

            AcceptChanges();
        }

        #region PrimitiveType Update

        /// <summary>
        /// Queuing the events until every field is assigned means a TorqueNm handler sees the new
        /// speed and power together, not one new and one old.
        /// </summary>
        public void Update(DynaTest.DataAccessObjects.TestDataDao dao)
        {
            beginSuspendPropertyChangedEvents();

			TestId = dao.TestId;
			TickCount = dao.TickCount;
			SpeedTenthsRpm = dao.SpeedTenthsRpm;
			PowerdaW = dao.PowerdaW;
			FieldExcitationRaw = dao.FieldExcitationRaw;

            endSuspendPropertyChangedEvents();
        }

        #endregion

        /// <summary>
        /// Copies the raw integers directly, so no scaling or rounding is applied on the way out.
        /// </summary>
        public TestDataDao ToDao()
        {
            TestDataDao result = new TestDataDao();

			result.TestId = TestId;
			result.TickCount = TickCount;
			result.SpeedTenthsRpm = SpeedTenthsRpm;
			result.PowerdaW = PowerdaW;
			result.FieldExcitationRaw = FieldExcitationRaw;

            return result;
        }
    }
}
