using System;
using System.IO;
using PelnoBex.BaseServices.RegistryHelper;



namespace PelnoBex.BaseServices.ExceptionHandler
{
	/// <summary>
	/// Writes exceptions and messages to one log file shared by the whole process. All state is
	/// static, so constructing an instance only triggers the one-time setup.
	/// </summary>
	public class ExceptionLogger
	{
		
		public ExceptionLogger()
		{
			if (!m_blnInitializationDone)
			{
				InitializeExceptionLogger();
			}
		}
		/// <summary>
		/// Every public entry point checks this flag, so the registry is read once on first use,
		/// whether or not an instance was ever created.
		/// </summary>
		static private bool m_blnInitializationDone = false;
		static private string m_strLogFile;
		static private bool m_blnExceptionsGenerated;
		//properties
		static public string LogFile
		{
			get
			{
				return m_strLogFile;
			}
		}

		static public void PublishCATException(Exception ex)
		{
			PublishCATException(ex,"");
		}
		static public void PublishCATException(Exception ex,string ExtraInfo)
		{
			StreamWriter outputFile;
			try
			{
				//Check to see if the log file exists if not just create it.
				if(!m_blnInitializationDone)
				{
					InitializeExceptionLogger();
				}
				
				// The file is created and closed first so the appending writer below always has an
				// existing file to open.
				if(File.Exists(m_strLogFile) == false)
					File.Create(m_strLogFile).Close();

				// The second argument opens the file in append mode, so earlier entries are kept.
				outputFile = new StreamWriter(m_strLogFile,true);
			
				outputFile.WriteLine(System.DateTime.Now.ToString(R.cgx())
					+R.cha()+ex.Message
					+R.chb()+ex.InnerException+R.chc()
					+ex.Source+R.chd()+ex.StackTrace
					+Environment.NewLine);

				if(ExtraInfo!="")
				{
					outputFile.WriteLine(ExtraInfo+Environment.NewLine);
				}
				outputFile.Close();
				
				// Set only after a successful write. A failure that falls back to the message box
				// does not count as a logged exception.
				m_blnExceptionsGenerated = true;

			}
			catch
			{
				// If the log cannot be written, for example because the folder from the registry
				// is missing, the same text is shown to the user. Nothing is thrown back to the
				// caller.
				System.Windows.Forms.MessageBox.Show(
					System.DateTime.Now.ToString(R.cgx())
					+R.cha()+ex.Message
					+R.chb()+ex.InnerException+R.chc()
					+ex.Source+R.chd()+ex.StackTrace
					+Environment.NewLine);
			}
		}
		/// <summary>
		/// This method has an empty body. Calls to it log nothing.
		/// </summary>
		static public void PublishDebugMessage(string Message)
		{
			
		}
		static public void PublishMessage(string Message)
		{
			
			try
			{
				if(!m_blnInitializationDone)
				{
					InitializeExceptionLogger();
				}

				//Check to see if the log file exists if not just create it.
				if(File.Exists(m_strLogFile) == false)
					File.Create(m_strLogFile).Close();

				StreamWriter outputFile = new StreamWriter(m_strLogFile,true);
			
				outputFile.WriteLine(System.DateTime.Now.ToString(R.cgx())
					+R.cgy()+Message + Environment.NewLine);
				outputFile.Close();
			}
			catch
			{
				System.Windows.Forms.MessageBox.Show(
					System.DateTime.Now.ToString(R.cgx())
					+R.cgy()+Message + Environment.NewLine,R.cgz(),
					System.Windows.Forms.MessageBoxButtons.OK,
					System.Windows.Forms.MessageBoxIcon.Asterisk);
			}
		}
		static void InitializeExceptionLogger()
		{
			// Marked done before the registry is read, so an exception logged while reading it does
			// not start the setup again.
			m_blnInitializationDone = true;
			// If the registry value is absent, the default is an empty folder, so Path.Combine
			// returns the bare file name. That name resolves against the current working
			// directory.
			string strLogFilePath = RegistryAccessor.GetLocalMachineStringValueWithDefault
				(R.cgv(),"");
			m_strLogFile = Path.Combine(strLogFilePath,R.cgw());
				
			// Resetting here would clear the flag if initialization ran again. Because the method
			// is guarded, it only runs once.
			m_blnExceptionsGenerated = false;
		}
		/// <summary>
		/// This function will be used by the framework to determine if any exceptions happened and notify
		/// the user about them.
		/// </summary>
		static public bool ExceptionsGenerated(ref string strMessage)
		{
			// The caller gets a message that includes the log path only when something was logged.
			// Otherwise strMessage is set to empty, never left unchanged.
			if(m_blnExceptionsGenerated)
			{
				strMessage = R.cgu() + m_strLogFile;
			}
			else
				strMessage = "";
			return m_blnExceptionsGenerated;
		}


	}
}
