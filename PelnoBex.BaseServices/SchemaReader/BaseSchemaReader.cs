using System;
using PelnoBex.BaseServices.ExceptionHandler;

namespace PelnoBex.BaseServices.SchemaReader
{
	/// <summary>
	/// Base of the schema readers: reports reading progress to the subscribers of SchemaReadEvent.
	/// </summary>
	public class BaseSchemaReader
	{
		public delegate void SchemaReadEventHandler(object sender, SchemaEventArgs e);
		public event SchemaReadEventHandler SchemaReadEvent;

		/// <summary>
		/// Raises SchemaReadEvent for the item just read and the percentage read so far. A failing
		/// subscriber is logged and does not stop the reading.
		/// </summary>
		public void StatusChanged(string schemaItem, int percentageComplete)
		{
			try
			{
				if (SchemaReadEvent != null) SchemaReadEvent(this, new SchemaEventArgs(schemaItem, percentageComplete));
			}
			catch (Exception se)
			{
				ExceptionLogger.PublishCATException(se);
			}
		}

		/// <summary>
		/// A table chosen for reading: its connection, schema and name.
		/// </summary>
		public class ADOSelectedItem
		{
			private string sConnectionName;
			private string sSchemaName;
			private string sTableName;

			public ADOSelectedItem(string connectionName, string schemaName, string tableName)
			{
				sConnectionName = connectionName;
				sSchemaName = schemaName;
				sTableName = tableName;
			}

			public string ConnectionName
			{
				get { return sConnectionName; }
			}

			public string SchemaName
			{
				get { return sSchemaName; }
			}

			public string TableName
			{
				get { return sTableName; }
			}
		}
	}

	/// <summary>
	/// A table or view in the table tree: shows the table name and keeps where it comes from.
	/// </summary>
	public class ADOTableTreeNode : System.Windows.Forms.TreeNode
	{
		private string sConnectionName;
		private string sSchemaName;
		private string sTableName;
		private string sTableType;

		public ADOTableTreeNode(string connectionName, string schemaName, string tableName, string tableType, bool isChecked) : base(tableName)
		{
			sConnectionName = connectionName;
			sSchemaName = schemaName;
			sTableName = tableName;
			sTableType = tableType;
			Checked = isChecked;
		}

		public string ConnectionName
		{
			get { return sConnectionName; }
		}

		public string SchemaName
		{
			get { return sSchemaName; }
		}

		public string TableName
		{
			get { return sTableName; }
		}

		public string TableType
		{
			get { return sTableType; }
		}
	}
}
