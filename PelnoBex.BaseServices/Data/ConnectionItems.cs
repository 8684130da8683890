using System;
using System.Collections;
using System.Data;
using PelnoBex.GlobalConstants;

namespace PelnoBex.BaseServices.Generator
{
	/// <summary>
	/// The connections chosen in the wizard: one ConnectionItem per row of the first table of the
	/// connection items data set, in row order, so item 0 is the primary connection. A missing
	/// data set or table gives an empty list.
	/// </summary>
	public class ConnectionItems : IEnumerable
	{
		private ArrayList m_Items = new ArrayList();

		public ConnectionItems(DataSet dsConnectionItems)
		{
			if (dsConnectionItems != null && dsConnectionItems.Tables.Count != 0)
			{
				foreach (DataRow drConnectionItem in dsConnectionItems.Tables[0].Rows)
				{
					m_Items.Add(new ConnectionItem(drConnectionItem));
				}
			}
		}

		public int Count
		{
			get { return m_Items.Count; }
		}

		public ConnectionItem this[int index]
		{
			get { return (ConnectionItem)m_Items[index]; }
		}

		public IEnumerator GetEnumerator()
		{
			return m_Items.GetEnumerator();
		}
	}

	/// <summary>
	/// One connection row as the templates read it. DBNull columns read as "".
	/// </summary>
	public class ConnectionItem
	{
		/// <summary>
		/// The row holds no owner: objects made through a connection belong to the database owner.
		/// </summary>
		private const string DefaultSchemaOwner = "dbo";

		private DataRow m_ConnectionItem;

		public ConnectionItem(DataRow drConnectionItem)
		{
			m_ConnectionItem = drConnectionItem;
		}

		public string ConnectionName
		{
			get { return m_ConnectionItem[ConnectionItemConstants.ConnectionNameColumn].ToString(); }
		}

		/// <summary>
		/// The connection's key: the name for an added connection and "" for the first one, so the
		/// first connection's settings are plainly "ConnectionString".
		/// </summary>
		public string ConnectionNameDefault
		{
			get { return m_ConnectionItem[ConnectionItemConstants.ConnectionKeyColumn].ToString(); }
		}

		/// <summary>
		/// The OLE DB connection string.
		/// </summary>
		public string ConnectionString1
		{
			get { return m_ConnectionItem[ConnectionItemConstants.ConnectionString1Column].ToString(); }
		}

		/// <summary>
		/// The OLE DB connection string without its Provider part, which SqlClient does not take.
		/// </summary>
		public string ConnectionString1SqlClient
		{
			get
			{
				string sqlClient = "";
				string separator = "";
				foreach (string part in ConnectionString1.Split(ConnectionItemConstants.ParameterSeparator.ToCharArray()))
				{
					string key = part.Split(ConnectionItemConstants.KeyValueSeparator.ToCharArray())[0].Trim();
					if (part.Trim().Length == 0 || String.Compare(key, "Provider", true) == 0)
					{
						continue;
					}
					sqlClient = sqlClient + separator + part;
					separator = ConnectionItemConstants.ParameterSeparator;
				}
				return sqlClient;
			}
		}

		/// <summary>
		/// ConnectionString1 escaped for an XML attribute value (web.config).
		/// </summary>
		public string ConnectionString1XmlEncoded
		{
			get { return System.Security.SecurityElement.Escape(ConnectionString1); }
		}

		public string ConnectionString1SqlClientXmlEncoded
		{
			get { return System.Security.SecurityElement.Escape(ConnectionString1SqlClient); }
		}

		public string DatabaseName
		{
			get { return m_ConnectionItem[ConnectionItemConstants.DatabaseNameColumn].ToString(); }
		}

		public string SchemaOwner
		{
			get { return DefaultSchemaOwner; }
		}
	}
}
