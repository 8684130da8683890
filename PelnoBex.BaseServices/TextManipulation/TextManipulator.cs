using System;
using System.Collections;
using PelnoBex.BaseServices.ExceptionHandler;

namespace PelnoBex.BaseServices.TextManipulation
{
	//Text manipulation support functions
	public class TextManipulator
	{
		private enum CharacterType {NonAlpha,LowerCaseAlpha,UpperCaseAlpha}

		private TextManipulator()
		{
		}

		/// <summary>
		/// A character whose upper and lower forms are equal, such as a digit, space or underscore,
		/// has no case and counts as NonAlpha.
		/// </summary>
		private static CharacterType GetCharacterType(string inputChar)
		{
			try
			{
				if (inputChar.ToUpper()==inputChar.ToLower())
				{
					return CharacterType.NonAlpha;
				}
				if (inputChar.ToLower()==inputChar)
				{
					return CharacterType.LowerCaseAlpha;
				}

				if (inputChar.ToUpper()==inputChar)
				{
					return CharacterType.UpperCaseAlpha;
				}
			}
			catch(Exception objException)
			{
				ExceptionLogger.PublishCATException(objException);
				throw objException;
			}
			//Should not reach here.
			return CharacterType.NonAlpha;
			}
		/// <summary>
		/// Split the CamelCase input into individual words list in space separated format.
		/// </summary>
		public static string CamelCaseSplit(string rawText)
		{
			try
			{
				// Create an array of location index where character chage occur.
				ArrayList indexArray=new ArrayList();
				// A zero- or one-character input never enters the loop, leaves the index list
				// empty and is returned unchanged.
				int intStop=rawText.Length;
				int previousIndex=-1;
				for (int intStep=1;intStep<intStop;intStep++) 
				{
					string currChar=rawText.Substring(intStep-1,1);
					string nextChar=rawText.Substring(intStep,1);
					// An upper-case letter followed by a non-upper one starts a word, which
					// separates an acronym from the next word; "XMLFile" gets a split before index
					// 3 and becomes "XML File".
					if(GetCharacterType(currChar)==CharacterType.UpperCaseAlpha
						&& GetCharacterType(nextChar)!=CharacterType.UpperCaseAlpha
						&& intStep > previousIndex+1
						)
					{
						//do not split when the character two places back is a space.
						string secondPreviousChar=ReferenceData.SpaceString;
						if(intStep > 1)
						{
							secondPreviousChar=rawText.Substring(intStep-2,1);
						}
						// No split is recorded when a space already sits right before the capital,
						// so existing spaces are never doubled.
						if(secondPreviousChar!=ReferenceData.SpaceString)
						{
						
						previousIndex=intStep-1;
						indexArray.Add(previousIndex);
						}
					}
					//sample taux identification
					if(GetCharacterType(currChar)!=CharacterType.UpperCaseAlpha
						&& GetCharacterType(nextChar)==CharacterType.UpperCaseAlpha
						&& intStep > previousIndex
						&& currChar!=ReferenceData.SpaceString)
					{
						previousIndex=intStep;
						indexArray.Add(previousIndex);
					}
				}
				if(indexArray.Count == 0)
				{
					return rawText;
				}
				int previousIndexForOutput=0;
				string buildSplittedString="";

				foreach(int workIndex in indexArray)
				{
					// A split at index 0 is skipped so the output never starts with a space.
					if(workIndex > 0)
					{
						for (int intStep=previousIndexForOutput;intStep<workIndex;intStep++) 
						{
							string outChar=rawText.Substring(intStep,1);
							buildSplittedString=buildSplittedString+outChar;
						}
						buildSplittedString=buildSplittedString+ReferenceData.SpaceString;
						previousIndexForOutput=workIndex;
					}
				}

				// This copies the tail after the last split point, which no split point covers.
				for (int intStep=previousIndexForOutput;intStep<intStop;intStep++) 
				{
					string outChar=rawText.Substring(intStep,1);
					buildSplittedString=buildSplittedString+outChar;
				}

				return buildSplittedString;
			}
			catch(Exception objException)
			{
				ExceptionLogger.PublishCATException(objException);
				throw objException;
			}
			}

		/// <summary>
		/// Remove the underscores in the rawText and inserts a Space character.
		/// </summary>
		public static string UnderscoreSplit(string rawText)
		{
			try
			{
				return rawText.Replace(ReferenceData.SoloUnderscore,ReferenceData.SpaceString);
			}
			catch(Exception objException)
			{
				ExceptionLogger.PublishCATException(objException);
				throw objException;
			}
			}

