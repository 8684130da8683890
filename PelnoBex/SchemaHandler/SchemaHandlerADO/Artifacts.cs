using System;
using System.Data;
using System.IO;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>
	/// The artifact list (stored procedure/function manager) read from its XML data file;
	/// empty when the file is not there.
	/// </summary>
	public class Artifacts
	{
        public DataSet dsArtifacts = new DataSet();

        public Artifacts(string DataFile)
        {
            if (File.Exists(DataFile))
            {
                dsArtifacts.ReadXml(DataFile);
            }
        }
	}
}
