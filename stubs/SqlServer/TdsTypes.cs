// Stand-in for SQL Server: the TDS tokens it writes and the typed values it reads from RPC
// requests. Values go out in the types SqlClient reads: INTN, BITN, FLTN, DECIMALN, DATETIMN,
// NVARCHAR (PLP for long text) and VARBINARY.
using System.Data.Common;
using System.Numerics;
using System.Text;
using MySqlConnector;

namespace SqlServerStandIn
{
	public class TdsWriter
	{
		// Latin1_General, case-insensitive, accent-sensitive.
		public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
		private static readonly DateTime SqlEpoch = new DateTime(1900, 1, 1);

		private readonly MemoryStream buffer = new MemoryStream();

		public byte[] ToArray() => buffer.ToArray();

		public void Byte(byte value) => buffer.WriteByte(value);
		public void Bytes(byte[] value) => buffer.Write(value, 0, value.Length);
		public void UShort(int value) => Bytes(BitConverter.GetBytes((ushort)value));
		public void UShortBigEndian(int value) { Byte((byte)(value >> 8)); Byte((byte)value); }
		public void Int(int value) => Bytes(BitConverter.GetBytes(value));
		public void Long(long value) => Bytes(BitConverter.GetBytes(value));
		public void Unicode(string value) => Bytes(Encoding.Unicode.GetBytes(value));

		public void BVarChar(string value)
		{
			Byte((byte)value.Length);
			Unicode(value);
		}

		public void EnvChange(byte type, string newValue, string oldValue)
		{
			Byte(0xE3);
			UShort(1 + 1 + newValue.Length * 2 + 1 + oldValue.Length * 2);
			Byte(type);
			BVarChar(newValue);
			BVarChar(oldValue);
		}

		public void Done(byte token, ushort status, ushort command, long rows)
		{
			Byte(token);
			UShort(status);
			UShort(command);
			Long(rows);
		}

		public void Error(int number, byte severity, string message)
		{
			string server = "localhost";
			Byte(0xAA);
			// The state is always 1 and the line number 1, whatever statement failed.
			UShort(4 + 1 + 1 + 2 + message.Length * 2 + 1 + server.Length * 2 + 1 + 4);
			Int(number);
			Byte(1);
			Byte(severity);
			UShort(message.Length);
			Unicode(message);
			BVarChar(server);
			BVarChar("");
			Int(1);
		}

		public void ReturnStatus(int value)
		{
			Byte(0x79);
			Int(value);
		}

		public void ReturnValue(int ordinal, string name, object value)
		{
			Column column = Column.For(value is DBNull || value == null ? typeof(string) : value.GetType(), 0, 4000);
			Byte(0xAC);
			UShort(ordinal);
			BVarChar(name);
			Byte(0x01);
			Int(0);
			UShort(0);
			column.WriteTypeInfo(this);
			column.WriteValue(this, value);
		}

		/// <summary>Writes the column metadata and every row; returns the row count.</summary>
		public long ResultSet(MySqlDataReader reader)
		{
			var schema = reader.GetColumnSchema();
			Column[] columns = new Column[reader.FieldCount];
			Byte(0x81);
			UShort(columns.Length);
			for (int i = 0; i < columns.Length; i++)
			{
				columns[i] = Column.For(reader.GetFieldType(i), schema[i].NumericScale ?? 0, schema[i].ColumnSize ?? int.MaxValue);
				Int(0);
				UShort(0x0009); // nullable, updatable unknown
				columns[i].WriteTypeInfo(this);
				BVarChar(reader.GetName(i));
			}
			long rows = 0;
			while (reader.Read())
			{
				Byte(0xD1);
				for (int i = 0; i < columns.Length; i++)
				{
					columns[i].WriteValue(this, reader.GetValue(i));
				}
				rows++;
			}
			return rows;
		}

		private class Column
		{
			private byte type;
			private int length;
			private int scale;

			public static Column For(Type clr, int scale, int size)
			{
				if (clr == typeof(bool)) return new Column { type = 0x68, length = 1 };
				if (clr == typeof(byte)) return new Column { type = 0x26, length = 1 };
				if (clr == typeof(sbyte) || clr == typeof(short)) return new Column { type = 0x26, length = 2 };
				if (clr == typeof(ushort) || clr == typeof(int)) return new Column { type = 0x26, length = 4 };
				if (clr == typeof(uint) || clr == typeof(long) || clr == typeof(ulong)) return new Column { type = 0x26, length = 8 };
				if (clr == typeof(float)) return new Column { type = 0x6D, length = 4 };
				if (clr == typeof(double)) return new Column { type = 0x6D, length = 8 };
				if (clr == typeof(decimal)) return new Column { type = 0x6A, length = 17, scale = Math.Min(scale, 38) };
				// Every date and time value goes out as DATETIME, rounded to 1/300 second,
				// whatever the MariaDB column type.
				if (clr == typeof(DateTime)) return new Column { type = 0x6F, length = 8 };
				if (clr == typeof(byte[])) return new Column { type = 0xA5, length = size <= 8000 ? 8000 : 0xFFFF };
				// Types with no mapping above, such as TimeSpan or Guid, go out as NVARCHAR text
				// rather than as SQL Server's time or uniqueidentifier types.
				return new Column { type = 0xE7, length = size <= 4000 ? 8000 : 0xFFFF };
			}

