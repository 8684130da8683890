/*
 * Holds one table's settings as a plain value object. Schema, table name and connection name are
 * fixed by the constructor and are read-only afterwards, while the boolean flags passed with them
 * can be changed later through their setters. Nothing here validates or derives values; each
 * property returns what was last stored.
 */
namespace PelnoBex.BaseServices.Wrappers
{
	/// <summary>
	/// Summary description for ADOTableWrapper.
	/// </summary>
	public class ADOTableWrapper
	{
		string m_strSchema;
		string m_strTableName;
		string m_ConnectionName;
		bool m_EditForm;
		bool m_ViewForm;
		bool m_ListForm;
		bool m_WebService;
		bool m_UseWebService;
		bool m_BusinessLayer;
		bool m_DataLayer;

		/// <summary>
		/// Arguments are stored in the order given. The boolean parameters all share one type, so
		/// two swapped flags still compile.
		/// </summary>
		public ADOTableWrapper(string strSchema, string strTableName, string ConnectionName, bool EditForm, bool ViewForm, bool ListForm, bool WebService, bool UseWebService, bool BusinessLayer, bool DataLayer)
		{
			m_strSchema = strSchema;
			m_strTableName = strTableName;
			m_ConnectionName = ConnectionName;
			m_EditForm = EditForm;
			m_ViewForm = ViewForm;
			m_ListForm = ListForm;
			m_WebService = WebService;
			m_UseWebService = UseWebService;
			m_BusinessLayer = BusinessLayer;
			m_DataLayer = DataLayer;
		}

		public string Schema
		{
			get {return m_strSchema;}
		}

		public string TableName
		{
			get {return m_strTableName;}
		}

		public string ConnectionName
		{
			get {return m_ConnectionName;}
		}

		public bool UseWebService
		{
			get {return m_UseWebService;}
			set {m_UseWebService = value;}
		}

		public bool EditForm
		{
			get {return m_EditForm;}
			set {m_EditForm = value;}
		}

		public bool ViewForm
		{
			get {return m_ViewForm;}
			set {m_ViewForm = value;}
		}

		public bool ListForm
		{
			get {return m_ListForm;}
			set {m_ListForm = value;}
		}

		public bool WebService
		{
			get {return m_WebService;}
			set {m_WebService = value;}
		}

		public bool BusinessLayer
		{
			get {return m_BusinessLayer;}
			set {m_BusinessLayer = value;}
		}

		public bool DataLayer
		{
			get {return m_DataLayer;}
			set {m_DataLayer = value;}
		}
	}
}
