/*
 * Static conversion helpers that turn loosely typed input, such as request strings or objects read
 * from data rows, into typed values, SQL literal text or command parameter values. The private
 * constructor prevents instances. The Parse and ConvertTo methods swallow parse and cast failures
 * and fall back to a default: 0, false, DateTime.MinValue, or null for the nullable variants, so
 * callers can tell a missing value from zero. The SqlConvert methods return "NULL" for null or
 * empty input and hand quoting of text and dates to StringHandling. Numeric and date parsing
 * follows the current culture.
 */
using System;

using Microsoft.Practices.EnterpriseLibrary.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Data.SqlClient;


namespace Cyralor.Framework
{
	public class TypeConversion
	{
		#region Constructor(s)
		private TypeConversion()
		{
		}
		#endregion

		#region Public Functions
		#region Conversions of string values
		/// <summary>
		/// Uses 0 as the fallback, so a failed parse and the text "0" give the same result.
		/// </summary>
		public static int ParseInteger(string InputValue)
		{
			return TypeConversion.ParseInteger(InputValue, 0);
		}
		/// <summary>
		/// Returns DefaultValue whenever int.Parse throws, that is for null, empty text, non-digits
		/// or out-of-range values. For example, "42" gives 42, while "4.2" and "3000000000" both
		/// give DefaultValue.
		/// </summary>
		public static int ParseInteger(string InputValue, int DefaultValue)
		{
			int Result = DefaultValue;
			try
			{
				Result = int.Parse(InputValue);
			}
			catch
			{
				Result = DefaultValue;
			}
			return Result;
		}

