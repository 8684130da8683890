Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices

''' <summary>
''' Generates the markup of an ASP.NET print-list page for one table by calling the Generator's
''' Write and WriteLine methods in order. It also holds the helper classes that collect cascade
''' drop-down code from the column settings.
''' </summary>
Public Class Template
''' <summary>
''' Writes a complete .aspx page. It starts with the page directive, then registers the user
''' controls, then writes a datagrid with one template column per table column. Text comes out in
''' the order of the Write calls, so moving a call moves that text in the generated page.
''' </summary>
Sub GenerateCode( ByRef Generator As SchemaGenerator)
	Dim Items As CascadeItems
	Dim HideOnPageLoad As String
	Dim mcatInsertEnabled As Boolean
	Dim mcatCriteriaDisplay As Boolean
	Dim mcatExportEnabled As Boolean
	Dim mcatKeywordSearchEnabled As Boolean
	Dim Description As String
	Dim UseDBMetaData As Boolean

	mcatInsertEnabled = Generator.Table.FindCustomParamBooleanWithDefault("ListAddNew", True)
	mcatCriteriaDisplay = Generator.Table.FindCustomParamBooleanWithDefault("ListShowCriteria", True)
	' Holds a CSS display value: "block" when ListShowCriteria is true (the default) and "none"
	' otherwise.
	HideOnPageLoad = "none"
	If mcatCriteriaDisplay Then
    	HideOnPageLoad = "block"
    End If
    
    
	mcatExportEnabled = Generator.Table.FindCustomParamBooleanWithDefault("ListExportCSV", True)
	mcatKeywordSearchEnabled = Generator.Table.FindCustomParamBooleanWithDefault("ListKeywordSearch", True)
	Description = Generator.EscapedXML(Generator.Table.FindCustomParamWithDefault("Description",Generator.Table.TableName))
	' Constructing CascadeItems reads every column's ColumnDisplayType settings to build the
	' cascade entries.
	Items = New CascadeItems(Generator, Generator.Table)
	' Defaults to false. When true, it forces every grid column to be visible, whatever ListGrid
	' says.
	UseDBMetaData = Generator.ParametersBooleanWithDefault("UseDBMetaData",false)
	
	' Doubled quotes in VB literals come out as single quotes. For example, a PascalCaseName of
	' "Orders" with PageSuffix "vb" gives CodeFile="OrdersListPrint.aspx.vb" and
	' Inherits="<Namespace>.OrdersListPrint".
	Generator.Write("<%@ Page Language=""")
	Generator.Write(Generator.Parameters("PageLanguage"))
	Generator.Write(""" MasterPageFile=""~/PrintFrame.master"" AutoEventWireup=""false"" CodeFile=""")
	Generator.Write(Generator.Table.PascalCaseName)
	Generator.Write("ListPrint.aspx.")
	Generator.Write(Generator.Parameters("PageSuffix"))
	Generator.Write(""" Inherits=""")
	Generator.Write(Generator.Parameters("Namespace"))
	Generator.Write(".")
	Generator.Write(Generator.Table.PascalCaseName)
	Generator.WriteLine("ListPrint""%>")
	' MasterType points at CATBaseMaster in the configured namespace, so the Master property of
	' the code-behind is typed as that class.
	Generator.Write("<%@ MasterType TypeName=""")
	Generator.Write(Generator.Parameters("Namespace"))
	Generator.WriteLine(".CATBaseMaster"" %>")
	Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""PageGroupTabs"" Src=""~/_uc/PageGroupTabs.ascx"" %>")
	Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""LookupBox"" Src=""~/_uc/LookupBox.ascx"" %>")
	Generator.WriteLine("<%@ Register TagPrefix=""Include"" TagName=""GridPageSizer"" Src=""~/_uc/GridPageSizer.ascx"" %>")
	Generator.Write("<%@ Import Namespace=""")
	Generator.Write(Generator.Parameters("Namespace"))
	Generator.WriteLine(""" %>")
	Generator.WriteLine("<asp:Content id=""Content1"" ContentPlaceHolderid=""PageContent"" Runat=""Server"">")
	' These server controls are not rendered to the browser (visible=false on the TextBoxes,
	' hidden inputs for the others), but they exist on the server under these ids.
	Generator.WriteLine("<asp:TextBox id=""_txtSortOrder"" runat=""server"" visible=""false"" cssclass=""TextBoxStyle""></asp:TextBox>")
	Generator.WriteLine("<asp:TextBox id=""_txtWhereClause"" runat=""server"" visible=""false"" cssclass=""TextBoxStyle""></asp:TextBox>")
	Generator.WriteLine("<input type=""hidden"" name=""GridCount"" id=""GridCount"" runat=""server"" />")
	Generator.WriteLine("<input type=""hidden"" name=""ShowHideMode"" id=""ShowHideMode"" runat=""server"" />")
	Generator.WriteLine("<Include:PageGroupTabs id=""PageGroupTabs1"" runat=""server""></Include:PageGroupTabs>")
	Generator.WriteLine("<asp:Literal id=""litHeader"" visible=""false"" runat=""server""></asp:Literal>")
	Generator.WriteLine("<br/>")
	Generator.WriteLine("<table class=""DefaultText"">")
	Generator.WriteLine("  <tr valign=""top"">")
	Generator.WriteLine("    <td colspan=""2"">")
	Generator.WriteLine("      <asp:Label id=""lblSystemError"" runat=""server"" forecolor=""red"" cssclass=""ErrorMessage""></asp:Label>")
	Generator.WriteLine("    </td>")
	Generator.WriteLine("  </tr>")
	Generator.WriteLine("</table>")
	Generator.WriteLine("<br/>")
	' Starts hidden, with the no-match message fixed in the markup.
	Generator.WriteLine("<asp:Label CssClass=""GridInfoNoResults"" id=""lblNoResults"" runat=""server"" visible=""false"">The specified search criteria produces no matches.</asp:Label>")
	Generator.WriteLine("<div id=""GridContainer"" runat=""server"">")
	' AllowPaging is false, so every bound row renders in the single grid. Sorting is off too,
	' even though each column below still gets a SortExpression.
	Generator.WriteLine("<asp:datagrid id=""grid"" runat=""server"" ")
	Generator.WriteLine(vbTab & "AllowPaging=""false"" ")
	Generator.WriteLine(vbTab & "AutoGenerateColumns=""false"" ")
	Generator.WriteLine(vbTab & "PagerStyle-Mode=""NumericPages""  ")
	Generator.WriteLine(vbTab & "cellspacing=""0"" ")
	Generator.WriteLine(vbTab & "cellpadding=""2"" ")
	Generator.WriteLine(vbTab & "AllowSorting=""false"" ")
	Generator.WriteLine(vbTab & "BorderColor=""black"" BorderWidth=""1px"" BorderStyle=""Solid"" ")
	Generator.WriteLine(vbTab & "Width=""100%"" GridLines=""Horizontal"" cssclass=""GridStyle"">")
	Generator.WriteLine(vbTab & "<HeaderStyle cssclass=""GridHeaderStyle""></HeaderStyle>")
	Generator.WriteLine(vbTab & "<Footerstyle cssclass=""GridFooterStyle""></Footerstyle>")
	Generator.WriteLine(vbTab & "<PagerStyle  cssclass=""GridPagerStyle"" Mode=""NumericPages"" Font-Italic=""false""></PagerStyle>")
	Generator.WriteLine(vbTab & "<ItemStyle cssclass=""GridItemStyle""></ItemStyle>")
	Generator.WriteLine(vbTab & "<AlternatingItemStyle cssclass=""GridItemStyle""></AlternatingItemStyle>")
	Generator.WriteLine(vbTab & "<Columns>")

	Dim mDisplayName As String
	Dim sColumnName As String
	Dim sControlType As String
	Dim sDateControl As String
	Dim blnListGrid As Boolean
	Dim strDBColName As String
	Dim strDisplayType As String

	' One TemplateColumn is emitted for each column, in the order of Table.Columns. Columns
	' excluded from the list are still written, with visible="false", so every column keeps a
	' control in the grid.
	For Each Column As ADOColumn In Generator.Table.Columns

		' Escaped because it goes into an XML attribute as the SortExpression.
		sColumnName = Generator.EscapedXML(Column.ColumnName)
		strDisplayType = Column.FindCustomParam("ColumnDisplayType")				
		' GetXMLElement takes values from inside the ColumnDisplayType setting string, such as
		' ControlType and DateControl.
		sControlType = Generator.GetXMLElement(strDisplayType, "ControlType")		
		mDisplayName = Generator.EscapedXML(Column.FindCustomParamWithDefault("Description",Column.ColumnName))
		sDateControl = Generator.GetXMLElement(strDisplayType, "DateControl")					
		' ListGrid defaults to true, so a column is shown unless it is explicitly turned off.
		blnListGrid = Column.FindCustomParamBooleanWithDefault("ListGrid",True)
		' Picks the language-specific escaped name by comparing PageSuffix without regard to case.
		' Any suffix other than VB or CS leaves it empty, and the DataBinder.Eval expression then
		' names an empty field.
		strDBColName = ""
		If Generator.Parameters("PageSuffix").ToUpper = "VB" Then
			strDBColName = Column.ColumnNameEscapedVB
		Elseif Generator.Parameters("PageSuffix").ToUpper = "CS" then
			strDBColName = Column.ColumnNameEscapedCS
		End If						
		If UseDBMetaData then
			blnListGrid = True
		End If
		' The two branches write the same tag and differ only in the visible attribute.
		If blnListGrid then
			Generator.Write(vbTab & vbTab & "<asp:TemplateColumn HeaderText=""")
			Generator.Write(mDisplayName)
			Generator.Write(""" SortExpression=""")
			Generator.Write(sColumnName)
			Generator.WriteLine(""" visible=""true"">")
		Else
			Generator.Write(vbTab & vbTab & "<asp:TemplateColumn HeaderText=""")
			Generator.Write(mDisplayName)
			Generator.Write(""" SortExpression=""")
			Generator.Write(sColumnName)
			Generator.WriteLine(""" visible=""false"">")
		End If
		Generator.WriteLine(vbTab & vbTab & vbTab & "<itemtemplate>")
		' Only DatePicker columns get a binding expression in the markup. Image and plain columns
		' emit controls with no value set here.
		If Column.DefaultControlType = "DatePicker" Then
			' The TimePicker format "{0:HH:mm}" shows 24-hour time, e.g. 14:05.
			If sDateControl = "TimePicker" Then
				Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:Label id=""lblr")
				Generator.Write(Column.PascalCaseName)
				Generator.Write(""" EnableViewState=""true"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""")
				Generator.Write(strDBColName)
				Generator.WriteLine(""", ""{0:HH:mm}"") %>'></asp:Label>" & vbTab & vbTab & " ")
			Else
				' The format string is joined at bind time from Settings.DateFormat. For example,
				' "dd/MM/yyyy" makes the expression "{0:dd/MM/yyyy}".
				Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:Label id=""lblr")
				Generator.Write(Column.PascalCaseName)
				Generator.Write(""" EnableViewState=""true"" runat=""server"" Text='<%# DataBinder.Eval(Container.DataItem,""")
				Generator.Write(strDBColName)
				Generator.WriteLine(""", ""{0:"" + Settings.DateFormat + ""}"") %>'></asp:Label>" & vbTab & vbTab & " ")
			End If
		Else
			' Image columns get a 64x64 server-side img named "img" plus PascalCaseName, with an
			' empty src.
			If Column.DataType = "image" Then
				Generator.Write(vbTab & vbTab & vbTab & vbTab & "<img alt=""")
				Generator.Write(mDisplayName)
				Generator.Write(""" runat=""server"" id=""img")
				Generator.Write(Column.PascalCaseName)
				Generator.WriteLine(""" width=""64"" height=""64"" style=""border:0px;"" src="""" />")
			Else
				' Plain columns get a label named "lblr" plus PascalCaseName, with no Text set.
				Generator.Write(vbTab & vbTab & vbTab & vbTab & "<asp:Label id=""lblr")
				Generator.Write(Column.PascalCaseName)
				Generator.WriteLine(""" EnableViewState=""true"" runat=""server""></asp:Label>" & vbTab & vbTab & " ")
			End If
		End if
		Generator.WriteLine(vbTab & vbTab & vbTab & "</ItemTemplate>")
		Generator.WriteLine(vbTab & vbTab & "</asp:TemplateColumn>")
	Next
	' Closes Columns, the datagrid, the GridContainer div and the Content block, in reverse order
	' of opening.
	Generator.WriteLine(vbTab & "</Columns>")
	Generator.WriteLine("</asp:datagrid>")
	Generator.WriteLine("</div>")
	Generator.WriteLine("</asp:Content>")
End Sub

''' <summary>
''' A list of CascadeItem entries built once from the column settings. Its query methods compare
''' column names without regard to case by upper-casing both sides.
''' </summary>
Public Class CascadeItems
  ''' <summary>
  ''' Filled only by the constructor. Each element is a CascadeItem.
  ''' </summary>
  Dim CascadeItemsArray As ArrayList = new ArrayList()

  ''' <summary>
  ''' For each column it reads the lookup settings. When the control is a DropDown, or a Popup not
  ''' marked FixedList "True", and a CascadeColumn is set, it builds C#-syntax text that reads
  ''' cbo&lt;Name&gt;'s selected value and calls UISupport.PopulateDropDown, then stores that text
  ''' as a CascadeItem.
  ''' </summary>
  Public Sub New(ByRef Generator As SchemaGenerator, ByVal objTable As ADOTable)
    Dim strCascadeTo As String
    Dim strCascadeFrom As String
    Dim strControlType As String
    Dim strFixedListValue As String
    Dim strFixedList As String
    Dim strLookupConnectionDefault As String
    Dim strLookupTable As String
    Dim strLookupColumn As String
    Dim strLookupValue As String
    Dim strLookupValue2 As String
    Dim strWhereColumn As String
    Dim strWhereOperator As String
    Dim strCascadeToControlName As String
    Dim strCascadeCode As String
    Dim strWhereClause As String
    Dim strDisplayType As String
    
	For Each Column As ADOColumn In objTable.Columns
		' Missing settings give an empty string, which is then passed to every GetXMLElement call
		' below.
		strDisplayType = Column.FindCustomParamWithDefault("ColumnDisplayType","")
  		strControlType = Generator.GetXMLElement(strDisplayType,"ControlType")
  		strLookupConnectionDefault = Generator.GetXMLElement(strDisplayType,"LookupConnectionDefault")
  		strLookupTable = Generator.GetXMLElement(strDisplayType,"LookupTable")
  		strLookupColumn = Generator.GetXMLElement(strDisplayType,"LookupColumn")
  		strLookupValue = Generator.GetXMLElement(strDisplayType,"LookupValue")
  		strLookupValue2 = Generator.GetXMLElement(strDisplayType,"LookupValue2")
  		' A second lookup value is appended comma-separated, e.g. "Id" and "Code" become
  		' "Id,Code".
  		If strLookupValue2 <> "" then
  			strLookupValue = strLookupValue & "," & strLookupValue2
  		End If
  		strWhereColumn = Generator.GetXMLElement(strDisplayType,"ParameterColumn")
  		strWhereOperator = Generator.GetXMLElement(strDisplayType,"ParameterCondition")
		strFixedList = Generator.GetXMLElement(strDisplayType,"FixedList")
		strFixedListValue = Generator.GetXMLElement(strDisplayType,"FixedListItems")
		strCascadeTo = Generator.GetXMLElement(strDisplayType,"CascadeColumn")
		strCascadeFrom = Column.ColumnName
		strCascadeToControlName = "cbo" & Column.PascalCaseName

		' This preamble is built for every column, but it is kept only when the condition below
		' holds.
		strCascadeCode = vbTab & vbTab & vbTab & "// Cascade the changes to the cbo" & Column.PascalCaseName	& " ComboBox" & Environment.NewLine	
		strCascadeCode = strCascadeCode & vbTab & vbTab & vbTab & "string ColumnValue = """";" & Environment.NewLine	
		strCascadeCode = strCascadeCode & vbTab & vbTab & vbTab & "if (cbo" & Column.PascalCaseName & ".SelectedItem != null && cbo" & Column.PascalCaseName & ".SelectedItem.Value.ToString().Length != 0)"	 & Environment.NewLine	
		strCascadeCode = strCascadeCode & vbTab & vbTab & vbTab & "{" & Environment.NewLine	
		strCascadeCode = strCascadeCode & vbTab & vbTab & vbTab & vbTab & "ColumnValue = cbo" & Column.PascalCaseName & ".SelectedItem.Value.ToString();" & Environment.NewLine	
		strCascadeCode = strCascadeCode & vbTab & vbTab & vbTab & "}" & Environment.NewLine	
		strWhereClause = ""
		' A fixed-list Popup is excluded, as is any column with no CascadeColumn.
		If (strControlType = "DropDown" or (strControlType = "Popup" and strFixedList <> "True")) and strCascadeTo <> "" then
			strCascadeCode = strCascadeCode & vbTab & vbTab & vbTab & "UISupport.PopulateDropDown(""" & strLookupConnectionDefault & "ConnectionString"", cbo" & Column.PascalCaseName & ".Items,""" & strLookupTable & """,""" & strLookupValue & """,""" & strLookupColumn & """,ColumnValue,"
			' The optional parameter filter comes first and is joined to the cascade condition
			' with " And ".
			If strWhereColumn <> "" then
				strWhereClause = strWhereClause & strWhereColumn & " " & strWhereOperator & " And "
			End If
			' Example for a non-numeric column with ParameterColumn "Active", ParameterCondition
			' "= 1" and CascadeColumn "RegionId": the text becomes Active = 1 And RegionId = '
			' before it is quoted. Numeric handling depends on this column's IsNumeric, not on the
			' target column's.
			strWhereClause = strWhereClause & strCascadeTo & " = "
     		If not Column.IsNumeric Then
      			strWhereClause = strWhereClause & "'"
     		end if
     		' Wraps the clause in double quotes so it becomes a string literal in the emitted
     		' code, to which the value expression is then appended.
     		strWhereClause = """" & strWhereClause & """"
     		If Column.IsNumeric Then
      			' Converts through decimal with InvariantCulture, so the emitted number always
      			' uses "." as the decimal point, whatever the server culture.
      			strWhereClause = strWhereClause & " + TypeConversion.ConvertToDecimal(CascadeColumnValue).ToString(System.Globalization.CultureInfo.InvariantCulture)"
     		else
      			' The value is passed through EncodeSql and then closed with the matching single
      			' quote.
      			strWhereClause = strWhereClause & " + StringHandling.EncodeSql(CascadeColumnValue) + ""'"""
     		end if
			strCascadeCode = strCascadeCode & strWhereClause
			
			If Column.AllowDBNull then
				strCascadeCode = strCascadeCode & ",true,""<none>"");"
			Else
				strCascadeCode = strCascadeCode & ",false,"""");"
			End if
			' The first argument is the CascadeColumn setting and the second is this column's own
			' name. The constructor stores them in CascadeFromColumn and CascadeToColumn, in that
			' order.
			CascadeItemsArray.Add(New CascadeItem(strCascadeTo,strCascadeFrom,strCascadeCode))
		end if
	Next
  End Sub

  ''' <summary>
  ''' Returns true if any item's CascadeFromColumn matches, ignoring case. The loop scans the whole
  ''' list without stopping early. An empty list gives false.
  ''' </summary>
  Public Function IsCascadeFromColumn(ColumnName As String) As Boolean
  	Dim bolRetVal As Boolean = false
  	Dim item As CascadeItem
  	For Each item in CascadeItemsArray
  		If item.CascadeFromColumn.ToUpper = ColumnName.ToUpper then
  			bolRetVal = True
  		End If
  	Next
  	Return bolRetVal
  End Function

  ''' <summary>
  ''' Same scan as IsCascadeFromColumn, but it matches against CascadeToColumn.
  ''' </summary>
  Public Function IsCascadeToColumn(ColumnName As String) As Boolean
  	Dim bolRetVal As Boolean = false
  	Dim item As CascadeItem
  	For Each item in CascadeItemsArray
  		If item.CascadeToColumn.ToUpper = ColumnName.ToUpper then
  			bolRetVal = True
  		End If
  	Next
  	Return bolRetVal  
  End Function

  ''' <summary>
  ''' Joins the CascadeCode of every item whose CascadeFromColumn matches, in the order the items
  ''' were added. Returns "" when none match.
  ''' </summary>
  Public Function CascadeWireUpCode(ColumnName As String) As String
  	Dim strRetVal As String = ""
  	Dim item As CascadeItem
  	For Each item in CascadeItemsArray
  		If item.CascadeFromColumn.ToUpper = ColumnName.ToUpper then
  			strRetVal = strRetVal & item.CascadeCode
  		End If
  	Next
  	Return(strRetVal)
  End Function


End Class

''' <summary>
''' A plain holder whose public fields default to empty strings.
''' </summary>
Public Class CascadeItem
	Public CascadeFromColumn As String = ""
	Public CascadeToColumn As String = ""
	Public CascadeCode As String = ""

	''' <summary>
	''' Arguments are assigned by position, so callers decide which value lands in each field.
	''' </summary>
	Public Sub New(FromColumn As String, ToColumn As String, Code As String)
    CascadeFromColumn = FromColumn
    CascadeToColumn = ToColumn
    CascadeCode = Code
  End Sub
End Class
End Class
