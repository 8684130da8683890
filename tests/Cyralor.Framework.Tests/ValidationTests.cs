/*
 * Tests of Validation's checks, which append a message to a shared ArrayList when a value fails
 * and leave the list unchanged when it passes. They also cover the rendering of that list into a
 * Label, the date, pattern and range predicates, and the marking of one page validator as failed.
 * The constructor fixes the invariant culture, so month-first dates and numbers parse the same way
 * on any machine.
 */
using System;
using System.Collections;
using System.Globalization;
using System.Threading;
using System.Web.UI;
using System.Web.UI.WebControls;
using Xunit;

namespace Cyralor.Framework.Tests
{
	public class ValidationTests
	{
		public ValidationTests()
		{
			Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
		}

		[Fact]
		public void ObjectTypeCheck_collects_a_message_only_for_a_value_of_the_wrong_type()
		{
			ArrayList errors = new ArrayList();
			Validation.ObjectTypeCheck("abc", "Int32", "Age must be a number", errors);
			Validation.ObjectTypeCheck("12", "Int32", "not expected", errors);
			// Empty text passes the type check; only the null check reports a missing value.
			Validation.ObjectTypeCheck("", "Int32", "not expected", errors);
			Validation.ObjectNullCheck(null, "Name is required", errors);
			// The messages keep the order in which the failing checks were called.
			Assert.Equal(new object[] { "Age must be a number", "Name is required" }, errors.ToArray());

			Label label = new Label();
			Validation.DisplayErrors(errors, ref label);
			// Every message is followed by "<br>", the last one included.
			Assert.Equal("Age must be a number<br>Name is required<br>", label.Text);
		}

		[Fact]
		public void ObjectBooleanTypeCheck_accepts_the_given_values_and_true_false()
		{
			ArrayList errors = new ArrayList();
			Validation.ObjectBooleanTypeCheck("Y", "Y", "N", "bad", errors);
			// "false" passes although it is neither of the given values, because true and false
			// are accepted as well.
			Validation.ObjectBooleanTypeCheck("false", "Y", "N", "bad", errors);
			Assert.Empty(errors);
			Validation.ObjectBooleanTypeCheck("maybe", "Y", "N", "bad", errors);
			Assert.Single(errors);
		}

		[Fact]
		public void IsDate_accepts_the_short_forms_of_the_format()
		{
			Assert.True(Validation.IsDate("5/3/07", "dd/MM/yyyy"));
			Assert.False(Validation.IsDate("31/02/2007", "dd/MM/yyyy"));
		}

		[Fact]
		public void RegexValidation_needs_exactly_one_match()
		{
			// The pattern's ^ and $ can match only if the surrounding blanks are removed before
			// matching.
			Assert.True(Validation.RegexValidation(" 12345 ", @"^\d{5}$"));
			// "ab" matches twice in "ab ab", and two matches fail.
			Assert.False(Validation.RegexValidation("ab ab", "ab"));
		}

		[Fact]
		public void RangeValidation_accepts_only_values_within_the_given_bounds()
		{
			// The values are compared as numbers; compared as text, "9" would sort after "10".
			Assert.True(Validation.RangeValidation("9", "1", "10"));
			Assert.False(Validation.RangeValidation("11", "1", "10"));
			Assert.False(Validation.RangeValidation(0, "1", "10"));
			// An empty upper bound leaves no limit above.
			Assert.True(Validation.RangeValidation("500", "1", ""));
			// The dates are read month first: under the invariant culture, 12/31/2007 can only
			// mean December 31.
			Assert.True(Validation.RangeValidation("03/05/2007", "01/01/2007", "12/31/2007"));
			Assert.False(Validation.RangeValidation("03/05/2008", "01/01/2007", "12/31/2007"));
		}

		[Fact]
		public void InvalidateControl_marks_the_validator_of_that_control()
		{
			// Calling the empty Init runs WebHost's static constructor, which sets up the ASP.NET
			// host before a Page is built.
			WebHost.Init();
			Page page = new Page();
			RequiredFieldValidator other = new RequiredFieldValidator();
			other.ControlToValidate = "txtOther";
			RequiredFieldValidator mine = new RequiredFieldValidator();
			mine.ControlToValidate = "txtName";
			mine.Enabled = false;
			page.Validators.Add(other);
			page.Validators.Add(mine);
			TextBox box = new TextBox();
			box.ID = "txtName";

			// Only the validator whose ControlToValidate equals the box's ID is changed, and it is
			// also enabled.
			Validation.InvalidateControl(page, box, "Name is taken");

			Assert.False(mine.IsValid);
			Assert.True(mine.Enabled);
			Assert.Equal("Name is taken", mine.ErrorMessage);
			Assert.True(other.IsValid);
		}
	}
}
