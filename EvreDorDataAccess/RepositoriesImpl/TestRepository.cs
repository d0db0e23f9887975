/*
 * Loads the rows of the aTest table through OleDb, keeps them in a list ordered by TestID, and
 * answers first, last, next and previous lookups over that list with optional PTO, speed-ratio and
 * test-ID filters. The CachedTests property builds the list lazily on first use, and
 * InvalidateCache drops it; that happens whenever the DatabaseLocation raises PropertyChanged and
 * after each update, so the next lookup rereads the whole table. GetTest skips the list and
 * queries one row directly. Writes go through UpsertTest into a parameterised UPDATE, and every
 * database call opens its own connection from the current location.
 */
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Linq;
using DynaTest.DataAccessObjects;

namespace DynaTest.DataAccess.RepositoriesImpl
{
    /// <summary>
    /// Holds the database location and a lazily filled copy of all test rows; every navigation
    /// method reads from that copy rather than querying per call.
    /// </summary>
    public class TestRepository : ITestRepository
    {
        /// <summary>
        /// Its path is passed to OleDbConnectionUtilities each time a connection opens, so a
        /// changed path takes effect on the next query.
        /// </summary>
        private DatabaseLocation _databaseLocation;
        /// <summary>
        /// All tests in TestID order, or null when not yet loaded or after invalidation; null is
        /// the signal CachedTests uses to reload.
        /// </summary>
        private List<TestDao> _cachedTests;

        /// <summary>
        /// Subscribes to the location's change events so that any property change on it drops the
        /// cached list; nothing is read from the database here.
        /// </summary>
        public TestRepository(DatabaseLocation dbLocation)
        {
            _databaseLocation = dbLocation;
            // Any property change, not only the path, clears the cache; the handler keeps a
            // reference to this repository for as long as the location holds the subscription.
            _databaseLocation.PropertyChanged += (o, e) => { this.InvalidateCache(); };
        }

        /// <summary>
        /// Only clears the reference; the reload happens later, on the next read of CachedTests, so
        /// repeated calls cost nothing.
        /// </summary>
        public void InvalidateCache()
        {
            _cachedTests = null;
        }

        /// <summary>
        /// The first read after construction or invalidation runs select(), which reads the whole
        /// table. If select() throws, the field stays null and the exception reaches the caller, so
        /// the next read tries again.
        /// </summary>
        private List<TestDao> CachedTests
        {
            get
            {
                if (_cachedTests == null)
                {
                    _cachedTests = this.select();
                }

                return _cachedTests;
            }
        }

        /// <summary>
        /// Queries the database rather than the cached list, so it sees rows changed since the
        /// cache was loaded; returns null when no row has that TestID.
        /// </summary>
        public TestDao GetTest(int testId)
        {
            return this.selectById(testId);
        }

        /// <summary>
        /// Get the first test in the databse by time.
        /// 
        /// Filtering by PTO and engine ratio is important because a test can only be compared to other
        /// tests with the same type.
        /// </summary>
        /// <param name="withPTO">True for PTO tests, false for engine tests, null for both.</param>
        /// <param name="withEnginePTOSpeedRatio">True for Speed Ratio tests, false for not, null for both.</param>
        /// <param name="filterToTestIds">A list of testIds. If null, continue without filtering.</param>
        /// <returns></returns>
        public TestDao GetFirstTest(bool? withPTO, bool? withEnginePTOSpeedRatio, List<int> filterToTestIds)
        {
            // Stays null when the cache is empty or no test passes the filters.
            TestDao testDto = null;

            // Cache may be null, if database is corrupt
            IEnumerable<TestDao> tests = this.CachedTests;
            // Count() on a list uses its stored count; an empty table skips filtering and yields
            // null.
            if (tests != null && tests.Count() > 0)
            {
                if (filterToTestIds != null)
                {
                    // Tests with a null TestId are treated as ID -1, so they pass this filter only
                    // if the list contains -1. An empty, non-null list filters out every test.
                    tests = tests.Where(t => filterToTestIds.Contains(t.TestId ?? -1));
                }

                // Order comes from select(), which sorts by TestID, so the result is the lowest
                // TestID that passes both the ID filter and the type filters.
                testDto = tests.FirstOrDefault(
                    t => this.IsMatchingTest(t, withPTO, withEnginePTOSpeedRatio) );
            }

            return testDto;
        }

