/*
 * Integration tests for SQLServer that run each helper both on its own login-based connection and
 * on a caller's SqlConnection. xUnit builds a new instance for each test, so the constructor
 * recreates and seeds the table before every test and Dispose drops it afterwards. The login field
 * read from the settings is shared by the setup, the tests and the cleanup.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using Datalayer;
using Xunit;

namespace DatalayerTests
{
	/// <summary>
	/// Datalayer.SQLServer against the database, on its own connection from the SQLLogin that
	/// GetSQLLogin reads from the settings, and on a caller's connection.
	/// </summary>
	public class SQLServerTests : IDisposable
	{
		/// <summary>
		/// Each test instance reads the login from the application settings again.
		/// </summary>
		private readonly SQLLogin login = SQLServer.GetSQLLogin();

		public SQLServerTests()
		{
			SQLServer.ExecuteDDL(login, "DROP TABLE IF EXISTS SQLServerTestItems");
			SQLServer.ExecuteDDL(login, "CREATE TABLE SQLServerTestItems (Item_ID int, Item_Name varchar(50), Item_Size double, Item_Date datetime, Item_Notes text)");
			// Row 1 has null notes and row 2 has a null date, so each null default of the typed
			// readers is reached.
			SQLServer.ExecuteDDL(login, "INSERT INTO SQLServerTestItems VALUES (1, 'Valve', 2.5, '2024-03-15 10:30:00', NULL), (2, 'Tank', 10, NULL, 'Long notes')");
		}

		public void Dispose()
		{
			SQLServer.ExecuteDDL(login, "DROP TABLE IF EXISTS SQLServerTestItems");
			// The procedure exists only after the stored-procedure test, and IF EXISTS keeps the
			// other tests from failing here.
			SQLServer.ExecuteDDL(login, "DROP PROCEDURE IF EXISTS SQLServerTestCount");
		}

		private SqlConnection Connection()
		{
			// Returns an unopened connection, which each caller disposes with using.
			return new SqlConnection(SQLServer.GetConnectionString(login));
		}

		[Fact]
		public void QueriesReturnTheRowsTypedOnBothConnections()
		{
			string select = "SELECT * FROM SQLServerTestItems ORDER BY Item_ID";
			DataTable own = SQLServer.ExecuteDataTable(login, select);
			DataTable caller;
			using (SqlConnection conn = Connection())
			{
				caller = SQLServer.ExecuteDataTable(conn, select);
				// The connection was never opened, so Fill opened it and closed it again.
				Assert.Equal(ConnectionState.Closed, conn.State);
			}

			foreach (DataTable tbl in new[] { own, caller })
			{
				Assert.Equal(2, tbl.Rows.Count);
				Assert.Equal("Valve", SQLServer.GetString(tbl.Rows[0], "Item_Name"));
				Assert.Equal(2.5, SQLServer.GetDouble(tbl.Rows[0], "Item_Size"));
				Assert.Equal(new DateTime(2024, 3, 15, 10, 30, 0), SQLServer.GetDate(tbl.Rows[0], "Item_Date"));
				// The null date in row 2 comes back as the readers' fixed default date.
				Assert.Equal(new DateTime(2001, 1, 1), SQLServer.GetDate(tbl.Rows[1], "Item_Date"));
				Assert.Equal("", SQLServer.GetString(tbl.Rows[0], "Item_Notes"));
				Assert.Equal("Long notes", SQLServer.GetString(tbl.Rows[1], "Item_Notes"));
				// Fill keeps the database column type, so Item_ID arrives as int.
				Assert.Equal(typeof(int), tbl.Columns["Item_ID"].DataType);
			}
		}

		[Fact]
		public void DataSetsAreNamedOnlyWhenAskedOnBothConnections()
		{
			string select = "SELECT Item_Name FROM SQLServerTestItems WHERE Item_ID=2";
			using (SqlConnection conn = Connection())
			{
				DataSet[] named = { SQLServer.ExecuteDataSet(login, select, "Items"), SQLServer.ExecuteDataSet(conn, select, "Items") };
				// Both an empty DsName and the overloads without one leave the default table name
				// "Table".
				DataSet[] unnamed = { SQLServer.ExecuteDataSet(login, select, ""), SQLServer.ExecuteDataSet(conn, select, ""), SQLServer.ExecuteDataSet(login, select), SQLServer.ExecuteDataSet(conn, select) };
				foreach (DataSet ds in named)
				{
					Assert.Equal("Tank", ds.Tables["Items"].Rows[0]["Item_Name"]);
				}
				foreach (DataSet ds in unnamed)
				{
					Assert.Equal("Tank", ds.Tables["Table"].Rows[0]["Item_Name"]);
				}
			}
		}

		[Fact]
		public void DDLChangesTheDatabaseOnBothConnections()
		{
			// ExecuteDDL runs any statement that returns no rows, here an UPDATE.
			SQLServer.ExecuteDDL(login, "UPDATE SQLServerTestItems SET Item_Name='Gauge' WHERE Item_ID=1");
			using (SqlConnection conn = Connection())
			{
				// ExecuteDDL on a caller's connection needs it open.
				Assert.Throws<InvalidOperationException>(() => SQLServer.ExecuteDDL(conn, "DELETE FROM SQLServerTestItems"));
				conn.Open();
				SQLServer.ExecuteDDL(conn, "DELETE FROM SQLServerTestItems WHERE Item_ID=2");
			}
			DataTable tbl = SQLServer.ExecuteDataTable(login, "SELECT Item_Name FROM SQLServerTestItems");
			// Row 2 is deleted and row 1 is renamed, which leaves one row named "Gauge".
			Assert.Single(tbl.Rows);
			Assert.Equal("Gauge", tbl.Rows[0]["Item_Name"]);
		}

		[Fact]
		public void SettingsGiveTheLoginAndItsConnectionString()
		{
			// Expects the four settings joined in the order Server, Database, User Id, Password,
			// with nothing added after the password.
			Assert.Equal("Server=127.0.0.1,1433;Database=TankManager;User Id=briveza;Password=Valves2026", SQLServer.GetConnectionString(login));
		}

		[Fact]
		public void StoredProcedureReturnsRowsAndItsOutputParameter()
		{
			// The procedure returns the matching names as a result set and their count in the OUT
			// parameter.
			SQLServer.ExecuteDDL(login, "CREATE PROCEDURE SQLServerTestCount(IN MinimumID int, OUT Total int) " +
				"BEGIN SELECT Item_Name FROM SQLServerTestItems WHERE Item_ID >= MinimumID; " +
				"SELECT COUNT(*) INTO Total FROM SQLServerTestItems WHERE Item_ID >= MinimumID; END");

			SqlParameter[] sp = Parameters(1);
			// With a minimum of 1 both rows match, so the output Total is 2.
			SQLServer.ExecuteSP(login, "SQLServerTestCount", ref sp);
			Assert.Equal(2, sp[1].Value);

			sp = Parameters(2);
			// With a minimum of 2 only "Tank" matches, so the table has one row and Total is 1.
			DataTable tbl = SQLServer.ExecuteSPDataTable(login, "SQLServerTestCount", ref sp);
			Assert.Equal(1, sp[1].Value);
			Assert.Equal("Tank", tbl.Rows[0]["Item_Name"]);

			using (SqlConnection conn = Connection())
			{
				sp = Parameters(1);
				// The caller's connection is still closed here, and the result table is named
				// "Items".
				DataSet ds = SQLServer.ExecuteSPDataSet(conn, "SQLServerTestCount", ref sp, "Items");
				Assert.Equal(2, sp[1].Value);
				Assert.Equal(2, ds.Tables["Items"].Rows.Count);
			}
		}

		/// <summary>
		/// Builds a fresh pair for each call. Total must have Direction Output, because the helpers
		/// copy back only Output parameters.
		/// </summary>
		private static SqlParameter[] Parameters(int minimumID)
		{
			SqlParameter total = new SqlParameter("@Total", SqlDbType.Int);
			total.Direction = ParameterDirection.Output;
			return new[] { new SqlParameter("@MinimumID", minimumID), total };
		}

		[Fact]
		public void DatabaseErrorsAndRefusedLoginsThrow()
		{
			// A database error comes out as a SqlException to the caller.
			SqlException bad = Assert.Throws<SqlException>(() => SQLServer.ExecuteDataTable(login, "SELECT * FROM NoSuchTable"));
			Assert.Contains("nosuchtable' doesn't exist", bad.Message);

			// A separate login is read so that changing its password leaves the shared field
			// untouched.
			SQLLogin wrong = SQLServer.GetSQLLogin();
			wrong.PassWord = "wrong";
			SqlException refused = Assert.Throws<SqlException>(() => SQLServer.ExecuteDataTable(wrong, "SELECT 1"));
			Assert.Contains("Login failed for user 'briveza'", refused.Message);
		}
	}
}
