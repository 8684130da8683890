/*
 * Holds one condition from a subsystem pack's XML, with fields for the parameter to look up, how
 * to test it, the value to compare against, a fallback default and a generate-on setting.
 * SubSystemPack.QualifiesForSetupSubSystem reads these fields to decide whether the pack is set
 * up, and CopyAttributesToNewSubSystemPack clones each condition into the new pack.
 */
using System;
using System.Xml.Serialization;


namespace PelnoBex.BaseServices.SubSystems
{
	/// <summary>
	/// Summary description for SubSystemPackSubSystemPackCondition.
	/// </summary>
	/// <remarks/>
	public class SubSystemPackSubSystemPackCondition : System.ICloneable
	{
		/// <remarks/>
		[XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string ConditionName;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string ConditionDescription;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string ParameterType;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string TestType;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public bool CaseSensitive;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string ParameterName;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string ParameterValue;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public bool ProvideDefault;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string DefaultValue;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string GenerateOn;

		/// <summary>
		/// MemberwiseClone is enough here because every field is a string or a bool, so the copy's
		/// fields can be reassigned without touching the original.
		/// </summary>
		public object Clone()
		{
			return this.MemberwiseClone();
		}
	}
}