		public static long ParseLong(string InputValue)
		{
			return TypeConversion.ParseLong(InputValue, 0);
		}
		/// <summary>
		/// Follows the same rules as ParseInteger but with the long range, so "3000000000" parses
		/// here.
		/// </summary>
		public static long ParseLong(string InputValue, long DefaultValue)
		{
			long Result = DefaultValue;
			try
			{
				Result = long.Parse(InputValue);
			}
			catch
			{
				Result = DefaultValue;
			}
			return Result;
		}
		public static double ParseDouble(string InputValue)
		{
			return TypeConversion.ParseDouble(InputValue, 0);
		}
		/// <summary>
		/// The decimal separator accepted depends on the current thread culture, and any failure
		/// returns DefaultValue.
		/// </summary>
		public static double ParseDouble(string InputValue, double DefaultValue)
		{
			double Result = DefaultValue;
			try
			{
				Result = double.Parse(InputValue);
			}
			catch
			{
				Result = DefaultValue;
			}
			return Result;
		}
		public static bool ParseBoolean(string InputValue)
		{

			return TypeConversion.ParseBoolean(InputValue, false);
		}
		/// <summary>
		/// bool.Parse accepts only "true" or "false" in any case, with surrounding spaces allowed.
		/// Input such as "1", "yes" or null returns DefaultValue.
		/// </summary>
		public static bool ParseBoolean(string InputValue, bool DefaultValue)
		{
			bool Result = DefaultValue;
			try
			{
				Result = bool.Parse(InputValue);
			}
			catch
			{
				Result = DefaultValue;
			}
			return Result;
		}
		/// <summary>
		/// Any non-zero integer gives true, so -1 and 2 both give true.
		/// </summary>
		public static bool ParseBoolean(int InputValue)
		{
			bool Result = false;
			if (InputValue != 0)
			{
				Result = true;
			}

			return Result;
		}
		/// <summary>
		/// Returns the value's ToString text without quotes, for direct use in SQL, or "NULL" for
		/// null or empty text. For example, 5 gives "5".
		/// </summary>
		public static string SqlConvertNumeric(object InputValue)
		{
			string Result = "";
			if (InputValue == null || InputValue.ToString() == "")
			{
				Result = "NULL";
			}
			else
			{
				Result = InputValue.ToString();
			}
			return Result;
		}
		/// <summary>
		/// "true", "1" or "y" in any case select TrueValue. Anything else, including null, "yes" or
		/// "0", selects FalseValue.
		/// </summary>
		public static string SqlConvertBoolean(object InputValue, string TrueValue, string FalseValue)
		{
			string Result = FalseValue;
			if (InputValue == null)
			{
				Result = FalseValue;
			}
			else
			{
				string s = InputValue.ToString().ToUpper();
				if (s == "TRUE" || s == "1" || s == "Y")
				{
					Result = TrueValue;
				}
			}
			return Result;
		}
		/// <summary>
		/// Wraps the StringHandling.EncodeSql result in single quotes. Only null or empty input
		/// becomes "NULL"; a string of spaces is quoted.
		/// </summary>
		public static string SqlConvertString(object InputValue)
		{
			string Result = "";
			if (InputValue == null || InputValue.ToString() == "")
			{
				Result = "NULL";
			}
			else
			{
				Result = "'" + StringHandling.EncodeSql(InputValue.ToString()) + "'";
			}
			return Result;
		}
		/// <summary>
		/// Adds SQL Server's N prefix, which marks the literal as Unicode text.
		/// </summary>
		public static string SqlConvertUnicodeString(object InputValue)
		{
			string Result = "";
			if (InputValue == null || InputValue.ToString() == "")
			{
				Result = "NULL";
			}
			else
			{
				Result = "N'" + StringHandling.EncodeSql(InputValue.ToString()) + "'";
			}
			return Result;
		}
		public static string SqlConvertDate(object InputValue)
		{
			string Result = "";
			if (InputValue == null || InputValue.ToString() == "")
			{
				Result = "NULL";
			}
			else
			{
				Result = "'" + StringHandling.MakeSqlServerDate(InputValue.ToString()) + "'";
			}
			return Result;
		}
		/// <summary>
		/// DateTime.MinValue is treated as "no date" and becomes "NULL", which matches the value
		/// ConvertToDateTime returns on failure.
		/// </summary>
		public static string SqlConvertDate(DateTime InputValue)
		{
			string Result = "";
			if (InputValue == DateTime.MinValue)
			{
				Result = "NULL";
			}
			else
			{
				Result = "'" + StringHandling.MakeSqlServerDate(InputValue) + "'";
			}
			return Result;
		}
		/// <summary>
		/// Both null and DateTime.MinValue become "NULL". Any other value is passed, still
		/// nullable, to MakeSqlServerDate and then quoted.
		/// </summary>
		public static string SqlConvertDate(DateTime? InputValue)
		{
			string Result = "";
			if (!InputValue.HasValue)
			{
				Result = "NULL";
			}
			else
			{
				if (InputValue.Value == DateTime.MinValue)
				{
					Result = "NULL";
				}
				else{
					Result = "'" + StringHandling.MakeSqlServerDate(InputValue) + "'";
				}
			}
			return Result;
		}
		#endregion
		#region Conversions of Column values
		/// <summary>
		/// Converts a value from a column for use in an SQL parameter, if the value is NULL or empty,
		/// then we pass through a DBNull.Value
		/// </summary>
		/// <param name="InputValue"></param>
		/// <returns></returns>
		public static object ParameterColumn(object InputValue)
		{
			object Result = null;
			// Null, DBNull and the empty string all become DBNull.Value. Whitespace-only strings,
			// zero and every other value pass through unchanged.
			if (InputValue == null || (InputValue is System.DBNull && InputValue == System.DBNull.Value) || (InputValue is string && InputValue.ToString() == ""))
			{
				Result = System.DBNull.Value;
			}
			else
			{
				Result = InputValue;
			}
			return Result;
		}
		/// <summary>
		/// The input is upper-cased before comparing, so TrueValue only matches when written in
		/// upper case: "Y" matches input "y", but a TrueValue of "y" matches nothing. "TRUE", and
		/// any text that parses to a non-zero int, also give true. So "-1" is true, while "0" and
		/// "2.5" are false unless they equal TrueValue.
		/// </summary>
		public static bool ConvertToBoolean(object InputValue, string TrueValue)
		{
			bool Result = false;
			if (InputValue == null)
			{
				Result = false;
			}
			else
			{
				string s = InputValue.ToString().ToUpper();

				int Number = ParseInteger(s);
				if (s == "TRUE")
				{
					Result = true;
				}
				if (s == TrueValue)
				{
					Result = true;
				}
				if (Number != 0)
				{
					Result = true;
				}
			}
			return Result;
		}
		/// <summary>
		/// Returns TrueValue for "TRUE" in any case, or for text that parses to an int equal to
		/// TrueValue; otherwise it returns FalseValue. With TrueValue 1 and FalseValue 0, "1" and
		/// "true" give 1, while "2" and null give 0. Unparseable text counts as 0, so with
		/// TrueValue 0 it returns TrueValue.
		/// </summary>
		public static int ConvertBooleanToInt(object InputValue, int TrueValue, int FalseValue)
		{
			int Result = FalseValue;
			if (InputValue == null)
			{
				Result = FalseValue;
			}
			else
			{
				string s = InputValue.ToString().ToUpper();

				int Number = ParseInteger(s);
				if (s == "TRUE")
				{
					Result = TrueValue;
				}
				if (Number == TrueValue)
				{
					Result = TrueValue;
				}
			}
			return Result;
		}
		/// <summary>
		/// Only a boxed Guid is returned as is. Null, empty text, or anything else, including a
		/// GUID held as a string, yields a newly generated Guid, so two calls on the same input
		/// give different results.
		/// </summary>
		public static Guid ConvertToGuid(object DataRowValue)
		{
			Guid DefaultResult = Guid.NewGuid();
			if (DataRowValue == null || DataRowValue.ToString() == "")
			{
				return DefaultResult;
			}
			try
			{
				return (Guid)DataRowValue;
			}
			catch { }
			return DefaultResult;
		}
		/// <summary>
		/// Uses the same cast rules as ConvertToGuid but returns null instead of a new Guid.
		/// </summary>
		public static Guid? ConvertToNullableGuid(object DataRowValue)
		{
			Guid? DefaultResult = new Guid?();
			if (DataRowValue == null || DataRowValue.ToString() == "")
			{
				return DefaultResult;
			}
			try
			{
				return new Guid?((Guid)DataRowValue);
			}
			catch { }
			return DefaultResult;
		}
		/// <summary>
		/// A boxed bool is returned directly. Otherwise, "TRUE" in any case gives true. Then, if
		/// Validation.IsNumeric accepts the text, the ConvertToDouble value decides: 0 is false and
		/// anything else is true, so a boxed int 1 becomes true.
		/// </summary>
		public static bool ConvertToBoolean(object DataRowValue)
		{
			bool DefaultResult = false;
			if (DataRowValue == null || DataRowValue.ToString() == "")
			{
				return DefaultResult;
			}
			try
			{
				return (bool)DataRowValue;
			}
			catch
			{
				if (DataRowValue.ToString().ToUpper() == "TRUE")
				{
					DefaultResult = true;
				}
				if (Validation.IsNumeric(DataRowValue.ToString()) == true)
				{
					double n = ConvertToDouble(DataRowValue);
					if (n == 0.0)
					{
						DefaultResult = false;
					}
					else
					{
						DefaultResult = true;
					}
				}

			}
			return DefaultResult;
		}
		/// <summary>
		/// Also recognises "FALSE", and returns null rather than false for null, empty or
		/// unrecognised text.
		/// </summary>
		public static bool? ConvertToNullableBoolean(object DataRowValue)
		{
			bool? DefaultResult = new bool?();
			if (DataRowValue == null || DataRowValue.ToString() == "")
			{
				return DefaultResult;
			}
			try
			{
				return new bool?((bool)DataRowValue);
			}
			catch {
				if (DataRowValue.ToString().ToUpper() == "TRUE")
				{
					DefaultResult = true;
				}
				if (DataRowValue.ToString().ToUpper() == "FALSE")
				{
					DefaultResult = false;
				}

				if (Validation.IsNumeric(DataRowValue.ToString()) == true)
				{
					double n = ConvertToDouble(DataRowValue);
					if (n == 0.0)
					{
						DefaultResult = false;
					}
					else
					{
						DefaultResult = true;
					}
				}

			}
			return DefaultResult;
		}
		/// <summary>
		/// Parses the value's text, so a boxed long 5 or the string "5" gives 5. "5.5", null
		/// (ToString throws) and DBNull (empty text) give 0.
		/// </summary>
		public static int ConvertToInt(object DataRowValue)
		{
			int DefaultResult = 0;
			try
			{
				return int.Parse(DataRowValue.ToString());

			}
			catch { }
			return DefaultResult;
		}
		/// <summary>
		/// Parses the same way as ConvertToInt, but null replaces 0 on failure, so "0" stays
		/// distinguishable from a failure.
		/// </summary>
		public static int? ConvertToNullableInt(object DataRowValue)
		{
			int? DefaultResult = new int?();
			try
			{
				return new int?(int.Parse(DataRowValue.ToString()));

			}
			catch { }
			return DefaultResult;
		}
		public static long ConvertToLong(object DataRowValue)
		{
			long DefaultResult = 0;
			try
			{
				return long.Parse(DataRowValue.ToString());

			}
			catch { }
			return DefaultResult;
		}
		public static long? ConvertToNullableLong(object DataRowValue)
		{
			long? DefaultResult = new long?();
			try
			{
				return new long?(long.Parse(DataRowValue.ToString()));

			}
			catch { }
			return DefaultResult;
		}
		/// <summary>
		/// Values outside -32768..32767, such as "40000", fail to parse and give 0.
		/// </summary>
		public static short ConvertToShort(object DataRowValue)
		{
			short DefaultResult = 0;
			try
			{
				return short.Parse(DataRowValue.ToString());

			}
			catch { }
			return DefaultResult;
		}
		public static short? ConvertToNullableShort(object DataRowValue)
		{
			short? DefaultResult = new short?();
			try
			{
				return new short?(short.Parse(DataRowValue.ToString()));

			}
			catch { }
			return DefaultResult;
		}
		public static float ConvertToFloat(object DataRowValue)
		{
			float DefaultResult = 0;
			try
			{
				return float.Parse(DataRowValue.ToString());

			}
			catch { }
			return DefaultResult;
		}
		public static float? ConvertToNullableFloat(object DataRowValue)
		{
			float? DefaultResult = new float?();
			try
			{
				return new float?(float.Parse(DataRowValue.ToString()));

			}
			catch { }
			return DefaultResult;
		}
		/// <summary>
		/// Parsing depends on the culture, as in ParseDouble. ConvertToBoolean uses this method to
		/// turn numeric text into a number.
		/// </summary>
		public static double ConvertToDouble(object DataRowValue)
		{
			double DefaultResult = 0;
			try
			{
				return double.Parse(DataRowValue.ToString());

			}
			catch { }
			return DefaultResult;
		}
		public static double? ConvertToNullableDouble(object DataRowValue)
		{
			double? DefaultResult = new double?();
			try
			{
				return new double?(double.Parse(DataRowValue.ToString()));

			}
			catch { }
			return DefaultResult;
		}
		/// <summary>
		/// Only a real boxed DateTime is returned. A date held as a string, null or DBNull gives
		/// DateTime.MinValue.
		/// </summary>
		public static DateTime ConvertToDateTime(object DataRowValue)
		{
			DateTime DefaultResult = DateTime.MinValue;
			try
			{
				return (DateTime)DataRowValue;

			}
			catch { }
			return DefaultResult;
		}
		/// <summary>
		/// Returns the first of four patterns that parses: the given format, then day and month
		/// unpadded, then unpadded with a two-digit year, then padded with a two-digit year. For
		/// "dd/MM/yyyy" the later three are "d/M/yyyy", "d/M/yy" and "dd/MM/yy". DateFormat must
		/// not be null, because the patterns are built before any try block.
		/// </summary>
		public static DateTime ConvertToDateTime(string DataRowValue, string DateFormat)
		{
			DateTime DefaultResult = DateTime.MinValue;
			string UnPad = DateFormat.Replace("dd", "d").Replace("MM", "M");
			string UnPadYear = UnPad.Replace("yyyy", "yy");
			string ShortYear = DateFormat.Replace("yyyy", "yy");
			try
			{
				DefaultResult = DateTime.ParseExact(DataRowValue, DateFormat, null);
				return DefaultResult;

			}
			catch { }
			try
			{
				DefaultResult = DateTime.ParseExact(DataRowValue, UnPad, null);
				return DefaultResult;

			}
			catch { }
			try
			{
				DefaultResult = DateTime.ParseExact(DataRowValue, UnPadYear, null);
				return DefaultResult;

			}
			catch { }
			try
			{
				DefaultResult = DateTime.ParseExact(DataRowValue, ShortYear, null);
				return DefaultResult;

			}
			catch { }
			return DefaultResult;
		}
		public static DateTime? ConvertToNullableDateTime(object DataRowValue)
		{
			DateTime? DefaultResult = new DateTime?();
			try
			{
				return new DateTime?((DateTime)DataRowValue);

			}
			catch { }
			return DefaultResult;
		}
		/// <summary>
		/// Tries the same four patterns in the same order, but returns null instead of
		/// DateTime.MinValue when none match.
		/// </summary>
		public static DateTime? ConvertToNullableDateTime(string DataRowValue, string DateFormat)
		{
			DateTime? DefaultResult = new DateTime?();
			string UnPad = DateFormat.Replace("dd", "d").Replace("MM", "M");
			string UnPadYear = UnPad.Replace("yyyy", "yy");
			string ShortYear = DateFormat.Replace("yyyy", "yy");
			try
			{
				return new DateTime?(DateTime.ParseExact(DataRowValue, DateFormat, null));

			}
			catch { }
			try
			{
				return new DateTime?(DateTime.ParseExact(DataRowValue, UnPad, null));

			}
			catch { }
			try
			{
				return new DateTime?(DateTime.ParseExact(DataRowValue, UnPadYear, null));

			}
			catch { }
			try
			{
				return new DateTime?(DateTime.ParseExact(DataRowValue, ShortYear, null));

			}
			catch { }
			return DefaultResult;
		}
		/// <summary>
		/// First tries an unboxing cast, which succeeds only for a boxed decimal, then parses the
		/// text. So a boxed int 5 still gives 5, while "abc" or null give 0.
		/// </summary>
		public static decimal ConvertToDecimal(object DataRowValue)
		{
			decimal DefaultResult = 0;
			try
			{
				return (decimal)DataRowValue;

			}
			catch
			{
				try
				{
					return decimal.Parse(DataRowValue.ToString());
				}
				catch { }
			}
			return DefaultResult;
		}
		public static decimal? ConvertToNullableDecimal(object DataRowValue)
		{
			decimal? DefaultResult = new decimal?();
			try
			{
				return new decimal?((decimal)DataRowValue);

			}
			catch
			{
				try
				{
					return new decimal?(decimal.Parse(DataRowValue.ToString()));
				}
				catch { }
			}
			return DefaultResult;
		}
		/// <summary>
		/// Only a boxed byte converts. A boxed int 5 fails the unboxing cast and gives 0, as does
		/// null.
		/// </summary>
		public static Byte ConvertToByte(object DataRowValue)
		{
			byte DefaultResult = 0;
			try
			{
				return (byte)DataRowValue;

			}
			catch { }
			return DefaultResult;
		}
		public static Byte? ConvertToNullableByte(object DataRowValue)
		{
			byte? DefaultResult = new byte?();
			try
			{
				return new byte?((byte)DataRowValue);

			}
			catch { }
			return DefaultResult;
		}
		/// <summary>
		/// Null gives an empty string, and DBNull also gives one through its ToString.
		/// </summary>
		public static string ConvertToString(object DataRowValue)
		{
			string DefaultResult = "";
			if (DataRowValue != null)
			{
				DefaultResult = DataRowValue.ToString();
			}
			return DefaultResult;

		}

		#endregion
		#endregion
	}
}
