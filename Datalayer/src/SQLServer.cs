//-----------------------------------------------------
// Module: SQLServer.cs
// Created Date: 30/05/2003
//  
//  Following Functions are used to Query an OLEDB Database
//  At the Moment it is geared to SQL Server
//    
//   SQLServer Database
//-----------------------------------------------------

using System;
using System.Web.UI;
using System.Data;
using System.Data.OleDb;
using System.Configuration;
using System.Data.SqlClient;
using System.Data.Common;

namespace Datalayer
{
	/// <summary>
	/// SQL Server helpers built on SqlClient. Overloads that take an
	/// SQLLogin open their own connection and close it in finally. Overloads that take an
	/// SqlConnection leave the connection state to the caller.
	/// </summary>
	public class SQLServer
	{

		public enum nlDataType
		{
			nlBoolean,
			nlString,
			nlDate,
			nlInteger,
			nlCurrency,
		}

		
		//-------------------------------------------------
		// Connection Stuff
		//-----------------------------------------------

		public static SQLLogin GetSQLLogin()
			{
				// Func to get Login Details for SQL Server Settings
				// In SQL Layout
			
							SQLLogin SQLLogin = new SQLLogin();

							SQLLogin.PassWord = ConfigurationSettings.AppSettings["SQLPassword"];
							SQLLogin.Database = ConfigurationSettings.AppSettings["DatabaseName"];

							SQLLogin.UserName = ConfigurationSettings.AppSettings["SQLUsername"];
							SQLLogin.Server = ConfigurationSettings.AppSettings["Servername"];

				return(SQLLogin);

			}

		 /// <summary>
		 /// Builds a SQL Server login-style connection string. The values are joined as given, so a
		 /// ';' inside one of them changes the string's meaning.
		 /// </summary>
		 public static string GetConnectionString(SQLLogin SQLLogin)
			{
				string strUserName, strPassWord, strServer, strDatabase, ConnString;
				try 
				{
					
					strUserName = SQLLogin.UserName;
					strPassWord = SQLLogin.PassWord;
					strServer = SQLLogin.Server;
					strDatabase = SQLLogin.Database;

					// Connect User with service account to sql database
					ConnString = "Server=" + strServer + ";Database=" + strDatabase  + ";User Id=" + strUserName + ";Password=" + strPassWord + ""  ;
				}
				catch (Exception er)
				{
					// Rethrowing with throw er resets the exception's stack trace to this line.
					throw er;
				}
				return ConnString;
		}


		//-------------------------------------------------
		// Functions to Execute a Stored Procedure
		// Return a Dataset (Use this calss for Mulitple tables)
		//-----------------------------------------------

		public static DataSet ExecuteSPDataSet(SQLLogin SQLLogin, string strProcName, ref SqlParameter[] ParmArray,string DsName)
		{	
		
			SqlConnection conn= new SqlConnection();

			try 

			{	
				conn.ConnectionString = 	GetConnectionString(SQLLogin);
				// Opened here, so Fill leaves the connection open and finally closes it even when
				// Fill throws.
				conn.Open();	// Open Db is Static for Easy Calling
				
				// Create A Command to Call
				SqlCommand cmd = new SqlCommand();
				cmd.CommandText = strProcName;

				cmd.CommandType = CommandType.StoredProcedure;

				cmd.Connection = conn;

				//Now Set Up and run the Command
				if (!(ParmArray == null))
				{
					// Bounds are taken from the array itself. An empty array adds no parameters.
					for(int i = ParmArray.GetLowerBound(0);i <= ParmArray.GetUpperBound(0);i++)
					{
						// The caller's SqlParameter objects are added to this command's
						// collection. One SqlParameter can belong to only one command's collection
						// at a time.
						cmd.Parameters.Add(ParmArray[i]);                    
					}

				}

				DataSet ds = new DataSet();

				// Now we just need to fill a datatable using the Adapter
				SqlDataAdapter adapt = new SqlDataAdapter  ();

				adapt.SelectCommand = cmd;

				// See if there is a Name for the Dataset
				if (DsName == "")
				{
					adapt.Fill(ds);
				}
				else
				{
					adapt.Fill(ds,DsName);
				}

				// Recieve OutPut Parameters from Back

				if (!(ParmArray == null))
				{
					// The values are read back after Fill has read all results. Only
					// ParameterDirection.Output is copied, so InputOutput and ReturnValue
					// parameters are skipped.
					for(int i = ParmArray.GetLowerBound(0);i <= ParmArray.GetUpperBound(0);i++)
					{
						if (ParmArray[i].Direction == ParameterDirection.Output)
						 {
							 // The lookup by ParameterName finds the same parameter object that
							 // was added above.
							 ParmArray[i].Value = cmd.Parameters[ParmArray[i].ParameterName].Value;
						}
					}
					// Released, so that the caller can pass the same parameters to another call.
					cmd.Parameters.Clear();

				}

				

				// Now finally return the Dataset
				return(ds);
			}

			catch
			{
				throw;
			}
				finally
			{
				conn.Close();
			}
		}

