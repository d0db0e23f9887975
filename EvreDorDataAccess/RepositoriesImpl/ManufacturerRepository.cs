/*
 * Serves the manufacturer list from the xManufacturer table of an OleDb database, loading it once
 * on first request and caching it until the database location changes. Reads go through the
 * Manufacturers property, which calls select when the cache is empty; any property change on the
 * DatabaseLocation empties the cache and raises RepositoryReloaded if a list had been loaded. Each
 * query opens and disposes its own connection.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using DynaTest.DataAccessObjects;

namespace DynaTest.DataAccess.RepositoriesImpl
{
    public class ManufacturerRepository : IManufacturerRepository
    {
        private DatabaseLocation _databaseLocation;
        private IList<ManufacturerDao> _manufacturers;

        public ManufacturerRepository(DatabaseLocation dbLocation)
        {
            _databaseLocation = dbLocation;
            // Any property change on the location discards the list so the next read goes to the
            // database again.
            _databaseLocation.PropertyChanged += (o, e) =>
                {
                    InvalidateCache();
                };
        }
        
        /// <summary>
        /// Raises RepositoryReloaded only when a loaded list is actually dropped; calling it twice
        /// in a row raises the event once.
        /// </summary>
        public void InvalidateCache()
        {
            if (_manufacturers != null)
            {
                _manufacturers = null;
                this.RaiseRepositoryReloaded();
            }
        }

       public IEnumerable<ManufacturerDao> GetManufacturers()
        {
            return Manufacturers;
        }
        
        /// <summary>
        /// Loads on first access and after each invalidation; if select throws, the field stays
        /// null and the next access retries.
        /// </summary>
        private IList<ManufacturerDao> Manufacturers
        {
            get
            {
                if (_manufacturers == null)
                {
                    _manufacturers = this.select();
                }

                return _manufacturers;
            }
        }
        
        /// <summary>
        /// An event that clients can use to be notified whenever the
        /// cached list is discarded and will be reloaded.
        /// </summary>
        public event RepositoryReloaded RepositoryReloaded;

        /// <summary>
        /// Invoke the RepositoryReloaded event; called whenever the cache is invalidated
        /// </summary>
        private void RaiseRepositoryReloaded()
        {
            if (this.RepositoryReloaded != null)
                this.RepositoryReloaded(this, new RepositoryReloadedEventArgs());
        }

        /// <summary>
        /// Returns the matching manufacturer, or null when no row has that id; a null makeId is
        /// sent as DBNull, which matches no row. Errors are rethrown to the caller.
        /// </summary>
        private ManufacturerDao selectById(int? makeId)
        {
            ManufacturerDao manufacturer = null;
            const string query = @"select MakeID, Make, EngineManufacturer from xManufacturer where (MakeID = @MakeId)";

            try
            {
                using (var conn = new OleDbConnection(OleDbConnectionUtilities.GetDbConnectionString(_databaseLocation.DBLocation)))
                {
                    conn.Open();
                    OleDbCommand cmd = conn.CreateCommand();

                    cmd.CommandText = query;

                    var makeIdParm = cmd.CreateParameter();
                    makeIdParm.ParameterName = "@MakeId";
                    makeIdParm.Direction = System.Data.ParameterDirection.Input;
                    makeIdParm.DbType = System.Data.DbType.Int32;
                    makeIdParm.Value = (makeId.HasValue ? (object)makeId : System.DBNull.Value);
                    cmd.Parameters.Add(makeIdParm);

                    using (var reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            // EngineManufacturer is read with GetByte, so the column is expected
                            // to hold a byte value; any other type makes GetByte throw.
                            manufacturer = new ManufacturerDao
                            {
                                MakeId = (reader.IsDBNull(0) ? default(int?) : reader.GetInt32(0)),
                                Make = (reader.IsDBNull(1) ? null : reader.GetString(1)),
                                EngineManufacturerNumeric = (reader.IsDBNull(2) ? default(byte?) : reader.GetByte(2))
                            };
                        }
                    }
                }
            }
            catch
            {
                throw;
            }

            return manufacturer;
        }

        /// <summary>
        /// Reads every manufacturer ordered by MakeID, so the cached list is in ascending key
        /// order; an empty table gives an empty list rather than null, and a failure propagates
        /// with no list cached.
        /// </summary>
        private List<ManufacturerDao> select()
        {
            List<ManufacturerDao> data = null;
            const string query = @"select MakeID, Make, EngineManufacturer from xManufacturer order by MakeID";

            try
            {
                using (var conn = new OleDbConnection(OleDbConnectionUtilities.GetDbConnectionString(_databaseLocation.DBLocation)))
                {
                    conn.Open();
                    OleDbCommand cmd = conn.CreateCommand();

                    cmd.CommandText = query;
                    
                    using (var reader = cmd.ExecuteReader())
                    {
                        data = new List<ManufacturerDao>();

                        while (reader.Read())
                        {
                            // Indexes 0 to 2 follow the select list; DBNull maps to null so typed
                            // getters are never called on a missing value.
                            var dao = new ManufacturerDao
                            {
                                MakeId = (reader.IsDBNull(0) ? default(int?) : reader.GetInt32(0)),
                                Make = (reader.IsDBNull(1) ? null : reader.GetString(1)),
                                EngineManufacturerNumeric = (reader.IsDBNull(2) ? default(byte?) : reader.GetByte(2))
                            };

                            data.Add(dao);
                        }
                    }
                }
            }
            catch
            {
                throw;
            }

            return data;
        }
    }
}
