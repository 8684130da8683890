/*
 * Writes the VB.NET source of a module settings control, line by line, through the generator it is
 * given. It computes nothing except two parameter lookups that are spliced into the namespace
 * name. The output is a license header, two Imports lines, and a partial Settings class that
 * inherits ModuleSettingsBase and overrides LoadSettings and UpdateSettings. The order of the
 * Write calls is the order of the emitted text, so moving a call moves code in the generated file.
 */
using System;

namespace PridaDor
{
	/// <summary>
	/// Has no fields, so every call to GenerateCode produces the same text apart from the two
	/// parameter values.
	/// </summary>
	public class Template
	{
		/// <summary>
		/// The generator is passed by ref but never reassigned, so the caller's reference is
		/// unchanged on return; all output goes through its Write and WriteLine calls.
		/// </summary>
		public void GenerateCode(ref PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator Generator)
		{
			// Lines beginning with an apostrophe become VB comments in the emitted file, so this
			// block is a comment header copied verbatim.
			Generator.WriteLine("'");
			Generator.WriteLine("' DotNetNuke� - http://www.dotnetnuke.com");
			Generator.WriteLine("' Copyright (c) 2002-2006");
			Generator.WriteLine("' by Perpetual Motion Interactive Systems Inc. ( http://www.perpetualmotion.ca )");
			Generator.WriteLine("'");
			Generator.WriteLine("' Permission is hereby granted, free of charge, to any person obtaining a copy of this software and associated ");
			Generator.WriteLine("' documentation files (the \"Software\"), to deal in the Software without restriction, including without limitation ");
			Generator.WriteLine("' the rights to use, copy, modify, merge, publish, distribute, sublicense, and/or sell copies of the Software, and ");
			Generator.WriteLine("' to permit persons to whom the Software is furnished to do so, subject to the following conditions:");
			Generator.WriteLine("'");
			Generator.WriteLine("' The above copyright notice and this permission notice shall be included in all copies or substantial portions ");
			Generator.WriteLine("' of the Software.");
			Generator.WriteLine("'");
			Generator.WriteLine("' THE SOFTWARE IS PROVIDED \"AS IS\", WITHOUT WARRANTY OF ANY KIND, EXPRESS OR IMPLIED, INCLUDING BUT NOT LIMITED ");
			Generator.WriteLine("' TO THE WARRANTIES OF MERCHANTABILITY, FITNESS FOR A PARTICULAR PURPOSE AND NONINFRINGEMENT. IN NO EVENT SHALL ");
			Generator.WriteLine("' THE AUTHORS OR COPYRIGHT HOLDERS BE LIABLE FOR ANY CLAIM, DAMAGES OR OTHER LIABILITY, WHETHER IN AN ACTION OF ");
			Generator.WriteLine("' CONTRACT, TORT OR OTHERWISE, ARISING FROM, OUT OF OR IN CONNECTION WITH THE SOFTWARE OR THE USE OR OTHER ");
			Generator.WriteLine("' DEALINGS IN THE SOFTWARE.");
			Generator.WriteLine("'");
			// An empty WriteLine emits a blank line, separating the header from the Imports.
			Generator.WriteLine("");
			Generator.WriteLine("Imports DotNetNuke");
			Generator.WriteLine("Imports System.Web.UI");
			Generator.WriteLine("");
			// Write adds no newline, so these pieces join into one line; with CompanyName "Alpha"
			// and RootName "Poll" it reads "Namespace Alpha.Modules.Poll". The WriteLine("") two
			// calls later ends that line.
			Generator.Write("Namespace ");
			// The parameter value is written as returned, with no check, so it must already be a
			// valid VB identifier path.
			Generator.Write(Generator.Parameters("CompanyName"));
			Generator.Write(".Modules.");
			Generator.Write(Generator.Parameters("RootName"));
			Generator.WriteLine("");
			Generator.WriteLine("");
			Generator.WriteLine("    ''' -----------------------------------------------------------------------------");
			Generator.WriteLine("    ''' <summary>");
			Generator.WriteLine("    ''' The Settings class manages Module Settings");
			Generator.WriteLine("    ''' </summary>");
			Generator.WriteLine("    ''' <remarks>");
			Generator.WriteLine("    ''' </remarks>");
			Generator.WriteLine("    ''' <history>");
			Generator.WriteLine("    ''' </history>");
			Generator.WriteLine("    ''' -----------------------------------------------------------------------------");
			// Partial in the emitted class lets it combine with another part of the same class.
			Generator.WriteLine("    Partial Class Settings");
			Generator.WriteLine("        Inherits Entities.Modules.ModuleSettingsBase");
			Generator.WriteLine("");
			Generator.WriteLine("#Region \"Base Method Implementations\"");
			Generator.WriteLine("");
			Generator.WriteLine("        ''' -----------------------------------------------------------------------------");
			Generator.WriteLine("        ''' <summary>");
			Generator.WriteLine("        ''' LoadSettings loads the settings from the Database and displays them");
			Generator.WriteLine("        ''' </summary>");
			Generator.WriteLine("        ''' <remarks>");
			Generator.WriteLine("        ''' </remarks>");
			Generator.WriteLine("        ''' <history>");
			Generator.WriteLine("        ''' </history>");
			Generator.WriteLine("        ''' -----------------------------------------------------------------------------");
			// The emitted LoadSettings fills the text box only on the first request, not on
			// postback, so a value the user has just typed is not overwritten by the stored one. A
			// stored empty string leaves the box unchanged.
			Generator.WriteLine("        Public Overrides Sub LoadSettings()");
			Generator.WriteLine("            Try");
			Generator.WriteLine("                If (Page.IsPostBack = False) Then");
			// The setting key "template" must match the key written by UpdateSettings below, or
			// saved values would never load.
			Generator.WriteLine("                    If CType(TabModuleSettings(\"template\"), String) <> \"\" Then");
			Generator.WriteLine("                        txtTemplate.Text = CType(TabModuleSettings(\"template\"), String)");
			Generator.WriteLine("                    End If");
			Generator.WriteLine("                End If");
			Generator.WriteLine("            Catch exc As Exception           'Module failed to load");
			Generator.WriteLine("                ProcessModuleLoadException(Me, exc)");
			Generator.WriteLine("            End Try");
			Generator.WriteLine("        End Sub");
			Generator.WriteLine("");
			Generator.WriteLine("        ''' -----------------------------------------------------------------------------");
			Generator.WriteLine("        ''' <summary>");
			Generator.WriteLine("        ''' UpdateSettings saves the modified settings to the Database");
			Generator.WriteLine("        ''' </summary>");
			Generator.WriteLine("        ''' <remarks>");
			Generator.WriteLine("        ''' </remarks>");
			Generator.WriteLine("        ''' <history>");
			Generator.WriteLine("        ''' </history>");
			Generator.WriteLine("        ''' -----------------------------------------------------------------------------");
			// The emitted UpdateSettings stores the text box value under "template" for this tab
			// module and then calls SynchronizeModule, which the emitted comment says refreshes
			// the cache. Any exception goes to ProcessModuleLoadException.
			Generator.WriteLine("        Public Overrides Sub UpdateSettings()");
			Generator.WriteLine("            Try");
			Generator.WriteLine("                Dim objModules As New Entities.Modules.ModuleController");
			Generator.WriteLine("");
			Generator.WriteLine("                objModules.UpdateTabModuleSetting(TabModuleId, \"template\", txtTemplate.Text)");
			Generator.WriteLine("");
			Generator.WriteLine("                ' refresh cache");
			Generator.WriteLine("                SynchronizeModule()");
			Generator.WriteLine("            Catch exc As Exception           'Module failed to load");
			Generator.WriteLine("                ProcessModuleLoadException(Me, exc)");
			Generator.WriteLine("            End Try");
			Generator.WriteLine("        End Sub");
			Generator.WriteLine("");
			// Closes the region opened before LoadSettings; the region and End lines must stay
			// paired for the emitted VB to compile.
			Generator.WriteLine("#End Region");
			Generator.WriteLine("");
			Generator.WriteLine("    End Class");
			Generator.WriteLine("");
			// Closes the namespace opened from the two parameters.
			Generator.WriteLine("End Namespace");
			Generator.WriteLine("");
		}
	}
}
