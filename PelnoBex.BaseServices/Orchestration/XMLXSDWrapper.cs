using System;
using System.Data;
using System.Xml;
using System.IO;
using System.Windows.Forms;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.Parameters;

namespace PelnoBex.BaseServices.Orchestration
{
	public class XMLXSDWrapper
	{
		public XMLXSDWrapper()
		{
		}
		/// <summary>
		/// Workbench mode means the runtime-mode parameter contains either marker in any letter
		/// case. That mode reads real files, while every other mode reads resources built into this
		/// assembly.
		/// </summary>
		static private bool IsWorkbenchMode()
		{
			bool blnWorkbench = false;
			if((ParamCache.GlobalWizardParams.RuntimeMode.ToLower().IndexOf(PelnoBex.BaseServices.R.cgq()) != -1)
				||(ParamCache.GlobalWizardParams.RuntimeMode.ToLower().IndexOf(PelnoBex.BaseServices.R.cds())!= -1))
			{
				blnWorkbench=true;
			}
			return (blnWorkbench);
		}
		/// <summary>
		/// Errors are logged, not thrown, so a caller may get an empty or partly filled DataSet
		/// back.
		/// </summary>
		static public DataSet LoadDataSetFromXML(string XSDFilePath,string XMLFilePath)
		{
			DataSet dsXMLXSD = new DataSet();
			#region Methodology
			//Load the DataSet Schema using the XSD file
			//Load the actual data using the XML file
			#endregion
			#region ErrorCondition
			//If for some reason error happens then log that error and return emtpy uninitializeze dataset
			#endregion
			try
			{
				if(IsWorkbenchMode())
				{
					dsXMLXSD.ReadXmlSchema(XSDFilePath); 
					dsXMLXSD.ReadXml(XMLFilePath);

				}
				else
				{
					// In resource mode, the data file is also mapped through the resource-name
					// path. If a name has no match, a null stream is passed and the read fails
					// into the catch below.
					dsXMLXSD.ReadXmlSchema(ImportXSD(XSDFilePath)); 
					dsXMLXSD.ReadXml(ImportXSD(XMLFilePath));
				}
                                            
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);				
			}
			return dsXMLXSD;
		}
		/// <summary>
		/// This reads the schema only. Errors are logged and return an empty DataSet.
		/// </summary>
		static public DataSet LoadDataSetSchemaFromXML(string XSDFilePath)
		{
			DataSet dsXMLXSD = new DataSet();
			#region Methodology
			//Load the DataSet Schema using the XSD file
			#endregion
			#region ErrorCondition
			//If for some reason error happens then log that error and return emtpy uninitializeze dataset
			#endregion
			try
			{
				if(IsWorkbenchMode())
				{
					dsXMLXSD.ReadXmlSchema(XSDFilePath); 
				}
				else
				{
					dsXMLXSD.ReadXmlSchema(ImportXSD(XSDFilePath)); 
				}
                                            
			}
			catch(Exception ex)
			{
				ExceptionLogger.PublishCATException(ex);				
			}
			return dsXMLXSD;
		}

		//This method will laod the XML as XML DOM File
		static public XmlDocument  LoadXMLDOM(string XMLFilePath)
		{
			#region MethodoLogy
			//Load the XML file and return the XML DOM
			#endregion
			#region ErrorCondition
			//Instead of raising the error now just return empty XMLDocument
			#endregion
			XmlDocument doc = new XmlDocument();	
			// Setting the resolver to null stops external entities and DTDs from being fetched
			// while loading.
			doc.XmlResolver = null;
			try
			{
				if(IsWorkbenchMode())
				{
					doc.Load(XMLFilePath);
				}
				else
				{
					doc.Load(ImportXSD(XMLFilePath));
				}
			}
			catch(System.Xml.XmlException xx)
			{
				MessageBox.Show(PelnoBex.BaseServices.R.cgp()+XMLFilePath);
				ExceptionLogger.PublishCATException(xx);				
			}
                                            
			catch(Exception ex)
			{
				MessageBox.Show(PelnoBex.BaseServices.R.cgp()+XMLFilePath);
				ExceptionLogger.PublishCATException(ex);				
			}
			return doc;
		}

		static private Stream ImportXSD(string XSDFilePath)
		{
			string m_szCustomFolderPath = ImportXSDFile(XSDFilePath);

			Stream objYourStream;
			// This returns null if no embedded resource has the built name. Names are
			// case-sensitive.
			objYourStream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(m_szCustomFolderPath);
			
			return objYourStream;
		}
		static private string ImportXSDFile(string XSDFilePath)
		{
   
			// The prefix from the custom parameter is removed from the path. Each backslash then
			// becomes a dot, which gives the manifest resource name; for example, "Forms\a.xsd"
			// becomes "PelnoBex.CustomForm.Xsd.Forms.a.xsd".
			String filteredstr = ParamCache.GlobalWizardParams.FindCustomParam(@"application:reference:");
			String folderpath = XSDFilePath.Replace(filteredstr,"");
			folderpath  = @"PelnoBex.CustomForm.Xsd." + folderpath.Replace(@"\",@".");
			return folderpath;	
		}
	 
	}

}
