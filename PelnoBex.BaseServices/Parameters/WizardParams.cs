/*
 * Holds the parameters of a Visual Studio wizard run in one sorted key/value list and offers typed
 * lookups, stores and deletes over it. Keys are upper-cased, so lookups ignore case, and overloads
 * join two to five key parts into one key. Typed properties such as ProjectName keep their own
 * field and also copy their value into that list, so template code can read them by key. The list
 * can be written to and read back from an XML or SOAP file or a database project record. The read
 * paths can merge into what is already held, asking the user through a prompt form when a held
 * value and an incoming value differ. Table lists for the import step are loaded lazily from XML
 * files under the deployment root parameter, so that parameter must be set before they are asked
 * for.
 */
using System;
using System.Collections;
using System.Data;
using EnvDTE;

namespace PelnoBex.BaseServices.Parameters
{

	// *********************************************************************
	public class WizardParams
	{

		// *********************************************************************
		public WizardParams()
		{
			// The list is created in the constructor. If that fails, the error is logged and the
			// field stays null: Count and Clear then throw, and the other members fall into their
			// own catch and log the error.
			try
			{
				m_colCustomParams = new System.Collections.SortedList();
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		public string FindCustomParam(string ParamKey)
		{
			// Lookup ignores case because every store and every lookup in this class upper-cases
			// the key first. A missing key gives an empty string. So does a key stored with a null
			// value, because ToString on null throws and the inner catch turns that into an empty
			// string. Callers cannot tell a missing entry from an empty or null one. A null
			// ParamKey throws in ToUpper and lands in the outer catch, which logs it and also
			// returns an empty string.
			try
			{
				string strRetVal = "";
				if (CustomParamExists(ParamKey.ToUpper()))
				{
					try
					{
						strRetVal = m_colCustomParams[ParamKey.ToUpper()].ToString();
					}
					catch
					{
						strRetVal = "";
					}
				}
				else
				{
					strRetVal = "";
				}
				if (strRetVal == null)
				{
					strRetVal = "";
				}
				return strRetVal;
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				return "";
			}
		}


		// *********************************************************************
		public string FindCustomParam(string ParamKey1, string ParamKey2)
		{
			// Multi-part keys are the parts joined with TAG_FIELD_SEPARATOR and upper-cased. The
			// parts "Db" and "Name" give "DB", the separator, "NAME" as one key, so a value stored
			// through the matching AddCustomParam overload, or under that joined key directly, is
			// found here. A null part throws on ToString, which is logged and answered with an
			// empty string.
			try
			{
				string strParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString();
				return FindCustomParam(strParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				return "";
			}
		}


		// *********************************************************************
		public string FindCustomParam(string ParamKey1, string ParamKey2, string ParamKey3)
		{
			string ParamKey;
			string retValue;
			try
			{
				// The three-, four- and five-part overloads build the same joined key with one
				// more separator per part. A part that itself contains the separator makes
				// different part lists meet: ("A", "B" + separator + "C") and ("A" + separator +
				// "B", "C") give the same stored key.
				ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString();
				retValue = FindCustomParam(ParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				retValue = "";
			}
			return retValue;
		}


		// *********************************************************************
		public string FindCustomParam(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4)
		{
			string ParamKey;
			string retValue;
			try
			{
				ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey4.ToString();
				retValue = FindCustomParam(ParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				retValue = "";
			}
			return retValue;
		}


		// *********************************************************************
		public string FindCustomParam(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, string ParamKey5)
		{
			string ParamKey;
			string retValue;
			try
			{
				ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey4.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey5.ToString();
				retValue = FindCustomParam(ParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				retValue = "";
			}
			return retValue;
		}


		// *********************************************************************
		public string FindCustomParamWithDefault(string ParamKey, string DefaultValue)
		{
			// Works like FindCustomParam, but a missing key, a stored null value or a failed read
			// gives DefaultValue instead of an empty string. Only the outer catch, reached for
			// example by a null ParamKey, ignores the default and returns an empty string.
			try
			{
				string strRetVal = DefaultValue;
				if (CustomParamExists(ParamKey.ToUpper()))
				{
					try
					{
						strRetVal = m_colCustomParams[ParamKey.ToUpper()].ToString();
					}
					catch
					{
						strRetVal = DefaultValue;
					}
				}
				else
				{
					strRetVal = DefaultValue;
				}
				if (strRetVal == null)
				{
					strRetVal = DefaultValue;
				}
				return strRetVal;
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				return "";
			}
		}


		// *********************************************************************
		public string FindCustomParamWithDefault(string ParamKey1, string ParamKey2, string DefaultValue)
		{
			try
			{
				// Joins the parts exactly as the FindCustomParam overloads do before passing the
				// default on, so both families address the same entries.
				string strParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString();
				return FindCustomParamWithDefault(strParamKey.ToUpper(), DefaultValue);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				return "";
			}
		}


		// *********************************************************************
		public string FindCustomParamWithDefault(string ParamKey1, string ParamKey2, string ParamKey3, string DefaultValue)
		{
			string ParamKey;
			string retValue;
			try
			{
				ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString();
				retValue = FindCustomParamWithDefault(ParamKey.ToUpper(), DefaultValue);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				retValue = "";
			}
			return retValue;
		}


		// *********************************************************************
		public string FindCustomParamWithDefault(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, string DefaultValue)
		{
			string ParamKey;
			string retValue;
			try
			{
				ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey4.ToString();
				retValue = FindCustomParamWithDefault(ParamKey.ToUpper(), DefaultValue);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				retValue = "";
			}
			return retValue;
		}


		// *********************************************************************
		public string FindCustomParamWithDefault(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, string ParamKey5, string DefaultValue)
		{
			string ParamKey;
			string retValue;
			try
			{
				ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey4.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey5.ToString();
				retValue = FindCustomParamWithDefault(ParamKey.ToUpper(), DefaultValue);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				retValue = "";
			}
			return retValue;
		}


		// *********************************************************************
		public object FindCustomParamObject(string ParamKey)
		{
			// Returns the stored object itself, so a DataSet or boxed bool stored through the
			// object overload of AddCustomParam comes back with its own type. A missing key or a
			// stored null gives null. The outer catch, reached by a null ParamKey, returns an
			// empty string instead, so a caller casting the result must allow for both.
			try
			{
				object objRetVal = null;
				if (CustomParamExists(ParamKey.ToUpper()))
				{
					try
					{
						objRetVal = m_colCustomParams[ParamKey.ToUpper()];
					}
					catch
					{
						objRetVal = null;
					}
				}
				else
				{
					objRetVal = null;
				}
				return objRetVal;
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				return "";
			}
		}


		// *********************************************************************
		public object FindCustomParamObject(string ParamKey1, string ParamKey2)
		{
			try
			{
				// The multi-part object lookups share the joined-key rule and, when building the
				// key fails, fall back to an empty string rather than null.
				string strParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString();
				return FindCustomParamObject(strParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				return "";
			}
		}


		// *********************************************************************
		public object FindCustomParamObject(string ParamKey1, string ParamKey2, string ParamKey3)
		{
			string ParamKey;
			object retValue;
			try
			{
				ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString();
				retValue = FindCustomParamObject(ParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				retValue = "";
			}
			return retValue;
		}


		// *********************************************************************
		public object FindCustomParamObject(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4)
		{
			string ParamKey;
			object retValue;
			try
			{
				ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey4.ToString();
				retValue = FindCustomParamObject(ParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				retValue = "";
			}
			return retValue;
		}


		// *********************************************************************
		public object FindCustomParamObject(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, string ParamKey5)
		{
			string ParamKey;
			object retValue;
			try
			{
				ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey4.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey5.ToString();
				retValue = FindCustomParamObject(ParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				retValue = "";
			}
			return retValue;
		}


		// *********************************************************************
		public bool FindCustomParamBoolean(string ParamKey)
		{
			try
			{
				// A value counts as true only when its text, upper-cased, equals TAG_TRUE. Any
				// other text, a missing key, or a null value (whose ToString throws into the inner
				// catch) gives false. Text written by FExclusive and Silent and booleans stored as
				// objects both reach this check through ToString, so they are read the same way.
				bool blnRetVal = false;
				string StrValue = "";
				if (CustomParamExists(ParamKey.ToUpper()))
				{
					try
					{
						StrValue = m_colCustomParams[ParamKey.ToUpper()].ToString();
						if (StrValue.ToUpper() == PelnoBex.BaseServices.Constants.TAG_TRUE)
						{
							blnRetVal = true;
						}
					}
					catch
					{
						blnRetVal = false;
					}
				}
				else
				{
					blnRetVal = false;
				}
				if (StrValue == null)
				{
					blnRetVal = false;
				}
				return blnRetVal;
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				return false;
			}
		}


		// *********************************************************************
		public bool FindCustomParamBoolean(string ParamKey1, string ParamKey2)
		{
			try
			{
				string strParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString();
				return FindCustomParamBoolean(strParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				return false;
			}
		}


		// *********************************************************************
		public bool FindCustomParamBoolean(string ParamKey1, string ParamKey2, string ParamKey3)
		{
			string ParamKey;
			bool retValue;
			try
			{
				ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString();
				retValue = FindCustomParamBoolean(ParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				retValue = false;
			}
			return retValue;
		}


		// *********************************************************************
		public bool FindCustomParamBoolean(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4)
		{
			string ParamKey;
			bool retValue;
			try
			{
				ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey4.ToString();
				retValue = FindCustomParamBoolean(ParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				retValue = false;
			}
			return retValue;
		}


		// *********************************************************************
		public bool FindCustomParamBoolean(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, string ParamKey5)
		{
			string ParamKey;
			bool retValue;
			try
			{
				ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey4.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey5.ToString();
				retValue = FindCustomParamBoolean(ParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				retValue = false;
			}
			return retValue;
		}


		// *********************************************************************
		public bool FindCustomParamBooleanWithDefault(string ParamKey, bool DefaultValue)
		{
			try
			{
				// Unlike FindCustomParamBoolean, a key that exists always decides the result: text
				// matching TAG_TRUE gives true and any other text gives false. DefaultValue is
				// used only when the key is missing or reading it fails. The outer catch returns
				// false, not DefaultValue.
				bool blnRetVal = DefaultValue;
				string StrValue = "";
				if (CustomParamExists(ParamKey.ToUpper()))
				{
					try
					{
						StrValue = m_colCustomParams[ParamKey.ToUpper()].ToString();
						if (StrValue.ToUpper() == PelnoBex.BaseServices.Constants.TAG_TRUE)
						{
							blnRetVal = true;
						}
						else
						{
							blnRetVal = false;
						}
					}
					catch
					{
						blnRetVal = DefaultValue;
					}
				}
				else
				{
					blnRetVal = DefaultValue;
				}
				if (StrValue == null)
				{
					blnRetVal = DefaultValue;
				}
				return blnRetVal;
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				return false;
			}
		}


		// *********************************************************************
		public bool FindCustomParamBooleanWithDefault(string ParamKey1, string ParamKey2, bool DefaultValue)
		{
			try
			{
				string strParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString();
				return FindCustomParamBooleanWithDefault(strParamKey.ToUpper(), DefaultValue);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				return false;
			}
		}


		// *********************************************************************
		public bool FindCustomParamBooleanWithDefault(string ParamKey1, string ParamKey2, string ParamKey3, bool DefaultValue)
		{
			string ParamKey;
			bool retValue;
			try
			{
				ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString();
				retValue = FindCustomParamBooleanWithDefault(ParamKey.ToUpper(), DefaultValue);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				retValue = false;
			}
			return retValue;
		}


		// *********************************************************************
		public bool FindCustomParamBooleanWithDefault(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, bool DefaultValue)
		{
			string ParamKey;
			bool retValue;
			try
			{
				ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey4.ToString();
				retValue = FindCustomParamBooleanWithDefault(ParamKey.ToUpper(), DefaultValue);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				retValue = false;
			}
			return retValue;
		}


		// *********************************************************************
		public bool FindCustomParamBooleanWithDefault(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, string ParamKey5, bool DefaultValue)
		{
			string ParamKey;
			bool retValue;
			try
			{
				ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey4.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey5.ToString();
				retValue = FindCustomParamBooleanWithDefault(ParamKey.ToUpper(), DefaultValue);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				retValue = false;
			}
			return retValue;
		}


		// *********************************************************************
		public bool CustomParamExists(string ParamKey)
		{
			try
			{
				// Every single-key lookup asks this method first. It upper-cases the key once more
				// and checks the list. Because ToUpper sits inside the inner try, a null ParamKey,
				// like any failure in ContainsKey, just reads as absent and is not logged.
				bool blnRetVal = false;
				try
				{
					blnRetVal = m_colCustomParams.ContainsKey(ParamKey.ToUpper());
				}
				catch
				{
					blnRetVal = false;
				}
				return blnRetVal;
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				return false;
			}
		}


		// *********************************************************************
		public bool CustomParamExists(string ParamKey1, string ParamKey2)
		{
			try
			{
				string strParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString();
				return CustomParamExists(strParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				return false;
			}
		}


		// *********************************************************************
		public bool CustomParamExists(string ParamKey1, string ParamKey2, string ParamKey3)
		{
			string ParamKey;
			bool retValue;
			try
			{
				ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString();
				retValue = CustomParamExists(ParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				retValue = false;
			}
			return retValue;
		}


		// *********************************************************************
		public bool CustomParamExists(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4)
		{
			string ParamKey;
			bool retValue;
			try
			{
				ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey4.ToString();
				retValue = CustomParamExists(ParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				retValue = false;
			}
			return retValue;
		}


		// *********************************************************************
		public bool CustomParamExists(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, string ParamKey5)
		{
			string ParamKey;
			bool retValue;
			try
			{
				ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey4.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey5.ToString();
				retValue = CustomParamExists(ParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				retValue = false;
			}
			return retValue;
		}


		// *********************************************************************
		public void DeleteCustomParam(string ParamKey)
		{
			try
			{
				// Removing a key that is not present leaves the list unchanged without an error. A
				// null key fails in ToUpper and is only logged.
				m_colCustomParams.Remove(ParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		public void DeleteCustomParam(string ParamKey1, string ParamKey2)
		{
			try
			{
				string strParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString();
				DeleteCustomParam(strParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		public void DeleteCustomParam(string ParamKey1, string ParamKey2, string ParamKey3)
		{
			try
			{
				string ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString();
				DeleteCustomParam(ParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		public void DeleteCustomParam(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4)
		{
			try
			{
				string ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey4.ToString();
				DeleteCustomParam(ParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		public void DeleteCustomParam(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, string ParamKey5)
		{
			try
			{
				string ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey4.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey5.ToString();
				DeleteCustomParam(ParamKey.ToUpper());
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		public void Clear()
		{
			// Empties the list in place, so a key list already handed out by GetKeyList now shows
			// it empty, and an enumerator taken before this throws on its next move. Unlike most
			// members it has no catch, so it throws if the constructor failed to create the list.
			m_colCustomParams.Clear();
		}


		// *********************************************************************
		public void Init()
		{
			// Replaces the list with a new empty one instead of emptying it, so key lists taken
			// earlier keep showing the old entries. Properties such as ProjectName keep their
			// fields but lose their copies in the list until they are set again.
			m_colCustomParams = new System.Collections.SortedList();
		}


		// *********************************************************************
		public void AddCustomParam(string ParamKey, string ParamValue)
		{
			try
			{
				// Removing before adding turns this into insert-or-replace, since SortedList.Add
				// throws on a key that is already present. The key is stored upper-cased, so
				// "Name" and "NAME" are the same entry.
				m_colCustomParams.Remove(ParamKey.ToUpper());
				m_colCustomParams.Add(ParamKey.ToUpper(), ParamValue);

				// This check runs on the key as passed, before upper-casing, so it is
				// case-sensitive; the multi-part overloads pass a key that is already upper-cased.
				// A key containing XPROP_APPLICATION_COMMAND_LINE is sent to the debug log: the
				// key only, not its value.
				if (ParamKey.IndexOf(PelnoBex.BaseServices.Constants.XPROP_APPLICATION_COMMAND_LINE) != -1)
				{
					PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishDebugMessage(ParamKey);
				}

				// When the whole property string is stored under TAG_XPROPS, its artifact entries
				// are filtered out and stored as a second entry under TAG_XARTIFACTS, replacing
				// any earlier one. The match uses the upper-cased key, so TAG_XPROPS must be upper
				// case to ever match. Only this string overload does this. Values stored through
				// the object overload, such as those restored by the Deserialize methods, do not
				// refresh TAG_XARTIFACTS.
				if (ParamKey.ToUpper() == PelnoBex.BaseServices.Constants.TAG_XPROPS)
				{
					AddCustomParam(PelnoBex.BaseServices.Constants.TAG_XARTIFACTS, XArtifactsInParams(ParamValue));
				}
				return;
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		public void AddCustomParam(string ParamKey1, string ParamKey2, string ParamValue)
		{
			try
			{
				// The multi-part string stores join and upper-case the parts as the lookups do,
				// then go through the single-key string overload, so the debug check and the
				// TAG_XPROPS handling apply to the joined key too.
				string strParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString();
				AddCustomParam(strParamKey.ToUpper(), ParamValue);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		public void AddCustomParam(string ParamKey1, string ParamKey2, string ParamKey3, string ParamValue)
		{
			try
			{
				string ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString();
				AddCustomParam(ParamKey.ToUpper(), ParamValue);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		public void AddCustomParam(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, string ParamValue)
		{
			try
			{
				string ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey4.ToString();
				AddCustomParam(ParamKey.ToUpper(), ParamValue);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		public void AddCustomParam(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, string ParamKey5, string ParamValue)
		{
			try
			{
				string ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey4.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey5.ToString();
				AddCustomParam(ParamKey.ToUpper(), ParamValue);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		public void AddCustomParam(string ParamKey, object ParamValue)
		{
			try
			{
				// Same insert-or-replace as the string overload, but without the debug message or
				// the TAG_XARTIFACTS derivation. Calls with a bool or DataSet value, or with a
				// value typed as object, bind here; a string argument binds to the string overload
				// instead.
				m_colCustomParams.Remove(ParamKey.ToUpper());
				m_colCustomParams.Add(ParamKey.ToUpper(), ParamValue);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		public void AddCustomParam(string ParamKey1, string ParamKey2, object ParamValue)
		{
			try
			{
				string strParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString();
				AddCustomParam(strParamKey.ToUpper(), ParamValue);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		public void AddCustomParam(string ParamKey1, string ParamKey2, string ParamKey3, object ParamValue)
		{
			try
			{
				string ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString();
				AddCustomParam(ParamKey.ToUpper(), ParamValue);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		public void AddCustomParam(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, object ParamValue)
		{
			try
			{
				string ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey4.ToString();
				AddCustomParam(ParamKey.ToUpper(), ParamValue);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		public void AddCustomParam(string ParamKey1, string ParamKey2, string ParamKey3, string ParamKey4, string ParamKey5, object ParamValue)
		{
			try
			{
				string ParamKey = ParamKey1.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey2.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey3.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey4.ToString() + PelnoBex.BaseServices.Constants.TAG_FIELD_SEPARATOR + ParamKey5.ToString();
				AddCustomParam(ParamKey.ToUpper(), ParamValue);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		public void AddCustomParam(string FullParam)
		{
			try
			{
				// Parses one text made of a name, XPROP_FIELD_DELIMIT and a value. The name is
				// everything before the first delimiter, trimmed and upper-cased. The value is
				// everything after the single character at that position, trimmed; later
				// delimiters stay inside it. With a one-character delimiter, "  Color", delimiter,
				// " red " stores "red" under COLOR. Text without the delimiter, or starting with
				// it (Pos 0), throws WIZARDPARAMS_BOOL_ERROR_BADELEMENT. The catch below only logs
				// that, so nothing is stored.
				string XPropName = "";
				string XPropValue = "";

				int Pos = FullParam.IndexOf(PelnoBex.BaseServices.Constants.XPROP_FIELD_DELIMIT);
				if (Pos > 0)
				{
					XPropName = FullParam.Substring(0, Pos).Trim();
					XPropValue = FullParam.Substring(Pos + 1, FullParam.Length - Pos - 1).Trim();
					AddCustomParam(XPropName.ToUpper(), XPropValue);
				}
				else
				{
					throw new System.Exception(PelnoBex.BaseServices.ExceptionHandler.ExceptionMessages.WIZARDPARAMS_BOOL_ERROR_BADELEMENT);
				}
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		private string XArtifactsInParams(string ParamValue)
		{
			try
			{
				// Filters the artifact entries out of a whole property string. The text is split
				// on any character of XPROP_ELEMENT_DELIMIT, and each piece on any character of
				// XPROP_FIELD_DELIMIT. A piece is kept only if it yields exactly two fields and
				// its trimmed, upper-cased name equals one of the XARTIFACT_ constants below. A
				// piece holding two field delimiters yields three fields and is dropped even when
				// its name is listed. Kept pieces are rejoined using the name and value as
				// written, untrimmed and in their own case.
				string RetVal = "";
				string ElementDelimiter = PelnoBex.BaseServices.Constants.XPROP_ELEMENT_DELIMIT;
				char[] ElementDelimiter_array = ElementDelimiter.ToCharArray();
				string FieldDelimiter = PelnoBex.BaseServices.Constants.XPROP_FIELD_DELIMIT;
				char[] FieldDelimiter_array = FieldDelimiter.ToCharArray();
				string[] Elements;
				string[] Fields;
				string XPropName;
				string XPropNameUpper;
				string XPropValue;

				Elements = ParamValue.Split(ElementDelimiter_array);

				for (int cnt = 0; cnt < Elements.Length; cnt++)
				{
					string Element = Elements.GetValue(cnt).ToString();
					Fields = Element.Split(FieldDelimiter_array);
					if (Fields.Length == 2)
					{
						XPropName = Fields.GetValue(0).ToString();
						XPropNameUpper = XPropName.ToUpper().Trim();
						XPropValue = Fields.GetValue(1).ToString();
						if ((XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_COMPOSITE)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_COMPOSITE_PARTITION)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_COMPOSITE_REFERENCES)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_COMPOSITE_SERVICE)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_COMPOSITE_WIRES)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_PAGELET)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_PAGELET_CUSTOM)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_PAGELET_DEFAULT)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_PAGELETS)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_PAGE_COMPOSITION)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_PAGE_DEFINITION)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_PATTERN)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_SMARTRULE)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_STAGE_DEFINITION)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_STEP_DEFINITION)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_TARGET_NAMESPACE)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_TARGET_NAMESPACE_GLOBAL)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_TARGET_NAMESPACE_PERSPECTIVE))
							|| (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_ADDITIONAL_01)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_ADDITIONAL_02)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_ADDITIONAL_03)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_ADDITIONAL_04)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_ADDITIONAL_05)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_ADDITIONAL_06)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_ADDITIONAL_07)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_ADDITIONAL_08)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_ADDITIONAL_09)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_ADDITIONAL_10)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_ADDITIONAL_11)) || (XPropNameUpper.Equals(PelnoBex.BaseServices.Constants.XARTIFACT_ADDITIONAL_12)))
						{
							// The element delimiter is placed only between kept pieces. One kept
							// piece gives no leading or trailing delimiter, and no kept pieces
							// give an empty string.
							if (!RetVal.Equals(""))
							{
								RetVal = RetVal + PelnoBex.BaseServices.Constants.XPROP_ELEMENT_DELIMIT;
							}
							RetVal = RetVal + XPropName + PelnoBex.BaseServices.Constants.XPROP_FIELD_DELIMIT + XPropValue;
						}
					}
				}
				return RetVal;
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				return "";
			}
		}


		// *********************************************************************
		/// <summary>
		/// Type of the wizard.  Values are:<br/>
		/// &quot;{0F90E34E-7333-11D2-B1F5-00C04F8EC8A6}&quot;: Adding New Item<br/>
		/// &quot;{F1B6EB88-7632-11D2-B1F5-00C04F8EC8A6}&quot;: Adding Subproject<br/>
		/// &quot;{8A2F943A-7632-11D2-B1F5-00C04F8EC8A6}&quot;: Creating a New Project
		/// </summary>
		public string WizardTypeGUID
		{
			get{return m_WizardTypeGUID;}
			set
			{
				// The GUID is stored before it is checked. An unknown GUID therefore stays here
				// while WizardType keeps its earlier value, and the exception reaches the caller
				// because this setter has no catch. Matching is exact string equality, so case and
				// braces must agree with the constants. The new-project GUID sets
				// CONTENT_GENERATION, the new-item GUID sets ITEM_TEMPLATE and the add-project
				// GUID sets PROJECT_TEMPLATE.
				m_WizardTypeGUID = value;
				if (m_WizardTypeGUID == PelnoBex.BaseServices.Constants.VS_GUID_NEW_PROJECT)
				{
					m_eWizardType = vsWizardType.CONTENT_GENERATION;
					return;
				}
				if (m_WizardTypeGUID == PelnoBex.BaseServices.Constants.VS_GUID_NEW_ITEM)
				{
					m_eWizardType = vsWizardType.ITEM_TEMPLATE;
					return;
				}
				if (m_WizardTypeGUID == PelnoBex.BaseServices.Constants.VS_GUID_ADD_PROJECT)
				{
					m_eWizardType = vsWizardType.PROJECT_TEMPLATE;
					return;
				}
				throw new System.Exception(PelnoBex.BaseServices.ExceptionHandler.ExceptionMessages.WIZARDPARAMS_UNKNOWN_WIZARDTYPE_GUID);
			}
		}


		// *********************************************************************
		public vsWizardType WizardType
		{
			get{return m_eWizardType;}
			// Setting WizardType directly leaves WizardTypeGUID unchanged, so the two need not
			// agree.
			set{m_eWizardType = value;}
		}


		// *********************************************************************
		/// <summary>
		/// Name of the new project being created.
		/// </summary>
		public string ProjectName
		{
			get{return m_ProjectName;}
			set
			{
				// The setter keeps the value in its field and copies it to the list under
				// XPROP_PROJECT_NAME. The getter reads only the field, so a later AddCustomParam
				// or deserialize under that key changes what key lookups see but not what this
				// property returns. The same holds for ItemName, LocalDirectory,
				// InstallationDirectory, FExclusive, SolutionName, Namespace and Silent.
				m_ProjectName = value;
				AddCustomParam(PelnoBex.BaseServices.Constants.XPROP_PROJECT_NAME, m_ProjectName);
			}
		}


		// *********************************************************************
		/// <summary>
		/// Identifies whether the Visual Studio wizard is running in Batch or Interactive mode.  See
		/// <see cref="PelnoBex.BaseServices.Security.SecurityHelper"/> for more information.
		/// </summary>
		public string RuntimeMode
		{
			get
			{
				// The mode is worked out once by SecurityHelper.DetermineRuntimeMode and cached.
				// Any cached text shorter than four characters, including the initial empty
				// string, counts as not yet worked out.
				if (m_RuntimeMode.Length < 4)
				{
					m_RuntimeMode = PelnoBex.BaseServices.Security.SecurityHelper.DetermineRuntimeMode();
				}
				return m_RuntimeMode;
			}
		}


		// *********************************************************************
		public void ClearRuntimeMode()
		{
			// Resets the cache to Constants.NOTHING. The next RuntimeMode read recomputes the mode
			// when that constant is shorter than four characters.
			m_RuntimeMode = PelnoBex.BaseServices.Constants.NOTHING;
		}


		// *********************************************************************
		/// <summary>
		/// Application name used to determine project / file specific implementation.
		/// The default value is <see cref="PelnoBex.BaseServices.Constants.APP_NAME_GENERIC"/>.
		/// </summary>
		public string AppName
		{
			get {return m_AppName;}
			set {m_AppName = value;}
		}


		// *********************************************************************
		/// <summary>
		/// Name of the file to be added to the solution when adding a new item.
		/// </summary>
		public string ItemName
		{
			get{return m_ItemName;}
			set
			{
				m_ItemName = value;
				// Stored under XPROP_ITEM_NAME; the field and the list copy can drift apart as
				// described for ProjectName.
				AddCustomParam(PelnoBex.BaseServices.Constants.XPROP_ITEM_NAME, m_ItemName);
			}
		}


		// *********************************************************************
		/// <summary>
		/// Local directory where the new project will be stored.
		/// </summary>
		public string LocalDirectory
		{
			get{return m_LocalDirectory;}
			set
			{
				m_LocalDirectory = value;
				// LocalDirectory is stored under XPROP_PROJECT_DIRECTORY and InstallationDirectory
				// under XPROP_PROJECT_INSTALL_DIRECTORY. Neither is the
				// XPROP_DEPLOYMENT_ROOT_DIRECTORY entry that the table and merge loaders read.
				AddCustomParam(PelnoBex.BaseServices.Constants.XPROP_PROJECT_DIRECTORY, m_LocalDirectory);
			}
		}


		// *********************************************************************
		/// <summary>
		/// Install directory for the project.
		/// </summary>
		public string InstallationDirectory
		{
			get{return m_InstallationDirectory;}
			set
			{
				m_InstallationDirectory = value;
				AddCustomParam(PelnoBex.BaseServices.Constants.XPROP_PROJECT_INSTALL_DIRECTORY, m_InstallationDirectory);
			}
		}


		// *********************************************************************
		public bool FExclusive
		{
			get{return m_fExclusive;}
			set
			{
				m_fExclusive = value;
				// The flag is copied into the list as bool.ToString text, True or False, not as a
				// bool object.
				AddCustomParam(PelnoBex.BaseServices.Constants.XPROP_PROJECT_EXCLUSIVE, m_fExclusive.ToString());
			}
		}


		// *********************************************************************
		public string SolutionName
		{
			get{return m_SolutionName;}
			set
			{
				m_SolutionName = value;
				AddCustomParam(PelnoBex.BaseServices.Constants.XPROP_SOLUTION_NAME, m_SolutionName);
			}
		}


		// *********************************************************************
		public string Namespace
		{
			get{return m_Namespace;}
			set
			{
				m_Namespace = value;
				// Namespace is stored under TAG_NAMESPACE, and SerializeParametersSQL uses that
				// entry as the project name of the database record.
				AddCustomParam(PelnoBex.BaseServices.Constants.TAG_NAMESPACE, m_Namespace);
			}
		}


		// *********************************************************************
		public bool Silent
		{
			get{return m_Silent;}
			set
			{
				m_Silent = value;
				// Like FExclusive, stored as True or False text, here under XPROP_SILENT.
				AddCustomParam(PelnoBex.BaseServices.Constants.XPROP_SILENT, m_Silent.ToString());
			}
		}


		// *********************************************************************
		/// <summary>
		/// The DTE instance of the running wizard.
		/// </summary>
		public _DTE ApplicationObject
		{
			get{return m_ApplicationObject;}
			// Only holds the DTE reference; nothing in this class calls into it.
			set{m_ApplicationObject = value;}
		}


		// *********************************************************************
		private void LoadExcludedTables()
		{
			// The list is created before the load is attempted. After a failed load it stays empty
			// but non-null, so FindExcludedTable does not retry and no table counts as excluded
			// for the life of this object.
			m_ExcludedTables = new System.Collections.ArrayList();

			try
			{
				// The files are found under the deployment root held in the parameter list. If
				// that parameter is missing, FindCustomParam gives an empty string and
				// Path.Combine leaves paths relative to the process's current directory.
				string DeploymentRootDirectory = FindCustomParam(PelnoBex.BaseServices.Constants.XPROP_DEPLOYMENT_ROOT_DIRECTORY);
				string XSDFolder = System.IO.Path.Combine(DeploymentRootDirectory, PelnoBex.BaseServices.Constants.RELATIVE_PATH_RADIANT_REPOSITORY_XML);
				string XMLFile = System.IO.Path.Combine(XSDFolder, PelnoBex.BaseServices.Constants.METADATA_XSD_EXCLUDEDTABLELIST);
				string XSDFile = System.IO.Path.Combine(XSDFolder, PelnoBex.BaseServices.Constants.METADATA_XSD_EXCLUDEDSTABLELIST_SCHEMA);

				//This XML structure contains tables that shoudln't be imported
				DataSet CurrentLookups;
				CurrentLookups = new DataSet();
				CurrentLookups = PelnoBex.BaseServices.Orchestration.XMLXSDWrapper.LoadDataSetFromXML(XSDFile, XMLFile);

				// Only the first table of the loaded data set is read. Each row's table-name
				// column is upper-cased so that FindExcludedTable ignores case.
				if (CurrentLookups.Tables[0].Rows.Count != 0)
				{
					foreach (DataRow Table in CurrentLookups.Tables[0].Rows)
					{
						m_ExcludedTables.Add(Table[PelnoBex.BaseServices.Constants.TAG_ExcludedTableList_TABLENAME].ToString().ToUpper());
					}
				}
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		///  <summary>
		///  Returns whether or not a table should be ignored during the import process wizard.
		///  </summary>
		///  <param name="TableName">
		///  Table Name being evaluated to exclude.
		/// </param>
		///  <returns>
		///  True/False whether or not a table should be ignored during the import process
		///  wizard.
		///  </returns>
		public bool FindExcludedTable(string TableName)
		{
			// The exclusion list is loaded on first use only, and later calls reuse it even if the
			// deployment root parameter changes. A null TableName throws from ToUpper, because
			// this method has no catch.
			if (!(m_ExcludedTables != null))
			{
				LoadExcludedTables();
			}
			return m_ExcludedTables.Contains(TableName.ToUpper());
		}


		// *********************************************************************
		/// <summary>
		/// Returns the lookup tables and vocabulary tables that must always be imported during the
		/// import process wizard.
		/// </summary>
		public DataSet LoadMustGenerateTables()
		{
			// Starts with an empty data set so that a failed load returns an empty set rather than
			// null.
			DataSet CurrentLookups = new DataSet();

			try
			{
				// Uses the same deployment root and folder as LoadExcludedTables but other file
				// names. The schema file is passed first and the data file second.
				string DeploymentRootDirectory = FindCustomParam(PelnoBex.BaseServices.Constants.XPROP_DEPLOYMENT_ROOT_DIRECTORY);
				string XSDFolder = System.IO.Path.Combine(DeploymentRootDirectory, PelnoBex.BaseServices.Constants.RELATIVE_PATH_RADIANT_REPOSITORY_XML);
				string XSDFile = System.IO.Path.Combine(XSDFolder, PelnoBex.BaseServices.Constants.METADATA_XSD_XMLSTRUCTURELOOKUPTABLES);
				string XMLFile = System.IO.Path.Combine(XSDFolder, PelnoBex.BaseServices.Constants.METADATA_XSD_XMLDATALOOKUPTABLES);

				CurrentLookups = PelnoBex.BaseServices.Orchestration.XMLXSDWrapper.LoadDataSetFromXML(XSDFile, XMLFile);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
			return CurrentLookups;
		}


		// *********************************************************************
		private void LoadMergeParams()
		{
			// Each merge run resets the rule set and both prompt answers, so an overwrite-all or
			// preserve-all choice from an earlier run does not carry over.
			m_ChangedParams = new DataSet();
			m_MergeOverwriteChoice = false;
			m_MergeOverwriteAllChoice = false;

			try
			{
				string DeploymentRootDirectory = FindCustomParam(PelnoBex.BaseServices.Constants.XPROP_DEPLOYMENT_ROOT_DIRECTORY);
				// Merge rules come from RELATIVE_PATH_MERGE_REPOSITORY_XML under the deployment
				// root. If loading fails, m_ChangedParams stays an empty data set with no tables.
				// GetMergeParamMergeOverWriteVal then fails on Tables[0] and falls back to
				// ALWAYSOVERWRITE for every parameter.
				string XSDFolder = System.IO.Path.Combine(DeploymentRootDirectory, PelnoBex.BaseServices.Constants.RELATIVE_PATH_MERGE_REPOSITORY_XML);
				string XMLFile = System.IO.Path.Combine(XSDFolder, PelnoBex.BaseServices.Constants.METADATA_XSD_MERGEPARAMNAMES);
				string XSDFile = System.IO.Path.Combine(XSDFolder, PelnoBex.BaseServices.Constants.METADATA_XSD_MERGEPARAMNAMES_SCHEMA);

				m_ChangedParams = PelnoBex.BaseServices.Orchestration.XMLXSDWrapper.LoadDataSetFromXML(XSDFile, XMLFile);
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		private bool DetermineMergeOverwriteAction(string ParamName, string NewParamValue)
		{
			// Decides from the rule read for ParamName whether an incoming value replaces the held
			// one. MERGEIGNORE gives false. A parameter not held yet gives true whatever its rule.
			// ALWAYSPRESERVE gives false for a held parameter, and MERGEOVERWRITE gives true.
			// ALWAYSOVERWRITE gives true when both values match and otherwise asks the user. Any
			// other rule text gives false. A parameter with no rule row is treated as
			// ALWAYSOVERWRITE.
			bool fRetVal = false;
			try
			{
				string strValInXML = GetMergeParamMergeOverWriteVal(ParamName);

				//Param will be ignored - preserving param value from Target Repository.
				if (strValInXML == PelnoBex.BaseServices.Constants.TAG_DeployParamNames_MERGEIGNORE)
				{
					fRetVal = false;
					return fRetVal;
				}

				//Immaterial of comparison to resulting project's parameter.
				if (!(CustomParamExists(ParamName)))
				{
					fRetVal = true;
					return fRetVal;
				}

				//No new Param value exists from incoming artifact - preserving param value from Target Repository.
				//If Param value exists in incoming artifact also then different handling is needed i.e.,
				//if Param value exists in Target Repository then existing value should remain  the same.
				//Else insert Param and its value.
				if (strValInXML == PelnoBex.BaseServices.Constants.TAG_DeployParamNames_ALWAYSPRESERVE)
				{
					// Only held parameters get this far, because absent ones returned true above,
					// so ALWAYSPRESERVE always keeps the held value here.
					if (!(CustomParamExists(ParamName)))
					{
						fRetVal = true;
					}
				}
				else if (strValInXML == PelnoBex.BaseServices.Constants.TAG_DeployParamNames_ALWAYSOVERWRITE)
				{
					if (!(CustomParamExists(ParamName)))
					{
						fRetVal = true;
						return fRetVal;
					}
					// The prompt is skipped once the user has chosen overwrite all or preserve all
					// in this run. The check below then gives true for overwrite all, while false
					// stands for preserve all because m_MergeOverwriteChoice is still false.
					if (!(m_MergeOverwriteAllChoice))
					{
						// Values are compared as text, so a held bool True and incoming text
						// "True" count as equal and no prompt appears.
						string ExistingValue = FindCustomParam(ParamName);
						if (ExistingValue != NewParamValue)
						{
							MergeOverwritePrompt PromptForm = new MergeOverwritePrompt(ParamName, ExistingValue, NewParamValue);
							PromptForm.ShowDialog();
							// After the modal prompt closes, its answer is read back from the list
							// under TAG_MergeWizardMergeOverwriteParamToDelete, falling back to
							// its default when absent. Cancel throws. Overwrite all sets both
							// flags and gives true. Preserve all sets only the all flag and gives
							// false. A single overwrite gives true, and any other answer gives
							// false.
							string strParamToDelete = FindCustomParamWithDefault(PelnoBex.BaseServices.Constants.TAG_MergeWizardMergeOverwriteParamToDelete, PelnoBex.BaseServices.Constants.TAG_MergeWizardMergeOverwriteParamToDelete_DEFAULT);
							DeleteCustomParam(strParamToDelete);
							if (strParamToDelete == PelnoBex.BaseServices.Constants.TAG_CANCEL)
							{
								// This exception passes the CancelMergeException catch below,
								// which rethrows it. It reaches the Deserialize caller, which
								// swallows it and keeps whatever was merged before it.
								throw new CancelMergeException(PelnoBex.BaseServices.ExceptionHandler.ExceptionMessages.MERGEWORKSHEET_CANCELED);
							}
							if (strParamToDelete == PelnoBex.BaseServices.Constants.TAG_DeployParamNames_MERGEOVERWRITEALL)
							{
								m_MergeOverwriteAllChoice = true;
								m_MergeOverwriteChoice = true;
								fRetVal = true;
							}
							else if (strParamToDelete == PelnoBex.BaseServices.Constants.TAG_DeployParamNames_MERGEPRESERVEALL)
							{
								m_MergeOverwriteAllChoice = true;
								fRetVal = false;
							}
							else if (strParamToDelete == PelnoBex.BaseServices.Constants.TAG_MergeWizardMergeOverwrite)
							{
								fRetVal = true;
							}
							else
							{
								fRetVal = false;
							}
						}
						else
						{
							fRetVal = true;
						}
						// Lets pending window messages run after each comparison made while no
						// all-choice is set.
						System.Windows.Forms.Application.DoEvents();
					}
					if ((m_MergeOverwriteAllChoice) && (m_MergeOverwriteChoice))
					{
						fRetVal = true;
					}
				}
				else if (strValInXML == PelnoBex.BaseServices.Constants.TAG_DeployParamNames_MERGEOVERWRITE)
				{
					fRetVal = true;
				}
			}
			catch (CancelMergeException ex)
			{
				//This exception should never be handled, but rethrow it if it happens to shelter it from the Exception handling below.
				throw ex;
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
			return fRetVal;
		}

		private string GetMergeParamMergeOverWriteVal(string ParamName)
		{
			// ALWAYSOVERWRITE is the answer for a name with no rule row and for any failure, such
			// as a rule set with no tables.
			string strVal = PelnoBex.BaseServices.Constants.TAG_DeployParamNames_ALWAYSOVERWRITE;
			try
			{
				System.Data.DataView CurrentView = new System.Data.DataView();
				CurrentView.Table = m_ChangedParams.Tables[0];
				CurrentView.AllowDelete = false;
				CurrentView.AllowEdit = false;
				CurrentView.AllowNew = false;
				// Single quotes in the name are doubled so the name stays one string literal in
				// the RowFilter expression, and a null name filters for the empty string. If
				// several rows match, the loop leaves the value of the last one in TAG_XPROP_NAME
				// sort order.
				CurrentView.RowFilter = PelnoBex.BaseServices.Constants.TAG_DeployParamNames_PARAMNAME + " = '" + (ParamName == null ? "" : ParamName.Replace("'", "''")) + "'";
				CurrentView.Sort = PelnoBex.BaseServices.Constants.TAG_XPROP_NAME;
				foreach (System.Data.DataRowView MyView in CurrentView)
				{
					strVal = MyView[PelnoBex.BaseServices.Constants.TAG_DeployParamNames_MERGEOVERWRITEVALUE].ToString();
				}
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
			return strVal;
		}


		// *********************************************************************

		/// <summary>
		/// To Serialize the Entire Properties instance within this instance of WizardParams.
		/// </summary>
		public void SerializeParameters(string RepositoryPath)
		{
			try
			{
				// The whole list is wrapped in RepositoryItems and written as XML. FileMode.Create
				// replaces an existing file of the same name.
				RepositoryItems CustomProps = new RepositoryItems(m_colCustomParams);
				System.Xml.Serialization.XmlSerializer xs = new System.Xml.Serialization.XmlSerializer(CustomProps.GetType());
				System.IO.Stream f = System.IO.File.Open(RepositoryPath, System.IO.FileMode.Create, System.IO.FileAccess.Write);
				xs.Serialize(f, CustomProps);
				f.Close();
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************

		/// <summary>
		/// DeSerialize the parameters from the xml.
		/// </summary>
		public void DeserializeParametersWithMerge(string RepositoryPath)
		{
			try
			{
				// Merge rules are loaded first because DetermineMergeOverwriteAction below reads
				// them for every key.
				LoadMergeParams();
				System.Collections.SortedList CustomParams = new System.Collections.SortedList();

				System.IO.Stream f = null;
				try
				{
					// First reads the XML format written by SerializeParameters. If that fails for
					// any reason, the file is reopened and read as a SOAP-formatted SortedList,
					// with RepositorySoapBinder limiting which types may be built.
					System.Xml.Serialization.XmlSerializer xs = new System.Xml.Serialization.XmlSerializer(typeof(RepositoryItems));
					f = System.IO.File.Open(RepositoryPath, System.IO.FileMode.Open, System.IO.FileAccess.Read);
					RepositoryItems _CustomProps = (RepositoryItems)xs.Deserialize(f);
					f.Close();
					CustomParams = _CustomProps.GetSortedList();
				}
				catch
				{
					try
					{
						// The stream is null if File.Open itself failed, so closing it here may
						// throw; that is ignored.
						f.Close();
					}
					catch
					{}
					System.Runtime.Serialization.Formatters.Soap.SoapFormatter sf = new System.Runtime.Serialization.Formatters.Soap.SoapFormatter();
					sf.Binder = new RepositorySoapBinder();
					f = System.IO.File.Open(RepositoryPath, System.IO.FileMode.Open, System.IO.FileAccess.Read);
					// The SOAP reader must yield a SortedList as its root object; anything else
					// fails the cast and is logged by the outer catch.
					CustomParams = (System.Collections.SortedList)sf.Deserialize(f);
					f.Close();
				}

				System.Collections.IList Keys = CustomParams.GetKeyList();

				System.Collections.IList Values = CustomParams.GetValueList();

				// Keys and values are read by the same index from the sorted lists, so Values[cnt]
				// belongs to Keys[cnt]. Each incoming value is offered to the merge rules as text
				// but stored with its own type through the object overload, so TAG_XARTIFACTS is
				// not rebuilt here. A cancel in the prompt ends the loop through
				// CancelMergeException, which is swallowed below without logging; entries merged
				// before it stay.
				for (int cnt = 0; cnt < CustomParams.Count; cnt++)
				{
					string X_Prop_Name = (string)Keys[cnt];

					string x_Prop_Value = Convert.ToString(Values[cnt]);
					if (DetermineMergeOverwriteAction(X_Prop_Name, x_Prop_Value))
					{
						AddCustomParam(X_Prop_Name, Values[cnt]);
					}
				}
			}
			catch (CancelMergeException)
			{}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************

		/// <summary>
		/// DeSerialize the parameters from the xml.
		/// </summary>
		public void DeserializeParameters(string RepositoryPath)
		{
			try
			{
				// Plain load without merge rules. A key read from the file is added only if no
				// entry with that key is held yet, so values already set, for example through the
				// typed properties, win over the file. If both formats fail, the error is logged
				// and the list is left as it was.
				System.Collections.SortedList CustomParams = new System.Collections.SortedList();

				System.IO.Stream f = null;
				try
				{
					System.Xml.Serialization.XmlSerializer xs = new System.Xml.Serialization.XmlSerializer(typeof(RepositoryItems));
					f = System.IO.File.Open(RepositoryPath, System.IO.FileMode.Open, System.IO.FileAccess.Read);
					RepositoryItems _CustomProps = (RepositoryItems)xs.Deserialize(f);
					f.Close();
					CustomParams = _CustomProps.GetSortedList();
				}
				catch
				{
					try
					{
						f.Close();
					}
					catch
					{}
					System.Runtime.Serialization.Formatters.Soap.SoapFormatter sf = new System.Runtime.Serialization.Formatters.Soap.SoapFormatter();
					sf.Binder = new RepositorySoapBinder();
					f = System.IO.File.Open(RepositoryPath, System.IO.FileMode.Open, System.IO.FileAccess.Read);
					CustomParams = (System.Collections.SortedList)sf.Deserialize(f);
					f.Close();
				}

				System.Collections.IList Keys = CustomParams.GetKeyList();

				System.Collections.IList Values = CustomParams.GetValueList();

				for (int cnt = 0; cnt < CustomParams.Count; cnt++)
				{
					string X_Prop_Name = (string)Keys[cnt];
					if (!CustomParamExists(X_Prop_Name))
					{
						AddCustomParam(X_Prop_Name, Values[cnt]);
					}
				}
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		public void SerializeParametersSQL(string ConnectionString)
		{
			try
			{
				// The project record and its properties are written in one OleDb transaction. A
				// failure inside rolls back and is logged, while failures opening the connection
				// reach the outer catch.
				using (System.Data.OleDb.OleDbConnection SQLConn = new System.Data.OleDb.OleDbConnection(ConnectionString))
				{
					SQLConn.Open();
					using (System.Data.OleDb.OleDbTransaction CATTRansaction = SQLConn.BeginTransaction())
					{
						try
						{
							// A project without XPROP_CAT_PROJECT_GUID gets a new GUID, formatted
							// with GUID_DETAILS, upper-cased and stripped of CURLY_BRACE. It is
							// stored in the list before the commit, so it stays even when the
							// transaction is rolled back, and later saves reuse it.
							string strCATProjectId = FindCustomParam(PelnoBex.BaseServices.Constants.XPROP_CAT_PROJECT_GUID);
							if (strCATProjectId == "")
							{
								System.Guid gCATProjectId = System.Guid.NewGuid ();
								strCATProjectId = gCATProjectId.ToString(PelnoBex.BaseServices.Constants.GUID_DETAILS).ToUpper();
								strCATProjectId = strCATProjectId.Replace(PelnoBex.BaseServices.Constants.CURLY_BRACE, "");
								AddCustomParam(PelnoBex.BaseServices.Constants.XPROP_CAT_PROJECT_GUID, strCATProjectId);
							}
							string strProjectName = FindCustomParam(PelnoBex.BaseServices.Constants.TAG_NAMESPACE);
							string strCATVersion = FindCustomParam(PelnoBex.BaseServices.Constants.XPROP_WIZARD_CAT_VERSION);

							// An existing record is updated and all its old property rows deleted,
							// so the insert below replaces the whole property set instead of
							// adding to it.
							if (PelnoBex.BaseServices.SQLRepository.ProjectBusiness.RecordExists(CATTRansaction, strCATProjectId))
							{
								PelnoBex.BaseServices.SQLRepository.ProjectBusiness.Update(CATTRansaction, strCATProjectId, strCATProjectId, strProjectName, strCATVersion, System.DateTime.Now);
								PelnoBex.BaseServices.SQLRepository.ProjectPropertyBusiness.DeleteAllByProject(CATTRansaction, strCATProjectId);
							}
							else
							{
								PelnoBex.BaseServices.SQLRepository.ProjectBusiness.AddNew(CATTRansaction, strCATProjectId, strProjectName, strCATVersion, System.DateTime.Now);
							}

							// The property table comes from LoadAll with the ASTERISK argument,
							// and one new row per held parameter is appended to its first table.
							// The whole data set then goes to InsertAll. If LoadAll returns no
							// tables, no rows are added but InsertAll still runs.
							DataSet MyPropDataSet = PelnoBex.BaseServices.SQLRepository.ProjectPropertyBusiness.LoadAll(CATTRansaction, PelnoBex.BaseServices.Constants.ASTERISK);
							if (MyPropDataSet.Tables.Count > 0)
							{
								DataTable MyPropTable = MyPropDataSet.Tables[0];
								foreach (System.Collections.DictionaryEntry ParamEntry in m_colCustomParams)
								{
									string strPropKey = "";
									object objprop = null;
									string strPropValue = "";
									string strPropType = "";
									try
									{
										// Each value is written as its runtime type name plus
										// text. Null becomes type TAG_NULL with empty text.
										// Strings and booleans use their ToString text, and a
										// DataSet its XmlSerializer output read back as UTF-8.
										// Other types keep their type name with empty text. An
										// error while converting is swallowed, and the row is
										// still added with whatever was set so far.
										strPropKey = ParamEntry.Key.ToString();
										if (ParamEntry.Value == null)
										{
											objprop = null;
											strPropValue = "";
											strPropType = PelnoBex.BaseServices.Constants.TAG_NULL;
										}
										else
										{
											objprop = ParamEntry.Value;
											strPropValue = "";
											System.Type PropType = objprop.GetType();
											strPropType = PropType.Name;
										}
										if (strPropType == PelnoBex.BaseServices.Constants.TAG_STRING)
										{
											strPropValue = objprop.ToString();
										}
										else if (strPropType == PelnoBex.BaseServices.Constants.TAG_BOOLEAN)
										{
											strPropValue = objprop.ToString();
										}
										else if (strPropType == PelnoBex.BaseServices.Constants.TAG_DATASET)
										{
											System.Xml.Serialization.XmlSerializer DSserializer = new System.Xml.Serialization.XmlSerializer(typeof(DataSet));

											System.IO.Stream DSmemoryStream = new System.IO.MemoryStream();
											DSserializer.Serialize(DSmemoryStream, objprop);
											// After rewinding to the start, the whole stream is
											// copied into a byte array of its length. The int cast
											// assumes the serialized set is shorter than
											// int.MaxValue bytes.
											int streamLength = (int)DSmemoryStream.Length;
											byte[] streamArray = new byte[streamLength];
											DSmemoryStream.Seek(0, System.IO.SeekOrigin.Begin);
											DSmemoryStream.Read(streamArray, 0, streamLength);
											DSmemoryStream.Close();
											System.Text.Encoding enc = System.Text.Encoding.UTF8;
											strPropValue = enc.GetString(streamArray);
										}
									}
									catch
									{}
									DataRow MyPropRow;
									MyPropRow = MyPropTable.NewRow();
									MyPropRow[PelnoBex.BaseServices.Constants.XPROP_CAT_PROJECT_GUID] = strCATProjectId;
									MyPropRow[PelnoBex.BaseServices.Constants.TAG_XPROP_NAME] = strPropKey;
									// The created time is stored as text, short date then
									// SPACE_CHAR then long time, in the current culture's formats.
									MyPropRow[PelnoBex.BaseServices.Constants.TAG_XPROPS_CREATED] = System.DateTime.Now.ToShortDateString() + PelnoBex.BaseServices.Constants.SPACE_CHAR + System.DateTime.Now.ToLongTimeString();
									MyPropRow[PelnoBex.BaseServices.Constants.TAG_XPROP_TYPE] = strPropType;
									MyPropRow[PelnoBex.BaseServices.Constants.TAG_XPROP_VALUE] = strPropValue;
									MyPropTable.Rows.Add(MyPropRow);
								}
							}

							PelnoBex.BaseServices.SQLRepository.ProjectPropertyBusiness.InsertAll(CATTRansaction, MyPropDataSet);
							// Commit runs only after InsertAll returns, so a failed insert also
							// undoes the update or delete of the project record above.
							CATTRansaction.Commit();
						}
						catch (System.Exception ex)
						{
							CATTRansaction.Rollback();
							PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
						}
					}
				}
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		public void DeserializeParametersSQL(string ConnectionString, string ProjectGUID)
		{
			try
			{
				// Reloads the merge rules and resets the answers, so every read from the database
				// is merged into the held list rather than loaded over it.
				LoadMergeParams();
				using (System.Data.OleDb.OleDbConnection SQLConn = new System.Data.OleDb.OleDbConnection(ConnectionString))
				{
					SQLConn.Open();
					// Only rows of the given project are loaded. Single quotes in ProjectGUID are
					// doubled to keep it one literal in the filter, and a null GUID filters for
					// the empty string.
					DataSet MyPropDataSet = PelnoBex.BaseServices.SQLRepository.ProjectPropertyBusiness.LoadAll(SQLConn, PelnoBex.BaseServices.Constants.TAG_PROJECT_GUID + " = '" + (ProjectGUID == null ? "" : ProjectGUID.Replace("'", "''")) + "'");
					if (MyPropDataSet.Tables.Count > 0)
					{
						DataTable MyPropTable = MyPropDataSet.Tables[0];
						foreach (DataRow MyPropRow in MyPropTable.Rows)
						{
							// Keys pass through TextManipulator.EncodeSql before they are merged
							// and stored, so they are compared with held keys in that form.
							string strPropKey = PelnoBex.BaseServices.TextManipulation.TextManipulator.EncodeSql(MyPropRow[PelnoBex.BaseServices.Constants.TAG_XPROP_NAME].ToString());
							string strPropType = MyPropRow[PelnoBex.BaseServices.Constants.TAG_XPROP_TYPE].ToString();
							string strPropValue = MyPropRow[PelnoBex.BaseServices.Constants.TAG_XPROP_VALUE].ToString();
							// A row with an empty type stores a null value when the merge rules
							// allow it; passing the null as a string selects the string overload.
							// Rows whose type matches none of the cases here are skipped.
							if (strPropType == "")
							{
								if (DetermineMergeOverwriteAction(strPropKey, strPropValue))
								{
									AddCustomParam(strPropKey, (string)null);
								}
							}
							if (strPropType == PelnoBex.BaseServices.Constants.TAG_STRING)
							{
								if (DetermineMergeOverwriteAction(strPropKey, strPropValue))
								{
									AddCustomParam(strPropKey, strPropValue);
								}
							}
							else if (strPropType == PelnoBex.BaseServices.Constants.TAG_BOOLEAN)
							{
								if (DetermineMergeOverwriteAction(strPropKey, strPropValue))
								{
									try
									{
										// Boolean text is parsed with bool.Parse, which accepts
										// True or False in any case. Text it rejects is skipped,
										// and the parsed bool is stored through the object
										// overload.
										AddCustomParam(strPropKey, bool.Parse(strPropValue));
									}
									catch
									{}
								}
							}
							else if (strPropType == PelnoBex.BaseServices.Constants.TAG_DATASET)
							{
								if (DetermineMergeOverwriteAction(strPropKey, strPropValue))
								{
									// A data set that cannot be read in either format comes back
									// as null, and that null is still stored under the key.
									DataSet MyDataSet = DeserializeDataSet(strPropValue);
									AddCustomParam(strPropKey, MyDataSet);
								}
							}
						}
					}
				}
			}
			catch (CancelMergeException)
			{}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
		}


		// *********************************************************************
		private DataSet DeserializeDataSet(string ByteValue)
		{
			DataSet MyDataSet = null;
			try
			{
				// Reads the UTF-8 XML text written by SerializeParametersSQL. If that fails, the
				// same text is tried as the SOAP format. The result is null when both fail.
				System.Text.Encoding enc = System.Text.Encoding.UTF8;
				byte[] ByteArray = enc.GetBytes(ByteValue);
				System.IO.Stream memoryStream = new System.IO.MemoryStream(ByteArray);
				System.Xml.Serialization.XmlSerializer serializer = new System.Xml.Serialization.XmlSerializer(typeof(DataSet));
				MyDataSet = (DataSet)serializer.Deserialize(memoryStream);
				memoryStream.Close();
			}
			catch
			{
				try
				{
					// DeserializeDataSetOld catches its own failures, logging them and returning
					// null.
					MyDataSet = DeserializeDataSetOld(ByteValue);
				}
				catch (System.Exception ex)
				{
					PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				}
			}
			return MyDataSet;
		}


		// *********************************************************************
		private DataSet DeserializeDataSetOld(string ByteValue)
		{
			DataSet MyDataSet = null;
			try
			{
				System.Text.Encoding enc = System.Text.Encoding.UTF8;
				byte[] ByteArray = enc.GetBytes(ByteValue);
				System.IO.Stream memoryStream = new System.IO.MemoryStream(ByteArray);
				System.Runtime.Serialization.Formatters.Soap.SoapFormatter serializer = new System.Runtime.Serialization.Formatters.Soap.SoapFormatter();
				// The binder limits the SOAP reader to the listed parameter types; any other type
				// name stops the read, and the catch below logs it.
				serializer.Binder = new RepositorySoapBinder();
				MyDataSet = (DataSet)serializer.Deserialize(memoryStream);
				memoryStream.Close();
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
			}
			return MyDataSet;
		}

		public int Count
		{
			get
			{
				// Counts every entry in the list, including the copies written by the typed
				// properties and the derived TAG_XARTIFACTS entry. It throws if the list was never
				// created.
				return m_colCustomParams.Count;
			}
		}

		public System.Collections.IEnumerator GetEnumerator()
		{
			try
			{
				// The enumerator yields DictionaryEntry items in key order, with upper-cased keys.
				// Changing the list while enumerating makes it throw on the next move.
				return m_colCustomParams.GetEnumerator();
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				return null;
			}
		}

		public System.Collections.IList GetKeyList()
		{
			try
			{
				// Returns a read-only view of the current list rather than a copy. It follows
				// later adds and deletes but not a replacement of the list by Init.
				return m_colCustomParams.GetKeyList();
			}
			catch (System.Exception ex)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(ex);
				return null;
			}
		}

		public enum vsWizardType : int
		{
			/// <summary>
			/// The numbers are fixed at 0, 1 and 2. An object whose WizardTypeGUID and WizardType
			/// are never set reports CONTENT_GENERATION, the default 0.
			/// </summary>
			CONTENT_GENERATION = 0,
			ITEM_TEMPLATE = 1,
			PROJECT_TEMPLATE = 2,
		}

		// *********************************************************************

		/// <summary>
		/// Lets a SOAP repository file or data set value build only what a parameter list holds:
		/// the SortedList with its comparer and arrays, and string, boolean or data set values (a
		/// data set also writes its version). Any other type is refused.
		/// </summary>
		private class RepositorySoapBinder : System.Runtime.Serialization.SerializationBinder
		{
			/// <summary>
			/// Types are matched by full name only; the assembly name passed in is not looked at.
			/// </summary>
			private static readonly Type[] m_AllowedTypes = new Type[] { typeof(System.Collections.SortedList), typeof(System.Collections.Comparer), typeof(System.Globalization.CompareInfo), typeof(object[]), typeof(string), typeof(bool), typeof(DataSet), typeof(Version) };

			public override Type BindToType(string assemblyName, string typeName)
			{
				// Returns the first allowed type whose full name equals typeName. Any other name
				// throws SerializationException, which stops the whole SOAP read and is handled by
				// the caller's catch.
				foreach (Type AllowedType in m_AllowedTypes)
				{
					if (AllowedType.FullName == typeName)
					{
						return AllowedType;
					}
				}
				throw new System.Runtime.Serialization.SerializationException(typeName);
			}
		}

		#region Member Variables
		/// <summary>
		/// Every store in this class upper-cases the keys. Values may be strings, booleans, data
		/// sets, null, or any other object passed to the object overload of AddCustomParam.
		/// </summary>
		private System.Collections.SortedList m_colCustomParams ;
		private string m_WizardTypeGUID = "";
		private vsWizardType m_eWizardType ;
		public EnvDTE.ProjectItems projectItems ;
		private string m_ProjectName = "";
		/// <summary>
		/// Empty until RuntimeMode is first read, which fills it in.
		/// </summary>
		private string m_RuntimeMode = "";
		private string m_AppName = PelnoBex.BaseServices.Constants.APP_NAME_GENERIC;
		private string m_ItemName = "";
		private string m_LocalDirectory = "";
		private string m_InstallationDirectory = "";
		private bool m_fExclusive  = false;
		private string m_SolutionName = "";
		private string m_Namespace = "";
		private bool m_Silent = false ;
		private _DTE m_ApplicationObject ;
		/// <summary>
		/// Null until FindExcludedTable first runs, and non-null afterwards even when loading
		/// failed.
		/// </summary>
		private System.Collections.ArrayList m_ExcludedTables;
		/// <summary>
		/// Rule rows for merging, reloaded by LoadMergeParams at the start of each merge and read
		/// only through GetMergeParamMergeOverWriteVal.
		/// </summary>
		private DataSet m_ChangedParams = new DataSet();
		/// <summary>
		/// Answers from the overwrite prompt for the current merge run. m_MergeOverwriteAllChoice
		/// stops further prompts, and m_MergeOverwriteChoice tells whether that standing answer is
		/// overwrite (true) or preserve (false).
		/// </summary>
		private bool m_MergeOverwriteChoice;
		private bool m_MergeOverwriteAllChoice;
		#endregion
	}

}