		/// <summary>
		/// Removes a trailing ID or T tag from the rawText.
		/// </summary>
		public static string RemoveTrailingTags(string rawText)
		{
			try
			{
				// The tags are looked for in an upper-cased copy, so they match in any case, but
				// the cut is made on the original text.
				string workText=rawText.ToUpper();
				string workString=rawText;
				//remove the _ID tag
				int intPos=workText.LastIndexOf(ReferenceData.SoloUnderscore+ReferenceData.IDString);
				// The tag is removed only when it ends the text, and at most one tag is removed
				// because this branch returns before the second check.
				if(intPos !=-1 && intPos==workText.Length-3)
				{
					workString=rawText.Substring(0,intPos);
					return workString;
				}
				//remove any trailing _T tag
				intPos=workText.LastIndexOf(ReferenceData.SoloUnderscore+ReferenceData.TString);
				if(intPos !=-1 && intPos==workText.Length-2)
				{
					workString=rawText.Substring(0,intPos);
					return workString;
				}
				return workString;
			}
			catch(Exception objException)
			{
				ExceptionLogger.PublishCATException(objException);
				throw objException;
			}
		}
		/// <summary>
		/// Converts the entire string with the first character being Capitalized and the rest being in lowercase.
		/// </summary>

		public static string ProperCase(string rawText)
		{
			// Empty input throws here, because Substring(0,1) needs at least one character.
			string outString=rawText.Substring(0,1).ToUpper();
			rawText=rawText.Substring(1).ToLower();
			string prevCharStr="";
			int intStop=rawText.Length;
			for (int intStep=0;intStep<intStop;intStep++) 
			{
				if(intStep > 0)
				{
					prevCharStr=rawText.Substring(intStep-1,1);
				}
				// After a space, dot, dash or underscore the next letter is upper-cased and the
				// rest stay lower case, so "hello world-x" becomes "Hello World-X".
				if(prevCharStr.Equals(ReferenceData.SpaceString)
					|| prevCharStr.Equals(ReferenceData.DotString)
					|| prevCharStr.Equals(ReferenceData.DashString)
					|| prevCharStr.Equals(ReferenceData.SoloUnderscore))
				{
					outString=outString+rawText.Substring(intStep,1).ToUpper();
				}
				else
				{
					outString=outString+rawText.Substring(intStep,1);
				}			
			}
			return outString;
		}

		/// <summary>
		/// Converts the passed in value to support being used in a SQL database.
		/// Single qoutes are converted to doubles single quotes.
		/// </summary>
		public static string EncodeSql(string StringValue)
		{
			return StringValue.Replace("'","''");
		}
		/// <summary>
		/// Escapes the passed in string so it can be used in a .cs C# file.
		/// </summary>
		public static string EscapeForCS(string rawText)
		{
			string outString=rawText;
			// Backslashes are doubled before quotes are escaped; reversing the order would double
			// the backslashes that the quote escaping adds.
			outString=outString.Replace("\\","\\\\");
			outString=outString.Replace("\"","\\\"");
			return outString;
		}
		/// <summary>
		/// Escapes the passed in string so it can be used in a .vb VB.NET file.
		/// </summary>
		public static string EscapeForVB(string rawText)
		{
			string outString=rawText;
			// VB marks a literal quote by doubling it, not with a backslash.
			outString=outString.Replace("\"","\"\"");
			return outString;
		}
		/// <summary>
		/// Escapes the passed in string so it can be stored in a XML file.
		/// </summary>
		public static string EscapedForXML(string rawText)
		{
			string outString=rawText.Replace("&","&amp;");
			outString=outString.Replace("<","&lt;");
			outString=outString.Replace(">","&gt;");
			outString=outString.Replace("\"","&quot;");
			return outString;
		}

