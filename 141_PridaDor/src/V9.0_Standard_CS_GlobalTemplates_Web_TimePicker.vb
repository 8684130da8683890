' Writes the C# code-behind source for an ASP.NET time picker user control through a
' SchemaGenerator, one line at a time, so the order of the Write and WriteLine calls is the order
' of the output text. GenerateCode reads the WebApplication, UserName, SystemDescription and
' NameSpace parameters and builds a padded header. It then emits a fixed class body whose only
' variable part is the block of four control field declarations. In the emitted class, OnInit
' fills an hour list and a minute list stepped by the time interval, and SelectedTime joins the
' two picks. The SelectedTime setter parses a date string and routes it through Hours and Minutes
' to reselect both lists.
Imports PelnoBex.SchemaHandler.SchemaHandlerADO
Imports PelnoBex.BaseServices

''' <summary>
''' Holds no state, so each GenerateCode call writes a complete, independent source file.
''' </summary>
Public Class Template

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Writes into Generator in place and returns nothing; the emitted text depends only on the
    ''' parameters read below and today's date.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)
        Dim WebApplication As Boolean
        Dim UserName As String

        ' Check to see if we are dealing with a Web application
        WebApplication = Generator.ParametersBooleanWithDefault("WebApplication", False)
        ' Appending twenty spaces and keeping the first twenty characters forces the name to
        ' exactly 20 columns, padding short names and truncating long ones: "ann" becomes "ann"
        ' plus 17 spaces.
        UserName = Generator.Parameters("UserName") & "                    "
        UserName = UserName.Substring(0, 20)

        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("// Class Name:   TimePicker")
        Generator.WriteLine("//")
        Generator.Write("// Project Name: ")
        Generator.Write(Generator.Parameters("SystemDescription"))
        Generator.WriteLine("")
        Generator.WriteLine("//")
        Generator.WriteLine("// Description:  TimePicker code behind class")
        Generator.WriteLine("// ===============================================================================")
        Generator.WriteLine("//")
        Generator.WriteLine("// Date         Build#  By                   Modifications")
        Generator.WriteLine("// ===============================================================================")
        ' The history row lines up under the header above. "// " takes 3 columns, the 11-character
        ' dd-MMM-yyyy date plus 10 spaces puts the name at column 24 under "By", and the 20-column
        ' name plus one space puts "Initial release" under "Modifications".
        Generator.Write("// ")
        Generator.Write(DateTime.Today.ToString("dd-MMM-yyyy"))
        Generator.Write("          ")
        Generator.Write(UserName)
        Generator.WriteLine(" Initial release")
        Generator.WriteLine("//")
        Generator.WriteLine("// ===============================================================================")
        ' The NameSpace parameter is written verbatim as the namespace name; the brace opened
        ' after it is closed by the last line written.
        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("NameSpace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")

        Generator.WriteLine(vbTab & "using System;")
        Generator.WriteLine(vbTab & "using System.Data;")
        Generator.WriteLine(vbTab & "using System.Drawing;")
        Generator.WriteLine(vbTab & "using System.Web;")
        Generator.WriteLine(vbTab & "using System.Web.UI;")
        Generator.WriteLine(vbTab & "using System.Web.UI.WebControls;")
        Generator.WriteLine(vbTab & "using System.Web.UI.HtmlControls;")

        Generator.WriteLine(vbTab)
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "///" & vbTab & vbTab & "Summary description for TimePicker.")
        Generator.WriteLine(vbTab & "/// </summary>")
        ' ASP.NET validators attached to the user control read the SelectedTime property, so its
        ' empty-string result is what a required-field check sees as "nothing chosen".
        Generator.WriteLine("[ValidationPropertyAttribute(""SelectedTime"")]")
        Generator.WriteLine("public partial class TimePicker : System.Web.UI.UserControl")
        Generator.WriteLine(vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & "#region Control and page-level declarations")

        ' Only a Web application gets these four field declarations; every member emitted below
        ' uses cboHours, cboMinutes, valCVcboHours and valCVcboMinutes by exactly these names.
        If WebApplication Then
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// cboHours control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected System.Web.UI.WebControls.DropDownList cboHours;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// cboMinutes control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected System.Web.UI.WebControls.DropDownList cboMinutes;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// valCVcboHours control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected System.Web.UI.WebControls.CompareValidator valCVcboHours;")
            Generator.WriteLine("        ")
            Generator.WriteLine("        /// <summary>")
            Generator.WriteLine("        /// valCVcboMinutes control.")
            Generator.WriteLine("        /// </summary>")
            Generator.WriteLine("        protected System.Web.UI.WebControls.CompareValidator valCVcboMinutes;")
        End If

        Generator.WriteLine(vbTab & vbTab & "#endregion Control and page-level declarations")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "#region Private variables")
        Generator.WriteLine(vbTab & vbTab & "private int mHours;")
        Generator.WriteLine(vbTab & vbTab & "private int mMinutes;")
        Generator.WriteLine(vbTab & vbTab & "private string mSelectedTime;" & vbTab & vbTab)
        ' The minute step comes from Settings.TimeInterval in the generated project when the
        ' control is created, and the TimeInterval property can override it later.
        Generator.WriteLine(vbTab & vbTab & "private int mTimeInterval = Settings.TimeInterval;")
        Generator.WriteLine(vbTab & vbTab & "#endregion Private variables")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#region Public properties")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Validate Property")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public bool Validate")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "get")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' The getter reports only the hours validator, which holds because the setter below always
        ' switches both validators together.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "return valCVcboHours.Enabled;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "set")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "valCVcboHours.Enabled = value;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "valCVcboMinutes.Enabled = value;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Hours property")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public int Hours")
        Generator.WriteLine(vbTab & vbTab & "{")
        ' Hours and Minutes are write-only, and each write reselects its list rather than just
        ' storing the number.
        Generator.WriteLine(vbTab & vbTab & vbTab & "set")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "mHours = value;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "SelectHourValue(cboHours, value);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Minutes property")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public int Minutes")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "set")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "mMinutes = value;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "SelectMinuteValue(cboMinutes, value);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// TimeInterval property")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public int TimeInterval")
        Generator.WriteLine(vbTab & vbTab & "{")
        ' Changing the interval rebuilds both lists from scratch, so any hour and minute already
        ' chosen are dropped and must be set again afterwards.
        Generator.WriteLine(vbTab & vbTab & vbTab & "set")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "mTimeInterval = value;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "PopulateCombos();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// SelectedTime property")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public string SelectedTime")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "get")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' The blank placeholder item at index 0 of each list has an empty value, so choosing it in
        ' either list makes the whole time empty.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (cboHours.SelectedValue.Length != 0 && cboMinutes.SelectedValue.Length != 0)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        ' Joins the two padded list values, for example hour "09" and minute "30" give "09:30"; no
        ' date part is returned even though the setter accepts one.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "return cboHours.SelectedValue.ToString() + "":"" + cboMinutes.SelectedValue.ToString();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "else")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "return String.Empty;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "set")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "mSelectedTime = value;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "try")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        ' Parses with the current culture and rewrites the value in the fixed dd/MM/yyyy HH:mm:ss
        ' pattern that SelectTimeValue parses back with ParseExact. A bare "09:37" parses as today
        ' at 09:37.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "mSelectedTime = DateTime.Parse(mSelectedTime).ToString(""dd/MM/yyyy HH:mm:ss"");")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "SelectTimeValue();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        ' Text that cannot be parsed is swallowed; mSelectedTime keeps the raw text, and the lists
        ' stay as they were because SelectTimeValue never runs.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "catch {}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Denotes whether this control is enabled")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public bool Enabled")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "set")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' Enabled and ReadOnly write the same two flags in opposite senses, so whichever is set
        ' last decides whether the lists can be used.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "cboHours.Enabled = value;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "cboMinutes.Enabled = value;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Denotes whether this control is readonly")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "public bool ReadOnly")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "set")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "cboHours.Enabled = !value;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "cboMinutes.Enabled = !value;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion Public properties")
        Generator.WriteLine(vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "#region Private Members")
        Generator.WriteLine(vbTab & vbTab & "private void PopulateHoursCombo()")
        Generator.WriteLine(vbTab & vbTab & "{")
        ' Both lists are cleared here, not just the hours, so the minute list stays empty until
        ' PopulateMinutesCombo runs; PopulateCombos and SelectHourValue call it right after.
        Generator.WriteLine(vbTab & vbTab & vbTab & "cboHours.Items.Clear();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "cboMinutes.Items.Clear();")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & "for (int hour = 0;hour<24;hour++)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "cboHours.Items.Add(hour.ToString().PadLeft(2,'0'));")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' The blank item is inserted ahead of "00" to "23", giving 25 items with the numbers
        ' shifted to indexes 1 to 24.
        Generator.WriteLine(vbTab & vbTab & vbTab & "ListItem li = new ListItem();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "li.Value = """";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "li.Text = """";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "cboHours.Items.Insert(0, li);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "private void PopulateCombos()")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "PopulateHoursCombo();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "PopulateMinutesCombo();")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "private void PopulateMinutesCombo()")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "cboMinutes.Items.Clear();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "cboMinutes.ClearSelection();")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & "//Populate the items based upon interval")
        ' The interval must be above zero for this loop to advance. With 15 the list is "00",
        ' "15", "30", "45"; with 7 it runs "00", "07" … "56".
        Generator.WriteLine(vbTab & vbTab & vbTab & "for (int minute = 0;minute<60;minute = minute + mTimeInterval)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "cboMinutes.Items.Add(minute.ToString().PadLeft(2,'0'));" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "ListItem li = new ListItem();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "li.Value = """";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "li.Text = """";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "cboMinutes.Items.Insert(0, li);")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "private void SelectTimeValue()")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "try")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' A null or empty value skips reselection entirely, leaving both lists as they are.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (mSelectedTime != null && mSelectedTime.Length != 0)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        ' Hours must be set before Minutes. Setting Hours rebuilds both lists and drops the
        ' minute selection. Setting Minutes then selects the minute again.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "this.Hours = DateTime.ParseExact(mSelectedTime,""dd/MM/yyyy HH:mm:ss"", null).Hour;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "this.Minutes = DateTime.ParseExact(mSelectedTime,""dd/MM/yyyy HH:mm:ss"", null).Minute;")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "catch {}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "//private void SelectHourValue(ListItemCollection lst, int value)")
        Generator.WriteLine(vbTab & vbTab & "private void SelectHourValue(DropDownList ddl, int value)")
        Generator.WriteLine(vbTab & vbTab & "{")
        ' The hours list is rebuilt on every call, so the earlier hour selection is discarded
        ' and the minute list is rebuilt without its selection.
        Generator.WriteLine(vbTab & vbTab & vbTab & "PopulateHoursCombo();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "PopulateMinutesCombo();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "try")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' The hour is padded to match the list values, so 9 looks for "09". An hour missing from
        ' the list, such as 24, makes SelectComboValue throw.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "SelectComboValue(ddl, value.ToString().PadLeft(2,'0'));")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        ' The failure is caught and its message discarded, so the hours list keeps the cleared
        ' selection SelectComboValue made before it failed.
        Generator.WriteLine(vbTab & vbTab & vbTab & "catch (Exception ex)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "string mess = ex.Message.ToString();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "//private void SelectMinuteValue(ListItemCollection lst, int value)")
        Generator.WriteLine(vbTab & vbTab & "private void SelectMinuteValue(DropDownList ddl, int value)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "PopulateMinutesCombo();")
        ' The minute is held as a double because MRound returns one. A whole double formats
        ' without decimals, so 30 becomes "30" and 0 pads to "00".
        Generator.WriteLine(vbTab & vbTab & vbTab & "double MinuteValue=value;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "try")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' A minute that is already a multiple of the interval is used as is. Any other minute
        ' is rounded to the nearest multiple, but no higher than the last list entry (the
        ' largest multiple under 60). With 15, minutes 53 to 59 select 45.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (value % mTimeInterval != 0)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "// round value to nearest interval")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "MinuteValue = Math.Min(MRound(value,mTimeInterval), 59 - 59 % mTimeInterval);")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        ' With an interval of 10, minute 47 gives 4.7 intervals, rounded to 5, giving "50". Minute
        ' 56 rounds to 60 and is capped at 59 - 9 = 50.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "SelectComboValue(ddl, MinuteValue.ToString().PadLeft(2,'0'));")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "catch (Exception ex)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "string mess = ex.Message.ToString();")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "string test = mess;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        ' Rounds Number to the nearest multiple of Multiple. It splits the quotient into whole and
        ' fractional parts, rounds only the fraction, and scales back up.
        Generator.WriteLine(vbTab & vbTab & "private static double MRound(double Number, double Multiple)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "double ReturnValue;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "double dblDivided;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "double dblIntDivided;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "dblDivided = Number / Multiple;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "dblIntDivided = (int)dblDivided;")
        ' Math.Round rounds an exact half to the even value, and a fraction of 0.5 rounds to 0. So
        ' halves always go down here: with interval 10, minute 35 gives 3.5, which becomes 3,
        ' giving 30.
        Generator.WriteLine(vbTab & vbTab & vbTab & "dblIntDivided = dblIntDivided + Math.Round(dblDivided - dblIntDivided, 0);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "ReturnValue = dblIntDivided * Multiple;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "return ReturnValue;")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "private void SelectComboValue(DropDownList ddl, string value)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// find value and select it")
        Generator.WriteLine(vbTab & vbTab & vbTab & "try")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{" & vbTab & vbTab & vbTab & vbTab & vbTab)
        ' Clearing first matters because a DropDownList rejects having more than one selected
        ' item. FindByValue returns null for a value that isn't listed, and the resulting
        ' exception passes up to the Select*Value caller, which swallows it.
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "ddl.ClearSelection();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "ddl.Items.FindByValue(value).Selected = true;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "catch (Exception ex)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "throw ex;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion Private Members")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#region Page setup code")
        ' Does no work on any request; the first-load branch holds only a comment.
        Generator.WriteLine(vbTab & vbTab & "private void Page_Load(object sender, System.EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "if (!Page.IsPostBack)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "// first time loaded")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion Page setup code")
        Generator.WriteLine(vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "#region Web Form Designer generated code")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// OnInit routine sets up form ahead of Page_Load")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""e"">Event Arguments</param>")
        Generator.WriteLine(vbTab & vbTab & "protected override void OnInit(EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "//")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// CODEGEN: This call is required by the ASP.NET Web Form Designer.")
        Generator.WriteLine(vbTab & vbTab & vbTab & "//")
        ' InitializeComponent hooks Page_Load to Load before base.OnInit runs, so the handler is
        ' in place for this request.
        Generator.WriteLine(vbTab & vbTab & vbTab & "InitializeComponent();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "base.OnInit(e);")
        ' The lists are refilled during Init on every request, before posted data is applied. This
        ' way a posted hour or minute finds its matching item.
        Generator.WriteLine(vbTab & vbTab & vbTab & "PopulateCombos();")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "///" & vbTab & vbTab & "Required method for Designer support - do not modify")
        Generator.WriteLine(vbTab & vbTab & "///" & vbTab & vbTab & "the contents of this method with the code editor.")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "private void InitializeComponent()")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Load += new System.EventHandler(this.Page_Load);")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion")
        ' Closes the class; the final brace closes the namespace opened after the NameSpace
        ' parameter.
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("}")
    End Sub
End Class
