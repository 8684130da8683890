' Writes a DotNetNuke version 3.0 module manifest as XML through the SchemaGenerator passed in,
' one element or element fragment per call. Every varying part of the text comes from two
' generator parameters, CompanyName and RootName, which are looked up again each time they are
' needed; the rest is fixed text. The output declares one folder holding one module, three
' controls (view, edit and settings) and the list of files the package ships. The calls must run
' in the order written, because each appends to the same output and together they form a single
' nested document.
Option Strict On
Option Explicit On

Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

''' <summary>
''' Holds no state; its one entry point reads everything it needs from the generator it is given.
''' </summary>
Public Class Template

#Region "GenerateCode"

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' GenerateCode is the main Code generator
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

        ' Starts the root element. Each WriteLine ends an output line, while the Write calls below
        ' build one line from several pieces before a WriteLine finishes it.
        Generator.WriteLine("<dotnetnuke version=""3.0"" type=""Module"">")
        Generator.WriteLine("  <folders>")
        Generator.WriteLine("    <folder>")
        ' The package name joins the two parameters with a dot, so CompanyName "Acme" and RootName
        ' "News" give "Acme.News". The folder name and module name below repeat the same pattern.
        Generator.Write("      <name>")
        Generator.Write(Generator.Parameters("CompanyName"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("</name>")
        Generator.Write("      <friendlyname>")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("</friendlyname>")
        Generator.Write("      <foldername>")
        Generator.Write(Generator.Parameters("CompanyName"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("</foldername>")
        Generator.Write("      <modulename>")
        Generator.Write(Generator.Parameters("CompanyName"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("</modulename>")
        Generator.Write("      <description>A ")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine(" module</description>")
        ' The version is fixed at 01.00.00 and matches the name of the install script listed near
        ' the end of the file list.
        Generator.WriteLine("      <version>01.00.00</version>")
        ' The controller class name is CompanyName, then ".Modules.", then RootName, a dot, and
        ' RootName again with "Controller" appended. With the example values this gives
        ' "Acme.Modules.News.NewsController".
        Generator.Write("      <businesscontrollerclass>")
        Generator.Write(Generator.Parameters("CompanyName"))
        Generator.Write(".Modules.")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.Write(".")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("Controller</businesscontrollerclass>")
        Generator.WriteLine("      <modules>")
        Generator.WriteLine("        <module>")
        Generator.Write("          <friendlyname>")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("</friendlyname>")
        ' The module's cache time is fixed at 60 rather than taken from a parameter.
        Generator.WriteLine("          <cachetime>60</cachetime>")
        Generator.WriteLine("          <controls>")
        Generator.WriteLine("            <control>")
        ' Unlike the two controls after it, the view control has no key element. Its path uses
        ' RootName twice, for example "DesktopModules/News/ViewNews.ascx".
        Generator.Write("              <src>DesktopModules/")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.Write("/View")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine(".ascx</src>")
        Generator.WriteLine("              <type>View</type>")
        Generator.WriteLine("              <helpurl></helpurl>")
        Generator.WriteLine("            </control>")
        Generator.WriteLine("            <control>")
        Generator.WriteLine("              <key>Edit</key>")
        Generator.WriteLine("              <title>Edit Content</title>")
        Generator.Write("              <src>DesktopModules/")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.Write("/Edit")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine(".ascx</src>")
        Generator.WriteLine("              <type>Edit</type>")
        Generator.WriteLine("              <helpurl></helpurl>")
        Generator.WriteLine("            </control>")
        ' The settings control reuses the Edit type. Its source file name is fixed as
        ' Settings.ascx and does not include RootName; only its title and folder do.
        Generator.WriteLine("            <control>")
        Generator.WriteLine("              <key>Settings</key>")
        Generator.Write("              <title>")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine(" Settings</title>")
        Generator.Write("              <src>DesktopModules/")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("/Settings.ascx</src>")
        Generator.WriteLine("              <type>Edit</type>")
        Generator.WriteLine("              <helpurl></helpurl>")
        Generator.WriteLine("            </control>")
        Generator.WriteLine("          </controls>")
        Generator.WriteLine("        </module>")
        Generator.WriteLine("      </modules>")
        ' Each markup file is listed next to its .vb code file, and these entries have no path
        ' element.
        Generator.WriteLine("      <files>")
        Generator.WriteLine("        <file>")
        Generator.Write("          <name>View")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine(".ascx</name>")
        Generator.WriteLine("        </file>")
        Generator.WriteLine("        <file>")
        Generator.Write("          <name>View")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine(".ascx.vb</name>")
        Generator.WriteLine("        </file>")
        Generator.WriteLine("        <file>")
        Generator.Write("          <name>Edit")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine(".ascx</name>")
        Generator.WriteLine("        </file>")
        Generator.WriteLine("        <file>")
        Generator.Write("          <name>Edit")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine(".ascx.vb</name>")
        Generator.WriteLine("        </file>")
        Generator.WriteLine("        <file>")
        Generator.WriteLine("          <name>Settings.ascx</name>")
        Generator.WriteLine("        </file>")
        Generator.WriteLine("        <file>")
        Generator.WriteLine("          <name>Settings.ascx.vb</name>")
        Generator.WriteLine("        </file>")
        ' Each of these three resource files carries an App_LocalResources path element, one for
        ' each of the three controls declared above.
        Generator.WriteLine("        <file>")
        Generator.WriteLine("          <path>App_LocalResources</path>")
        Generator.Write("          <name>View")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine(".ascx.resx</name>")
        Generator.WriteLine("        </file>")
        Generator.WriteLine("        <file>")
        Generator.WriteLine("          <path>App_LocalResources</path>")
        Generator.Write("          <name>Edit")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine(".ascx.resx</name>")
        Generator.WriteLine("        </file>")
        Generator.WriteLine("        <file>")
        Generator.WriteLine("          <path>App_LocalResources</path>")
        Generator.WriteLine("          <name>Settings.ascx.resx</name>")
        Generator.WriteLine("        </file>")
        ' The bracketed app_code path marks the class files. Two of the four take their names from
        ' RootName, matching the controller class named in the header, while the two data provider
        ' files keep fixed names.
        Generator.WriteLine("        <file>")
        Generator.WriteLine("          <path>[app_code]</path>")
        Generator.WriteLine("          <name>DataProvider.vb</name>")
        Generator.WriteLine("        </file>")
        Generator.WriteLine("        <file>")
        Generator.WriteLine("          <path>[app_code]</path>")
        Generator.Write("          <name>")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("Controller.vb</name>")
        Generator.WriteLine("        </file>")
        Generator.WriteLine("        <file>")
        Generator.WriteLine("          <path>[app_code]</path>")
        Generator.Write("          <name>")
        Generator.Write(Generator.Parameters("RootName"))
        Generator.WriteLine("Info.vb</name>")
        Generator.WriteLine("        </file>")
        Generator.WriteLine("        <file>")
        Generator.WriteLine("          <path>[app_code]</path>")
        Generator.WriteLine("          <name>SqlDataProvider.vb</name>")
        Generator.WriteLine("        </file>")
        ' The two SQL scripts have fixed names and no path element; the first shares the version
        ' number written in the header.
        Generator.WriteLine("        <file>")
        Generator.WriteLine("          <name>01.00.00.SqlDataProvider</name>")
        Generator.WriteLine("        </file>")
        Generator.WriteLine("        <file>")
        Generator.WriteLine("          <name>Uninstall.SqlDataProvider</name>")
        Generator.WriteLine("        </file>")
        Generator.WriteLine("      </files>")
        Generator.WriteLine("    </folder>")
        Generator.WriteLine("  </folders>")
        ' Closing the root element ends the document. Nothing is written after it, and no flush or
        ' close of the generator happens in this method.
        Generator.WriteLine("</dotnetnuke>")

    End Sub

#End Region

End Class
