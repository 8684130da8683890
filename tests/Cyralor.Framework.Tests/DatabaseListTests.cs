/*
 * Integration tests for the database-backed web helpers. Each test runs against the tables that
 * the shared "pg" fixture creates once in the cyralor_tests schema. The expected values are worked
 * out from those seed rows. The CrossTabBuilder tests check the pivoting of rows into columns. The
 * UISupport and builder tests check how list and label controls are filled, selected and
 * truncated.
 */
using System;
using System.Collections;
using System.Data;
using System.Linq;
using System.Web.UI.WebControls;
using Cyralor.Framework.Web;
using Xunit;

namespace Cyralor.Framework.Tests
{
	/// <summary>
	/// The "pg" collection shares one PgDatabase fixture, so the schema is built once and these
	/// classes do not run in parallel with each other.
	/// </summary>
	[Collection("pg")]
	public class CrossTabBuilderTests : PgTest
	{
		/// <summary>
		/// Configures every setting Populate checks for. The double-quote delimiters wrap the
		/// schema, table and field names as PostgreSQL quoted identifiers.
		/// </summary>
		private static CrossTabBuilder NewBuilder(string table, string columnField, string valueField, string rowField)
		{
			CrossTabBuilder builder = new CrossTabBuilder();
			builder.ConnectionName = PgDatabase.ConnectionName;
			builder.DelimiterStartChar = "\"";
			builder.DelimiterEndChar = "\"";
			builder.SchemaName = PgDatabase.Schema;
			builder.TableName = table;
			builder.ColumnField = columnField;
			builder.ValueField = valueField;
			builder.RowField = rowField;
			return builder;
		}

		[Fact]
		public void Populate_loads_the_column_values_and_sums_each_row()
		{
			// Pivots sales: each distinct yr becomes a column, each region a row, and amount is
			// summed per cell.
			DataTable table = NewBuilder("sales", "yr", "amount", "region").Populate().Tables[0];

			Assert.Equal(new[] { "region", "2001", "2002" }, table.Columns.Cast<DataColumn>().Select(c => c.ColumnName).ToArray());
			// North 2001 is 10 + 5 = 15 and North 2002 is 7. The cells are long because
			// PostgreSQL's sum over an int column gives bigint.
			Assert.Equal(new object[] { "North", 15L, 7L }, table.Rows[0].ItemArray);
			// South has no 2001 sale, so that cell is DBNull by default.
			Assert.Equal(new object[] { "South", DBNull.Value, 3L }, table.Rows[1].ItemArray);
		}

		[Fact]
		public void Populate_returns_missing_cells_as_zero_when_asked()
		{
			CrossTabBuilder builder = NewBuilder("sales", "yr", "amount", "region");
			builder.ReturnNullsAsZero = true;
			// The same missing South/2001 cell comes back as 0L once ReturnNullsAsZero is set.
			Assert.Equal(0L, builder.Populate().Tables[0].Rows[1]["2001"]);
		}

		[Fact]
		public void Populate_keeps_a_column_value_with_a_dot_whole_as_its_column_name()
		{
			// The version values '1.5' and '2.0' contain dots, and must become whole column names
			// rather than being split.
			DataTable table = NewBuilder("installs", "version", "installs", "component").Populate().Tables[0];

			Assert.Equal(new[] { "component", "1.5", "2.0" }, table.Columns.Cast<DataColumn>().Select(c => c.ColumnName).ToArray());
			// Only the first row is checked: core is 4 under 1.5 and 6 under 2.0.
			Assert.Equal(new object[] { "core", 4L, 6L }, table.Rows[0].ItemArray);
		}

		[Fact]
		public void Populate_lists_every_missing_setting()
		{
			// An unconfigured builder throws a single exception whose message names each missing
			// setting, not just the first one found.
			Exception ex = Assert.Throws<Exception>(() => new CrossTabBuilder().Populate());
			Assert.Contains("ConnectionName not specified.", ex.Message);
			Assert.Contains("ValueField not specified.", ex.Message);
		}
	}

	[Collection("pg")]
	public class UISupportDatabaseTests : PgTest
	{
		/// <summary>
		/// Takes arguments in value, text pairs. ListItem's constructor wants the text first, hence
		/// the swapped indexes.
		/// </summary>
		private static ListItemCollection NewList(params string[] valueText)
		{
			ListItemCollection list = new ListItemCollection();
			for (int i = 0; i < valueText.Length; i += 2) list.Add(new ListItem(valueText[i + 1], valueText[i]));
			return list;
		}

		[Fact]
		public void PopulateDropDown_joins_the_display_fields_and_selects_the_item()
		{
			ListItemCollection list = new ListItemCollection();
			// The display fields are joined with a space. The blank item "(none)" goes first with
			// an empty value, and the row whose id is "2" is selected.
			UISupport.PopulateDropDown(PgDatabase.ConnectionName, list, "SELECT id, first_name, last_name FROM cyralor_tests.people WHERE dept = 'IT' ORDER BY id",
				"first_name,last_name", "id", "2", true, "(none)");

			Assert.Equal(new[] { "(none)", "Ann Lee", "Bob Ray" }, list.Cast<ListItem>().Select(i => i.Text).ToArray());
			Assert.Equal(new[] { "", "1", "2" }, list.Cast<ListItem>().Select(i => i.Value).ToArray());
			// Index 2 is Bob Ray, because the blank item shifts the rows by one.
			Assert.True(list[2].Selected);
		}

