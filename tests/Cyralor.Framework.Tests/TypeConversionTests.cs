/*
 * Tests pin down TypeConversion's parsing of text into numbers, dates and booleans, and its
 * writing of values as SQL literals. TypeConversionTests runs under the invariant culture, which
 * its constructor sets before each test, so number and date text does not depend on the machine's
 * culture. SqlLiteralDatabaseTests then sends literals built the same way to a database and checks
 * that they come back as written.
 */
using System;
using System.Globalization;
using System.Threading;
using Xunit;

namespace Cyralor.Framework.Tests
{
	public class TypeConversionTests
	{
		public TypeConversionTests()
		{
			Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
		}

		[Fact]
		public void ParseInteger_returns_the_default_when_the_text_does_not_fit()
		{
			Assert.Equal(42, TypeConversion.ParseInteger("42", 7));
			// 3000000000 is above Int32's maximum of 2147483647, so the text does not fit and the
			// default 7 is returned.
			Assert.Equal(7, TypeConversion.ParseInteger("3000000000", 7));
		}

		[Fact]
		public void ConvertToDateTime_falls_back_to_unpadded_day_month_and_short_year()
		{
			// The day comes first, as in the format: 5 is the day and 3 the month, and the
			// two-digit 07 becomes 2007.
			Assert.Equal(new DateTime(2007, 3, 5), TypeConversion.ConvertToDateTime("5/3/07", "dd/MM/yyyy"));
			// February has no 31st, so the text fails every form and DateTime.MinValue marks the
			// failure.
			Assert.Equal(DateTime.MinValue, TypeConversion.ConvertToDateTime("31/02/2007", "dd/MM/yyyy"));
		}

		[Fact]
		public void ConvertToBoolean_reads_numeric_text_as_non_zero()
		{
			// "0.0" is numeric and equals zero, so it is false; "2" is non-zero, so it is true.
			Assert.False(TypeConversion.ConvertToBoolean("0.0"));
			Assert.True(TypeConversion.ConvertToBoolean("2"));
			Assert.Null(TypeConversion.ConvertToNullableBoolean("maybe"));
		}

		[Fact]
		public void ConvertBooleanToInt_gives_false_for_a_number_other_than_true()
		{
			Assert.Equal(0, TypeConversion.ConvertBooleanToInt("5", 1, 0));
			Assert.Equal(1, TypeConversion.ConvertBooleanToInt("true", 1, 0));
		}

		[Fact]
		public void ParameterColumn_sends_empty_text_as_DBNull_and_keeps_blanks()
		{
			// Assert.Same checks for the DBNull.Value instance itself; a single blank is not
			// treated as empty.
			Assert.Same(DBNull.Value, TypeConversion.ParameterColumn(""));
			Assert.Equal(" ", TypeConversion.ParameterColumn(" "));
		}

		[Fact]
		public void SqlConvertString_quotes_and_escapes_and_writes_empty_as_NULL()
		{
			// The apostrophe is doubled inside the quotes, and the Unicode form adds the N prefix.
			Assert.Equal("'O''Neil'", TypeConversion.SqlConvertString("O'Neil"));
			Assert.Equal("N'O''Neil'", TypeConversion.SqlConvertUnicodeString("O'Neil"));
			// NULL is written without quotes, so the column receives a null rather than empty
			// text.
			Assert.Equal("NULL", TypeConversion.SqlConvertString(""));
		}

		[Fact]
		public void SqlConvertDate_writes_sql_server_date_text_and_MinValue_as_NULL()
		{
			Assert.Equal("'20240305 14:07:09'", TypeConversion.SqlConvertDate(new DateTime(2024, 3, 5, 14, 7, 9)));
			Assert.Equal("NULL", TypeConversion.SqlConvertDate(DateTime.MinValue));
			// Text is read as dd/MM/yyyy first.
			Assert.Equal("'20240305 00:00:00'", TypeConversion.SqlConvertDate((object)"05/03/2024"));
		}

		[Fact]
		public void SqlConvertBoolean_accepts_TRUE_1_and_Y()
		{
			// Lower-case "y" is accepted, but "yes" is not among the accepted texts and gives the
			// false text.
			Assert.Equal("1", TypeConversion.SqlConvertBoolean("y", "1", "0"));
			Assert.Equal("0", TypeConversion.SqlConvertBoolean("yes", "1", "0"));
		}
	}

	[Collection("pg")]
	public class SqlLiteralDatabaseTests : PgTest
	{
		[Fact]
		public void Sql_literals_are_read_back_unchanged_by_the_database()
		{
			Microsoft.Practices.EnterpriseLibrary.Data.Database db = Microsoft.Practices.EnterpriseLibrary.Data.DatabaseFactory.CreateDatabase(PgDatabase.ConnectionName);
			DateTime due = new DateTime(2024, 3, 5, 14, 7, 9);
			// The statement is built by joining literals, so it relies on SqlConvertString
			// doubling the apostrophe in "it's" and on the database reading '20240305 14:07:09' as
			// a date and time.
			db.ExecuteNonQuery(System.Data.CommandType.Text, "INSERT INTO cyralor_tests.notes VALUES (1, " + TypeConversion.SqlConvertString("it's " + StringHandling.EncodeSql((object)"done")) + ", " + TypeConversion.SqlConvertDate(due) + ")");
			System.Data.DataRow row = db.ExecuteDataSet(System.Data.CommandType.Text, "SELECT body, due FROM cyralor_tests.notes WHERE id = 1").Tables[0].Rows[0];
			Assert.Equal("it's done", row["body"]);
			Assert.Equal(due, row["due"]);
		}
	}
}