			public void WriteTypeInfo(TdsWriter w)
			{
				w.Byte(type);
				if (type == 0xE7 || type == 0xA5)
				{
					w.UShort(length);
					if (type == 0xE7)
					{
						// Every text column carries this one collation, not that of its MariaDB
						// column.
						w.Bytes(Collation);
					}
				}
				else
				{
					w.Byte((byte)length);
					if (type == 0x6A)
					{
						// Precision is always 38, not the column's own, which SQL Server would
						// send.
						w.Byte(38);
						w.Byte((byte)scale);
					}
				}
			}

			public void WriteValue(TdsWriter w, object value)
			{
				bool isNull = value == null || value is DBNull;
				switch (type)
				{
					case 0xE7:
					case 0xA5:
						byte[] data = isNull ? null : type == 0xA5 ? (byte[])value : Encoding.Unicode.GetBytes(Text(value));
						if (length == 0xFFFF)
						{
							w.Plp(data);
						}
						else if (data == null)
						{
							w.UShort(0xFFFF);
						}
						else
						{
							w.UShort(data.Length);
							w.Bytes(data);
						}
						return;
				}
				if (isNull)
				{
					w.Byte(0);
					return;
				}
				w.Byte((byte)length);
				switch (type)
				{
					case 0x68:
						w.Byte((byte)(Convert.ToBoolean(value) ? 1 : 0));
						break;
					case 0x26:
						long number = Convert.ToInt64(value);
						w.Bytes(BitConverter.GetBytes(number).Take(length).ToArray());
						break;
					case 0x6D:
						w.Bytes(length == 4 ? BitConverter.GetBytes(Convert.ToSingle(value)) : BitConverter.GetBytes(Convert.ToDouble(value)));
						break;
					case 0x6A:
						BigInteger scaled = new BigInteger(Math.Round(Convert.ToDecimal(value) * (decimal)Math.Pow(10, scale)));
						w.Byte((byte)(scaled.Sign < 0 ? 0 : 1));
						byte[] magnitude = BigInteger.Abs(scaled).ToByteArray();
						Array.Resize(ref magnitude, 16);
						w.Bytes(magnitude);
						break;
					case 0x6F:
						DateTime date = (DateTime)value;
						w.Int((date.Date - SqlEpoch).Days);
						w.Int((int)Math.Round(date.TimeOfDay.Ticks / (TimeSpan.TicksPerSecond / 300.0)));
						break;
				}
			}

			private static string Text(object value)
			{
				return value is IFormattable formattable ? formattable.ToString(null, System.Globalization.CultureInfo.InvariantCulture) : value.ToString();
			}
		}

		private void Plp(byte[] data)
		{
			if (data == null)
			{
				Long(-1);
				return;
			}
			Long(data.Length);
			if (data.Length > 0)
			{
				Int(data.Length);
				Bytes(data);
			}
			Int(0);
		}
	}

	public class TdsReader
	{
		private static readonly DateTime SqlEpoch = new DateTime(1900, 1, 1);
		private readonly byte[] data;
		private int position;

		public TdsReader(byte[] data, int position)
		{
			this.data = data;
			this.position = position;
		}

		public bool AtEnd => position >= data.Length;

		public byte Byte() => data[position++];

		public int UShort()
		{
			int value = BitConverter.ToUInt16(data, position);
			position += 2;
			return value;
		}

		public byte[] Take(int count)
		{
			byte[] value = new byte[count];
			Array.Copy(data, position, value, 0, count);
			position += count;
			return value;
		}

		public string Unicode(int chars) => Encoding.Unicode.GetString(Take(chars * 2));

