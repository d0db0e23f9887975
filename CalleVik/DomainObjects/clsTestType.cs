/*
 * Holds an optional test type that starts unset and reports each change through the
 * TestTypeChanged event, passing the new value and the previous one, which is null on the first
 * assignment. The two query methods compare the nullable field, so they return false before any
 * value is set.
 */
using System;

namespace CalleVik.DomainObjects
{
    public class TestTypeChangedEventArgs:System.EventArgs
    {
        private TestType _testType;
        public TestType TestType
        {
            get { return _testType; }
        }
        private TestType? _oldTestType;
        public TestType? OldTestType
        {
            get { return _oldTestType; }
        }
        public TestTypeChangedEventArgs(TestType testType, TestType? oldTestType)
        {
            _testType = testType;
            _oldTestType = oldTestType;
        }

    }

    public class clsTestType
    {
        public event TestTypeChangedEventHandler TestTypeChanged;

        private TestType? _testType;
        public TestType TestType
        {
            // Reading before any assignment throws NullReferenceException instead of returning a
            // default; IsTractorTestType or IsEngineTestType can probe the value without an
            // exception.
            get 
            {
                if (_testType == null)
                {
                    throw new System.NullReferenceException();
                }

                return _testType.Value;
            }
            set
            {
                // A null field always passes this test, so the first assignment always raises the
                // event; after that, setting an equal value changes nothing and raises nothing.
                if ( 
                    (! _testType.HasValue) || 
                    (value != _testType) )
                {
                    // _testType still the old value.
                    TestType? _oldTestType = _testType;
                    _testType = value;
                    // With no subscribers the value still changes; only the notification is
                    // skipped.
                    if (TestTypeChanged != null)
                    {
                        // also _testType has now the new value.
                        TestTypeChanged(this, new TestTypeChangedEventArgs(value, _oldTestType));
                    }
                }
            }
        }

        public bool IsTractorTestType()
        {
            return (_testType == TestType.Tractor);
        }
        public bool IsEngineTestType()
        {
            return (_testType == TestType.Engine);
        }
    }
}
