/*
 * Converts values to text for SQL statements, URLs, HTML, display formats and colours, and parses
 * some of those text forms back. All members are static helpers with no shared fields. Several
 * overloads parse their input and then call a core overload; for example, the string date
 * converters call the DateTime versions, and FormatString hands off to FormatAsCurrency and
 * FormatAsPercent. SeperateListItems splits list XML, calling GetXMLElement for each item and
 * building CATListItem objects. The request and URL helpers use HttpContext.Current and
 * HttpUtility, so they need a web request.
 */
namespace Cyralor.Framework
{
    using System;
    using System.Web;
    using System.Text;
    using System.Security;
    using System.Security.Cryptography;
    using System.Globalization;

    public class StringHandling
    {
        #region Constructors
        public StringHandling()
        {
        }
        #endregion
		#region Common Public Methods
		/// <summary>
		/// A negative MaxLength turns truncation off. Otherwise the text is cut to that length; for
		/// example, "abcdef" with 3 gives "abc", and shorter text is returned as it is.
		/// </summary>
		public static string TruncateColumnValue(string InputValue, int MaxLength)
		{
			string ReturnString = InputValue;
			if (MaxLength > -1)
			{
				if (InputValue.Length > MaxLength)
				{
					ReturnString = InputValue.Substring(0, MaxLength);
				}
			}
			return ReturnString;
		}
        /// <summary>
        /// Round-trips through a long, so the object's text is parsed by TypeConversion.ParseLong.
        /// For example, "41" becomes "42".
        /// </summary>
        public static string Increment(object ObjectValue) 
        {
            string StringValue = ObjectValue.ToString();
            long   ReturnValue = TypeConversion.ParseLong(StringValue);

            ReturnValue++;

            return ReturnValue.ToString();
        }
        
        public static string Decrement(object ObjectValue) 
        {
            string StringValue = ObjectValue.ToString();
            long   ReturnValue = TypeConversion.ParseLong(StringValue);

            ReturnValue--;

            return ReturnValue.ToString();
        }
        
        /// <summary>
        /// EncodeSql replaces a single quote with two, so that data 
        /// containing single quotes can to be encoded correctly before
        /// inserting into a table.
        /// </summary>
        public static string EncodeSql(object ObjectValue)
        {
            string StringValue = ObjectValue.ToString();
            // Doubling each apostrophe turns O'Brien into O''Brien, which is how SQL string
            // literals write an embedded quote.
            return StringValue.Replace("'","''");
        }

        public static string EncodeSql(string StringValue)
        {
            return StringValue.Replace("'","''");
        }

        public static string EncodeSql(DateTime DateValue)
        {
            // Gives a two-digit day, the full month name in the current culture, and a four-digit
            // year, joined by hyphens.
            return DateValue.ToString("dd-MMMM-yyyy");
        }

        /// <summary>
        /// Only the text "true", in any letter case, gives "1". Every other value, including "yes"
        /// or "1", gives "0".
        /// </summary>
        public static string EncodeSqlBoolean(object ObjectValue)
        {
            string StringValue = ObjectValue.ToString();
            if (StringValue.ToUpper() == "TRUE")
            {
                return "1";
            }
            else
            {
                return "0";
            }
        }

        public static string MakeSqlServerDate(DateTime DateToConvert)
        {
            return DateToConvert.ToString("yyyyMMdd HH:mm:ss");
        }

        public static string MakeSqlServerDate(DateTime? DateToConvert)
        {
            if (DateToConvert != null)
            {
                return (DateToConvert.Value.ToString("yyyyMMdd HH:mm:ss"));
            }
            else
            {
                // The word null is returned unquoted, so callers can insert it directly where a
                // SQL NULL is meant.
                return "null";
            }
        }

