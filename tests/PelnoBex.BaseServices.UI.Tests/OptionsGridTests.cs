using System.Data;
using System.Windows.Forms;
using System.Xml;
using PelnoBex.BaseServices.Orchestration;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.UserControls;
using PelnoBex.BaseServices.WizardForm;
using PelnoBex.BaseServices.Wrappers;
using Xunit;

namespace PelnoBex.BaseServices.UI.Tests
{
	/// <summary>
	/// The options grid (CATDataGrid) built by its handler from its XML node and loaded on page
	/// entry, as a wizard page does.
	/// </summary>
	public class OptionsGridTests
	{
		/// <summary>
		/// An orchestrator whose schema is one table.
		/// </summary>
		private class OneTableOrchestrator : BaseOrchestrator
		{
			public override ADOTableWrapper[] CopyADOTables()
			{
				return new ADOTableWrapper[] { new ADOTableWrapper("dbo", "Orders", "Shop", false, false, false, false, false, false, false) };
			}
		}

		/// <summary>
		/// Saves the given tables as the table settings, then builds the grid with one check-box
		/// column on a shown form and enters its page.
		/// </summary>
		private static CATDataGrid ShowGrid(Form host, BaseWizard wizard, params string[] savedTables)
		{
			ParamCache.GlobalWizardParams.Init();
			DataSet settings = new DataSet();
			DataTable saved = settings.Tables.Add("Table");
			saved.Columns.Add("ConnectionName");
			saved.Columns.Add("Schema");
			saved.Columns.Add("TableName");
			foreach (string table in savedTables)
			{
				saved.Rows.Add("Shop", "dbo", table);
			}
			ParamCache.GlobalWizardParams.AddCustomParam("TableSettings", settings);
			XmlDocument doc = new XmlDocument();
			doc.LoadXml("<Control><NAME>dgOptions</NAME><SizeX>400</SizeX><SizeY>200</SizeY><Columns><Column><NAME>Generate</NAME>"
				+ "<Tag>Generate</Tag><HeaderText>Generate</HeaderText><ColumnType>System.Boolean</ColumnType>"
				+ "<DefaultValue>True</DefaultValue><SizeX>80</SizeX></Column></Columns></Control>");
			CATDataGrid grid = new CATDataGridControlHandler(wizard, doc.DocumentElement, "WizardTest").CreateControl();
			host.Controls.Add(grid);
			host.Show();
			grid.WizardPageEnter();
			return grid;
		}

		[Fact]
		public void CheckBoxColumnGetsItsMasterCheckBoxesAndDefault()
		{
			BaseWizard wizard = new BaseWizard(null, new OneTableOrchestrator(), "WizardTest");
			using (Form host = new Form())
			{
				CATDataGrid grid = ShowGrid(host, wizard, "Orders");

				// The table has no "Generate" property, so its cell takes the column's default.
				Assert.True((bool)grid[0, 3]);
				// Under the grid: the column's own master check box and the "All" one, both ticked.
				Assert.Equal(3, grid.Controls.Count);
				CheckBox column = (CheckBox)grid.Controls[1], all = (CheckBox)grid.Controls[2];
				Assert.Equal("Generate", column.Tag);
				Assert.Equal("", all.Tag);
				Assert.True(column.Checked && all.Checked);
			}
			wizard.Dispose();
		}

		[Fact]
		public void ASavedTableMissingFromTheSchemaDoesNotBlockTheTemplateCheck()
		{
			BaseWizard wizard = new BaseWizard(null, new OneTableOrchestrator(), "WizardTest");
			using (Form host = new Form())
			{
				CATDataGrid grid = ShowGrid(host, wizard, "Gone", "Orders");

				// "Gone" is not in the schema, so its cell is empty; the ticked "Orders" still counts.
				Assert.True(grid.CheckTemplatesAreSelected());
			}
			wizard.Dispose();
		}
	}
}