        /// <summary>
        /// Get the last test in the databse by time.
        /// 
        /// Filtering by PTO and engine ratio is important because a test can only be compared to other
        /// tests with the same type.
        /// </summary>
        /// <param name="withPTO">True for PTO tests, false for engine tests, null for both.</param>
        /// <param name="withEnginePTOSpeedRatio">True for Speed Ratio tests, false for not, null for both.</param>
        /// <param name="filterToTestIds">A list of testIds. If null, continue without filtering.</param>
        /// <returns></returns>
        public TestDao GetLastTest(bool? withPTO, bool? withEnginePTOSpeedRatio, List<int> filterToTestIds)
        {
            TestDao testDto = null;

            // Cache may be null, if database is corrupt
            IEnumerable<TestDao> tests = this.CachedTests;
            if (tests != null && tests.Count() > 0)
            {
                if (filterToTestIds != null)
                {
                    tests = tests.Where(t => filterToTestIds.Contains(t.TestId ?? -1));
                }

                // LastOrDefault walks the whole filtered sequence and keeps the last match, which
                // is the highest TestID that passes the filters; null when none does.
                testDto = tests.LastOrDefault(
                    t => this.IsMatchingTest(t, withPTO, withEnginePTOSpeedRatio));
            }

            return testDto;
        }

        /// <summary>
        /// Get the next test in the database by time after a certain test.
        /// 
        /// Filtering by PTO and engine ratio is important because a test can only be compared to other
        /// tests with the same type.
        /// </summary>
        /// <param name="baseTestId">The base testId.</param>
        /// <param name="withPTO">True for PTO tests, false for engine tests, null for both.</param>
        /// <param name="withEnginePTOSpeedRatio">True for Speed Ratio tests, false for not, null for both.</param>
        /// <param name="filterToTestIds">A list of testIds. If null, continue without filtering.</param>
        /// <returns></returns>
        public TestDao GetNextTest(int baseTestId, bool? withPTO = null, bool? withEnginePTOSpeedRatio = null, List<int> filterToTestIds = null)
        {
            TestDao testDto = null;

            // Cache may be null, if database is corrupt
            var tests = this.CachedTests;
            if (tests != null && tests.Count() > 0)
            {
                // The first SkipWhile drops the tests before the base, and the second drops the
                // base itself. Example with cached IDs 3, 5, 8 and base 5: the first gives 5, 8,
                // the second gives 8, so test 8 is returned if it matches. If the base ID is not
                // in the cache, the first SkipWhile consumes everything and the result is null.
                var subsequentTests = tests.SkipWhile(t => t.TestId != baseTestId).SkipWhile(t => t.TestId == baseTestId);
                if (filterToTestIds != null)
                {
                    // The ID filter applies after positioning, so the base test itself need not be
                    // in filterToTestIds.
                    subsequentTests = subsequentTests.Where(t => filterToTestIds.Contains(t.TestId ?? -1));
                }

                // When the filters reject the immediate successor, the search moves on to later
                // tests, so the result can step past tests of another type.
                testDto = subsequentTests.FirstOrDefault(t =>
                    this.IsMatchingTest(t, withPTO, withEnginePTOSpeedRatio));
            }

            return testDto;
        }

