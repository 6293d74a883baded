// Stand-in for SQL Server: one client connection. It speaks the TDS messages that SqlClient
// sends (PRELOGIN, LOGIN7, SQL batches, RPC requests, attention) and runs each statement on
// its own MariaDB connection.
using System.Data;
using System.Net.Sockets;
using System.Text;
using MySqlConnector;

namespace SqlServerStandIn
{
	public class TdsSession
	{
		private const byte SqlBatch = 0x01, Rpc = 0x03, Reply = 0x04, Attention = 0x06, Login7 = 0x10, PreLogin = 0x12;
		private const byte TokenDone = 0xFD, TokenDoneProc = 0xFE, TokenDoneInProc = 0xFF;
		private const ushort DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10, DoneAttention = 0x20;
		private const int PacketSize = 4096;

		private readonly TcpClient client;
		private readonly NetworkStream stream;
		private readonly string mariaDB;
		private MySqlConnection connection;

		public TdsSession(TcpClient client, string mariaDB)
		{
			this.client = client;
			this.stream = client.GetStream();
			this.mariaDB = mariaDB;
		}

		public void Run()
		{
			try
			{
				while (true)
				{
					byte type;
					byte[] message = ReadMessage(out type);
					if (message == null)
					{
						break;
					}
					TdsWriter reply = new TdsWriter();
					switch (type)
					{
						case PreLogin:
							WritePreLogin(reply);
							break;
						case Login7:
							if (!Login(message, reply))
							{
								Send(reply);
								return;
							}
							break;
						case SqlBatch:
							RunBatch(message, reply);
							break;
						case Rpc:
							RunRpc(message, reply);
							break;
						case Attention:
							// Nothing is cancelled here: a request has already run to its end
							// before the next message is read, so the attention only gets its
							// acknowledging done token, whereas SQL Server stops the running
							// request.
							reply.Done(TokenDone, DoneAttention, 0, 0);
							break;
						default:
							reply.Error(0, 16, "The SQL Server stand-in does not handle TDS message type " + type + ".");
							reply.Done(TokenDone, DoneError, 0, 0);
							break;
					}
					Send(reply);
				}
			}
			catch (IOException)
			{
			}
			catch (Exception ex)
			{
				Console.Error.WriteLine(ex);
			}
			finally
			{
				connection?.Dispose();
				client.Close();
			}
		}

		// ---- Packets

		private byte[] ReadMessage(out byte type)
		{
			type = 0;
			MemoryStream message = new MemoryStream();
			byte[] header = new byte[8];
			while (true)
			{
				if (!ReadExactly(header))
				{
					return null;
				}
				type = header[0];
				byte[] payload = new byte[((header[2] << 8) | header[3]) - 8];
				if (!ReadExactly(payload))
				{
					return null;
				}
				message.Write(payload, 0, payload.Length);
				// Only the end-of-message bit is looked at; a reset-connection request in the
				// status byte is ignored, so nothing on the MariaDB connection is reset, unlike
				// SQL Server.
				if ((header[1] & 0x01) != 0)
				{
					return message.ToArray();
				}
			}
		}

		private bool ReadExactly(byte[] buffer)
		{
			int read = 0;
			while (read < buffer.Length)
			{
				int n = stream.Read(buffer, read, buffer.Length - read);
				if (n == 0)
				{
					return false;
				}
				read += n;
			}
			return true;
		}

		private void Send(TdsWriter reply)
		{
			byte[] data = reply.ToArray();
			int offset = 0;
			byte packetId = 1;
			do
			{
				int length = Math.Min(PacketSize - 8, data.Length - offset);
				bool last = offset + length >= data.Length;
				byte[] packet = new byte[length + 8];
				packet[0] = Reply;
				packet[1] = (byte)(last ? 0x01 : 0x00);
				packet[2] = (byte)((length + 8) >> 8);
				packet[3] = (byte)(length + 8);
				// The SPID bytes stay zero, where SQL Server puts the session id.
				packet[6] = packetId++;
				Array.Copy(data, offset, packet, 8, length);
				stream.Write(packet, 0, packet.Length);
				offset += length;
			}
			while (offset < data.Length);
		}

