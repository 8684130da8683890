' Generates the C# source for a SQL Server CE Windows Forms list-and-edit form for one table,
' working from that table's schema metadata. GenerateCode writes the output text in order through
' the SchemaGenerator. Before that, SortColumnName picks the column used for filtering and
' ordering, and ProcessDisplayColumns runs one ColumnExtender per column to build the per-control
' snippets for declaring, laying out, initialising, loading and reading values. Each
' ColumnExtender fixes its control kind once in its constructor, and every later snippet method
' branches on that choice. Layout state is shared through ByRef top and tab-index counters, so
' columns are placed in table order.
Imports PelnoBex.BaseServices
Imports PelnoBex.BaseServices.Generator.GenerateAbortException
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.DesignerCodeServices

Public Class Template
    ''' <summary>
    ''' Emits the whole form as text in one pass, so the order of the Write calls is the order of
    ''' the generated file. Write adds to the current output line and WriteLine ends it, which is
    ''' why names are assembled from several Write calls closed by one WriteLine. Per-column
    ''' fragments come from ProcessDisplayColumns and are pasted into the method bodies.
    ''' Key-dependent parts are produced by looping over PKColumns at each place they are needed.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
        ' Process the keys for this table
        If Generator.Table.PKColumns.Count = 0 Then ' No key, so don't process
            ' Stopping here matters because every key-based part of the output loops over
            ' PKColumns. With no keys, PopulateRecord's emitted test would be an empty if (), the
            ' data class would be constructed with no arguments, and GetSelectedRecord would copy
            ' nothing into the form.
            Throw New GenerateAbortException("This template can only be run against Tables with Primary Keys")
        End If

        ' Declare variables
        Dim objColumn As ADOColumn
        ' ControlTop and ControlTabIndex are the running layout position and tab order. They are
        ' handed ByRef through ProcessDisplayColumns into each column's RenderControlCS.
        Dim ControlTop, ControlTabIndex As Integer
        ' These strings collect per-column C# fragments through ProcessDisplayColumns. The form
        ' code written below inserts InitializeDisplayFields, LoadDisplayFields and
        ' ExtractControlValues into InitializeRecord, PopulateRecord and UpdateRecord.
        Dim DisplayTypeAddtoForm, RenderControls, ExtractControlValues, InitializeDisplayFields, LoadDisplayFields, DisplayTypeDefinition, DisplayTypeInstanciate, CalendarRender As String
        Dim ControlKeySetter, AMPMPop, ParameterList, KeyDeclares, CheckKeys As String
        Dim NotificationName As String
        Dim Tag As String
        Dim strSortColumnName As String

        ' Define metadata that we'll use later to populate the query
        Dim strDescription As String = Generator.EscapedCS(Generator.Table.FindCustomParamWithDefault("Description", Generator.Table.TableName))
        ' Padding with twenty spaces and then cutting to twenty characters fixes the width of the
        ' By column in the header. A six-letter user name becomes the name plus fourteen spaces,
        ' and a twenty-five-letter name loses its last five characters.
        Dim strUserName As String = Generator.Parameters("UserName") & "                    "

        strUserName = strUserName.Substring(0, 20)

        ' Builds the catch-block text from the Namespace parameter and the FrameworkException
        ' parameter, with False supplied as the default for the flag.
        Dim strStandardCatchBlock As String = StandardCatchBlock(Generator.Parameters("Namespace"), Generator.ParametersBooleanWithDefault("FrameworkException", False))

        ' ========================================
        ' Write Header Information
        ' ========================================
        Generator.WriteLine("// ===============================================================================")
        ' The header names the class as the table's PascalCaseName followed by Edit. The project
        ' name and the raw table name are written into the following lines.
        Generator.Write("// Class Name:   ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Edit")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.Write("// Description:  Form to list and edit data for the ")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine(" table.")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// ")
        ' Writes day, abbreviated month name and four-digit year, formatted with the current
        ' culture of the process running the generator.
        Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(strUserName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")


        ' The sort column is chosen before any form code is emitted. LoadRecord's WHERE and ORDER
        ' BY, the grid's default sort, and GetSelectedRecord's header text all use this one column
        ' name.
        strSortColumnName = SortColumnName(Generator, Generator.Table)

        ' The fragments start empty here. ProcessDisplayColumns clears most of them again itself,
        ' but RenderControls relies on this reset.
        DisplayTypeDefinition = ""
        DisplayTypeInstanciate = ""
        DisplayTypeAddtoForm = ""
        RenderControls = ""
        ExtractControlValues = ""
        InitializeDisplayFields = ""
        LoadDisplayFields = ""
        ' The first column's controls start 16 pixels down the details tab, and tab order starts
        ' at zero. Each column then moves both counters on, so later rows stack below earlier
        ' ones.
        ControlTop = 16
        ControlTabIndex = 0
        ' EditSelect is the name of the column custom parameter read for each column. Its
        ' uppercased value, such as HIDDEN or DISPLAY ONLY, steers the control kind that
        ' ColumnExtender chooses.
        ProcessDisplayColumns(Generator, Generator.Table, "EditSelect", DisplayTypeDefinition, DisplayTypeInstanciate, DisplayTypeAddtoForm, RenderControls, ExtractControlValues, InitializeDisplayFields, LoadDisplayFields, ControlTop, ControlTabIndex)

        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.Collections.Generic;")
        Generator.WriteLine("using System.ComponentModel;")
        Generator.WriteLine("using System.Data;")
        ' The generated form uses SqlCe types for a SQL Server Compact database. It also imports a
        ' DAL namespace built from the Namespace parameter, which provides the table's Data class.
        Generator.WriteLine("using System.Data.SqlServerCe;")
        Generator.WriteLine("using System.Drawing;")
        Generator.WriteLine("using System.Text;")
        Generator.WriteLine("using System.Windows.Forms;")
        Generator.Write("using ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine(".DAL;")
        Generator.WriteLine("using Cyralor.Framework;")
        Generator.WriteLine("")

        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")

        ' The emitted class is partial. Controls it references, such as tbcMain, GridList,
        ' inputPanel1, the mnu items, ButtonAB and LabelFormHeader, must therefore be declared in
        ' another part of the same class.
        Generator.Write("	public partial class Form")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine(" : Form")
        Generator.WriteLine("	{")

        ' TabOriginalHeight and VisibleRect hold the tab control height captured at construction
        ' and the input panel's visible area. The input panel handler uses them to resize the tab
        ' control.
        Generator.WriteLine("		private int TabOriginalHeight;")
        Generator.WriteLine("		private Rectangle VisibleRect;")

        ' The DataSet field is named ds plus the table's PascalCaseName. It is replaced on every
        ' LoadRecord call, and the grid binds to its first table.
        Generator.Write("		private DataSet ds")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine(";")

        ' Remembers the filter button whose letter range was loaded last, so deleting a record can
        ' reload the same range.
        Generator.WriteLine("		private Button LastClickedButton;")

        Generator.Write("		private ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Data objDataEntity;")
        ' The blnNew flag decides between AddNew and Update in UpdateRecord. InitializeRecord sets
        ' it true and PopulateRecord sets it false.
        Generator.Write("		private bool blnNew")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine(" = false;")
        ' Every control change handler below sets this flag. It is cleared at the end of
        ' InitializeRecord and PopulateRecord, because filling the controls fires those same
        ' handlers and would otherwise mark a freshly loaded record as changed.
        Generator.WriteLine("		private bool m_FormDataDirty = false;")


        ' Write the declaration for each key
        For Each objKey As ADOColumn In Generator.Table.PKColumns
            ' Each key is held as a string whatever its column type. GetSelectedRecord fills these
            ' fields with ToString from the grid row, and PopulateRecord tests them for null or
            ' empty.
            Generator.Write("		private string m_Key")
            Generator.Write(objKey.PascalCaseName)
            Generator.WriteLine(";")
        Next

        Generator.WriteLine("")
        Generator.Write("		public Form")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			//")
        Generator.WriteLine("			// Required for Windows Form Designer support")
        Generator.WriteLine("			//")
        Generator.WriteLine("			InitializeComponent();")
        Generator.WriteLine("")
        ' The original height is captured right after InitializeComponent, before any input panel
        ' change, so the handler can restore it when the panel is disabled.
        Generator.WriteLine("			TabOriginalHeight = tbcMain.Height;")
        Generator.WriteLine("			inputPanel1.EnabledChanged += new EventHandler(inputPanel1_EnabledChanged);")
        Generator.WriteLine("			VisibleRect = inputPanel1.VisibleDesktop;")
        Generator.WriteLine("")
        Generator.WriteLine("			//")
        Generator.WriteLine("			// TODO: Add any constructor code after InitializeComponent call")
        Generator.WriteLine("			//")
        Generator.WriteLine("		}")

        Generator.WriteLine("		private void inputPanel1_EnabledChanged(object sender, EventArgs e)")
        Generator.WriteLine("		{")
        ' Both branches refresh VisibleRect. Only the enabled branch shrinks the tab control to
        ' the visible desktop height; the other restores the saved height.
        Generator.WriteLine("			if (inputPanel1.Enabled == false)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// The SIP is disabled, so the height of the tab control")
        Generator.WriteLine("				// is set to its original height with a variable (TabOriginalHeight),")
        Generator.WriteLine("				// which is determined during initialization of the form.")
        Generator.WriteLine("				VisibleRect = inputPanel1.VisibleDesktop;")
        Generator.WriteLine("				tbcMain.Height = TabOriginalHeight;")
        Generator.WriteLine("			}")
        Generator.WriteLine("			else")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// The SIP is enabled, so the height of the tab control")
        Generator.WriteLine("				// is set to the height of the visible desktop area.")
        Generator.WriteLine("				VisibleRect = inputPanel1.VisibleDesktop;")
        Generator.WriteLine("				tbcMain.Height = VisibleRect.Height;")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")


        Generator.WriteLine("")
        Generator.WriteLine("		private void FilterButtonClicked(object sender, EventArgs e)")
        Generator.WriteLine("		{")
        ' The Load and Delete handlers also call this method directly. It acts only when the
        ' sender really is a Button, so a null sender does nothing.
        Generator.WriteLine("			if (sender is Button)")
        Generator.WriteLine("			{")

        Generator.WriteLine("				// save this button")
        Generator.WriteLine("				LastClickedButton = (Button)sender;")

        ' The button is stored before the blank-text check, so even a button with empty text
        ' becomes the range reused after a delete.
        Generator.WriteLine("				string tempStr = """";")
        Generator.WriteLine("				int senderLength = (sender as Button).Text.Length;")

        Generator.WriteLine("				//Don't do anything if it has blank text in button")
        Generator.WriteLine("				if (senderLength == 0)")
        Generator.WriteLine("					return;")

        Generator.WriteLine("				try")
        Generator.WriteLine("				{")
        Generator.WriteLine("					tempStr = (sender as Button).Text.Trim();")
        ' The trimmed button text supplies the range from its first and last characters: AB gives
        ' A to B, and a single D gives D to D. Text made only of spaces passes the length check
        ' but trims to empty, so Substring throws and the catch shows the error in a message box.
        Generator.WriteLine("					LoadRecord(tempStr.Substring(0, 1), tempStr.Substring(tempStr.Length - 1, 1));")
        Generator.WriteLine("				}")
        Generator.WriteLine("				catch (Exception ex)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					MessageBox.Show(ex.Message, ""Load Data Error"", MessageBoxButtons.OK,")
        Generator.WriteLine("						MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")


        Generator.WriteLine("")
        Generator.WriteLine("		#region Record population code")
        Generator.WriteLine("")

        ' Rebuilds the dataset with the rows whose sort column starts with a character between the
        ' two bounds, ordered by that column. It then binds the result to the grid and reads the
        ' current row's keys.
        Generator.WriteLine("		private void LoadRecord(string FirstInputChar, string LastInputChar)")
        Generator.WriteLine("		{")

        '' Instantiate ADO.NET objects
        Generator.Write("			ds")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine(" = new DataSet();")
        ' The wait cursor is shown before the query runs and set back to the default once
        ' LoadRecord's try block has finished.
        Generator.WriteLine("			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;")
        Generator.WriteLine("						")

        Generator.WriteLine("			// Build the SELECT portion of the SQL string:")
        ' The table and column names are placed in the SQL text inside square brackets. The two
        ' range characters go in as SqlCe parameters rather than as text.
        Generator.Write("			string strSQL = ""SELECT * FROM [")
        Generator.Write(Generator.Table.TableName)
        Generator.WriteLine("]"";")

        ' Example: with sort column Title and bounds A and B, the query keeps rows whose Title
        ' starts with A or B. The BETWEEN test follows the database's comparison rules for that
        ' column.
        Generator.Write("			strSQL += "" WHERE (SUBSTRING([")
        Generator.Write(strSortColumnName)
        Generator.WriteLine("], 1, 1) BETWEEN @FirstInputChar AND @LastInputChar)"";")

        Generator.Write("			strSQL += "" ORDER BY [")
        Generator.Write(strSortColumnName)
        Generator.WriteLine("]"";")

        Generator.WriteLine("")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.WriteLine("				SqlCeDataAdapter sqlDA = new SqlCeDataAdapter(strSQL, Settings.GlobalConnection);")
        Generator.WriteLine("				sqlDA.SelectCommand.Parameters.Add(new SqlCeParameter(""@FirstInputChar"", FirstInputChar));")
        Generator.WriteLine("				sqlDA.SelectCommand.Parameters.Add(new SqlCeParameter(""@LastInputChar"", LastInputChar));")
        ' Fill stores the result in a table named Customers inside the dataset. All later emitted
        ' code reaches it positionally as Tables[0].
        Generator.Write("				sqlDA.Fill(ds")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine(", ""Customers"");")
        Generator.WriteLine("")

        Generator.WriteLine("				// Set Default Sort used for doing a search")
        Generator.Write("				ds")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.Write(".Tables[0].DefaultView.Sort = """)
        Generator.Write(strSortColumnName)
        Generator.WriteLine(""";")

        ' Binding the grid to the first table makes GridList.DataSource a DataTable, which is the
        ' cast GetSelectedRecord performs.
        Generator.Write("				GridList.DataSource = ds")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine(".Tables[0];")

        Generator.Write("				if (ds")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine(".Tables[0].Rows.Count > 0)")
        Generator.WriteLine("				{")
        Generator.Write("					DataRow dr = ds")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine(".Tables[0].Rows[0];")
        Generator.WriteLine("				}")

        ' GetSelectedRecord runs after binding, so the key fields and header label follow the
        ' grid's current row. When no rows come back, it leaves the previous keys unchanged.
        Generator.WriteLine("				GetSelectedRecord();")

        Generator.WriteLine("//				m_ChangedBusID = true;")

        Generator.WriteLine("			}")
        ' Simple Catch block
        Generator.WriteLine("			catch (SqlCeException ex)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				ExceptionPublisher.PublishEx(ex, true);")
        Generator.WriteLine("			}")

        Generator.WriteLine("")
        ' Runs after the try, so the cursor is restored after a caught database error as well as
        ' after a successful load.
        Generator.WriteLine("			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;")
        Generator.WriteLine("")

        Generator.WriteLine("		}")
        Generator.WriteLine("")

        ' Write the method to initialize a record for adding
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Sets all the UI controls on the WebForm to their default values")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// Initialize the form in Add mode.")
        Generator.WriteLine("		/// </remarks>")
        ' Puts the form into add mode. It sets the new flag, writes each column's default from
        ' InitializeDisplayFields, sets the header, enables Update and Cancel but not Delete, and
        ' creates an empty data object for UpdateRecord to fill.
        Generator.WriteLine("		protected void InitializeRecord()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// Specify that we will be adding a new record:")
        Generator.Write("				blnNew")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine(" = true;")
        ' InitializeDisplayFields had its final newline removed by RemoveTrailingNewLine. The
        ' following WriteLine therefore ends its last line instead of leaving a blank one, and the
        ' same pattern is used for LoadDisplayFields and ExtractControlValues.
        Generator.Write(InitializeDisplayFields)
        Generator.WriteLine("")
        Generator.Write("				LabelFormHeader.Text = ""New ")
        Generator.Write(strDescription)
        Generator.WriteLine("..."";")

        ' Delete is disabled because a new record does not exist in the database yet. Update and
        ' Cancel stay available.
        Generator.WriteLine("				mnuDelete.Enabled = false;")
        Generator.WriteLine("				mnuUpdate.Enabled = true;")
        Generator.WriteLine("				mnuCancel.Enabled = true;")

        Generator.Write("				objDataEntity = new ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("Data();")

        Generator.WriteLine("			}")
        Generator.WriteLine("			catch (Exception ex)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				ExceptionPublisher.PublishEx(ex, true);")
        Generator.WriteLine("			}")
        ' The dirty flag is cleared after the catch, so it is reset whether or not setting the
        ' defaults failed.
        Generator.WriteLine("			m_FormDataDirty = false;")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Loads the data for a specific record into the WebForm UI controls")
        Generator.WriteLine("		/// </summary>")
        ' Loads the record named by the m_Key fields into the controls. It falls back to
        ' InitializeRecord when any key is missing or when the data object comes back null.
        Generator.WriteLine("		protected void PopulateRecord()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// Specify that we will be editing an existing record:")
        Generator.Write("				blnNew")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine(" = false;")
        Generator.WriteLine("")

        ' If we are working with a foreign key then we want to load an existing record, getting the information from the database
        Generator.Write("				if (")
        ' ParameterList is the separator written before each key test: empty before the first key,
        ' then the text ||. With keys A and B the emitted test reads m_KeyA == null ||
        ' m_KeyA.Length == 0 || m_KeyB == null || m_KeyB.Length == 0, so a single empty key
        ' switches the form to add mode.
        ParameterList = ""
        For Each objKey As ADOColumn In Generator.Table.PKColumns
            Generator.Write(ParameterList)
            Generator.Write("m_Key")
            Generator.Write(objKey.PascalCaseName)
            Generator.Write(" == null || m_Key")
            Generator.Write(objKey.PascalCaseName)
            Generator.Write(".Length == 0")
            ParameterList = " || "
        Next
        Generator.WriteLine(")")
        Generator.WriteLine("				{")
        Generator.WriteLine("					// If there is no record in the database for the given keys then add a new record instead:")
        Generator.WriteLine("					InitializeRecord();")
        Generator.WriteLine("				}")
        Generator.WriteLine("				else")
        Generator.WriteLine("				{")
        ' With keys present, all three record menus are enabled because an existing record is
        ' being edited.
        Generator.WriteLine("					mnuDelete.Enabled = true;")
        Generator.WriteLine("					mnuUpdate.Enabled = true;")
        Generator.WriteLine("					mnuCancel.Enabled = true;")
        Generator.WriteLine("")

        ' Build an SQL string based on the given keys:
        Generator.WriteLine("					// Build an SQL string based on the given keys:")

        '' Get the record through the Business Services Class:
        Generator.WriteLine("					// Get the record through the Business Services Class:")
        Generator.Write("					objDataEntity = new ")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.Write("Data(")
        ' The data-class constructor receives the key strings in PKColumns order, joined by the
        ' same separator trick. For table Order with keys A and B this emits new OrderData(m_KeyA,
        ' m_KeyB).
        ParameterList = ""
        For Each objKey As ADOColumn In Generator.Table.PKColumns
            Generator.Write(ParameterList)
            Generator.Write("m_Key")
            Generator.Write(objKey.PascalCaseName)
            ParameterList = ", "
        Next
        Generator.WriteLine(");")

        Generator.WriteLine("")
        Generator.WriteLine("					// Check if a record was loaded into the data set:")
        ' The null test guards the load code, which reads an objDataEntity member for every
        ' column.
        Generator.WriteLine("					if (objDataEntity != null)")
        Generator.WriteLine("					{")

        Generator.WriteLine("						// Load the data in the DataSet to the interface controls:")
        ' LoadDisplayFields also refills lookup combo and list boxes, passing the record's value
        ' for that column into the populate call.
        Generator.Write(LoadDisplayFields)
        Generator.WriteLine("")

        Generator.WriteLine("					}")
        Generator.WriteLine("					else")
        Generator.WriteLine("					{")
        Generator.WriteLine("						// If there is no record in the database for the given keys then add a new record instead:")
        Generator.WriteLine("						InitializeRecord();")
        Generator.WriteLine("					}")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")

        Generator.WriteLine("			catch (Exception ex)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				ExceptionPublisher.PublishEx(ex, true);")
        Generator.WriteLine("			}")
        ' As in InitializeRecord, clearing the flag last undoes the dirty marks raised by the
        ' change handlers while the controls were being filled.
        Generator.WriteLine("			m_FormDataDirty = false;")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Updates a record in the database from the WebForm's controls")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// Updates a record in the database from the WebForm's controls.")
        Generator.WriteLine("		/// </remarks>")
        Generator.WriteLine("		/// <returns>Exception will be reported if the database cannot be updated</returns>")
        ' Copies every control's value into objDataEntity through ExtractControlValues, then calls
        ' AddNew or Update according to the new flag, and finally reloads through PopulateRecord.
        ' The extraction code sits outside this method's try, so only its own inner date try
        ' blocks catch errors there.
        Generator.WriteLine("		protected void UpdateRecord()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			// Extract the control values")
        Generator.Write(ExtractControlValues)
        Generator.WriteLine("")
        Generator.WriteLine("")

        Generator.WriteLine("			//Attempt to process the update:")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// Determine whether we are adding a new record or updating an existing one:")
        Generator.Write("				if (blnNew")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine(" == true)")

        Generator.WriteLine("				{")
        Generator.WriteLine("					// Add a new record through the COM+ Business Services Object:")
        Generator.WriteLine("					objDataEntity.AddNew();")
        Generator.WriteLine("				}")

        Generator.WriteLine("				else")
        Generator.WriteLine("				{")
        Generator.WriteLine("					// Update the existing record through the COM+ Business Services Object:")
        Generator.WriteLine("					objDataEntity.Update();")
        Generator.WriteLine("				}")
        ' PopulateRecord rereads the record using the stored keys. After an add started from
        ' mnuNewRecord_Click those keys are empty, so the form returns to add mode.
        Generator.WriteLine("				PopulateRecord();")
        Generator.WriteLine("			}")
        Generator.WriteLine("			catch (Exception ex)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// Display the error on the form:")
        Generator.WriteLine("				MessageBox.Show(Common.FormatException(ex), ""Data error"", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("		#endregion")

        Generator.WriteLine("")
        Generator.WriteLine("		#region Event Handlers")

        Generator.WriteLine("")
        ' A change of current cell updates the stored keys and the header label. A failure is
        ' published and then rethrown.
        Generator.WriteLine("		private void GridList_CurrentCellChanged(object sender, EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// Get the grids underlying DataTable")
        Generator.WriteLine("				GetSelectedRecord();")


        Generator.WriteLine("			}")
        Generator.WriteLine("			catch (Exception ex)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				ExceptionPublisher.PublishEx(ex, true);")
        Generator.WriteLine("				throw ex;")
        Generator.WriteLine("			}				")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("		private void tbcMain_SelectedIndexChanged(object sender, EventArgs e)")
        Generator.WriteLine("		{")
        ' Leaving for the list tab saves any pending edits first, then disables the record menus
        ' because no record is being edited. Arriving at the details tab reloads the record for
        ' the stored keys.
        Generator.WriteLine("			if (tbcMain.TabPages[tbcMain.SelectedIndex] == tbpList)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				if (m_FormDataDirty)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					UpdateRecord();")
        Generator.WriteLine("				}")
        Generator.WriteLine("				mnuDelete.Enabled = false;")
        Generator.WriteLine("				mnuUpdate.Enabled = false;")
        Generator.WriteLine("				mnuCancel.Enabled = false;")
        Generator.WriteLine("			}")
        Generator.WriteLine("			else if (tbcMain.TabPages[tbcMain.SelectedIndex] == tbpDetails)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				//if (m_ChangedBusID)")
        Generator.WriteLine("				PopulateRecord();")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.Write("		private void Form")
        Generator.Write(Generator.Table.PascalCaseName)
        Generator.WriteLine("_Load(object sender, EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			// load initial set of customers")
        ' The form opens with the range taken from ButtonAB's text, and this also sets
        ' LastClickedButton for later deletes.
        Generator.WriteLine("			FilterButtonClicked(ButtonAB, e);")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("		private void mnuUpdate_Click(object sender, EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			UpdateRecord();")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("		private void mnuCancel_Click(object sender, EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			PopulateRecord();")
        Generator.WriteLine("		}")


        Generator.WriteLine("")
        Generator.WriteLine("		private void mnuDelete_Click(object sender, EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			try")
        Generator.WriteLine("			{")
        ' Button2 of a YesNo box is No, so No is the default and pressing Enter does not delete.
        Generator.WriteLine("				DialogResult ReturnValue = MessageBox.Show(""Are you sure that you want to delete this record?"", ""Confirm delete?"", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);")
        Generator.WriteLine("				if (ReturnValue == DialogResult.Yes)")
        Generator.WriteLine("				{")

        Generator.WriteLine("					objDataEntity.Delete();")
        ' After a delete, the list is reloaded with the last filter range. That refreshes both the
        ' grid and the stored keys through GetSelectedRecord.
        Generator.WriteLine("					FilterButtonClicked(LastClickedButton, e);")

        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.WriteLine("			catch (Exception ex)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				ExceptionPublisher.PublishEx(ex, true);")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("		private void mnuNewRecord_Click(object sender, EventArgs e)")
        Generator.WriteLine("		{")
        ' Clearing every key before InitializeRecord means the PopulateRecord triggered by
        ' selecting tab 1 sees empty keys and stays in add mode instead of reloading the previous
        ' record.
        For Each objKey As ADOColumn In Generator.Table.PKColumns
            Generator.Write("			m_Key")
            Generator.Write(objKey.PascalCaseName)
            Generator.WriteLine(" = """";")
        Next
        Generator.WriteLine("			InitializeRecord();")
        Generator.WriteLine("			tbcMain.SelectedIndex = 1;")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("		#endregion")

        Generator.WriteLine("")
        Generator.WriteLine("		#region Control Value Change Detection Events")

        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Calendar ValueChanged Handler - Sets the data dirty flag")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
        ' Each change handler below only raises the dirty flag. The Render methods wire controls
        ' to these exact method names, so renaming one means changing the matching Render method
        ' too.
        Generator.WriteLine("		private void Calendar_DateChanged(object sender, System.Windows.Forms.DateRangeEventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			m_FormDataDirty = true;")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// DateTimePicker ValueChanged Handler - Sets the data dirty flag")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
        Generator.WriteLine("		private void DateTimePicker_ValueChanged(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			m_FormDataDirty = true;")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// DateTimePicker EnabledChanged Handler - Sets the data dirty flag")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
        Generator.WriteLine("		private void DateTimePicker_EnabledChanged(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			m_FormDataDirty = true;")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// ComboBox SelectedIndexChanged Handler - Sets the data dirty flag")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
        Generator.WriteLine("		private void ComboBox_SelectedIndexChanged(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			m_FormDataDirty = true;")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// CheckBox CheckedChanged Handler - Sets the data dirty flag")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
        Generator.WriteLine("		private void CheckBox_CheckedChanged(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			m_FormDataDirty = true;")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// ListBox SelectedIndexChanged Handler - Sets the data dirty flag")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
        Generator.WriteLine("		private void ListBox_SelectedIndexChanged(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			m_FormDataDirty = true;")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// TextBox TextChanged Handler - Sets the data dirty flag")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine("		/// <param name=""e"">The event arguments object</param>")
        Generator.WriteLine("		private void TextBox_TextChanged(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			m_FormDataDirty = true;")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("		#endregion")
        Generator.WriteLine("")

        ' Copies each key from the grid's current row into its m_Key field as text, indexing the
        ' row by the database column name. It then shows the sort column's value as the header.
        ' When the bound table has no rows, nothing changes.
        Generator.WriteLine("		private void GetSelectedRecord()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			DataTable dtSourceTable = (DataTable)GridList.DataSource;")
        Generator.WriteLine("			if (dtSourceTable.Rows.Count != 0)")
        Generator.WriteLine("			{")
        For Each objKey As ADOColumn In Generator.Table.PKColumns
            Generator.Write("				m_Key")
            Generator.Write(objKey.PascalCaseName)
            Generator.Write(" = dtSourceTable.Rows[GridList.CurrentCell.RowNumber][""")
            Generator.Write(objKey.ColumnName)
            Generator.WriteLine("""].ToString();")
        Next
        ' The header shows the sort column's value, the same column that orders the grid and
        ' drives the letter filter.
        Generator.Write("				LabelFormHeader.Text = dtSourceTable.Rows[GridList.CurrentCell.RowNumber][""")
        Generator.Write(strSortColumnName)
        Generator.WriteLine("""].ToString();")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")

        Generator.WriteLine("")
        Generator.WriteLine("	}")
        Generator.WriteLine("}")

    End Sub

    ''' <summary>
    ''' Chooses the column used for the letter filter and ordering. F_String, despite its name,
    ''' takes the first column of any type; F_Name takes the first String column; F_Desc takes the
    ''' first String column that is not a key. The three If lines after the loop give priority to
    ''' F_Desc, then F_Name, then F_String.
    ''' </summary>
    Function SortColumnName(ByRef Generator As SchemaGenerator, ByVal objTable As ADOTable) As String

        Const GuessNameWidth As Integer = 25
        Dim strSortColumnName As String = ""
        Dim F_String As String = ""
        Dim F_Name As String = ""
        Dim F_Desc As String = ""
        Dim FieldType As Object
        Dim FieldObj As Object

        ' FieldType and FieldObj are declared as Object, so CLRDataType is compared against the
        ' text String through late binding.
        For Each objColumn As ADOColumn In objTable.Columns
            FieldObj = objColumn.ColumnName
            FieldType = objColumn.CLRDataType
            ' Each Length = 0 test keeps only the first match, so among equal candidates the
            ' table's column order decides.
            If F_String.Length = 0 Then
                F_String = FieldObj
            End If
            If F_Name.Length = 0 And FieldType = "String" Then
                F_Name = FieldObj
            End If
            If F_Desc.Length = 0 And FieldType = "String" And objColumn.IsKey = False Then
                F_Desc = FieldObj
            End If
        Next

        ' Example: columns Id (Int32 key), Code (String key) and Title (String). F_String becomes
        ' Id, F_Name Code and F_Desc Title, so Title is returned. With no String columns the
        ' result is Id, and with no columns it is empty text.
        If F_String.Length <> 0 Then strSortColumnName = F_String
        If F_Name.Length <> 0 Then strSortColumnName = F_Name
        If F_Desc.Length <> 0 Then strSortColumnName = F_Desc
        Return strSortColumnName
    End Function

    ''' <summary>
    ''' Builds a C# catch block as text, with a three-tab header and a four-tab body. When
    ''' FrameworkException is true, it wraps the message in an exception class named after the
    ''' project namespace (namespace Shop gives ShopException), publishes it through
    ''' ExceptionManager and shows it. Otherwise it only shows the message.
    ''' </summary>
    Function StandardCatchBlock(ByVal ProjectNamespace As String, ByVal FrameworkException As Boolean) As String

        Dim block As New System.Text.StringBuilder
        block.Append("			catch (Exception ex)" & Environment.NewLine)
        block.Append("			{" & Environment.NewLine)
        If FrameworkException Then
            block.Append("				" & ProjectNamespace & "Exception exPublish = new " & ProjectNamespace & "Exception(ex.Message);" & Environment.NewLine)
            block.Append("				ExceptionManager.Publish(exPublish);" & Environment.NewLine)
            block.Append("				MessageBox.Show(""Exception generated: "" + ex.Message);" & Environment.NewLine)
        Else
            block.Append("				MessageBox.Show(""Exception generated: "" + ex.Message);" & Environment.NewLine)
        End If
        ' The closing brace has no trailing newline, so the code inserting the block decides how
        ' the line ends.
        block.Append("			}")

        Return block.ToString

    End Function

    ''' <summary>
    ''' Walks the table's columns in order, wraps each one in a ColumnExtender and appends its
    ''' fragments to every ByRef accumulator. ControlTop and ControlTabIndex go ByRef into
    ''' RenderControlCS, so each column's controls are placed where the previous column left off.
    ''' RenderControls is not cleared here and keeps what the caller put in it.
    ''' </summary>
    Sub ProcessDisplayColumns(ByRef Generator As SchemaGenerator, ByVal objTable As ADOTable, ByVal SelectStringTag As String, ByRef DisplayTypeDefinition As String, ByRef DisplayTypeInstanciate As String, ByRef DisplayTypeAddtoForm As String, ByRef RenderControls As String, ByRef ExtractControlValues As String, ByRef InitializeDisplayFields As String, ByRef LoadDisplayFields As String, ByRef ControlTop As Integer, ByRef ControlTabIndex As Integer)
        ' Setup variables for call
        Dim Column As ADOColumn
        Dim objColumn As ColumnExtender
        Dim strSelectString As String

        ' Initialize values
        DisplayTypeDefinition = ""
        DisplayTypeInstanciate = ""
        DisplayTypeAddtoForm = ""
        ExtractControlValues = ""
        InitializeDisplayFields = ""
        LoadDisplayFields = ""

        For Each Column In objTable.Columns
            ' Check for selection tags
            strSelectString = Column.FindCustomParam(SelectStringTag).ToUpper
            objColumn = New ColumnExtender(Generator, Column, strSelectString)

            DisplayTypeDefinition += objColumn.DisplayTypeDefinitionCS
            DisplayTypeInstanciate += objColumn.DisplayTypeInstanciateCS
            DisplayTypeAddtoForm += objColumn.DisplayTypeAddtoFormCS
            ' Worked layout: starting at top 16 and tab 0, a visible TextBox column gives its
            ' header label tab 0 and its text box tab 1, leaving top 40 and tab 2. A MonthCalendar
            ' column then uses tabs 2, 3 and 4 and moves top to 204.
            RenderControls += objColumn.RenderControlCS(ControlTop, ControlTabIndex)
            ExtractControlValues += objColumn.ExtractControlValuesCS
            InitializeDisplayFields += objColumn.InitializeDisplayFieldsCS
            LoadDisplayFields += objColumn.LoadDisplayFieldsCS
        Next

        ' Only the final newline of each joined fragment is removed, so the inner column fragments
        ' still end their own lines. RenderControls keeps its trailing newline.
        DisplayTypeDefinition = RemoveTrailingNewLine(DisplayTypeDefinition)
        DisplayTypeInstanciate = RemoveTrailingNewLine(DisplayTypeInstanciate)
        DisplayTypeAddtoForm = RemoveTrailingNewLine(DisplayTypeAddtoForm)
        ExtractControlValues = RemoveTrailingNewLine(ExtractControlValues)
        InitializeDisplayFields = RemoveTrailingNewLine(InitializeDisplayFields)
        LoadDisplayFields = RemoveTrailingNewLine(LoadDisplayFields)

    End Sub

    ''' <summary>
    ''' Wraps one ADOColumn, built from it through the base class, and adds the form-specific
    ''' decisions: which control represents the column, what it is called, and the C# snippets that
    ''' declare, create, add, lay out, initialise, load and read that control. ColumnDisplayType is
    ''' fixed in the constructor and drives every snippet method.
    ''' </summary>
    Class ColumnExtender
        Inherits ADOColumn
        '// This class demonstates how to extend an existing class:
        '//  - by inheriting it into a new child classes: New class inherits the base class purpose but has some additional properties
        '//  - push the inheritance chain back on itself

        Dim Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator
        Dim SelectString As String
        Dim ColumnDisplayType As String
        Dim DesignerCodeIndent As String
        ''' <summary>
        ''' Only GetColumnDisplayType turns Visible off, and only for HIDDEN columns. When it is
        ''' False, the header label is left out of every fragment and the control is emitted with
        ''' Visible = false.
        ''' </summary>
        Dim Visible As Boolean = True
        ''' <summary>
        ''' When True, a red asterisk label is declared, created, added to the details tab and laid
        ''' out next to the header label.
        ''' </summary>
        Dim RequiredField As Boolean = False

        '' Constants
        Const StandardHeightDelta As Integer = 24
        Const HeaderLabelLeftPosition As Integer = 2
        Const HeaderLabelWidth As Integer = 91
        Const HeaderLabelHeight As Integer = 20
        Const RequiredFieldLeftPosition As Integer = 128
        Const RequiredFieldWidth As Integer = 8
        Const RequiredFieldHeight As Integer = 20
        Const CalendarLeftPosition As Integer = 99
        Const CalendarLeftWidth As Integer = 178
        Const CalendarLeftHeight As Integer = 155
        Const DataFieldLeftPosition As Integer = 99
        Const DataFieldWidth As Integer = 134
        Const DataFieldHeight As Integer = 21

        Dim VBTabChar As String = ""


        ''' <summary>
        ''' Generator and SelectString must be stored before GetColumnDisplayType runs, because it
        ''' reads both. The display type is worked out once and then reused by every snippet method.
        ''' DesignerCodeIndent is three tab characters, prefixed to every line the Render methods
        ''' write.
        ''' </summary>
        Public Sub New(ByRef Generator As SchemaGenerator, ByRef adoColumn As ADOColumn, ByVal SelectString As String)
            MyBase.New(adoColumn)

            Me.Generator = Generator
            Me.SelectString = SelectString
            Me.ColumnDisplayType = GetColumnDisplayType()
            VBTabChar = Chr(9)
            Me.DesignerCodeIndent = VBTabChar & VBTabChar & VBTabChar
        End Sub

        ''' <summary>
        ''' Resolves the control kind by a fixed priority. HIDDEN always gives an invisible TextBox.
        ''' Otherwise a DatePicker WinFormControlType wins first, then the ControlType element from
        ''' the ColumnDisplayType XML custom parameter, then None, DISPLAY ONLY and auto-increment
        ''' columns become Labels, then the WinFormControlType mapping applies, with TextBox as the
        ''' fallback.
        ''' </summary>
        Public Overloads Function GetColumnDisplayType() As String
            ' Check for overridden display type
            Dim strColumnDisplayType As String = ""

            If SelectString <> "HIDDEN" Then
                ' Check for Control Type
                Dim ColumnDisplay As String
                Dim ControlType As String
                Dim LookupTable, LookupColumn, DateControl As String
                ColumnDisplay = Me.FindCustomParam("ColumnDisplayType")
                ControlType = Generator.GetXMLElement(ColumnDisplay, "ControlType")
                LookupTable = Generator.GetXMLElement(ColumnDisplay, "LookupTable")
                LookupColumn = Generator.GetXMLElement(ColumnDisplay, "LookupColumn")
                DateControl = Generator.GetXMLElement(ColumnDisplay, "DateControl")

                ' The date branch looks only at DateControl. Calendar gives MonthCalendar,
                ' DatePicker gives DateTimePicker, and any other value gives TextBox; a
                ' ControlType set on a date column is never consulted.
                If Me.WinFormControlType = "DatePicker" Then
                    If DateControl = "Calendar" Then
                        strColumnDisplayType = "MonthCalendar"
                    ElseIf DateControl = "DatePicker" Then
                        strColumnDisplayType = "DateTimePicker"
                    Else
                        strColumnDisplayType = "TextBox"
                    End If
                ElseIf ControlType = "DropDown" Then
                    strColumnDisplayType = "ComboBox"
                ElseIf ControlType = "CheckBox" Then
                    strColumnDisplayType = "CheckBox"
                ElseIf ControlType = "ListBox" Then
                    strColumnDisplayType = "ListBox"
                ElseIf ControlType = "RadioButton" Then
                    strColumnDisplayType = "RadioButton"
                ElseIf ControlType = "TextBox" Then
                    strColumnDisplayType = "TextBox"
                ElseIf Me.WinFormControlType = "None" Then
                    strColumnDisplayType = "Label"
                ElseIf SelectString = "DISPLAY ONLY" Then
                    strColumnDisplayType = "Label"
                ElseIf Me.IsAutoIncrement Then
                    strColumnDisplayType = "Label"
                ElseIf Me.WinFormControlType = "CheckBox" Then
                    strColumnDisplayType = "CheckBox"
                ElseIf Me.WinFormControlType = "TextBox" Then
                    strColumnDisplayType = "TextBox"
                ElseIf Me.WinFormControlType = "MLTextBox" Then
                    strColumnDisplayType = "MLTextBox"
                Else
                    strColumnDisplayType = "TextBox"
                End If
            Else
                strColumnDisplayType = "TextBox" 'Override column type
                ' Hidden columns still get a TextBox, so their value keeps flowing through the
                ' load and extract code. Visible = False only hides the control and drops its
                ' header label.
                Visible = False
            End If


            Return strColumnDisplayType
        End Function

        ''' <summary>
        ''' Maps a display kind to the prefix used in control names. TextBox and MLTextBox share
        ''' txt, and an unrecognised kind gives an empty prefix, leaving only the column's
        ''' PascalCaseName.
        ''' </summary>
        Public Function DisplayTypePrefix(ByVal SelectedColumnDisplayType As String) As String
            ' Get the prefix for the control
            Dim strPrefix As String = ""

            If SelectedColumnDisplayType = "MonthCalendar" Then
                strPrefix = "cal"
            ElseIf SelectedColumnDisplayType = "DateTimePicker" Then
                strPrefix = "dtp"
            ElseIf SelectedColumnDisplayType = "ComboBox" Then
                strPrefix = "cbo"
            ElseIf SelectedColumnDisplayType = "CheckBox" Then
                strPrefix = "chk"
            ElseIf SelectedColumnDisplayType = "ListBox" Then
                strPrefix = "lst"
            ElseIf SelectedColumnDisplayType = "RadioButton" Then
                strPrefix = "opt"
            ElseIf SelectedColumnDisplayType = "MLTextBox" Then
                strPrefix = "txt"
            ElseIf SelectedColumnDisplayType = "TextBox" Then
                strPrefix = "txt"
            ElseIf SelectedColumnDisplayType = "Label" Then
                strPrefix = "lbl"
            ElseIf SelectedColumnDisplayType = "HeaderLabel" Then
                strPrefix = "lblHead"
            ElseIf SelectedColumnDisplayType = "RequiredFieldLabel" Then
                strPrefix = "lblRequired"
            End If

            Return strPrefix
        End Function

        ''' <summary>
        ''' Example: for a column whose PascalCaseName is OrderDate shown as MonthCalendar, this
        ''' gives calOrderDate. Its companion box becomes chkOrderDate and its header label
        ''' lblHeadOrderDate.
        ''' </summary>
        Public Function DisplayTypeName(ByVal SelectedColumnDisplayType As String) As String
            ' Use the prefix to generate the control's name
            Return DisplayTypePrefix(SelectedColumnDisplayType) & Me.PascalCaseName
        End Function

        ''' <summary>
        ''' Emits the private field declarations for the column's controls, two tabs deep.
        ''' MonthCalendar also declares its companion CheckBox, and MLTextBox is declared as an
        ''' ordinary TextBox. Other kinds use the display kind itself as the System.Windows.Forms
        ''' class name, since those kind names match WinForms classes.
        ''' </summary>
        Public Function DisplayTypeDefinitionCS() As String
            Dim strReturnValue As String = ""
            Dim strSpace As String = "System.Windows.Forms."

            If Visible Then
                strReturnValue &= "		private " & strSpace & "Label " & DisplayTypeName("HeaderLabel") & ";" & System.Environment.NewLine
                If RequiredField Then
                    strReturnValue &= "		private " & strSpace & "Label " & DisplayTypeName("RequiredFieldLabel") & ";" & System.Environment.NewLine
                End If
            End If
            ' The MonthCalendar companion CheckBox is what records whether a date was entered at
            ' all. The extract and load code both test or set its Checked state.
            If ColumnDisplayType = "MonthCalendar" Then
                strReturnValue &= "		private " & strSpace & "MonthCalendar " & DisplayTypeName(ColumnDisplayType) & ";" & System.Environment.NewLine
                strReturnValue &= "		private " & strSpace & "CheckBox " & DisplayTypeName("CheckBox") & ";" & System.Environment.NewLine
            ElseIf ColumnDisplayType = "MLTextBox" Then
                strReturnValue &= "		private " & strSpace & "TextBox " & DisplayTypeName(ColumnDisplayType) & ";" & System.Environment.NewLine
            Else
                strReturnValue &= "		private " & strSpace & ColumnDisplayType & " " & DisplayTypeName(ColumnDisplayType) & ";" & System.Environment.NewLine
            End If
            Return strReturnValue
        End Function

        ''' <summary>
        ''' Emits the matching new statements in the same order as the declarations, three tabs
        ''' deep, with the same MonthCalendar and MLTextBox special cases.
        ''' </summary>
        Public Function DisplayTypeInstanciateCS() As String
            Dim strReturnValue As String = ""
            Dim strTabs As String = "			"
            Dim strSpace As String = "System.Windows.Forms."

            If Visible Then
                strReturnValue &= strTabs & "this." & DisplayTypeName("HeaderLabel") & " = new " & strSpace & "Label();" & System.Environment.NewLine
                If RequiredField Then
                    strReturnValue &= strTabs & "this." & DisplayTypeName("RequiredFieldLabel") & " = new " & strSpace & "Label();" & System.Environment.NewLine
                End If
            End If
            If ColumnDisplayType = "MonthCalendar" Then
                strReturnValue &= strTabs & "this." & DisplayTypeName(ColumnDisplayType) & " = new " & strSpace & "MonthCalendar();" & System.Environment.NewLine
                strReturnValue &= strTabs & "this." & DisplayTypeName("CheckBox") & " = new " & strSpace & "CheckBox();" & System.Environment.NewLine
            ElseIf ColumnDisplayType = "MLTextBox" Then
                strReturnValue &= strTabs & "this." & DisplayTypeName(ColumnDisplayType) & " = new " & strSpace & "TextBox();" & System.Environment.NewLine
            Else
                strReturnValue &= strTabs & "this." & DisplayTypeName(ColumnDisplayType) & " = new " & strSpace & ColumnDisplayType & "();" & System.Environment.NewLine
            End If
            Return strReturnValue
        End Function

        ''' <summary>
        ''' Emits tbpDetails.Controls.Add lines, so every column control lives on the details tab.
        ''' MLTextBox needs no special case here because only the control name, txt plus the column
        ''' name, is written.
        ''' </summary>
        Public Function DisplayTypeAddtoFormCS() As String
            Dim strReturnValue As String = ""
            Dim strTabs As String = "			this.tbpDetails.Controls.Add(this."

            If Visible Then
                strReturnValue &= strTabs & DisplayTypeName("HeaderLabel") & ");" & System.Environment.NewLine
                If RequiredField Then
                    strReturnValue &= strTabs & DisplayTypeName("RequiredFieldLabel") & ");" & System.Environment.NewLine
                End If
            End If
            If ColumnDisplayType = "MonthCalendar" Then
                strReturnValue &= strTabs & DisplayTypeName(ColumnDisplayType) & ");" & System.Environment.NewLine
                strReturnValue &= strTabs & DisplayTypeName("CheckBox") & ");" & System.Environment.NewLine
            Else
                strReturnValue &= strTabs & DisplayTypeName(ColumnDisplayType) & ");" & System.Environment.NewLine
            End If
            Return strReturnValue
        End Function

        ''' <summary>
        ''' Emits code that copies the control's current value into the matching objDataEntity
        ''' property as a string. The result is pasted into UpdateRecord ahead of the AddNew or
        ''' Update call, four tabs deep.
        ''' </summary>
        Public Function ExtractControlValuesCS() As String
            Dim strReturnValue As String = ""

            ' Extract details about overridden display type
            Dim ColumnDisplay As String
            Dim LookupTable, LookupColumn, FalseValue, TrueValue As String
            ColumnDisplay = Me.FindCustomParam("ColumnDisplayType")

            LookupTable = Generator.GetXMLElement(ColumnDisplay, "LookupTable")
            LookupColumn = Generator.GetXMLElement(ColumnDisplay, "LookupColumn")
            FalseValue = Generator.GetXMLElement(ColumnDisplay, "FalseValue")
            TrueValue = Generator.GetXMLElement(ColumnDisplay, "TrueValue")

            Select Case ColumnDisplayType
                Case "MonthCalendar"
                    ' Calendar: the property starts as empty text and is set only when the
                    ' companion box is ticked and the selection is not 1 Jan 1753, the MinDate
                    ' that RenderCalendarCS assigns. An unticked calendar therefore saves empty
                    ' text, and dates are formatted with Settings.DateFormat.
                    strReturnValue &= "				objDataEntity." & Me.PascalCaseName & " = """";" & System.Environment.NewLine
                    strReturnValue &= "				try" & System.Environment.NewLine
                    strReturnValue &= "				{" & System.Environment.NewLine
                    strReturnValue &= "					if(" & Me.DisplayTypeName("CheckBox") & ".Checked && " & Me.DisplayTypeName(ColumnDisplayType) & ".SelectionStart != DateTime.Parse(""01 Jan 1753 00:00:00.000""))" & System.Environment.NewLine
                    strReturnValue &= "					{" & System.Environment.NewLine
                    strReturnValue &= "						objDataEntity." & Me.PascalCaseName & " = " & Me.DisplayTypeName(ColumnDisplayType) & ".SelectionStart.ToString(Settings.DateFormat);" & System.Environment.NewLine
                    strReturnValue &= "					}" & System.Environment.NewLine
                    strReturnValue &= "				}" & System.Environment.NewLine
                    strReturnValue &= "				catch {}" & System.Environment.NewLine
                Case "DateTimePicker"
                    strReturnValue &= "				objDataEntity." & Me.PascalCaseName & " = """";" & System.Environment.NewLine
                    strReturnValue &= "				try" & System.Environment.NewLine
                    strReturnValue &= "				{" & System.Environment.NewLine
                    ' Date picker: Checked is the picker's own check box, which
                    ' RenderDateTimePickerCS turns on through ShowCheckBox. An unchecked picker,
                    ' or a value of DateTime.MinValue, saves empty text.
                    strReturnValue &= "					if(" & Me.DisplayTypeName(ColumnDisplayType) & ".Checked && " & Me.DisplayTypeName(ColumnDisplayType) & ".Value != DateTime.MinValue)" & System.Environment.NewLine
                    strReturnValue &= "					{" & System.Environment.NewLine
                    strReturnValue &= "						objDataEntity." & Me.PascalCaseName & " = " & Me.DisplayTypeName(ColumnDisplayType) & ".Value.ToString(Settings.DateFormat);" & System.Environment.NewLine
                    strReturnValue &= "					}" & System.Environment.NewLine
                    strReturnValue &= "				}" & System.Environment.NewLine
                    strReturnValue &= "				catch {}" & System.Environment.NewLine
                Case "ComboBox"
                    strReturnValue &= "				objDataEntity." & Me.PascalCaseName & " = """";" & System.Environment.NewLine
                    ' The property stays empty unless an item is selected and that item's Value
                    ' text is non-empty. The selected item is cast to CATListItem to read that
                    ' Value.
                    strReturnValue &= "				if (" & Me.DisplayTypeName(ColumnDisplayType) & ".SelectedItem != null && " & System.Environment.NewLine
                    strReturnValue &= "					((CATListItem)" & Me.DisplayTypeName(ColumnDisplayType) & ".SelectedItem).Value.Length != 0)" & System.Environment.NewLine
                    strReturnValue &= "				{" & System.Environment.NewLine
                    strReturnValue &= "				 	objDataEntity." & Me.PascalCaseName & " = ((CATListItem)" & Me.DisplayTypeName(ColumnDisplayType) & ".SelectedItem).Value;" & System.Environment.NewLine
                    strReturnValue &= "				}" & System.Environment.NewLine
                Case "CheckBox"
                    ' When both TrueValue and FalseValue are configured, the box writes those
                    ' literal strings, for example Y and N. Otherwise it writes bool.ToString,
                    ' that is True or False.
                    If TrueValue <> "" And FalseValue <> "" Then
                        strReturnValue &= "				if (" & Me.DisplayTypeName(ColumnDisplayType) & ".Checked)" & System.Environment.NewLine
                        strReturnValue &= "				{" & System.Environment.NewLine
                        strReturnValue &= "					objDataEntity." & Me.PascalCaseName & " = """ & TrueValue & """;" & System.Environment.NewLine
                        strReturnValue &= "				}" & System.Environment.NewLine
                        strReturnValue &= "				else" & System.Environment.NewLine
                        strReturnValue &= "				{" & System.Environment.NewLine
                        strReturnValue &= "					objDataEntity." & Me.PascalCaseName & " = """ & FalseValue & """;" & System.Environment.NewLine
                        strReturnValue &= "				}" & System.Environment.NewLine
                    Else
                        strReturnValue &= "				objDataEntity." & Me.PascalCaseName & " = " & Me.DisplayTypeName(ColumnDisplayType) & ".Checked.ToString();" & System.Environment.NewLine
                    End If
                Case "ListBox"
                    strReturnValue &= "				objDataEntity." & Me.PascalCaseName & " = """";" & System.Environment.NewLine
                    ' The stored value comes from the m_arl ListValue collection at the selected
                    ' index. The guard leaves the property empty for an index of -1 or one past
                    ' the end of the collection. The lst prefix written here matches what
                    ' DisplayTypePrefix gives for ListBox.
                    strReturnValue &= "				if (lst" & Me.PascalCaseName & ".SelectedIndex > -1 && lst" & Me.PascalCaseName & ".SelectedIndex < m_arl" & Me.PascalCaseName & "ListValue.Count)" & System.Environment.NewLine
                    strReturnValue &= "				{" & System.Environment.NewLine
                    strReturnValue &= "					objDataEntity." & Me.PascalCaseName & " = m_arl" & Me.PascalCaseName & "ListValue[lst" & Me.PascalCaseName & ".SelectedIndex].ToString();" & System.Environment.NewLine
                    strReturnValue &= "				}" & System.Environment.NewLine
                Case "RadioButton"
                    'not yet
                Case "MLTextBox"
                    strReturnValue &= "				objDataEntity." & Me.PascalCaseName & " = " & Me.DisplayTypeName(ColumnDisplayType) & ".Text;" & System.Environment.NewLine
                Case "TextBox"
                    strReturnValue &= "				objDataEntity." & Me.PascalCaseName & " = " & Me.DisplayTypeName(ColumnDisplayType) & ".Text;" & System.Environment.NewLine
                Case "Label"
                    ' Labels copy their Text back as well, so display-only and auto-increment
                    ' values go back to the data object as they were loaded.
                    strReturnValue &= "				objDataEntity." & Me.PascalCaseName & " = " & Me.DisplayTypeName(ColumnDisplayType) & ".Text;" & System.Environment.NewLine
                Case Else
                    ' An unrecognised kind shows a message box in the generator itself and adds no
                    ' code for the column.
                    MessageBox.Show("Invalid ColumnDisplayType: " + ColumnDisplayType)
            End Select

            Return strReturnValue
        End Function

        ''' <summary>
        ''' Emits the add-mode defaults for the column. Dates are set to today with the calendar's
        ''' companion box unticked, check boxes are unticked, text boxes and labels are cleared, and
        ''' combo and list boxes are filled from a fixed list or a lookup table with empty text as
        ''' the selected value.
        ''' </summary>
        Public Function InitializeDisplayFieldsCS() As String
            Dim strReturnValue As String = ""

            ' Extract details about overridden display type
            Dim ColumnDisplay As String
            Dim LookupConnectionDefault, LookupTable, LookupColumn, LookupValue, ParameterColumn, ParameterCondition, FixedList, FixedListItems As String
            ColumnDisplay = Me.FindCustomParam("ColumnDisplayType")
            LookupConnectionDefault = Generator.GetXMLElement(ColumnDisplay, "LookupConnectionDefault")
            LookupTable = Generator.GetXMLElement(ColumnDisplay, "LookupTable")
            LookupColumn = Generator.GetXMLElement(ColumnDisplay, "LookupColumn")
            LookupValue = Generator.GetXMLElement(ColumnDisplay, "LookupValue")
            ParameterColumn = Generator.GetXMLElement(ColumnDisplay, "ParameterColumn")
            ParameterCondition = Generator.GetXMLElement(ColumnDisplay, "ParameterCondition")
            FixedList = Generator.GetXMLElement(ColumnDisplay, "FixedList")
            FixedListItems = Generator.GetXMLElement(ColumnDisplay, "FixedListItems")

            Select Case ColumnDisplayType
                Case "MonthCalendar"
                    ' Leaving the companion box unticked means an untouched calendar still saves
                    ' empty text, even though it displays today's date.
                    strReturnValue &= "				" & Me.DisplayTypeName(ColumnDisplayType) & ".SetDate(DateTime.Today);" & System.Environment.NewLine
                    strReturnValue &= "				" & Me.DisplayTypeName("CheckBox") & ".Checked = false;" & System.Environment.NewLine
                Case "DateTimePicker"
                    strReturnValue &= "				" & Me.DisplayTypeName(ColumnDisplayType) & ".Value = DateTime.Today;" & System.Environment.NewLine
                Case "ComboBox"
                    ' FixedList is compared with the exact text True, so any other casing falls
                    ' through to the lookup form. The fixed items are emitted inside a C# verbatim
                    ' @ string.
                    If FixedList = "True" Then
                        strReturnValue &= "				Common.PopulateDropDown(ref " & Me.DisplayTypeName(ColumnDisplayType) & ",@""" & FixedListItems & """,""""" & ");" & System.Environment.NewLine
                    Else
                        If ParameterColumn <> "" And ParameterCondition <> "" Then
                            ' The connection is built as Settings plus LookupConnectionDefault
                            ' plus ConnectionString, so Main gives Settings.MainConnectionString.
                            ' The filter argument is written only when both ParameterColumn and
                            ' ParameterCondition are set. It is the column wrapped in
                            ' ConnectionDelimiterStartChar and ConnectionDelimiterEndChar, then a
                            ' space and the condition.
                            strReturnValue &= "				Common.PopulateDropDown(Settings." & LookupConnectionDefault & "ConnectionString, ref " & Me.DisplayTypeName(ColumnDisplayType) & ",""" & LookupTable & """,""" & LookupValue & """, """ & LookupColumn & """,""""" & ",""" & ConnectionDelimiterStartChar & "" & ParameterColumn & "" & ConnectionDelimiterEndChar & " " & ParameterCondition & """" & ",true,""<none>""" & ");"
                        Else
                            strReturnValue &= "				Common.PopulateDropDown(Settings." & LookupConnectionDefault & "ConnectionString, ref " & Me.DisplayTypeName(ColumnDisplayType) & ",""" & LookupTable & """,""" & LookupValue & """, """ & LookupColumn & """,""""" & ","""",true,""<none>""" & ");"
                        End If
                    End If
                ' An unticked box here is later extracted as FalseValue, or as False when the
                ' value pair is not configured.
                Case "CheckBox"
                    strReturnValue &= "				" & Me.DisplayTypeName(ColumnDisplayType) & ".Checked = false;" & System.Environment.NewLine
                Case "ListBox"
                    ' List boxes follow the same fixed-list and lookup choices as combo boxes,
                    ' through Common.PopulateListBox.
                    If FixedList = "True" Then
                        strReturnValue &= "				Common.PopulateListBox(ref " & Me.DisplayTypeName(ColumnDisplayType) & ",@""" & FixedListItems & """,""""" & ");" & System.Environment.NewLine
                    Else
                        If ParameterColumn <> "" And ParameterCondition <> "" Then
                            strReturnValue &= "				Common.PopulateListBox(Settings." & LookupConnectionDefault & "ConnectionString, ref " & Me.DisplayTypeName(ColumnDisplayType) & ",""" & LookupTable & """,""" & LookupValue & """, """ & LookupColumn & """,""""" & ",""" & ConnectionDelimiterStartChar & "" & ParameterColumn & "" & ConnectionDelimiterEndChar & " " & ParameterCondition & """" & ",true,""<none>""" & ");"
                        Else
                            strReturnValue &= "				Common.PopulateListBox(Settings." & LookupConnectionDefault & "ConnectionString, ref " & Me.DisplayTypeName(ColumnDisplayType) & ",""" & LookupTable & """,""" & LookupValue & """, """ & LookupColumn & """,""""" & ","""",true,""<none>""" & ");"
                        End If
                    End If
                Case "RadioButton"
                    'not yet
                Case "MLTextBox"
                    ' Multi-line boxes, single-line boxes and labels all start with empty text,
                    ' which extracts as an empty value.
                    strReturnValue &= "				" & Me.DisplayTypeName(ColumnDisplayType) & ".Text = """";" & System.Environment.NewLine
                Case "TextBox"
                    strReturnValue &= "				" & Me.DisplayTypeName(ColumnDisplayType) & ".Text = """";" & System.Environment.NewLine
                Case "Label"
                    strReturnValue &= "				" & Me.DisplayTypeName(ColumnDisplayType) & ".Text = """";" & System.Environment.NewLine
                Case Else
                    MessageBox.Show("Invalid ColumnDisplayType: " + ColumnDisplayType)
            End Select
            Return strReturnValue
        End Function

        ''' <summary>
        ''' Emits code that puts objDataEntity's value for the column into its control. The code is
        ''' one tab deeper than the other snippets because it sits inside PopulateRecord's nested
        ''' blocks. Lookup lists are refilled with the record's value passed to the populate helper.
        ''' </summary>
        Public Function LoadDisplayFieldsCS() As String
            Dim strReturnValue As String = ""

            ' Extract details about overridden display type
            Dim ColumnDisplay As String
            Dim LookupConnectionDefault, LookupTable, LookupColumn, LookupValue, ParameterColumn, ParameterCondition, FixedList, FixedListItems, FalseValue, TrueValue As String
            ColumnDisplay = Me.FindCustomParam("ColumnDisplayType")
            LookupConnectionDefault = Generator.GetXMLElement(ColumnDisplay, "LookupConnectionDefault")
            LookupTable = Generator.GetXMLElement(ColumnDisplay, "LookupTable")
            LookupColumn = Generator.GetXMLElement(ColumnDisplay, "LookupColumn")
            LookupValue = Generator.GetXMLElement(ColumnDisplay, "LookupValue")
            ParameterColumn = Generator.GetXMLElement(ColumnDisplay, "ParameterColumn")
            ParameterCondition = Generator.GetXMLElement(ColumnDisplay, "ParameterCondition")
            FixedList = Generator.GetXMLElement(ColumnDisplay, "FixedList")
            FixedListItems = Generator.GetXMLElement(ColumnDisplay, "FixedListItems")
            FalseValue = Generator.GetXMLElement(ColumnDisplay, "FalseValue")
            TrueValue = Generator.GetXMLElement(ColumnDisplay, "TrueValue")

            Select Case ColumnDisplayType
                Case "MonthCalendar"
                    strReturnValue &= "					try" & System.Environment.NewLine
                    strReturnValue &= "					{" & System.Environment.NewLine
                    ' Dates go through DateTime.Parse of the property text. A value that fails to
                    ' parse, empty text included, lands in the catch, which shows the current date
                    ' with the companion box unticked; this matches how ExtractControlValuesCS
                    ' writes an empty value.
                    strReturnValue &= "						" & Me.DisplayTypeName(ColumnDisplayType) & ".SetDate(DateTime.Parse(objDataEntity." & Me.PascalCaseName & ".ToString()));" & System.Environment.NewLine
                    strReturnValue &= "						" & Me.DisplayTypeName("CheckBox") & ".Checked = true;" & System.Environment.NewLine
                    strReturnValue &= "					}" & System.Environment.NewLine
                    strReturnValue &= "					catch" & System.Environment.NewLine
                    strReturnValue &= "					{" & System.Environment.NewLine
                    strReturnValue &= "						" & Me.DisplayTypeName(ColumnDisplayType) & ".SetDate(DateTime.Now);" & System.Environment.NewLine
                    strReturnValue &= "						" & Me.DisplayTypeName("CheckBox") & ".Checked = false;" & System.Environment.NewLine
                    strReturnValue &= "					}" & System.Environment.NewLine
                Case "DateTimePicker"
                    strReturnValue &= "					try" & System.Environment.NewLine
                    strReturnValue &= "					{" & System.Environment.NewLine
                    ' Same pattern for the picker: a parsed value ticks its check box, while a
                    ' failed parse unticks it and shows the current time.
                    strReturnValue &= "						" & Me.DisplayTypeName(ColumnDisplayType) & ".Value = DateTime.Parse(objDataEntity." & Me.PascalCaseName & ".ToString());" & System.Environment.NewLine
                    strReturnValue &= "						" & Me.DisplayTypeName(ColumnDisplayType) & ".Checked = true;" & System.Environment.NewLine
                    strReturnValue &= "					}" & System.Environment.NewLine
                    strReturnValue &= "					catch" & System.Environment.NewLine
                    strReturnValue &= "					{" & System.Environment.NewLine
                    strReturnValue &= "						" & Me.DisplayTypeName(ColumnDisplayType) & ".Value = DateTime.Now;" & System.Environment.NewLine
                    strReturnValue &= "						" & Me.DisplayTypeName(ColumnDisplayType) & ".Checked = false;" & System.Environment.NewLine
                    strReturnValue &= "					}" & System.Environment.NewLine
                Case "ComboBox"
                    If FixedList = "True" Then
                        ' The combo box refill passes objDataEntity's value for this column in the
                        ' position where InitializeDisplayFieldsCS passes empty text.
                        strReturnValue &= "					Common.PopulateDropDown(ref " & Me.DisplayTypeName(ColumnDisplayType) & ",@""" & FixedListItems & """,objDataEntity." & Me.PascalCaseName & ");" & System.Environment.NewLine
                    Else
                        If ParameterColumn <> "" And ParameterCondition <> "" Then
                            strReturnValue &= "					Common.PopulateDropDown(Settings." & LookupConnectionDefault & "ConnectionString, ref " & Me.DisplayTypeName(ColumnDisplayType) & ",""" & LookupTable & """,""" & LookupValue & """, """ & LookupColumn & """,objDataEntity." & Me.PascalCaseName & ",""" & ConnectionDelimiterStartChar & "" & ParameterColumn & "" & ConnectionDelimiterEndChar & " " & ParameterCondition & """" & ",true,""<none>""" & ");"
                        Else
                            strReturnValue &= "					Common.PopulateDropDown(Settings." & LookupConnectionDefault & "ConnectionString, ref " & Me.DisplayTypeName(ColumnDisplayType) & ",""" & LookupTable & """,""" & LookupValue & """, """ & LookupColumn & """,objDataEntity." & Me.PascalCaseName & ",""""" & ",true,""<none>""" & ");"
                        End If
                    End If
                Case "CheckBox"
                    ' The comparison ignores case against the configured TrueValue, or against True
                    ' when the value pair is not configured; anything else leaves the box unchecked.
                    If TrueValue = "" Or FalseValue = "" Then TrueValue = "True"
                    ' Example: with TrueValue Y, a stored y or Y ticks the box and N leaves it
                    ' clear. Without a configured pair, a stored True or true ticks it.
                    strReturnValue &= "					if (objDataEntity." & Me.PascalCaseName & ".ToString().ToLower() == """ & TrueValue.ToLower & """)" & System.Environment.NewLine
                    strReturnValue &= "					{" & System.Environment.NewLine
                    strReturnValue &= "						" & Me.DisplayTypeName(ColumnDisplayType) & ".Checked = true;" & System.Environment.NewLine
                    strReturnValue &= "					}" & System.Environment.NewLine
                    strReturnValue &= "					else" & System.Environment.NewLine
                    strReturnValue &= "					{" & System.Environment.NewLine
                    strReturnValue &= "						" & Me.DisplayTypeName(ColumnDisplayType) & ".Checked = false;" & System.Environment.NewLine
                    strReturnValue &= "					}" & System.Environment.NewLine
                Case "ListBox"
                    If FixedList = "True" Then
                        strReturnValue &= "					Common.PopulateListBox(ref " & Me.DisplayTypeName(ColumnDisplayType) & ",@""" & FixedListItems & """,""""" & ");" & System.Environment.NewLine
                    Else
                        If ParameterColumn <> "" And ParameterCondition <> "" Then
                            strReturnValue &= "					Common.PopulateListBox(Settings." & LookupConnectionDefault & "ConnectionString, ref " & Me.DisplayTypeName(ColumnDisplayType) & ",""" & LookupTable & """,""" & LookupValue & """, """ & LookupColumn & """,objDataEntity." & Me.PascalCaseName & ",""" & ConnectionDelimiterStartChar & "" & ParameterColumn & "" & ConnectionDelimiterEndChar & " " & ParameterCondition & """" & ",true,""<none>""" & ");"
                        Else
                            strReturnValue &= "					Common.PopulateListBox(Settings." & LookupConnectionDefault & "ConnectionString, ref " & Me.DisplayTypeName(ColumnDisplayType) & ",""" & LookupTable & """,""" & LookupValue & """, """ & LookupColumn & """,objDataEntity." & Me.PascalCaseName & ",""""" & ",true,""<none>""" & ");"
                        End If
                    End If
                Case "RadioButton"
                    'not yet
                Case "MLTextBox"
                    ' Multi-line boxes, single-line boxes and labels show ToString of the
                    ' property, the same text the extract code copies back on update.
                    strReturnValue &= "					" & Me.DisplayTypeName(ColumnDisplayType) & ".Text = objDataEntity." & Me.PascalCaseName & ".ToString();" & System.Environment.NewLine
                Case "TextBox"
                    strReturnValue &= "					" & Me.DisplayTypeName(ColumnDisplayType) & ".Text = objDataEntity." & Me.PascalCaseName & ".ToString();" & System.Environment.NewLine
                Case "Label"
                    strReturnValue &= "					" & Me.DisplayTypeName(ColumnDisplayType) & ".Text = objDataEntity." & Me.PascalCaseName & ".ToString();" & System.Environment.NewLine
                Case Else
                    MessageBox.Show("Invalid ColumnDisplayType: " + ColumnDisplayType)
            End Select

            Return strReturnValue
        End Function

        ''' <summary>
        ''' Emits the layout code for the column and advances the shared counters. Tab indices are
        ''' taken in order: header label, the optional required marker, the main control, and for a
        ''' calendar also its companion box. The final tab increment and the ControlTop step run for
        ''' every kind.
        ''' </summary>
        Public Function RenderControlCS(ByRef ControlTop As Integer, ByRef ControlTabIndex As Integer) As String
            Dim strReturnValue As String = ""
            Dim ControlSpacing As Integer
            Dim ControlDescription As String

            ControlSpacing = StandardHeightDelta
            ' The header label's text is the column's Description custom parameter, or the column
            ' name when it has none, escaped for use inside a C# literal.
            ControlDescription = Generator.EscapedCS(Me.FindCustomParamWithDefault("Description", Me.ColumnName))

            If Visible Then
                strReturnValue += RenderLabelCS(DisplayTypeName("HeaderLabel"), HeaderLabelLeftPosition, ControlTop, HeaderLabelWidth, HeaderLabelHeight, ControlDescription, ControlTabIndex, True, True, False, "")
                ControlTabIndex += 1
                If RequiredField Then
                    ' The asterisk label sits at x 128, to the right of the 91-wide header label
                    ' that starts at x 2, and is coloured Red through RenderLabelCS's ForeColor.
                    strReturnValue += RenderLabelCS(DisplayTypeName("RequiredFieldLabel"), RequiredFieldLeftPosition, ControlTop, RequiredFieldWidth, RequiredFieldHeight, "*", ControlTabIndex, True, True, False, "Red")
                    ControlTabIndex += 1
                End If
            End If
            Select Case ColumnDisplayType
                Case "MonthCalendar"
                    strReturnValue += RenderCalendarCS(DisplayTypeName(ColumnDisplayType), CalendarLeftPosition, ControlTop, CalendarLeftWidth, CalendarLeftHeight, "", ControlTabIndex, True, Visible, True)
                    ControlTabIndex += 1
                    ' The calendar's companion box sits under the header label, at x 2 and
                    ' ControlTop plus 20. The calendar row then takes 164 pixels instead of 24, a
                    ' little more than the 155 calendar height constant.
                    strReturnValue += RenderCheckBoxCS(DisplayTypeName("CheckBox"), HeaderLabelLeftPosition, ControlTop + HeaderLabelHeight, HeaderLabelWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True)
                    ControlSpacing = 164
                Case "DateTimePicker"
                    strReturnValue += RenderDateTimePickerCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True)
                Case "ComboBox"
                    strReturnValue += RenderComboBoxCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True)
                Case "CheckBox"
                    strReturnValue += RenderCheckBoxCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True)
                Case "ListBox"
                    ' DataFieldWidth is passed as both width and height, giving a 134 by 134 list
                    ' box, and the row advances by 139.
                    strReturnValue += RenderListBoxCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldWidth, "", ControlTabIndex, True, Visible, True)
                    ControlSpacing = 139
                Case "RadioButton"
                    'Not yet
                Case "MLTextBox"
                    strReturnValue += RenderMLTextBoxCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True)
                Case "TextBox"
                    strReturnValue += RenderTextBoxCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True)
                Case "Label"
                    strReturnValue += RenderLabelCS(DisplayTypeName(ColumnDisplayType), DataFieldLeftPosition, ControlTop, DataFieldWidth, DataFieldHeight, "", ControlTabIndex, True, Visible, True, "")
            End Select
            ControlTabIndex += 1
            ' Example: at top 40, a TextBox row leaves ControlTop at 64 and a ListBox row leaves
            ' it at 179.
            ControlTop += ControlSpacing
            Return strReturnValue
        End Function

        ''' <summary>
        ''' Each Render method writes a three-line banner comment naming the control, then property
        ''' assignments prefixed with DesignerCodeIndent. Enabled and Visible lines appear only when
        ''' the value is false, so the default true values produce no line.
        ''' </summary>
        Private Function RenderCalendarCS(ByVal ControlName As String, ByVal ControlLeft As Integer, ByVal ControlTop As Integer, _
                                           ByVal ControlWidth As Integer, ByVal ControlHeight As Integer, ByVal ControlText As String, _
                                           ByVal ControlTabIndex As Integer, ByVal ControlEnabled As Boolean, ByVal ControlVisble As Boolean, _
                                           ByVal AddChangeEventHandler As Boolean) As String
            Dim strReturnValue As String = ""
            strReturnValue &= DesignerCodeIndent & "//" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "//" & System.Environment.NewLine

            If Not ControlEnabled Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
            End If
            ' No Size line is written for the calendar, so it keeps its default size. MinDate of 1
            ' Jan 1753 is the same date ExtractControlValuesCS tests the selection against.
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString & ", " & ControlTop.ToString & ");" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString & ";" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".MinDate = DateTime.Parse(""01 Jan 1753 00:00:00.000"");" & System.Environment.NewLine

            If Not ControlVisble Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
            End If

            If AddChangeEventHandler Then
                ' DateChanged is wired to Calendar_DateChanged, whose signature takes
                ' DateRangeEventArgs rather than plain EventArgs.
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".DateChanged += new System.Windows.Forms.DateRangeEventHandler(this.Calendar_DateChanged);" & System.Environment.NewLine
            End If

            Return strReturnValue

        End Function

        Private Function RenderCheckBoxCS(ByVal ControlName As String, ByVal ControlLeft As Integer, ByVal ControlTop As Integer, _
                                           ByVal ControlWidth As Integer, ByVal ControlHeight As Integer, ByVal ControlText As String, _
                                           ByVal ControlTabIndex As Integer, ByVal ControlEnabled As Boolean, ByVal ControlVisble As Boolean, _
                                           ByVal AddChangeEventHandler As Boolean) As String
            Dim strReturnValue As String = ""
            strReturnValue &= DesignerCodeIndent & "//" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "//" & System.Environment.NewLine

            If Not ControlEnabled Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
            End If
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString & ", " & ControlTop.ToString & ");" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Size = new System.Drawing.Size(" & ControlWidth.ToString & ", " & ControlHeight.ToString & ");" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString & ";" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Text = """ & ControlText & """;" & System.Environment.NewLine

            If Not ControlVisble Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
            End If

            If AddChangeEventHandler Then
                ' CheckStateChanged is hooked to the CheckBox_CheckedChanged method. This includes
                ' a calendar's companion box, so ticking it marks the form dirty.
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".CheckStateChanged += new System.EventHandler(this.CheckBox_CheckedChanged);" & System.Environment.NewLine
            End If

            Return strReturnValue
        End Function

        Private Function RenderComboBoxCS(ByVal ControlName As String, ByVal ControlLeft As Integer, ByVal ControlTop As Integer, _
                                           ByVal ControlWidth As Integer, ByVal ControlHeight As Integer, ByVal ControlText As String, _
                                           ByVal ControlTabIndex As Integer, ByVal ControlEnabled As Boolean, ByVal ControlVisble As Boolean, _
                                           ByVal AddChangeEventHandler As Boolean) As String
            Dim strReturnValue As String = ""
            strReturnValue &= DesignerCodeIndent & "//" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "//" & System.Environment.NewLine

            If Not ControlEnabled Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
            End If
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString & ", " & ControlTop.ToString & ");" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Size = new System.Drawing.Size(" & ControlWidth.ToString & ", " & ControlHeight.ToString & ");" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString & ";" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Text = """ & ControlText & """;" & System.Environment.NewLine

            If Not ControlVisble Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
            End If

            If AddChangeEventHandler Then
                ' Combo boxes report changes through ComboBox_SelectedIndexChanged, so refilling
                ' or reselecting during a load also raises the dirty flag until it is cleared at
                ' the end of PopulateRecord.
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".SelectedIndexChanged += new System.EventHandler(this.ComboBox_SelectedIndexChanged);" & System.Environment.NewLine
            End If

            Return strReturnValue
        End Function

        Private Function RenderDateTimePickerCS(ByVal ControlName As String, ByVal ControlLeft As Integer, ByVal ControlTop As Integer, _
                                           ByVal ControlWidth As Integer, ByVal ControlHeight As Integer, ByVal ControlText As String, _
                                           ByVal ControlTabIndex As Integer, ByVal ControlEnabled As Boolean, ByVal ControlVisble As Boolean, _
                                           ByVal AddChangeEventHandler As Boolean) As String
            Dim strReturnValue As String = ""
            strReturnValue &= DesignerCodeIndent & "//" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "//" & System.Environment.NewLine

            If Not ControlEnabled Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
            End If
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString & ", " & ControlTop.ToString & ");" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString & ";" & System.Environment.NewLine
            ' ShowCheckBox gives the picker the Checked state that the extract and load code use
            ' to represent an empty date.
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".ShowCheckBox = true;" & System.Environment.NewLine

            If Not ControlVisble Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
            End If

            If AddChangeEventHandler Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".ValueChanged += new System.EventHandler(this.DateTimePicker_ValueChanged);" & System.Environment.NewLine
            End If

            Return strReturnValue
        End Function

        ''' <summary>
        ''' Labels take an extra ForeColor argument. It is written only when non-empty and is used
        ''' as a System.Drawing.Color member name such as Red. No TabIndex line or change handler
        ''' line is written for labels.
        ''' </summary>
        Private Function RenderLabelCS(ByVal ControlName As String, ByVal ControlLeft As Integer, ByVal ControlTop As Integer, _
                                           ByVal ControlWidth As Integer, ByVal ControlHeight As Integer, ByVal ControlText As String, _
                                           ByVal ControlTabIndex As Integer, ByVal ControlEnabled As Boolean, ByVal ControlVisble As Boolean, _
                                           ByVal AddChangeEventHandler As Boolean, ByVal ControlForecolor As String) As String
            Dim strReturnValue As String = ""
            strReturnValue &= DesignerCodeIndent & "//" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "//" & System.Environment.NewLine

            If Not ControlEnabled Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
            End If
            If ControlForecolor.Length <> 0 Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".ForeColor = System.Drawing.Color." & ControlForecolor & ";" & System.Environment.NewLine
            End If
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString & ", " & ControlTop.ToString & ");" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Size = new System.Drawing.Size(" & ControlWidth.ToString & ", " & ControlHeight.ToString & ");" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Text = """ & ControlText & """;" & System.Environment.NewLine

            If Not ControlVisble Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
            End If

            Return strReturnValue
        End Function

        Private Function RenderListBoxCS(ByVal ControlName As String, ByVal ControlLeft As Integer, ByVal ControlTop As Integer, _
                                           ByVal ControlWidth As Integer, ByVal ControlHeight As Integer, ByVal ControlText As String, _
                                           ByVal ControlTabIndex As Integer, ByVal ControlEnabled As Boolean, ByVal ControlVisble As Boolean, _
                                           ByVal AddChangeEventHandler As Boolean) As String
            Dim strReturnValue As String = ""
            strReturnValue &= DesignerCodeIndent & "//" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "//" & System.Environment.NewLine

            If Not ControlEnabled Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
            End If
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString & ", " & ControlTop.ToString & ");" & System.Environment.NewLine
            ' MultiColumn is set for every list box; its 134 by 134 size comes from
            ' RenderControlCS.
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".MultiColumn = true;" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Size = new System.Drawing.Size(" & ControlWidth.ToString & ", " & ControlHeight.ToString & ");" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString & ";" & System.Environment.NewLine

            If Not ControlVisble Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
            End If

            If AddChangeEventHandler Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".SelectedIndexChanged += new System.EventHandler(this.ListBox_SelectedIndexChanged);" & System.Environment.NewLine
            End If

            Return strReturnValue
        End Function

        Private Function RenderTextBoxCS(ByVal ControlName As String, ByVal ControlLeft As Integer, ByVal ControlTop As Integer, _
                                           ByVal ControlWidth As Integer, ByVal ControlHeight As Integer, ByVal ControlText As String, _
                                           ByVal ControlTabIndex As Integer, ByVal ControlEnabled As Boolean, ByVal ControlVisble As Boolean, _
                                           ByVal AddChangeEventHandler As Boolean) As String
            Dim strReturnValue As String = ""
            strReturnValue &= DesignerCodeIndent & "//" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "//" & System.Environment.NewLine

            If Not ControlEnabled Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
            End If
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString & ", " & ControlTop.ToString & ");" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".MaxLength = 0;" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Size = new System.Drawing.Size(" & ControlWidth.ToString & ", " & ControlHeight.ToString & ");" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString & ";" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Text = """ & ControlText & """;" & System.Environment.NewLine

            If Not ControlVisble Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
            End If

            If AddChangeEventHandler Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".TextChanged += new System.EventHandler(this.TextBox_TextChanged);" & System.Environment.NewLine
            End If

            Return strReturnValue
        End Function

        Private Function RenderMLTextBoxCS(ByVal ControlName As String, ByVal ControlLeft As Integer, ByVal ControlTop As Integer, _
                                           ByVal ControlWidth As Integer, ByVal ControlHeight As Integer, ByVal ControlText As String, _
                                           ByVal ControlTabIndex As Integer, ByVal ControlEnabled As Boolean, ByVal ControlVisble As Boolean, _
                                           ByVal AddChangeEventHandler As Boolean) As String
            Dim strReturnValue As String = ""
            strReturnValue &= DesignerCodeIndent & "//" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "// " & ControlName & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "//" & System.Environment.NewLine

            If Not ControlEnabled Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Enabled = false;" & System.Environment.NewLine
            End If
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Location = new System.Drawing.Point(" & ControlLeft.ToString & ", " & ControlTop.ToString & ");" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".MaxLength = 0;" & System.Environment.NewLine
            ' Multiline is the only addition over RenderTextBoxCS, and both kinds feed
            ' TextBox_TextChanged.
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Multiline = true;" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Name = """ & ControlName & """;" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Size = new System.Drawing.Size(" & ControlWidth.ToString & ", " & ControlHeight.ToString & ");" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".TabIndex = " & ControlTabIndex.ToString & ";" & System.Environment.NewLine
            strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Text = """ & ControlText & """;" & System.Environment.NewLine

            If Not ControlVisble Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".Visible = false;" & System.Environment.NewLine
            End If

            If AddChangeEventHandler Then
                strReturnValue &= DesignerCodeIndent & "this." & ControlName & ".TextChanged += new System.EventHandler(this.TextBox_TextChanged);" & System.Environment.NewLine
            End If

            Return strReturnValue
        End Function

    End Class

#Region "Helper Functions"
    ''' <summary>
    ''' Strips one Environment.NewLine from the end of the text if the text ends with it. Example:
    ''' a, NewLine, b, NewLine becomes a, NewLine, b. Text without a final NewLine, including empty
    ''' text, comes back unchanged.
    ''' </summary>
    Private Function RemoveTrailingNewLine(ByVal RawText As String) As String
        Dim retValue As String = RawText
        Dim newLine As String = System.Environment.NewLine
        ' The Length > 1 test matters with a two-character NewLine. For a one-character string,
        ' LastIndexOf gives -1 and -1 + 2 equals its length of 1, so without that test Substring
        ' would be asked for length -1.
        If RawText.Length > 1 And RawText.LastIndexOf(newLine) + newLine.Length = RawText.Length Then
            retValue = RawText.Substring(0, RawText.Length - newLine.Length)
        End If
        Return retValue
    End Function
#End Region

End Class
