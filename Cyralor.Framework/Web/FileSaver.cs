using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.ComponentModel;
using System.IO;

namespace Cyralor.Framework.Web
{
	[DefaultProperty("Text"),
	ToolboxData("<{0}:FileSaver runat=server></{0}:FileSaver>")]
	public class FileSaver : System.Web.UI.WebControls.WebControl
	{
		#region File System Properties
		private string m_strDirectory="";
		/// <summary>
		/// Directory to save the file to
		/// </summary>
		public string SaveDirectory
		{
			get{ return m_strDirectory;}
			set{ m_strDirectory=value;}
		}

		private string m_strSubDirectory="";
		/// <summary>
		/// Sub Directory to save the file to
		/// </summary>
		public string SaveSubDirectory
		{
			get{ return m_strSubDirectory;}
			set{ m_strSubDirectory=value;}
		}

		private string m_strCurrentFile="";
		/// <summary>
		/// Filename of the existing file
		/// </summary>
		public string ExistingFile
		{
			get{ return m_strCurrentFile;}
			set{ m_strCurrentFile=value;}
		}

		/// <summary>
		/// URL to access the file (i.e. http://www.site.example/)
		/// </summary>
		private string m_strSaveUrl="";
		public string SaveUrl
		{
			get{ return m_strSaveUrl;}
			set{ m_strSaveUrl=value;}
		}

		/// <summary>
		/// URL to access the file through another web page such as an AxD file.
		/// </summary>
		private string m_strDatabaseAccessUrl="";
		public string DatabaseAccessUrl
		{
			get{ return m_strDatabaseAccessUrl;}
			set{ m_strDatabaseAccessUrl=value;}
		}

		/// <summary>
		/// File Types that are allowed to be uploaded
		/// </summary>
		private string m_strFileTypes="";
		public string FileTypes 
		{
			get{return m_strFileTypes;}
			set{m_strFileTypes=value;}
		}

		/// <summary>
		/// File Types that ASP.NET runs as code or reads as configuration, refused when no File Types are set
		/// </summary>
		private static string[] m_arrServerFileTypes = new string[]{".ASPX",".ASMX",".ASHX",".ASAX",".AXD",".ASP",".CONFIG",".SVC",".CSHTML",".VBHTML",".SOAP",".REM"};

		#endregion
		#region Appearance Properties
		/// <summary>
		/// Auto manage the file names so that duplicate files are not overwritten (assign the name)
		/// </summary>
		private bool m_blnAutoManageFileNames = true;
		public bool AutoManageFileNames
		{
			get{ return m_blnAutoManageFileNames;}
			set{ m_blnAutoManageFileNames=value;}
		}
		
		/// <summary>
		/// Delete a file when a new one is uploaded to replace it completely
		/// </summary>
		private bool m_blnReplaceExistingFile = true;
		public bool ReplaceExistingFile
		{
			get{ return m_blnReplaceExistingFile;}
			set{ m_blnReplaceExistingFile=value;}
		}

		/// <summary>
		/// Number of columns to size the input box (columns based in css)
		/// </summary>
		private int m_intColumns=20;
		public int Columns
		{
			get{ return m_intColumns;}
			set{m_intColumns=value;}
		}

		/// <summary>
		/// Maximum size of file in bytes
		/// </summary>
		private int m_intMaxFileSize;
		public int MaxFileSize
		{
			get{ return m_intMaxFileSize;}
			set{ m_intMaxFileSize=value;}
		}
		#endregion
		#region Web Control Controls
		protected System.Web.UI.HtmlControls.HtmlInputFile m_FileInput;
		protected System.Web.UI.WebControls.CheckBox m_chkDelete;
		protected System.Web.UI.WebControls.HyperLink m_lnkExistingFile;
		protected System.Web.UI.HtmlControls.HtmlInputHidden m_txtHiddenFileName;
		#endregion
		#region FORM ACCESSORS
		/// <summary>
		/// Filename of the saved file
		/// </summary>
		public string FileName
		{
			get
			{
				System.Web.HttpPostedFile PostedFile = UploadedFile;
				if (PostedFile!=null) return System.IO.Path.GetFileName(PostedFile.FileName);
				if (ExistingFile!="") return ExistingFile;
				return "";
			}
		}