        public static string MakeSqlServerDate(String DateToConvert)
        {
            // First tries day/month/year with slashes and the current culture. An exact parse
            // gives midnight, so the time part becomes 00:00:00.
            try
            {
                return MakeSqlServerDate(DateTime.ParseExact(DateToConvert, "dd/MM/yyyy", null));
            }
            catch
            {
                // On any failure of the exact parse, falls back to the culture's general parsing,
                // which throws if that fails too.
                return MakeSqlServerDate(DateTime.Parse(DateToConvert));
            }
        }

        /// <summary>
        /// Uses the same two-step parse as MakeSqlServerDate, but the result has only the yyyyMMdd
        /// date part.
        /// </summary>
        public static string MakeSqlServerDateOnly(String DateToConvert)
        {
            try
            {
                return MakeSqlServerDateOnly(DateTime.ParseExact(DateToConvert, "dd/MM/yyyy", null));
            }
            catch
            {
                return MakeSqlServerDateOnly(DateTime.Parse(DateToConvert));
            }
        }

        public static string MakeSqlServerDateOnly(DateTime DateToConvert)
        {
            return (DateToConvert.ToString("yyyyMMdd"));
        }

        public static string MakeSqlServerDateOnly(DateTime? DateToConvert)
        {
            if (DateToConvert != null)
            {
                return (DateToConvert.Value.ToString("yyyyMMdd"));
            }
            else
            {
                return "null";
            }
        }

        public static string FormatTextToHtml(string TextString)
        {
            // Only line feeds are replaced. Carriage returns stay in the output, so CRLF text
            // becomes a carriage return followed by <br>.
            return TextString.Replace("\n", "<br>");
        }
        public static string FormatStringForQueryString(string QueryString, string TextString)
        {
            string ReturnString = "";
            // "page.aspx" with "a=1" gives "page.aspx?a=1", while "page.aspx?x=2" gives
            // "page.aspx?x=2&a=1".
            if (QueryString.IndexOf("?") == -1)
            {
                ReturnString = QueryString + "?" + TextString;
            }
            else
            {
                ReturnString = QueryString + "&" + TextString;
            }
            return ReturnString;
        }
        public static string CreateScreenNameFromTableName(string TableName, string ScreenType)
        {
            string ReturnString = "";
            // The check is case-insensitive. For example, "dbo.Orders" with "Edit" gives
            // "OrdersEdit", because the first four characters are removed.
            if (TableName.ToUpper().IndexOf("DBO.") == -1)
            {
                ReturnString = TableName + ScreenType;
            }
            else
            {
                ReturnString = TableName.Substring(4) + ScreenType;
            }
            return ReturnString;
        }
        public static string CreateFileName(string TextString)
        {
            string ReturnString = TextString;
            // Any occurrence of "aspx", in any case, stops the extension being added. "Orders"
            // becomes "Orders.aspx" and "Orders.aspx" is left as it is.
            if (TextString.ToUpper().IndexOf("ASPX") == -1)
            {
                ReturnString += ".aspx";
            }
            return ReturnString;
        }
        public static string GetPageName(string strPath)
        {
            string ReturnString = "";
            // Split always returns at least one element, so the last segment exists even when the
            // path has no slash. "/app/Orders.aspx" gives "Orders".
            string[] oSplit = strPath.Split("/".ToCharArray());
            if (oSplit.Length > 0)
            {
                ReturnString = oSplit.GetValue(oSplit.Length - 1).ToString();
                if (ReturnString.IndexOf(".") > -1)
                {
                    // Cuts at the first dot, so "Report.v2.aspx" gives "Report".
                    ReturnString = ReturnString.Substring(0, ReturnString.IndexOf("."));
                }
            }
            return ReturnString;
        }
        public static string GetItemFromRequest(string ItemName)
        {
            string ReturnString = "";
            // The HttpRequest indexer looks through the query string, form, cookies and server
            // variables. Missing and empty items both come back as "".
            if (HttpContext.Current.Request[ItemName] != null &&
                HttpContext.Current.Request[ItemName] != "")
            {
                ReturnString = HttpContext.Current.Request[ItemName];
            }
            return ReturnString;
        }
        /// <summary>
        /// Expects repeated &lt;ListItem&gt; blocks, each holding &lt;Value&gt; and &lt;Display&gt;
        /// elements. The result is an ArrayList of CATListItem, which is empty when no complete
        /// block is found.
        /// </summary>
        public static System.Collections.ArrayList SeperateListItems(string XMLListItems)
        {
            System.Collections.ArrayList ReturnItems = new System.Collections.ArrayList();
            string item = "";
            int iStart = XMLListItems.IndexOf("<ListItem>");
            int iEnd = XMLListItems.IndexOf("</ListItem>");
            while (iStart > -1 && iEnd > -1)
            {
                // Ten is the length of "<ListItem>". For
                // "<ListItem><Value>1</Value><Display>One</Display></ListItem>", this takes the
                // inner text and gives an item with Value "1" and Text "One".
                item = XMLListItems.Substring(iStart + 10, iEnd - iStart - 10);
                string value = GetXMLElement(item, "Value");
                string text = GetXMLElement(item, "Display");
                CATListItem catlistitem = new CATListItem(text, value); 
                ReturnItems.Add(catlistitem);
                // Eleven is the length of "</ListItem>". Dropping everything up to and including
                // the end tag makes the next IndexOf calls find the following block.
                XMLListItems = XMLListItems.Substring(iEnd+11, XMLListItems.Length - (iEnd+11));
                iStart = XMLListItems.IndexOf("<ListItem>");
                iEnd = XMLListItems.IndexOf("</ListItem>");
            }
            return ReturnItems;
        }

