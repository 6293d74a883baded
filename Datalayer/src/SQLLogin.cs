//-----------------------------------------------------
// Module: SQLLogin.cs
//
//  Login Details for a SQL Server Database
//-----------------------------------------------------

namespace Datalayer
{
	/// <summary>
	/// The server, database and SQL Server login that SQLServer.GetConnectionString joins.
	/// </summary>
	public class SQLLogin
	{
		public string Server;
		public string Database;
		public string UserName;
		public string PassWord;
	}
}