		/// <summary>
		/// Same as above on a caller connection. If the connection is closed, Fill opens it and
		/// closes it again.
		/// </summary>
		public static DataSet ExecuteSPDataSet(SqlConnection conn, string strProcName, ref SqlParameter[] ParmArray,string DsName)
		{
			// Create A Command to Call
			SqlCommand cmd = new SqlCommand();
			cmd.CommandText = strProcName;

			cmd.CommandType = CommandType.StoredProcedure;

			cmd.Connection = conn;

			//Now Set Up and run the Command
			if (!(ParmArray == null))
			{
				for(int i = ParmArray.GetLowerBound(0);i <= ParmArray.GetUpperBound(0);i++)
				{
					cmd.Parameters.Add(ParmArray[i]);                    
				}

			}

			DataSet ds = new DataSet();

			// Now we just need to fill a datatable using the Adapter
			SqlDataAdapter adapt = new SqlDataAdapter  ();

			adapt.SelectCommand = cmd;

			// See if there is a Name for the Dataset
			if (DsName == "")
			{
				adapt.Fill(ds);
			}
			else
			{
				adapt.Fill(ds,DsName);
			}

			// Recieve OutPut Parameters from Back

			if (!(ParmArray == null))
			{
				for(int i = ParmArray.GetLowerBound(0);i <= ParmArray.GetUpperBound(0);i++)
				{
					if (ParmArray[i].Direction == ParameterDirection.Output)
					{
						ParmArray[i].Value = cmd.Parameters[ParmArray[i].ParameterName].Value;
					}
				}
				// Released, so that the caller can pass the same parameters to another call.
				cmd.Parameters.Clear();

			}

				

			// Now finally return the Dataset
			return(ds);
		}

		/// <summary>
		/// Runs a stored procedure with no parameters, naming the first table DsName unless DsName
		/// is empty.
		/// </summary>
		public static DataSet ExecuteSPDataSet(SQLLogin SQLLogin, string strProcName, string DsName)
		{	
		
			SqlConnection conn= new SqlConnection();

			try 

			{	
				conn.ConnectionString = 	GetConnectionString(SQLLogin);
				conn.Open();	// Open Db is Static for Easy Calling
				
				// Create A Command to Call
				SqlCommand cmd = new SqlCommand();
				cmd.CommandText = strProcName;

				cmd.CommandType = CommandType.StoredProcedure;

				cmd.Connection = conn;

				DataSet ds = new DataSet();

				// Now we just need to fill a datatable using the Adapter
				SqlDataAdapter adapt = new SqlDataAdapter  ();

				adapt.SelectCommand = cmd;

				// See if there is a Name for the Dataset
				if (DsName == "")
				{
					adapt.Fill(ds);
				}
				else
				{
					adapt.Fill(ds,DsName);
				}

				

				// Now finally return the Dataset
				return(ds);
			}

			catch
			{
				throw;
			}
				finally
			{
				conn.Close();
			}
		}

		public static DataSet ExecuteSPDataSet(SqlConnection conn, string strProcName, string DsName)
		{
			// Create A Command to Call
			SqlCommand cmd = new SqlCommand();
			cmd.CommandText = strProcName;

			cmd.CommandType = CommandType.StoredProcedure;

			cmd.Connection = conn;

			DataSet ds = new DataSet();

			// Now we just need to fill a datatable using the Adapter
			SqlDataAdapter adapt = new SqlDataAdapter  ();

			adapt.SelectCommand = cmd;

			// See if there is a Name for the Dataset
			if (DsName == "")
			{
				adapt.Fill(ds);
			}
			else
			{
				adapt.Fill(ds,DsName);
			}

				

			// Now finally return the Dataset
			return(ds);
		}
		
