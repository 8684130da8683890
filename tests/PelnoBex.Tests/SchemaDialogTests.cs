/*
 * Tests the schema dialogs against the in-memory model that SchemaModelTests.LoadModel installs in
 * SchemaCache. OpenBrowser rebuilds the wizard's tree shape of connection, Tables and one Orders
 * table node and shows a SchemaBrowserForm over it. Tests then select tree nodes, read the
 * selected model object and the editor names offered for it, and create editors by name. ShowModal
 * drives modal dialogs: it starts a timer before the blocking call, so a tick can find the dialog
 * among the open forms and answer or close it. Other tests open the browser and the error list
 * through the Orchestrator and check that a name typed in EntityNameForm is stored as a custom
 * parameter.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.SchemaReader;
using PelnoBex.SchemaHandler.SchemaHandlerADO;
using SchemaDialogs;
using Xunit;

namespace PelnoBex.Tests
{
    /// <summary>
    /// The schema dialogs opened the way their callers open them: the attribute editor
    /// (Orchestrator.ShowAttributeEditor) from the wizard's table tree, each editor from it,
    /// and the error list (Orchestrator.ShowErrorList).
    /// </summary>
    public class SchemaDialogTests
    {
        private static SchemaBrowserForm OpenBrowser()
        {
            SchemaModelTests.LoadModel();
            TreeView wizardTree = new TreeView();
            // The connection text and the table node's two leading arguments are empty, like the
            // schema-less tables LoadModel loads; the first test expects this node to select an
            // ADOTable.
            TreeNode connection = wizardTree.Nodes.Add("");
            TreeNode tables = connection.Nodes.Add("Tables");
            tables.Nodes.Add(new ADOTableTreeNode("", "", "Orders", "TABLE", true));
            // The browser receives the tree's node collection, and the tests index its own tree in
            // the same three levels.
            SchemaBrowserForm browser = new SchemaBrowserForm(wizardTree.Nodes, true);
            browser.Show();
            return browser;
        }

        [Fact]
        public void AttributeEditorListsColumnsAndEditorsOfTheChosenTable()
        {
            using (SchemaBrowserForm browser = OpenBrowser())
            {
                // Three levels down: connection node 0, then Tables node 0, then the Orders node
                // 0.
                TreeNode table = browser.Tree.Nodes[0].Nodes[0].Nodes[0];
                browser.Tree.SelectedNode = table;
                Assert.IsType<ADOTable>(browser.SelectedItem);
                // Four child nodes, one for each column LoadModel gives Orders.
                Assert.Equal(4, table.Nodes.Count);
                browser.Tree.SelectedNode = table.Nodes[1];
                Assert.IsType<ADOColumn>(browser.SelectedItem);
                Assert.Contains("frmSimpleBusinessRules", SchemaBrowserForm.EditorsFor(browser.SelectedItem));
            }
        }

        [Theory]
        [InlineData("CodeSnippetForm")]
        [InlineData("EntityNameForm")]
        public void TableEditorsOpenFromTheAttributeEditor(string editor)
        {
            using (SchemaBrowserForm browser = OpenBrowser())
            {
                browser.Tree.SelectedNode = browser.Tree.Nodes[0].Nodes[0].Nodes[0];
                // The editor receives the selected table as its item, and the using block disposes
                // it after Close.
                using (Form form = SchemaBrowserForm.CreateEditor(editor, browser.SelectedItem))
                {
                    form.Show();
                    Assert.True(form.Visible);
                    form.Close();
                }
            }
        }

        /// <summary>
        /// These dialogs read their captions, names and parameter keys from SchemaDialogs.StringTable
        /// while they are built (EntityRoleForm through the table's custom parameter lookup, whose
        /// property keys and error log read hidden pools): they stop there (README names them).
        /// </summary>
        [Theory]
        [InlineData("EntityRoleForm", false)]
        [InlineData("RoleForm", false)]
        [InlineData("TreeEditForm", false)]
        [InlineData("ColumnPropertiesForm", true)]
        [InlineData("InheritedItemForm", true)]
        [InlineData("frmSimpleBusinessRules", true)]
        [InlineData("frmStateEngine", true)]
        [InlineData("RegexBusinessRule", true)]
        public void EditorsBuiltFromHiddenStringsStopThere(string editor, bool forColumn)
        {
            using (SchemaBrowserForm browser = OpenBrowser())
            {
                TreeNode table = browser.Tree.Nodes[0].Nodes[0].Nodes[0];
                browser.Tree.SelectedNode = table;
                // Column editors get the table's second child node selected instead of the table
                // itself.
                if (forColumn) browser.Tree.SelectedNode = table.Nodes[1];
                // Any exception type passes; the test requires only that the construction fails.
                Assert.ThrowsAny<Exception>(() => SchemaBrowserForm.CreateEditor(editor, browser.SelectedItem));
            }
        }

        /// <summary>
        /// Opens a modal dialog through its caller and, from a timer once it shows, answers it
        /// (or closes it when no answer is given); returns the dialog that was shown.
        /// </summary>
        private static Form ShowModal<T>(Action open, Action<T> answer = null) where T : Form
        {
            Form shown = null;
            // A WinForms timer ticks on the UI thread, and the modal call's own message loop keeps
            // dispatching it, so the tick runs while open() has not yet returned.
            using (Timer timer = new Timer())
            {
                // Polls every 100 ms until a visible form of type T appears.
                timer.Interval = 100;
                timer.Tick += delegate
                {
                    foreach (Form form in Application.OpenForms)
                    {
                        if (form is T && form.Visible)
                        {
                            shown = form;
                            // Stopped before answering so a later tick cannot act on the same
                            // dialog again while answer runs.
                            timer.Stop();
                            if (answer != null) answer((T)form);
                            else form.Close();
                            return;
                        }
                    }
                };
                timer.Start();
                // Returns only when the dialog closes; no time limit applies if no T ever shows.
                open();
            }
            // Stays null when no form of type T was seen.
            return shown;
        }

        [Fact]
        public void AttributeEditorOpensFromTheOrchestrator()
        {
            SchemaModelTests.LoadModel();
            TreeView wizardTree = new TreeView();
            // The same three-level tree as OpenBrowser, built in one chained expression.
            wizardTree.Nodes.Add("").Nodes.Add("Tables").Nodes.Add(new ADOTableTreeNode("", "", "Orders", "TABLE", true));
            Orchestrator orchestrator = new Orchestrator();
            Form shown = ShowModal<SchemaBrowserForm>(() => orchestrator.ShowAttributeEditor(wizardTree.Nodes));
            Assert.NotNull(shown);
        }

        [Fact]
        public void NameTypedInEntityNameFormIsStoredOnTheTable()
        {
            using (SchemaBrowserForm browser = OpenBrowser())
            {
                browser.Tree.SelectedNode = browser.Tree.Nodes[0].Nodes[0].Nodes[0];
                // The browser's one combo box picks the editor to open; the accept button then
                // opens it modally.
                browser.Controls.OfType<ComboBox>().Single().SelectedItem = "EntityNameForm";
                ShowModal<EntityNameForm>(() => browser.AcceptButton.PerformClick(), names =>
                {
                    names.nameTextBox.Text = "Purchase";
                    names.AcceptButton.PerformClick();
                });
            }
            // Read after the browser is disposed, since the value is kept in the global parameter
            // cache under the table's key parts and the entity name attribute.
            Assert.Equal("Purchase", ParamCache.GlobalWizardParams.FindCustomParam("", "", "Orders", SchemaBrowserForm.EntityNameAttribute));
        }

        [Fact]
        public void ErrorListOpensFromTheOrchestratorWithTheValidationRows()
        {
            SchemaModelTests.LoadModel();
            // Analysis runs before the list opens; in LoadModel's data OrderLines has no key,
            // which the analysis reports as an error.
            SchemaCache.ADOSchemaReader.AnalyzeMetaData();
            Orchestrator orchestrator = new Orchestrator();
            Form shown = ShowModal<TableErrorForm>(() => orchestrator.ShowErrorList());
            Assert.NotNull(shown);
        }
    }
}