		/// <summary>
		/// Accepts a string and removes all invalid programming characters from the name.
		/// </summary>
		public static string SafeName(string rawText)
		{
			//Remove all space characters in the string.
			string rawString=rawText.Replace(ReferenceData.SpaceString,"");
			char[] validChars=rawString.ToCharArray();
			string outString="";
			for (int intStep=0;intStep<rawString.Length;intStep++) 
			{
				bool isValidChar=false;
				if (validChars[intStep] >= 'A' && validChars[intStep] <= 'Z')
				{
					isValidChar=true;
				}
				if (validChars[intStep] >= 'a' && validChars[intStep] <= 'z')
				{
					isValidChar=true;
				}
				if (validChars[intStep] >= '0' && validChars[intStep] <= '9')
				{
					isValidChar=true;
				}
				if (isValidChar)
				{
					outString=outString+validChars[intStep];
				}
				else
				{
					outString=outString+ReferenceData.SoloUnderscore;
				}
			}
			//if the first character is a number then add _ as the first character
			//to produce working code
			if(outString.Length > 0)
			{
				validChars=outString.ToCharArray();
				if (validChars[0] >= '0' && validChars[0] <= '9')
				{
					outString=ReferenceData.SoloUnderscore+outString;
				}
			}
			else
			{
				// Input with nothing left after spaces are removed becomes a single underscore,
				// and then gets the prefix below.
				outString=ReferenceData.SoloUnderscore;
			}
			//if the first character of the name is _ then add CAT to make it safe for
			//compilation
			if(outString.Substring(0,1)==ReferenceData.SoloUnderscore)
			{
				outString=ReferenceData.InitialCAString+outString;
			}

			return outString;
		}
		/// <summary>
		/// Accepts a rawText and formats the name such that the very first letter is lower case and the 
		/// last character of a fully capitalized name is in lower case.
		/// </summary>
		public static string CamelCaseName(string rawText)
		{
			string outString=PascalCaseName(rawText);
			string camelCase="";
			if(outString.Length==1)
			{
				camelCase=outString.ToLower();
			}
			else if(outString.Length>1)
			{
				camelCase=outString.Substring(0,1).ToLower()+outString.Substring(1);
			}

			return camelCase;
		}
		/// <summary>
		/// Accepts a rawText and formats the name such that the very first letter is capitalized and the 
		/// last character of a fully capitalized name is in lower case.
		/// </summary>
		public static string PascalCaseName(string rawText)
		{
			string outString=SafeName(rawText);
			if(outString.Length==1)
			{
				outString=outString.ToUpper();
			}
			else if(outString.Length>1)
			{
				outString=outString.Substring(0,1).ToUpper()+outString.Substring(1);
			}
			if(outString.Length>2)
			{
				//for a name that is fully capitalized, make the last character lower case. eg. TAUX becomes TAUx.
				if(outString.ToUpper()==outString)
				{
					outString=outString.Substring(0,1)+outString.Substring(1).ToLower();
				}
				else
				{
					// In a mixed-case name only the last character is lowered, so "OrderID"
					// becomes "OrderId".
					outString=outString.Substring(0,outString.Length-1)+outString.Substring(outString.Length-1,1).ToLower();
				}
			}
			return outString;
		}
		/// <summary>
		/// This function parses an int from a string, returning the 
		/// default value of 0 if the InputValue cannot be converted.
		/// </summary>
		public static int ParseInteger(string InputValue)
		{
			return ParseInteger(InputValue, 0);
		}
		/// <summary>
		/// This function parses an int from a string, returning the 
		/// passed in DefaultValue if the InputValue cannot be converted.
		/// </summary>
		public static int ParseInteger(string InputValue, int DefaultValue)
		{
			int parsedInt=DefaultValue;
			try
			{	
				// Any exception, including one for null, overflow or bad format, returns
				// DefaultValue.
				parsedInt = int.Parse(InputValue);
			}
			catch
			{
				parsedInt=DefaultValue;
			}
			return parsedInt;
		}
		/// <summary>
		/// This function parses a bool from a string, returning the 
		/// default value of false if the InputValue cannot be converted.
		/// </summary>
		public static bool ParseBoolean(string InputValue)
		{
			return ParseBoolean(InputValue, false);
		}
		/// <summary>
		/// This function parses a bool from a string, returning the 
		/// passed in DefaultValue if the InputValue cannot be converted.
		/// </summary>
		public static bool ParseBoolean(string InputValue, bool DefaultValue)
		{
			bool parsedBool=DefaultValue;
			try
			{	
				parsedBool = bool.Parse(InputValue);
			}
			catch
			{
				parsedBool=DefaultValue;
			}
			return parsedBool;
		}
		/// <summary>
		/// Convert a string to an enumerated value of the specified type
		/// If the enumerated value does not exist, an exception is thrown
		/// </summary>
		public static object StringToEnum(System.Type t, string Value)
		{
			try
			{
                // Field names are matched by exact, case-sensitive comparison, and GetValue(null)
                // reads the static enum member.
                foreach( System.Reflection.FieldInfo f in t.GetFields())
                    if(f.Name==Value)
						return f.GetValue(null);
				System.Exception ex=new System.Exception(
					String.Format(string.Empty,Value,t.ToString()));
				ExceptionLogger.PublishCATException(ex);
				throw ex;
			}
			catch(Exception exp)
			{
				ExceptionLogger.PublishCATException(exp);
				throw exp;
			}

		}

	}
}