		/// <summary>
		/// Runs a stored procedure with no parameters. The tables keep the adapter's default names.
		/// </summary>
		public static DataSet ExecuteSPDataSet(SQLLogin SQLLogin, string strProcName)
		{
		
			SqlConnection conn= new SqlConnection();

			try 

			{	
				// Now we just need to fill a datatable using the Adapter
				SqlDataAdapter adapt = new SqlDataAdapter  ();

				conn.ConnectionString = 	GetConnectionString(SQLLogin);
				conn.Open();	// Open Db is Static for Easy Calling
				
				// Create A Command to Call
				SqlCommand cmd = new SqlCommand();
				cmd.CommandText = strProcName;

				cmd.CommandType = CommandType.StoredProcedure;

				cmd.Connection = conn;

				adapt.SelectCommand = cmd;

				DataSet ds=new DataSet(); 

				// Fill the Dataset with info from the SProc
				adapt.Fill(ds);

				// Now finally return the Dataset
				return(ds);
			}

			catch
			{
				throw;
			}
				finally
			{
				conn.Close();
			}
		}

		public static DataSet ExecuteSPDataSet(SqlConnection conn, string strProcName)
		{

			// Create A Command to Call
			SqlCommand cmd = new SqlCommand();
			cmd.CommandText = strProcName;

			cmd.CommandType = CommandType.StoredProcedure;

			cmd.Connection = conn;

			// Now we just need to fill a datatable using the Adapter
			SqlDataAdapter adapt = new SqlDataAdapter  ();

			adapt.SelectCommand = cmd;

			DataSet ds=new DataSet(); 

			adapt.Fill(ds);

			// Now finally return the Dataset
			return(ds);
		}
		
		//-------------------------------------------------
		// Functions to Execute a Stored Procedure
		// Return a DataTable
		//-----------------------------------------------
		
		public static DataTable ExecuteSPDataTable(SQLLogin SQLLogin, string strProcName, ref SqlParameter[] ParmArray)
		{
		
			// Now create and open a sqlconnection
			SqlConnection conn= new SqlConnection();

			try 

			{	
				conn.ConnectionString = 	GetConnectionString(SQLLogin);
				conn.Open();	// Open Db is Static for Easy Calling

				// Create A Command to Call
				SqlCommand cmd = new SqlCommand();
				cmd.CommandText = strProcName;

				cmd.CommandType = CommandType.StoredProcedure;

				cmd.Connection = conn;

				if (!(ParmArray == null))
				{
					for(int i = ParmArray.GetLowerBound(0);i <= ParmArray.GetUpperBound(0);i++)
					{
						cmd.Parameters.Add(ParmArray[i]);                    
					}

				}

				// Now we just need to fill a datatable using the Adapter
				SqlDataAdapter adapt = new SqlDataAdapter  ();

				adapt.SelectCommand = cmd;

				DataTable tbl=new DataTable();

				adapt.Fill(tbl);

				// Recieve OutPut Parameters from Back

				if (!(ParmArray == null))
				{
					// The output values are read only after Fill has finished.
					for(int i = ParmArray.GetLowerBound(0);i <= ParmArray.GetUpperBound(0);i++)
					{
						if (ParmArray[i].Direction == ParameterDirection.Output)
						{
							ParmArray[i].Value = cmd.Parameters[ParmArray[i].ParameterName].Value;
						}
					}
					// Released, so that the caller can pass the same parameters to another call.
					cmd.Parameters.Clear();

				}

				return(tbl);

			}
			catch
			{

				throw;
			}
			finally
			{
				conn.Close();
			}
			
		}

		/// <summary>
		/// Uses a caller connection and leaves its state as it was. Output parameters are copied
		/// back as in the owned-connection version.
		/// </summary>
		public static DataTable ExecuteSPDataTable(SqlConnection conn, string strProcName, ref SqlParameter[] ParmArray)
		{
		

			// Create A Command to Call
			SqlCommand cmd = new SqlCommand();
			cmd.CommandText = strProcName;

			cmd.CommandType = CommandType.StoredProcedure;

			cmd.Connection = conn;

			if (!(ParmArray == null))
			{
				for(int i = ParmArray.GetLowerBound(0);i <= ParmArray.GetUpperBound(0);i++)
				{
					cmd.Parameters.Add(ParmArray[i]);                    
				}

			}

			// Now we just need to fill a datatable using the Adapter
			SqlDataAdapter adapt = new SqlDataAdapter  ();

			adapt.SelectCommand = cmd;

			DataTable tbl=new DataTable();

			adapt.Fill(tbl);

			// Recieve OutPut Parameters from Back

			if (!(ParmArray == null))
			{
				for(int i = ParmArray.GetLowerBound(0);i <= ParmArray.GetUpperBound(0);i++)
				{
					if (ParmArray[i].Direction == ParameterDirection.Output)
					{
						ParmArray[i].Value = cmd.Parameters[ParmArray[i].ParameterName].Value;
					}
				}
				// Released, so that the caller can pass the same parameters to another call.
				cmd.Parameters.Clear();

			}

			return(tbl);
			
		}
		
