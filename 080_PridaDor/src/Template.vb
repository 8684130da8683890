' Emits, one call at a time, the C# source of a configuration section handler class, taking its
' namespace and its class-name prefix from the generator's "Namespace" parameter. All output goes
' through the passed SchemaGenerator, so the text appears in exactly the order of the calls. The
' emitted class reads a section's XML into a data object and writes such an object back to an XML
' node, using one shared XmlSerializer field for both.
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.Services
Imports PelnoBex.SchemaHandler.SchemaHandlerADO


Public Class Template

	''' <summary>
	''' Reads Generator.Parameters("Namespace") four times without checking it. Every name built
	''' from it is that text with a fixed suffix appended.
	''' </summary>
	Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

		Generator.WriteLine("// ===============================================================================")
		Generator.WriteLine("// Microsoft Configuration Management Application Block for .NET")
		Generator.WriteLine("// http://msdn.microsoft.com/library/en-us/dnbda/html/cmab.asp")
		Generator.WriteLine("//")
		Generator.WriteLine("// CustomSectionHandler.cs")
		Generator.WriteLine("//")
		Generator.WriteLine("// The section handler that uses the XmlSerializer class to store to convert")
		Generator.WriteLine("// the CCustomConfigurationData class into an XmlNode")
		Generator.WriteLine("//")
		Generator.WriteLine("// For more information see the Configuration Management Application Block Implementation Overview. ")
		Generator.WriteLine("// ")
		Generator.WriteLine("// ===============================================================================")
		Generator.WriteLine("// Copyright (C) 2000-2001 Microsoft Corporation")
		Generator.WriteLine("// All rights reserved.")
		Generator.WriteLine("// THIS CODE AND INFORMATION IS PROVIDED ""AS IS"" WITHOUT WARRANTY")
		Generator.WriteLine("// OF ANY KIND, EITHER EXPRESSED OR IMPLIED, INCLUDING BUT NOT")
		Generator.WriteLine("// LIMITED TO THE IMPLIED WARRANTIES OF MERCHANTABILITY AND/OR")
		Generator.WriteLine("// FITNESS FOR A PARTICULAR PURPOSE.")
		Generator.WriteLine("// ==============================================================================")
		Generator.WriteLine("")
		Generator.WriteLine("using System;")
		Generator.WriteLine("using System.Configuration;")
		Generator.WriteLine("using System.IO;")
		Generator.WriteLine("using System.Runtime.InteropServices;")
		Generator.WriteLine("using System.Xml;")
		Generator.WriteLine("using System.Xml.Serialization;")
		Generator.WriteLine("")
		Generator.WriteLine("using Microsoft.ApplicationBlocks.ConfigurationManagement;")
		Generator.WriteLine("")
		' Write adds no line break, so the parameter stays on the same line as "namespace ", and
		' WriteLine("") then ends that line; a parameter of Acme gives "namespace Acme".
		Generator.Write("namespace ")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine("")
		Generator.WriteLine("{")
		Generator.WriteLine("	/// <summary>")
		Generator.Write("	/// The ")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine("CustomSectionHandler class provides access to configuration")
		Generator.WriteLine("	/// data stored in persistent media")
		Generator.WriteLine("	/// </summary>")
		Generator.WriteLine("	[ComVisible(false)]")
		' The class name is the parameter followed directly by CustomSectionHandler, for example
		' AcmeCustomSectionHandler. It implements both the reading and the writing handler
		' interfaces.
		Generator.Write("	public class ")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine("CustomSectionHandler")
		Generator.WriteLine("		: IConfigurationSectionHandler, IConfigurationSectionHandlerWriter")
		Generator.WriteLine("	{")
		' The serializer is built once per handler instance for the prefixed data type and is
		' reused by both Create and Serialize.
		Generator.Write("		XmlSerializer xs = new XmlSerializer( typeof(")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine("CustomConfigurationData) );")
		Generator.WriteLine("")
		Generator.WriteLine("		/// <summary>")
		Generator.WriteLine("		/// Deserializes and returns configuration setting data")
		Generator.WriteLine("		/// </summary>")
		Generator.WriteLine("		/// <param name=""parent"">Parent object</param>")
		Generator.WriteLine("		/// <param name=""hmm"">N/A</param>")
		Generator.WriteLine("		/// <param name=""configSection"">Configuration section node in the XML document</param>")
		Generator.WriteLine("		/// <returns>Deserialized configuration data</returns>")
		' The generated Create ignores its first two arguments, deserializes the section node's
		' full OuterXml text and casts the result to the prefixed data type.
		Generator.WriteLine("		public object Create( object parent, object hmm, XmlNode configSection )")
		Generator.WriteLine("		{ ")
		Generator.WriteLine("			object tmpObj = null;")
		Generator.WriteLine("			tmpObj = xs.Deserialize( new StringReader( configSection.OuterXml ) );")
		Generator.Write("			return (")
		Generator.Write(Generator.Parameters("Namespace"))
		Generator.WriteLine("CustomConfigurationData)tmpObj;")
		Generator.WriteLine("		}")
		Generator.WriteLine("")
		Generator.WriteLine("		/// <summary>")
		Generator.WriteLine("		/// Serializes configuration setting data and returns the resulting XML node")
		Generator.WriteLine("		/// </summary>")
		Generator.WriteLine("		/// <param name=""value"">Data to serialize</param>")
		Generator.WriteLine("		/// <returns>The resulting XML node</returns>")
		' The generated Serialize writes the object to a string and reparses it into an
		' XmlDocument. It returns child index 1 because child 0 is the XML declaration that
		' XmlSerializer writes first, so index 1 is the root element.
		Generator.WriteLine("		public XmlNode Serialize( object value )")
		Generator.WriteLine("		{")
		Generator.WriteLine("			try")
		Generator.WriteLine("			{")
		Generator.WriteLine("				StringWriter sw = new StringWriter( System.Globalization.CultureInfo.CurrentUICulture );")
		Generator.WriteLine("				xs.Serialize( sw, value );")
		Generator.WriteLine("				XmlDocument doc = new XmlDocument();")
		Generator.WriteLine("				doc.LoadXml( sw.ToString() );")
		Generator.WriteLine("				return doc.ChildNodes[1];")
		Generator.WriteLine("			}")
		' Any failure while serializing or reparsing is rethrown as a ConfigurationException that
		' carries the original exception as its inner exception.
		Generator.WriteLine("			catch( Exception e )")
		Generator.WriteLine("			{")
		Generator.WriteLine("				throw new ConfigurationException( ""The section handler can't be serialized"", e ); ")
		Generator.WriteLine("			}")
		Generator.WriteLine("		}")
		Generator.WriteLine("	}")
		' Closes the namespace block opened after the namespace line, so the braces in the emitted
		' text must stay balanced if lines are added.
		Generator.WriteLine("}")

	End Sub

End Class
