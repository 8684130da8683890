// Stand-in for the OLE DB Data Link COM library (MSDASC): only the members the wizard calls.
namespace MSDASC
{
	/// <summary>
	/// The Data Link dialog's locator interface.
	/// </summary>
	public interface IDataSourceLocator
	{
		/// <summary>
		/// Prompts for a new data source; null when no data source was chosen.
		/// </summary>
		object PromptNew();
	}

	public interface DataLinks : IDataSourceLocator
	{
	}

	/// <summary>
	/// There is no Data Link dialog without COM: the prompt ends as a cancelled dialog does, with
	/// no data source chosen.
	/// </summary>
	public class DataLinksClass : DataLinks
	{
		public object PromptNew()
		{
			return null;
		}
	}
}
