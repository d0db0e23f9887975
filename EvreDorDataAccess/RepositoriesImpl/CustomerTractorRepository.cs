/*
 * Keeps a lazily loaded, in-memory list of customer tractor rows read from the aCustomerTractor
 * table of an OleDb database whose location comes from a DatabaseLocation object. Reads go through
 * the CustomerTractors property, which queries the whole table once and then serves the cached
 * list until it is invalidated. The cache is dropped when any property of the DatabaseLocation
 * changes or when a new row is inserted, and RepositoryReloaded subscribers are told only when a
 * loaded list was actually discarded. Saving picks insert or update by whether the object already
 * carries a CustTractorId, and each database call opens and disposes its own connection.
 */
using System.Collections.Generic;
using System.Data.OleDb;
using DynaTest.DataAccessObjects;

namespace DynaTest.DataAccess.RepositoriesImpl
{
	public class CustomerTractorRepository : ICustomerTractorRepository
	{
		/// <summary>
		/// Its DBLocation is read afresh on every database call to build the connection string, so
		/// a changed location applies to the next query.
		/// </summary>
		private DatabaseLocation _databaseLocation;
        /// <summary>
        /// Null means not loaded; filled by the CustomerTractors getter and reset to null by
        /// InvalidateCache.
        /// </summary>
        private IList<CustomerTractorDao> _customerTractors;

		public CustomerTractorRepository(DatabaseLocation dbLocation)
		{
			_databaseLocation = dbLocation;
            // Any property change on the location, not only a change of path, discards the cached
            // list so the next read queries the database again.
            _databaseLocation.PropertyChanged += (o, e) => 
                { 
                    InvalidateCache(); 
                };
		}

        /// <summary>
        /// Does nothing when no list is loaded, so the event fires only when a real list is thrown
        /// away; for example, a location change before the first GetCustomerTractors call raises no
        /// RepositoryReloaded.
        /// </summary>
        public void InvalidateCache()
        {
            if (_customerTractors != null)
            {
                _customerTractors = null;
                this.RaiseRepositoryReloaded();
            }
        }

        
        /// <summary>
        /// Returns the cached list itself, loading it on first use; callers get the same list
        /// object until the cache is invalidated.
        /// </summary>
        public IEnumerable<CustomerTractorDao> GetCustomerTractors()
        {
            return CustomerTractors;
        }

        /// <summary>
        /// A null CustTractorId marks a new row: it is inserted, insert writes the new key back
        /// into dao, and the cache is reset so the next read includes the row. Otherwise the row
        /// with that id is updated and the cached list is left as it is. Both paths return true;
        /// failures reach the caller only as exceptions rethrown by insert or update.
        /// </summary>
        public bool SaveCustomerTractor(CustomerTractorDao dao)
        {
            var res = true;
            if (!dao.CustTractorId.HasValue)
            {
              insert(dao);
              InvalidateCache();
              return res;
            }

            update(dao);
            return res;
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
        /// The first read after construction or invalidation runs select and stores its result;
        /// later reads return the stored list without touching the database. If select throws, the
        /// field stays null and the next read tries again.
        /// </summary>
        private IList<CustomerTractorDao> CustomerTractors
        {
            get
            {
                if (_customerTractors == null)
                {
                    _customerTractors = select();
                }

                return _customerTractors;
            }
        }

        /// <summary>
        /// Looks up one row by key on a fresh connection. If no row matches, it returns null; if
        /// several rows matched, the loop would keep the last one read.
        /// </summary>
        private CustomerTractorDao selectById(int? custTractorId)
        {
            CustomerTractorDao customerTractor = null;
            const string query = @"select CustTractorID, TractorID, CustomerID, Registration, SerialNo, TractorYear, LastUpdated from aCustomerTractor where (CustTractorID = @CustTractorId)";

            try
            {
                using (var conn = new OleDbConnection(OleDbConnectionUtilities.GetDbConnectionString(_databaseLocation.DBLocation)))
                {
                    conn.Open();
                    OleDbCommand cmd = conn.CreateCommand();

                    cmd.CommandText = query;

                    var custTractorIdParm = cmd.CreateParameter();
                    custTractorIdParm.ParameterName = "@CustTractorId";
                    custTractorIdParm.Direction = System.Data.ParameterDirection.Input;
                    custTractorIdParm.DbType = System.Data.DbType.Int32;
                    // Casting to object lets both branches of the conditional share one type; a
                    // null id becomes DBNull, and a comparison with NULL in SQL matches no row, so
                    // the result is then null.
                    custTractorIdParm.Value = (custTractorId.HasValue ? (object)custTractorId : System.DBNull.Value);
                    cmd.Parameters.Add(custTractorIdParm);

                    using (var reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            // Column indexes 0 to 6 follow the order of the select list; each
                            // nullable column maps DBNull to null instead of calling a typed
                            // getter, which would throw on DBNull.
                            customerTractor = new CustomerTractorDao
                            {
                                CustTractorId = (reader.IsDBNull(0) ? default(int?) : reader.GetInt32(0)),
                                TractorId = (reader.IsDBNull(1) ? default(int?) : reader.GetInt32(1)),
                                CustomerId = (reader.IsDBNull(2) ? default(int?) : reader.GetInt32(2)),
                                Registration = (reader.IsDBNull(3) ? null : reader.GetString(3)),
                                SerialNo = (reader.IsDBNull(4) ? null : reader.GetString(4)),
                                TractorYear = (reader.IsDBNull(5) ? default(int?) : reader.GetInt32(5)),
                                UpdatedAt = (reader.IsDBNull(6) ? default(System.DateTime?) : reader.GetDateTime(6))
                            };
                        }
                    }
                }
            }
            catch
            {
            }

            return customerTractor;
        }