		/// <summary>
		/// Is the checkbox to delete selected
		/// </summary>
		public bool DeleteSelected 
		{
			get
			{
					foreach (string s in this.Page.Request.Params) 
					{
						if (s == this.UniqueID.Remove(this.UniqueID.Length - this.ID.Length) + "FileSaver_chkDelete-" + this.ID)
						{
							if (this.Page.Request[s] != null)
							{
								string checkVal = this.Page.Request[s];
								return (checkVal =="on"?true:false);
							}
						}
					}
					return false;
			}
		}

		/// <summary>
		/// Does the uploaded file contain a file
		/// </summary>
		public bool ContainsFile 
		{
			get
			{
				bool blnReturn=false;
					foreach (string s in this.Page.Request.Files) 
					{
						if (s == this.UniqueID.Remove(this.UniqueID.Length - this.ID.Length) + "FileSaver_fleinput-" + this.ID)
						{
							if (this.Page.Request.Files[s] != null && this.Page.Request.Files[s].ContentLength > 0)
							{
								blnReturn = true;
							}
						}
					}
				return blnReturn;
			}
		}

		/// <summary>
		/// Perform a check for the correct uploaded file if files are active
		/// </summary>
		public HttpPostedFile UploadedFile
		{
			get
			{
					foreach (string upload in this.Page.Request.Files.AllKeys) 
					{
						if (upload == this.UniqueID.Remove(this.UniqueID.Length - this.ID.Length) + "FileSaver_fleinput-" + this.ID)
							return (this.Page.Request.Files[upload]!=null && this.Page.Request.Files[upload].ContentLength > 0 ? this.Page.Request.Files[upload] : null );
					}
				return null;
			}
		}
		#endregion

		/// <summary>
		/// Create the necessary objects
		/// </summary>
		protected override void CreateChildControls()
		{
			// Create FileInput 
			m_FileInput = new System.Web.UI.HtmlControls.HtmlInputFile();
			System.Web.UI.WebControls.Label lblOpenBracket = new System.Web.UI.WebControls.Label();
			System.Web.UI.WebControls.Label lblDash = new System.Web.UI.WebControls.Label();
			System.Web.UI.WebControls.Label lblCloseBracket = new System.Web.UI.WebControls.Label();
			m_FileInput.ID = "FileSaver_fleinput-" + this.ID;
			m_FileInput.Size=m_intColumns;
			this.Controls.Add(m_FileInput);
			if (m_strCurrentFile!=string.Empty)
			{
				// Current File Label
				lblOpenBracket.Text = "<br>(Current File: ";
				lblOpenBracket.CssClass = CssClass;
				this.Controls.Add(lblOpenBracket);
				// Hyperlink to material
				if (SaveUrl.Length!=0)
				{
					m_lnkExistingFile = new System.Web.UI.WebControls.HyperLink();
					m_lnkExistingFile.Target="new";
					if (m_blnAutoManageFileNames)
					{
						if (m_strCurrentFile.IndexOf("fsvid") == 0)
						{
							m_lnkExistingFile.Text = m_strCurrentFile.Substring(m_strCurrentFile.IndexOf("-")+1);
						}
						else
						{
							m_lnkExistingFile.Text = m_strCurrentFile;
						}
					}
					else
					{
						m_lnkExistingFile.Text = m_strCurrentFile;
					}
					m_lnkExistingFile.NavigateUrl = SaveUrl;
					if (SaveSubDirectory.Length!=0)
						m_lnkExistingFile.NavigateUrl += "/" + SaveSubDirectory;
					m_lnkExistingFile.NavigateUrl += "/" + m_strCurrentFile;
					this.Controls.Add(m_lnkExistingFile);
				}
				else if (DatabaseAccessUrl.Length!=0)
				{
					m_lnkExistingFile = new System.Web.UI.WebControls.HyperLink();
					m_lnkExistingFile.Text = m_strCurrentFile;
					if (DatabaseAccessUrl.ToLower().IndexOf("javascript") != -1)
					{
						m_lnkExistingFile.Attributes.Add("onclick",DatabaseAccessUrl);
						m_lnkExistingFile.NavigateUrl = "#";
						m_lnkExistingFile.Target = "";
					}
					else
					{
						m_lnkExistingFile.Target="_new";
						m_lnkExistingFile.NavigateUrl = DatabaseAccessUrl;
					}
					this.Controls.Add(m_lnkExistingFile);
				}
				else 
				{
					m_lnkExistingFile = new System.Web.UI.WebControls.HyperLink();
					m_lnkExistingFile.Target="new";
					m_lnkExistingFile.Text = m_strCurrentFile;
					this.Controls.Add(m_lnkExistingFile);
				}
				// File Seperator
				lblDash.Text = "&nbsp;--&nbsp;";
				lblDash.CssClass = CssClass;
				this.Controls.Add(lblDash);
				m_chkDelete = new System.Web.UI.WebControls.CheckBox();
				m_chkDelete.Text = "Delete";
				m_chkDelete.Checked=false;
				m_chkDelete.ID = "FileSaver_chkDelete-" + this.ID;
				this.Controls.Add(m_chkDelete);
				lblCloseBracket.Text = ")";
				lblCloseBracket.CssClass = CssClass;
				this.Controls.Add(lblCloseBracket);
				// Hidden Form Input
				m_txtHiddenFileName = new System.Web.UI.HtmlControls.HtmlInputHidden();
				m_txtHiddenFileName.ID = "FileSaver_txtHFile-" + this.ID;
				m_txtHiddenFileName.Name = "FileSaver_txtHFile-" + this.ID;
				m_txtHiddenFileName.Value = m_strCurrentFile;
				this.Controls.Add(m_txtHiddenFileName);
			}
		}

