/*
 * Reads and writes customer rows in the aCustomer table of a Jet database and keeps a lazily
 * loaded, cached list of them. Every query opens its own connection from the path held by the
 * shared DatabaseLocation, and any property change on that object clears the cache and raises
 * RepositoryReloaded. GetCustomers goes through the Customers property, which runs select only
 * when nothing is cached. SaveCustomer sends a record with no id to insert and any other record to
 * update. Saving writes straight to the database and leaves the cached list as it was until
 * InvalidateCache runs.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using DynaTest.DataAccessObjects;
using System.Data.OleDb;
using System.Data;

namespace DynaTest.DataAccess.RepositoriesImpl
{
	public class CustomerRepository : ICustomerRepository
	{
		#region "Private Methods"
		/// <summary>
		/// Select a customer using the customer id
		/// </summary>
		private CustomerDao selectById(Int32? customerId)
		{
			// Stays null when no row matches. That includes a null customerId, because CustomerID
			// = NULL matches nothing in SQL.
			CustomerDao customer = null;
			string sqlSelect = @"select CustomerID, CustomerName, ContactName, Address, PostCode, ContactTelNo, ContactMobNo, ContactFaxNo, ContactEmail, LastUpdated from aCustomer where (CustomerID = @CustomerId)";

			try
			{
				// Each call opens and disposes its own connection. The path is read from
				// _databaseLocation at call time, so a changed location takes effect on the next
				// query.
				using (OleDbConnection conn = new OleDbConnection(OleDbConnectionUtilities.GetDbConnectionString(_databaseLocation.DBLocation)))
				{
					conn.Open();
					OleDbCommand cmd = conn.CreateCommand();
					cmd.CommandText = sqlSelect;
					//@CustomerID
					OleDbParameter pCustomerID = cmd.CreateParameter();
					// OLE DB binds parameters by their position in the command, not by name. This
					// is the only placeholder, so it lines up with the single parameter.
					pCustomerID.ParameterName = "@CustomerId";
					pCustomerID.Direction = ParameterDirection.Input;
					pCustomerID.DbType = System.Data.DbType.Int32;
					// DBNull.Value is the ADO.NET form of a database NULL. The object cast lets
					// the conditional expression hold either it or the boxed id.
					pCustomerID.Value = (customerId == null ? (object)DBNull.Value : customerId);
					cmd.Parameters.Add(pCustomerID);

					using (OleDbDataReader dr = cmd.ExecuteReader())
					{
						// Each row read overwrites customer, so if several rows matched, the last
						// one read would be returned.
						while (dr.Read())
						{
							// The ordinals 0 to 9 follow the column order of sqlSelect, so
							// reordering or adding columns in the SQL means changing these indexes
							// too.
							customer = new CustomerDao()
							{
								CustomerId = dr.IsDBNull(0) ? (Int32?)null : dr.GetInt32(0),
								CustomerName = dr.IsDBNull(1) ? null : dr.GetString(1),
								ContactName = dr.IsDBNull(2) ? null : dr.GetString(2),
								Address = dr.IsDBNull(3) ? null : dr.GetString(3),
								PostCode = dr.IsDBNull(4) ? null : dr.GetString(4),
								ContactTelephoneNo = dr.IsDBNull(5) ? null : dr.GetString(5),
								ContactMobileNo = dr.IsDBNull(6) ? null : dr.GetString(6),
								ContactFaxNo = dr.IsDBNull(7) ? null : dr.GetString(7),
								ContactEmail = dr.IsDBNull(8) ? null : dr.GetString(8),

								UpdatedAt = dr.IsDBNull(9) ? (DateTime?)null : dr.GetDateTime(9)
							};
						}
					}
				}
			}
			catch
			{
				// A bare throw rethrows the exception with its original stack trace. The using
				// blocks have already closed the connection by then.
				throw;
			}

			return customer;
		}

		/// <summary>
		/// select all the customers
		/// </summary>
		List<CustomerDao> select()
		{
			List<CustomerDao> customers = null;
			// The order by makes the cached list come back in ascending CustomerID order.
			string sqlSelect = @"select CustomerID, CustomerName, ContactName, Address, PostCode, ContactTelNo, ContactMobNo, ContactFaxNo, ContactEmail, LastUpdated from aCustomer order by CustomerID";

			try
			{
				using (OleDbConnection conn = new OleDbConnection(OleDbConnectionUtilities.GetDbConnectionString(_databaseLocation.DBLocation)))
				{
					conn.Open();
					OleDbCommand cmd = conn.CreateCommand();
					cmd.CommandText = sqlSelect;
					using (OleDbDataReader dr = cmd.ExecuteReader())
					{
						// The list is created before the first Read. A table with no rows
						// therefore yields an empty list, not null.
						customers = new List<CustomerDao>();
						while (dr.Read())
						{
							CustomerDao customer = new CustomerDao()
							{
								CustomerId = dr.IsDBNull(0) ? (Int32?)null : dr.GetInt32(0),
								CustomerName = dr.IsDBNull(1) ? null : dr.GetString(1),
								ContactName = dr.IsDBNull(2) ? null : dr.GetString(2),
								Address = dr.IsDBNull(3) ? null : dr.GetString(3),
								PostCode = dr.IsDBNull(4) ? null : dr.GetString(4),
								ContactTelephoneNo = dr.IsDBNull(5) ? null : dr.GetString(5),
								ContactMobileNo = dr.IsDBNull(6) ? null : dr.GetString(6),
								ContactFaxNo = dr.IsDBNull(7) ? null : dr.GetString(7),
								ContactEmail = dr.IsDBNull(8) ? null : dr.GetString(8),

								UpdatedAt = dr.IsDBNull(9) ? (DateTime?)null : dr.GetDateTime(9)
							};

							customers.Add(customer);
						}
					}
				}
			}
			catch
			{
				throw;
			}

			return customers;
		}

		void update(CustomerDao dao)
		{
			// LastUpdated is set by the database's now(), not from dao.UpdatedAt, so whatever
			// UpdatedAt the record holds has no effect here.
			string sqlUpdate = @"update aCustomer set CustomerName = @CustomerName, ContactName = @ContactName, Address = @Address, PostCode = @PostCode, ContactTelNo = @ContactTelephoneNo, ContactMobNo = @ContactMobileNo, ContactFaxNo = @ContactFaxNo, ContactEmail = @ContactEmail, LastUpdated = now() where CustomerID = @CustomerId";

			try
			{
				using (OleDbConnection conn = new OleDbConnection(OleDbConnectionUtilities.GetDbConnectionString(_databaseLocation.DBLocation)))
				{
					conn.Open();
					using (OleDbCommand cmd = conn.CreateCommand())
					{
						// OLE DB binds by position, so the parameters below are added in the same
						// order as their placeholders in sqlUpdate, with @CustomerId last for the
						// where clause. A new column must have its parameter added at the matching
						// position.
						cmd.CommandText = sqlUpdate;
						//@CustomerName
						OleDbParameter pCustomerName = cmd.CreateParameter();
						pCustomerName.ParameterName = "@CustomerName";
						pCustomerName.Direction = ParameterDirection.Input;
						pCustomerName.DbType = System.Data.DbType.String;
						// A null property becomes DBNull.Value, which writes NULL to the column.
						// The object cast lets the conditional mix DBNull with a string.
						pCustomerName.Value = (dao.CustomerName == null ? (object)DBNull.Value : dao.CustomerName);
						cmd.Parameters.Add(pCustomerName);

						//@ContactName
						OleDbParameter pContactName = cmd.CreateParameter();
						pContactName.ParameterName = "@ContactName";
						pContactName.Direction = ParameterDirection.Input;
						pContactName.DbType = System.Data.DbType.String;
						pContactName.Value = (dao.ContactName == null ? (object)DBNull.Value : dao.ContactName);
						cmd.Parameters.Add(pContactName);

						//@Address
						OleDbParameter pAddress = cmd.CreateParameter();
						pAddress.ParameterName = "@Address";
						pAddress.Direction = ParameterDirection.Input;
						pAddress.DbType = System.Data.DbType.String;
						pAddress.Value = (dao.Address == null ? (object)DBNull.Value : dao.Address);
						cmd.Parameters.Add(pAddress);

						//@PostCode
						OleDbParameter pPostCode = cmd.CreateParameter();
						pPostCode.ParameterName = "@PostCode";
						pPostCode.Direction = ParameterDirection.Input;
						pPostCode.DbType = System.Data.DbType.String;
						pPostCode.Value = (dao.PostCode == null ? (object)DBNull.Value : dao.PostCode);
						cmd.Parameters.Add(pPostCode);

						//@ContactTelNo
						OleDbParameter pContactTelephoneNo = cmd.CreateParameter();
						pContactTelephoneNo.ParameterName = "@ContactTelephoneNo";
						pContactTelephoneNo.Direction = ParameterDirection.Input;
						pContactTelephoneNo.DbType = System.Data.DbType.String;
						pContactTelephoneNo.Value = (dao.ContactTelephoneNo == null ? (object)DBNull.Value : dao.ContactTelephoneNo);
						cmd.Parameters.Add(pContactTelephoneNo);

						//@ContactMobNo
						OleDbParameter pContactMobileNo = cmd.CreateParameter();
						pContactMobileNo.ParameterName = "@ContactMobileNo";
						pContactMobileNo.Direction = ParameterDirection.Input;
						pContactMobileNo.DbType = System.Data.DbType.String;
						pContactMobileNo.Value = (dao.ContactMobileNo == null ? (object)DBNull.Value : dao.ContactMobileNo);
						cmd.Parameters.Add(pContactMobileNo);

						//@ContactFaxNo
						OleDbParameter pContactFaxNo = cmd.CreateParameter();
						pContactFaxNo.ParameterName = "@ContactFaxNo";
						pContactFaxNo.Direction = ParameterDirection.Input;
						pContactFaxNo.DbType = System.Data.DbType.String;
						pContactFaxNo.Value = (dao.ContactFaxNo == null ? (object)DBNull.Value : dao.ContactFaxNo);
						cmd.Parameters.Add(pContactFaxNo);

						//@ContactEmail
						OleDbParameter pContactEmail = cmd.CreateParameter();
						pContactEmail.ParameterName = "@ContactEmail";
						pContactEmail.Direction = ParameterDirection.Input;
						pContactEmail.DbType = System.Data.DbType.String;
						pContactEmail.Value = (dao.ContactEmail == null ? (object)DBNull.Value : dao.ContactEmail);
						cmd.Parameters.Add(pContactEmail);

						//@CustomerID
						OleDbParameter pCustomerID = cmd.CreateParameter();
						pCustomerID.ParameterName = "@CustomerId";
						pCustomerID.Direction = ParameterDirection.Input;
						pCustomerID.DbType = System.Data.DbType.Int32;
						// When this runs from SaveCustomer, CustomerId is never null, because null
						// ids are routed to insert.
						pCustomerID.Value = (dao.CustomerId == null ? (object)DBNull.Value : dao.CustomerId);
						cmd.Parameters.Add(pCustomerID);

						int numOfRowAffected =  cmd.ExecuteNonQuery();
					}
				}
			}
			catch
			{
				throw;
			}
		}

		void insert(CustomerDao dao)
		{
			// CustomerID is left out of the column list, so the database assigns it. LastUpdated
			// again comes from now().
			string sqlInsert = @"insert into aCustomer (CustomerName, ContactName, Address, PostCode, ContactTelNo, ContactMobNo, ContactFaxNo, ContactEmail, LastUpdated) values (@CustomerName, @ContactName, @Address, @PostCode, @ContactTelephoneNo, @ContactMobileNo, @ContactFaxNo, @ContactEmail, now())";
			// In Jet, @@IDENTITY returns the last identity generated on the current connection. It
			// must therefore run on this same open conn right after the insert, before the using
			// block closes it.
			string sqlIdentity = @"select @@IDENTITY";

			try
			{
				using (OleDbConnection conn = new OleDbConnection(OleDbConnectionUtilities.GetDbConnectionString(_databaseLocation.DBLocation)))
				{
					conn.Open();
					using (OleDbCommand cmd = conn.CreateCommand())
					{						
						// The first eight parameters match the placeholders in sqlInsert by
						// position.
						cmd.CommandText = sqlInsert;

						//@CustomerName
						OleDbParameter pCustomerName = cmd.CreateParameter();
						pCustomerName.ParameterName = "@CustomerName";
						pCustomerName.Direction = ParameterDirection.Input;
						pCustomerName.DbType = System.Data.DbType.String;
						pCustomerName.Value = (dao.CustomerName == null ? (object)DBNull.Value : dao.CustomerName);
						cmd.Parameters.Add(pCustomerName);

						//@ContactName
						OleDbParameter pContactName = cmd.CreateParameter();
						pContactName.ParameterName = "@ContactName";
						pContactName.Direction = ParameterDirection.Input;
						pContactName.DbType = System.Data.DbType.String;
						pContactName.Value = (dao.ContactName == null ? (object)DBNull.Value : dao.ContactName);
						cmd.Parameters.Add(pContactName);

						//@Address
						OleDbParameter pAddress = cmd.CreateParameter();
						pAddress.ParameterName = "@Address";
						pAddress.Direction = ParameterDirection.Input;
						pAddress.DbType = System.Data.DbType.String;
						pAddress.Value = (dao.Address == null ? (object)DBNull.Value : dao.Address);
						cmd.Parameters.Add(pAddress);

						//@PostCode
						OleDbParameter pPostCode = cmd.CreateParameter();
						pPostCode.ParameterName = "@PostCode";
						pPostCode.Direction = ParameterDirection.Input;
						pPostCode.DbType = System.Data.DbType.String;
						pPostCode.Value = (dao.PostCode == null ? (object)DBNull.Value : dao.PostCode);
						cmd.Parameters.Add(pPostCode);

						//@ContactTelephoneNo
						OleDbParameter pContactTelephoneNo = cmd.CreateParameter();
						pContactTelephoneNo.ParameterName = "@ContactTelephoneNo";
						pContactTelephoneNo.Direction = ParameterDirection.Input;
						pContactTelephoneNo.DbType = System.Data.DbType.String;
						pContactTelephoneNo.Value = (dao.ContactTelephoneNo == null ? (object)DBNull.Value : dao.ContactTelephoneNo);
						cmd.Parameters.Add(pContactTelephoneNo);

						//@ContactMobileNo
						OleDbParameter pContactMobileNo = cmd.CreateParameter();
						pContactMobileNo.ParameterName = "@ContactMobileNo";
						pContactMobileNo.Direction = ParameterDirection.Input;
						pContactMobileNo.DbType = System.Data.DbType.String;
						pContactMobileNo.Value = (dao.ContactMobileNo == null ? (object)DBNull.Value : dao.ContactMobileNo);
						cmd.Parameters.Add(pContactMobileNo);

						//@ContactFaxNo
						OleDbParameter pContactFaxNo = cmd.CreateParameter();
						pContactFaxNo.ParameterName = "@ContactFaxNo";
						pContactFaxNo.Direction = ParameterDirection.Input;
						pContactFaxNo.DbType = System.Data.DbType.String;
						pContactFaxNo.Value = (dao.ContactFaxNo == null ? (object)DBNull.Value : dao.ContactFaxNo);
						cmd.Parameters.Add(pContactFaxNo);

						//@ContactEmail
						OleDbParameter pContactEmail = cmd.CreateParameter();
						pContactEmail.ParameterName = "@ContactEmail";
						pContactEmail.Direction = ParameterDirection.Input;
						pContactEmail.DbType = System.Data.DbType.String;
						pContactEmail.Value = (dao.ContactEmail == null ? (object)DBNull.Value : dao.ContactEmail);
						cmd.Parameters.Add(pContactEmail);

						//@UpdatedAt
						OleDbParameter pUpdatedAt = cmd.CreateParameter();
						pUpdatedAt.ParameterName = "@UpdatedAt";
						pUpdatedAt.Direction = ParameterDirection.Input;
						pUpdatedAt.DbType = System.Data.DbType.DateTime;
						pUpdatedAt.Value = (dao.UpdatedAt == null ? (object)DBNull.Value : dao.UpdatedAt);
						cmd.Parameters.Add(pUpdatedAt);

						//@CustomerID
						OleDbParameter pCustomerID = cmd.CreateParameter();
						pCustomerID.ParameterName = "@CustomerId";
						pCustomerID.Direction = ParameterDirection.Input;
						pCustomerID.DbType = System.Data.DbType.Int32;
						pCustomerID.Value = (dao.CustomerId == null ? (object)DBNull.Value : dao.CustomerId);
						cmd.Parameters.Add(pCustomerID);

						int numOfRowAffected = cmd.ExecuteNonQuery();
					}

					//Retrieve the inserted primary key and set it back to the customer dao
					using (OleDbCommand cmd = conn.CreateCommand())
					{
						// A separate command is used, so the identity query runs without the
						// insert's parameters.
						cmd.CommandText = sqlIdentity;
						using (OleDbDataReader dr = cmd.ExecuteReader())
						{
							// The value read is written into dao.CustomerId, so the caller's
							// object carries its new key. For example, if the new row gets id 42,
							// dao.CustomerId becomes 42, and saving the same object again goes to
							// update.
							if (dr != null)
								if (dr.HasRows)
									while (dr.Read())
										dao.CustomerId = dr.GetInt32(0);
						}
					}

				}
			}
			catch
			{
				throw;
			}
		}
		#endregion



		/// <summary>
		/// Subscribing here means any property change on the shared DatabaseLocation drops the
		/// cache. A null dbLocation throws at this point. The handler keeps this repository
		/// referenced for as long as the location object lives.
		/// </summary>
		public CustomerRepository(DatabaseLocation dbLocation)
		{
			_databaseLocation = dbLocation;
			_databaseLocation.PropertyChanged += (o, e) =>
			{
				InvalidateCache();
			};
		}


		//Local cached copy of data
		private DatabaseLocation _databaseLocation;
		/// <summary>
		/// This is null before the first read and after InvalidateCache. The Customers property
		/// fills it on demand.
		/// </summary>
		private IList<CustomerDao> _customers;

		#region ICustomerRepository Members

		/// <summary>
		/// The method does nothing when no list is cached, so two calls in a row raise
		/// RepositoryReloaded at most once.
		/// </summary>
		public void InvalidateCache()
		{
			if (_customers != null)
			{
				_customers = null;
				RaiseRepositoryReloaded();
			}
		}

		/// <summary>
		/// Returns the cached list instance itself, so all callers share one list until the cache
		/// is cleared. The first call after a clear queries the database.
		/// </summary>
		public IEnumerable<CustomerDao> GetCustomers()
		{
			return Customers;
		}

		/// <summary>
		/// A null CustomerId marks a new row. retVal is never set to false, so failures reach the
		/// caller only as exceptions from insert or update.
		/// </summary>
		public bool SaveCustomer(CustomerDao dao)
		{
			bool retVal = true;
			if (dao.CustomerId == null)
			{
				insert(dao);
			}
			else
			{
				update(dao);
			}


			return retVal;
		}
		#endregion




		#region ICustomerRepository Members

		public event RepositoryReloaded RepositoryReloaded;

		#endregion

		private void RaiseRepositoryReloaded()
		{
			// The event field is null while nothing is subscribed, and invoking it without this
			// check would throw.
			if (RepositoryReloaded != null)
			{
				RepositoryReloaded(this, new RepositoryReloadedEventArgs());
			}
		}


		/// <summary>
		/// On the first get after construction or after InvalidateCache, this calls select and
		/// stores the result. Later gets return the stored list without touching the database.
		/// </summary>
		IList<CustomerDao> Customers
		{
			get
			{
				if (_customers == null)
				{
					_customers = select();
				}
				return _customers;
			}
		}
	}
}
