// Stand-in for SQL Server, which cannot be had on these machines: a small TDS server on
// 127.0.0.1 for SqlClient. It checks each login against MariaDB and hands every statement to
// MariaDB, which does the real work. Its port and MariaDB's address are in settings.json.
using System.Net;
using System.Net.Sockets;
using System.Text.Json;

namespace SqlServerStandIn
{
	public class Settings
	{
		public int Port { get; set; }
		public string MariaDB { get; set; }
	}

	public static class Program
	{
		public static void Main(string[] args)
		{
			string path = args.Length > 0 ? args[0] : Path.Combine(AppContext.BaseDirectory, "settings.json");
			Settings settings = JsonSerializer.Deserialize<Settings>(File.ReadAllText(path));
			TcpListener listener = new TcpListener(IPAddress.Loopback, settings.Port);
			listener.Start();
			Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" + settings.Port);
			while (true)
			{
				TcpClient client = listener.AcceptTcpClient();
				new Thread(() => new TdsSession(client, settings.MariaDB).Run()) { IsBackground = true }.Start();
			}
		}
	}
}