		/// <summary>Reads a TYPE_INFO and the value that follows it.</summary>
		public object TypedValue()
		{
			byte type = Byte();
			switch (type)
			{
				case 0x1F: return DBNull.Value;
				case 0x30: return Byte();
				case 0x32: return Byte() != 0;
				case 0x34: return BitConverter.ToInt16(Take(2), 0);
				case 0x38: return BitConverter.ToInt32(Take(4), 0);
				case 0x7F: return BitConverter.ToInt64(Take(8), 0);
				case 0x3B: return BitConverter.ToSingle(Take(4), 0);
				case 0x3E: return BitConverter.ToDouble(Take(8), 0);
				case 0x3D: return DateTimeValue(Take(8));
				case 0x3C: return Money(Take(8));
				case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:
					Byte();
					return NullableFixed(type, Take(Byte()));
				case 0x6A: case 0x6C: case 0x37: case 0x3F:
					Byte();
					Byte();
					int scale = Byte();
					int length = Byte();
					if (length == 0) return DBNull.Value;
					bool positive = Byte() == 1;
					decimal magnitude = (decimal)new BigInteger(Take(length - 1).Concat(new byte[] { 0 }).ToArray()) / (decimal)Math.Pow(10, scale);
					return positive ? magnitude : -magnitude;
				case 0x28:
					return Byte() == 0 ? (object)DBNull.Value : DateValue(Take(3));
				case 0x29: case 0x2A: case 0x2B:
					int timeScale = Byte();
					int total = Byte();
					if (total == 0) return DBNull.Value;
					int timeLength = timeScale <= 2 ? 3 : timeScale <= 4 ? 4 : 5;
					byte[] timeBytes = Take(timeLength);
					Array.Resize(ref timeBytes, 8);
					TimeSpan time = TimeSpan.FromTicks(BitConverter.ToInt64(timeBytes, 0) * (long)Math.Pow(10, 7 - timeScale));
					if (type == 0x29) return time;
					DateTime dateTime = DateValue(Take(3)) + time;
					// The time-zone offset is read and dropped, so the parameter arrives as a
					// plain DateTime.
					if (type == 0x2B) Take(2);
					return dateTime;
				case 0xA7: case 0xAF: case 0xE7: case 0xEF:
				case 0xA5: case 0xAD:
					int maxLength = UShort();
					bool unicode = type == 0xE7 || type == 0xEF;
					// The collation is skipped, so VARCHAR bytes are decoded as Latin-1 whatever
					// collation the client sent.
					if (type != 0xA5 && type != 0xAD) Take(5);
					byte[] bytes = maxLength == 0xFFFF ? Plp() : Sized();
					if (bytes == null) return DBNull.Value;
					if (type == 0xA5 || type == 0xAD) return bytes;
					return unicode ? Encoding.Unicode.GetString(bytes) : Encoding.Latin1.GetString(bytes);
				default:
					// Other types, such as XML or table-valued parameters, throw here; Run logs
					// the exception and closes the connection, whereas SQL Server accepts them.
					throw new NotSupportedException("TDS parameter type 0x" + type.ToString("X2"));
			}
		}

		private object NullableFixed(byte type, byte[] value)
		{
			if (value.Length == 0) return DBNull.Value;
			switch (type)
			{
				case 0x26:
					int size = value.Length;
					Array.Resize(ref value, 8);
					long number = BitConverter.ToInt64(value, 0);
					if (size == 8) return number;
					if (size == 4) return BitConverter.ToInt32(value, 0);
					return size == 2 ? (object)BitConverter.ToInt16(value, 0) : value[0];
				case 0x68: return value[0] != 0;
				case 0x6D: return value.Length == 4 ? (object)BitConverter.ToSingle(value, 0) : BitConverter.ToDouble(value, 0);
				case 0x6E: return value.Length == 4 ? BitConverter.ToInt32(value, 0) / 10000m : Money(value);
				case 0x6F:
					if (value.Length == 4) return SqlEpoch.AddDays(BitConverter.ToUInt16(value, 0)).AddMinutes(BitConverter.ToUInt16(value, 2));
					return DateTimeValue(value);
				// A uniqueidentifier parameter is handed on as a string.
				default: return new Guid(value).ToString();
			}
		}

		private static DateTime DateTimeValue(byte[] value)
		{
			return SqlEpoch.AddDays(BitConverter.ToInt32(value, 0)).AddTicks((long)Math.Round(BitConverter.ToUInt32(value, 4) * (TimeSpan.TicksPerSecond / 300.0)));
		}

		private static DateTime DateValue(byte[] value)
		{
			return DateTime.MinValue.AddDays(value[0] | (value[1] << 8) | (value[2] << 16));
		}

		private static decimal Money(byte[] value)
		{
			long cents = ((long)BitConverter.ToInt32(value, 0) << 32) | BitConverter.ToUInt32(value, 4);
			return cents / 10000m;
		}

		private byte[] Sized()
		{
			int length = UShort();
			return length == 0xFFFF ? null : Take(length);
		}

		private byte[] Plp()
		{
			ulong total = BitConverter.ToUInt64(Take(8), 0);
			if (total == ulong.MaxValue) return null;
			MemoryStream value = new MemoryStream();
			while (true)
			{
				int chunk = BitConverter.ToInt32(Take(4), 0);
				if (chunk == 0) return value.ToArray();
				value.Write(Take(chunk), 0, chunk);
			}
		}
	}
}
