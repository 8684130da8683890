// Stand-in for the Enterprise Library Data block, which isn't served: the Database members Cyralor.Framework calls.
using System.Data;
using System.Data.Common;

namespace Microsoft.Practices.EnterpriseLibrary.Data
{
	/// <summary>
	/// Runs commands against one connection string through a provider factory; each call opens its own connection.
	/// </summary>
	public class Database
	{
		private readonly string connectionString;
		private readonly DbProviderFactory factory;

		public Database(string connectionString, DbProviderFactory factory)
		{
			this.connectionString = connectionString;
			this.factory = factory;
		}

		public DataSet ExecuteDataSet(CommandType commandType, string commandText)
		{
			using (DbConnection connection = OpenConnection())
			using (DbCommand command = CreateCommand(connection, commandType, commandText))
			using (DbDataAdapter adapter = factory.CreateDataAdapter())
			{
				DataSet dataSet = new DataSet();
				adapter.SelectCommand = command;
				adapter.Fill(dataSet);
				return dataSet;
			}
		}

		/// <summary>
		/// The reader closes its connection when it is closed or disposed.
		/// </summary>
		public IDataReader ExecuteReader(CommandType commandType, string commandText)
		{
			DbConnection connection = OpenConnection();
			try
			{
				DbCommand command = CreateCommand(connection, commandType, commandText);
				return command.ExecuteReader(CommandBehavior.CloseConnection);
			}
			catch
			{
				connection.Dispose();
				throw;
			}
		}

		public int ExecuteNonQuery(CommandType commandType, string commandText)
		{
			using (DbConnection connection = OpenConnection())
			using (DbCommand command = CreateCommand(connection, commandType, commandText))
			{
				return command.ExecuteNonQuery();
			}
		}

		private DbConnection OpenConnection()
		{
			DbConnection connection = factory.CreateConnection();
			connection.ConnectionString = connectionString;
			try
			{
				connection.Open();
			}
			catch
			{
				connection.Dispose();
				throw;
			}
			return connection;
		}

		private static DbCommand CreateCommand(DbConnection connection, CommandType commandType, string commandText)
		{
			DbCommand command = connection.CreateCommand();
			command.CommandType = commandType;
			command.CommandText = commandText;
			return command;
		}
	}
}
