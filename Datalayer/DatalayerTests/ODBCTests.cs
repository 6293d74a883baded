/*
 * Runs ODBC.ExecuteDDL, ExecuteDataTable, ExecuteDataSet and the typed readers against a test
 * table on a connection the test opens and owns. Setup, queries and cleanup all share that one
 * connection.
 */
using System.Configuration;
using System.Data;
using System.Data.Odbc;
using Datalayer;
using Xunit;

namespace DatalayerTests
{
	/// <summary>Datalayer.ODBC on a caller's OdbcConnection to MariaDB.</summary>
	public class ODBCTests
	{
		[Fact]
		public void QueriesAndDDLRunOnTheCallersConnection()
		{
			// The connection string comes from the "ODBCConnection" application setting.
			using (OdbcConnection conn = new OdbcConnection(ConfigurationManager.AppSettings["ODBCConnection"]))
			{
				conn.Open();
				// Dropping first lets CREATE succeed even when an earlier run left the table
				// behind.
				ODBC.ExecuteDDL(conn, "DROP TABLE IF EXISTS ODBCTestItems");
				ODBC.ExecuteDDL(conn, "CREATE TABLE ODBCTestItems (Item_ID int, Item_Name varchar(50))");
				ODBC.ExecuteDDL(conn, "INSERT INTO ODBCTestItems VALUES (1, 'Valve'), (2, 'Tank')");

				DataTable tbl = ODBC.ExecuteDataTable(conn, "SELECT * FROM ODBCTestItems ORDER BY Item_ID");
				DataSet named = ODBC.ExecuteDataSet(conn, "SELECT Item_Name FROM ODBCTestItems WHERE Item_ID=2", "Items");
				DataSet unnamed = ODBC.ExecuteDataSet(conn, "SELECT Item_Name FROM ODBCTestItems WHERE Item_ID=2");
				// The table is dropped before the assertions run, so a failed assertion does not
				// leave it in the database.
				ODBC.ExecuteDDL(conn, "DROP TABLE ODBCTestItems");

				Assert.Equal(2, tbl.Rows.Count);
				Assert.Equal("Valve", ODBC.GetString(tbl.Rows[0], "Item_Name"));
				Assert.Equal(2, ODBC.GetInteger(tbl.Rows[1], "Item_ID"));
				Assert.Equal("Tank", named.Tables["Items"].Rows[0]["Item_Name"]);
				// Without a name the adapter uses its default table name "Table".
				Assert.Equal("Tank", unnamed.Tables["Table"].Rows[0]["Item_Name"]);
				// The helpers must leave the caller's open connection open.
				Assert.Equal(ConnectionState.Open, conn.State);
			}
		}
	}
}