		// ---- PRELOGIN and LOGIN7

		private static void WritePreLogin(TdsWriter reply)
		{
			// Options: VERSION, ENCRYPTION (not supported, so the login comes in clear), INSTOPT,
			// THREADID, MARS (off).
			byte[][] values = { new byte[] { 11, 0, 0x0C, 0x38, 0, 0 }, new byte[] { 0x02 }, new byte[] { 0 }, new byte[0], new byte[] { 0 } };
			int offset = values.Length * 5 + 1;
			for (int i = 0; i < values.Length; i++)
			{
				reply.Byte((byte)i);
				reply.UShortBigEndian(offset);
				reply.UShortBigEndian(values[i].Length);
				offset += values[i].Length;
			}
			reply.Byte(0xFF);
			foreach (byte[] value in values)
			{
				reply.Bytes(value);
			}
		}

		private bool Login(byte[] login, TdsWriter reply)
		{
			string user = LoginString(login, 40);
			string password = LoginPassword(login, 44);
			string database = LoginString(login, 68);
			MySqlConnectionStringBuilder builder = new MySqlConnectionStringBuilder(mariaDB)
			{
				UserID = user,
				Password = password,
				Database = database,
				AllowUserVariables = true,
				ConvertZeroDateTime = true,
				Pooling = false,
			};
			try
			{
				connection = new MySqlConnection(builder.ConnectionString);
				connection.Open();
			}
			catch (MySqlException ex)
			{
				Console.Error.WriteLine("Login refused for " + user + ": " + ex.Message);
				reply.Error(18456, 14, "Login failed for user '" + user + "'.");
				reply.Done(TokenDone, DoneError, 0, 0);
				return false;
			}

			reply.EnvChange(1, database, "master");
			reply.EnvChange(2, "us_english", "");
			// The packet size asked for in LOGIN7 is ignored; replies are always cut at 4096
			// bytes.
			reply.EnvChange(4, PacketSize.ToString(), PacketSize.ToString());
			// SQL collation: Latin1_General, case-insensitive.
			reply.Byte(0xE3);
			reply.UShort(1 + 1 + 5 + 1);
			reply.Byte(7);
			reply.Byte(5);
			reply.Bytes(TdsWriter.Collation);
			reply.Byte(0);
			// LOGINACK: SQL interface, TDS 7.4, program name and version.
			string program = "Microsoft SQL Server";
			reply.Byte(0xAD);
			reply.UShort(1 + 4 + 1 + program.Length * 2 + 4);
			reply.Byte(1);
			reply.Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 });
			reply.BVarChar(program);
			reply.Bytes(new byte[] { 11, 0, 0x0C, 0x38 });
			reply.Done(TokenDone, 0, 0, 0);
			return true;
		}

		private static string LoginString(byte[] login, int at)
		{
			int offset = BitConverter.ToUInt16(login, at);
			int length = BitConverter.ToUInt16(login, at + 2);
			return Encoding.Unicode.GetString(login, offset, length * 2);
		}

		private static string LoginPassword(byte[] login, int at)
		{
			// LOGIN7 carries the password with each byte's nibbles swapped and XORed with 0xA5.
			int offset = BitConverter.ToUInt16(login, at);
			byte[] password = new byte[BitConverter.ToUInt16(login, at + 2) * 2];
			for (int i = 0; i < password.Length; i++)
			{
				int b = login[offset + i] ^ 0xA5;
				password[i] = (byte)(((b & 0x0F) << 4) | (b >> 4));
			}
			return Encoding.Unicode.GetString(password);
		}

		// ---- Requests

		private static int SkipAllHeaders(byte[] message)
		{
			return BitConverter.ToInt32(message, 0);
		}

		private void RunBatch(byte[] message, TdsWriter reply)
		{
			int start = SkipAllHeaders(message);
			// The text goes to MariaDB unchanged, so it must be SQL that MariaDB understands;
			// T-SQL is not translated.
			string sql = Encoding.Unicode.GetString(message, start, message.Length - start);
			using (MySqlCommand command = new MySqlCommand(sql, connection))
			{
				Execute(command, reply, TokenDone);
			}
		}

		private void RunRpc(byte[] message, TdsWriter reply)
		{
			TdsReader reader = new TdsReader(message, SkipAllHeaders(message));
			string procedure;
			int nameLength = reader.UShort();
			if (nameLength == 0xFFFF)
			{
				int id = reader.UShort();
				// Only procedure id 10 is known; any other id becomes a name such as #11 that
				// MariaDB is asked to call as a stored procedure.
				procedure = id == 10 ? "sp_executesql" : "#" + id;
			}
			else
			{
				procedure = reader.Unicode(nameLength);
			}
			// The option flags are read and dropped.
			reader.UShort();

			List<RpcParameter> parameters = new List<RpcParameter>();
			while (!reader.AtEnd)
			{
				RpcParameter parameter = new RpcParameter();
				parameter.Name = reader.Unicode(reader.Byte());
				parameter.Output = (reader.Byte() & 0x01) != 0;
				parameter.Value = reader.TypedValue();
				parameters.Add(parameter);
			}

			using (MySqlCommand command = new MySqlCommand())
			{
				command.Connection = connection;
				if (string.Equals(procedure, "sp_executesql", StringComparison.OrdinalIgnoreCase))
				{
					// @stmt, then the declarations of the parameters, then their values.
					command.CommandText = Convert.ToString(parameters[0].Value);
					parameters = parameters.Skip(2).ToList();
				}
				else
				{
					command.CommandText = procedure;
					command.CommandType = CommandType.StoredProcedure;
				}
				foreach (RpcParameter parameter in parameters)
				{
					MySqlParameter p = command.Parameters.AddWithValue(parameter.Name, parameter.Value);
					if (parameter.Output)
					{
						p.Direction = ParameterDirection.InputOutput;
					}
				}
				if (!Execute(command, reply, TokenDoneInProc))
				{
					reply.Done(TokenDoneProc, DoneError, 0, 0);
					return;
				}
				for (int i = 0; i < parameters.Count; i++)
				{
					if (parameters[i].Output)
					{
						reply.ReturnValue(i, parameters[i].Name, command.Parameters[i].Value);
					}
				}
				// The return status is always 0, not the procedure's own return value as SQL
				// Server sends it.
				reply.ReturnStatus(0);
				reply.Done(TokenDoneProc, 0, 0, 0);
			}
		}

		/// <summary>
		/// Runs the command and writes each result set, then a done token with the rows it
		/// affected; a MariaDB error goes back as an error token. False when it failed.
		/// </summary>
		private static bool Execute(MySqlCommand command, TdsWriter reply, byte doneToken)
		{
			try
			{
				using (MySqlDataReader reader = command.ExecuteReader())
				{
					do
					{
						if (reader.FieldCount > 0)
						{
							long rows = reply.ResultSet(reader);
							reply.Done(doneToken, DoneMore | DoneCount, 0xC1, rows);
						}
					}
					while (reader.NextResult());
					int affected = reader.RecordsAffected;
					reply.Done(doneToken, affected >= 0 ? DoneCount : (ushort)0, 0xC5, Math.Max(affected, 0));
				}
				return true;
			}
			catch (MySqlException ex)
			{
				// The number is MariaDB's own error code, and the severity is always 16.
				reply.Error(ex.Number, 16, ex.Message);
				reply.Done(doneToken, DoneError, 0, 0);
				return false;
			}
		}

		private class RpcParameter
		{
			public string Name;
			public bool Output;
			public object Value;
		}
	}
}
