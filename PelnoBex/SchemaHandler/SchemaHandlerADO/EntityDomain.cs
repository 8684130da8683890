/*
 * Holds one schema entity's fields and its named attributes, and moves them between three sources:
 * a custom wizard parameter keyed by entity group and id, a data row, and constructor arguments.
 * Each constructor fills the fields first and then calls InitEntityType, which looks up the type's
 * description attribute and drop object types in the schema cache and may replace the description
 * from the attributes. LoadAttributes builds the attribute list from saved values, per-entity
 * overrides and type defaults, in that order of precedence. RenderXML and SaveParameters write
 * everything back as tagged sections, which Load and ParseSections read using matching encode and
 * decode substitutions.
 */
using System;
using System.Collections;
using System.Data;
using System.Windows.Forms;
using PelnoBex.BaseServices.Parameters;
using SchemaDialogs;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>
	/// Summary description for EntityDomain.
	/// </summary>
	public class EntityDomain
	{
		private int _entityId;
		private string _entityGroup = "";
		private string _entityType = "";
		private string _entityName = "";
		private string _entityDescription = "";
		private int _icon;
		private string _subEntityTypes = "";
		private bool _allowRename;
		private bool _allowDelete;
		private int _parentEntityId;
		private int _parentSequence;
		/// <summary>
		/// Attribute name to string value, kept sorted by key, so RenderAttributes writes
		/// attributes in key order. Callers may change it directly, but only SetAttribute keeps
		/// EntityDescription in step.
		/// </summary>
		public SortedList Attributes = new SortedList();
		/// <summary>
		/// Name of the attribute that mirrors EntityDescription for this entity type; set only by
		/// InitEntityType, and empty when the type defines none.
		/// </summary>
		private string _descriptionAttribute = "";
		/// <summary>
		/// Set only by the new-entity constructor, when the supplied description had to be copied
		/// into an empty description attribute.
		/// </summary>
		private bool _descriptionDirty;
		private string _dropObjectTypes = "";
		/// <summary>
		/// Owning collection; in this class it is read only by Path.
		/// </summary>
		private Entities _parent;
		
		public EntityDomain(Entities Parent, string EntityGroup, int EntityId)
		{
			this._parent = Parent; // Back reference
			this._entityGroup = EntityGroup;	// Parameters
			this._entityId = EntityId;
			// Load must run before InitEntityType, because the type lookup filters on the entity
			// type Load reads and then takes the description from the attributes Load built.
			this.Load();
			this.InitEntityType();
		}

		// New entity
		public EntityDomain(Entities Parent, string EntityGroup, int EntityId, string EntityType, string EntityName, string EntityDescription, int Icon, string SubEntityTypes, bool AllowRename, bool AllowDelete, int ParentEntityId, int ParentSequence)
		{
			this._parent = Parent; // Back reference
			this.Load(
				EntityGroup,
				EntityId,
				EntityType, 
				EntityName, 
				EntityDescription, 
				Icon, 
				SubEntityTypes, 
				AllowRename, 
				AllowDelete,
				ParentEntityId,
				ParentSequence
				);
			// InitEntityType may blank the description here, since it copies the description
			// attribute over it and that attribute can still be empty for a new entity.
			this.InitEntityType();

			// Update members based on 
			// attributes
			this._descriptionDirty = false;
			if (this._descriptionAttribute.Length > 0)
			{
				string TestDesc = this.GetAttribute(this._descriptionAttribute);
				// If the description attribute is empty but a description was passed in,
				// SetAttribute stores it as that attribute and, through its description check,
				// puts it back into EntityDescription. Example: a type whose description attribute
				// has no default, created with description "Orders", ends with both the attribute
				// and EntityDescription equal to "Orders" and DescriptionDirty true.
				if (TestDesc.Length == 0 && 
					EntityDescription.Length > 0)
				{
					this._descriptionDirty = true;
					this.SetAttribute(this._descriptionAttribute, EntityDescription);
				}
			}
		}

		// Creation from data reader
		public EntityDomain(Entities Parent, DataRowView drEntity)
		{
			this._parent = Parent; // Back reference
			this.Load(drEntity);
			this.InitEntityType();
		}

		public string EntityGroup
		{
			get {return this._entityGroup;}
			set {this._entityGroup = value;}
		}
		public int EntityId
		{
			get {return this._entityId;}
			set {this._entityId = value;}
		}
		public string EntityType
		{
			get {return this._entityType;}
			set {this._entityType = value;}
		}
		public string EntityName
		{
			get {return this._entityName;}
			set {this._entityName = value;}
		}
		public string EntityDescription
		{
			get {return this._entityDescription;}
			set {this._entityDescription = value;}
		}
		public int Icon
		{
			get {return this._icon;}
			set {this._icon = value;}
		}
		public string SubEntityTypes
		{
			get {return this._subEntityTypes;}
			set {this._subEntityTypes = value;}
		}
		public bool AllowRename
		{
			get {return this._allowRename;}
			set {this._allowRename = value;}
		}
		public bool AllowDelete
		{
			get {return this._allowDelete;}
			set {this._allowDelete = value;}
		}
		public int ParentEntityId
		{
			get {return this._parentEntityId;}
			set {this._parentEntityId = value;}
		}
		public int ParentSequence
		{
			get {return this._parentSequence;}
			set {this._parentSequence = value;}
		}
		public string Path
		{
			// Computed on each read by the owning collection from the current group and id, so it
			// follows later changes to either.
			get { return this._parent.GetEntityPath(this._entityGroup, this._entityId); }
		}
		public bool DescriptionDirty
		{
			get { return this._descriptionDirty; }
		}
		public string DropObjectTypes
		{
			get { return this._dropObjectTypes; }
		}

		// Update the entity based on new data
		public void Load(string EntityGroup, int EntityId, string EntityType, string EntityName, string EntityDescription, int Icon, string SubEntityTypes, bool AllowRename, bool AllowDelete, int ParentEntityId, int ParentSequence)
		{
			this._entityGroup = EntityGroup;
			this._entityId = EntityId;
			this._entityType = EntityType;
			this._entityName = EntityName;
			this._entityDescription = EntityDescription;
			this._icon = Icon;
			this._subEntityTypes = SubEntityTypes;
			this._allowRename = AllowRename;
			this._allowDelete = AllowDelete;
			this._parentEntityId = ParentEntityId;
			this._parentSequence = ParentSequence;
			// An empty section means no saved attributes, so the list holds only type defaults,
			// with per-entity overrides applied.
			this.LoadAttributes("");
		}

		// Load from persistent properties file
		public void Load()
		{
			try
			{
				// Reads the string saved under the same three-part key (fixed key, entity group,
				// entity id) that SaveParameters writes; the empty default selects the reset
				// branch below.
				string ParamString = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.ReadStringAt2468Len12(), this._entityGroup, this._entityId.ToString(), "");
				if (ParamString != "")
				{
					this._entityType = this.GetSection(ParamString, StringTable.ReadStringAt17460Len20());
					this._entityName = this.GetSection(ParamString, StringTable.ReadStringAt2468Len20());
					this._entityDescription = this.GetSection(ParamString, StringTable.ReadStringAt30144Len34());
					this._icon = this.ParseInt(this.GetSection(ParamString, StringTable.ReadStringAt9570Len8()));
					this._subEntityTypes = this.GetSection(ParamString, StringTable.ReadStringAt29656Len28());
					this._allowRename = this.ParseBool(this.GetSection(ParamString, StringTable.ReadStringAt13230Len22()));
					this._allowDelete = this.ParseBool(this.GetSection(ParamString, StringTable.ReadStringAt28864Len22()));
					this._parentEntityId = this.ParseInt(this.GetSection(ParamString, StringTable.ReadStringAt12336Len28()));
					this._parentSequence = this.ParseInt(this.GetSection(ParamString, StringTable.ReadStringAt14762Len28()));
					// The attribute block is taken raw rather than decoded, so encoded marker text
					// inside attribute values stays encoded until ParseSections decodes each value
					// on its own; decoding the whole block first could turn it into real section
					// markers.
					string AttributesSection = this.GetRawSection(ParamString, StringTable.Text3410L32());
					this.LoadAttributes(AttributesSection);
				}
				else
				{
					// Nothing saved: the scalar fields are reset, while the attribute list is not
					// touched in this branch.
					this._entityType = "";
					this._entityName = "";
					this._entityDescription = "";
					this._icon = 0;
					this._subEntityTypes = "";
					this._allowRename = false;
					this._allowDelete = false;
					this._parentEntityId = 0;
					this._parentSequence = 0;
				}
			}
			catch(Exception e)
			{
				// Any exception is logged and swallowed; fields assigned before the failure keep
				// their new values.
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException( e );
			}
		}

		// Load from datareader
		public void Load(DataRowView drEntity)
		{
			try
			{
				if (drEntity != null)
				{
					// Column names are the same section names RenderXML writes, so a row and a
					// rendered string share one set of field names.
					this._entityGroup = drEntity[StringTable.ReadStringAt12286Len22()].ToString();
					// ParseInt turns a missing or non-numeric id into 0 instead of throwing.
					this._entityId = this.ParseInt(drEntity[StringTable.ReadStringAt5948Len16()].ToString());
					this._entityType = drEntity[StringTable.ReadStringAt17460Len20()].ToString();
					this._entityName = drEntity[StringTable.ReadStringAt2468Len20()].ToString();
					this._entityDescription = drEntity[StringTable.ReadStringAt30144Len34()].ToString();
					this._icon = this.ParseInt(drEntity[StringTable.ReadStringAt9570Len8()].ToString());
					this._subEntityTypes = drEntity[StringTable.ReadStringAt29656Len28()].ToString();
					this._allowRename = this.ParseBool(drEntity[StringTable.ReadStringAt13230Len22()].ToString());
					this._allowDelete = this.ParseBool(drEntity[StringTable.ReadStringAt28864Len22()].ToString());
					this._parentEntityId = this.ParseInt(drEntity[StringTable.ReadStringAt12336Len28()].ToString());
					this._parentSequence = this.ParseInt(drEntity[StringTable.ReadStringAt14762Len28()].ToString());
					// Must follow the entity type assignment above, because LoadAttributes picks
					// type defaults by _entityType.
					this.LoadAttributes("");
				}
				else
				{
					this._entityGroup = "";
					this._entityId = 0;
					this._entityType = "";
					this._entityName = "";
					this._entityDescription = "";
					this._icon = 0;
					this._subEntityTypes = "";
					this._allowRename = false;
					this._allowDelete = false;
					this._parentEntityId = 0;
					this._parentSequence = 0;
				}
			}
			catch(Exception e)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException( e );
			}
		}

		/// <summary>
		/// Builds a flat run of encoded sections, one per field, followed by the attribute block.
		/// Group and id are written too, although Load() reads neither back, since it already uses
		/// them as the lookup key.
		/// </summary>
		public string RenderXML()
		{
			string ReturnString = "";
			ReturnString += this.RenderSection(StringTable.ReadStringAt12286Len22(), this._entityGroup);
			ReturnString += this.RenderSection(StringTable.ReadStringAt5948Len16(), this._entityId.ToString());
			ReturnString += this.RenderSection(StringTable.ReadStringAt17460Len20(), this._entityType);
			ReturnString += this.RenderSection(StringTable.ReadStringAt2468Len20(), this._entityName);
			ReturnString += this.RenderSection(StringTable.ReadStringAt30144Len34(), this._entityDescription);
			ReturnString += this.RenderSection(StringTable.ReadStringAt9570Len8(), this._icon.ToString());
			ReturnString += this.RenderSection(StringTable.ReadStringAt29656Len28(), this._subEntityTypes);
			ReturnString += this.RenderSection(StringTable.ReadStringAt13230Len22(), this._allowRename);
			ReturnString += this.RenderSection(StringTable.ReadStringAt28864Len22(), this._allowDelete);
			ReturnString += this.RenderSection(StringTable.ReadStringAt12336Len28(), this._parentEntityId.ToString());
			ReturnString += this.RenderSection(StringTable.ReadStringAt14762Len28(), this._parentSequence.ToString());
			ReturnString += this.RenderAttributes(this.Attributes);
			return ReturnString;
		}

		public void SaveParameters()
		{
			string SaveString = this.RenderXML();
			// Saved under the same key Load() reads, so a later Load for this group and id picks
			// up this string.
			ParamCache.GlobalWizardParams.AddCustomParam(StringTable.ReadStringAt2468Len12(), this._entityGroup, this._entityId.ToString(), SaveString);	
		}

		public string GetAttribute(string AttributeName)
		{
			string ReturnValue = "";
			// A missing attribute yields an empty string, not null.
			if (this.Attributes.ContainsKey(AttributeName))
			{
				ReturnValue = (string)this.Attributes[AttributeName];
			}
			return ReturnValue;
		}

		public bool GetAttributeBoolean(string AttributeName)
		{
			bool ReturnValue = false;
			if (this.Attributes.ContainsKey(AttributeName))
			{
				string beTrue = (string)this.Attributes[AttributeName];
				// The stored value is upper-cased before the comparison, so letter case does not
				// matter; a missing attribute gives false.
				if(beTrue.ToUpper() == StringTable.ReadStringAt18106Len8()) 
				{
					ReturnValue = true;
				}
			}
			return ReturnValue;
		}

		public void SetAttribute(string AttributeName, string AttributeValue)
		{
			// SortedList.Add throws on a duplicate key, so an existing entry is removed first,
			// making this an insert-or-replace.
			if (this.Attributes.ContainsKey(AttributeName))
			{
				this.Attributes.Remove(AttributeName);
			}
			this.Attributes.Add(AttributeName, AttributeValue);
			// Keeps EntityDescription in step when the description attribute itself is written.
			if (AttributeName == this._descriptionAttribute)
			{
				this.EntityDescription = AttributeValue;
			}
		}

		private void InitEntityType()
		{
			// Initialize
			string DescAttName="";
			string DropObjTypes="";

			// Load defaults from the entity types
			try
			{
				DataView dvEntityTypes = new DataView(SchemaCache.dsEntityTypes.Tables[0]);
				dvEntityTypes.AllowDelete = false;
				dvEntityTypes.AllowEdit = false;
				dvEntityTypes.AllowNew = false;
				// The filter selects rows for the current entity type; if several match, the loop
				// leaves the values of the last one in sort order.
				dvEntityTypes.RowFilter = StringTable.ReadStringAt17460Len28() + this._entityType + StringTable.ReadStringAt838Len2();
				dvEntityTypes.Sort = StringTable.ReadStringAt17460Len20();
				foreach (DataRowView dr in dvEntityTypes)
				{
					DescAttName = dr[StringTable.ReadStringAt7358Len40()].ToString();
					DropObjTypes = dr[StringTable.ReadStringAt6586Len30()].ToString();
				}
			}
			catch(Exception e)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException( e );
			}
			// Assigned after the try, so a lookup that fails before any row is read leaves both
			// fields empty rather than holding values from an earlier type.
			this._descriptionAttribute = DescAttName;
			this._dropObjectTypes = DropObjTypes;

			// Init description
			if (this._descriptionAttribute.Length > 0)
			{
				// The description attribute wins over any description loaded with the fields; if
				// that attribute is missing the description becomes empty.
				this._entityDescription = this.GetAttribute(this._descriptionAttribute);
			}
		}

		private void LoadAttributes(string AttributesSection)
		{
			// Clear attributes
			this.Attributes.Clear();
			// Saved attributes go in first, and the defaults loop below adds only names not yet
			// present. Example: saved A=1, override A=2 and type default A=3 gives A=1; with no
			// saved A it gives 2; with neither saved value nor override it gives 3.
			this.ParseSections(AttributesSection, this.Attributes);

			// Load defaults from the entity attributes
			try
			{
				DataView dvAttributes = new DataView(SchemaCache.dsEntityAttributes.Tables[0]);
				dvAttributes.AllowDelete = false;
				dvAttributes.AllowEdit = false;
				dvAttributes.AllowNew = false;
				dvAttributes.RowFilter = StringTable.ReadStringAt17460Len28() + this._entityType + StringTable.ReadStringAt838Len2();
				dvAttributes.Sort = StringTable.Text21752L30();
				foreach (DataRowView dr in dvAttributes)
				{
					string AttName = dr[StringTable.Text1340L26()].ToString();
					string AttValue = dr[StringTable.Text6976L24()].ToString();

					string UseValue = AttValue;

					// Check local override
					string OverrideValue = this.GetGlobalAttribute(AttName);
					// An empty override counts as no override, so an override cannot replace a
					// default with an empty string.
					if (OverrideValue.Length > 0)
					{
						UseValue = OverrideValue;
					}

					// Save local
					if (!this.Attributes.ContainsKey(AttName))
					{
						this.Attributes.Add(AttName, UseValue);
					}
				}
			}
			catch(Exception e)
			{
				// On failure, attributes parsed from the saved section stay, and only defaults not
				// yet added are lost.
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException( e );
			}
		}

		// Get global attribute
		private string GetGlobalAttribute( string AttName)
		{
			string ReturnValue = "";

			// Load value from the entity values
			try
			{
				DataView dvEntityValues = new DataView(SchemaCache.dsEntityValues.Tables[0]);
				dvEntityValues.AllowDelete = false;
				dvEntityValues.AllowEdit = false;
				dvEntityValues.AllowNew = false;
				// Filters entity values by this entity's id and the attribute name; the last
				// matching row in sort order wins, and no row or any error returns an empty
				// string.
				dvEntityValues.RowFilter = StringTable.Text5948L22() + 
					this._entityId.ToString() + StringTable.Text5528L44() + 
					AttName + StringTable.ReadStringAt838Len2();
				dvEntityValues.Sort = StringTable.Text1340L26();
				foreach (DataRowView dr in dvEntityValues)
				{
					ReturnValue = dr[StringTable.ReadStringAt482Len10()].ToString();
				}
			}
			catch(Exception e)
			{
				PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException( e );
			}
			return ReturnValue;

		}

		private int ParseInt(string sValue)
		{
			int ReturnVal = 0;
			try
			{
				// Any parse failure gives 0, including null, empty or non-numeric text and values
				// outside the int range such as "2147483648".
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
				// A null value throws inside the try and gives false, as does any value whose
				// upper-case form differs from the fixed comparison string.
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
			// Decodes only after extraction, so encoded marker text inside a value is never taken
			// for a section boundary.
			return DecodeValue(GetRawSection(szString, szSection));
		}

		private string GetRawSection(string szString, string szSection)
		{
			string ReturnVal = "";

			if (szSection != null && szSection != "")
			{
				int startSection = szString.IndexOf(StringTable.ReadStringAt3406Len2() + szSection + StringTable.ReadStringAt3442Len2());
				int endSection = szString.IndexOf(StringTable.ReadStringAt3406Len4() + szSection + StringTable.ReadStringAt3442Len2());
				if (startSection > -1 && endSection > -1)
				{
					// Only the first opening and first closing tag for the name count, and the
					// markers around the name in the opening tag are taken as two characters in
					// total. Example: name "Icon" with the opening tag at 10 and the closing tag
					// at 25 gives a value starting at 10 + 4 + 2 = 16 with length 25 - 10 - 4 - 2
					// = 9. A missing tag, an empty value or a closing tag before the opening one
					// returns "".
					int length = endSection - startSection - szSection.Length - 2;
					if (length > 0)
					{
						ReturnVal = szString.Substring( startSection + szSection.Length + 2, length);
					}
				}
			}
			return ReturnVal;
		}

		private void ParseSections(string szString, SortedList slSection)
		{
			string Remainder = szString;
			// Walks the string section by section. Each name comes from between the first opener
			// and the first closer in what remains, and its decoded value replaces any earlier
			// entry with the same name.
			int startSection = Remainder.IndexOf(StringTable.ReadStringAt3406Len2());
			while (startSection != -1)
			{
				string szSection = "";
				int endTag = Remainder.IndexOf(StringTable.ReadStringAt3442Len2());
				if (startSection > -1 && endTag > -1)
				{
					// Treats the opener as one character; the name runs from just after it up to
					// the first closer.
					int Len = endTag - startSection - 1;
					if (Len > 0)
					{
						szSection = Remainder.Substring(startSection+1, Len);
					}
				}
				// Stops at the first tag that yields no name, such as when no closer remains.
				if (szSection.Length == 0) return;

				string SectionValue = this.GetSection(Remainder, szSection);
				if (slSection.ContainsKey(szSection))
				{
					slSection.Remove(szSection);
				}
				slSection.Add(szSection, SectionValue);

				// Advance to next key
				int endSection = Remainder.IndexOf(StringTable.ReadStringAt3406Len4() + szSection + StringTable.ReadStringAt3442Len2());
				// Without a closing tag the remainder would not shrink, so the loop ends here
				// instead of repeating.
				if (endSection == -1) return;
				// Cuts through the end of the closing tag, whose markers the 3 accounts for.
				// Example: name "Icon" with its closing tag at 20 removes 20 + 4 + 3 = 27
				// characters.
				Remainder = Remainder.Remove(0, endSection + szSection.Length + 3);
				startSection = Remainder.IndexOf(StringTable.ReadStringAt3406Len2());
			}
		}

		private string RenderSection(string szSection, string szValue)
		{
			string ReturnString = StringTable.ReadStringAt3406Len2() + szSection + StringTable.ReadStringAt3442Len2();
			ReturnString += this.EncodeValue(szValue);
			ReturnString = ReturnString + StringTable.ReadStringAt3406Len4() + szSection + StringTable.ReadStringAt3442Len2();
			return ReturnString;
		}

		private string RenderAttributes(SortedList slSection)
		{
			// Wraps all attributes in a fixed outer block; an entry whose key or value cannot be
			// turned into a string is written with an empty string in its place.
			string ReturnValue = StringTable.Text4074L36();
			string szSection;
			string szValue;
			foreach (DictionaryEntry de in slSection)
			{
				szSection = "";
				szValue = "";
				try
				{
					szSection = de.Key.ToString();
					szValue = de.Value.ToString();
				}
				catch {}
				ReturnValue = ReturnValue + StringTable.ReadStringAt3406Len2() + szSection + StringTable.ReadStringAt3442Len2();
				ReturnValue += this.EncodeValue(szValue);
				ReturnValue = ReturnValue + StringTable.ReadStringAt3406Len4() + szSection + StringTable.ReadStringAt3442Len2();
			}
			ReturnValue += StringTable.Text3406L38();
			return ReturnValue;
		}


		private string RenderSection(string szSection, bool szValue)
		{
			// Booleans are written through bool.ToString().
			string BoolValue = szValue.ToString();
			return this.RenderSection(szSection, BoolValue);
		}

		// Replace characters that conflict with serving
		// parameters.  Does not affect data, only
		// parameters that are being output to XML
		private string EncodeValue(string szString)
		{
			// Three substitutions applied in order, so text in a value that matches the section
			// markers is stored in replaced form.
			string ReturnString = szString.Replace(StringTable.ReadStringAt3406Len2(), StringTable.ReadStringAt32778Len8());
			ReturnString = ReturnString.Replace(StringTable.ReadStringAt3442Len2(), StringTable.ReadStringAt32608Len8());
			ReturnString = ReturnString.Replace(StringTable.Text26694L2(), StringTable.Text2830L12());
			return ReturnString;
		}
		private string DecodeValue(string szString)
		{
			// Reverses the three substitutions of EncodeValue, taking the pairs in the same order.
			string ReturnString = szString.Replace(StringTable.ReadStringAt32778Len8(), StringTable.ReadStringAt3406Len2());
			ReturnString = ReturnString.Replace(StringTable.ReadStringAt32608Len8(), StringTable.ReadStringAt3442Len2());
			ReturnString = ReturnString.Replace(StringTable.Text2830L12(), StringTable.Text26694L2());
			return ReturnString;
		}
	}
}
