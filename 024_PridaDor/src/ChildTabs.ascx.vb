''' <summary>
''' Emits, through a schema generator's Write and WriteLine calls, the complete C# code-behind for
''' an ASP.NET user control that shows tabs, one per registered DataGrid, and switches which grid is
''' visible in the browser. The single method writes a comment header, then the namespace and using
''' directives, then the class text in the order it must appear in the output file. In the emitted
''' class, grids are added through AddGrids. OnPreRender registers a hideChildGrids script and then
''' builds the tab HTML into a Literal, and a startup script redisplays the grid whose index is kept
''' in a hidden field. CreateTab is shared by the single-row and multi-row builders and numbers tabs
''' through the tabCount field.
''' </summary>
Public Class Template

#Region "Code Generation"

    ''' <summary>
    ''' Output is purely sequential: each Write appends to the current output line and each
    ''' WriteLine ends it, so moving a call moves that text in the generated file. Four parameters
    ''' are read here (UserName, SystemDescription, Namespace and WebApplication), and their values
    ''' are written into the C# text unchanged.
    ''' </summary>
    Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        Dim UserNameParameter As String
        ' The flag only decides whether the Literal and hidden-field declarations below are
        ' emitted. The rest of the class uses litTableContents and CurrentlySelectedSub either
        ' way. Because the class is declared partial, when the flag is false those two members
        ' have to be declared in another part of the partial class for the output to compile.
        Dim WebApplicationParameter As Boolean = Generator.ParametersBooleanWithDefault("WebApplication", False)

        ' ===========================================================================================================
        '   Pad the username to 20 characters. This makes sure that when we have a short username that the header
        '   stays nicely aligned.
        ' ===========================================================================================================
        UserNameParameter = Generator.Parameters("UserName") & "                    "
        ' Appending twenty spaces and keeping the first twenty characters gives a fixed-width
        ' column. A 3-character name becomes the name plus 17 spaces, and a 25-character name is
        ' cut to its first 20. Without the Substring the padding would simply add twenty more
        ' characters to every name.
        UserNameParameter = UserNameParameter.Substring(0, 20)

        ' ===========================================================================================================
        ' Write out the file header
        ' ===========================================================================================================
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("// Class Name:   ChildTabs")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        ' Ends the project-name line begun by the two Write calls above, so the SystemDescription
        ' value sits after the fixed label on that same line.
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.WriteLine("// Description:  ChildTabs code behind class")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        Generator.Write("// ")
        ' The custom format gives a two-digit day, the current culture's month abbreviation and a
        ' four-digit year, so the header text depends on the culture of the machine running the
        ' generator.
        Generator.Write(System.DateTime.Today.ToString("dd-MMM-yyyy"))
        ' Ten spaces stand where the build number column would be, keeping the padded user name
        ' under the By heading.
        Generator.Write("          ")
        Generator.Write(UserNameParameter)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")

        ' ===========================================================================================================
        ' Build the namespace used by the rest of the class
        ' ===========================================================================================================
        Generator.Write("namespace ")
        ' The namespace parameter is written unchecked, so it must already be a valid C# namespace
        ' name or the generated file will not compile.
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")
        ' The using directives are placed inside the namespace block. The leading characters in
        ' these literals are tab characters, which set the indentation of the generated file.
        Generator.WriteLine("	using System;")
        Generator.WriteLine("	using System.Data;")
        Generator.WriteLine("	using System.Drawing;")
        Generator.WriteLine("	using System.Web;")
        Generator.WriteLine("	using System.Web.UI.WebControls;")
        Generator.WriteLine("	using System.Web.UI.HtmlControls;")
        Generator.WriteLine("	using System.Collections;")
        Generator.WriteLine("")
        Generator.WriteLine("	/// <summary>")
        Generator.WriteLine("	///		Summary description for ChildTabs.")
        Generator.WriteLine("	/// </summary>")
        ' Every remaining member is written inside this brace, up to the two closing braces at the
        ' end of the method.
        Generator.WriteLine("	public partial class ChildTabs : System.Web.UI.UserControl")
        Generator.WriteLine("	{")
        Generator.WriteLine("		#region Control and page-level declarations")
        If WebApplicationParameter Then
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// Literal control to hold the table contents")
            Generator.WriteLine("		/// </summary>")
            Generator.WriteLine("		protected System.Web.UI.WebControls.Literal litTableContents;")
            Generator.WriteLine("		/// <summary>")
            Generator.WriteLine("		/// Hidden Field to keep track of currently selected child tab")
            Generator.WriteLine("		/// </summary>")
            Generator.WriteLine("		protected System.Web.UI.HtmlControls.HtmlInputHidden CurrentlySelectedSub;")
        End If
        ' In the emitted code mGrids stays null until AddGrids is first set. tabCount numbers tabs
        ' as CreateTab is called and is reset by each builder. mGridEditMode is only ever set to
        ' true, once a grid with an edit row is seen.
        Generator.WriteLine("		private ArrayList mGrids;")
        Generator.WriteLine("		private int tabCount = 0;")
        Generator.WriteLine("		private bool mAddMode=false;")
        Generator.WriteLine("		private bool mGridEditMode=false;")
        Generator.WriteLine("		private bool mSingleTabRow=true;")
        ' The defaults emitted here are one tab row and five tabs per row. TabNumberPerRow only
        ' takes effect when SingleTabRow is false and there are at least that many grids.
        Generator.WriteLine("		private int mTabNumberPerRow=5;")
        Generator.WriteLine("		#endregion Control and page-level declarations")
        Generator.WriteLine("")
        Generator.WriteLine("		#region Public properties")
        ' Write-only property: each assignment appends one grid unless the ArrayList already
        ' contains it, so assigning the same grid twice gives one tab. The order of assignment is
        ' the tab order, and it also fixes the index stored in the hidden field and later used to
        ' look the grid up.
        Generator.WriteLine("		public DataGrid AddGrids")
        Generator.WriteLine("		{")
        Generator.WriteLine("			set")
        Generator.WriteLine("			{")
        Generator.WriteLine("				if (mGrids == null)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					mGrids=new ArrayList();")
        Generator.WriteLine("				}")
        Generator.WriteLine("				if (!mGrids.Contains(value))")
        Generator.WriteLine("				{")
        Generator.WriteLine("					mGrids.Add(value);")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        ' Write-only. When set to true before pre-render, OnPreRender skips both the hide script
        ' and the tab HTML.
        Generator.WriteLine("		public bool AddMode")
        Generator.WriteLine("		{")
        Generator.WriteLine("			set")
        Generator.WriteLine("			{")
        Generator.WriteLine("				mAddMode = value;")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")
        Generator.WriteLine("		public bool SingleTabRow")
        Generator.WriteLine("		{")
        Generator.WriteLine("			get")
        Generator.WriteLine("			{")
        Generator.WriteLine("				return mSingleTabRow;")
        Generator.WriteLine("			}")
        Generator.WriteLine("			set")
        Generator.WriteLine("			{")
        Generator.WriteLine("				mSingleTabRow=value;")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")
        Generator.WriteLine("			")
        Generator.WriteLine("		public int TabNumberPerRow")
        Generator.WriteLine("		{")
        Generator.WriteLine("			get")
        Generator.WriteLine("			{")
        Generator.WriteLine("				return mTabNumberPerRow;")
        Generator.WriteLine("			}")
        Generator.WriteLine("			set")
        Generator.WriteLine("			{")
        Generator.WriteLine("				mTabNumberPerRow=value;")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion Public properties")
        Generator.WriteLine("")
        Generator.WriteLine("		#region Page setup code")
        ' Empty handler that InitializeComponent attaches to Load. No tab work happens at load
        ' time; all of it runs in OnPreRender.
        Generator.WriteLine("		private void Page_Load(object sender, System.EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			// Put user code to initialize the page here")
        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion Page setup code")
        Generator.WriteLine("")
        Generator.WriteLine("		#region Handle creation of tabs")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// OnPreRender event handles the creation of tabs")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""e"">Event Arguments</param>")
        ' In add mode neither the hide script nor the tab HTML is produced. Otherwise AddGrids
        ' must have been set at least once before this point: mGrids stays null until then,
        ' and both methods loop over it. CreateTabs builds a single tab row when SingleTabRow is
        ' true or there are fewer grids than TabNumberPerRow; otherwise CreateMultipleTabs is
        ' called.
        Generator.WriteLine("		protected override void OnPreRender (EventArgs e) ")
        Generator.WriteLine("		{")
        Generator.WriteLine("			if (!mAddMode)")
        Generator.WriteLine("			{")
        ' The hideChildGrids function is registered as a client script block before either builder
        ' registers its startup script. The startup scripts call that function, so it must exist
        ' when they run.
        Generator.WriteLine("				CreateHideChildGridsScript();")
        Generator.WriteLine("				if ((mGrids.Count < mTabNumberPerRow) || mSingleTabRow)")
        Generator.WriteLine("					CreateTabs();")
        Generator.WriteLine("				else")
        Generator.WriteLine("					CreateMultipleTabs();")
        Generator.WriteLine("			}		")
        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion Handle creation of tabs")
        Generator.WriteLine("")
        Generator.WriteLine("		#region Web Form Designer generated code")
        ' InitializeComponent is called before base.OnInit so the Load handler is attached before
        ' the base Init processing runs.
        Generator.WriteLine("		protected override void OnInit(EventArgs e)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			//")
        Generator.WriteLine("			// CODEGEN: This call is required by the ASP.NET Web Form Designer.")
        Generator.WriteLine("			//")
        Generator.WriteLine("			InitializeComponent();")
        Generator.WriteLine("			base.OnInit(e);")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		///		Required method for Designer support - do not modify")
        Generator.WriteLine("		///		the contents of this method with the code editor.")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		private void InitializeComponent()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			this.Load += new System.EventHandler(this.Page_Load);")
        Generator.WriteLine("		}")
        Generator.WriteLine("		#endregion")
        Generator.WriteLine("")

        Generator.WriteLine("		#region Tab setup code")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Method to create tabs on the page")
        Generator.WriteLine("		/// </summary>")
        ' Builds one row of tabs. An outer table has left, middle and right cells with background
        ' images, and an inner table row is filled by CreateTab. The result is written into
        ' litTableContents, and a startup script shows the currently selected grid. A grid in edit
        ' mode is moved to the front of the row.
        Generator.WriteLine("		public void CreateTabs()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			DataGrid curGrid;")
        Generator.WriteLine("			string TabLabel = """";")
        Generator.WriteLine("			int EditedGridNumber = -1;")
        Generator.WriteLine("			// setup tabs")
        ' The selection is kept as text in the hidden field. When the field is empty it is set to
        ' "0", so the first grid is selected on first display and CreateTab's string comparison of
        ' tabCount with the field matches tab 0. Any stored value must parse as an integer and
        ' index an existing grid, or int.Parse or the ArrayList indexer throws when the script is
        ' built.
        Generator.WriteLine("			string strCurrentlySelectedSection = ""0"";")
        Generator.WriteLine("			if (CurrentlySelectedSub.Value.Length != 0)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				strCurrentlySelectedSection = CurrentlySelectedSub.Value;")
        Generator.WriteLine("			}")
        Generator.WriteLine("			else")
        Generator.WriteLine("			{")
        Generator.WriteLine("				CurrentlySelectedSub.Value = strCurrentlySelectedSection;")
        Generator.WriteLine("			}")
        Generator.WriteLine("			System.Text.StringBuilder strTabContents = new System.Text.StringBuilder();")
        Generator.WriteLine("			strTabContents.Append("""");")
        ' Resetting tabCount makes element IDs start at ChildTab0 on every build, since CreateTab
        ' increments the field after each tab.
        Generator.WriteLine("			tabCount = 0;")
        Generator.WriteLine("")
        ' VB does not process backslash escapes, so \t, \n and \" pass through unchanged and
        ' become escape sequences in the generated C# string. Each doubled quote in the VB literal
        ' emits one quote character.
        Generator.WriteLine("			strTabContents.Append(""\t\t\t<table border=\""0\"" cellpadding=\""0\"" cellspacing=\""0\"" width=\""100%\"" ID=\""Table6\"">\n"");")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t<tr valign=\""top\"">\n"");")
        ' Background image names are assembled from Settings. For example, a TabStyle of "2" and a
        ' TabColorScheme of "blue" would give the image directory followed by
        ' /tabback2-blue-left.gif. The middle and right cells follow the same pattern with -middle
        ' and -right.
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t\t<td width=\""50\"" background='"" + Settings.GetImageDirForUserControl().ToString() + ""/tabback"" + Settings.TabStyle.ToString() + ""-"" + Settings.TabColorScheme.ToString() + ""-left.gif'>&nbsp;</td>\n"");")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t\t<td valign=\""middle\"" background='"" + Settings.GetImageDirForUserControl().ToString() + ""/tabback"" + Settings.TabStyle.ToString() + ""-"" + Settings.TabColorScheme.ToString() + ""-middle.gif' width=\""\"" height=\""25\"">\n"");")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t\t\t<table border=\""0\"" cellpadding=\""0\"" cellspacing=\""0\"" ID=\""Table7\"">\n"");")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t\t\t\t<tr>\n"");				")
        Generator.WriteLine("			// check to see if any grid is in edit mode")
        ' An EditItemIndex of -1 means a DataGrid has no row in edit mode. The loop stops at the
        ' first grid with an edit row, so only that grid's index is recorded even if several grids
        ' are being edited.
        Generator.WriteLine("			for (int x=0;x<mGrids.Count;x++)")
        Generator.WriteLine("			{			")
        Generator.WriteLine("				curGrid = (DataGrid)mGrids[x];")
        Generator.WriteLine("				if (curGrid.EditItemIndex != -1)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					mGridEditMode=true;")
        Generator.WriteLine("					EditedGridNumber = x;")
        Generator.WriteLine("					break;")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.WriteLine("			// show grid being edited as first tab")
        ' The edited grid is emitted first with tabCount set to its own index, so its element IDs
        ' and the value written for it still match its position in mGrids. Example: with three
        ' grids and grid 2 editing, tabs appear in the order 2, 0, 1 with IDs ChildTab2, ChildTab0
        ' and ChildTab1.
        Generator.WriteLine("			if (mGridEditMode==true)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				tabCount = EditedGridNumber;")
        Generator.WriteLine("				curGrid = (DataGrid)mGrids[EditedGridNumber];")
        ' A grid's TabLabel attribute supplies the tab text. Without it, the client ID with
        ' "MasterPage" replaced by "ctl00" is shown instead.
        Generator.WriteLine("				if (curGrid.Attributes[""TabLabel""] == null)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					TabLabel = curGrid.ClientID.Replace(""MasterPage"", ""ctl00"").ToString();")
        Generator.WriteLine("				}")
        Generator.WriteLine("				else")
        Generator.WriteLine("				{")
        Generator.WriteLine("					TabLabel = curGrid.Attributes[""TabLabel""].ToString();")
        Generator.WriteLine("				}")
        ' CreateTab receives the label, the client ID with the replacement, and the unmodified
        ' client ID. Both ID forms are used by the browser-side show and hide calls, each guarded,
        ' so whichever one names an existing element takes effect.
        Generator.WriteLine("				strTabContents.Append(CreateTab(TabLabel, curGrid.ClientID.Replace(""MasterPage"", ""ctl00"").ToString(), curGrid.ClientID.ToString()));")
        Generator.WriteLine("			}")
        Generator.WriteLine("			for (int x=0;x<mGrids.Count;x++)")
        Generator.WriteLine("			{			")
        Generator.WriteLine("				if (x != EditedGridNumber)")
        Generator.WriteLine("				{")
        ' In edit mode tabCount is reset to x for each remaining grid; otherwise CreateTab's
        ' increment after the edited grid would number the next tab as the edited index plus one.
        ' Without edit mode tabCount already equals x, since numbering starts at 0 and rises once
        ' per tab.
        Generator.WriteLine("					if (mGridEditMode)")
        Generator.WriteLine("					{")
        Generator.WriteLine("						tabCount = x;")
        Generator.WriteLine("					}")
        Generator.WriteLine("				  curGrid = (DataGrid)mGrids[x];")
        Generator.WriteLine("				  if (curGrid.Attributes[""TabLabel""] == null)")
        Generator.WriteLine("				  {")
        Generator.WriteLine("					  TabLabel = curGrid.ClientID.Replace(""MasterPage"", ""ctl00"").ToString();")
        Generator.WriteLine("				  }")
        Generator.WriteLine("				  else")
        Generator.WriteLine("				  {")
        Generator.WriteLine("					  TabLabel = curGrid.Attributes[""TabLabel""].ToString();")
        Generator.WriteLine("				  }")
        Generator.WriteLine("					strTabContents.Append(CreateTab(TabLabel, curGrid.ClientID.Replace(""MasterPage"", ""ctl00"").ToString(), curGrid.ClientID.ToString()));")
        Generator.WriteLine("			  }")
        Generator.WriteLine("			}")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t\t\t\t</tr>\n"");")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t\t\t</table>\n"");")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t\t</td>\n"");")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t\t<td width=\""50\"" background='"" + Settings.GetImageDirForUserControl().ToString() + ""/tabback"" + Settings.TabStyle.ToString() + ""-"" + Settings.TabColorScheme.ToString() + ""-right.gif'>&nbsp;</td>\n"");")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t</tr>\n"");")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t</table>\n"");")
        Generator.WriteLine("")
        ' The literal receives the whole table as raw markup, and assigning Text replaces anything
        ' built earlier in the request.
        Generator.WriteLine("			litTableContents.Text = strTabContents.ToString();")
        Generator.WriteLine("")
        Generator.WriteLine("			//pre select correct tab")
        Generator.WriteLine("			System.Text.StringBuilder Script = new System.Text.StringBuilder();				")
        ' Each statement sits in its own try block with an empty catch, so a missing grid element
        ' does not stop the statements after it. After every grid is hidden, the selected grid is
        ' referred to by its ID as a bare script name and shown under both ID forms.
        Generator.WriteLine("			Script.Append(""<script>"");")
        Generator.WriteLine("			Script.Append(""try {"");")
        Generator.WriteLine("			Script.Append(""hideChildGrids();"");	")
        Generator.WriteLine("			Script.Append(""	}"");")
        Generator.WriteLine("			Script.Append(""catch (error) {}"");")
        Generator.WriteLine("			Script.Append(""try {"");")
        ' The hidden-field index selects the grid from mGrids by its original position, regardless
        ' of the reordering done for an edited grid.
        Generator.WriteLine("			Script.Append(((DataGrid)mGrids[int.Parse(strCurrentlySelectedSection)]).ClientID.Replace(""MasterPage"", ""ctl00"").ToString() + "".style.display='block';"");")
        Generator.WriteLine("			Script.Append(""	}"");")
        Generator.WriteLine("			Script.Append(""catch (error) {}"");")
        Generator.WriteLine("			Script.Append(""try {"");")
        Generator.WriteLine("			Script.Append(((DataGrid)mGrids[int.Parse(strCurrentlySelectedSection)]).ClientID.ToString() + "".style.display='block';"");")
        Generator.WriteLine("			Script.Append(""	}"");")
        Generator.WriteLine("			Script.Append(""catch (error) {}"");")
        Generator.WriteLine("			Script.Append(""</script>"" );")
        ' The key includes this control's ClientID, so two ChildTabs instances on one page
        ' register separate scripts. The check keeps a second call on the same instance from
        ' registering the script again.
        Generator.WriteLine("			if (!Page.ClientScript.IsStartupScriptRegistered(this.ClientID + ""ChildTabsScript""))")
        Generator.WriteLine("			{")
        Generator.WriteLine("				Page.ClientScript.RegisterStartupScript(this.GetType(), this.ClientID + ""ChildTabsScript"", Script.ToString());")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Method to create multiple rows of tabs on the page")
        Generator.WriteLine("		/// </summary>")
        ' Lays out tabs in several rows of TabNumberPerRow cells inside the inner table, numbering
        ' them from 0 in grid order. Unlike CreateTabs, an edited grid is not moved first; edit
        ' mode only makes CreateTab render the tabs without handlers, in gray except the selected
        ' one. The outer cells use CSS background-image with no-repeat, and one extra empty cell
        ' follows the right cell.
        Generator.WriteLine("		public void CreateMultipleTabs()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			DataGrid curGrid;")
        Generator.WriteLine("			string TabLabel = """";")
        Generator.WriteLine("			//int MaxLabelLength = 0;			")
        Generator.WriteLine("			// setup tabs")
        Generator.WriteLine("			string strCurrentlySelectedSection = ""0"";")
        Generator.WriteLine("			if (CurrentlySelectedSub.Value.Length != 0)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				strCurrentlySelectedSection = CurrentlySelectedSub.Value;")
        Generator.WriteLine("			}")
        Generator.WriteLine("			else")
        Generator.WriteLine("			{")
        Generator.WriteLine("				CurrentlySelectedSub.Value = strCurrentlySelectedSection;")
        Generator.WriteLine("			}")
        Generator.WriteLine("			System.Text.StringBuilder strTabContents = new System.Text.StringBuilder();")
        Generator.WriteLine("			strTabContents.Append("""");")
        Generator.WriteLine("			tabCount = 0;")
        Generator.WriteLine("")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t<table border=\""0\"" cellpadding=\""0\"" cellspacing=\""0\"" width=\""100%\"" ID=\""Table6\"">\n"");")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t<tr valign=\""top\"">\n"");")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t\t<td width=\""50\"" style=\""background-image: url('"" + Settings.GetImageDirForUserControl().ToString() + ""/tabback"" + Settings.TabStyle.ToString() + ""-"" + Settings.TabColorScheme.ToString() + ""-left.gif'); background-repeat: no-repeat;\"">&nbsp;</td>\n"");")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t\t<td valign=\""middle\"" style=\""background-image: url('"" + Settings.GetImageDirForUserControl().ToString() + ""/tabback"" + Settings.TabStyle.ToString() + ""-"" + Settings.TabColorScheme.ToString() + ""-middle.gif'); background-repeat: no-repeat;\"" width=\""\"" height=\""25\"">\n"");")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t\t\t<table border=\""0\"" cellpadding=\""0\"" cellspacing=\""0\"" ID=\""Table7\"">\n"");")
        Generator.WriteLine("")
        Generator.WriteLine("			// check to see if any grid is in edit mode")
        ' Here the loop only sets mGridEditMode. No index is recorded because tab order stays the
        ' grid order.
        Generator.WriteLine("			for (int x=0;x<mGrids.Count;x++)")
        Generator.WriteLine("			{			")
        Generator.WriteLine("				curGrid = (DataGrid)mGrids[x];")
        Generator.WriteLine("				if (curGrid.EditItemIndex != -1)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					mGridEditMode=true;")
        Generator.WriteLine("					break;")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}			")
        ' The row count comes from integer division of the last grid index. With 7 grids and
        ' 5 per row, outerloop runs 0..1 and gives rows of 5 and 2; with 10 grids it also runs
        ' 0..1. TabNumberPerRow must be greater than zero, because zero divides by zero here.
        Generator.WriteLine("			for (int outerloop = 0;outerloop <= ((mGrids.Count-1)/mTabNumberPerRow);outerloop++)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				strTabContents.Append(""\t\t\t\t\t\t\t<tr>\n"");				")
        ' Each row tries TabNumberPerRow positions and skips those past the end, so the last row
        ' can be short. Example: with 7 grids and 5 per row, the second row (outerloop 1) tries
        ' indices 5 to 9 and renders only 5 and 6.
        Generator.WriteLine("				for (int x=0;x<mTabNumberPerRow;x++)")
        Generator.WriteLine("				{			")
        Generator.WriteLine("					if ((x+(outerloop*mTabNumberPerRow)) < mGrids.Count)")
        Generator.WriteLine("					{")
        Generator.WriteLine("						curGrid = (DataGrid)mGrids[x+(outerloop*mTabNumberPerRow)];")
        Generator.WriteLine("						if (curGrid.Attributes[""TabLabel""] == null)")
        Generator.WriteLine("						{")
        Generator.WriteLine("							TabLabel = curGrid.ClientID.Replace(""MasterPage"", ""ctl00"").ToString();")
        Generator.WriteLine("						}")
        Generator.WriteLine("						else")
        Generator.WriteLine("						{")
        Generator.WriteLine("							TabLabel = curGrid.Attributes[""TabLabel""].ToString();")
        Generator.WriteLine("						}")
        ' tabCount is not reset between rows, so IDs continue across rows; with 7 grids the second
        ' row holds ChildTab5 and ChildTab6.
        Generator.WriteLine("						strTabContents.Append(CreateTab(TabLabel, curGrid.ClientID.Replace(""MasterPage"", ""ctl00"").ToString(), curGrid.ClientID.ToString()));")
        Generator.WriteLine("					}")
        Generator.WriteLine("				}")
        Generator.WriteLine("				strTabContents.Append(""\t\t\t\t\t\t\t</tr>\n"");")
        Generator.WriteLine("			}")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t\t\t</table>\n"");")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t\t</td>\n"");")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t\t<td width=\""50\"" style=\""background-image: url('"" + Settings.GetImageDirForUserControl().ToString() + ""/tabback"" + Settings.TabStyle.ToString() + ""-"" + Settings.TabColorScheme.ToString() + ""-right.gif'); background-repeat: no-repeat;\"">&nbsp;</td>\n"");")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t\t<td width=\""50\"" >&nbsp;</td>\n"");")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t\t</tr>\n"");")
        Generator.WriteLine("			strTabContents.Append(""\t\t\t</table>\n"");")
        Generator.WriteLine("")
        Generator.WriteLine("			litTableContents.Text = strTabContents.ToString();")
        Generator.WriteLine("")
        Generator.WriteLine("			//pre select correct tab")
        Generator.WriteLine("			System.Text.StringBuilder Script = new System.Text.StringBuilder();				")
        Generator.WriteLine("			Script.Append(""<script>"");")
        ' All three statements share one try block. If the hideChildGrids call or showing the grid
        ' under the first ID form throws, the remaining statements are skipped.
        Generator.WriteLine("			Script.Append(""try {"");")
        Generator.WriteLine("			Script.Append(""hideChildGrids();"");	")
        Generator.WriteLine("			Script.Append(((DataGrid)mGrids[int.Parse(strCurrentlySelectedSection)]).ClientID.Replace(""MasterPage"", ""ctl00"").ToString() + "".style.display='block';"");")
        Generator.WriteLine("			Script.Append(((DataGrid)mGrids[int.Parse(strCurrentlySelectedSection)]).ClientID.ToString() + "".style.display='block';"");")
        Generator.WriteLine("			Script.Append(""	}"");")
        Generator.WriteLine("			Script.Append(""catch (error) {}"");")
        Generator.WriteLine("			Script.Append(""</script>"" );")
        Generator.WriteLine("			if (!Page.ClientScript.IsClientScriptBlockRegistered(this.ClientID + ""ChildTabsScript""))")
        Generator.WriteLine("			{")
        Generator.WriteLine("				Page.ClientScript.RegisterStartupScript(this.GetType(), this.ClientID + ""ChildTabsScript"", Script.ToString());")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// Creates a tab for a sub screen")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <param name=""strTabText"">Text to display on the tab</param>")
        Generator.WriteLine("		/// <param name=""strTarget"">Target grid</param>")
        Generator.WriteLine("		/// <returns>HTML to create the tab</returns>")
        ' Returns the markup for one tab: an outer cell with ID ChildTab{n}Span holding a small
        ' table plus a 5-pixel separator. That table has left, middle and right cells with IDs
        ' ChildTab{n}_Left, ChildTab{n} and ChildTab{n}_Right, where n is the current tabCount.
        ' tabCount is incremented on the way out, so callers control numbering by setting the
        ' field before a call.
        Generator.WriteLine("		public string CreateTab(string strTabText, string strTarget, string strRawTarget)")
        Generator.WriteLine("		{")
        Generator.WriteLine("			System.Text.StringBuilder tab=new System.Text.StringBuilder();")
        Generator.WriteLine("			// normal tab color")
        Generator.WriteLine("			string TabColor = Settings.TabColorScheme.ToString();")
        Generator.WriteLine("			// start cell")
        Generator.WriteLine("			tab.Append(""\t<td id=\""ChildTab"" + tabCount.ToString() + ""Span\""\n"");")
        ' Mouse and click handlers are written only when no grid is being edited. In edit mode the
        ' outer cell gets a title tooltip instead and TabColor becomes gray, so non-selected tabs
        ' use the gray images and clicking does nothing.
        Generator.WriteLine("			if (!mGridEditMode)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// only add javascript events if they are relevant - ie when all the grids are in normal mode")
        Generator.WriteLine("				// onmouseout section")
        ' On mouse-out the three cells go back to the normal scheme images, unless this tab's
        ' number equals the hidden field's value, which marks it as the selected tab.
        Generator.WriteLine("				tab.Append(""\tonmouseout=\""if ("" + CurrentlySelectedSub.ClientID + "".value != "" + tabCount.ToString() + "")"");")
        Generator.WriteLine("				tab.Append(""{ChildTab"" + tabCount.ToString() + ""_Left.background='"" + Settings.GetImageDirForUserControl().ToString() + ""/tab"" + Settings.TabStyle.ToString() + ""-"" + TabColor + ""_left.gif';"");")
        Generator.WriteLine("				tab.Append(""ChildTab"" + tabCount.ToString() + "".background='"" + Settings.GetImageDirForUserControl().ToString() + ""/Tab"" + Settings.TabStyle.ToString() + ""-"" + TabColor + ""_mid.gif';"");")
        Generator.WriteLine("				tab.Append(""ChildTab"" + tabCount.ToString() + ""_Right.background='"" + Settings.GetImageDirForUserControl().ToString() + ""/Tab"" + Settings.TabStyle.ToString() + ""-"" + TabColor + ""_right.gif';}\""\n"");")
        Generator.WriteLine("				// onmouseover section")
        ' Hover uses the script image objects RollOverTabLeft, RollOverTab and RollOverTabRight,
        ' which must exist in the browser page when the handler fires.
        Generator.WriteLine("				tab.Append(""\tonmouseover=\""this.style.cursor='hand';if ("" + CurrentlySelectedSub.ClientID + "".value != "" + tabCount.ToString() + "")"");")
        Generator.WriteLine("				tab.Append(""{ChildTab"" + tabCount.ToString() + ""_Left.background=RollOverTabLeft.src;"");")
        Generator.WriteLine("				tab.Append(""ChildTab"" + tabCount.ToString() + "".background=RollOverTab.src;"");")
        Generator.WriteLine("				tab.Append(""ChildTab"" + tabCount.ToString() + ""_Right.background=RollOverTabRight.src; }\""\n"");")
        Generator.WriteLine("				// onclick section			")
        ' The click handler first resets the currently selected tab to the normal images, finding
        ' it by building its ID from the hidden field value with eval. It then gives this tab the
        ' selected images.
        Generator.WriteLine("				tab.Append(""\tonclick=\""eval('ChildTab' + "" + CurrentlySelectedSub.ClientID + "".value + '_Left').background='"" + Settings.GetImageDirForUserControl().ToString() + ""/Tab"");")
        Generator.WriteLine("				tab.Append(Settings.TabStyle.ToString() + ""-"" + TabColor + ""_Left.gif';"");")
        Generator.WriteLine("				tab.Append(""eval('ChildTab' + "" + CurrentlySelectedSub.ClientID + "".value).background='"" + Settings.GetImageDirForUserControl().ToString() + ""/Tab"");")
        Generator.WriteLine("				tab.Append(Settings.TabStyle.ToString() + ""-"" + TabColor + ""_Mid.gif';"");")
        Generator.WriteLine("				tab.Append(""eval('ChildTab' + "" + CurrentlySelectedSub.ClientID + "".value + '_Right').background='"" + Settings.GetImageDirForUserControl().ToString() + ""/Tab"");")
        Generator.WriteLine("				tab.Append(Settings.TabStyle.ToString() + ""-"" + TabColor + ""_Right.gif';"");")
        Generator.WriteLine("				tab.Append(""ChildTab"" + tabCount.ToString() + ""_Left.background=SelectedTabLeft.src;"");")
        Generator.WriteLine("				tab.Append(""ChildTab"" + tabCount.ToString() + "".background=SelectedTab.src;"");")
        Generator.WriteLine("				tab.Append(""ChildTab"" + tabCount.ToString() + ""_Right.background=SelectedTabRight.src;"");")
        ' The click stores this tab's number in the hidden field and writes the processed target
        ' ID into the NavToSub form field named in the literal. It then hides all grids and shows
        ' this tab's grid under both ID forms.
        Generator.WriteLine("				tab.Append(CurrentlySelectedSub.ClientID + "".value='"" + tabCount.ToString() + ""';aspnetForm.MasterPage_PageContent_NavToSub.value='"" + strTarget + ""';"");")
        Generator.WriteLine("				tab.Append(""hideChildGrids();showChildGrid('"" + strTarget + ""');showChildGrid('"" + strRawTarget + ""');\"""");")
        Generator.WriteLine("			}")
        Generator.WriteLine("			else")
        Generator.WriteLine("			{")
        Generator.WriteLine("				tab.Append(""\tTitle=\""A grid is currently being edited\"""");")
        Generator.WriteLine("				// disabled tab color")
        Generator.WriteLine("				TabColor = ""gray"";")
        Generator.WriteLine("			}")
        Generator.WriteLine("			tab.Append("">\n"");")
        Generator.WriteLine("")
        Generator.WriteLine("			// start of table")
        Generator.WriteLine("			tab.Append(""\t\t\t\t<table border=0 cellpadding=0 cellspacing=0>\n"");")
        Generator.WriteLine("			tab.Append(""\t\t\t\t\t<tr valign=\""middle\"">\n"");")
        Generator.WriteLine("")
        Generator.WriteLine("			// left section of tab")
        Generator.WriteLine("			tab.Append(""\t\t\t\t\t\t<td id=\""ChildTab"" + tabCount.ToString() + ""_Left\"" align='center' nowrap width='36' height='19' alt=''"");")
        ' The hidden field value is compared as text with tabCount, and a match uses
        ' SelectedTabColorScheme. The same test is repeated for the middle and right cells.
        Generator.WriteLine("			if (tabCount.ToString() == CurrentlySelectedSub.Value)")
        Generator.WriteLine("				tab.Append("" background='"" + Settings.GetImageDirForUserControl().ToString() + ""/Tab"" + Settings.TabStyle.ToString() + ""-"" + Settings.SelectedTabColorScheme + ""_Left.gif' width='36' height='19'"");")
        Generator.WriteLine("			else")
        Generator.WriteLine("				tab.Append("" background='"" + Settings.GetImageDirForUserControl().ToString() + ""/Tab"" + Settings.TabStyle.ToString() + ""-"" + TabColor + ""_Left.gif' width='36' height='19'"");")
        Generator.WriteLine("			tab.Append(""></td>\n"");")
        Generator.WriteLine("")
        Generator.WriteLine("			// middle of tab")
        Generator.WriteLine("			if (mSingleTabRow)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				tab.Append(""\t\t\t\t\t\t<td class=\""TabText\"" nowrap id='ChildTab"" + tabCount.ToString() + ""' align='center' height='19' alt='"" + strTabText + ""'"");")
        Generator.WriteLine("			}")
        Generator.WriteLine("			else")
        Generator.WriteLine("			{")
        Generator.WriteLine("				// calculate width based on max number of characters")
        ' When SingleTabRow is false, middle cells get a fixed width from the longest label: 7
        ' pixels per character plus 20. Example: a longest label of 12 characters gives 12 * 7 +
        ' 20 = 104px. MaxLabelLength scans every grid again for each tab. This branch also applies
        ' in CreateTabs when SingleTabRow is false but there are fewer grids than TabNumberPerRow.
        Generator.WriteLine("				int ExpandedWidth = (MaxLabelLength() * 7) + 20;")
        Generator.WriteLine("				tab.Append(""\t\t\t\t\t\t<td class=\""TabText\"" width=\"""" + ExpandedWidth.ToString() + ""px\"" nowrap id='ChildTab"" + tabCount.ToString() + ""' align='center' height='19' alt='"" + strTabText + ""'"");")
        Generator.WriteLine("			}")
        Generator.WriteLine("			if (tabCount.ToString() == CurrentlySelectedSub.Value)")
        Generator.WriteLine("				tab.Append("" background='"" + Settings.GetImageDirForUserControl().ToString() + ""/Tab"" + Settings.TabStyle.ToString() + ""-"" + Settings.SelectedTabColorScheme + ""_Mid.gif'>"");")
        Generator.WriteLine("			else")
        Generator.WriteLine("				tab.Append("" background='"" + Settings.GetImageDirForUserControl().ToString() + ""/Tab"" + Settings.TabStyle.ToString() + ""-"" + TabColor + ""_Mid.gif'>"");")
        ' The label is appended as it is, both here and in the alt attribute above, so it must
        ' already be valid HTML text for those positions.
        Generator.WriteLine("			tab.Append(strTabText);")
        Generator.WriteLine("			tab.Append(""</td>\n"");			")
        Generator.WriteLine("")
        Generator.WriteLine("			// right section of tab")
        Generator.WriteLine("			tab.Append(""\t\t\t\t\t\t<td id=\""ChildTab"" + tabCount.ToString() + ""_Right\"" align='center' nowrap width='36' height='19' alt=''"");")
        Generator.WriteLine("			if (tabCount.ToString() == CurrentlySelectedSub.Value)")
        Generator.WriteLine("				tab.Append("" background='"" + Settings.GetImageDirForUserControl().ToString() + ""/Tab"" + Settings.TabStyle.ToString() + ""-"" + Settings.SelectedTabColorScheme + ""_Right.gif' width='36' height='19'"");")
        Generator.WriteLine("			else")
        Generator.WriteLine("				tab.Append("" background='"" + Settings.GetImageDirForUserControl().ToString() + ""/Tab"" + Settings.TabStyle.ToString() + ""-"" + TabColor + ""_Right.gif' width='36' height='19'"");")
        Generator.WriteLine("			tab.Append(""></td>\n"");")
        Generator.WriteLine("")
        Generator.WriteLine("			// seperator cell")
        Generator.WriteLine("			tab.Append(""\t\t\t\t\t\t<td width=\""5\""></td>\n"");")
        Generator.WriteLine("")
        Generator.WriteLine("			// close table")
        Generator.WriteLine("			tab.Append(""</tr>\n</table>\n"");")
        Generator.WriteLine("			// close cell")
        Generator.WriteLine("			tab.Append(""</td>\n"");")
        Generator.WriteLine("")
        Generator.WriteLine("			tabCount++;")
        Generator.WriteLine("")
        Generator.WriteLine("			return tab.ToString();")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// MaxLabelLength")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <returns>Length</returns>")
        ' Applies the same label rule as the builders, using the attribute first and the processed
        ' client ID otherwise, and returns the longest length. With no grids it returns 0.
        Generator.WriteLine("		private int MaxLabelLength()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			int MaxLabelLength = 0;")
        Generator.WriteLine("			DataGrid curGrid = null;")
        Generator.WriteLine("			string TabLabel = """";")
        Generator.WriteLine("")
        Generator.WriteLine("			// get max label length")
        Generator.WriteLine("			for (int x = 0;x<mGrids.Count;x++)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				curGrid = (DataGrid)mGrids[x];")
        Generator.WriteLine("				if (curGrid.Attributes[""TabLabel""] == null)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					TabLabel = curGrid.ClientID.Replace(""MasterPage"", ""ctl00"").ToString();")
        Generator.WriteLine("				}")
        Generator.WriteLine("				else")
        Generator.WriteLine("				{")
        Generator.WriteLine("					TabLabel = curGrid.Attributes[""TabLabel""].ToString();")
        Generator.WriteLine("				}")
        Generator.WriteLine("				if (TabLabel.Length > MaxLabelLength)")
        Generator.WriteLine("				{")
        Generator.WriteLine("					MaxLabelLength = TabLabel.Length;")
        Generator.WriteLine("				}")
        Generator.WriteLine("			}")
        Generator.WriteLine("			return MaxLabelLength;")
        Generator.WriteLine("		}")
        Generator.WriteLine("")
        Generator.WriteLine("		/// <summary>")
        Generator.WriteLine("		/// CreateHideChildGridsScript")
        Generator.WriteLine("		/// </summary>")
        Generator.WriteLine("		/// <remarks>")
        Generator.WriteLine("		/// This function creates a script which switched off all grids that are known to this control.")
        Generator.WriteLine("		/// </remarks>")
        ' Writes a script function, hideChildGrids, that sets display to none for every grid,
        ' first under the raw client ID and again under the ID with "MasterPage" replaced by
        ' "ctl00". Each attempt checks that the element has a style and sits in its own try block,
        ' so a missing element is skipped. The block is registered once per control instance,
        ' keyed by its ClientID.
        Generator.WriteLine("		private void CreateHideChildGridsScript()")
        Generator.WriteLine("		{")
        Generator.WriteLine("			DataGrid curGrid = null;")
        Generator.WriteLine("")
        Generator.WriteLine("			//pre select correct tab")
        Generator.WriteLine("			System.Text.StringBuilder Script = new System.Text.StringBuilder();				")
        Generator.WriteLine("			Script.Append(""<script>"" + Environment.NewLine);")
        Generator.WriteLine("			Script.Append(""function hideChildGrids()"" + Environment.NewLine + ""{"" + Environment.NewLine);")
        Generator.WriteLine("			for (int x=0;x<mGrids.Count;x++)")
        Generator.WriteLine("			{")
        Generator.WriteLine("				curGrid = (DataGrid)mGrids[x];")
        Generator.WriteLine("				string GridName = curGrid.ClientID;")
        Generator.WriteLine("				string ProcessedGridName = curGrid.ClientID.Replace(""MasterPage"", ""ctl00"");")
        Generator.WriteLine("				Script.Append(""try"" + Environment.NewLine + ""{"" + Environment.NewLine);")
        Generator.WriteLine("				Script.Append(""if ("" + GridName + "".style)"" + Environment.NewLine);")
        Generator.WriteLine("				Script.Append(""{"" + Environment.NewLine);")
        Generator.WriteLine("				Script.Append(GridName + "".style.display = \""none\"";"" + Environment.NewLine);")
        Generator.WriteLine("				Script.Append(""}"" + Environment.NewLine);")
        Generator.WriteLine("				Script.Append(""}"" + Environment.NewLine);")
        ' The alert inside the catch is emitted as a script comment, so errors are ignored in the
        ' browser without any message.
        Generator.WriteLine("				Script.Append(""catch (error)"" + Environment.NewLine + ""{"" + Environment.NewLine + "" // alert ('"" + GridName + "" error = ' + error);"" + Environment.NewLine + ""}"" + Environment.NewLine);")
        Generator.WriteLine("				Script.Append(""try"" + Environment.NewLine + ""{"" + Environment.NewLine);")
        Generator.WriteLine("				Script.Append(""if ("" + ProcessedGridName + "".style)"" + Environment.NewLine);")
        Generator.WriteLine("				Script.Append(""{"" + Environment.NewLine);")
        Generator.WriteLine("				Script.Append(ProcessedGridName + "".style.display = \""none\"";"" + Environment.NewLine);")
        Generator.WriteLine("				Script.Append(""}"" + Environment.NewLine);")
        Generator.WriteLine("				Script.Append(""}"" + Environment.NewLine);")
        Generator.WriteLine("				Script.Append(""catch (error)"" + Environment.NewLine + ""{"" + Environment.NewLine + ""// alert ('"" + ProcessedGridName + "" error = ' + error);"" + Environment.NewLine + ""}"" + Environment.NewLine);")
        Generator.WriteLine("			}")
        Generator.WriteLine("			Script.Append(""}"" + Environment.NewLine);")
        Generator.WriteLine("			Script.Append(""</script>"" + Environment.NewLine);")
        Generator.WriteLine("			if (!Page.ClientScript.IsClientScriptBlockRegistered(this.ClientID + ""HideChildGridsScript""))")
        Generator.WriteLine("			{")
        Generator.WriteLine("				Page.ClientScript.RegisterClientScriptBlock(this.GetType(), this.ClientID + ""HideChildGridsScript"", Script.ToString());")
        Generator.WriteLine("			}")
        Generator.WriteLine("		}")
        Generator.WriteLine("	#endregion Tab setup code")
        Generator.WriteLine("	}")
        Generator.WriteLine("}")
    End Sub

#End Region

End Class