        /// <summary>
        /// Reads the text between the first opening and first closing tag of the element, or
        /// returns "" when either tag is absent.
        /// </summary>
        public static string GetXMLElement(string XMLData, string Element)
        {
            try
            {
                int iStart = XMLData.IndexOf("<" + Element + ">");
                if (iStart == -1)
                {
                    return "";
                }
                int iEnd = XMLData.IndexOf("</" + Element + ">");
                if (iEnd == -1)
                {
                    return "";
                }
                try
                {
                    // Element.Length plus 2 is the length of the opening tag. For
                    // "<Value>1</Value>", iStart is 0 and iEnd is 8, so Substring(7, 1) gives "1".
                    return XMLData.Substring(iStart + Element.Length + 2, (iEnd - iStart) - (Element.Length + 2));
                }
                catch (Exception ex)
                {
                    // Any exception is rethrown as a new Exception that carries only the same
                    // message.
                    throw new Exception(ex.Message);
                }
            }
            catch (Exception exc)
            {
                throw new Exception(exc.Message);
            }
        }

        public static string FormatAsPercent(double PercentValue, int NumberOfDecimals)
        {
            return (FormatAsPercentValue(PercentValue, NumberOfDecimals) + "%");
        }

        public static string FormatAsPercent(string PercentValue, int NumberOfDecimals)
        {
            // Text that cannot be converted stays at 0, so "abc" gives "0%".
            double PercentAmount = 0;
            try
            {
                PercentAmount = Convert.ToDouble(PercentValue);
            }
            catch
            { 
            }
            return FormatAsPercent(PercentAmount, NumberOfDecimals);
        }

        public static string FormatAsPercentValue(double PercentValue, int NumberOfDecimals)
        {
            // A fraction is scaled to a percentage before rounding. For example, 0.1234 with one
            // decimal gives 12.3.
            double dblPercent = Math.Round(PercentValue * 100, NumberOfDecimals);
            return dblPercent.ToString();
        }

        #region Section for Masks
        /// <summary>
        /// Formats a double so that it displays the correct number of decimal places for currency.
        /// </summary>
        public static string FormatAsCurrency(double CurrencyValue)
        {
            // The currency symbol, separators and decimal places come from the current culture.
            return (String.Format("{0:c}", CurrencyValue));
        }

