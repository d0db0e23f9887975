// Stand-in for System.Data.OleDb with the Jet 4.0 provider (Microsoft Access .mdb files), which Mono
// does not implement: its OleDb classes throw NotImplementedException, even in the finalizer.
// This C# copy is compiled into EvreDorDataAccess (the project's own types win over the
// framework's, hence warning CS0436) and holds only the members EvreDorDataAccess calls. It hands on to SQLite
// through Mono.Data.Sqlite: "Data Source=X.mdb" opens X.mdb as a SQLite file.
// What it maps, as the Jet provider behaved:
//   - placeholders: every "?" and every "@Name" outside quotes is one positional parameter; the
//     parameters bind in the order they were added, and extra trailing ones are ignored;
//   - "@@IDENTITY" -> "last_insert_rowid()" (the last AutoNumber given on this connection);
//   - "now()" -> "datetime('now','localtime')";
//   - DateTime parameter values are stored as text "yyyy-MM-dd HH:mm:ss", the form now() gives;
//   - reader getters convert what SQLite holds to the asked type: GetInt32 (Long and AutoNumber,
//     which SQLite keeps as 64-bit), GetDouble, GetByte, GetDateTime (from text), GetString.
using System.Collections.Generic;
using System.Data.Common;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    internal class OleDbConnection : IDisposable
    {
        private readonly SqliteConnection _sqlite;

        public OleDbConnection(string connectionString)
        {
            var jet = new DbConnectionStringBuilder { ConnectionString = connectionString };
            // Jet opens an existing file only; SQLite would create an empty one.
            var builder = new SqliteConnectionStringBuilder
            {
                DataSource = (string)jet["Data Source"],
                FailIfMissing = true
            };
            _sqlite = new SqliteConnection(builder.ToString());
        }

        internal SqliteConnection Sqlite
        {
            get { return _sqlite; }
        }

        public void Open()
        {
            _sqlite.Open();
        }

        public OleDbCommand CreateCommand()
        {
            return new OleDbCommand(this);
        }

        public void Dispose()
        {
            _sqlite.Dispose();
        }
    }

    internal class OleDbCommand : IDisposable
    {
        private readonly OleDbConnection _connection;
        private readonly OleDbParameterCollection _parameters = new OleDbParameterCollection();

        internal OleDbCommand(OleDbConnection connection)
        {
            _connection = connection;
        }

        public string CommandText { get; set; }

        public OleDbParameterCollection Parameters
        {
            get { return _parameters; }
        }

        public OleDbParameter CreateParameter()
        {
            return new OleDbParameter();
        }

        public int ExecuteNonQuery()
        {
            using (SqliteCommand command = ToSqlite())
            {
                return command.ExecuteNonQuery();
            }
        }

        public OleDbDataReader ExecuteReader()
        {
            SqliteCommand command = ToSqlite();
            return new OleDbDataReader(command, command.ExecuteReader());
        }

        public void Dispose()
        {
        }

        /// <summary>
        /// The SQLite command for CommandText in SQLite's dialect, with the first parameters bound
        /// by position to its placeholders.
        /// </summary>
        private SqliteCommand ToSqlite()
        {
            int placeholders;
            SqliteCommand command = _connection.Sqlite.CreateCommand();
            command.CommandText = JetSql.ToSqlite(CommandText, out placeholders);
            if (placeholders > _parameters.Count)
            {
                command.Dispose();
                throw new InvalidOperationException("No value given for one or more required parameters.");
            }
            for (int i = 0; i < placeholders; i++)
            {
                command.Parameters.Add(new SqliteParameter { Value = JetSql.ToSqliteValue(_parameters[i].Value) });
            }
            return command;
        }
    }

    internal class OleDbParameter
    {
        public string ParameterName { get; set; }
        public ParameterDirection Direction { get; set; }
        public DbType DbType { get; set; }
        public int Size { get; set; }
        public object Value { get; set; }
    }

    internal class OleDbParameterCollection
    {
        private readonly List<OleDbParameter> _items = new List<OleDbParameter>();

        public OleDbParameter Add(OleDbParameter value)
        {
            _items.Add(value);
            return value;
        }

        internal int Count
        {
            get { return _items.Count; }
        }

        internal OleDbParameter this[int index]
        {
            get { return _items[index]; }
        }
    }

    internal class OleDbDataReader : IDisposable
    {
        private readonly SqliteCommand _command;
        private readonly SqliteDataReader _reader;

        internal OleDbDataReader(SqliteCommand command, SqliteDataReader reader)
        {
            _command = command;
            _reader = reader;
        }

        public bool HasRows
        {
            get { return _reader.HasRows; }
        }

        public bool Read()
        {
            return _reader.Read();
        }

        public bool IsDBNull(int ordinal)
        {
            return _reader.IsDBNull(ordinal);
        }

        public int GetInt32(int ordinal)
        {
            return Convert.ToInt32(_reader.GetValue(ordinal), CultureInfo.InvariantCulture);
        }

        public double GetDouble(int ordinal)
        {
            return Convert.ToDouble(_reader.GetValue(ordinal), CultureInfo.InvariantCulture);
        }

        public byte GetByte(int ordinal)
        {
            return Convert.ToByte(_reader.GetValue(ordinal), CultureInfo.InvariantCulture);
        }

        public DateTime GetDateTime(int ordinal)
        {
            object value = _reader.GetValue(ordinal);
            if (value is DateTime)
            {
                return (DateTime)value;
            }
            return DateTime.Parse(Convert.ToString(value, CultureInfo.InvariantCulture), CultureInfo.InvariantCulture);
        }

        public string GetString(int ordinal)
        {
            return (string)_reader.GetValue(ordinal);
        }

        public void Dispose()
        {
            _reader.Dispose();
            _command.Dispose();
        }
    }

    /// <summary>
    /// The Jet-to-SQLite mapping of statements and parameter values.
    /// </summary>
    internal static class JetSql
    {
        internal const string DateFormat = "yyyy-MM-dd HH:mm:ss";

        /// <summary>
        /// Maps Jet's functions and turns each placeholder ("?" or "@Name" outside quotes) into "?".
        /// </summary>
        internal static string ToSqlite(string jetSql, out int placeholders)
        {
            string sql = Regex.Replace(jetSql, @"@@IDENTITY\b", "last_insert_rowid()", RegexOptions.IgnoreCase);
            sql = Regex.Replace(sql, @"\bnow\(\)", "datetime('now','localtime')", RegexOptions.IgnoreCase);

            var result = new StringBuilder();
            char quote = '\0';
            placeholders = 0;
            for (int i = 0; i < sql.Length; i++)
            {
                char c = sql[i];
                if (quote != '\0')
                {
                    if (c == quote)
                    {
                        quote = '\0';
                    }
                    result.Append(c);
                }
                else if (c == '\'' || c == '"')
                {
                    quote = c;
                    result.Append(c);
                }
                else if (c == '?')
                {
                    placeholders++;
                    result.Append('?');
                }
                else if (c == '@' && i + 1 < sql.Length && (char.IsLetter(sql[i + 1]) || sql[i + 1] == '_'))
                {
                    while (i + 1 < sql.Length && (char.IsLetterOrDigit(sql[i + 1]) || sql[i + 1] == '_'))
                    {
                        i++;
                    }
                    placeholders++;
                    result.Append('?');
                }
                else
                {
                    result.Append(c);
                }
            }
            return result.ToString();
        }

        internal static object ToSqliteValue(object value)
        {
            if (value == null)
            {
                return DBNull.Value;
            }
            if (value is DateTime)
            {
                return ((DateTime)value).ToString(DateFormat, CultureInfo.InvariantCulture);
            }
            return value;
        }
    }
}
