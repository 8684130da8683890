using System.Data;
using System.Data.Sql;

namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// A SQL Server instance seen on the network, as offered in the server list.
	/// </summary>
	public class SQLServerInstance
	{
		private string m_ServerName;
		private string m_InstanceName;

		public SQLServerInstance(string ServerName, string InstanceName)
		{
			m_ServerName = ServerName;
			m_InstanceName = InstanceName;
		}

		/// <summary>
		/// Asks the network for the visible instances.
		/// </summary>
		public static SQLServerInstance[] GetInstances()
		{
			DataTable dtSources = SqlDataSourceEnumerator.Instance.GetDataSources();
			SQLServerInstance[] instances = new SQLServerInstance[dtSources.Rows.Count];
			for (int i = 0; i < dtSources.Rows.Count; i++)
			{
				instances[i] = new SQLServerInstance(dtSources.Rows[i]["ServerName"].ToString(), dtSources.Rows[i]["InstanceName"].ToString());
			}
			return instances;
		}

		/// <summary>
		/// SERVER or SERVER\INSTANCE, the form a connection string's Data Source takes.
		/// </summary>
		public override string ToString()
		{
			if (m_InstanceName.Length == 0)
				return m_ServerName;
			return m_ServerName + "\\" + m_InstanceName;
		}
	}
}