		/// <summary>
		/// Runs a stored procedure with no parameters into one table, using its own connection.
		/// </summary>
		public static DataTable ExecuteSPDataTable(SQLLogin SQLLogin, string strProcName)
		{

			// Now create and open a sqlconnection
			SqlConnection conn= new SqlConnection();

			try 

			{	
				conn.ConnectionString = 	GetConnectionString(SQLLogin);
				conn.Open();	// Open Db is Static for Easy Calling

				DataTable tbl=new DataTable();	
			
				// Create A Command to Call
				SqlCommand cmd = new SqlCommand();
				cmd.CommandText = strProcName;

				cmd.CommandType = CommandType.StoredProcedure;

				cmd.Connection = conn;
				
				

				// Now we just need to fill a datatable using the Adapter
				SqlDataAdapter adapt = new SqlDataAdapter  ();

				adapt.SelectCommand = cmd;

				adapt.Fill(tbl);

				return(tbl);

			}
			catch
			{

				throw;
			}
			finally
			{
				conn.Close();
			}
		}

		/// <summary>
		/// Runs on a caller connection with no parameters. Only the first result set is kept.
		/// </summary>
		public static DataTable ExecuteSPDataTable(SqlConnection conn, string strProcName)
		{
		
			// Create A Command to Call
			SqlCommand cmd = new SqlCommand();
			cmd.CommandText = strProcName;

			cmd.CommandType = CommandType.StoredProcedure;

			cmd.Connection = conn;
				
				

			// Now we just need to fill a datatable using the Adapter
			SqlDataAdapter adapt = new SqlDataAdapter  ();

			adapt.SelectCommand = cmd;

			DataTable tbl=new DataTable();

			adapt.Fill(tbl);

			return(tbl);
		}
		
		//-------------------------------------------------
		// Functions to Execute a Stored Procedure (One that
		// needs no return value)
		// for example Insert,Update and delete
		//-----------------------------------------------
		
		public static void ExecuteSP(SQLLogin SQLLogin, string strProcName, ref SqlParameter[] ParmArray)
		{
			// Create Connection to Database
			SqlConnection conn= new SqlConnection();

			

			try 

			{
				conn.ConnectionString = 	GetConnectionString(SQLLogin);
				conn.Open();	// Open Db is Static for Easy Calling
				// Create A Command to Call
				SqlCommand cmd = new SqlCommand();
				cmd.CommandText = strProcName;

				cmd.CommandType = CommandType.StoredProcedure;

				cmd.Connection = conn;

				//Now Set Up and run the Command
				if (!(ParmArray == null))
				{
					for(int i = ParmArray.GetLowerBound(0);i <= ParmArray.GetUpperBound(0);i++)
					{
						cmd.Parameters.Add(ParmArray[i]);                    
					}

				}

				// This runs synchronously, so the output parameter values are set once it returns.
				cmd.ExecuteNonQuery();


				// Recieve OutPut Parameters from Back

				if (!(ParmArray == null))
				{
					for(int i = ParmArray.GetLowerBound(0);i <= ParmArray.GetUpperBound(0);i++)
					{
						if (ParmArray[i].Direction == ParameterDirection.Output)
						{
							ParmArray[i].Value = cmd.Parameters[ParmArray[i].ParameterName].Value;
						}
					}
					// Released, so that the caller can pass the same parameters to another call.
					cmd.Parameters.Clear();

				}

			}
			catch
			{
				throw;
			}
			finally
			{
				conn.Close();
			}

		}

