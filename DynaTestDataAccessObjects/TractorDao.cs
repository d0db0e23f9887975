/*
 * Describes a tractor model: make and model text, rated engine and PTO speeds, engine type,
 * cylinder count, capacity, loss figure, notes and update time. Each property simply stores and
 * returns its backing field, so a new instance is all null and any value, including zero or
 * negative numbers, is accepted. TractorId shares its name and type with
 * CustomerTractorDao.TractorId.
 */
using System;

// ReSharper disable once CheckNamespace
namespace DynaTest.DataAccessObjects
{
    public class TractorDao
    {
        private int? _tractorId;
        /// <summary>
        /// Make is plain text here, not a ManufacturerDao or its MakeId, so nothing keeps it in
        /// step with any ManufacturerDao.Make value.
        /// </summary>
        private string _make;
        private string _model;
        private int? _engineRatedSpeedRpm;
        private int? _pTORatedSpeedRpm;
        private string _engineType;
        private int? _engineCylinders;
        private int? _cubicCapacity;
        /// <summary>
        /// Same name and type as TestDao.EnginePTOLossPP10k; the values are not shared, so each
        /// object must be set separately.
        /// </summary>
        private int? _enginePTOLossPP10k;
        private string _notes;
        private DateTime? _updatedAt;

        public int? TractorId
        {
            get { return _tractorId; }
            set { _tractorId = value; }
        }

        public string Make
        {
            get { return _make; }
            set { _make = value; }
        }

        public string Model
        {
            get { return _model; }
            set { _model = value; }
        }

        public int? EngineRatedSpeedRpm
        {
            get { return _engineRatedSpeedRpm; }
            set { _engineRatedSpeedRpm = value; }
        }

        public int? PTORatedSpeedRpm
        {
            get { return _pTORatedSpeedRpm; }
            set { _pTORatedSpeedRpm = value; }
        }

        public string EngineType
        {
            get { return _engineType; }
            set { _engineType = value; }
        }

        public int? EngineCylinders
        {
            get { return _engineCylinders; }
            set { _engineCylinders = value; }
        }

        public int? CubicCapacity
        {
            get { return _cubicCapacity; }
            set { _cubicCapacity = value; }
        }

        public int? EnginePTOLossPP10k
        {
            get { return _enginePTOLossPP10k; }
            set { _enginePTOLossPP10k = value; }
        }

        public string Notes
        {
            get { return _notes; }
            set { _notes = value; }
        }

        public DateTime? UpdatedAt
        {
            get { return _updatedAt; }
            set { _updatedAt = value; }
        }
    }
}