		[Fact]
		public void PopulateLabel_shows_the_selected_row_truncated()
		{
			Label label = new Label();
			// Looks up id 2 and cuts its text to 3 characters. "Bob Ray" becomes "Bob" followed by
			// " ...", and the full text is kept as the tooltip.
			UISupport.PopulateLabel(PgDatabase.ConnectionName, label, "cyralor_tests.people", "first_name,last_name", "id", "2", "", 3);

			Assert.Equal("Bob ...", label.Text);
			Assert.Equal("Bob Ray", label.ToolTip);
		}

		[Fact]
		public void PopulateLabel_stays_empty_when_no_row_has_the_selected_value()
		{
			Label label = new Label();
			// No person has id 99, so the label text stays empty rather than showing an error.
			UISupport.PopulateLabel(PgDatabase.ConnectionName, label, "cyralor_tests.people", "first_name,last_name", "id", "99", "", 20);

			Assert.Equal("", label.Text);
		}

		[Fact]
		public void PopulateItemsHierarchy_indents_each_level()
		{
			ListItemCollection list = new ListItemCollection();
			// The query is run once per level with @Parent bound to the parent's id, starting from
			// "0". COALESCE maps the NULL parents of roots to 0 so they match that first call.
			UISupport.PopulateItemsHierarchy(list, PgDatabase.ConnectionName,
				"SELECT id, name FROM cyralor_tests.categories WHERE COALESCE(parent_id, 0) = @Parent ORDER BY id", "@Parent",
				"name", "id", "0", 0, true, "(all)");

			// Children follow their parent depth first, indented by four underscores per level:
			// Grandchild is two levels down, so it gets eight.
			Assert.Equal(new[] { "(all)", "Root", "____Child", "________Grandchild", "Other" }, list.Cast<ListItem>().Select(i => i.Text).ToArray());
			// Index 3 is Grandchild (after the "(all)" item), and its value is its id 3.
			Assert.Equal("3", list[3].Value);
		}

		[Fact]
		public void SelectItems_selects_the_values_the_query_returns()
		{
			ListItemCollection list = NewList("", "(none)", "admin", "Admin", "user", "User", "guest", "Guest");
			list[0].Selected = true;
			// Person 1 has the roles admin and guest.
			UISupport.SelectItems(list, PgDatabase.ConnectionName, "SELECT role FROM cyralor_tests.person_roles WHERE person_id = 1", "role");

			// The pre-selected blank item is cleared, so only the returned values end up selected.
			Assert.Equal(new[] { "admin", "guest" }, list.Cast<ListItem>().Where(i => i.Selected).Select(i => i.Value).ToArray());
		}

		[Fact]
		public void SelectItems_selects_the_blank_item_when_the_query_returns_nothing()
		{
			ListItemCollection list = NewList("", "(none)", "admin", "Admin");
			// Person 2 has no roles, so the blank first item is the one selected.
			UISupport.SelectItems(list, PgDatabase.ConnectionName, "SELECT role FROM cyralor_tests.person_roles WHERE person_id = 2", "role");

			Assert.True(list[0].Selected);
		}

		[Fact]
		public void SelectItems_names_a_column_the_query_does_not_return()
		{
			// A column name that is not among the query's result columns makes SelectItems throw
			// an exception with this message.
			Exception ex = Assert.Throws<Exception>(() => UISupport.SelectItems(new ListItemCollection(), PgDatabase.ConnectionName,
				"SELECT role FROM cyralor_tests.person_roles", "missing"));
			Assert.Equal("The column 'missing' could not be accessed using CommandText", ex.Message);
		}

		[Fact]
		public void DropDownBuilder_builds_the_query_from_its_settings()
		{
			DropDownBuilder builder = new DropDownBuilder();
			builder.DropDownControl = new DropDownList();
			builder.ConnectionName = PgDatabase.ConnectionName;
			builder.DelimiterStartChar = "\"";
			builder.DelimiterEndChar = "\"";
			builder.SchemaName = PgDatabase.Schema;
			builder.TableName = "people";
			// The filter is passed through as raw SQL, so it carries its own identifier quotes.
			builder.Filter = "\"dept\" = 'IT'";
			builder.SortColumns.Add("last_name");
			builder.TextColumns.Add("first_name");
			builder.TextColumns.Add("last_name");
			builder.ValueColumn = "id";
			builder.HasBlankLine = true;
			builder.BlankLineText = "(choose)";
			builder.SelectedValue = "1";
			// With MaxLength 5, "Ann Lee" is cut to "Ann L" plus " ...". Sorting on last_name puts
			// Lee before Ray.
			builder.MaxLength = 5;

			builder.Populate();

			ListItemCollection items = builder.DropDownControl.Items;
			Assert.Equal(new[] { "(choose)", "Ann L ...", "Bob R ..." }, items.Cast<ListItem>().Select(i => i.Text).ToArray());
			Assert.Equal("1", builder.DropDownControl.SelectedValue);
		}

		[Fact]
		public void LabelBuilder_finds_the_item_by_a_quoted_value()
		{
			LabelBuilder builder = new LabelBuilder();
			builder.LabelControl = new Label();
			builder.ConnectionName = PgDatabase.ConnectionName;
			builder.DelimiterStartChar = "\"";
			builder.DelimiterEndChar = "\"";
			builder.SchemaName = PgDatabase.Schema;
			builder.TableName = "people";
			builder.TextColumns.Add("first_name");
			builder.TextColumns.Add("last_name");
			builder.ValueColumn = "last_name";
			// The selected value is written as a quoted literal. The apostrophe inside O'Neil must
			// not end that literal, or the row would not be found.
			builder.SelectedValueDelimiter = "'";
			builder.SelectedValue = "O'Neil";

			builder.Populate();

			Assert.Equal("Cara O'Neil", builder.LabelControl.Text);
		}
	}
}
