using PelnoBex.BaseServices.TextManipulation;
using Xunit;

namespace PelnoBex.BaseServices.Tests
{
	// The text helpers the generator and the templates use to turn database names into code names.
	public class TextHelperTests
	{
		[Fact]
		public void CamelCaseSplitSeparatesWordsAndAcronyms()
		{
			Assert.Equal("XML File Name", TextManipulator.CamelCaseSplit("XMLFileName"));
		}

		[Fact]
		public void SafeNameReplacesInvalidCharactersAndGuardsALeadingDigit()
		{
			Assert.Equal("CAT_1st_Name", TextManipulator.SafeName("1st-Name"));
		}

		[Fact]
		public void ProperCaseCapitalisesAfterSeparators()
		{
			Assert.Equal("Hello World-X", TextManipulator.ProperCase("hELLO woRLD-x"));
		}

		// An "&" was left as it was, so the text was not valid XML.
		[Fact]
		public void EscapedForXmlEscapesTheAmpersandFirst()
		{
			Assert.Equal("a &amp; b &lt;c&gt; &quot;d&quot;", TextManipulator.EscapedForXML("a & b <c> \"d\""));
		}

		// The _ID and _T suffixes were looked for 5 and 3 characters from the end.
		[Theory]
		[InlineData("Customer_ID", "Customer")]
		[InlineData("Order_t", "Order")]
		[InlineData("My_Identity", "My_Identity")]
		public void RemoveTrailingTagsDropsASuffixAtTheEnd(string raw, string expected)
		{
			Assert.Equal(expected, TextManipulator.RemoveTrailingTags(raw));
		}
	}
}