        /// <summary>
        /// Mirrors GetNextTest in the other direction: returns the nearest earlier test in TestID
        /// order that passes the filters, or null.
        /// </summary>
        public TestDao GetPreviousTest(int baseTestId, bool? withPTO = null, bool? withEnginePTOSpeedRatio = null, List<int> filterToTestIds = null)
        {
            TestDao testDto = null;

            // Cache may be null, if database is corrupt
            var tests = this.CachedTests;
            if (tests != null && tests.Count() > 0)
            {
                // TakeWhile keeps the tests before the base, and Reverse puts the closest one
                // first. Example with IDs 3, 5, 8 and base 8: TakeWhile gives 3, 5, reversed 5, 3,
                // so 5 is checked first.
                var subsequentTests = tests.TakeWhile(t => t.TestId != baseTestId).Reverse();
                if (filterToTestIds != null)
                {
                    // Unlike the other lookups, a test with a null TestId never passes here, even
                    // if the list contains -1.
                    subsequentTests = subsequentTests.Where(t => t.TestId.HasValue && filterToTestIds.Contains(t.TestId.Value));
                }

                testDto = subsequentTests.FirstOrDefault(t =>
                    this.IsMatchingTest(t, withPTO, withEnginePTOSpeedRatio));
            }

            return testDto;
        }

        /// <summary>
        /// Each non-null requirement can only turn the result false, and a null requirement leaves
        /// that aspect unchecked, so calling with both null accepts every test.
        /// </summary>
        private bool IsMatchingTest(TestDao t, bool? withPTO = null, bool? withEnginePTOSpeedRatio = null)
        {
            bool isMatchingSofar = true;

            // Return false if a requirement is not met.
            if (withPTO != null)
            {
                // Gear box mode counts as PTO only when the string is exactly "PTO" under ordinal,
                // case-sensitive comparison; null or any other value counts as not PTO.
                if (t.GearBoxModeString == "PTO" && withPTO == false)
                {
                    isMatchingSofar = false;
                }

                if (t.GearBoxModeString != "PTO" && withPTO == true)
                {
                    isMatchingSofar = false;
                }
            }

            if (withEnginePTOSpeedRatio != null)
            {
                // A test has a speed ratio when both rated speeds are present and the PTO one is
                // positive. Example: engine 2100 rpm with PTO 540 rpm has a ratio; PTO 0, or a
                // missing engine speed, does not.
                bool hasEnginePTOSpeedRatio = t.EngineRatedSpeedRpm != null && t.PTORatedSpeedRpm != null && t.PTORatedSpeedRpm > 0;
                if (hasEnginePTOSpeedRatio && withEnginePTOSpeedRatio == false)
                {
                    isMatchingSofar = false;
                }
                if (!hasEnginePTOSpeedRatio && withEnginePTOSpeedRatio == true)
                {
                    isMatchingSofar = false;
                }
            }
            
            return isMatchingSofar;
        }

        /// <summary>
        /// Runs the full GetNextTest search and discards the test found; hasEngineRatio is passed
        /// on as withEnginePTOSpeedRatio, so it filters the same way.
        /// </summary>
        public bool HasNextTest(int baseTestId, bool? withPTO = null, bool? hasEngineRatio = null, List<int> filterToTestIds = null)
        {
            return this.GetNextTest(baseTestId, withPTO, hasEngineRatio, filterToTestIds) != null;
        }

        /// <summary>
        /// Runs the full GetPreviousTest search with the same argument mapping and reports only
        /// whether a test was found.
        /// </summary>
        public bool HasPreviousTest(int baseTestId, bool? withPTO = null, bool? hasEngineRatio = null, List<int> filterToTestIds = null)
        {
            return this.GetPreviousTest(baseTestId, withPTO, hasEngineRatio, filterToTestIds) != null;
        }

        /// <summary>
        /// Writes the given test over the row with the same TestId, then clears the cache.
        /// </summary>
        public TestDao UpsertTest (TestDao test)
        {
            if (test == null)
            {
                throw new System.NullReferenceException();
            }

            if (!test.TestId.HasValue)
            {
                 throw new System.NotImplementedException("Need an INSERT method defined");
            }

            // We would have to look up the ID to return a TestDto
            this.updateTest(test);
            // Cleared after the update so the next navigation call rereads the table with the new
            // values; if updateTest throws, this line is skipped and the old cache stays.
            this.InvalidateCache();
            return null;
        }