        /// <summary>
        /// Formats a double so that it displays the correct number of decimal places for currency.
        /// </summary>
        public static string FormatAsCurrency(string CurrencyValue)
        {
            // Unparsable text is formatted as zero currency rather than raising an error.
            double CurrencyAmount = 0;
            try
            {
                CurrencyAmount = Convert.ToDouble(CurrencyValue);
            }
            catch
            {
            }
            return FormatAsCurrency(CurrencyAmount);
        }
        /// <summary>
        /// FormatString uses Standard NumberFormats defined in the Framework
        /// </summary>
        public static string FormatString(string InputFormatString, string ValueString)
        {
            string ReturnString = ValueString;
            // The cases match whole labels such as "C Currency Format". Any other label returns
            // ValueString unchanged.
            switch (InputFormatString)
            {
                case "C Currency Format":
                    ReturnString = FormatAsCurrency(ValueString);
                    break;

                case "D Decimal Format":
                    decimal DecimalValue = 0;
                    try
                    {
                        DecimalValue = Decimal.Parse(ValueString);
                    }
                    catch
                    { 
                    }
                    ReturnString = String.Format("{0:d}", DecimalValue.ToString());
                    break;

                case "E Scientific Format":
                    // Unparsable text gives zero. Otherwise "1234" becomes "1.234000e+003": six
                    // decimals and a three-digit exponent.
                    double ScientificValue = 0;
                    try
                    {
                        ScientificValue = Convert.ToDouble(ValueString);
                    }
                    catch
                    {
                    }
                    ReturnString = String.Format("{0:e}", ScientificValue);
                    break;

                case "F Fixed-point Format":
                    // Uses the culture's default number of decimals, so "3.14159" usually becomes
                    // "3.14".
                    double FixedPointValue = 0;
                    try
                    {
                        FixedPointValue = Convert.ToDouble(ValueString);
                    }
                    catch
                    {
                    }
                    ReturnString = String.Format("{0:f}", FixedPointValue);
                    break;

                case "G General Format":
                    try
                    {
                        ReturnString = String.Format("{0:g}", ValueString);
                    }
                    catch
                    { 
                    }
                    break;

                case "N Number Format":
                    // Adds the culture's group separators, so "1234567" becomes "1,234,567.00"
                    // under an English culture.
                    double NumberValue = 0;
                    try
                    {
                        NumberValue = double.Parse(ValueString);
                    }
                    catch
                    {
                    }
                    ReturnString = String.Format("{0:n}", NumberValue);
                    break;

                case "P Percent":
                    // Treats the input as a fraction: "0.5" gives "50%" and "0.12345" gives
                    // "12.35%".
                    ReturnString = FormatAsPercent(ValueString, 2);
                    break;

                case "R Roundtrip Format":
                    try
                    {
                        ReturnString = String.Format("{0:r}", ValueString);
                    }
                    catch
                    { 
                    }
                    break;

                case "X Hexadecimal Format":
                    // The input is read as a decimal integer and written in lowercase hexadecimal,
                    // so "255" gives "ff".
                    int HexadecimalValue = 0;
                    try
                    {
                        HexadecimalValue = int.Parse(ValueString);
                    }
                    catch
                    {
                    }
                    ReturnString = String.Format("{0:x}", HexadecimalValue);
                    break;
            }
            return ReturnString;
        }
        #region Dates
        /// <summary>
        /// A label such as "d Short date" is reduced to its leading "d" and then used as a DateTime
        /// format string. A label exactly two characters long is used unchanged.
        /// </summary>
        public static string FormatString(string InputFormatString, DateTime DateValue)
        {
            // Strip off any text following the space, as formats can be 
            // defined with display values. Unsure whether these displays are
            // used in .NET, but avoid the problem just in case . . .
            if (InputFormatString.Length > 2)
            {
                if (InputFormatString.Substring(1, 1) == " ")
                {
                    InputFormatString = InputFormatString.Substring(0, 1);
                }
            }
            return DateValue.ToString(InputFormatString);
        }

