/*
 * Theory tests that run the same null and conversion checks against both the SQLServer and the
 * ODBC typed readers. Row builds a single-field row, and Readers supplies one array of reader
 * delegates per class.
 */
using System;
using System.Data;
using Datalayer;
using Xunit;

namespace DatalayerTests
{
	/// <summary>
	/// The typed readers of SQLServer and ODBC share their rules: a database null gives the
	/// type's default, a value is converted as Convert does.
	/// </summary>
	public class TypedReaderTests
	{
		/// <summary>
		/// The column takes the value's own type so the value is stored unchanged. A DBNull value
		/// gets an object column.
		/// </summary>
		private static DataRow Row(object value)
		{
			DataTable tbl = new DataTable();
			tbl.Columns.Add("Field", value == DBNull.Value ? typeof(object) : value.GetType());
			tbl.Rows.Add(value);
			return tbl.Rows[0];
		}

		/// <summary>
		/// Each array lists the readers in the order string, date, double, int and bool, and the
		/// tests pick them by that index. The two entries make each theory run once per class.
		/// </summary>
		public static TheoryData<Func<DataRow, string, object>[]> Readers = new TheoryData<Func<DataRow, string, object>[]>
		{
			new Func<DataRow, string, object>[] { (r, f) => SQLServer.GetString(r, f), (r, f) => SQLServer.GetDate(r, f), (r, f) => SQLServer.GetDouble(r, f), (r, f) => SQLServer.GetInteger(r, f), (r, f) => SQLServer.GetBoolean(r, f) },
			new Func<DataRow, string, object>[] { (r, f) => ODBC.GetString(r, f), (r, f) => ODBC.GetDate(r, f), (r, f) => ODBC.GetDouble(r, f), (r, f) => ODBC.GetInteger(r, f), (r, f) => ODBC.GetBoolean(r, f) },
		};

		[Theory]
		[MemberData(nameof(Readers))]
		public void NullGivesTheDefaults(Func<DataRow, string, object>[] read)
		{
			DataRow row = Row(DBNull.Value);
			// Each null reads back as its default: an empty string, the fixed date, 0.0, 0 and
			// false.
			Assert.Equal("", read[0](row, "Field"));
			Assert.Equal(new DateTime(2001, 1, 1), read[1](row, "Field"));
			Assert.Equal(0.0, read[2](row, "Field"));
			Assert.Equal(0, read[3](row, "Field"));
			Assert.Equal(false, read[4](row, "Field"));
		}

		[Theory]
		[MemberData(nameof(Readers))]
		public void ValuesAreConverted(Func<DataRow, string, object>[] read)
		{
			// An int field is read back as its text, "12".
			Assert.Equal("12", read[0](Row(12), "Field"));
			Assert.Equal(new DateTime(2024, 3, 15, 10, 30, 0), read[1](Row(new DateTime(2024, 3, 15, 10, 30, 0)), "Field"));
			// A string field is parsed into a double.
			Assert.Equal(2.75, read[2](Row("2.75"), "Field"));
			// Convert.ToInt32 rounds half to even.
			Assert.Equal(2, read[3](Row(2.5), "Field"));
			// 3.5 lies halfway between 3 and 4 and rounds to the even 4.
			Assert.Equal(4, read[3](Row(3.5), "Field"));
			// Any nonzero number is read as true and zero as false.
			Assert.Equal(true, read[4](Row(1), "Field"));
			Assert.Equal(false, read[4](Row(0), "Field"));
			Assert.Equal(true, read[4](Row("True"), "Field"));
			// Only "True" or "False" strings parse, so "yes" throws.
			Assert.Throws<FormatException>(() => read[4](Row("yes"), "Field"));
		}
	}
}
