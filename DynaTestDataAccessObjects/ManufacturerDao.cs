// ReSharper disable once CheckNamespace

namespace DynaTest.DataAccessObjects
{
    /// <summary>
    /// Pairs a MakeId with a Make string and a small numeric code, all null until set.
    /// </summary>
    public class ManufacturerDao
    {
        private int? _makeId;
        private string _make;
        /// <summary>
        /// byte? holds 0 to 255 or null; assigning an int needs an explicit cast, and in an
        /// unchecked context (byte)300 silently becomes 44.
        /// </summary>
        private byte? _engineManufacturerNumeric;

        public int? MakeId
        {
            get { return _makeId; }
            set { _makeId = value; }
        }

        public string Make
        {
            get { return _make; }
            set { _make = value; }
        }

        public byte? EngineManufacturerNumeric
        {
            get { return _engineManufacturerNumeric; }
            set { _engineManufacturerNumeric = value; }
        }
    }
}