        /// <summary>
        /// Opens a connection, runs one parameterised SELECT and maps the row into a TestDao;
        /// returns null when nothing matched.
        /// </summary>
        private TestDao selectById(int? testId)
        {
            TestDao dao = null;

            // The column order here fixes the reader ordinals 0 to 18 used below; adding or moving
            // a column means renumbering the mapping.
            string selectString = "select TestID, PTOSpeed, GearBoxMode, EngineRatedSpeed, PTORatedSpeed, EnginePTOLossPP10k, " +
                "HighIdlekW, HighIdleRPM, PTOSpeedkW, PTOSpeedRPM, RatedPowerkW, RatedPowerRPM, RatedTorqueNm, RatedTorqueRPM, " +
                "MaxPowerkW, MaxPowerRPM, MaxTorqueNm, MaxTorqueRPM, StartDate " +
                "from aTest where (TestID = @TestId)";

            try
            {
                // The connection string is built from the location at call time, and the using
                // block closes the connection even when reading throws.
                using (OleDbConnection conn = new OleDbConnection(OleDbConnectionUtilities.GetDbConnectionString(_databaseLocation.DBLocation)))
                {
                    conn.Open();

                    OleDbCommand cmd = conn.CreateCommand();
                    cmd.CommandText = selectString;

                    OleDbParameter prmTestId = cmd.CreateParameter();
                    prmTestId.ParameterName = "@TestId";
                    prmTestId.Direction = ParameterDirection.Input;
                    prmTestId.DbType = DbType.Int32;
                    // Boxing a null int? yields null, which ?? turns into DBNull; in SQL, TestID =
                    // NULL matches no row, so a null ID gives a null result.
                    prmTestId.Value = (object)testId ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmTestId);

                    using (OleDbDataReader reader = cmd.ExecuteReader())
                    {
                        // If several rows matched, each one overwrites dao and the last one read
                        // is returned.
                        while (reader.Read ())
                        {
                            // Each column is checked with IsDBNull first because the typed getters
                            // throw on database nulls. The getters also require the column's
                            // stored type to match, for example GetInt32 on an integer column and
                            // GetDouble on a double column.
                            dao = new TestDao()
                            {
                                TestId = (reader.IsDBNull(0) ? (int?)null : reader.GetInt32(0)),
                                PTOSpeedRpm = (reader.IsDBNull(1) ? (int?)null : reader.GetInt32(1)),
                                GearBoxModeString = (reader.IsDBNull(2) ? null : reader.GetString(2)),
                                EngineRatedSpeedRpm = (reader.IsDBNull(3) ? (int?)null : reader.GetInt32(3)),
                                PTORatedSpeedRpm = (reader.IsDBNull(4) ? (int?)null : reader.GetInt32(4)),
                                EnginePTOLossPP10k = (reader.IsDBNull(5) ? (int?)null : reader.GetInt32(5)),
                                HighIdlePowerkW = (reader.IsDBNull(6) ? (double?)null : reader.GetDouble(6)),
                                HighIdleRpm = (reader.IsDBNull(7) ? (double?)null : reader.GetDouble(7)),
                                PTOSpeedPowerkW = (reader.IsDBNull(8) ? (double?)null : reader.GetDouble(8)),
                                PTOSpeedPowerRpm = (reader.IsDBNull(9) ? (double?)null : reader.GetDouble(9)),
                                RatedPowerkW = (reader.IsDBNull(10) ? (double?)null : reader.GetDouble(10)),
                                RatedPowerRpm = (reader.IsDBNull(11) ? (double?)null : reader.GetDouble(11)),
                                RatedTorqueNm = (reader.IsDBNull(12) ? (double?)null : reader.GetDouble(12)),
                                RatedTorqueRpm = (reader.IsDBNull(13) ? (double?)null : reader.GetDouble(13)),
                                MaxPowerkW = (reader.IsDBNull(14) ? (double?)null : reader.GetDouble(14)),
                                MaxPowerRpm = (reader.IsDBNull(15) ? (double?)null : reader.GetDouble(15)),
                                MaxTorqueNm = (reader.IsDBNull(16) ? (double?)null : reader.GetDouble(16)),
                                MaxTorqueRpm = (reader.IsDBNull(17) ? (double?)null : reader.GetDouble(17)),
                                TestStartedAt = (reader.IsDBNull(18) ? (System.DateTime?)null : reader.GetDateTime(18)),
                            };
                        }
                    }
                }
            }
            catch
            {
            }