		/// <summary>
		/// Process the uploaded file from the postback.  Throws an error if the process fails.
		/// </summary>
		public string ProcessFile()
		{
			string strDelete="";
			string strHiddenFile="";
			foreach (string s in this.Page.Request.Params) 
			{
				if (s == this.UniqueID.Remove(this.UniqueID.Length - this.ID.Length) + "FileSaver_chkDelete-" + this.ID)
				{
					if (this.Page.Request[s] != null)
					{
						strDelete = this.Page.Request[s];
					}
				}
				else if  (s == this.UniqueID.Remove(this.UniqueID.Length - this.ID.Length) + "FileSaver_txtHFile-" + this.ID)
				{
					if (this.Page.Request[s] != null)
						strHiddenFile = this.Page.Request[s];
				}
			}
			System.Web.HttpPostedFile PostedFile = UploadedFile;
			if (PostedFile!=null)
			{
				// Get the file name from posted file
				string strFileName = System.IO.Path.GetFileName(PostedFile.FileName);
				string fileExt = System.IO.Path.GetExtension(strFileName).ToUpper();

				// Validate File Extension (file type)
				if (m_strFileTypes!="")
				{
					string[] arrFileTypes = m_strFileTypes.Split(new char[1]{','});
					bool blnValid=false;
					foreach (string strType in arrFileTypes)
					{
						if ("." + strType.ToUpper()==fileExt)
						{
							blnValid=true;
						}
					}
					if (!blnValid)
					{
						throw new Exception("Incorrect File Type - Allowed types are: "+ m_strFileTypes);
					}
				}
				else if (Array.IndexOf(m_arrServerFileTypes, fileExt)>=0)
				{
					throw new Exception("Incorrect File Type - Server page, code and configuration files are not allowed");
				}

				// Validate File Size
				if (m_intMaxFileSize!=0 && PostedFile.ContentLength > m_intMaxFileSize)
				{
					throw new Exception("File Too Large - Maximum File Size is: " + m_intMaxFileSize.ToString() + " bytes");
				}

				// Construct the complete path to be used for saving the file
				string strSaveFolder = GetPhysicalPath();
				if (m_blnReplaceExistingFile && strHiddenFile!="") 
					System.IO.File.Delete(GetPathInFolder(strSaveFolder, strHiddenFile));

				if (m_blnAutoManageFileNames)
				{
					int fileid=0;
					string tempFileId="";
					string tempFileName="";
					string[] arrFile = System.IO.Directory.GetFiles(strSaveFolder,"fsvid*.*");
					if (arrFile.Length!=0)
					{
						foreach (string strFile in arrFile)
						{
							tempFileName=System.IO.Path.GetFileName(strFile);
							tempFileId = tempFileName.Substring(tempFileName.IndexOf("d")+1,tempFileName.IndexOf("-")-tempFileName.IndexOf("d")-1);
							if (Convert.ToInt32(tempFileId)>fileid) fileid=Convert.ToInt32(tempFileId);
						}
					}
					fileid ++;
					strFileName = "fsvid" + fileid.ToString() + "-" + strFileName;
				}
				strSaveFolder = strSaveFolder + "\\" + strFileName;
				try
				{
					PostedFile.SaveAs(strSaveFolder);
				}
				catch (Exception e)
				{
					throw new Exception("Can't save file to web server - Error Message: " + e.Message);
				}
				m_strCurrentFile = strFileName;
				return strFileName;
			}
			else
			{
				if (strDelete=="on")
				{
					// delete existing file
					string strSaveFolder = GetPhysicalPath();
					System.IO.File.Delete(GetPathInFolder(strSaveFolder, strHiddenFile));
					return "";
				}
				return strHiddenFile;
			}
		}

