/*
 * Drives template-based code generation inside Visual Studio. The constructor seeds a global
 * parameter cache with folders read from the registry. ExecuteTemplate recompiles a stale template
 * into a VB assembly, loads it and invokes its execution method with this object, so the template
 * writes into one shared StringBuilder; RenderToFile then saves that text, keeping preserved
 * regions and asking before it replaces a file without the generator marker. Tables keyed by
 * deploy path cache the loaded assembly, the template instance and the method until ClearCache.
 * Other members handle EnvDTE projects, references and UI-hierarchy nodes, IIS virtual directories
 * over ADSI, folder copying, an external tool run, and menu and page metadata records.
 */
using System;
using System.Collections;
using System.IO;
using System.Text;
using EnvDTE;
using PelnoBex.BaseServices.TextManipulation;
using PelnoBex.BaseServices.MetaData;
using PelnoBex.BaseServices.Security;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.RegistryHelper;
using PelnoBex.BaseServices.Parameters;
using System.DirectoryServices;
using System.Reflection;

namespace PelnoBex.BaseServices.Generator
{
	/// <summary>
	/// Summary description for Generator.
	/// </summary>
	public class BaseGenerator
	{
        #region Delegate/Events
        public delegate void GenerateEventHandler(object sender, GenerateEventArgs e);
        /// <summary>
        /// Raised through OnGenerate each time StatusChanged is called. Subscribers receive this
        /// generator as sender and a GenerateEventArgs built from the item path and the percentage.
        /// </summary>
        public event GenerateEventHandler GenerateEvent;
		#endregion

        #region Public Internal Variable Declarations
        /// <summary>
        /// This is the Visual Studio DTE required for passing into the Execute method for 
        /// potential re-use of the DTE object between wizards during the same Visual Studio session.
        /// </summary>
        public EnvDTE._DTE DTE;
        /// <summary>
        /// Built in the constructor from the DataSet the global parameter cache holds under
        /// METADATA_CONNECTION_ITEMS. The menu and page helpers below read that same DataSet
        /// straight from the cache rather than through this wrapper.
        /// </summary>
        public ConnectionItems ConnectionItems;

		/// <summary>
		/// One form instance is created when the class is first used and is shared by every
		/// generator in the process. Nothing in this class shows or updates it.
		/// </summary>
		public static frmProgress Progress = new frmProgress();
        #endregion

        #region Private Internal Variable Declarations
        /// <summary>
        /// Cached connection string for the menu and page record helpers. An empty value means it
        /// has not been fetched, so it is looked up again on each call until a non-empty string
        /// comes back; after that it is kept for this object's lifetime.
        /// </summary>
        private string _cmFWConnectionString = "";
        /// <summary>
        /// _AssemblyTable, _CompilationTable and _MethodTable are all keyed by a template's deploy
        /// path from GetTemplateDeployPath. They hold the loaded assembly, the single instance
        /// created from it and its execution method. ExecuteTemplate fills them and ClearCache
        /// replaces them with empty tables.
        /// </summary>
        private Hashtable _AssemblyTable = new Hashtable();
        private Hashtable _CompilationTable = new Hashtable();
        private Hashtable _MethodTable = new Hashtable();
        /// <summary>
        /// Output buffer that templates fill through Write and WriteLine. RenderToFile empties it
        /// after handing its text to the writer, and ExecuteTemplate clears it before each run.
        /// </summary>
        private StringBuilder sb;
        /// <summary>
        /// Denominator for PercentageComplete. Set it through TotalItems before progress is
        /// reported; a value of zero is allowed and is handled there.
        /// </summary>
        private int _TotalItems = 0;
        /// <summary>
        /// Lower-case extension of the current output file without its leading period, for example
        /// cs for Order.CS. It is set at the start of ExecuteTemplate and passed to
        /// TextPreservation.
        /// </summary>
        private string _OutputPathExtension = "";
        /// <summary>
        /// Regions read back from the previous output file. It is replaced by a new list at the
        /// start of every ExecuteTemplate run and stays null until the first run.
        /// </summary>
        private SortedList _PreservedRegionList;
		#endregion

        #region Utility Methods
        public int TotalItems
        {
            get
            {
                return _TotalItems;
            }
            set
            {
                _TotalItems = value;
            }
        }
        /// <summary>
        /// Divides in double arithmetic, so a zero total never throws. For example, 3 of 8 gives
        /// 37.5, truncated to 37. 5 of 0 is positive infinity and clamps to 100. 0 of 0 is NaN and
        /// becomes 0. A negative item number clamps to 0.
        /// </summary>
        public int PercentageComplete(int ItemNumber)
        {
            try
            {
                double d;
                d = (((double)ItemNumber) / ((double)_TotalItems)) * 100;

                if (double.IsNaN(d) || d < 0) d = 0;
                if (d > 100) d = 100;
                return (int)d;
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return (0);
            }
        }
        #endregion

        #region Events
        /// <summary>
        /// Event Publisher for Status Events
        /// </summary>
        protected virtual void OnGenerate(GenerateEventArgs e)
        {
            try
            {
                // The null check skips the call when nobody has subscribed. If a handler throws,
                // the handlers after it in the invocation list do not run, and the exception is
                // logged here instead of reaching StatusChanged's caller.
                if (GenerateEvent != null) GenerateEvent(this, e);
            }
            catch (Exception ex)
            {
                ExceptionLogger.PublishCATException(ex);
            }
        }

        /// <summary>
        /// This function is called to raise an event when an item is generated.
        /// </summary>
        /// <param name="generatedItem">The file path to the generated item</param>
        /// <param name="percentageComplete">The percentage complete, from 0 - 100, that the generator is complete</param>
        public void StatusChanged(string generatedItem, int percentageComplete)
        {
            try
            {
                // percentageComplete is passed through unchecked. PercentageComplete is the helper
                // that keeps such a value between 0 and 100.
                GenerateEventArgs StatusEvent = new GenerateEventArgs(generatedItem, percentageComplete);
                this.OnGenerate(StatusEvent);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }
		#endregion

        #region Constructor
        /// <summary>
        /// The Constructor class
        /// </summary>
        public BaseGenerator()
        {
            try
            {
                // The connection items DataSet and the DTE must already be in the global parameter
                // cache, because both are read here. If the stored object is not a DataSet, the
                // cast throws and the rest of this block is skipped after logging. That leaves sb
                // unset, so later Write and WriteLine calls only log.
                System.Data.DataSet conItems = (System.Data.DataSet)PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamObject(Constants.METADATA_CONNECTION_ITEMS);
                this.ConnectionItems = new ConnectionItems(conItems);

                DTE = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.ApplicationObject;

                // AssignInitialParameters stores the template source, persistence and deploy
                // folders that GetTemplateFullPath, GetTemplateCompilePath and
                // GetTemplateDeployPath read back later. It therefore has to run before any
                // template work.
                AssignInitialParameters();
                this.ClearCache();
                // The initial capacity is 100000 characters, and the buffer grows past that as
                // needed.
                sb = new StringBuilder(100000);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }
        /// <summary>
        /// After the tables are replaced, the next ExecuteTemplate call looks up the assembly
        /// again, creates a new template instance and searches for the method again. An Assembly
        /// that is already loaded into the process stays loaded.
        /// </summary>
        public void ClearCache()
        {
            _AssemblyTable = new Hashtable();
            _CompilationTable = new Hashtable();
            _MethodTable = new Hashtable();
        }
        /// <summary>
        /// Each value is read from the local machine registry and written into the global parameter
        /// cache under the key shown. Missing registry values come back as empty strings, because
        /// every read passes an empty default.
        /// </summary>
        private void AssignInitialParameters()
        {
            try
            {
                string TemplateSourcePath;
                string TemplateDeployPath;
                string PersistencePath;
                string LogPath;
                string DateTimeStamp;

                // Load the Constant.Parameters
                TemplateSourcePath = RegistryAccessor.GetLocalMachineStringValueWithDefault(Constants.PELNOBEX_VSINTEGRATION_REGKEY, "");
                // The template source folder is the registry folder combined with the template
                // directory name, followed by the version parameter or its default. Because this
                // goes through Path.Combine, an empty registry value leaves only the relative
                // directory name.
                TemplateSourcePath = this.PathCombine(TemplateSourcePath, Constants.PELNOBEX_TEMPLATE_DIRECTORY + PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.PELNOBEX_TEMPLATE_VERSION_PARAM, Constants.PELNOBEX_TEMPLATE_VERSION_DEFAULT));
                PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Constants.PELNOBEX_TEMPLATE_SOURCE_PATH_PARAM, TemplateSourcePath);

                PersistencePath = RegistryAccessor.GetLocalMachineStringValueWithDefault(Constants.PELNOBEX_POSTPERSIST_PATH_REGKEY, "");
                PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Constants.PELNOBEX_POSTPERSIST_PATH_REGKEY, PersistencePath);

                TemplateDeployPath = RegistryAccessor.GetLocalMachineStringValueWithDefault(Constants.PELNOBEX_TEMPLATE_DEPLOY_PATH_REGKEY, "");
                PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Constants.PELNOBEX_TEMPLATE_DEPLOY_PATH_REGKEY, TemplateDeployPath);

                LogPath = RegistryAccessor.GetLocalMachineStringValueWithDefault(Constants.PELNOBEX_InstallInfo, Constants.PELNOBEX_EXCEPTIONLOGFILE_REGKEY, "");
                // Fallback for the log folder: the exception log value is tried first, then the
                // wizard error directory value, then the integration folder value, all under the
                // same install-info key. The first non-empty value wins, and if all three are
                // empty an empty string is stored.
                if (LogPath == "")
                {
                    LogPath = RegistryAccessor.GetLocalMachineStringValueWithDefault(Constants.PELNOBEX_InstallInfo, Constants.WIZARD_ERRORDIRECTORY_REGKEY, "");
                }
                if (LogPath == "")
                {
                    LogPath = RegistryAccessor.GetLocalMachineStringValueWithDefault(Constants.PELNOBEX_InstallInfo, Constants.PELNOBEX_VSINTEGRATION_REGKEY, "");
                }
                PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Constants.PELNOBEX_EXCEPTIONLOGFILE_REGKEY, LogPath);