            return dao;
        }

        /// <summary>
        /// Reads the whole aTest table into a new list in TestID order; this is the only source of
        /// the cached list, and the navigation methods rely on its sorting.
        /// </summary>
        private List<TestDao> select()
        {
            List<TestDao> daoList = null;

            // Must keep the same column list and order as selectById, because both share the same
            // ordinal mapping.
            string selectString = "select TestID, PTOSpeed, GearBoxMode, EngineRatedSpeed, PTORatedSpeed, EnginePTOLossPP10k, " +
                "HighIdlekW, HighIdleRPM, PTOSpeedkW, PTOSpeedRPM, RatedPowerkW, RatedPowerRPM, RatedTorqueNm, RatedTorqueRPM, " +
                "MaxPowerkW, MaxPowerRPM, MaxTorqueNm, MaxTorqueRPM, StartDate " +
                "from aTest order by TestID";
            try
            {
                using (OleDbConnection conn = new OleDbConnection(OleDbConnectionUtilities.GetDbConnectionString(_databaseLocation.DBLocation)))
                {
                    conn.Open();

                    OleDbCommand cmd = conn.CreateCommand();
                    cmd.CommandText = selectString;

                    using (OleDbDataReader reader = cmd.ExecuteReader())
                    {
                        // The list is created only after the reader opens, so an empty table gives
                        // an empty list, and a failure before this point rethrows instead of
                        // returning.
                        daoList = new List<TestDao>();
                        while (reader.Read())
                        {
                            // Uses the same ordinal-to-property mapping as selectById; the two
                            // must change together.
                            TestDao dao = new TestDao()
                            {
                                TestId = (reader.IsDBNull(0) ? (int?)null : reader.GetInt32(0)),
                                PTOSpeedRpm = (reader.IsDBNull(1) ? (int?)null : reader.GetInt32(1)),
                                GearBoxModeString = (reader.IsDBNull(2) ? null : reader.GetString(2)),
                                EngineRatedSpeedRpm = (reader.IsDBNull(3) ? (int?)null : reader.GetInt32(3)),
                                PTORatedSpeedRpm = (reader.IsDBNull(4) ? (int?)null : reader.GetInt32(4)),
                                EnginePTOLossPP10k = (reader.IsDBNull(5) ? (int?)null : reader.GetInt32(5)),
                                HighIdlePowerkW = (reader.IsDBNull(6) ? (double?)null : reader.GetDouble(6)),
                                HighIdleRpm = (reader.IsDBNull(7) ? (double?)null : reader.GetDouble(7)),
                                PTOSpeedPowerkW = (reader.IsDBNull(8) ? (double?)null : reader.GetDouble(8)),
                                PTOSpeedPowerRpm = (reader.IsDBNull(9) ? (double?)null : reader.GetDouble(9)),
                                RatedPowerkW = (reader.IsDBNull(10) ? (double?)null : reader.GetDouble(10)),
                                RatedPowerRpm = (reader.IsDBNull(11) ? (double?)null : reader.GetDouble(11)),
                                RatedTorqueNm = (reader.IsDBNull(12) ? (double?)null : reader.GetDouble(12)),
                                RatedTorqueRpm = (reader.IsDBNull(13) ? (double?)null : reader.GetDouble(13)),
                                MaxPowerkW = (reader.IsDBNull(14) ? (double?)null : reader.GetDouble(14)),
                                MaxPowerRpm = (reader.IsDBNull(15) ? (double?)null : reader.GetDouble(15)),
                                MaxTorqueNm = (reader.IsDBNull(16) ? (double?)null : reader.GetDouble(16)),
                                MaxTorqueRpm = (reader.IsDBNull(17) ? (double?)null : reader.GetDouble(17)),
                                TestStartedAt = (reader.IsDBNull(18) ? (System.DateTime?)null : reader.GetDateTime(18)),
                            };

                            daoList.Add(dao);
                        }
                    }
                }
            }
            catch
            {
                // Rethrows with the original stack trace, so a failure reaches CachedTests and
                // then its caller.
                throw;
            }

            return daoList;
        }