        /// <summary>
        /// Loads every row, ordered by CustTractorID so the cached list is in ascending key order.
        /// Returns an empty list, not null, when the table has no rows; errors are rethrown, which
        /// leaves the cache unloaded.
        /// </summary>
        private List<CustomerTractorDao> select()
        {
            List<CustomerTractorDao> data = null;
            const string query = @"select CustTractorID, TractorID, CustomerID, Registration, SerialNo, TractorYear, LastUpdated from aCustomerTractor order by CustTractorID";

            try
            {
                using (var conn = new OleDbConnection(OleDbConnectionUtilities.GetDbConnectionString(_databaseLocation.DBLocation)))
                {
                    conn.Open();
                    OleDbCommand cmd = conn.CreateCommand();

                    cmd.CommandText = query;
                    
                    using (var reader = cmd.ExecuteReader())
                    {
                        // Created only once the reader is open, so a failure before this point
                        // never yields a partial list.
                        data = new List<CustomerTractorDao>();

                        while (reader.Read())
                        {
                            // Mapped the same way as in selectById; the LastUpdated column at
                            // index 6 lands in UpdatedAt.
                            var dao = new CustomerTractorDao
                            {
                                CustTractorId = (reader.IsDBNull(0) ? default(int?) : reader.GetInt32(0)),
                                TractorId = (reader.IsDBNull(1) ? default(int?) : reader.GetInt32(1)),
                                CustomerId = (reader.IsDBNull(2) ? default(int?) : reader.GetInt32(2)),
                                Registration = (reader.IsDBNull(3) ? null : reader.GetString(3)),
                                SerialNo = (reader.IsDBNull(4) ? null : reader.GetString(4)),
                                TractorYear = (reader.IsDBNull(5) ? default(int?) : reader.GetInt32(5)),
                                UpdatedAt = (reader.IsDBNull(6) ? default(System.DateTime?) : reader.GetDateTime(6))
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

        /// <summary>
        /// Writes all editable columns of the row whose id is dao.CustTractorId and stamps
        /// LastUpdated with the database's now() rather than dao.UpdatedAt. If no row has that id,
        /// nothing changes and no error is raised.
        /// </summary>
        private void update(CustomerTractorDao dao)
        {
            const string cmdText = @"update aCustomerTractor set TractorID = @TractorId, CustomerID = @CustomerId, Registration = @Registration, SerialNo = @SerialNo, TractorYear = @TractorYear, LastUpdated = now() where CustTractorID = @CustTractorId";

            try
            {
                using (var conn = new OleDbConnection(OleDbConnectionUtilities.GetDbConnectionString(_databaseLocation.DBLocation)))
                {
                    conn.Open();
                    using (var cmd = conn.CreateCommand())
                    {
                        cmd.CommandText = cmdText;

                        // OleDb binds parameters by position, not by name, so they must be added
                        // in the order their placeholders appear in the SQL: TractorId,
                        // CustomerId, Registration, SerialNo, TractorYear, then CustTractorId for
                        // the where clause.
                        var tractorIdParm = cmd.CreateParameter();
                        tractorIdParm.ParameterName = "@TractorId";
                        tractorIdParm.Direction = System.Data.ParameterDirection.Input;
                        tractorIdParm.DbType = System.Data.DbType.Int32;
                        tractorIdParm.Value = (dao.TractorId.HasValue ? (object)(dao.TractorId) : System.DBNull.Value);
                        cmd.Parameters.Add(tractorIdParm);
                        
                        var customerIdParm = cmd.CreateParameter();
                        customerIdParm.ParameterName = "@CustomerId";
                        customerIdParm.Direction = System.Data.ParameterDirection.Input;
                        customerIdParm.DbType = System.Data.DbType.Int32;
                        customerIdParm.Value = (dao.CustomerId.HasValue ? (object)(dao.CustomerId) : System.DBNull.Value);
                        cmd.Parameters.Add(customerIdParm);
                        
                        var registrationParm = cmd.CreateParameter();
                        registrationParm.ParameterName = "@Registration";
                        registrationParm.Direction = System.Data.ParameterDirection.Input;
                        registrationParm.DbType = System.Data.DbType.String;
                        registrationParm.Value = (dao.Registration != null ? (object)(dao.Registration) : System.DBNull.Value);
                        cmd.Parameters.Add(registrationParm);
                        
                        var serialNoParm = cmd.CreateParameter();
                        serialNoParm.ParameterName = "@SerialNo";
                        serialNoParm.Direction = System.Data.ParameterDirection.Input;
                        serialNoParm.DbType = System.Data.DbType.String;
                        serialNoParm.Value = (dao.SerialNo != null ? (object)(dao.SerialNo) : System.DBNull.Value);
                        cmd.Parameters.Add(serialNoParm);
                        
                        var tractorYearParm = cmd.CreateParameter();
                        tractorYearParm.ParameterName = "@TractorYear";
                        tractorYearParm.Direction = System.Data.ParameterDirection.Input;
                        tractorYearParm.DbType = System.Data.DbType.Int32;
                        tractorYearParm.Value = (dao.TractorYear.HasValue ? (object)(dao.TractorYear) : System.DBNull.Value);
                        cmd.Parameters.Add(tractorYearParm);
                        
                        var custTractorIdParm = cmd.CreateParameter();
                        custTractorIdParm.ParameterName = "@CustTractorId";
                        custTractorIdParm.Direction = System.Data.ParameterDirection.Input;
                        custTractorIdParm.DbType = System.Data.DbType.Int32;
                        custTractorIdParm.Value = (dao.CustTractorId.HasValue ? (object)(dao.CustTractorId) : System.DBNull.Value);
                        cmd.Parameters.Add(custTractorIdParm);

                        cmd.ExecuteNonQuery();
                    }
                }
            }
            catch
            {
                throw;
            }
        }

        /// <summary>
        /// Adds a new row, letting the database assign CustTractorID and set LastUpdated with
        /// now(), then reads the assigned key back into dao.CustTractorId so the caller's object
        /// identifies the stored row.
        /// </summary>
        private void insert(CustomerTractorDao dao)
        {
            const string cmdText = @"insert into aCustomerTractor (TractorID, CustomerID, Registration, SerialNo, TractorYear, LastUpdated) values (@TractorId, @CustomerId, @Registration, @SerialNo, @TractorYear, now())";
            const string refetchQuery = @"select @@IDENTITY";

            try
            {
                using (var conn = new OleDbConnection(OleDbConnectionUtilities.GetDbConnectionString(_databaseLocation.DBLocation)))
                {
                    conn.Open();

                    //INSERT
                    using (var cmd = conn.CreateCommand())
                    {
                        cmd.CommandText = cmdText;

                        // Bound by position as in update; these first five parameters fill the
                        // five placeholders of the values list in this order.
                        var tractorIdParm = cmd.CreateParameter();
                        tractorIdParm.ParameterName = "@TractorId";
                        tractorIdParm.Direction = System.Data.ParameterDirection.Input;
                        tractorIdParm.DbType = System.Data.DbType.Int32;
                        tractorIdParm.Value = (dao.TractorId.HasValue ? (object)(dao.TractorId) : System.DBNull.Value);
                        cmd.Parameters.Add(tractorIdParm);

                        var customerIdParm = cmd.CreateParameter();
                        customerIdParm.ParameterName = "@CustomerId";
                        customerIdParm.Direction = System.Data.ParameterDirection.Input;
                        customerIdParm.DbType = System.Data.DbType.Int32;
                        customerIdParm.Value = (dao.CustomerId.HasValue ? (object)(dao.CustomerId) : System.DBNull.Value);
                        cmd.Parameters.Add(customerIdParm);

                        var registrationParm = cmd.CreateParameter();
                        registrationParm.ParameterName = "@Registration";
                        registrationParm.Direction = System.Data.ParameterDirection.Input;
                        registrationParm.DbType = System.Data.DbType.String;
                        registrationParm.Value = (dao.Registration != null ? (object)(dao.Registration) : System.DBNull.Value);
                        cmd.Parameters.Add(registrationParm);

                        var serialNoParm = cmd.CreateParameter();
                        serialNoParm.ParameterName = "@SerialNo";
                        serialNoParm.Direction = System.Data.ParameterDirection.Input;
                        serialNoParm.DbType = System.Data.DbType.String;
                        serialNoParm.Value = (dao.SerialNo != null ? (object)(dao.SerialNo) : System.DBNull.Value);
                        cmd.Parameters.Add(serialNoParm);

                        var tractorYearParm = cmd.CreateParameter();
                        tractorYearParm.ParameterName = "@TractorYear";
                        tractorYearParm.Direction = System.Data.ParameterDirection.Input;
                        tractorYearParm.DbType = System.Data.DbType.Int32;
                        tractorYearParm.Value = (dao.TractorYear.HasValue ? (object)(dao.TractorYear) : System.DBNull.Value);
                        cmd.Parameters.Add(tractorYearParm);

                        var updatedAtParm = cmd.CreateParameter();
                        updatedAtParm.ParameterName = "@UpdatedAt";
                        updatedAtParm.Direction = System.Data.ParameterDirection.Input;
                        updatedAtParm.DbType = System.Data.DbType.DateTime;
                        updatedAtParm.Value = (dao.UpdatedAt.HasValue ? (object)(dao.UpdatedAt) : System.DBNull.Value);
                        cmd.Parameters.Add(updatedAtParm);

                        var custTractorIdParm = cmd.CreateParameter();
                        custTractorIdParm.ParameterName = "@CustTractorId";
                        custTractorIdParm.Direction = System.Data.ParameterDirection.Input;
                        custTractorIdParm.DbType = System.Data.DbType.Int32;
                        custTractorIdParm.Value = (dao.CustTractorId.HasValue ? (object)(dao.CustTractorId) : System.DBNull.Value);
                        cmd.Parameters.Add(custTractorIdParm);

                        cmd.ExecuteNonQuery();
                    }

                    // Refetch Key    
                    using (var keyCmd = conn.CreateCommand())
                    {
                        keyCmd.CommandText = refetchQuery;
                        using (OleDbDataReader reader = keyCmd.ExecuteReader())
                        {
                            // select @@IDENTITY yields one row, so the loop stores the new key in
                            // dao.CustTractorId; GetInt32 expects that value to be a 32-bit
                            // integer.
                            if (reader != null)
                                if (reader.HasRows)
                                    while (reader.Read())
                                        dao.CustTractorId = reader.GetInt32(0);
                        }
                    }
                }
            }
            catch
            {
                throw;
            }
        }

    }
}