        public static string FormatString(string InputFormatString, DateTime DateValue, string DateFormat)
        {
            // Corrected so that an empty date doesnt display anything
            if (DateValue == DateTime.MinValue)
            {
                return "";
            }

            // Checked before the label is shortened, because otherwise "Medium Date" would reduce
            // to the "M" month-day pattern.
            if (InputFormatString == "Medium Date")
            {
                return DateValue.ToString("dd-MMM-yyyy");
            }

            if (InputFormatString.Length > 2)
            {
                if (InputFormatString.Substring(1, 1) == " ")
                {
                    InputFormatString = InputFormatString.Substring(0, 1);
                }
            }

            // A short-date label is replaced by the caller's DateFormat, so every short date
            // follows the format chosen in the system instead of the culture's default.
            if (InputFormatString == "d")
            {
                //use the system specified date format (as selected by the user)
                return DateValue.ToString(DateFormat);
            }
            else
            {
                return DateValue.ToString(InputFormatString);
            }
        }

        public static string FormatString(string InputFormatString, DateTime? DateValue, string DateFormat)
        {
            // A null date gives "" before the non-nullable overload is called, which matches how
            // MinValue is handled there.
            if (DateValue == null)
            {
                return "";
            }
            else
            {
                return FormatString(InputFormatString, DateValue.Value, DateFormat);
            }
        }

        #endregion
        #endregion
        #endregion
        #region Password Handling
        /// <summary>
        /// Despite the name, this computes a one-way hash. The UTF-16 bytes of the text are hashed
        /// with MD5, and the 16-byte result is written as uppercase hex pairs joined by hyphens, 47
        /// characters in all.
        /// </summary>
        public static string EncryptPassword(string cleanString)
        {
            //Hash the value in array unicodeBytes to MD5
            byte[] unicodeBytes = new UnicodeEncoding().GetBytes(cleanString);
            byte[] encryptedBytes = ((HashAlgorithm)CryptoConfig.CreateFromName("MD5")).ComputeHash(unicodeBytes);
            //return the hashed value as a hexadecimal string.
            return BitConverter.ToString(encryptedBytes);
        }

        public static string RandomPassword(int PasswordLength)
        {
            try
            {
                // The 58 characters leave out l, I, 0 and 1.
                String _allowedChars = "abcdefghijkmnopqrstuvwxyzABCDEFGHJKLMNOPQRSTUVWXYZ23456789";
                // A length of zero gives an empty string. A negative length fails when the array
                // is created.
                Byte[] randomBytes = new Byte[PasswordLength];
                RNGCryptoServiceProvider rng = new RNGCryptoServiceProvider();
                rng.GetBytes(randomBytes);
                char[] chars = new char[PasswordLength];
                int allowedCharCount = _allowedChars.Length;
                for (int i = 0; i < PasswordLength; i++) 
                {
                    // Each random byte, from 0 to 255, is reduced modulo 58 to pick a character.
                    // For example, byte 200 gives index 26, which is 'B'.
                    chars[i] = _allowedChars[(int)randomBytes[i] % allowedCharCount];
                }
                return new string(chars);
            }
            catch (Exception theException)
            {
                throw theException;
            }
        }
        #endregion
        #region Encode and decode URL
        public static string DecodeURL(string strURL)
        {
            return HttpUtility.UrlDecode(strURL);
        }

        public static string EncodeUrl(string StringValue)
        {
            string ReturnString=HttpUtility.UrlEncode(StringValue);
            // UrlEncode leaves apostrophes as they are, so they are encoded here. Spaces still
            // come out as "+".
            return ReturnString.Replace("'", "%27");
        }

