//-----------------------------------------------------
// Module: ODBC.cs
// Created Date: 30/05/2003
//  
//  Modified to work with ODBC connections
//
// Last Modified Date: 29/12/2004
 
//  Following Functions are used to Query an ODBC Database using
//   ODBC
//    
//   ODBC Database
//-----------------------------------------------------

using System;
using System.Web.UI;
using System.Data;
using System.Data.OleDb;
using System.Data.Odbc;
using System.Data.SqlClient;
using System.Data.Common;

namespace Datalayer
{
	/// <summary>
	/// ODBC versions of the query helpers. They run on a connection the caller supplies and never
	/// open or close it.
	/// </summary>
	public class ODBC
	{
		/// <summary>
		/// A DataAdapter opens a closed connection for the Fill and closes it again afterwards. An
		/// already open connection is left open.
		/// </summary>
		public static DataTable ExecuteDataTable(OdbcConnection conn, string StrSQLCommand)
			{
				// First Set up A call to recieve the important Data

				OdbcCommand cmd = new OdbcCommand(StrSQLCommand,conn);

				// Now we just need to fill a datatable using the Adapter
				OdbcDataAdapter adapt = new OdbcDataAdapter  ();

				adapt.SelectCommand = cmd;

				DataTable tbl=new DataTable();

				adapt.Fill(tbl);

				return (tbl);
			}

		public static DataSet ExecuteDataSet(OdbcConnection conn, string StrSQLCommand,string DsName)
		{
			// First Set up A call to recieve the important Data
			OdbcCommand cmd = new OdbcCommand(StrSQLCommand,conn);

			// Now we just need to fill a dataset using the Adapter
			OdbcDataAdapter adapt = new OdbcDataAdapter  ();

			adapt.SelectCommand = cmd;

			DataSet ds = new DataSet();

			// See if there is a Name for the Dataset
			if (DsName == "")
			{
				adapt.Fill(ds);
			}
			else
			{
				adapt.Fill(ds,DsName);
			}


			return (ds);

		}

		public static DataSet ExecuteDataSet(OdbcConnection conn, string StrSQLCommand)
		{
			// First Set up A call to recieve the important Data

			OdbcCommand cmd = new OdbcCommand(StrSQLCommand,conn);

			// Now we just need to fill a dataset using the Adapter
			OdbcDataAdapter adapt = new OdbcDataAdapter  ();

			adapt.SelectCommand = cmd;

			DataSet ds = new DataSet();
			adapt.Fill(ds);

			return (ds);

		}
		
		/// <summary>
		/// Runs any statement without returning rows. The connection must already be open, because
		/// ExecuteNonQuery does not open it.
		/// </summary>
		public static void ExecuteDDL(OdbcConnection conn, string strDDLStatement)
		{
			// We need to create a command
			OdbcCommand cmd = new OdbcCommand();

			cmd.CommandText = strDDLStatement;
			cmd.Connection = conn;
			
			// The statement is plain text and wont return data
			cmd.CommandType = CommandType.Text;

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
		/// <summary>
		/// A database null becomes 1 January 2001. The string parses to the same date whether the
		/// culture reads day or month first, since both parts are 01.
		/// </summary>
		public static DateTime GetDate(DataRow dr, string FieldName)
		{
			if (System.Convert.IsDBNull(dr[FieldName]))
			{
				// Seed a Date to Jan 01, 2001
				return System.Convert.ToDateTime("01/01/2001");
			}
			else
			{
				// A string field is parsed with the current culture.
				return System.Convert.ToDateTime(dr[FieldName]);		
			}
		}
		public static double GetDouble(DataRow dr, string FieldName)
		{
			// A database null becomes 0, the same as a stored zero.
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
				// Convert.ToInt32 rounds fractional values to even, so 2.5 becomes 2. A value
				// outside the Int32 range throws OverflowException.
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
				// Strings must be "True" or "False". Numeric values convert as nonzero = true.
				return System.Convert.ToBoolean(dr[FieldName]);		
			}
		}
	}
}