		/// <summary>
		/// ExecuteNonQuery needs an open connection, so the caller must open it first.
		/// </summary>
		public static void ExecuteSP(SqlConnection conn, string strProcName, ref SqlParameter[] ParmArray)
		{
		

			// Create A Command to Call
			SqlCommand cmd = new SqlCommand();
			cmd.CommandText = strProcName;

			cmd.CommandType = CommandType.StoredProcedure;

			cmd.Connection = conn;

			//Now Set Up and run the Command
			if (!(ParmArray == null))
			{
				for(int i = ParmArray.GetLowerBound(0);i <= ParmArray.GetUpperBound(0);i++)
				{
					cmd.Parameters.Add(ParmArray[i]);                    
				}

			}

			// Throws InvalidOperationException if the connection is closed.
			cmd.ExecuteNonQuery();


			// Recieve OutPut Parameters from Back

			if (!(ParmArray == null))
			{
				for(int i = ParmArray.GetLowerBound(0);i <= ParmArray.GetUpperBound(0);i++)
				{
					if (ParmArray[i].Direction == ParameterDirection.Output)
					{
						ParmArray[i].Value = cmd.Parameters[ParmArray[i].ParameterName].Value;
					}
				}
				// Released, so that the caller can pass the same parameters to another call.
				cmd.Parameters.Clear();

			}
		}

		//-------------------------------------------------
		// Functions to Execute a SQL SELECT STIIEMENT
		// Returning a DataTable
		//-----------------------------------------------
		
		public static DataTable ExecuteDataTable(SQLLogin SQLLogin, string StrSQLCommand)
			{
				// Now create and open a sqlconnection
				SqlConnection conn = new SqlConnection();

				try 

				{	
				
					DataTable tbl=new DataTable();
				
					conn.ConnectionString = 	GetConnectionString(SQLLogin);
					conn.Open();	// Open Db is Static for Easy Calling
				

					// First Set up A call to recieve the important Data

					SqlCommand cmd = new SqlCommand(StrSQLCommand,conn);

					// Now we just need to fill a datatable using the Adapter
					SqlDataAdapter adapt = new SqlDataAdapter  ();

					adapt.SelectCommand = cmd;

				

					adapt.Fill(tbl);

					return(tbl);

				}
					catch
				{
					throw;
				}
				finally
				{
					conn.Close();
				}
		}

		/// <summary>
		/// Runs plain SQL on a caller connection. Fill opens and restores the connection state as
		/// needed.
		/// </summary>
		public static DataTable ExecuteDataTable(SqlConnection conn, string StrSQLCommand)
		{
		

			// First Set up A call to recieve the important Data

			SqlCommand cmd = new SqlCommand(StrSQLCommand,conn);

			// Now we just need to fill a datatable using the Adapter
			SqlDataAdapter adapt = new SqlDataAdapter  ();

			adapt.SelectCommand = cmd;

			DataTable tbl=new DataTable();

			adapt.Fill(tbl);

			return(tbl);
		}

		//-------------------------------------------------
		// Functions to Execute a SQL SELECT STIIEMENT
		// Returning a DataSet
		//-----------------------------------------------
		

		public static DataSet ExecuteDataSet(SQLLogin SQLLogin, string StrSQLCommand,string DsName)
		{
			// Now create and open a sqlconnection
			SqlConnection conn = new SqlConnection();
		
			try 

			{	
				DataSet ds=new DataSet();
				
				conn.ConnectionString = 	GetConnectionString(SQLLogin);
				conn.Open();	// Open Db is Static for Easy Calling
				
			

				// First Set up A call to recieve the important Data

				SqlCommand cmd = new SqlCommand(StrSQLCommand,conn);

				// Now we just need to fill a dataset using the Adapter
				SqlDataAdapter adapt = new SqlDataAdapter  ();

				adapt.SelectCommand = cmd;

				// See if there is a Name for the Dataset
				if (DsName == "")
				{
					adapt.Fill(ds);
				}
				else
				{
					adapt.Fill(ds,DsName);
				}


				return(ds);

			}
				catch
			{
				throw;
			}
			finally
			{
				conn.Close();
			}
		}

		/// <summary>
		/// Same as above on a caller connection.
		/// </summary>
		public static DataSet ExecuteDataSet(SqlConnection conn, string StrSQLCommand,string DsName)
		{
			// First Set up A call to recieve the important Data

			SqlCommand cmd = new SqlCommand(StrSQLCommand,conn);

			// Now we just need to fill a dataset using the Adapter
			SqlDataAdapter adapt = new SqlDataAdapter  ();

			adapt.SelectCommand = cmd;

			DataSet ds=new DataSet();

			// See if there is a Name for the Dataset
			if (DsName == "")
			{
				adapt.Fill(ds);
			}
			else
			{
				adapt.Fill(ds,DsName);
			}


			return(ds);

		}

