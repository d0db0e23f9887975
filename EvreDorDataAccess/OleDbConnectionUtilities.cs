/*
 * Formats a Jet 4.0 OLE DB connection string that opens the given database file as Admin.
 */
namespace DynaTest.DataAccess
{
	public class OleDbConnectionUtilities
	{
		public static string GetDbConnectionString(string dbLocation)
		{
			return
				string.Format(
					"Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source={0}",
					dbLocation);
		}
	}
}
