// Stand-in for the ADO COM library (ADODB): only the members the wizard calls on a connection.
namespace ADODB
{
	/// <summary>
	/// An ADO connection as the Data Link dialog returns it.
	/// </summary>
	public interface _Connection
	{
		string ConnectionString { get; set; }
		int State { get; }
		void Open(string ConnectionString, string UserID, string Password, int Options);
		void Close();
	}

	public enum ObjectStateEnum
	{
		adStateClosed = 0,
		adStateOpen = 1
	}
}