        public static string UrlPathEncode(string StringValue)
        {
            string ReturnString = HttpUtility.UrlEncode(StringValue);
            ReturnString = ReturnString.Replace("'", "%27");
            // A plus sign in the input has already been encoded as %2B by UrlEncode, so only
            // encoded spaces become %20.
            ReturnString = ReturnString.Replace("+","%20");
            return ReturnString;
        }
        #endregion
        #region Colour Handling
        public static System.Drawing.Color StringToColor(string paramValue)
        {
            // A seven-character value must start with '#', which is removed. Six characters are
            // used directly. With eight or more characters only the first six are read.
            if (paramValue.Length == 7)
            {
                if (paramValue.Substring(0, 1) == "#")
                {
                    paramValue = paramValue.Remove(0, 1);
                }
                else
                {
                    throw new Exception("StringToColor: Invalid parameter string passed.");
                }
            }
            else if (paramValue.Length < 6)
            {
                throw new Exception("StringToColor: Invalid parameter string passed.");
            }

            // Read off the three hexadecimal values from the parameter string 
            int red = int.Parse(paramValue.Substring(0, 2), System.Globalization.NumberStyles.AllowHexSpecifier);
            int green = int.Parse(paramValue.Substring(2, 2), System.Globalization.NumberStyles.AllowHexSpecifier);
            int blue = int.Parse(paramValue.Substring(4, 2), System.Globalization.NumberStyles.AllowHexSpecifier);
            return System.Drawing.Color.FromArgb(red, green, blue);
        } 
        #endregion

		#region Datetime formatting

		/// <summary>
		/// A true pIllegalChars separates the time parts with colons. False uses hyphens, as in
		/// "09-05-30", so the result can appear where a colon is not allowed.
		/// </summary>
		public static string DisplayDateTime(DateTime pdtmFieldValue, bool pIllegalChars)
		{
			string strDateTime;
			string strTimePart;
			string strDelimitChar;
        
			//--------------------------------------------------------------
			// Set the value to show all characters or only displayable chars.
			//--------------------------------------------------------------
			if (pIllegalChars){
				strDelimitChar = ":";
			}
			else{
				strDelimitChar = "-";
			}

			// Get Date
			strDateTime=StringHandling.DisplayDateAsString(pdtmFieldValue) + " ";

			// Get Hour
			strTimePart = pdtmFieldValue.Hour.ToString();
			// Pads to two digits by hand: hour 9 becomes "09", while 10 and above are added as
			// they are.
			if (Int32.Parse(strTimePart) < 10)
            {
				strDateTime = strDateTime + "0";
			}
			strDateTime = strDateTime + strTimePart + strDelimitChar;

			// Get Minute
			strTimePart = pdtmFieldValue.Minute.ToString();
			if (Int32.Parse(strTimePart) < 10)
            {    
				strDateTime = strDateTime + "0";
			}
			strDateTime = strDateTime + strTimePart + strDelimitChar;

			// Get Second
			strTimePart = pdtmFieldValue.Second.ToString();
			if (Int32.Parse(strTimePart) < 10)
            {
				strDateTime = strDateTime + "0";
			}
			strDateTime = strDateTime + strTimePart;
			return strDateTime;
		}

		public static string DisplayDateAsString(DateTime pdtmDate)
		{
			// The day is not padded and the month comes from MonthName, so the seventh of March
			// reads "7-March-" followed by the year.
			return pdtmDate.Day.ToString() + "-" + MonthName(pdtmDate.Month) + "-" + pdtmDate.Year.ToString();
		}

		public static string MonthName(int theMonth)
		{
			string strMonth = "";
			if (theMonth > 0 && theMonth < 13)
			{
				// A newly constructed DateTimeFormatInfo uses the invariant culture, so month
				// names are always English, unlike the culture-dependent "MMMM" in EncodeSql.
				System.Globalization.DateTimeFormatInfo dfi = new System.Globalization.DateTimeFormatInfo();
				// Months 1 to 12 map to indexes 0 to 11. Any month outside that range gives "".
				strMonth = dfi.MonthNames[theMonth - 1];
			}
			return strMonth;
		}

		#endregion
	}
}