		/// <summary>
		/// Runs plain SQL into a DataSet with default table names.
		/// </summary>
		public static DataSet ExecuteDataSet(SQLLogin SQLLogin, string StrSQLCommand)
		{
		
			// Now create and open a sqlconnection
			SqlConnection conn = new SqlConnection();
		
			try 

			{	
				DataSet ds=new DataSet();
				
				conn.ConnectionString = 	GetConnectionString(SQLLogin);
				conn.Open();	// Open Db is Static for Easy Calling
				
			

				// First Set up A call to recieve the important Data

				SqlCommand cmd = new SqlCommand(StrSQLCommand,conn);

				// Now we just need to fill a dataset using the Adapter
				SqlDataAdapter adapt = new SqlDataAdapter  ();

				adapt.SelectCommand = cmd;

			
					adapt.Fill(ds);
			

				return(ds);

			}
			catch
			{
				throw;
			}
			finally
			{
				conn.Close();
			}
		}

		public static DataSet ExecuteDataSet(SqlConnection conn, string StrSQLCommand)
		{
		

			// First Set up A call to recieve the important Data

			SqlCommand cmd = new SqlCommand(StrSQLCommand,conn);

			// Now we just need to fill a dataset using the Adapter
			SqlDataAdapter adapt = new SqlDataAdapter  ();

			adapt.SelectCommand = cmd;

			DataSet ds=new DataSet();

			adapt.Fill(ds);

			return(ds);

		}
		


		//-------------------------
		// Allow a Direct SQL DDL into Database - Only use in necceary cases

		public static void ExecuteDDL(SQLLogin SQLLogin, string strDDLStatement)
		{
			// First get a connection
			SqlConnection conn = new SqlConnection(GetConnectionString(SQLLogin));

			try 

			{

				// Create a command to use As DDL
				SqlCommand cmd = new SqlCommand();
				conn.Open();	// Open Database Re Allocate for Static.
			

				// Now the Command

				cmd.CommandText = strDDLStatement;
				cmd.Connection = conn;

				// The statement is plain text and wont return data
				cmd.CommandType = System.Data.CommandType.Text;

				// We want to Timeout after 15 secs
				cmd.CommandTimeout = 15;

				// finally we execute the statement which will carry out the change
				cmd.ExecuteNonQuery();
				// Closing again in finally is harmless, because Close on a closed SqlConnection
				// does nothing.
				conn.Close();
			}
				catch
			{

				throw;
			}
			finally
			{
				conn.Close();
			}
		}

		/// <summary>
		/// Needs an already open caller connection, because ExecuteNonQuery does not open it.
		/// </summary>
		public static void ExecuteDDL(SqlConnection conn, string strDDLStatement)
		{
		
			// Now the Command

			SqlCommand cmd = new SqlCommand();

			cmd.CommandText = strDDLStatement;
			cmd.Connection = conn;
			
			// The statement is plain text and wont return data
			cmd.CommandType = System.Data.CommandType.Text;

			// We want to Timeout after 15 secs
			cmd.CommandTimeout = 15;

			// finally we execute the statement which will carry out the change
			cmd.ExecuteNonQuery();
		}

		///////////
		/// Data Type Functions
		///////////
		public static string GetString(DataRow dr, string FieldName)
		{
			if (System.Convert.IsDBNull(dr[FieldName]))
			{
				return "";
			}
			else
			{
				return System.Convert.ToString(dr[FieldName]);		
			}

		}
		public static DateTime GetDate(DataRow dr, string FieldName)
		{
			// A database null maps to 1 January 2001, and the date string parses the same under
			// either day-first or month-first ordering.
			if (System.Convert.IsDBNull(dr[FieldName]))
			{
				// Seed a Date to Jan 01, 2001
				return System.Convert.ToDateTime("01/01/2001");
			}
			else
			{
				return System.Convert.ToDateTime(dr[FieldName]);		
			}
		}
		public static double GetDouble(DataRow dr, string FieldName)
		{
			if (System.Convert.IsDBNull(dr[FieldName]))
			{
				return 0;
			}
			else
			{
				return System.Convert.ToDouble(dr[FieldName]);		
			}
		}
		public static int GetInteger(DataRow dr, string FieldName)
		{
			if (System.Convert.IsDBNull(dr[FieldName]))
			{
				return 0;
			}
			else
			{
				// Rounds to even and throws on overflow, as Convert.ToInt32 does.
				return System.Convert.ToInt32(dr[FieldName]);		
			}
		}
		public static bool GetBoolean(DataRow dr, string FieldName)
		{
			if (System.Convert.IsDBNull(dr[FieldName]))
			{
				return false;
			}
			else
			{
				return System.Convert.ToBoolean(dr[FieldName]);		
			}
		}
	}
}
