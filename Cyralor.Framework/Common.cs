/*
 * Defines three small enums and a helper that turns a month number into its name.
 */
using System.Data.SqlClient; 

namespace Cyralor.Framework
{
	public class Enums{
		public enum ConnectionType{
			OLEDB,
			SQLCLIENT
		}
			
		public enum AddUpdateMode{
			AddMode,
			UpdateMode
		}

		public enum GridStyle{
			Images,
			TextLinks
		}
	}

	public class Common
	{
		public static string MonthName(int theMonth){
			// Return the name of the month as a string
			string ret = "";
			if ((theMonth > 0) && (theMonth < 13)){
				System.Globalization.DateTimeFormatInfo formatInfo = new System.Globalization.DateTimeFormatInfo();
				// MonthNames is zero-based, so 3 reads index 2, March; any number outside 1 to 12
				// returns the empty string.
				ret = formatInfo.MonthNames[theMonth-1];
			}
			return ret;
		}
	}
}