		/// <summary>
		/// Get the file as a byte[] for inserting into a database
		/// </summary>
		public byte[] GetFile()
		{
			System.Web.HttpPostedFile PostedFile = UploadedFile;
			if (PostedFile!=null)
			{
				// Get the file name from posted file
				string strFileName = System.IO.Path.GetFileName(PostedFile.FileName);
				byte[] arrFile = new byte[PostedFile.InputStream.Length];
				PostedFile.InputStream.Read(arrFile,0,(int)PostedFile.InputStream.Length);
				return arrFile;
			}
			else 
			{
				return null;
			}
		}

		#region File Functions
		/// <summary>
		/// Get the physical folder
		/// </summary>
		private string GetPhysicalPath()
		{
			string strSaveFolder="";
			if(SaveDirectory!="")
			{
				if(Directory.Exists(SaveDirectory))
					strSaveFolder = SaveDirectory;
				else
				{
					strSaveFolder = SaveDirectory;
					strSaveFolder = this.Page.Server.MapPath(strSaveFolder);	
					// Make sure the path exists
					if (!Directory.Exists(strSaveFolder))
					{
						throw new Exception("The directory '" + strSaveFolder + "' does not exist or is not accessible");
					}
				}
			}
			else
			{
				strSaveFolder = this.Page.Request.PhysicalApplicationPath;
			}

			if (SaveSubDirectory!="")
			{
				if (!strSaveFolder.EndsWith("/") && !strSaveFolder.EndsWith("\\")) strSaveFolder += "\\";
				strSaveFolder += SaveSubDirectory;
				if (!System.IO.Directory.Exists(strSaveFolder)) 
					System.IO.Directory.CreateDirectory(strSaveFolder);
			}
			return strSaveFolder;
		}

		/// <summary>
		/// Get the full path of a file that must lie within the given folder
		/// </summary>
		private static string GetPathInFolder(string strFolder, string strFile)
		{
			string strBase = Path.GetFullPath(strFolder).TrimEnd('\\', '/') + Path.DirectorySeparatorChar;
			string strPath = Path.GetFullPath(strFolder + "\\" + strFile);
			if (!strPath.StartsWith(strBase, StringComparison.OrdinalIgnoreCase))
			{
				throw new Exception("The file '" + strFile + "' is not within the save directory");
			}
			return strPath;
		}
		#endregion

		#region Static Helper Functions
		
		public static string GetFileDisplayName(string FileSaverFileName)
		{
			if (FileSaverFileName.IndexOf("fsvid")==0)
			{
				return FileSaverFileName.Substring(FileSaverFileName.IndexOf("-")+1);
			}
			else
			{
				return FileSaverFileName;
			}
		}

		#endregion
	}
}
