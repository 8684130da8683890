/*
 * Runs one OLE DB command per call: string overloads build a connection and pass it on, and the
 * others call PrepareCommand, which opens the connection when needed and attaches an optional
 * transaction. Non-query and scalar commands are disposed after running; FillDataset takes and
 * disposes its command; readers keep their command and open connection.
 */
using System.Data;
using System.Data.OleDb;

namespace PelnoBex.BaseServices.SQLRepository
{
	/// <summary>
	/// Runs one command against an OLE DB source, given a connection string, an open (or closed)
	/// connection, or a transaction. A connection string gets its own connection, closed when the
	/// call ends; a connection passed in is opened when closed and left to its owner.
	/// </summary>
	public sealed class OleDbHelper
	{
		private OleDbHelper()
		{
		}

		#region ExecuteNonQuery
		public static int ExecuteNonQuery(string connectionString, CommandType commandType, string commandText)
		{
			// The using block disposes, and so closes, the new connection once the inner overload
			// returns.
			using (OleDbConnection connection = new OleDbConnection(connectionString))
			{
				return ExecuteNonQuery(connection, commandType, commandText);
			}
		}

		public static int ExecuteNonQuery(OleDbConnection connection, CommandType commandType, string commandText)
		{
			using (OleDbCommand command = PrepareCommand(connection, null, commandType, commandText))
			{
				// Returns the number of rows changed for INSERT, UPDATE and DELETE; for other
				// statements the result is -1.
				return command.ExecuteNonQuery();
			}
		}

		public static int ExecuteNonQuery(OleDbTransaction transaction, CommandType commandType, string commandText)
		{
			using (OleDbCommand command = PrepareCommand(transaction.Connection, transaction, commandType, commandText))
			{
				return command.ExecuteNonQuery();
			}
		}
		#endregion

		#region ExecuteScalar
		public static object ExecuteScalar(string connectionString, CommandType commandType, string commandText)
		{
			using (OleDbConnection connection = new OleDbConnection(connectionString))
			{
				return ExecuteScalar(connection, commandType, commandText);
			}
		}

		public static object ExecuteScalar(OleDbConnection connection, CommandType commandType, string commandText)
		{
			using (OleDbCommand command = PrepareCommand(connection, null, commandType, commandText))
			{
				// Returns the first column of the first row, or null when the result has no rows.
				return command.ExecuteScalar();
			}
		}
		#endregion

		#region ExecuteDataset
		public static DataSet ExecuteDataset(string connectionString, CommandType commandType, string commandText)
		{
			using (OleDbConnection connection = new OleDbConnection(connectionString))
			{
				return ExecuteDataset(connection, commandType, commandText);
			}
		}

		public static DataSet ExecuteDataset(OleDbConnection connection, CommandType commandType, string commandText)
		{
			return FillDataset(PrepareCommand(connection, null, commandType, commandText));
		}

		public static DataSet ExecuteDataset(OleDbTransaction transaction, CommandType commandType, string commandText)
		{
			return FillDataset(PrepareCommand(transaction.Connection, transaction, commandType, commandText));
		}

		private static DataSet FillDataset(OleDbCommand command)
		{
			using (command)
			using (OleDbDataAdapter adapter = new OleDbDataAdapter(command))
			{
				DataSet ds = new DataSet();
				// The connection is already open from PrepareCommand, so Fill leaves it open; each
				// result set becomes one table in ds.
				adapter.Fill(ds);
				return ds;
			}
		}
		#endregion

		#region ExecuteReader
		/// <summary>
		/// The reader is read while the connection stays open; the caller closes both.
		/// </summary>
		public static OleDbDataReader ExecuteReader(OleDbConnection connection, CommandType commandType, string commandText)
		{
			// Neither command nor connection is disposed here, and closing the reader does not
			// close the connection, which the caller must close.
			return PrepareCommand(connection, null, commandType, commandText).ExecuteReader();
		}

		public static OleDbDataReader ExecuteReader(OleDbTransaction transaction, CommandType commandType, string commandText)
		{
			return PrepareCommand(transaction.Connection, transaction, commandType, commandText).ExecuteReader();
		}
		#endregion

		private static OleDbCommand PrepareCommand(OleDbConnection connection, OleDbTransaction transaction, CommandType commandType, string commandText)
		{
			if (connection.State != ConnectionState.Open)
			{
				connection.Open();
			}
			OleDbCommand command = connection.CreateCommand();
			command.CommandType = commandType;
			command.CommandText = commandText;
			// This is null outside a transaction; when the connection has a pending transaction,
			// OLE DB rejects a command whose Transaction is unset, so the transaction overloads
			// pass it.
			command.Transaction = transaction;
			return command;
		}
	}
}
