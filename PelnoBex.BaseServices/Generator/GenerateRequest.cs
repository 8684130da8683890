/*
 * Carries the settings for one code-generation run: the template scope and path, the output path,
 * an optional bound object, the overwrite policy, whether to format the result, and a status
 * message. The parameterised constructor stores every argument and then rejects scope and
 * bound-object combinations that contradict each other. The property setters only assign, so later
 * changes are not checked against that rule.
 */
using System;

namespace PelnoBex.BaseServices.Generator
{
	/// <summary>
	/// Summary of the Request data structure that is passed to the codegeneration control
	/// </summary>
	public class GenerateRequest
	{
		#region "Data structure properties"

		/// <summary>
		/// YesNoToAll lets the caller defer the overwrite choice instead of deciding up front.
		/// </summary>
		public enum OverwriteEnum { No, Yes, YesNoToAll };
		private object _BoundObject;
		private OverwriteEnum _OverwriteExisting; 
		private bool _FormatDocument; 
		/// <summary>
		/// String fields start empty rather than null, so an instance built with the parameterless
		/// constructor returns "" from these properties.
		/// </summary>
		private string _StatusMessage = "";
		private string _TemplateScope = "";
		private string _TemplatePath = "";
		private string _OutputPath = "";

		#endregion "Data structure properties"

		/// <summary>
		/// Performs no scope check, so any combination can be built by assigning properties
		/// afterwards.
		/// </summary>
		public GenerateRequest()
		{}

		public GenerateRequest(string StatusMessage, string TemplateScope, string TemplatePath, string OutputPath,  object BoundObject, OverwriteEnum OverwriteExisting, bool FormatDocument)
		{
			_StatusMessage = StatusMessage;
			_TemplateScope = TemplateScope; 
			_TemplatePath = TemplatePath; 
			_OutputPath = OutputPath;
			_BoundObject = BoundObject;
			_OverwriteExisting = OverwriteExisting; 
			_FormatDocument = FormatDocument;

			// The fields are assigned before the checks, but a failing check throws out of the
			// constructor. A bound scope needs a non-null object, an unbound scope forbids one,
			// and any other scope string passes both checks.
			if ((TemplateScope == Constants.BoundTemplateScope()) && (_BoundObject == null))
				throw new Exception(Constants.BoundObjectRequiredMessage());
			if ((TemplateScope == Constants.UnboundTemplateScope()) && (_BoundObject != null))
				throw new Exception(Constants.BoundObjectNotAllowedMessage());
		}
		#region "Properties"
		public string StatusMessage
		{
			get { return _StatusMessage; }
			set { _StatusMessage = value; } 
		}
		public string TemplateScope
		{
			get { return _TemplateScope; }
			set { _TemplateScope = value; } 
		}
		public string TemplatePath
		{
			get { return _TemplatePath; }
			set { _TemplatePath = value; } 
		}
		public string OutputPath
		{
			get { return _OutputPath; }
			set { _OutputPath = value; } 
		}
		public object BoundObject
		{
			get { return _BoundObject; }
			set { _BoundObject = value; } 
		}
		public OverwriteEnum OverwriteExisting
		{
			get { return _OverwriteExisting; }
			set { _OverwriteExisting = value; } 
		}
		public bool FormatDocument
		{
			get { return _FormatDocument; }
			set { _FormatDocument = value; } 
		}
		#endregion "Properties" 
	}
}