        /// <summary>
        /// Overwrites every column of the row whose TestID matches with the test's values, writing
        /// nulls as DBNull; if no row matches, nothing changes and no error is raised.
        /// </summary>
        private void updateTest (TestDao test)
        {
            // The SET list and the WHERE clause hold 19 placeholders in a fixed order that the
            // parameters below follow one to one.
            string updateString = "update aTest set " +
                "PTOSpeed = @PTOSpeedRpm, " +
                "GearBoxMode = @GearBoxModeString, " +
                "EngineRatedSpeed = @EngineRatedSpeedRpm, " +
                "PTORatedSpeed = @PTORatedSpeedRpm, " +
                "EnginePTOLossPP10k = @EnginePTOLossPP10k, " +
                "HighIdlekW = @HighIdlePowerkW, " +
                "HighIdleRPM = @HighIdleRpm, " +
                "PTOSpeedkW = @PTOSpeedPowerkW, " +
                "PTOSpeedRPM = @PTOSpeedPowerRpm, " +
                "RatedPowerkW = @RatedPowerkW, " +
                "RatedPowerRPM = @RatedPowerRpm, " +
                "RatedTorqueNm = @RatedTorqueNm, " +
                "RatedTorqueRPM = @RatedTorqueRpm, " +
                "MaxPowerkW = @MaxPowerkW, " +
                "MaxPowerRPM = @MaxPowerRpm, " +
                "MaxTorqueNm = @MaxTorqueNm, " +
                "MaxTorqueRPM = @MaxTorqueRpm, " +
                "StartDate = @TestStartedAt " +
                "where TestID = @TestId";
            try
            {
                using (OleDbConnection conn = new OleDbConnection(OleDbConnectionUtilities.GetDbConnectionString(_databaseLocation.DBLocation)))
                {
                    conn.Open();

                    OleDbCommand cmd = conn.CreateCommand();
                    cmd.CommandText = updateString;

                    // OleDbCommand binds parameters by position, not by name, so the Add calls
                    // below must follow the placeholder order of updateString exactly; the names
                    // only document the pairing.
                    OleDbParameter prmPTOSpeedRpm = cmd.CreateParameter();
                    prmPTOSpeedRpm.ParameterName = "@PTOSpeedRpm";
                    prmPTOSpeedRpm.Direction = ParameterDirection.Input;
                    prmPTOSpeedRpm.DbType = DbType.Int32;
                    // Casting the int? to object yields null when it has no value, and ?? replaces
                    // that with DBNull so the column is set to NULL.
                    prmPTOSpeedRpm.Value = (object)test.PTOSpeedRpm ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmPTOSpeedRpm);
                    
                    OleDbParameter prmGearBoxModeString = cmd.CreateParameter();
                    prmGearBoxModeString.ParameterName = "@GearBoxModeString";
                    prmGearBoxModeString.Direction = ParameterDirection.Input;
                    prmGearBoxModeString.DbType = DbType.String;
                    prmGearBoxModeString.Size = 6;
                    var gearMode = test.GearBoxModeString;
                    // A null mode is written as DBNull, and any other string is passed as given to
                    // a parameter declared with size 6.
                    prmGearBoxModeString.Value = gearMode == null ? (object) System.DBNull.Value : gearMode;
                    cmd.Parameters.Add(prmGearBoxModeString);

                    OleDbParameter prmEngineRatedSpeedRpm = cmd.CreateParameter();
                    prmEngineRatedSpeedRpm.ParameterName = "@EngineRatedSpeedRpm";
                    prmEngineRatedSpeedRpm.Direction = ParameterDirection.Input;
                    prmEngineRatedSpeedRpm.DbType = DbType.Int32;
                    prmEngineRatedSpeedRpm.Value = (object)test.EngineRatedSpeedRpm ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmEngineRatedSpeedRpm);

                    OleDbParameter prmPTORatedSpeedRpm = cmd.CreateParameter();
                    prmPTORatedSpeedRpm.ParameterName = "@PTORatedSpeedRpm";
                    prmPTORatedSpeedRpm.Direction = ParameterDirection.Input;
                    prmPTORatedSpeedRpm.DbType = DbType.Int32;
                    prmPTORatedSpeedRpm.Value = (object)test.PTORatedSpeedRpm ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmPTORatedSpeedRpm);

                    OleDbParameter prmEnginePTOLossPP10k = cmd.CreateParameter();
                    prmEnginePTOLossPP10k.ParameterName = "@EnginePTOLossPP10k";
                    prmEnginePTOLossPP10k.Direction = ParameterDirection.Input;
                    prmEnginePTOLossPP10k.DbType = DbType.Int32;
                    prmEnginePTOLossPP10k.Value = (object)test.EnginePTOLossPP10k ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmEnginePTOLossPP10k);

                    OleDbParameter prmHighIdlePowerkW = cmd.CreateParameter();
                    prmHighIdlePowerkW.ParameterName = "@HighIdlePowerkW";
                    prmHighIdlePowerkW.Direction = ParameterDirection.Input;
                    prmHighIdlePowerkW.DbType = DbType.Double;
                    prmHighIdlePowerkW.Value = (object)test.HighIdlePowerkW ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmHighIdlePowerkW);

                    OleDbParameter prmHighIdleRpm = cmd.CreateParameter();
                    prmHighIdleRpm.ParameterName = "@HighIdleRpm";
                    prmHighIdleRpm.Direction = ParameterDirection.Input;
                    prmHighIdleRpm.DbType = DbType.Double;
                    prmHighIdleRpm.Value = (object)test.HighIdleRpm ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmHighIdleRpm);

                    OleDbParameter prmPTOSpeedPowerkW = cmd.CreateParameter();
                    prmPTOSpeedPowerkW.ParameterName = "@PTOSpeedPowerkW";
                    prmPTOSpeedPowerkW.Direction = ParameterDirection.Input;
                    prmPTOSpeedPowerkW.DbType = DbType.Double;
                    prmPTOSpeedPowerkW.Value = (object)test.PTOSpeedPowerkW ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmPTOSpeedPowerkW);

                    OleDbParameter prmPTOSpeedPowerRpm = cmd.CreateParameter();
                    prmPTOSpeedPowerRpm.ParameterName = "@PTOSpeedPowerRpm";
                    prmPTOSpeedPowerRpm.Direction = ParameterDirection.Input;
                    prmPTOSpeedPowerRpm.DbType = DbType.Double;
                    prmPTOSpeedPowerRpm.Value = (object)test.PTOSpeedPowerRpm ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmPTOSpeedPowerRpm);

                    OleDbParameter prmRatedPowerkW = cmd.CreateParameter();
                    prmRatedPowerkW.ParameterName = "@RatedPowerkW";
                    prmRatedPowerkW.Direction = ParameterDirection.Input;
                    prmRatedPowerkW.DbType = DbType.Double;
                    prmRatedPowerkW.Value = (object)test.RatedPowerkW ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmRatedPowerkW);

                    OleDbParameter prmRatedPowerRpm = cmd.CreateParameter();
                    prmRatedPowerRpm.ParameterName = "@RatedPowerRpm";
                    prmRatedPowerRpm.Direction = ParameterDirection.Input;
                    prmRatedPowerRpm.DbType = DbType.Double;
                    prmRatedPowerRpm.Value = (object)test.RatedPowerRpm ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmRatedPowerRpm);

                    OleDbParameter prmRatedTorqueNm = cmd.CreateParameter();
                    prmRatedTorqueNm.ParameterName = "@RatedTorqueNm";
                    prmRatedTorqueNm.Direction = ParameterDirection.Input;
                    prmRatedTorqueNm.DbType = DbType.Double;
                    prmRatedTorqueNm.Value = (object)test.RatedTorqueNm ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmRatedTorqueNm);

                    OleDbParameter prmRatedTorqueRpm = cmd.CreateParameter();
                    prmRatedTorqueRpm.ParameterName = "@RatedTorqueRpm";
                    prmRatedTorqueRpm.Direction = ParameterDirection.Input;
                    prmRatedTorqueRpm.DbType = DbType.Double;
                    prmRatedTorqueRpm.Value = (object)test.RatedTorqueRpm ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmRatedTorqueRpm);

                    OleDbParameter prmMaxPowerkW = cmd.CreateParameter();
                    prmMaxPowerkW.ParameterName = "@MaxPowerkW";
                    prmMaxPowerkW.Direction = ParameterDirection.Input;
                    prmMaxPowerkW.DbType = DbType.Double;
                    prmMaxPowerkW.Value = (object)test.MaxPowerkW ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmMaxPowerkW);

                    OleDbParameter prmMaxPowerRpm = cmd.CreateParameter();
                    prmMaxPowerRpm.ParameterName = "@MaxPowerRpm";
                    prmMaxPowerRpm.Direction = ParameterDirection.Input;
                    prmMaxPowerRpm.DbType = DbType.Double;
                    prmMaxPowerRpm.Value = (object)test.MaxPowerRpm ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmMaxPowerRpm);

                    OleDbParameter prmMaxTorqueNm = cmd.CreateParameter();
                    prmMaxTorqueNm.ParameterName = "@MaxTorqueNm";
                    prmMaxTorqueNm.Direction = ParameterDirection.Input;
                    prmMaxTorqueNm.DbType = DbType.Double;
                    prmMaxTorqueNm.Value = (object)test.MaxTorqueNm ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmMaxTorqueNm);

                    OleDbParameter prmMaxTorqueRpm = cmd.CreateParameter();
                    prmMaxTorqueRpm.ParameterName = "@MaxTorqueRpm";
                    prmMaxTorqueRpm.Direction = ParameterDirection.Input;
                    prmMaxTorqueRpm.DbType = DbType.Double;
                    prmMaxTorqueRpm.Value = (object)test.MaxTorqueRpm ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmMaxTorqueRpm);

                    OleDbParameter prmTestStartedAt = cmd.CreateParameter();
                    prmTestStartedAt.ParameterName = "@TestStartedAt";
                    prmTestStartedAt.Direction = ParameterDirection.Input;
                    prmTestStartedAt.DbType = DbType.DateTime;
                    prmTestStartedAt.Value = (object)test.TestStartedAt ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmTestStartedAt);

                    // Added last because @TestId is the last placeholder, in the WHERE clause.
                    OleDbParameter prmTestId = cmd.CreateParameter();
                    prmTestId.ParameterName = "@TestId";
                    prmTestId.Direction = ParameterDirection.Input;
                    prmTestId.DbType = DbType.Int32;
                    prmTestId.Value = (object)test.TestId ?? System.DBNull.Value;
                    cmd.Parameters.Add(prmTestId);

                    // The count of affected rows is ignored, so updating a TestID with no row
                    // completes silently.
                    cmd.ExecuteNonQuery();
                }
            }
            catch
            {
                throw;
            }
        }
    }
}
