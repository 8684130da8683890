/*
 * Holds one relationship's settings and stores them as a single custom parameter on its
 * ADORelationship. The constructor calls Load, which parses the saved tagged string, or fills
 * fixed defaults when nothing is saved, with the child tab label built from the foreign-key table
 * name. RenderXML writes the fields back in the same tagged form, and SaveParameters stores that
 * string under the key Load reads. Unlike EntityDomain, values are read and written with no encode
 * or decode step.
 */
using System;
using PelnoBex.BaseServices.Parameters;
using SchemaDialogs;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>
	/// Summary description for RelationshipDomain.
	/// </summary>
	public class RelationshipDomain
	{
		
		private string _multiplicity = "";
		private string _parentRole = "";
		private string _childRole = "";
		private bool _select;
		private bool _childCollection;
		private bool _parentReference;
		private string _childTabControl = "";
		private bool _editableGrid;
		private string _childTabLabel = "";
		private bool _autoLoadStateEngine;
		private ADORelationship _adoRelationship;
		
		public RelationshipDomain(ADORelationship adoRelationship)
		{
			// The relationship must be set before Load, which reads its stored parameter and its
			// foreign-key table name.
			this._adoRelationship = adoRelationship;
			this.Load();
		}
		public string RelationshipMultiplicity
		{
			get {return this._multiplicity;}
			set {this._multiplicity = value;}
		}
		public string RelationshipParentRole
		{
			get {return this._parentRole;}
			set {this._parentRole = value;}
		}
		public string RelationshipChildRole
		{
			get {return this._childRole;}
			set {this._childRole = value;}
		}
		public bool RelationshipSelect
		{
			get {return this._select;}
			set {this._select = value;}
		}
		public bool RelationshipChildCollection
		{
			get {return this._childCollection;}
			set {this._childCollection = value;}
		}
		public bool RelationshipAutoLoadStateEngine
		{
			get {return this._autoLoadStateEngine;}
			set {this._autoLoadStateEngine = value;}
		}
		public bool RelationshipParentReference
		{
			get {return this._parentReference;}
			set {this._parentReference = value;}
		}
		public string RelationshipChildTabControl
		{
			get {return this._childTabControl;}
			set {this._childTabControl = value;}
		}
		public bool RelationshipEditableGrid
		{
			get {return this._editableGrid;}
			set {this._editableGrid = value;}
		}
		public string RelationshipChildTabLabel
		{
			get {return this._childTabLabel;}
			set {this._childTabLabel = value;}
		}

		// Load From persistence
		public void Load()
		{
			try
			{
				// The empty default means nothing is saved and selects the defaults branch.
				string ParamString = this._adoRelationship.FindCustomParamWithDefault(StringTable.Text12216L36(), "");
				if (ParamString != "")
				{
					this._multiplicity = this.GetSection(ParamString, StringTable.ReadStringAt2502Len48());
					this._parentRole = this.GetSection(ParamString, StringTable.ReadStringAt1290Len44());
					this._childRole = this.GetSection(ParamString, StringTable.ReadStringAt78Len42());
					// GetSection returns "" for a missing section, which ParseBool turns into
					// false.
					this._select = this.ParseBool(this.GetSection(ParamString, StringTable.ReadStringAt16736Len36()));
					this._childCollection = this.ParseBool(this.GetSection(ParamString, StringTable.ReadStringAt39892Len54()));
					this._parentReference = this.ParseBool(this.GetSection(ParamString, StringTable.ReadStringAt36482Len54()));
					this._childTabControl = this.GetSection(ParamString, StringTable.ReadStringAt15280Len54());
					this._editableGrid = this.ParseBool(this.GetSection(ParamString, StringTable.ReadStringAt38456Len48()));
					this._childTabLabel = this.GetSection(ParamString, StringTable.ReadStringAt4640Len50());
					this._autoLoadStateEngine = this.ParseBool(this.GetSection(ParamString, StringTable.ReadStringAt14150Len62()));
				}
				else
				{
					// Defaults when nothing is saved: every flag is true except auto-load, which
					// stays false.
					this._multiplicity = StringTable.ReadStringAt37016Len8();
					this._parentRole = StringTable.ReadStringAt1314Len12();
					this._childRole = StringTable.ReadStringAt40Len10();
					this._select = true;
					this._childCollection = true;
					this._parentReference = true;
					this._childTabControl = StringTable.ReadStringAt36368Len24();
					this._editableGrid = true;
					// Child tab label comes from the foreign-key table name as split by
					// CamelCaseSplit.
					this._childTabLabel = PelnoBex.BaseServices.TextManipulation.TextManipulator.CamelCaseSplit(this._adoRelationship.FKTableName);
					this._autoLoadStateEngine = false;
				}
			}
			catch(Exception e)
			{
				// Any exception is logged and swallowed; fields already assigned keep their
				// values.
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException( e );
			}
		}
		/// <summary>
		/// Emits one section per field in a fixed order; every section Load reads is written here
		/// under the same name, and order does not matter to Load since each section is found by
		/// name.
		/// </summary>
		public string RenderXML()
		{
			string ReturnString = "";
			ReturnString += this.RenderSection(StringTable.ReadStringAt2502Len48(), this._multiplicity);
			ReturnString += this.RenderSection(StringTable.ReadStringAt1290Len44(), this._parentRole);
			ReturnString += this.RenderSection(StringTable.ReadStringAt78Len42(), this._childRole);
			ReturnString += this.RenderSection(StringTable.ReadStringAt16736Len36(), this._select);
			ReturnString += this.RenderSection(StringTable.ReadStringAt39892Len54(), this._childCollection);
			ReturnString += this.RenderSection(StringTable.ReadStringAt36482Len54(), this._parentReference);
			ReturnString += this.RenderSection(StringTable.ReadStringAt15280Len54(), this._childTabControl);
			ReturnString += this.RenderSection(StringTable.ReadStringAt38456Len48(), this._editableGrid);
			ReturnString += this.RenderSection(StringTable.ReadStringAt4640Len50(), this._childTabLabel);
			ReturnString += this.RenderSection(StringTable.ReadStringAt14150Len62(), this._autoLoadStateEngine);
			return ReturnString;
		}

		public void SaveParameters()
		{
			string SaveString = this.RenderXML();
			// Stored under the same key Load reads from the relationship.
			this._adoRelationship.AddCustomParam(StringTable.Text12216L36(), SaveString);	
		}
		private int ParseInt(string sValue)
		{
			int ReturnVal = 0;
			try
			{
				ReturnVal = int.Parse(sValue);
			}
			catch
			{
				ReturnVal = 0;
			}
			return ReturnVal;
		}
		private bool ParseBool(string sValue)
		{
			bool ReturnVal = false;
			try
			{
				// Upper-cases before comparing, so letter case does not matter; a null value
				// throws inside the try and gives false.
				if (sValue.ToUpper() == StringTable.ReadStringAt18106Len8())
				{
					ReturnVal = true;
				}
			}
			catch
			{
				ReturnVal = false;
			}
			return ReturnVal;
		}

		private string GetSection(string szString, string szSection)
		{
			string ReturnVal = "";

			if (szSection != null && szSection != "")
			{
				int startSection = szString.IndexOf(StringTable.ReadStringAt3406Len2() + szSection + StringTable.ReadStringAt3442Len2());
				int endSection = szString.IndexOf(StringTable.ReadStringAt3406Len4() + szSection + StringTable.ReadStringAt3442Len2());
				if (startSection > -1 && endSection > -1)
				{
					// Only the first opening and first closing tag count, and the markers around
					// the name in the opening tag are taken as two characters in total. Example:
					// name "Role" with the opening tag at 0 and the closing tag at 11 gives a
					// value starting at 0 + 4 + 2 = 6 with length 11 - 0 - 4 - 2 = 5. A missing
					// tag or an empty value returns "".
					int length = endSection - startSection - szSection.Length - 2;
					if (length > 0)
					{
						ReturnVal = szString.Substring( startSection + szSection.Length + 2, length);
					}
				}
			}

			return ReturnVal;
		}

		private string RenderSection(string szSection, string szValue)
		{
			string ReturnString = StringTable.ReadStringAt3406Len2() + szSection + StringTable.ReadStringAt3442Len2();
			// The value is written as it is, with no substitution.
			ReturnString += szValue;
			ReturnString = ReturnString + StringTable.ReadStringAt3406Len4() + szSection + StringTable.ReadStringAt3442Len2();
			return ReturnString;
		}
		private string RenderSection(string szSection, bool szValue)
		{
			// Booleans are written through bool.ToString().
			string BoolValue = szValue.ToString();
			return this.RenderSection(szSection, BoolValue);
		}
	}
}
