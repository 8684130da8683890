using System;
using PelnoBex.BaseServices.ExceptionHandler;


namespace PelnoBex.BaseServices.SchemaReader
{
	/// <summary>
	/// Summary description for SchemaEventArgs.
	/// </summary>
	public class SchemaEventArgs : System.EventArgs
	{
		/// <summary>
		/// The values are readonly and set only in the constructor, so each progress event cannot
		/// be changed after it is raised.
		/// </summary>
		private readonly string sSchemaItem;
		private readonly int iPercentageComplete;

		public SchemaEventArgs(string schemaItem,int percentageComplete)
		{
			try
			{
				sSchemaItem=schemaItem;
				// The percentage is stored as given, with no check that it falls between 0 and
				// 100.
				iPercentageComplete=percentageComplete;
			}
			catch(Exception se)
			{
				ExceptionLogger.PublishCATException(se);
			}
		}

		/// <summary>
		/// Schema Item - Table being read from the database.
		/// </summary>
		public string SchemaItem
		{
			get
			{
				return sSchemaItem;
			}
		}

		/// <summary>
		/// Percentate of Read from Schema Database, in percent.
		/// </summary>
		public int PercentageComplete
		{
			get
			{
				return iPercentageComplete;
			}
		}
	}
}
