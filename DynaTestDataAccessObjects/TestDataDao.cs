// ReSharper disable once CheckNamespace
namespace DynaTest.DataAccessObjects
{
    /// <summary>
    /// One sample row tied to a test by TestId, holding a tick count and three whole-number
    /// readings; nothing here enforces uniqueness, so many rows can carry the same TestId.
    /// </summary>
    public class TestDataDao
    {
        private int? _testId;
        /// <summary>
        /// int? caps at 2,147,483,647; a caller incrementing past that in unchecked code wraps to a
        /// negative number.
        /// </summary>
        private int? _tickCount;
        private int? _speedTenthsRpm;
        private int? _powerdaW;
        private int? _fieldExcitationRaw;

        public int? TestId
        {
            get { return _testId; }
            set { _testId = value; }
        }

        public int? TickCount
        {
            get { return _tickCount; }
            set { _tickCount = value; }
        }

        public int? SpeedTenthsRpm
        {
            get { return _speedTenthsRpm; }
            set { _speedTenthsRpm = value; }
        }

        public int? PowerdaW
        {
            get { return _powerdaW; }
            set { _powerdaW = value; }
        }

        public int? FieldExcitationRaw
        {
            get { return _fieldExcitationRaw; }
            set { _fieldExcitationRaw = value; }
        }
    }
}
