/*
 * Tests for the string-formatting and control-filling helpers that need no database. The
 * constructor pins the thread culture to the invariant culture. xUnit builds a new instance for
 * every test, so each test sees the same number and date formats whatever the machine's culture
 * is.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.Threading;
using System.Web.UI.WebControls;
using Cyralor.Framework.Web;
using Xunit;

namespace Cyralor.Framework.Tests
{
	public class StringHandlingTests
	{
		public StringHandlingTests()
		{
			Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
		}

		[Fact]
		public void Url_and_page_name_helpers()
		{
			Assert.Equal("list.aspx?a=1&b=2", StringHandling.FormatStringForQueryString("list.aspx?a=1", "b=2"));
			Assert.Equal("list.aspx?b=2", StringHandling.FormatStringForQueryString("list.aspx", "b=2"));
			Assert.Equal("Orders", StringHandling.GetPageName("/app/sub/Orders.aspx"));
			Assert.Equal("OrdersList.aspx", StringHandling.CreateFileName(StringHandling.CreateScreenNameFromTableName("dbo.Orders", "List")));
			Assert.Equal("a%20b%27c", StringHandling.UrlPathEncode("a b'c"));
		}

		[Fact]
		public void FormatAsPercent_rounds_the_percentage_not_the_fraction()
		{
			// 0.12567 as a percentage is 12.567, which rounds to 12.57. Rounding the fraction to 2
			// places first would give 0.13 and "13.00%".
			Assert.Equal("12.57%", StringHandling.FormatAsPercent(0.12567, 2));
		}

		[Fact]
		public void FormatString_applies_the_named_number_formats()
		{
			// The leading letter of each format name selects the standard .NET numeric format: F,
			// N or X.
			Assert.Equal("2.50", StringHandling.FormatString("F Fixed-point Format", "2.5"));
			Assert.Equal("12,345,678.90", StringHandling.FormatString("N Number Format", "12345678.9"));
			Assert.Equal("ff", StringHandling.FormatString("X Hexadecimal Format", "255"));
			Assert.Equal("unchanged", StringHandling.FormatString("Unknown", "unchanged"));
		}

		[Fact]
		public void FormatString_for_dates_uses_the_given_date_format_for_d_and_blanks_MinValue()
		{
			DateTime date = new DateTime(2024, 3, 5);
			// "Medium Date" gives dd-MMM-yyyy and ignores the date format passed in, while "d"
			// uses it.
			Assert.Equal("05-Mar-2024", StringHandling.FormatString("Medium Date", date, "dd/MM/yyyy"));
			Assert.Equal("2024.03.05", StringHandling.FormatString("d Short Date", date, "yyyy.MM.dd"));
			// DateTime.MinValue is treated as no date and formats as an empty string.
			Assert.Equal("", StringHandling.FormatString("d", DateTime.MinValue, "yyyy.MM.dd"));
		}

		[Fact]
		public void DisplayDateTime_uses_dashes_when_colons_are_not_allowed()
		{
			// The day is not zero-padded, but the time parts are. Colons become dashes when they
			// are not allowed.
			Assert.Equal("5-March-2024 04-07-09", StringHandling.DisplayDateTime(new DateTime(2024, 3, 5, 4, 7, 9), false));
		}

		[Fact]
		public void StringToColor_reads_hex_and_rejects_short_text()
		{
			Assert.Equal(Color.FromArgb(0x1A, 0x2B, 0x3C), StringHandling.StringToColor("#1A2B3C"));
			// "12345" is too short for a colour and throws.
			Assert.Throws<Exception>(() => StringHandling.StringToColor("12345"));
		}

		[Fact]
		public void Xml_list_items_fill_a_drop_down_and_select_the_value()
		{
			DropDownList list = new DropDownList();
			UISupport.PopulateComboBox(ref list, "<ListItem><Value>1</Value><Display>One</Display></ListItem><ListItem><Value>2</Value><Display>Two</Display></ListItem>", "2");
			Assert.Equal(2, list.Items.Count);
			Assert.Equal("One", list.Items[0].Text);
			Assert.Equal("2", list.SelectedValue);
		}

		[Fact]
		public void Label_text_helpers_truncate_and_break_long_words()
		{
			Label label = new Label();
			UISupport.TruncateLabel(label, "abcdef", 3);
			Assert.Equal("abc ...", label.Text);
			Assert.Equal("abcdef", label.ToolTip);
			Assert.Equal("a<br />b", UISupport.FormatMultilineLabel("a\r\nb"));
			// A 51-character word is broken after 50 characters with a CRLF.
			Assert.Equal(new string('x', 50) + "\r\n" + "x", UISupport.BreakLongWords(new string('x', 51)));
		}
	}
}
