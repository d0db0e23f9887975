/*
 * Reads and writes rows of the aTractor table through OleDb, and keeps the whole table in memory
 * after the first read. GetTractors fills the cache on first use through the Tractors property and
 * select. InvalidateCache drops the cache and raises RepositoryReloaded, and the constructor ties
 * that invalidation to every PropertyChanged of the database location. SaveTractor sends a record
 * without an id to insert, which writes the new identity back onto the object, and a record with
 * an id to update. Each query opens and closes its own connection, built from the location's
 * current DBLocation.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using DynaTest.DataAccessObjects;
using System.Data.OleDb;


namespace DynaTest.DataAccess.RepositoriesImpl
{
    public class TractorRepository : ITractorRepository
    {
        /// <summary>
        /// Supplies the connection string. It is read again on every query, so a changed DBLocation
        /// is used by the next query even before the cache is invalidated.
        /// </summary>
        private DatabaseLocation _databaseLocation;

        public TractorRepository(DatabaseLocation dbLocation)
        {
            _databaseLocation = dbLocation;
            // Any property change on the location clears the cache, whichever property changed, so
            // the next GetTractors reads the table again.
            _databaseLocation.PropertyChanged += (o, e) => InvalidateCache();
        }

        /// <summary>
        /// Null means the table has not been loaded. Once loaded, it holds every row in TractorID
        /// order. It stays null after a failed read, so the next access tries again.
        /// </summary>
        private IList<TractorDao> _tractors;

        /// <summary>
        /// Raises RepositoryReloaded only when a loaded list is actually dropped. A second call in
        /// a row, or a call before the first load, finds null and raises nothing.
        /// </summary>
        public void InvalidateCache()
        {
            if (_tractors != null)
            {
                _tractors = null;
                RaiseRepositoryReloaded();
            }
        }

        public event RepositoryReloaded RepositoryReloaded;
        
        /// <summary>
        /// Skips raising when no handler is attached. The event args carry no data, so a listener
        /// has to call GetTractors to see the new rows.
        /// </summary>
        private void RaiseRepositoryReloaded()
        {
            if (RepositoryReloaded != null)
                RepositoryReloaded(this, new RepositoryReloadedEventArgs());
        }

        /// <summary>
        /// Returns the cached list object itself, so every caller gets the same instance until the
        /// next invalidation.
        /// </summary>
        public IEnumerable<TractorDao> GetTractors()
        {
            return Tractors;
        }

        private IList<TractorDao> Tractors
        {
            // lazy-load the tractors
            get
            {
                // The first access runs the full select. Later accesses reuse that list even if
                // the table has changed since, until InvalidateCache clears it.
                if (_tractors == null)
                    _tractors = select();
                return _tractors;
            }
        }

        /// <summary>
        /// Chooses insert or update by whether TractorId has a value. Errors from either path come
        /// out as exceptions, so the method returns true whenever it returns. The cached list is
        /// not touched here and keeps its old contents until InvalidateCache runs.
        /// </summary>
        public bool SaveTractor(TractorDao dao)
        {
            bool success = true;

            // Example: a new TractorDao with TractorId null goes to insert and comes back carrying
            // the id the database assigned, so saving the same object again takes the update path
            // for that row.
            if (!dao.TractorId.HasValue)
            {
                // insert the record
                insert(dao);
            }
            else
            {
                // update the record
                update(dao);                
            }        

            return success;
        }

        /// <summary>
        /// Loads one row by id and returns null when no row matches. A null id is sent as NULL, and
        /// TractorID = NULL matches no row, so that case also returns null.
        /// </summary>
        private TractorDao selectById(int? tractorId)
        {
            TractorDao dao = null;

            // The column order in this list fixes the ordinals 0 to 10 read below, so a change to
            // one needs the same change to the other.
            string cmdText  = "select TractorID, Make, Model, EngineRatedSpeed, PTORatedSpeed, EngineType, "
                + "EngineCylinders, CubicCapacity, EnginePTOLossPP10k, Notes, LastUpdated from aTractor where "
                + "(TractorID = @TractorId)";

            try
            {
                using (var cn = new OleDbConnection(OleDbConnectionUtilities.GetDbConnectionString(_databaseLocation.DBLocation)))
                {
                    cn.Open();
                    var cmd = cn.CreateCommand();
                    cmd.CommandText = cmdText;
                    
                    var param = cmd.CreateParameter();
                    param.ParameterName = "@TractorId";
                    param.Direction = ParameterDirection.Input;
                    param.DbType = DbType.Int32;
                    // ADO.NET treats a null Value as not set, so DBNull.Value is needed to send
                    // SQL NULL. The int is boxed to object so that both branches of the
                    // conditional share one type.
                    param.Value = tractorId == null ? DBNull.Value : (object)tractorId;
                    cmd.Parameters.Add(param);
                    
                    using (var reader = cmd.ExecuteReader())
                    {
                        // If several rows match, each one overwrites dao and the last one read is
                        // returned.
                        while (reader.Read())
                        {
                            dao = new TractorDao();
                            // Each column is checked with IsDBNull first because the typed getters
                            // throw on NULL. GetInt32 also needs the column to come back as a
                            // 32-bit integer.
                            dao.TractorId = reader.IsDBNull(0) ? (int?)null : reader.GetInt32(0);
                            dao.Make = reader.IsDBNull(1) ? null : reader.GetString(1);
                            dao.Model = reader.IsDBNull(2) ? null : reader.GetString(2);
                            dao.EngineRatedSpeedRpm = reader.IsDBNull(3) ? (int?)null : reader.GetInt32(3);
                            dao.PTORatedSpeedRpm = reader.IsDBNull(4) ? (int?)null : reader.GetInt32(4);
                            dao.EngineType = reader.IsDBNull(5) ? null : reader.GetString(5);
                            dao.EngineCylinders = reader.IsDBNull(6) ? (int?)null : reader.GetInt32(6);
                            dao.CubicCapacity = reader.IsDBNull(7) ? (int?)null : reader.GetInt32(7);
                            dao.EnginePTOLossPP10k = reader.IsDBNull(8) ? (int?)null : reader.GetInt32(8);
                            dao.Notes = reader.IsDBNull(9) ? null : reader.GetString(9);
                            dao.UpdatedAt = reader.IsDBNull(10) ? (DateTime?)null : reader.GetDateTime(10);
                        }
                    }
                }                    
            }
            catch
            {
                // A bare throw passes the same exception on with its stack trace intact, and no
                // partial dao is returned.
                throw;
            }

            return dao;
        }

        /// <summary>
        /// Reads the whole table for the cache. An empty table gives an empty list, not null, so an
        /// empty result is cached and not reread on every access.
        /// </summary>
        private List<TractorDao> select()
        {
            List<TractorDao> tractors = null;

            // The ordinals read below follow this column order. Ordering by TractorID gives
            // callers of GetTractors a stable order.
            string cmdText = "select TractorID, Make, Model, EngineRatedSpeed, PTORatedSpeed, EngineType, "
                + "EngineCylinders, CubicCapacity, EnginePTOLossPP10k, Notes, LastUpdated from aTractor "
                + "order by TractorID";

            try
            {
                using (var cn = new OleDbConnection(OleDbConnectionUtilities.GetDbConnectionString(_databaseLocation.DBLocation)))
                {
                    cn.Open();
                    var cmd = cn.CreateCommand();
                    cmd.CommandText = cmdText;

                    using (var reader = cmd.ExecuteReader())
                    {
                        // The list is created only after ExecuteReader succeeds, so a failed query
                        // leaves tractors null until the exception propagates.
                        tractors = new List<TractorDao>();
                        while (reader.Read())
                        {
                            TractorDao dao = new TractorDao();
                            dao.TractorId = reader.IsDBNull(0) ? (int?)null : reader.GetInt32(0);
                            dao.Make = reader.IsDBNull(1) ? null : reader.GetString(1);
                            dao.Model = reader.IsDBNull(2) ? null : reader.GetString(2);
                            dao.EngineRatedSpeedRpm = reader.IsDBNull(3) ? (int?)null : reader.GetInt32(3);
                            dao.PTORatedSpeedRpm = reader.IsDBNull(4) ? (int?)null : reader.GetInt32(4);
                            dao.EngineType = reader.IsDBNull(5) ? null : reader.GetString(5);
                            dao.EngineCylinders = reader.IsDBNull(6) ? (int?)null : reader.GetInt32(6);
                            dao.CubicCapacity = reader.IsDBNull(7) ? (int?)null : reader.GetInt32(7);
                            dao.EnginePTOLossPP10k = reader.IsDBNull(8) ? (int?)null : reader.GetInt32(8);
                            dao.Notes = reader.IsDBNull(9) ? null : reader.GetString(9);
                            dao.UpdatedAt = reader.IsDBNull(10) ? (DateTime?)null : reader.GetDateTime(10);

                            // Every row gets its own TractorDao, so the cache holds one object per
                            // row.
                            tractors.Add(dao);
                        }
                    }
                }
            }
            catch
            {
                // The failure propagates out of the Tractors getter before _tractors is assigned,
                // which leaves the cache empty.
                throw;
            }

            return tractors;
        }

        /// <summary>
        /// Writes every editable column of the row named by dao.TractorId. LastUpdated comes from
        /// the database's now(), not from dao.UpdatedAt, and the object's UpdatedAt is left as it
        /// was.
        /// </summary>
        private void update(TractorDao dao)
        {
            string cmdText = "update aTractor set Make = @Make, Model = @Model, EngineRatedSpeed = @EngineRatedSpeedRpm, "
                + "PTORatedSpeed = @PTORatedSpeedRpm, EngineType = @EngineType, "
                + "EngineCylinders = @EngineCylinders, CubicCapacity = @CubicCapacity, EnginePTOLossPP10k = @EnginePTOLossPP10k, "
                + "Notes = @Notes, LastUpdated = now() where TractorID = @TractorId";

            try
            {
                using (var cn = new OleDbConnection(OleDbConnectionUtilities.GetDbConnectionString(_databaseLocation.DBLocation)))
                {
                    cn.Open();
                    var cmd = cn.CreateCommand();
                    // OleDb binds parameters by position, not by name, so they are added below in
                    // the order their placeholders appear in cmdText, with @TractorId last to
                    // match the where clause.
                    cmd.CommandText = cmdText;

                    var paramMake = cmd.CreateParameter();
                    paramMake.ParameterName = "@Make";
                    paramMake.Direction = ParameterDirection.Input;
                    paramMake.DbType = DbType.String;
                    var make = dao.Make;
                    // A null string is sent as DBNull, so the column becomes NULL rather than the
                    // call failing.
                    paramMake.Value = make == null ? DBNull.Value : (object)make;
                    cmd.Parameters.Add(paramMake);

                    var paramModel = cmd.CreateParameter();
                    paramModel.ParameterName = "@Model";
                    paramModel.Direction = ParameterDirection.Input;
                    paramModel.DbType = DbType.String;
                    var model = dao.Model;
                    paramModel.Value = model == null ? DBNull.Value : (object)model;
                    cmd.Parameters.Add(paramModel);

                    var paramEngineRatedSpeed = cmd.CreateParameter();
                    paramEngineRatedSpeed.ParameterName = "@EngineRatedSpeedRpm";
                    paramEngineRatedSpeed.Direction = ParameterDirection.Input;
                    paramEngineRatedSpeed.DbType = DbType.Int32;
                    // A nullable int with no value goes in as DBNull. Otherwise it is boxed so the
                    // conditional has one type.
                    paramEngineRatedSpeed.Value = dao.EngineRatedSpeedRpm == null ? DBNull.Value : (object)dao.EngineRatedSpeedRpm;
                    cmd.Parameters.Add(paramEngineRatedSpeed);

                    var paramPTORatedSpeed = cmd.CreateParameter();
                    paramPTORatedSpeed.ParameterName = "@PTORatedSpeedRpm";
                    paramPTORatedSpeed.Direction = ParameterDirection.Input;
                    paramPTORatedSpeed.DbType = DbType.Int32;
                    paramPTORatedSpeed.Value = dao.PTORatedSpeedRpm == null ? DBNull.Value : (object)dao.PTORatedSpeedRpm;
                    cmd.Parameters.Add(paramPTORatedSpeed);

                    var paramEngineType = cmd.CreateParameter();
                    paramEngineType.ParameterName = "@EngineType";
                    paramEngineType.Direction = ParameterDirection.Input;
                    paramEngineType.DbType = DbType.String;
                    var engineType = dao.EngineType;
                    paramEngineType.Value = engineType == null ? DBNull.Value : (object)engineType;
                    cmd.Parameters.Add(paramEngineType);

                    var paramEngineCylinders = cmd.CreateParameter();
                    paramEngineCylinders.ParameterName = "@EngineCylinders";
                    paramEngineCylinders.Direction = ParameterDirection.Input;
                    paramEngineCylinders.DbType = DbType.Int32;
                    paramEngineCylinders.Value = dao.EngineCylinders == null ? DBNull.Value : (object)dao.EngineCylinders;
                    cmd.Parameters.Add(paramEngineCylinders);

                    var paramCubicCapacity = cmd.CreateParameter();
                    paramCubicCapacity.ParameterName = "@CubicCapacity";
                    paramCubicCapacity.Direction = ParameterDirection.Input;
                    paramCubicCapacity.DbType = DbType.Int32;
                    paramCubicCapacity.Value = dao.CubicCapacity == null ? DBNull.Value : (object)dao.CubicCapacity;
                    cmd.Parameters.Add(paramCubicCapacity);

                    var paramEnginePTOLossPP10k = cmd.CreateParameter();
                    paramEnginePTOLossPP10k.ParameterName = "@EnginePTOLossPP10k";
                    paramEnginePTOLossPP10k.Direction = ParameterDirection.Input;
                    paramEnginePTOLossPP10k.DbType = DbType.Int32;
                    paramEnginePTOLossPP10k.Value = dao.EnginePTOLossPP10k == null ? DBNull.Value : (object)dao.EnginePTOLossPP10k;
                    cmd.Parameters.Add(paramEnginePTOLossPP10k);

                    var paramNotes = cmd.CreateParameter();
                    paramNotes.ParameterName = "@Notes";
                    paramNotes.Direction = ParameterDirection.Input;
                    paramNotes.DbType = DbType.String;
                    var notes = dao.Notes;
                    paramNotes.Value = notes == null ? DBNull.Value : (object)notes;
                    cmd.Parameters.Add(paramNotes);

                    var paramWhereTractorId = cmd.CreateParameter();
                    paramWhereTractorId.ParameterName = "@TractorId";
                    paramWhereTractorId.Direction = ParameterDirection.Input;
                    paramWhereTractorId.DbType = DbType.Int32;
                    // A null id compares as NULL in the where clause and updates no row.
                    paramWhereTractorId.Value = dao.TractorId == null ? DBNull.Value : (object)dao.TractorId;
                    cmd.Parameters.Add(paramWhereTractorId);

                    // The affected-row count is not checked, so an id that matches no row changes
                    // nothing and raises no error.
                    cmd.ExecuteNonQuery();
                }
            }
            catch
            {
                throw;
            }
        }

        private void insert(TractorDao dao)
        {
            string cmdText = "insert into aTractor (Make, Model, EngineRatedSpeed, PTORatedSpeed, EngineType, "
                + "EngineCylinders, CubicCapacity, EnginePTOLossPP10k, Notes, LastUpdated) "
                    + "values (@Make, @Model, @EngineRatedSpeedRpm, @PTORatedSpeedRpm, @EngineType, "
                        + "@EngineCylinders, @CubicCapacity, @EnginePTOLossPP10k, @Notes, now())";
            // Read right after the insert, on the same connection, so the value returned belongs
            // to the row just added.
            string identityCmdText = "select @@IDENTITY";


            try
            {
                using (var cn = new OleDbConnection(OleDbConnectionUtilities.GetDbConnectionString(_databaseLocation.DBLocation)))
                {
                    cn.Open();

                    using (var cmd = cn.CreateCommand())
                    {
                        // Make through Notes are added in the same order as their placeholders in
                        // the values list, which is how OleDb matches them.
                        cmd.CommandText = cmdText;

                        var paramMake = cmd.CreateParameter();
                        paramMake.ParameterName = "@Make";
                        paramMake.Direction = ParameterDirection.Input;
                        paramMake.DbType = DbType.String;
                        var make = dao.Make;
                        paramMake.Value = make == null ? DBNull.Value : (object)make;
                        cmd.Parameters.Add(paramMake);

                        var paramModel = cmd.CreateParameter();
                        paramModel.ParameterName = "@Model";
                        paramModel.Direction = ParameterDirection.Input;
                        paramModel.DbType = DbType.String;
                        var model = dao.Model;
                        paramModel.Value = model == null ? DBNull.Value : (object)model;
                        cmd.Parameters.Add(paramModel);

                        var paramEngineRatedSpeed = cmd.CreateParameter();
                        paramEngineRatedSpeed.ParameterName = "@EngineRatedSpeedRpm";
                        paramEngineRatedSpeed.Direction = ParameterDirection.Input;
                        paramEngineRatedSpeed.DbType = DbType.Int32;
                        paramEngineRatedSpeed.Value = dao.EngineRatedSpeedRpm == null ? DBNull.Value : (object)dao.EngineRatedSpeedRpm;
                        cmd.Parameters.Add(paramEngineRatedSpeed);

                        var paramPTORatedSpeed = cmd.CreateParameter();
                        paramPTORatedSpeed.ParameterName = "@PTORatedSpeedRpm";
                        paramPTORatedSpeed.Direction = ParameterDirection.Input;
                        paramPTORatedSpeed.DbType = DbType.Int32;
                        paramPTORatedSpeed.Value = dao.PTORatedSpeedRpm == null ? DBNull.Value : (object)dao.PTORatedSpeedRpm;
                        cmd.Parameters.Add(paramPTORatedSpeed);

                        var paramEngineType = cmd.CreateParameter();
                        paramEngineType.ParameterName = "@EngineType";
                        paramEngineType.Direction = ParameterDirection.Input;
                        paramEngineType.DbType = DbType.String;
                        var engineType = dao.EngineType;
                        paramEngineType.Value = engineType == null ? DBNull.Value : (object)engineType;
                        cmd.Parameters.Add(paramEngineType);

                        var paramEngineCylinders = cmd.CreateParameter();
                        paramEngineCylinders.ParameterName = "@EngineCylinders";
                        paramEngineCylinders.Direction = ParameterDirection.Input;
                        paramEngineCylinders.DbType = DbType.Int32;
                        paramEngineCylinders.Value = dao.EngineCylinders == null ? DBNull.Value : (object)dao.EngineCylinders;
                        cmd.Parameters.Add(paramEngineCylinders);

                        var paramCubicCapacity = cmd.CreateParameter();
                        paramCubicCapacity.ParameterName = "@CubicCapacity";
                        paramCubicCapacity.Direction = ParameterDirection.Input;
                        paramCubicCapacity.DbType = DbType.Int32;
                        paramCubicCapacity.Value = dao.CubicCapacity == null ? DBNull.Value : (object)dao.CubicCapacity;
                        cmd.Parameters.Add(paramCubicCapacity);

                        var paramEnginePTOLossPP10k = cmd.CreateParameter();
                        paramEnginePTOLossPP10k.ParameterName = "@EnginePTOLossPP10k";
                        paramEnginePTOLossPP10k.Direction = ParameterDirection.Input;
                        paramEnginePTOLossPP10k.DbType = DbType.Int32;
                        paramEnginePTOLossPP10k.Value = dao.EnginePTOLossPP10k == null ? DBNull.Value : (object)dao.EnginePTOLossPP10k;
                        cmd.Parameters.Add(paramEnginePTOLossPP10k);

                        var paramNotes = cmd.CreateParameter();
                        paramNotes.ParameterName = "@Notes";
                        paramNotes.Direction = ParameterDirection.Input;
                        paramNotes.DbType = DbType.String;
                        var notes = dao.Notes;
                        paramNotes.Value = notes == null ? DBNull.Value : (object)notes;
                        cmd.Parameters.Add(paramNotes);

                        var paramUpdatedAt = cmd.CreateParameter();
                        paramUpdatedAt.ParameterName = "@UpdatedAt";
                        paramUpdatedAt.Direction = ParameterDirection.Input;
                        paramUpdatedAt.DbType = DbType.DateTime;
                        paramUpdatedAt.Value = dao.UpdatedAt == null ? DBNull.Value : (object)dao.UpdatedAt;
                        cmd.Parameters.Add(paramUpdatedAt);

                        var paramWhereTractorId = cmd.CreateParameter();
                        paramWhereTractorId.ParameterName = "@TractorId";
                        paramWhereTractorId.Direction = ParameterDirection.Input;
                        paramWhereTractorId.DbType = DbType.Int32;
                        paramWhereTractorId.Value = dao.TractorId == null ? DBNull.Value : (object)dao.TractorId;
                        cmd.Parameters.Add(paramWhereTractorId);

                        // Runs the insert. LastUpdated is filled in by now() in the statement
                        // itself.
                        cmd.ExecuteNonQuery();
                    }

                    // A second command on the still-open cn. Running it on a new connection would
                    // not report this insert's identity.
                    using (var cmd = cn.CreateCommand())
                    {
                        cmd.CommandText = identityCmdText;

                        using (var reader = cmd.ExecuteReader())
                        {
                            // Guards the read so that dao.TractorId is left unchanged when no row
                            // comes back.
                            if (reader != null && reader.HasRows)
                            {
                                while (reader.Read())
                                {
                                    // Stores the identity on the caller's object, read as a 32-bit
                                    // integer, so the next SaveTractor call with this object takes
                                    // the update path.
                                    dao.TractorId = reader.GetInt32(0);
                                }
                            }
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
