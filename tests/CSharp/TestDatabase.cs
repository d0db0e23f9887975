using System;
using System.IO;
using Mono.Data.Sqlite;

// A fresh database file made from the shipped schema, as the build makes the blank one.
public static class TestDatabase
{
    public static string Create()
    {
        string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".mdb");
        Execute(file, File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SigmaDynaTestBlank.sql")));
        return file;
    }

    public static void Execute(string file, string sql)
    {
        using (var connection = new SqliteConnection("Data Source=" + file))
        {
            connection.Open();
            using (var command = connection.CreateCommand())
            {
                command.CommandText = sql;
                command.ExecuteNonQuery();
            }
        }
    }
}