                // The timestamp is fixed when this generator is constructed. Any later read of
                // that parameter sees the construction time, not the time a particular file was
                // written.
                DateTimeStamp = DateTime.Now.ToString(Constants.DEFAULT_TIMESTAMP_FORMAT);
                PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Constants.PELNOBEX_DATETIMESTAMP_REGKEY, DateTimeStamp);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }

        /// <summary>
        /// Access Externally Defined Parameters for Wizards
        /// </summary>
        public string Parameters(string ParameterName)
        {
            try
            {
                // Every Parameters overload passes one to five keys straight to the global cache.
                // After logging, any exception becomes an empty string, so a caller cannot tell a
                // failed lookup from an empty value.
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(ParameterName);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return ("");
            }
        }
        public string Parameters(string ParamKey1, string ParamKey2)
        {
            try
            {
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(ParamKey1, ParamKey2);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return ("");
            }
        }
        public string Parameters(string ParamKey1, string ParamKey2, string ParamKey3)
        {
            try
            {
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(ParamKey1, ParamKey2, ParamKey3);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return ("");
            }
        }
        public string Parameters(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4)
        {
            try
            {
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(ParamKey1, ParamKey2, ParamKey3, ParamKey4);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return ("");
            }
        }
        public string Parameters(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, string ParamKey5)
        {
            try
            {
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(ParamKey1, ParamKey2, ParamKey3, ParamKey4, ParamKey5);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return ("");
            }
        }
        public string ParametersWithDefault(string ParameterName, string DefaultValue)
        {
            try
            {
                // On an exception the ParametersWithDefault overloads return an empty string, not
                // DefaultValue. DefaultValue reaches the caller only through the cache lookup
                // itself.
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(ParameterName, DefaultValue);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return ("");
            }
        }
        public string ParametersWithDefault(string ParamKey1, string ParamKey2, string DefaultValue)
        {
            try
            {
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(ParamKey1, ParamKey2, DefaultValue);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return ("");
            }
        }
        public string ParametersWithDefault(string ParamKey1, string ParamKey2, string ParamKey3, string DefaultValue)
        {
            try
            {
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(ParamKey1, ParamKey2, ParamKey3, DefaultValue);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return ("");
            }
        }
        public string ParametersWithDefault(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, string DefaultValue)
        {
            try
            {
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(ParamKey1, ParamKey2, ParamKey3, ParamKey4, DefaultValue);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return ("");
            }
        }
        public string ParametersWithDefault(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, string ParamKey5, string DefaultValue)
        {
            try
            {
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(ParamKey1, ParamKey2, ParamKey3, ParamKey4, ParamKey5, DefaultValue);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return ("");
            }
        }
        public bool ParametersBoolean(string ParameterName)
        {
            try
            {
                // Every ParametersBoolean overload reports false on any exception, after logging
                // it.
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBoolean(ParameterName);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return (false);
            }
        }
        public bool ParametersBoolean(string ParamKey1, string ParamKey2)
        {
            try
            {
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBoolean(ParamKey1, ParamKey2);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return (false);
            }
        }
        public bool ParametersBoolean(string ParamKey1, string ParamKey2, string ParamKey3)
        {
            try
            {
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBoolean(ParamKey1, ParamKey2, ParamKey3);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return (false);
            }
        }

        public bool ParametersBoolean(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4)
        {
            try
            {
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBoolean(ParamKey1, ParamKey2, ParamKey3, ParamKey4);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return (false);
            }
        }

        public bool ParametersBoolean(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, string ParamKey5)
        {
            try
            {
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBoolean(ParamKey1, ParamKey2, ParamKey3, ParamKey4, ParamKey5);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return (false);
            }
        }
        public bool ParametersBooleanWithDefault(string ParameterName, bool DefaultValue)
        {
            try
            {
                // As with the string variants, an exception yields false here even when
                // DefaultValue is true.
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(ParameterName, DefaultValue);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return (false);
            }
        }
        public bool ParametersBooleanWithDefault(string ParamKey1, string ParamKey2, bool DefaultValue)
        {
            try
            {
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(ParamKey1, ParamKey2, DefaultValue);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return (false);
            }
        }
        public bool ParametersBooleanWithDefault(string ParamKey1, string ParamKey2, string ParamKey3, bool DefaultValue)
        {
            try
            {
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(ParamKey1, ParamKey2, ParamKey3, DefaultValue);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return (false);
            }
        }
        public bool ParametersBooleanWithDefault(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, bool DefaultValue)
        {
            try
            {
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(ParamKey1, ParamKey2, ParamKey3, ParamKey4, DefaultValue);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return (false);
            }
        }
        public bool ParametersBooleanWithDefault(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, string ParamKey5, bool DefaultValue)
        {
            try
            {
                return PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(ParamKey1, ParamKey2, ParamKey3, ParamKey4, ParamKey5, DefaultValue);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return (false);
            }
        }

        /// <summary>
        /// This will return a string with the specified length
        /// </summary>
        public string Truncate(string strParam, int iNbrChars)
        {
            // Trailing whitespace is trimmed before the length is measured. When iNbrChars is 3 or
            // more, an over-long string keeps its first iNbrChars-3 characters and gets
            // ConstantTexts.ELLIPSIS appended, so "Generator" at 6 keeps "Gen". Below 3 the string
            // is cut with no ellipsis. A null input or a negative length throws inside the try and
            // gives an empty string after logging.
            string strCleanUp = strParam;

            try
            {
                strCleanUp = strCleanUp.TrimEnd();
                if (strCleanUp.Length <= iNbrChars)
                {
                    return strCleanUp;
                }
                if (iNbrChars >= 3)
                {
                    return strCleanUp.Substring(0, iNbrChars - 3) + ConstantTexts.ELLIPSIS;
                }
                else
                {
                    return strCleanUp.Substring(0, iNbrChars);
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return ("");
            }
        }

        public void Write(string InputText)
        {
            try
            {
                // Text is only buffered here; nothing reaches disk until RenderToFile runs.
                sb.Append(InputText);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }

        public void WriteLine()
        {
            WriteLine("");
        }

        public void WriteLine(string InputText)
        {
            try
            {
                // Only the line ending appended here is Environment.NewLine. Line breaks inside
                // InputText are written exactly as given.
                sb.Append(InputText);
                sb.Append(System.Environment.NewLine);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }

        /// <summary>
        /// This function is called to render the _sb to file.
        /// </summary>
        /// <param name="filename">File name.</param>
        public void RenderToFile(string FileName)
        {
            // Tries once. On any failure it pumps pending window messages, waits 20 ms and tries a
            // second time, and only a failure of the second attempt is logged. The buffer is
            // cleared only after its text has been handed to the writer, so a failure while
            // opening the file keeps the text for the retry.
            FileStream fs = null;
            StreamWriter sw = null;

            try
            {
                // Open and write out the stream.
                fs = new FileStream(FileName, FileMode.Create, FileAccess.Write);
                // StreamWriter on a stream uses UTF-8 without a byte order mark, and the whole
                // buffer is written in a single call. FileMode.Create above truncates an existing
                // file or creates a new one.
                sw = new StreamWriter(fs);
                sw.Write(sb.ToString());
                sb.Remove(0, sb.Length);

                try
                {
                    // All three timestamps get one value, so CreationTime equals LastWriteTime.
                    // ExecuteTemplate reads that equality as a file this generator has just
                    // written and overwrites it without asking. Failures while setting the times
                    // are ignored.
                    FileInfo _fileInfo = new FileInfo(FileName);
                    DateTime _setDateTime = DateTime.Now;

                    _fileInfo.CreationTime = _setDateTime;
                    _fileInfo.LastAccessTime = _setDateTime;
                    _fileInfo.LastWriteTime = _setDateTime;
                }
                catch { }
            }
            catch
            {
                // Give it a moment and try again (building lots of stuff can take a while longer than processor cycles).
                System.Windows.Forms.Application.DoEvents();
                System.Threading.Thread.Sleep(20);

                FileStream fs2 = null;
                StreamWriter sw2 = null;

                try
                {
                    // The retry repeats the same steps with new streams, and its own finally
                    // closes them. The outer finally still closes any stream the first attempt
                    // opened.
                    fs2 = new FileStream(FileName, FileMode.Create, FileAccess.Write);
                    sw2 = new StreamWriter(fs2);
                    sw2.Write(sb.ToString());
                    sb.Remove(0, sb.Length);

                    try
                    {
                        FileInfo _fileInfo = new FileInfo(FileName);
                        DateTime _setDateTime = DateTime.Now;

                        _fileInfo.CreationTime = _setDateTime;
                        _fileInfo.LastAccessTime = _setDateTime;
                        _fileInfo.LastWriteTime = _setDateTime;

                    }
                    catch { }

                }
                catch (Exception e)
                {
                    ExceptionLogger.PublishCATException(e);
                }
                finally
                {
                    if (sw2 != null)
                    {
                        sw2.Flush();
                    }
                    if (fs2 != null)
                    {
                        fs2.Flush();
                    }

                    if (sw2 != null)
                    {
                        sw2.Close();
                    }
                    if (fs2 != null)
                    {
                        fs2.Close();
                    }

                    if (sw2 != null)
                    {
                        sw2.Dispose();
                    }
                    if (fs2 != null)
                    {
                        fs2.Dispose();
                    }
                }
            }
            finally
            {
                // Flush, Close and Dispose run on whichever streams were opened, whether or not
                // the write succeeded.
                if (sw != null)
                {
                    sw.Flush();
                }
                if (fs != null)
                {
                    fs.Flush();
                }

                if (sw != null)
                {
                    sw.Close();
                }
                if (fs != null)
                {
                    fs.Close();
                }

                if (sw != null)
                {
                    sw.Dispose();
                }
                if (fs != null)
                {
                    fs.Dispose();
                }
            }
        }

        /// <summary>
        /// This function is called to clear the string buffer
        /// </summary>
        public void ClearBuffer()
        {
            try
            {
                // ExecuteTemplate calls this before each template run, so text left over from a
                // run with an empty OutputPath is discarded here.
                sb.Remove(0, sb.Length);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }

        /// <summary>
        /// Pumps pending window messages first, then reads the whole file with StreamReader's
        /// encoding detection. hadError is reset on entry, so it reports only this call. On failure
        /// the result is an empty string, and the exception is logged only when logException is
        /// true; every call in this class passes false.
        /// </summary>
        private string GetFileContents(string FileName, ref bool hadError, bool logException)
        {
            System.Windows.Forms.Application.DoEvents();
            string strRet = "";

            StreamReader sr = null;
            hadError = false;
            try
            {
                sr = new StreamReader(FileName);
                strRet = sr.ReadToEnd();
            }
            catch (Exception se)
            {
                hadError = true;
                if (logException)
                {
                    ExceptionLogger.PublishCATException(se);
                }
                strRet = "";
            }
            finally
            {
                if (sr != null)
                {
                    sr.Close();
                    sr.Dispose();
                }
            }
            return (strRet);
        }

        /// <summary>
        /// This function is called to retrieve a sub element from the specified XML string
        /// </summary>
        public string GetXMLElement(string XMLData, string Element)
        {
            try
            {
                int ElementStartPos;
                int ElementEndPos;
                string ElementString;

                // Finds the first opening tag and the first closing tag for Element by searching
                // for the exact delimiter, name, delimiter text. A tag that carries attributes or
                // extra whitespace is not found, and the result is then an empty string. When the
                // same name is nested, the first closing tag ends the match.
                ElementStartPos = XMLData.IndexOf(ConstantTexts.OPEN_BRACE + Element + ConstantTexts.CLOSE_BRACE);
                if (ElementStartPos == -1) return ("");
                ElementEndPos = XMLData.IndexOf(ConstantTexts.OPEN_BRACE + ConstantTexts.FORWARD_SLASH + Element + ConstantTexts.CLOSE_BRACE);
                if (ElementEndPos == -1) return ("");

                try
                {
                    // The content starts Element.Length + 2 past the opening tag, which counts the
                    // opening and closing delimiters as one character each. For an opening tag at
                    // index 10 with a 4-character name, the content starts at 16 and its length is
                    // the closing position minus 16. If the closing tag comes first, the length is
                    // negative, Substring throws and an empty string is returned.
                    ElementString = XMLData.Substring(ElementStartPos + Element.Length + 2, ElementEndPos - ElementStartPos - Element.Length - 2);
                    return ElementString;
                }
                catch
                {
                    return ("");
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return ("");
            }
        }

        /// <summary>
        /// This function is called to retrieve a sub element from the specified XML string and return the default value if the element is empty.
        /// </summary>
        public string GetXMLElement(string XMLData, string Element, string DefaultValue)
        {
            try
            {
                int ElementStartPos;
                int ElementEndPos;
                string ElementString;

                // Same search as the two-argument form, but every failure returns DefaultValue. An
                // element that is present but empty still returns an empty string, not
                // DefaultValue.
                ElementStartPos = XMLData.IndexOf(ConstantTexts.OPEN_BRACE + Element + ConstantTexts.CLOSE_BRACE);
                if (ElementStartPos == -1) return (DefaultValue);
                ElementEndPos = XMLData.IndexOf(ConstantTexts.OPEN_BRACE + ConstantTexts.FORWARD_SLASH + Element + ConstantTexts.CLOSE_BRACE);
                if (ElementEndPos == -1) return (DefaultValue);

                try
                {
                    ElementString = XMLData.Substring(ElementStartPos + Element.Length + 2, ElementEndPos - ElementStartPos - Element.Length - 2);
                    return ElementString;
                }
                catch
                {
                    return (DefaultValue);
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return (DefaultValue);
            }
        }
        #endregion

        #region Environmental Methods
        /// <summary>
        /// This function is called to return the name of the registered company if it can be found
        /// </summary>
        public static string GetRegisteredCompanyName()
        {
            // Reads the registered organization value under WINDOWSNT_CURRENTVERSION_REGKEY first.
            // It falls back to the same value under WINDOWS_CURRENTVERSION_REGKEY only when the
            // first is empty or missing, and returns an empty string when both are.
            string rvalue = "";
            rvalue = RegistryAccessor.GetLocalMachineStringValueWithDefault(Constants.WINDOWSNT_CURRENTVERSION_REGKEY, Constants.REGISTERED_ORGANIZATION_REGVALUE, "");
            if (rvalue == "")
            {
                rvalue = RegistryAccessor.GetLocalMachineStringValueWithDefault(Constants.WINDOWS_CURRENTVERSION_REGKEY, Constants.REGISTERED_ORGANIZATION_REGVALUE, "");
            }
            return (rvalue);
        }

        /// <summary>
        /// Tries the registration site (registry value RegAgentSite) through the proxy. Returns an empty
        /// text when it answers, else the reason it could not be reached.
        /// </summary>
        public static string TestProxyAccess(System.Net.WebProxy Proxy)
        {
            // A missing registry value is reported as a message, never as an empty string, so an
            // empty result always means that a response arrived.
            string SiteUrl = RegistryAccessor.GetLocalMachineStringValueWithDefault("RegAgentSite", "");
            if (SiteUrl.Length == 0)
            {
                return "No registration site is set (registry value RegAgentSite).";
            }
            try
            {
                System.Net.WebRequest Request = System.Net.WebRequest.Create(SiteUrl);
                Request.Proxy = Proxy;
                // Timeout is 15000 ms, that is 15 seconds to get a response. Any exception, such
                // as an unreachable host, a proxy refusal or a non-success HTTP status raised as
                // WebException, is turned into its message.
                Request.Timeout = 15000;
                // The response body is never read. The using block only disposes the response so
                // that the connection is released.
                using (System.Net.WebResponse Response = Request.GetResponse())
                {
                }
                return "";
            }
            catch (Exception e)
            {
                return e.Message;
            }
        }

        /// <summary>
        /// A key counts as valid only in the registration key form and with a registration ticket the
        /// licence library holds for it.
        /// </summary>
        public static bool ValidateKey(string Key)
        {
            // The && short-circuits, so the ticket check runs only when the key passes the form
            // check.
            return SecurityHelper.HasValidRegistrationKey(Key) && SecurityHelper.HasValidRegistrationTicket();
        }

        /// <summary>
        /// This function is called to add a main project for a solution.
        /// </summary>
        public EnvDTE.Project AddMainProject(EnvDTE.Solution soln, string TemplatePath, string FullPath, string ProjectName)
        {
            // The route depends only on IsWebProject(FullPath). A path that begins with two
            // Constants.BACKWARD_SLASH characters goes through the IIS route, and any other path
            // goes through AddFromTemplate. Both routes log their own errors and return null on
            // failure.
            EnvDTE.Project proj = null;

            try
            {
                // Load the project template and add to the solution.
                if (this.IsWebProject(FullPath))
                {
                    proj = this.AddMainProjectWeb(soln, TemplatePath, FullPath, ProjectName);
                }
                else
                {
                    proj = this.AddMainProjectFromTemplate(soln, TemplatePath, FullPath, ProjectName);
                }
                // Return the project
                return (proj);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return (null);
            }
        }
        private EnvDTE.Project AddMainProjectFromTemplate(EnvDTE.Solution soln, string TemplatePath, string FullPath, string ProjectName)
        {
            try
            {
                // CreateDirectory does nothing when the folder already exists.
                System.IO.Directory.CreateDirectory(FullPath);

                string TemplateRootDirectory = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Constants.PELNOBEX_TEMPLATE_SOURCE_PATH_PARAM);
                // Path.Combine returns TemplatePath unchanged when it is rooted, so an absolute
                // template path ignores the template source folder.
                string TemplateFullPath = System.IO.Path.Combine(TemplateRootDirectory, TemplatePath);

                // The namespace is corrected on a copy that keeps the template's extension, and
                // AddFromTemplate is given that copy, which is deleted afterwards. If a copy is left
                // over from an earlier run, File.Copy throws, and the method logs the error and
                // returns null.
                string TempTemplatePath = TemplateFullPath + ".Temp" + System.IO.Path.GetExtension(TemplateFullPath);
                // For a template named App.vbproj, the copy is App.vbproj.Temp.vbproj in the same
                // folder.
                System.IO.File.Copy(TemplateFullPath, TempTemplatePath);

                CorrectNamespace(TempTemplatePath, PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Constants.PROJECTINFO_NAMESPACE_PARAM));

                EnvDTE.Project proj = soln.AddFromTemplate(TempTemplatePath, FullPath, ProjectName, true);

                System.IO.File.Delete(TempTemplatePath);
                return (proj);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return (null);
            }
        }
        private EnvDTE.Project AddMainProjectWeb(EnvDTE.Solution soln, string TemplatePath, string FullPath, string ProjectName)
        {
            try
            {
                // GetProjectFileGroup also writes the current language and wizard-type parameters,
                // so those parameters change before the project is added.
                string strProjectFileGroup = GetProjectFileGroup();
                // The web project lives under the root folder that IISRootDir reports. If that
                // lookup fails it returns an empty string, and the folder becomes ProjectName
                // relative to the current directory.
                string WebProjectDir = System.IO.Path.Combine(IISRootDir(), ProjectName);

                // With RootDir false, CreateVirtualDirectory deletes any existing virtual
                // directory of this name before adding a fresh one. It throws on failure, and the
                // catch below logs that and returns null.
                this.CreateVirtualDirectory(PelnoBex.BaseServices.Constants.DEFAULT_WEBSITE, ProjectName, WebProjectDir, false);

                string TemplateRootDirectory = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Constants.PELNOBEX_TEMPLATE_SOURCE_PATH_PARAM);
                string TemplateFullPath = System.IO.Path.Combine(TemplateRootDirectory, TemplatePath);
                // For a project Shop and a group value Grp, the name is "Shop" + Constants.PERIOD
                // + "grp" + Constants.FILE_SUFFIX_VBPROJ, with the group part lower-cased.
                string CopiedFileName = ProjectName + Constants.PERIOD + strProjectFileGroup.ToLower() + Constants.FILE_SUFFIX_VBPROJ;
                string FileDestination = WebProjectDir + Constants.BACKWARD_SLASH + CopiedFileName;
                // The copy is written under the IIS folder but opened from FullPath plus
                // VB_PROJECT_PATH. FullPath therefore has to reach that same folder for
                // AddFromFile to find the file.
                string FileTarget = FullPath + Constants.VB_PROJECT_PATH + CopiedFileName;

                // Unlike the copy in AddMainProjectFromTemplate, this copy overwrites an existing
                // file and is kept, because it is the project file itself.
                System.IO.File.Copy(TemplateFullPath, FileDestination, true);
                CorrectNamespace(FileDestination, PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Constants.PROJECTINFO_NAMESPACE_PARAM));

                return (soln.AddFromFile(FileTarget, true));
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return (null);
            }
        }
        /// <summary>
        /// Maps the project type parameter to a group. The three web types give OPTION_WEB and set
        /// the current language parameter to LANGUAGE_VBNET. Windows and console give
        /// OPTION_WINDOWS and set that parameter to OPTION_WINDOWS. Any other type gives an empty
        /// string and leaves the language parameter as it was. The wizard type parameter is written
        /// in every case, with an empty string for unknown types.
        /// </summary>
        public static string GetProjectFileGroup()
        {
            string LocalProjectType = "";
            string regRetValue = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Constants.PELNOBEX_PROJECT_TYPE_PARAM);
            if (regRetValue == Constants.PELNOBEX_PROJECT_TYPE_WEB ||
                regRetValue == Constants.PELNOBEX_PROJECT_TYPE_WEBSERVICE ||
                regRetValue == Constants.PELNOBEX_PROJECT_TYPE_WEBPRESENTATION)
            {
                LocalProjectType = Constants.OPTION_WEB;
                PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Constants.CURRENT_PROJECT_LANGUAGE_PARAM, Constants.LANGUAGE_VBNET);
            }
            if (regRetValue == Constants.PELNOBEX_PROJECT_TYPE_WINDOWS || regRetValue == Constants.PELNOBEX_PROJECT_TYPE_CONSOLE)
            {
                LocalProjectType = Constants.OPTION_WINDOWS;
                PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Constants.CURRENT_PROJECT_LANGUAGE_PARAM, Constants.OPTION_WINDOWS);
            }
            PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.AddCustomParam(Constants.CURRENT_WIZARD_TYPE_PARAM, LocalProjectType);

            return (LocalProjectType);
        }
        /// <summary>
        /// This function is called to get a reference to a project in a solution by the passing in its name
        /// </summary>
        public EnvDTE.Project GetProjectFromName(EnvDTE.Solution soln, string strProjectName)
        {
            // The comparison is case-insensitive through ToUpper, and the loop does not stop on a
            // hit. With duplicate names, the last match in soln.Projects wins, and no match
            // returns null.
            try
            {
                EnvDTE.Project projReturn;
                projReturn = null;

                foreach (EnvDTE.Project proj in soln.Projects)
                {
                    if (proj.Name.ToUpper() == strProjectName.ToUpper())
                    {
                        projReturn = proj;
                    }
                }

                return (projReturn);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return (null);
            }
        }
        /// <summary>
        /// This function is called to set a config property in a project
        /// </summary>
        public void SetConfigProperty(EnvDTE.Project proj, string ConfigName, string PropertyName, string PropertyValue)
        {
            // There is no try/catch here, so any EnvDTE failure reaches the caller. Both names
            // match case-insensitively, and every matching configuration is updated.
            foreach (EnvDTE.Configuration conf in proj.ConfigurationManager)
            {
                if (conf.ConfigurationName.ToUpper() == ConfigName.ToUpper())
                {
                    foreach (EnvDTE.Property prop in conf.Properties)
                    {
                        if (prop.Name.ToUpper() == PropertyName.ToUpper())
                        {
                            prop.Value = PropertyValue;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// This function is called to find/replace the text in a project file
        /// </summary>
        public void CorrectNamespace(string FullProjectFile, string Namespace)
        {
            // Reads every line into memory first and only then reopens the file for writing, so a
            // read failure leaves the file untouched. In each line, every occurrence of
            // PELNOBEX_TEMPLATE_NAMESPACE_TOREPLACE is replaced by Namespace; a null Namespace
            // makes Replace remove the token. The rewrite uses StreamWriter's default UTF-8
            // encoding, and every line, including the last, ends with a line break.
            string strLine;
            ArrayList arrLine = new ArrayList();

            try
            {
                StreamReader sr = null;
                try
                {
                    sr = new StreamReader(FullProjectFile);
                    while ((strLine = sr.ReadLine()) != null)
                    {
                        arrLine.Add(strLine);
                    }
                }
                finally
                {
                    if (sr != null)
                    {
                        sr.Close();
                        sr.Dispose();
                    }
                }

                StreamWriter sw = null;
                try
                {
                    sw = new StreamWriter(FullProjectFile);
                    for (int i = 0; i < arrLine.Count; i++)
                    {
                        strLine = (string)arrLine[i];
                        sw.WriteLine(strLine.Replace(Constants.PELNOBEX_TEMPLATE_NAMESPACE_TOREPLACE, Namespace));
                    }
                    sw.Flush();
                }
                finally
                {
                    if (sw != null)
                    {
                        sw.Close();
                        sw.Dispose();
                    }
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }
        /// <summary>
        /// This function is called to determine if it is a web project or not based on the path passed in
        /// </summary>
        public bool IsWebProject(string FullPath)
        {
            bool rvalue = false;
            try
            {
                // Only a doubled Constants.BACKWARD_SLASH at index 0 counts. The same pair later
                // in the path gives a positive IndexOf result, and the method returns false. A
                // null path throws and returns false after logging.
                int intchk = FullPath.IndexOf(Constants.BACKWARD_SLASH + Constants.BACKWARD_SLASH);
                if (intchk == 0)
                {
                    rvalue = true;
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return (false);
            }
            return (rvalue);
        }
        /// <summary>
        /// This function is called to copy a sub project from the template directory into the destination
        /// directory and add it to the current solution.
        /// </summary>
        public void AddSubProject(string SourcePath, string TemplateSubDirectory, string DestinationDirectory, string ProjectFileName)
        {
            try
            {
                // The template folder is the template source folder, then TemplateSubDirectory,
                // then SourcePath. It is copied whole, subfolders included, into
                // DestinationDirectory before the add-project command runs. DirectoryCopy logs and
                // swallows its own errors, so the command runs even when copying stopped partway.
                string TemplateRootDirectory = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Constants.PELNOBEX_TEMPLATE_SOURCE_PATH_PARAM);
                string TemplateSourcePath = System.IO.Path.Combine(System.IO.Path.Combine(TemplateRootDirectory, TemplateSubDirectory), SourcePath);

                string strUniqueProjectPath = "";

                DirectoryCopy(TemplateSourcePath, DestinationDirectory, true);      // First copy the files into the file structure

                // The command string is VISUAL_STUDIO_ADD_PROJECT, then the project file path,
                // then DOUBLE_QUOTES, all passed as one command.
                string command = Constants.VISUAL_STUDIO_ADD_PROJECT +
                    System.IO.Path.Combine(DestinationDirectory, ProjectFileName) + Constants.DOUBLE_QUOTES;   // Then add the project to the solution

                // The command runs on the DTE taken from the parameter cache in the constructor.
                // An empty argument string is passed.
                DTE.ExecuteCommand(command, strUniqueProjectPath);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }
        public void AddManifest(string SourcePath, string DestinationDirectory)
        {
            try
            {
                // Copies the template source folder combined with SourcePath into
                // DestinationDirectory, subfolders included, but adds nothing to a solution.
                string TemplateRootDirectory = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Constants.PELNOBEX_TEMPLATE_SOURCE_PATH_PARAM);
                string TemplateSourcePath = System.IO.Path.Combine(TemplateRootDirectory, SourcePath);

                DirectoryCopy(TemplateSourcePath, DestinationDirectory, true);      // First copy the files into the file structure
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }

        /// <summary>
        /// This function is called to add an item to a project, if this item was adding during build in process.
        /// </summary>
        public EnvDTE.ProjectItem AddItemToProject(EnvDTE.Project project, string strItemPath)
        {
            // A null project shows a message box and returns null. A caller that then passes the
            // result to FormatCurrentDocument gets an immediate return there.
            if (project == null)
            {
                System.Windows.Forms.MessageBox.Show("Required project cannot be located in solution.  Please add all projects in the template solution to a separate solution and then add the generated code to this instead.");
                return (null);
            }

            EnvDTE.ProjectItem rvalue;
            try
            {
                rvalue = project.ProjectItems.AddFromFile(strItemPath);
                return (rvalue);
            }
            catch (Exception e)
            {
                // A project that already holds the file ends up here, and that case returns null
                // without logging. Any other failure is logged and also returns null.
                if (e.Message.IndexOf("already contains the document") != -1)
                {
                    return (null);
                }
                ExceptionLogger.PublishCATException(e);
                return (null);
            }
        }

        /// <summary>
        /// This function is called to reparent any files that have *.Designer.* in their file name to
        /// files that have the original name.  
        /// Required to make upgrading tools work properly
        /// </summary>
        public void ReparentDesignerFiles(EnvDTE.Project project)
        {
            try
            {
                // Each top-level item is handed to CheckItem with its own name as the starting
                // path. CheckItem tests only that item's descendants, so items directly at the
                // project root are never moved.
                foreach (EnvDTE.ProjectItem projItem in project.ProjectItems)
                {
                    CheckItem(project, projItem, projItem.Name);
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }
        private void CheckItem(EnvDTE.Project project, EnvDTE.ProjectItem projItem, string ParentNodeTag)
        {
            try
            {
                foreach (EnvDTE.ProjectItem projSubItem in projItem.ProjectItems)
                {
                    // NodeTag is the backslash path from the top-level item down, for example
                    // Forms\Main.cs. FindProjectItemByName matches paths of the same form.
                    string NodeTag = ParentNodeTag + Constants.BACKWARD_SLASH + projSubItem.Name;

                    // The item name is lower-cased before the search for REGEXP_DESIGNER.
                    // REGEXP_REMOVEDESIGNER, by contrast, is removed with a case-sensitive
                    // Replace.
                    if (projSubItem.Name.ToLower().IndexOf(Constants.REGEXP_DESIGNER) > -1)
                    {
                        // Then it is a designer item, I want to move it to its parent rather than leaving it dangling out here.
                        string strSourceFile = projSubItem.get_FileNames(1);

                        string strNewName = projSubItem.Name.Replace(Constants.REGEXP_REMOVEDESIGNER, "");

                        // flgFileAlreadyExists becomes false when the parent path already contains
                        // the cleaned name. That happens when the designer file already sits under
                        // its main file, for example a parent Forms\Main.cs for the cleaned name
                        // Main.cs, and the file is then left alone. The test is a substring match
                        // on the whole path.
                        bool flgFileAlreadyExists = true;
                        // this line probably no longer needed since I now check the parent item, kept for safety for now.
                        if (ParentNodeTag.IndexOf(strNewName) > -1)
                        {
                            flgFileAlreadyExists = false;
                        }
                        if (flgFileAlreadyExists)
                        {
                            // Otherwise the target is looked up as a sibling path, for example
                            // Forms\Main.cs, and the designer file is added under it by file name.
                            // When no such item exists, nothing changes.
                            string strNewDestination = ParentNodeTag + Constants.BACKWARD_SLASH + strNewName;
                            EnvDTE.ProjectItem projNewItem = FindProjectItemByName(project, strNewDestination);

                            if (projNewItem != null)
                            {
                                projNewItem.ProjectItems.AddFromFile(strSourceFile);
                            }
                        }
                    }

                    // The walk goes on into the original subitem whether or not it was also added
                    // elsewhere.
                    CheckItem(project, projSubItem, NodeTag);
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }
        /// <summary>
        /// This function is called to find the location of this node in the surface hierarchy
        /// </summary>
        public EnvDTE.ProjectItem FindProjectItemByName(EnvDTE.Project project, string ProjectItemName)
        {
            // A depth-first search that returns the first hit. Top-level items match on their bare
            // name; deeper items match on a backslash path that starts with their top-level
            // ancestor's name. Both comparisons are case-insensitive. An error is logged and ends
            // the search with null.
            EnvDTE.ProjectItem retvalue = null;
            try
            {
                foreach (EnvDTE.ProjectItem projItem in project.ProjectItems)
                {
                    if (projItem.Name.ToLower() == ProjectItemName.ToLower())
                    {
                        retvalue = projItem;
                        return (retvalue);
                    }
                    else
                    {
                        // recurse
                        retvalue = FindProjectItemByName(projItem, projItem.Name, ProjectItemName);
                        if (retvalue != null)
                        {
                            return (retvalue);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
            return (retvalue);
        }
        /// <summary>
        /// NodeTag grows by one path segment per level. For ParentNodeTag Forms and a child Main.cs
        /// it becomes Forms\Main.cs, which is compared with ProjectItemName.
        /// </summary>
        public EnvDTE.ProjectItem FindProjectItemByName(EnvDTE.ProjectItem projItem, string ParentNodeTag, string ProjectItemName)
        {
            EnvDTE.ProjectItem retvalue = null;
            try
            {
                foreach (EnvDTE.ProjectItem updprojItem in projItem.ProjectItems)
                {
                    string NodeTag = ParentNodeTag + Constants.BACKWARD_SLASH + updprojItem.Name;

                    if (NodeTag.ToLower() == ProjectItemName.ToLower())
                    {
                        retvalue = updprojItem;
                        return (retvalue);
                    }
                    else
                    {
                        // recurse
                        retvalue = FindProjectItemByName(updprojItem, NodeTag, ProjectItemName);
                        if (retvalue != null)
                        {
                            return (retvalue);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
            return (retvalue);
        }
        /// <summary>
        /// True when project.Object casts to VSLangProj.VSProject. A failed cast, a null project or
        /// any other exception yields false without logging.
        /// </summary>
        public bool IsVSLangProj(EnvDTE.Project project)
        {
            bool retvalue = false;
            try
            {
                VSLangProj.VSProject vsp;
                vsp = (VSLangProj.VSProject)project.Object;
                retvalue = true;
            }
            catch
            {
                retvalue = false;
            }
            return (retvalue);
        }
        /// <summary>
        /// Refreshes references
        /// </summary>
        public void RefreshVSLangProj(EnvDTE.Project project)
        {
            // Every failure is ignored, including a project that is not a VSLangProj project.
            try
            {
                VSLangProj.VSProject vsp;
                vsp = (VSLangProj.VSProject)project.Object;
                vsp.Refresh();
            }
            catch
            {
                // Ignored
            }
        }
        /// <summary>
        /// This function is called while building a project to add a reference to 
        /// any .Net assembly (Will not properly add CAT Framework references ... 
        /// use AddProjectReference instead) .... SPECIFY through the registy key path of
        /// the file, or reconstruct it passing in with the file name only (will lookup the
        /// correct path in such a case)
        /// </summary>
        public void AddReference(EnvDTE.Project project, string strAssemblyName)
        {
            try
            {
                // strAssemblyName goes straight to References.Add, with no path lookup in this
                // method. Failures are logged, including a project that is not a VSLangProj
                // project.
                VSLangProj.VSProject vsp;
                vsp = (VSLangProj.VSProject)project.Object;

                vsp.References.Add(strAssemblyName);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }
        public void AddProjectReferenceDLL(EnvDTE.Solution soln, EnvDTE.Project project, string strDLLPath)
        {
            // The assembly type comes from a parameter that defaults to ASSEMBLY_TYPE_DEBUG.
            // Nothing happens when strDLLPath does not exist.
            string AssemblyType = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.PELNOBEX_ASSEMBLY_TYPE_PARAM, Constants.ASSEMBLY_TYPE_DEBUG);
            try
            {
                if (System.IO.File.Exists(strDLLPath))
                { 
                    if (IsVSLangProj(project))
                    {
                        // Only add the correct concolidate framework dll (each project type can only have one conolidated framwework 
                        // dll included (either debug or release)
                        bool flgIncludeDLL = true;
                        // A path carrying either marker is filtered. With ASSEMBLY_TYPE_RELEASE,
                        // only paths that hold DEBUG_ASSEMBLY_EXTENSION are added; with any other
                        // type, only paths that hold RELEASE_ASSEMBLY_EXTENSION are added. A path
                        // with neither marker is always added.
                        if ((strDLLPath.IndexOf(Constants.RELEASE_ASSEMBLY_EXTENSION) != -1) ||
                            (strDLLPath.IndexOf(Constants.DEBUG_ASSEMBLY_EXTENSION) != -1))
                        {
                            if (AssemblyType == Constants.ASSEMBLY_TYPE_RELEASE)
                            {
                                if (strDLLPath.IndexOf(Constants.DEBUG_ASSEMBLY_EXTENSION) == -1)
                                {
                                    // do not add the framework release dll (backwards since its a release type requiring a debug dll)
                                    flgIncludeDLL = false;
                                }
                            }
                            else
                            {
                                if (strDLLPath.IndexOf(Constants.RELEASE_ASSEMBLY_EXTENSION) == -1)
                                {
                                    // do not add the framework debug dll (backwards since its a debug type requiring a release dll)
                                    flgIncludeDLL = false;
                                }
                            }
                        }
                        if (flgIncludeDLL == true)
                        {
                            VSLangProj.VSProject vsp;
                            vsp = (VSLangProj.VSProject)project.Object;
                            vsp.References.Add(strDLLPath);
                        }
                    }
                    else
                    {
                        // Projects that are not VSLangProj projects get no reference. When their
                        // FullName is non-empty, the DLL is copied into the framework assembly
                        // folder instead.
                        if (project.FullName.Length != 0)
                        {
                            string LocalAssemblyPath = System.IO.Path.Combine(PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Constants.PELNOBEX_FW_ASSEMBLY_PATH_PARAM), Constants.PELNOBEX_FW_ASSEMBLY_PREFIX);
                            string CopiedFileName = System.IO.Path.GetFileName(strDLLPath);
                            // The marker handling mirrors the branch above. The marker that would
                            // be added there is stripped from the copied name, so either build
                            // type lands on the same file name, and a file with only the other
                            // marker is not copied. A name with neither marker is copied
                            // unchanged.
                            bool flgAddDLL = true;
                            // Take out release or debug from the file name
                            //  to avoid breaking visual studio updates.
                            if ((CopiedFileName.IndexOf(Constants.RELEASE_ASSEMBLY_EXTENSION) != -1) ||
                                (CopiedFileName.IndexOf(Constants.DEBUG_ASSEMBLY_EXTENSION) != -1))
                            {
                                if (AssemblyType == Constants.ASSEMBLY_TYPE_RELEASE)
                                {
                                    if (CopiedFileName.IndexOf(Constants.DEBUG_ASSEMBLY_EXTENSION) != -1)
                                    {
                                        CopiedFileName = CopiedFileName.Replace(Constants.DEBUG_ASSEMBLY_EXTENSION, "");
                                    }
                                    else
                                    {
                                        flgAddDLL = false;
                                    }
                                }
                                else
                                {
                                    if (CopiedFileName.IndexOf(Constants.RELEASE_ASSEMBLY_EXTENSION) != -1)
                                    {
                                        CopiedFileName = CopiedFileName.Replace(Constants.RELEASE_ASSEMBLY_EXTENSION, "");
                                    }
                                    else
                                    {
                                        flgAddDLL = false;
                                    }
                                }
                            }
                            string strRelocate = System.IO.Path.Combine(LocalAssemblyPath, CopiedFileName);

                            // The target folder is created even when the file itself is then
                            // skipped.
                            if (!System.IO.Directory.Exists(LocalAssemblyPath))
                            {
                                System.IO.Directory.CreateDirectory(LocalAssemblyPath);
                            }
                            // The copy overwrites a file of the same name.
                            if (flgAddDLL == true)
                            {
                                // Only copy those libraries specified with the flag for debug/release.
                                System.IO.File.Copy(strDLLPath, strRelocate, true);
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }
        public void AddProjectWebReference(EnvDTE.Solution soln, EnvDTE.Project project, string strWebReferencePath)
        {
            try
            {
                // strWebReferencePath is passed unchanged to AddWebReference, and failures are
                // logged.
                VSLangProj.VSProject vsp;
                vsp = (VSLangProj.VSProject)project.Object;

                vsp.AddWebReference(strWebReferencePath);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }
        public void AddProjectReference(EnvDTE.Solution soln, EnvDTE.Project project, string strProjectPath)
        {
            try
            {
                // A leading Constants.BACKWARD_SLASH marks a path relative to the referencing
                // project's folder. For a project at C:\Src\App\App.vbproj and the path
                // \..\Lib\Lib.vbproj, the result is C:\Src\App\..\Lib\Lib.vbproj. When that file
                // exists, FileInfo.FullName then normalizes it to C:\Src\Lib\Lib.vbproj.
                string strprojectname = project.FullName;
                string rootProjectPath = System.IO.Path.GetDirectoryName(project.FullName);
                string ReferenceProjectPath = strProjectPath;

                if (strProjectPath.IndexOf(Constants.BACKWARD_SLASH) == 0)
                {
                    // relative path
                    ReferenceProjectPath = System.IO.Path.Combine(rootProjectPath, strProjectPath.Substring(1));
                }

                // Get the Full Path Information
                if (System.IO.File.Exists(ReferenceProjectPath))
                {
                    FileInfo fi = new FileInfo(ReferenceProjectPath);
                    // Support UNC
                    ReferenceProjectPath = fi.FullName;
                }

                // GetProjectFromPath compares FileName exactly and case-sensitively. A path that
                // was not normalized above, or that differs only in case, finds no project, and
                // then no reference is added and nothing is reported.
                EnvDTE.Project projReference = this.GetProjectFromPath(soln, ReferenceProjectPath);

                if (projReference != null)
                {
                    VSLangProj.VSProject vsp;
                    vsp = (VSLangProj.VSProject)project.Object;
                    vsp.References.AddProject(projReference);
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }
        public EnvDTE.Project GetProjectFromPath(EnvDTE.Solution soln, string strProjectPath)
        {
            try
            {
                // Exact, case-sensitive match on FileName. The last match wins, and null means
                // there was no match.
                EnvDTE.Project projReturn;
                projReturn = null;

                foreach (EnvDTE.Project proj in soln.Projects)
                {
                    if (proj.FileName == strProjectPath)
                    {
                        projReturn = proj;
                    }
                }

                return (projReturn);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return (null);
            }
        }
        /// <summary>
        /// Used for formatting a generated document after it is opened.
        /// </summary>
        public void FormatCurrentDocument(EnvDTE.ProjectItem projitem)
        {

            try
            {
                // The designer view is tried first and the code view second. With a null projitem,
                // both attempts throw inside their empty catches, so the method simply returns.
                EnvDTE.Window objWin1 = null;
                try
                {
                    objWin1 = projitem.Open(EnvDTE.Constants.vsViewKindDesigner);
                }
                catch { }
                if (objWin1 == null)
                {
                    try
                    {
                        objWin1 = projitem.Open(EnvDTE.Constants.vsViewKindCode);
                    }
                    catch { }
                }
                if (objWin1 == null)
                {
                    return;
                }

                // The commands below act on DTE.ActiveDocument, so they rely on Activate making
                // this window the active document. Afterwards the document is closed and its
                // changes are saved.
                objWin1.Activate();
                EnvDTE.TextSelection objts;
                objts = (EnvDTE.TextSelection)this.DTE.ActiveDocument.Selection;
                objts.SelectAll();
                // Edit.FormatDocument and then Edit.RemoveAndSortUsings run on the whole
                // selection. A command that throws skips the save-and-close below, and the catch
                // logs the failure.
                DTE.ExecuteCommand("Edit.FormatDocument", "");
                DTE.ExecuteCommand("Edit.RemoveAndSortUsings", "");
                DTE.ActiveDocument.Close(EnvDTE.vsSaveChanges.vsSaveChangesYes);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }

        /// <summary>
        /// Used to convert a Web Service project to an application (working)
        /// </summary>
        public void ConvertToApplication(string ProjectName, string NodeName)
        {
            try
            {
                // Activates the window named by ConstantTexts.FORMAT_HIERARCHY, selects the node
                // at ProjectName\NodeName and runs the File.ConvertWebTolls command on it. A
                // missing node or a failing command is swallowed without logging; only failures
                // reaching the window are logged.
                DTE.Windows.Item(ConstantTexts.FORMAT_HIERARCHY).Activate();
                EnvDTE.UIHierarchy CurHier = (EnvDTE.UIHierarchy)DTE.Windows.Item(ConstantTexts.FORMAT_HIERARCHY).Object;
                string href = ProjectName + Constants.BACKWARD_SLASH + NodeName;
                try
                {
                    EnvDTE.UIHierarchyItem CurItem;
                    CurItem = CurHier.GetItem(href);
                    CurItem.Select(EnvDTE.vsUISelectionType.vsUISelectionTypeSelect);
                    DTE.ExecuteCommand("File.ConvertWebTolls", "");
                }
                catch { }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }
        public void CloseNode(string ProjectName, string NodeName)
        {
            try
            {
                // Collapses only the node at ProjectName\NodeName, and its descendants keep their
                // state. A missing node is ignored without logging.
                DTE.Windows.Item(ConstantTexts.FORMAT_HIERARCHY).Activate();
                EnvDTE.UIHierarchy CurHier = (EnvDTE.UIHierarchy)DTE.Windows.Item(ConstantTexts.FORMAT_HIERARCHY).Object;
                string href = ProjectName + Constants.BACKWARD_SLASH + NodeName;
                try
                {
                    EnvDTE.UIHierarchyItem CurItem;
                    CurItem = CurHier.GetItem(href);
                    CurItem.UIHierarchyItems.Expanded = false;
                }
                catch { }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }
        public void CloseAllNodes(bool ExpandTopNode)
        {
            // Closes every descendant and skips the refresh.
            CloseAllNodes(ExpandTopNode, true, false);
        }
        /// <summary>
        /// Closes All Nodes Recursively
        /// </summary>
        public void CloseAllNodes(bool ExpandTopNode, bool CloseChildNodes, bool RefreshNode)
        {
            // For each top-level node with children, all its descendants are collapsed first when
            // CloseChildNodes is set, and then its own expansion is set to ExpandTopNode. Nodes
            // without children are left as they are. Every error is swallowed without logging.
            try
            {
                DTE.Windows.Item(ConstantTexts.FORMAT_HIERARCHY).Activate();
                if (RefreshNode)
                {
                    // The refresh runs before the hierarchy object is read, so the walk sees the
                    // refreshed tree.
                    DTE.ExecuteCommand("SolutionExplorer.RefreshToolWindow", "");
                }
                EnvDTE.UIHierarchy CurHier = (EnvDTE.UIHierarchy)DTE.Windows.Item(ConstantTexts.FORMAT_HIERARCHY).Object;
                foreach (EnvDTE.UIHierarchyItem CurItem in CurHier.UIHierarchyItems)
                {
                    try
                    {
                        if (CurItem.UIHierarchyItems.Count != 0)
                        {
                            if (CloseChildNodes)
                            {
                                CloseNodes(CurItem);
                            }
                            CurItem.UIHierarchyItems.Expanded = ExpandTopNode;
                        }
                    }
                    catch
                    {
                        // n/o all items will have childs.. 
                    }
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Recurses before collapsing, so the deepest nodes are closed first and each parent is
        /// collapsed after its children.
        /// </summary>
        private void CloseNodes(EnvDTE.UIHierarchyItem UIItem)
        {
            try
            {
                foreach (EnvDTE.UIHierarchyItem CurItem in UIItem.UIHierarchyItems)
                {
                    try
                    {
                        if (CurItem.UIHierarchyItems.Count != 0)
                        {
                            CloseNodes(CurItem);
                            CurItem.UIHierarchyItems.Expanded = false;
                        }
                    }
                    catch
                    {
                        // n/o all items will have childs.. 
                    }
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Used to set project to start up on body in designer.
        /// </summary>
        public void SetAsStartPage(EnvDTE.Project project, string ItemName)
        {
            // Sets StartPage in every configuration. Unlike SetConfigProperty, the property name
            // match here is case-sensitive, and failures are logged.
            try
            {
                foreach (EnvDTE.Configuration objConfig in project.ConfigurationManager)
                {
                    foreach (EnvDTE.Property objprop in objConfig.Properties)
                    {
                        if (objprop.Name == "StartPage")
                        {
                            objprop.Value = ItemName;
                        }
                    }
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }

        /// <summary>
        /// Used to copy a directory, calls itself recursively.
        /// </summary>
        public void DirectoryCopy(string SourceDirectory, string DestinationDirectory, bool Recursive)
        {
            try
            {
                // Existing files are not overwritten. CopyTo with false throws on the first name
                // clash, which stops this folder's remaining files and its subfolders and is
                // logged. A missing source throws ArgumentException, which the same catch logs, so
                // callers never see an exception. Each subfolder call has its own catch, so a
                // failure in one subfolder does not stop its siblings.
                if (!System.IO.Directory.Exists(DestinationDirectory))
                {
                    System.IO.Directory.CreateDirectory(DestinationDirectory);
                }
                DirectoryInfo sourceDir = new DirectoryInfo(SourceDirectory);
                if (!sourceDir.Exists)
                {
                    throw new ArgumentException("Unable to locate source directory: " + SourceDirectory);
                }
                FileInfo[] Files = sourceDir.GetFiles();
                foreach (FileInfo CurFile in Files)
                {
                    string strFileDesitination = System.IO.Path.Combine(DestinationDirectory, CurFile.Name);
                    CurFile.CopyTo(strFileDesitination, false);
                }
                Files = null;
                if (Recursive)
                {
                    DirectoryInfo[] childrenDirectories = sourceDir.GetDirectories();
                    foreach (DirectoryInfo childDir in childrenDirectories)
                    {
                        string strDirectoryDestination = System.IO.Path.Combine(DestinationDirectory, childDir.Name);
                        // Recursive is passed down, so every level copies its own subfolders as
                        // well.
                        DirectoryCopy(childDir.FullName, strDirectoryDestination, Recursive);
                    }
                    childrenDirectories = null;
                }
                sourceDir = null;
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }

        public static void DirectoryRemove(string SourceDirectory, bool Recursive)
        {
            try
            {
                // Delete(true) removes the folder together with every file and subfolder. A
                // missing folder is logged, not thrown.
                DirectoryInfo sourceDir = new DirectoryInfo(SourceDirectory);
                if (!sourceDir.Exists)
                {
                    throw new ArgumentException("Unable to locate source directory: " + SourceDirectory);
                }
                sourceDir.Delete(true);
                sourceDir = null;
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }

        public static void DirectoryMove(string SourceDirectory, string DestinationDirectory, bool Recursive)
        {
            try
            {
                // Files are moved one by one. Any file of the same name at the destination is
                // deleted first, so destination files are replaced. Source folders are not
                // deleted, so after a full run the source tree remains as empty folders. As in
                // DirectoryCopy, an error stops only the folder level where it happened and is
                // logged.
                if (!System.IO.Directory.Exists(DestinationDirectory))
                {
                    System.IO.Directory.CreateDirectory(DestinationDirectory);
                }
                DirectoryInfo sourceDir = new DirectoryInfo(SourceDirectory);
                if (!sourceDir.Exists)
                {
                    throw new ArgumentException("Unable to locate source directory: " + SourceDirectory);
                }
                FileInfo[] Files = sourceDir.GetFiles();
                foreach (FileInfo CurFile in Files)
                {
                    string strFileDesitination = System.IO.Path.Combine(DestinationDirectory, CurFile.Name);
                    if (System.IO.File.Exists(strFileDesitination))
                    {
                        System.IO.File.Delete(strFileDesitination);
                    }
                    CurFile.MoveTo(strFileDesitination);
                }
                Files = null;
                if (Recursive)
                {
                    DirectoryInfo[] childrenDirectories = sourceDir.GetDirectories();
                    foreach (DirectoryInfo childDir in childrenDirectories)
                    {
                        string strDirectoryDestination = System.IO.Path.Combine(DestinationDirectory, childDir.Name);
                        DirectoryMove(childDir.FullName, strDirectoryDestination, Recursive);
                    }
                    childrenDirectories = null;
                }
                sourceDir = null;
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }

        public void CreateDirectory(string DirectoryPath)
        {
            try
            {
                // Does nothing if the folder exists, and logs any failure.
                System.IO.Directory.CreateDirectory(DirectoryPath);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }
        public string PathCombine(string DirectoryPrefix, string FileName)
        {
            try
            {
                // Follows Path.Combine: a rooted second part wins, so C:\A with D:\B gives D:\B,
                // and an empty first part gives the second part unchanged. Invalid characters or a
                // null part are logged and give an empty string.
                return System.IO.Path.Combine(DirectoryPrefix, FileName);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return ("");
            }
        }

        #endregion

        #region IIS Handling Functions
        /// <summary>
        /// This function is called to determine if IIS is installed or not
        /// </summary>
        public bool IISInstalled()
        {

            bool retValue = false;
            try
            {
                // IIS counts as installed when IISRootDir returns a non-empty path. IISRootDir
                // does not let exceptions out, so this returns false whenever that lookup fails.
                string strRoot = IISRootDir();

                if (strRoot != "")
                {
                    retValue = true;
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }

            return (retValue);
        }

        /// <summary>
        /// This function is called to get the drive where IIS is installed (the location of its Default Web Site directory)
        /// </summary>
        public static string IISRootDir()
        {
            string strRoot = "";
            try
            {
                // Reads the path property of site 1's root through the IIS ADSI provider,
                // addressed by the local machine name. Any failure returns an empty string. The
                // failure is logged only on operating system versions below 5 and stays silent on
                // later ones.
                DirectoryEntry IIS = new DirectoryEntry("IIS://" + System.Environment.MachineName + "/W3SVC/1/root");
                strRoot = IIS.Properties["path"][0].ToString();
            }
            catch (Exception e)
            {
                OperatingSystem os = System.Environment.OSVersion;
                Version OSVersion = os.Version;

                if (OSVersion.Major < 5)
                {
                    // Less than win2k, there should have been an error, unexpected
                    ExceptionLogger.PublishCATException(e);
                }
            }
            return (strRoot);
        }

        /// <summary>
        /// This function is called to craete a virtual directory in IIS.  9-26-2003 revised to address issues with application vs non
        /// </summary>
        public void CreateVirtualDirectory(string WebSite, string VDirName, string Path, bool RootDir)
        {
            // There is no try/catch here, so directory, ADSI and commit failures all reach the
            // caller. The physical folder is created first, so Path exists before it is assigned
            // below.
            System.IO.Directory.CreateDirectory(Path);
            DirectoryEntry w3svcDirEntry = new DirectoryEntry("IIS://" + System.Environment.MachineName + "/W3SVC");

            bool bRunInProcess;
            // A ServerVersion of INET_SRV/5.1, compared in upper case, selects in-process mode,
            // and every other version selects a separate process. A missing ServerVersion value
            // throws here.
            if (w3svcDirEntry.Properties["ServerVersion"].Value.ToString().ToUpper() == "INET_SRV/5.1")
            {
                // WinXP should still use the Web Svices Loop back fix. (even the W2K Loopback Fix Version)
                bRunInProcess = true;
            }
            else
            {
                bRunInProcess = false;
            }
            w3svcDirEntry.Dispose();

            DirectoryEntry IIS = new DirectoryEntry("IIS://" + System.Environment.MachineName + "/W3SVC/"
                                                 + WebSite + "/ROOT");

            if (!RootDir)
            {
                // When RootDir is false, any existing child of the site root with the same name is
                // deleted and committed before the new entry is added. The virtual directory is
                // therefore always recreated with the settings below.
                foreach (DirectoryEntry de in IIS.Children)
                {
                    if (de.Name == VDirName)
                    {
                        IIS.Invoke("Delete", new String[] { de.SchemaClassName, VDirName });
                        IIS.CommitChanges();
                    }
                }
            }
            DirectoryEntry approotDirEntry;
            if (!RootDir)
            {
                // The child is created with the IIsWebVirtualDir schema class. When RootDir is
                // true, the site's ROOT entry itself is reconfigured instead.
                approotDirEntry = IIS.Children.Add(VDirName, "IIS://localhost/W3SVC/IIsWebVirtualDir");
            }
            else
            {
                approotDirEntry = IIS;
            }

            // Script, read, execute and source access and NTLM authentication are switched on,
            // while write access is switched off. Path points the entry at the folder created
            // above.
            approotDirEntry.Properties["AccessScript"][0] = true;
            approotDirEntry.Properties["AccessRead"][0] = true;
            approotDirEntry.Properties["AccessWrite"][0] = false;
            approotDirEntry.Properties["AuthNTLM"][0] = true;
            approotDirEntry.Properties["AccessExecute"][0] = true;
            approotDirEntry.Properties["AccessSource"][0] = true;
            approotDirEntry.Properties["AccessNoPhysicalDir"][0] = false;
            approotDirEntry.Properties["AuthFlags"][0] = "5";
            approotDirEntry.Properties["Path"][0] = Path;
            // AppPackageName is set only in the separate-process case.
            if (!bRunInProcess)        // individual apps get their own process space on windows 2000 (MTS)
            {
                approotDirEntry.Properties["AppPackageName"][0] = true;
            }

            // The properties are committed before AppCreate runs. AppCreate then makes the entry
            // an application, with true for in-process and false otherwise.
            approotDirEntry.CommitChanges();

            if (bRunInProcess)
            {
                // Set it to run in process -- microsoft lied just setting it to low wont work properly.
                // the cy dimension error will be invoked otherwise because of the way wizard discovery
                // registers assemblies temporarily.
                approotDirEntry.Invoke("AppCreate", new Object[] { true });  // Admin "INPROC"
            }
            else
            {
                // Set to its own process regardless
                approotDirEntry.Invoke("AppCreate", new Object[] { false });  // Low "OUTPROC"
            }
        }

        /// <summary>
        /// There are four cases. Not map-only with a proj: one run with the output-file arguments,
        /// that file is added to proj, and an empty string is returned. Not map-only without a
        /// proj: that run, then a second run with the map-file arguments, and an empty string.
        /// Map-only without a proj: only the second run, with the summary argument; the map file is
        /// deleted and the summary path is returned. Map-only with a proj: nothing runs, the output
        /// file is passed to AddItemToProject, and an empty string is returned.
        /// </summary>
        public string CallSqlMetalSetup(string BasePath, string FullNamespaceName, string NamespaceName, string ConnectionString, bool CreateMapFileOnly, EnvDTE.Project proj)
        {
            string rvalue = "";

            if (!System.IO.Directory.Exists(BasePath))
            {
                System.IO.Directory.CreateDirectory(BasePath);
            }

            // The tool path is the registry framework folder, then FRAMEWORK_BIN_SUBDIR, then
            // FRAMEWORK_SQLMETAL_ASSEMBLY. An empty registry value or a missing tool file returns
            // an empty string, and nothing is run.
            string FrameworkPath = RegistryAccessor.GetLocalMachineStringValueWithDefault(Constants.FRAMEWORK_VERSIONS_REGKEY, Constants.FRAMEWORK_VERSIONS_REGKEY_LATEST, "");

            if (FrameworkPath.Length != 0)
            {
                string FWPath = System.IO.Path.Combine(FrameworkPath, Constants.FRAMEWORK_BIN_SUBDIR);
                string FullPath = System.IO.Path.Combine(FWPath, Constants.FRAMEWORK_SQLMETAL_ASSEMBLY);
                if (System.IO.File.Exists(FullPath))
                {
                    string FullOutputFile = System.IO.Path.Combine(BasePath, NamespaceName + Constants.PERIOD + Constants.CS_FILE_SUFFIX_CSHARP);
                    string FullMapFile = System.IO.Path.Combine(BasePath, NamespaceName + Constants.MET_FILE_SUFFIX);
                    string FullMapOnlyFile = System.IO.Path.Combine(BasePath, Constants.METFILE_MAP_TEMP_OUTPUT_FULL_FILE);
                    // The connection string, the namespaces and the context name go through
                    // EscapeArgument before being wrapped in the quote constants. The output and
                    // map file paths are inserted as they are.
                    string SqlMetalParams = Constants.SQL_METAL_COMMAND_CONNSTRING + EscapeArgument(ConnectionString) + Constants.DOUBLE_QUOTES;
                    SqlMetalParams += Constants.SQL_METAL_COMMAND_METHODBINDING;

                    if (!CreateMapFileOnly)
                    {
                        SqlMetalParams = SqlMetalParams + Constants.SQL_METAL_COMMAND_NAMESPACE + EscapeArgument(FullNamespaceName) + Constants.DOUBLE_QUOTES;
                    }

                    SqlMetalParams = SqlMetalParams + Constants.SQL_METAL_COMMAND_CONTEXT + EscapeArgument(NamespaceName) + Constants.SQL_METAL_COMMAND_CONTEXT_TYPE;
                    // SqlMetalParams1 and SqlMetalParams2 share every argument built so far. They
                    // differ only in the output switch, and in map-only mode the second also gets
                    // the summary switch.
                    string SqlMetalParams1 = SqlMetalParams + Constants.SQL_METAL_COMMAND_OUTPUT + FullOutputFile + Constants.DOUBLE_QUOTES;
                    string SqlMetalParams2 = SqlMetalParams + Constants.SQL_METAL_COMMAND_METOUTPUT + FullMapFile + Constants.DOUBLE_QUOTES;

                    if (CreateMapFileOnly)
                    {
                        SqlMetalParams2 = SqlMetalParams2 + Constants.SQL_METAL_COMMAND_SUMMARY + FullMapOnlyFile + Constants.DOUBLE_QUOTES;
                    }

                    if (!CreateMapFileOnly)
                    {
                        System.Diagnostics.ProcessStartInfo setupInfo = new System.Diagnostics.ProcessStartInfo(FullPath, SqlMetalParams1);
                        setupInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden;
                        System.Diagnostics.Process setupProgram = System.Diagnostics.Process.Start(setupInfo);
                        // WaitForExit blocks the calling thread until the tool exits, with no
                        // timeout.
                        setupProgram.WaitForExit();
                    }

                    if (proj != null)
                    {
                        // A non-null proj ends the method here in both modes, so the second run
                        // never happens.
                        this.AddItemToProject(proj, FullOutputFile);
                        return ("");
                    }

                    System.Diagnostics.ProcessStartInfo setupInfo2 = new System.Diagnostics.ProcessStartInfo(FullPath, SqlMetalParams2);
                    setupInfo2.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden;
                    System.Diagnostics.Process setupProgram2 = System.Diagnostics.Process.Start(setupInfo2);
                    setupProgram2.WaitForExit();

                    // In map-only mode, the map file written by the second run is deleted and only
                    // the summary file path is returned.
                    if (CreateMapFileOnly)
                    {
                        rvalue = FullMapOnlyFile;
                        if (System.IO.File.Exists(FullMapFile))
                        {
                            System.IO.File.Delete(FullMapFile);
                        }
                    }
                }
            }
            return (rvalue);
        }

        /// <summary>
        /// Escapes embedded quotes so a value stays a single command line argument.
        /// </summary>
        private static string EscapeArgument(string ArgumentValue)
        {
            // For example, a"b becomes a\"b. Null is returned unchanged, and concatenating null
            // into the arguments adds nothing.
            if (ArgumentValue == null)
            {
                return (ArgumentValue);
            }
            return (ArgumentValue.Replace("\"", "\\\""));
        }
        #endregion
        #region CS/VB Compile Handing
        /// <summary>
        /// This function is called to execute the template
        /// </summary>
        public void ExecuteTemplate(EnvDTE.Project proj, EnvDTE.Solution soln, string[] ReferencedAssemblies, string[] ImportNamespaces, string TemplateScope, string TemplatePath, string OutputPath, string TemplateSubDirectory, bool AddThisItemToProject, bool FormatDocument)
        {
            // The extension is lower-cased and loses its leading period, so Order.CS gives cs, and
            // a name without an extension gives an empty string. CodePreservationRegion and
            // LoadPreservedRegionSection read this value, so it has to be set before either is
            // used.
            _OutputPathExtension = System.IO.Path.GetExtension(OutputPath).ToLower();
            if ((_OutputPathExtension.Length > 1) && (_OutputPathExtension.Substring(0, 1) == Constants.PERIOD))
            {
                _OutputPathExtension = _OutputPathExtension.Substring(1);
            }
            // A new list is created for every run, so regions from an earlier output never carry
            // over into this one.
            _PreservedRegionList = new SortedList();
            // Preserved regions must be read before the old file is deleted. Only a file holding
            // the generator marker is deleted, so any other file is left for the overwrite check
            // below. The delete is best effort, and a failed delete leaves the file in place.
            if (System.IO.File.Exists(OutputPath))
            {
                LoadPreservedRegionSection(OutputPath);
                bool hadReadError = false;
                try
                {
                    // GetFileContents returns an empty string when a read fails, and that never
                    // holds the marker, so an unreadable file is kept. The content is lower-cased
                    // before the search, so the file's own casing does not matter.
                    if (GetFileContents(OutputPath, ref hadReadError, false).ToLower().IndexOf(Constants.PELNOBEX_CONTROL_ID) != -1)
                    {
                        System.IO.File.Delete(OutputPath);
                    }
                }
                catch { }
            }

            try
            {
                // Text from a previous call that was never rendered is discarded here.
                ClearBuffer();

                string BaseFileName;
                // In EXECUTION_CACHE_MODE no staleness check runs, and the deployed DLL is used as
                // found. Otherwise, whenever TemplateNeedsCompiling reports a newer source or a
                // missing output, ParseTemplate writes the intermediate source and CompileTemplate
                // builds the DLL.
                if (PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.RuntimeMode != Constants.EXECUTION_CACHE_MODE)
                {
                    if (this.TemplateNeedsCompiling(TemplatePath, TemplateSubDirectory))
                    {
                        // Generate CS or VB Source file first ... and then compile it.
                        this.ParseTemplate(TemplatePath, TemplateSubDirectory, Constants.PELNOBEX_TEMPLATES_CLASSNAMESPACE, Constants.PELNOBEX_TEMPLATES_CLASSPARAMETERS, ImportNamespaces);
                        this.CompileTemplate(TemplatePath, TemplateSubDirectory, ReferencedAssemblies);
                    }
                }

                BaseFileName = GetTemplateDeployPath(TemplatePath, TemplateSubDirectory);
                // Load wizard generated template
                Assembly CurAssembly;
                // The assembly is loaded once per deploy path and reused from _AssemblyTable until
                // ClearCache runs.
                if (this._AssemblyTable.Contains(BaseFileName))
                {
                    CurAssembly = (Assembly)this._AssemblyTable[BaseFileName];
                }
                else
                {
                    CurAssembly = Assembly.LoadFrom(BaseFileName);
                    _AssemblyTable.Add(BaseFileName, CurAssembly);
                }

                MethodInfo CurMethodInfo = null;
                object CurClassInstance = null;

                // The template's execution method receives this generator as its only argument.
                // Through it the template writes into sb with Write and WriteLine and can call
                // Parameters, CodePreservationRegion and the other public helpers.
                object[] TempObjectParams = { this };

                // On a cache hit, the method and the same template instance from the first run are
                // reused, so fields inside that instance keep their values from earlier runs.
                if (this._MethodTable.Contains(BaseFileName))
                {
                    CurMethodInfo = (MethodInfo)this._MethodTable[BaseFileName];
                    CurClassInstance = this._CompilationTable[BaseFileName];
                }
                else
                {
                    foreach (Type CurType in CurAssembly.GetTypes())
                    {
                        MethodInfo[] CurMethodInfoArray = CurType.GetMethods(BindingFlags.DeclaredOnly |
                                                                             BindingFlags.Instance |
                                                                             BindingFlags.Static |
                                                                             BindingFlags.Public |
                                                                             BindingFlags.NonPublic);


                        // Only the type whose full name is PELNOBEX_TEMPLATES_CLASSNAMESPACE, a
                        // period and PELNOBEX_TEMPLATES_CLASSNAME is used. Method names are
                        // lower-cased before they are compared with
                        // PELNOBEX_TEMPLATES_EXECUTIONMETHOD, so that constant must be lower case
                        // to match anything.
                        if (CurType.FullName == Constants.PELNOBEX_TEMPLATES_CLASSNAMESPACE + Constants.PERIOD +
                            Constants.PELNOBEX_TEMPLATES_CLASSNAME)
                        {
                            // One instance is made per deploy path. Activator.CreateInstance needs
                            // a public parameterless constructor on the template class.
                            object CompiledInstance = Activator.CreateInstance(CurType);
                            if (!_CompilationTable.Contains(BaseFileName))
                            {
                                this._CompilationTable.Add(BaseFileName, CompiledInstance);
                            }

                            foreach (MethodInfo CurMInfo in CurMethodInfoArray)
                            {
                                if (CurMInfo.Name.ToLower() == Constants.PELNOBEX_TEMPLATES_EXECUTIONMETHOD)
                                {
                                    CurMethodInfo = CurMInfo;
                                    CurClassInstance = this._CompilationTable[BaseFileName];
                                    this._MethodTable.Add(BaseFileName, CurMInfo);
                                }
                            }
                        }
                    }
                }

                // If no type or method matched, CurMethodInfo is still null and this call throws,
                // and the general catch logs it. Exceptions thrown inside the template arrive
                // wrapped in TargetInvocationException, which the catch inspects through
                // InnerException.
                CurMethodInfo.Invoke(CurClassInstance, TempObjectParams);

                // Determine if we need to output to file or not
                if (OutputPath != "")
                {
                    // An existing file here means the earlier delete failed or was skipped for a file
                    // without the generator marker, or the template run created the file.
                    bool flgLoadedPresentSource = false;
                    // Writing is the default. Only a DENY or SKIPALL choice for a file without the
                    // marker turns it off, and a NONE choice cancels the wizard.
                    bool flgOutput = true;
                    System.IO.FileInfo fiPresent = new System.IO.FileInfo(OutputPath);
                    if (fiPresent.Exists)
                    {
                        flgLoadedPresentSource = true;
                        // the file already exists in some way
                        // Is the file's create and file date different (if match then its the same file (new))
                        bool localerror = false;
                        string TempData = "";
                        TempData = GetFileContents(OutputPath, ref localerror, false);
                        if (localerror)
                        {
                            // File read error .. let it go off ... the on.creationtime .ne lwt should take care of it
                            fiPresent = new System.IO.FileInfo(OutputPath);
                            if (fiPresent.Exists)
                            {
                                TempData = GetFileContents(OutputPath, ref localerror, false);
                            }
                        }

                        System.IO.FileInfo fi2 = new System.IO.FileInfo(OutputPath);
                        // Equal creation and last-write times are what RenderToFile leaves behind,
                        // so such a file counts as this generator's fresh output and is
                        // overwritten. A file whose times differ but that holds the marker is also
                        // overwritten, because flgOutput stays true. Only a file without the
                        // marker reaches the overwrite options.
                        if (fi2.CreationTime.CompareTo(fi2.LastWriteTime) == 0)
                        {
                            // file create, and last write time matched (new file generated)
                            flgOutput = true;
                        }
                        else
                        {
                            // Is the file a generator controlled file
                            if (TempData.ToLower().IndexOf(Constants.PELNOBEX_CONTROL_ID) == -1)
                            {
                                // do a yes all / no all if testing otherwise prompt
                                string OverwriteOptions = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.PELNOBEX_FILEOPTION_PARAM, Constants.PELNOBEX_FILEOPTION_DEFAULT);
                                if (OverwriteOptions == Constants.PELNOBEX_FILEOPTION_ALLOW)
                                {
                                    flgOutput = true;
                                }
                                else if (OverwriteOptions == Constants.PELNOBEX_FILEOPTION_DENY)
                                {
                                    flgOutput = false;
                                }
                                else
                                {
                                    // The option is read again after the dialog closes, so the
                                    // answer takes effect only through that parameter. A value
                                    // other than the ones tested below leaves flgOutput true.
                                    OverwritePrompt dlgOverwrite = new OverwritePrompt(OutputPath);
                                    dlgOverwrite.ShowDialog();
                                    // Evaluation result
                                    OverwriteOptions = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.PELNOBEX_FILEOPTION_PARAM, Constants.PELNOBEX_FILEOPTION_DEFAULT);
                                    if (OverwriteOptions == Constants.PELNOBEX_FILEOPTION_NONE)
                                    {
                                        // None was passed in so we will cancel the wizard upon a NO response from user
                                        throw new CancelWizardException("User deselects that project should continue to generate");
                                    }
                                    if (OverwriteOptions == Constants.PELNOBEX_FILEOPTION_ALLOW)
                                    {
                                        flgOutput = true;
                                    }
                                    else if (OverwriteOptions == Constants.PELNOBEX_FILEOPTION_DENY)
                                    {
                                        flgOutput = false;
                                    }
                                    else if (OverwriteOptions == Constants.PELNOBEX_FILEOPTION_ALLOWALL)
                                    {
                                        flgOutput = true;
                                    }
                                    else if (OverwriteOptions == Constants.PELNOBEX_FILEOPTION_SKIPALL)
                                    {
                                        flgOutput = false;
                                    }
                                }
                            }
                        }
                    }
                    // Writing goes through RenderToFile, with one more retry after a 20 ms pause
                    // on top of the retry RenderToFile makes itself.
                    if (flgOutput)
                    {
                        System.Windows.Forms.Application.DoEvents();
                        try
                        {
                            this.RenderToFile(OutputPath);
                        }
                        catch
                        {
                            // Give it a moment and try again (building lots of stuff can take a while longer than processor cycles).
                            System.Windows.Forms.Application.DoEvents();
                            System.Threading.Thread.Sleep(20);
                            this.RenderToFile(OutputPath);
                        }
                        if (proj != null)
                        {
                            // flgLoadedPresentSource is true only when a file was still present
                            // after the marker-based delete, so a regenerated marker file is
                            // handed to AddItemToProject again. That call returns null without
                            // logging if the project already holds the file, and
                            // FormatCurrentDocument then returns at once.
                            if (!flgLoadedPresentSource)
                            {
                                if (AddThisItemToProject)
                                {
                                    // Only if the file was never in the project before this will we add it to the project.
                                    EnvDTE.ProjectItem projitem = this.AddItemToProject(proj, OutputPath);
                                    if (FormatDocument)
                                    {
                                        this.FormatCurrentDocument(projitem);
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch (CancelWizardException e)
            {
                // Cancellation is rethrown as a new CancelWizardException with the same message,
                // so it reaches the wizard instead of being logged like other errors.
                throw new CancelWizardException(e.Message);
            }
            catch (Exception e)
            {
                bool flgException = true;
                // Errors whose inner exception type is named CompilerException, such as a template
                // failure wrapped by Invoke, are not logged. Every other error is logged, and the
                // run ends without rethrowing.
                if (e.InnerException != null)
                {
                    // Add to catch the template error
                    string InnerName = e.InnerException.GetType().Name;
                    if (InnerName == "CompilerException")
                    {
                        // This section is preventing us from showing useful errors immediately instead
                        // wait until deployment and test 7-15-2003
                        flgException = false;
                    }
                }
                if (flgException)
                {
                    ExceptionLogger.PublishCATException(e);
                }
            }
        }
        /// <summary>
        /// This function is called to determine if a PelnoBex Template File exists on Disk
        /// </summary>
        public bool TemplateFileExists(string TemplatePath, string TemplateSubDirectory)
        {
            bool flgReturn = false;
            try
            {
                // Checks the same source path that TemplateNeedsCompiling and ParseTemplate use. A
                // failure while building the path yields false.
                string FileName = GetTemplateFullPath(TemplatePath, TemplateSubDirectory);
                flgReturn = System.IO.File.Exists(FileName);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
            return (flgReturn);
        }
        public bool TemplateNeedsCompiling(string TemplatePath, string TemplateSubDirectory)
        {
            try
            {
                string BaseCompileFileName = "";
                string BaseSourceFileName = "";
                string BaseDeployFileName = "";

                // Returns false when the template source is missing, and ExecuteTemplate then
                // loads whatever DLL is deployed. Otherwise it returns true when the intermediate
                // compile file or the deployed DLL is missing or strictly older than the source. A
                // source written at 10:05 against a compile file from 10:00 gives true, and equal
                // times give false.
                BaseSourceFileName = GetTemplateFullPath(TemplatePath, TemplateSubDirectory);

                if (!System.IO.File.Exists(BaseSourceFileName))
                {
                    // Then there is no master template file where is the logic coming from?
                    return (false);
                }

                DateTime SourceLastWriteTime = System.IO.File.GetLastWriteTime(BaseSourceFileName);

                BaseCompileFileName = GetTemplateCompilePath(TemplatePath, TemplateSubDirectory);

                if (!System.IO.File.Exists(BaseCompileFileName))
                {
                    return (true);
                }
                else
                {
                    DateTime CompileLastWriteTime = System.IO.File.GetLastWriteTime(BaseCompileFileName);
                    if (SourceLastWriteTime.CompareTo(CompileLastWriteTime) == 1)
                    {
                        return (true);
                    }
                }

                BaseDeployFileName = GetTemplateDeployPath(TemplatePath, TemplateSubDirectory);
                if (!System.IO.File.Exists(BaseDeployFileName))
                {
                    return (true);
                }
                else
                {
                    DateTime DeployLastWriteTime = System.IO.File.GetLastWriteTime(BaseDeployFileName);
                    if (SourceLastWriteTime.CompareTo(DeployLastWriteTime) == 1)
                    {
                        return (true);
                    }
                }
                return (false);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                // An exception means that no recompile is attempted.
                return (false);
            }
        }

        /// <summary>
        /// This function is called to return the full source path of a template file
        /// </summary>
        public string GetTemplateFullPath(string TemplatePath, string TemplateSubDirectory)
        {
            try
            {
                // With source folder S, subfolder Data and template Entity.xml, the result is
                // S\Data\Entity.xml. An empty subfolder gives S\Entity.xml.
                string SourcePath = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Constants.PELNOBEX_TEMPLATE_SOURCE_PATH_PARAM);
                return (System.IO.Path.Combine(SourcePath, System.IO.Path.Combine(TemplateSubDirectory, TemplatePath)));
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return ("");
            }
        }
        /// <summary>
        /// This function is called to return the full compile path of a template file on build
        /// </summary>
        public string GetTemplateCompilePath(string TemplatePath, string TemplateSubDirectory)
        {
            try
            {
                string CompilePath = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Constants.PELNOBEX_POSTPERSIST_PATH_REGKEY);
                string BaseCompileFileName = "";
                // The relative path is WIZARD_SUBDIR plus the template version, then the
                // subfolder, then the template. Every Constants.BACKWARD_SLASH in it becomes
                // Constants.UNDERSCORE, so the file sits directly in the persistence folder. For
                // subfolder Data and template Entity.xml, that is the prefix followed by
                // _Data_Entity, with the extension changed to PELNOBEX_TEMPLATE_COMPILE_EXTENSION.
                string ProjectSubDir = Constants.PELNOBEX_WIZARD_SUBDIR + PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.PELNOBEX_TEMPLATE_VERSION_PARAM, Constants.PELNOBEX_TEMPLATE_VERSION_DEFAULT);
                string ProjectSubPath = System.IO.Path.Combine(ProjectSubDir, System.IO.Path.Combine(TemplateSubDirectory, TemplatePath));
                string FlatSubPath = ProjectSubPath.Replace(Constants.BACKWARD_SLASH, Constants.UNDERSCORE);
                BaseCompileFileName = System.IO.Path.Combine(CompilePath, FlatSubPath);
                BaseCompileFileName = System.IO.Path.ChangeExtension(BaseCompileFileName, Constants.PELNOBEX_TEMPLATE_COMPILE_EXTENSION);
                return (BaseCompileFileName);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return ("");
            }
        }
        /// <summary>
        /// This function is called to return the full deploy path of a template file
        /// </summary>
        public string GetTemplateDeployPath(string TemplatePath, string TemplateSubDirectory)
        {
            try
            {
                string TempBase = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Constants.PELNOBEX_TEMPLATE_DEPLOY_PATH_REGKEY);
                string BaseDeployFileName = "";
                string TemplateSubPath = "";
                string ProjectSubDir = Constants.PELNOBEX_WIZARD_SUBDIR + PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Constants.PELNOBEX_TEMPLATE_VERSION_PARAM, Constants.PELNOBEX_TEMPLATE_VERSION_DEFAULT);
                // Uses the same flattening as GetTemplateCompilePath, but the
                // WIZARD_SUBDIR-plus-version prefix is added only when TemplateSubDirectory is not
                // empty. With an empty subfolder the name is just the flattened TemplatePath, and
                // that is how CompileTemplate resolves its ReferencedAssemblies entries.
                if (TemplateSubDirectory != "")
                {
                    TemplateSubPath = System.IO.Path.Combine(ProjectSubDir, System.IO.Path.Combine(TemplateSubDirectory, TemplatePath));
                }
                else
                {
                    TemplateSubPath = System.IO.Path.Combine(TemplateSubDirectory, TemplatePath);
                }
                string FlatSubPath = TemplateSubPath.Replace(Constants.BACKWARD_SLASH, Constants.UNDERSCORE);
                BaseDeployFileName = System.IO.Path.Combine(TempBase, FlatSubPath);
                // The extension becomes PELNOBEX_TEMPLATE_DLL_EXTENSION. ExecuteTemplate loads
                // this path, and TemplateNeedsCompiling compares its write time with the source's.
                BaseDeployFileName = System.IO.Path.ChangeExtension(BaseDeployFileName, Constants.PELNOBEX_TEMPLATE_DLL_EXTENSION);
                return (BaseDeployFileName);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                return ("");
            }
        }
        /// <summary>
        /// This function is called to parse the XML template into a form that can be compiled using the visual 
        /// studios built in compiler.
        /// </summary>
        public void ParseTemplate(string TemplatePath, string TemplateSubDirectory, string Namespace, string Parameters, string[] ImportNamespaces)
        {
            try
            {
                string SourceFilePath = GetTemplateFullPath(TemplatePath, TemplateSubDirectory);
                string CompileFilePath = GetTemplateCompilePath(TemplatePath, TemplateSubDirectory);

                try
                {
                    // TemplateCompiler reads the template source and writes the intermediate
                    // source at the compile path, using the given namespace, parameter text and
                    // imports. Its errors are logged here and do not stop ExecuteTemplate from
                    // going on to CompileTemplate.
                    TemplateCompiler discoveryTemplate = new TemplateCompiler(SourceFilePath, CompileFilePath, Namespace, Parameters, ImportNamespaces);

                    discoveryTemplate.ProduceOutputCode(false, true);
                }
                catch (Exception e2)
                {
                    ExceptionLogger.PublishCATException(e2);
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }

        /// <summary>
        /// This function is called to compile a template file into a dll for use during build
        /// </summary>
        public void CompileTemplate(string TemplatePath, string TemplateSubDirectory, string[] ReferencedAssemblies)
        {
            try
            {
                string CompileFilePath = GetTemplateCompilePath(TemplatePath, TemplateSubDirectory);
                string OutputFilePath = GetTemplateDeployPath(TemplatePath, TemplateSubDirectory);

                // The intermediate file is compiled with the VB CodeDOM provider into a library at
                // the deploy path. It is written to disk rather than kept in memory, so
                // ExecuteTemplate can load it by path.
                System.CodeDom.Compiler.CodeDomProvider cdp = new Microsoft.VisualBasic.VBCodeProvider();
                System.CodeDom.Compiler.ICodeCompiler cs = cdp.CreateCompiler();
                System.CodeDom.Compiler.CompilerParameters cp = new System.CodeDom.Compiler.CompilerParameters();

                cp.GenerateInMemory = false;
                cp.GenerateExecutable = false;
                cp.OutputAssembly = OutputFilePath;
                cp.ReferencedAssemblies.Add("system.xml.dll");
                cp.ReferencedAssemblies.Add("System.dll");
                cp.ReferencedAssemblies.Add("system.drawing.dll");
                cp.ReferencedAssemblies.Add("system.dll");

                // Each referenced template name is turned into its deployed DLL path with an empty
                // subfolder, so a referenced template has to be deployed at the top level of the
                // deploy folder. A null array throws here and is logged, and nothing is compiled.
                for (int CurrCounter = 0; CurrCounter < ReferencedAssemblies.Length; CurrCounter++)
                {
                    string fs = GetTemplateDeployPath(ReferencedAssemblies[CurrCounter], "");
                    cp.ReferencedAssemblies.Add(fs);
                }

                System.CodeDom.Compiler.CompilerResults cr = cs.CompileAssemblyFromFile(cp, CompileFilePath);

                // The log folder is read straight from the registry value, not from the log-path
                // parameter that AssignInitialParameters derived with fallbacks.
                // CompilerResults.Errors also holds warnings, so every entry is appended to the
                // log as one line with timestamp, template path, line and text. Only HasErrors,
                // though, opens this block and shows the message box.
                if (cr.Errors.HasErrors)
                {
                    string strOutputLogDirectory;
                    strOutputLogDirectory = RegistryAccessor.GetLocalMachineStringValueWithDefault(Constants.PELNOBEX_EXCEPTIONLOGFILE_REGKEY, "");
                    string strOutputLogFile = System.IO.Path.Combine(strOutputLogDirectory, Constants.GeneratorErrorLogFile);
                    StreamWriter sw = new StreamWriter(strOutputLogFile, true);

                    for (int x = 0; x < cr.Errors.Count; x++)
                    {
                        sw.WriteLine(System.DateTime.Now.ToString(Constants.FILE_TIMESTAMP) + " - PelnoBex template: " + TemplatePath + ", Line: " + cr.Errors[x].Line.ToString() + " - " + cr.Errors[x].ErrorText);
                    }
                    sw.Close();
                    sw.Dispose();

                    System.Windows.Forms.MessageBox.Show("Compile Success, But Template Error, Check Template:" + TemplatePath);
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }

        /// <summary>
        /// This function is called to cause the parameter list for the current wizard to be serialized locally
        /// for compile time development outside of the wizard execution environment
        /// </summary>
        public void SerializeParameters(string RepositoryPath)
        {
            try
            {
                // Hands RepositoryPath to the global cache's own serializer and logs any failure.
                PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.SerializeParameters(RepositoryPath);
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }
        public void SerializeParametersSQL()
        {
            try
            {
                string PelnoBexExecutionMethod = RegistryAccessor.GetLocalMachineStringValueWithDefault(PelnoBex.BaseServices.Constants.PELNOBEX_EXECUTIONMETHOD_REGKEY, Constants.PELNOBEX_EXECUTIONMETHOD_DEFAULT);
                // Runs only when the execution-method registry value equals its default. The
                // parameters are then serialized to each of the two schema paths that is set: to
                // both when both are set, and to none when neither is.
                if (PelnoBexExecutionMethod == Constants.PELNOBEX_EXECUTIONMETHOD_DEFAULT)
                {
                    string SQL7Path = RegistryAccessor.GetLocalMachineStringValueWithDefault(PelnoBex.BaseServices.Constants.PELNOBEX_SQLSCHEMA7CHECK_REGKEY, "");
                    string SQL2KPath = RegistryAccessor.GetLocalMachineStringValueWithDefault(PelnoBex.BaseServices.Constants.PELNOBEX_SQLSCHEMA2KCHECK_REGKEY, "");
                    if (SQL7Path != "")
                    {
                        PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.SerializeParametersSQL(SQL7Path);
                    }
                    if (SQL2KPath != "")
                    {
                        PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.SerializeParametersSQL(SQL2KPath);
                    }
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
            }
        }
        #endregion

        #region Text Manipulation and Replacement Functions
        public string EscapedCS(string RawText)
        {
            // Each of these forwards to TextManipulator unchanged. A template that receives this
            // generator in ExecuteTemplate can call them through it.
            return (PelnoBex.BaseServices.TextManipulation.TextManipulator.EscapeForCS(RawText));
        }
        public string EscapedVB(string RawText)
        {
            return (PelnoBex.BaseServices.TextManipulation.TextManipulator.EscapeForVB(RawText));
        }
        public string EscapedXML(string RawText)
        {
            return (PelnoBex.BaseServices.TextManipulation.TextManipulator.EscapedForXML(RawText));
        }
        public string PascalCaseName(string RawText)
        {
            return (PelnoBex.BaseServices.TextManipulation.TextManipulator.PascalCaseName(RawText));
        }
        public string CamelCaseName(string RawText)
        {
            return (PelnoBex.BaseServices.TextManipulation.TextManipulator.CamelCaseName(RawText));
        }
        #endregion

        #region Menu Generation Functions
        /// <summary>
        /// This function is called to add a CatMenu Hierarchy to the Sever, in the event that
        /// the CAT Security System is to be used.  Flexible overloads allow for one FW Support Database
        /// to be used between several Main databases.  The FW Name is set in the Preferences.  This can be
        /// done if all DB's run on the same server or on several servers.
        /// </summary>
        public string AddMenuRecord(string ParentMenuId, string Label, string Icon, bool Display, string LinkURL, string RequiredFields)
        {
            // This overload adds an empty Roles. The seven-argument form then fills ProjectName
            // from the project name parameter and ConnectionName from the first connection row,
            // and calls the nine-argument form, which does the work.
            return (AddMenuRecord(ParentMenuId, Label, Icon, Display, LinkURL, RequiredFields, ""));
        }
        public string AddMenuRecord(string ParentMenuId, string Label, string Icon, bool Display, string LinkURL, string RequiredFields, string Roles)
        {
            try
            {
                // This will cause the code to use the connection in this project exclusively .. this could be a security issue
                // that needs to be handled differently in cases like this
                string ProjectName = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParam(Constants.PROJECTINFO_PROJECTNAME_PARAM);
                // The nine-argument form logs and rethrows, but this catch turns every failure
                // into an empty string. Callers of the six- and seven-argument forms therefore
                // never see an exception.
                string ConnectionName = GetDefaultConnectionName();


                return (AddMenuRecord(ParentMenuId, Label, Icon, ConnectionName, ProjectName, Display, LinkURL, RequiredFields, Roles));
            }
            catch
            {
                return ("");
            }
        }

        public string AddMenuRecord(string ParentMenuId, string Label, string Icon, string ConnectionName, string ProjectName, bool Display, string LinkURL, string RequiredFields)
        {
            return (AddMenuRecord(ParentMenuId, Label, Icon, ConnectionName, ProjectName, Display, LinkURL, RequiredFields, ""));
        }

        public string AddMenuRecord(string ParentMenuId, string Label, string Icon, string ConnectionName, string ProjectName, bool Display, string LinkURL, string RequiredFields, string Roles)
        {
            string retResult = "";
            try
            {
                // The connection string is fetched on first use and then cached. While it is
                // empty, no record is written and an empty string is returned. The description
                // argument is always the fixed text New Item.
                if (_cmFWConnectionString == "")
                {
                    _cmFWConnectionString = GetCmFWConnectionString();
                }
                if (_cmFWConnectionString != "")
                {
                    retResult = MetaDataHelper.AddMenuRecord(_cmFWConnectionString, ConnectionName, ParentMenuId, Label, Icon, ProjectName, Display, "New Item", LinkURL, RequiredFields, Roles);
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                throw (e);
            }
            return (retResult);
        }

        public void AddPageRecord(string GroupName, string ConnectionName, string Label, string ParentIDFieldName, string FKField, string ProjectName, string LinkURL, string RequiredFields)
        {
            string newpageFieldValue = "";
            string newpageGroupFieldValue = "";
            try
            {
                if (_cmFWConnectionString == "")
                {
                    _cmFWConnectionString = GetCmFWConnectionString();
                }
                if (_cmFWConnectionString != "")
                {
                    // Three dependent inserts: the page group record, then the tab record using
                    // the group's returned value, then the record linking group and tab. Each step
                    // runs only when the one before it returned a non-empty value, and errors are
                    // logged and rethrown.
                    newpageGroupFieldValue = MetaDataHelper.AddCatPageGroupRecord(_cmFWConnectionString, GroupName, ParentIDFieldName, ProjectName, ConnectionName);
                    if (newpageGroupFieldValue != "")
                    {
                        newpageFieldValue = MetaDataHelper.AddCatPageTabRecord(_cmFWConnectionString, ConnectionName, Label, ProjectName, true, LinkURL, RequiredFields, newpageGroupFieldValue);
                        if (newpageFieldValue != "")
                        {
                            MetaDataHelper.AddCatPageGroupCatPageTabRecord(_cmFWConnectionString, newpageGroupFieldValue, newpageFieldValue, FKField, ProjectName, ConnectionName);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                throw (e);
            }
        }

        public void AddPageRecord(string GroupName, string Label, string ParentIDFieldName, string FKField, string ProjectName, string LinkURL, string RequiredFields)
        {
            string newpageFieldValue = "";
            string newpageGroupFieldValue = "";
            // The connection name is read before the try. GetDefaultConnectionName logs and
            // rethrows its own failures, so they reach the caller without a second log entry here.
            string ConnectionName = GetDefaultConnectionName();
            try
            {
                if (_cmFWConnectionString == "")
                {
                    _cmFWConnectionString = GetCmFWConnectionString();
                }
                if (_cmFWConnectionString != "")
                {
                    newpageGroupFieldValue = MetaDataHelper.AddCatPageGroupRecord(_cmFWConnectionString, GroupName, ParentIDFieldName, ProjectName, ConnectionName);
                    if (newpageGroupFieldValue != "")
                    {
                        newpageFieldValue = MetaDataHelper.AddCatPageTabRecord(_cmFWConnectionString, ConnectionName, Label, ProjectName, true, LinkURL, RequiredFields, newpageGroupFieldValue);
                        if (newpageFieldValue != "")
                        {
                            MetaDataHelper.AddCatPageGroupCatPageTabRecord(_cmFWConnectionString, newpageGroupFieldValue, newpageFieldValue, FKField, ProjectName, ConnectionName);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                throw (e);
            }
        }

        private string GetTestingConnectionString()
        {
            string retConnectionString = "";
            try
            {
                // Returns the first row's ConnectionString1Column only when the testing parameter
                // is true, and an empty string otherwise.
                bool flgTestingMode = PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamBooleanWithDefault(Constants.PELNOBEX_Testing_Param, false);
                if (flgTestingMode)
                {
                    // then the connection from this test item is the connection to use period.
                    System.Data.DataSet ci = (System.Data.DataSet)PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamObject(Constants.METADATA_CONNECTION_ITEMS);
                    System.Data.DataRow dr = null;
                    if (ci.Tables.Count != 0)
                    {
                        if (ci.Tables[0].Rows.Count != 0)
                        {
                            dr = ci.Tables[0].Rows[0];
                            retConnectionString = dr[PelnoBex.GlobalConstants.ConnectionItemConstants.ConnectionString1Column].ToString();
                        }
                    }
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                throw (e);
            }

            return (retConnectionString);
        }

        private string GetDefaultConnectionName()
        {
            string retConnectionString = "";
            try
            {
                // Uses only the first row of the first table. No tables or no rows give an empty
                // string, and a missing DataSet throws, which is logged and rethrown.
                System.Data.DataSet ci = (System.Data.DataSet)PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamObject(Constants.METADATA_CONNECTION_ITEMS);
                System.Data.DataRow dr = null;
                if (ci.Tables.Count != 0)
                {
                    if (ci.Tables[0].Rows.Count != 0)
                    {
                        dr = ci.Tables[0].Rows[0];
                        retConnectionString = dr[PelnoBex.GlobalConstants.ConnectionItemConstants.ConnectionNameColumn].ToString();
                    }
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                throw (e);
            }

            return (retConnectionString);
        }

        private string GetCmFWConnectionString()
        {
            string retConnectionString = "";
            try
            {
                // Reads ConnectionString1Column from the first row of the first table, with no
                // testing-mode condition. Empty tables give an empty string, which leaves
                // _cmFWConnectionString unset, so the next call tries again.
                System.Data.DataSet ci = (System.Data.DataSet)PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamObject(Constants.METADATA_CONNECTION_ITEMS);
                System.Data.DataRow dr = null;
                if (ci.Tables.Count != 0)
                {
                    if (ci.Tables[0].Rows.Count != 0)
                    {
                        dr = ci.Tables[0].Rows[0];
                        retConnectionString = dr[PelnoBex.GlobalConstants.ConnectionItemConstants.ConnectionString1Column].ToString();
                    }
                }
            }
            catch (Exception e)
            {
                ExceptionLogger.PublishCATException(e);
                throw (e);
            }

            return (retConnectionString);
        }

        /// <summary>
        /// This function is called to show or hide the code preservation regions in the code.  Regions
        /// after the code generator executes will be filled such that the same files can be generated
        /// over and over again without over writing non-code-generator controlled source files.
        /// By default preservation areas are hidden for readability and compiling.
        /// </summary>
        public string CodePreservationRegion(string RegionTag)
        {
            // Meant to be called from a template during ExecuteTemplate, after the extension and
            // preserved list for the current output have been set. Called outside a run, it uses
            // the last run's values, or a null list before the first run.
            return (TextPreservation.CodePreservationRegion(RegionTag, _OutputPathExtension, _PreservedRegionList));
        }

        private void LoadPreservedRegionSection(string OutputPath)
        {
            bool hadError = false;
            string CurrentFileContents = "";
            // A failed read is retried once if the file still exists. If both reads fail,
            // TextPreservation gets an empty string and no regions are preserved, so their old
            // content is gone once the file is rewritten.
            CurrentFileContents = GetFileContents(OutputPath, ref hadError, false);
            if (hadError && System.IO.File.Exists(OutputPath))
            {
                CurrentFileContents = GetFileContents(OutputPath, ref hadError, false);
            }
            TextPreservation.LoadPreservedRegionSection(CurrentFileContents, _OutputPathExtension, _PreservedRegionList);
        }
        #endregion
    }
}
