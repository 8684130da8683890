/*
 * Keeps an in-memory sorted list of schema entities, keyed by the upper-cased group, a separator
 * string and the numeric id. The constructor first makes sure the schema cache XML data sets are
 * loaded, because Load reads the built-in entity rows from that cache. Load merges entities named
 * in the global wizard parameter keys with the built-in rows, and saves any built-in row that has
 * no stored entry yet. Path and child lookups go through GetEntityDataSet, which copies the
 * current list into a fresh DataTable that the DataView filters then query. Remove is overridden
 * so that deleting a list entry also deletes its custom parameter.
 */
using System;
using System.Data;
using System.Collections;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.ExceptionHandler;
using SchemaDialogs;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
	/// <summary>
	/// Summary description for Entities.
	/// </summary>
	public class Entities : System.Collections.SortedList
	{
		/// <summary>
		/// Constructor
		/// </summary>
		public Entities()
		{
			// Check SchemaCache for Xml loaded
			if (!SchemaCache.IsXmlDataSetLoaded())
			{
				// Load the Xml DataSets
				SchemaCache.InitialiseXmlDataSets(true);
			}

			// Load Entities
			Load();
		}

		public System.Collections.SortedList	EntityItems = new System.Collections.SortedList();

		/// <summary>
		/// Convert Yes::No to True::False
		/// </summary>
		private bool IsYes(string Value)
		{
			// Starts false so that a non-matching value, or an exception such as a null input
			// failing on ToUpper, reads as "no".
			bool Result = false;

			try
			{
				// Only the upper-cased input is compared, so the table string must itself be upper
				// case for any value to match.
				if (Value.ToUpper() == StringTable.ReadStringAt18106Len8())
					Result = true;
			}
			catch {}

			return Result;
		}
  
		/// <summary>
		/// Convert Row::Attribute to Id
		/// </summary>
		private int GetId(DataSet ds, string Group, string Name, int PId)
		{
			// Finds the id of the entity named Name under parent PId in the given group, matching
			// the name without regard to case; returns -1 when nothing matches or the filter
			// throws.
			DataView dv;

			int rid;
			string rname;

			try
			{
				dv = new DataView();
				dv.Table = ds.Tables[0];
				dv.AllowDelete = false;
				dv.AllowEdit = false;
				dv.AllowNew = false;
				// The filter text is built by concatenating the group and parent id between two
				// table strings, so it narrows the rows to the direct children of PId.
				dv.RowFilter	= StringTable.ReadStringAt12286Len30() + Group + StringTable.ReadStringAt12324Len46() + PId;
				// The rows are walked in this sort order, so if two siblings share a name, the
				// first in that order wins.
				dv.Sort = StringTable.ReadStringAt14762Len28();

				foreach (DataRowView r in dv)
				{
					rid = (int)r[StringTable.ReadStringAt5948Len16()];
					rname = r[StringTable.ReadStringAt2468Len20()].ToString();

					if (rname.ToUpper() == Name.ToUpper()) 
						return rid;
				}
			}
			catch (Exception ex)
			{
				// Failures are logged and fall through to -1, which GetEntityByPath treats as "not
				// found".
				ExceptionLogger.PublishCATException(ex);
			}

			return -1;
		}

		/// <summary>
		/// Get an Entity's Full Path
		/// </summary>
		public string GetEntityPath(string EntityGroup, int EntityId)
		{
			string Path = "";
			EntityDomain e = null;

			// Walks from the entity up through ParentEntityId links, putting a separator and the
			// name in front of the path at each step. For example, entity 10020 whose parent is
			// 10010, whose parent is 0, yields separator+name(10010)+separator+name(10020).
			int EId = EntityId;
			int Counter = 0;

			// Counter is used only as the stop flag; -1 ends the loop.
			while (Counter != -1)
			{
				string Key = EntityGroup + StringTable.ReadStringAt8692Len2() + EId.ToString();

				// A parent id of 0 marks the root, and a missing key also stops the walk, so an
				// unknown starting id returns an empty string.
				if (EId != 0 && ContainsKey(Key.ToUpper()))
				{
					e = (EntityDomain)this[Key.ToUpper()];

					Path = StringTable.ReadStringAt450Len2() + e.EntityName + Path;

					EId = e.ParentEntityId;
      
					Counter ++;
				}
				else
					Counter = -1;
			}

			return Path;
		}

		/// <summary>
		/// Delete an entire sub tree from the list
		/// </summary>
		public void DeleteEnitityNode(string EntityGroup, int LowerEntityId)
		{
			// Matching keys are collected first and removed afterwards, because removing from the
			// SortedList while enumerating it would invalidate the enumerator.
			ArrayList Result = new ArrayList();
			EntityDomain e;

			foreach (DictionaryEntry de in this)
			{
				e = (EntityDomain)de.Value;
				// Selects every entity in the group whose id is greater than LowerEntityId,
				// compared by id and not by parent links.
				if (e.EntityGroup.ToUpper() == EntityGroup.ToUpper() && e.EntityId > LowerEntityId)
				{
					string Key = e.EntityGroup + StringTable.ReadStringAt8692Len2() + e.EntityId.ToString();
					Result.Add(Key.ToUpper());
				}
			}

			foreach (string Key in Result)
			{
				// Goes through the overridden Remove, so each entity's custom parameter is deleted
				// as well.
				Remove(Key);
			}
		}

		/// <summary>
		/// Gets a single Entity
		/// </summary>
		public EntityDomain GetEntity(string EntityGroup, int EntityId)
		{
			EntityDomain e = null;

			// Keys are stored upper-cased, so the lookup key is upper-cased too, which makes the
			// group match case-insensitive.
			string Key = EntityGroup + StringTable.ReadStringAt8692Len2() + EntityId.ToString();

			if (ContainsKey(Key.ToUpper()))
			{
				e = (EntityDomain)this[Key.ToUpper()];
			}

			return e;
		}

		/// <summary>
		/// Gets a single Entity
		/// </summary>
		public EntityDomain GetEntity(string EntityGroup, string EntityName)
		{
			EntityDomain e = null;
			EntityDomain Entity;

			// Scans the whole list without stopping early, so when several entities share the
			// name, the last one in key order is returned.
			foreach (DictionaryEntry de in this)
			{
				Entity = (EntityDomain)de.Value;
				if (Entity.EntityGroup.ToUpper() == EntityGroup.ToUpper() && Entity.EntityName.ToUpper() == EntityName.ToUpper())
				{
					e = Entity;
				}
			}

			return e;
		}

		/// <summary>
		/// Gets an Entity by it's full path e.g. /root/entity/entity/entity;
		/// </summary>
		public EntityDomain GetEntityByPath(string EntityGroup, string EntityPath)
		{
			EntityDomain e = null;

			string pPath = EntityPath;
			string [] ArrPath;

			// "/root/a" splits into "", "root" and "a"; the empty first part shows the path was
			// absolute.
			ArrPath = pPath.Split('/');

			// Must have Parsed into at Least 2 Instances; Plus First Instance must be Blank
			if (ArrPath.Length < 2 || ArrPath[0].Length != 0)
				return null;

			// The snapshot is built once and reused for every path segment.
			DataSet   ds  = this.GetEntityDataSet();
			int		  PId = 0;
			int		  ID  = 0;

			// Each segment is resolved among the children of the previous segment's id, starting
			// from parent 0. A trailing slash leaves an empty last segment, which has to match an
			// empty name.
			for (int i = 1; i < ArrPath.Length; i++)
			{
				ID = GetId(ds, EntityGroup, ArrPath[i], PId);

				if (ID == -1)
					return null;

				PId = ID;
			}

			e = GetEntity(EntityGroup, ID);

			return e;
		}

		public bool EntityExistsByPath(string EntityGroup, string EntityPath)
		{
			bool Result = false;

			EntityDomain e = null;

			e = this.GetEntityByPath(EntityGroup, EntityPath);

			if (e != null)
			{
				Result = true;
			}

			return Result;
		}

		public ArrayList GetEntityChildren(string EntityGroup, int EntityId)
		{
			// An unknown entity gives an empty list, never null.
			ArrayList Result = new ArrayList();
			EntityDomain e = this.GetEntity(EntityGroup, EntityId);

			if (e == null)
				return Result;

			// Get Entity List as a DataSet
			DataSet ds = this.GetEntityDataSet();

			// Get Children
			DataView dv = new DataView();
			dv.Table = ds.Tables[0];
			dv.AllowDelete = false;
			dv.AllowEdit = false;
			dv.AllowNew = false;
			// Same parent filter as GetId, so only direct children are returned, in the table's
			// sequence order.
			dv.RowFilter	= StringTable.ReadStringAt12286Len30() + EntityGroup + StringTable.ReadStringAt12324Len46() + EntityId;
			dv.Sort = StringTable.ReadStringAt14762Len28();

			foreach (DataRowView dr in dv)
			{
				int eId = (int)dr[StringTable.ReadStringAt5948Len16()];
				// Each child row is turned back into its entity object through the keyed lookup.
				EntityDomain ce = this.GetEntity(EntityGroup, eId);
				Result.Add(ce);
			}

			return Result;
		}

		public ArrayList GetEntityChildren(string EntityGroup, string EntityName)
		{
			ArrayList Result = new ArrayList();
			EntityDomain e = this.GetEntity(EntityGroup, EntityName);

			if (e == null)
				return Result;

			int EntityId = e.EntityId;

			Result = this.GetEntityChildren(EntityGroup, EntityId);

			return Result;
		}

		public ArrayList GetEntityChildrenByPath(string EntityGroup, string EntityPath)
		{
			ArrayList Result = new ArrayList();
			EntityDomain e = this.GetEntityByPath(EntityGroup, EntityPath);

			if (e == null)
				return Result;

			int EntityId = e.EntityId;

			Result = this.GetEntityChildren(EntityGroup, EntityId);

			return Result;
		}

		public DataSet GetEntityDataSet()
		{
			string Value = "";

			// Create a New Blank DataSet
			DataSet ds = new DataSet();

			DataTable Entities = new DataTable();
			// The store root name falls back to a table default when the custom parameter is
			// absent, and is used below to strip a prefix from each entity's attribute value.
			string StoreRootName = ParamCache.GlobalWizardParams.FindCustomParamWithDefault(StringTable.ReadStringAt32230Len24(), StringTable.ReadStringAt8946Len4());
 
			// Create Columns
			Entities.Columns.Add(StringTable.ReadStringAt12286Len22());
			// Columns given a type through Type.GetType are stored as that type, so numeric
			// filters and sorting in GetId and GetEntityChildren compare values rather than text.
			Entities.Columns.Add(StringTable.ReadStringAt5948Len16(), Type.GetType(StringTable.ReadStringAt16064Len24()));
			Entities.Columns.Add(StringTable.ReadStringAt17460Len20());
			Entities.Columns.Add(StringTable.ReadStringAt2468Len20());
			Entities.Columns.Add(StringTable.ReadStringAt30144Len34());
			Entities.Columns.Add(StringTable.ReadStringAt9570Len8(), Type.GetType(StringTable.ReadStringAt16064Len24()));
			Entities.Columns.Add(StringTable.ReadStringAt29656Len28());
			Entities.Columns.Add(StringTable.ReadStringAt13230Len22(), Type.GetType(StringTable.ReadStringAt15520Len28()));
			Entities.Columns.Add(StringTable.ReadStringAt28864Len22(), Type.GetType(StringTable.ReadStringAt15520Len28()));
			Entities.Columns.Add(StringTable.ReadStringAt12336Len28(), Type.GetType(StringTable.ReadStringAt16064Len24()));
			Entities.Columns.Add(StringTable.ReadStringAt14762Len28(), Type.GetType(StringTable.ReadStringAt16064Len24()));
			Entities.Columns.Add(StringTable.ReadStringAt1986Len18());

			// Loop through List of Entities
			foreach (DictionaryEntry de in this)
			{
				EntityDomain e = (EntityDomain)de.Value;

				DataRow r = Entities.NewRow();

				r[StringTable.ReadStringAt12286Len22()] = e.EntityGroup.ToString();
				r[StringTable.ReadStringAt5948Len16()] = e.EntityId.ToString();
				r[StringTable.ReadStringAt17460Len20()] = e.EntityType.ToString();
				r[StringTable.ReadStringAt2468Len20()] = e.EntityName.ToString();
				r[StringTable.ReadStringAt30144Len34()] = e.EntityDescription.ToString();
				r[StringTable.ReadStringAt9570Len8()] = e.Icon.ToString();
				r[StringTable.ReadStringAt29656Len28()] = e.SubEntityTypes.ToString();
				// The rename and delete flags are reduced to true/false through IsYes, so anything
				// other than the yes string stores false.
				r[StringTable.ReadStringAt13230Len22()] = this.IsYes(e.AllowRename.ToString());
				r[StringTable.ReadStringAt28864Len22()] = this.IsYes(e.AllowDelete.ToString());
				r[StringTable.ReadStringAt12336Len28()] = e.ParentEntityId.ToString();
				r[StringTable.ReadStringAt14762Len28()] = e.ParentSequence.ToString();

				Value  = e.GetAttribute(StringTable.ReadStringAt19372Len14());
				// Removes a fixed table substring and the store root prefix followed by a
				// separator, leaving the attribute relative to the store root.
				Value  = Value.Replace(StringTable.ReadStringAt28558Len18(), "");
				Value  = Value.Replace(StoreRootName + StringTable.ReadStringAt450Len2(), "");

				r[StringTable.ReadStringAt1986Len18()] = Value;

				Entities.Rows.Add(r);
			}

			ds.Tables.Add(Entities);

			return ds;
		}

		public int GetNextParentSequence(string EntityGroup, int EntityId)
		{
			int Result = 0;

			foreach (DictionaryEntry de in this)
			{
				EntityDomain e = (EntityDomain)de.Value;

				int eps = e.ParentSequence;
				string Eg = e.EntityGroup;
				int Eid = e.ParentEntityId;

				// The group is compared with case here, unlike most lookups in this class.
				if (Eg == EntityGroup && Eid == EntityId && eps > Result)
				{
					Result = eps;
				}
			}
			
			// Leaves a gap of 10 after the highest sibling sequence: siblings at 10 and 20 give
			// 30, and no siblings give 10.
			Result = Result + 10;

			return Result;
		}

		public int GetNextEntityId(string EntityGroup)
		{
			int Result = 0;

			foreach (DictionaryEntry de in this)
			{
				EntityDomain e = (EntityDomain)de.Value;

				string Eg = e.EntityGroup;
				int Eid = e.EntityId;

				// Takes the highest id in the group, with the group compared without regard to
				// case.
				if (Eg.ToUpper() == EntityGroup.ToUpper() && Eid > Result)
				{
					Result = Eid;
				}
			}

			//
			// Entity Id's begin at 10,000 for user defined Entities
			//
			if (Result < 10000)
			{
				// A group whose ids are all below 10000, or that is empty, gets 10000; a group
				// whose highest id is 10030 gets 10040.
				Result = 10000;
			}
			else
			{
				Result = Result + 10;
			}

			return Result;
		}

		/// <summary>
		/// Overridden SortedList Remove which passes Key to .Net Parameters 
		/// to remove Parameter
		/// </summary>
		public override void Remove(object key)
		{
			// Unknown keys are ignored, so nothing is sent to the parameter store for them.
			if (this.ContainsKey(key))
			{
				// Remove Item from Sorted List
				base.Remove(key);

				// Remove from Custom Parameter File
				ParamCache.GlobalWizardParams.DeleteCustomParam(StringTable.ReadStringAt2468Len12(), key.ToString());
			}
		}

		public void Load()
		{
			// Clearing only empties the in-memory list; stored parameters stay and are read back
			// below.
			this.Clear();

			// Get List of Entities from Global Parameter Cache
			IList pList = ParamCache.GlobalWizardParams.GetKeyList();
			string	Match	= StringTable.ReadStringAt14944Len14();
			int		MatchL	= Match.Length;
			
			foreach(string pKey in pList)
			{
				// Check first part equals Match
				if (pKey.Length > MatchL && pKey.Substring(0,MatchL).ToUpper() == Match)
				{
					string[] Coll = pKey.Split('|');

					//
					// it must have 3 parts
					//
					if (Coll.Length == 3)
					{
						string gp		= Coll[1];
						string ent 		= Coll[2];
						// An id that does not parse becomes 0.
						int entI 		= GetId(ent);
						string Key		= gp + StringTable.ReadStringAt8692Len2() + entI.ToString();

						EntityDomain ed = new EntityDomain(this, gp, entI);

						// Only the first parameter key for a given group and id is kept.
						if (!this.ContainsKey(Key.ToUpper()))
						{
							this.Add(Key.ToUpper(), ed);
						}
					}
				}
			}

			//
			// Now Load up the hard coded entities on Top
			//
			try
			{
				DataView dv = new DataView();
				dv.Table = SchemaCache.dsEntities.Tables[0];
				dv.AllowDelete = false;
				dv.AllowEdit = false;
				dv.AllowNew = false;
				dv.RowFilter = "";
				dv.Sort = StringTable.ReadStringAt5948Len16();

				foreach (DataRowView dr in dv)
				{
					EntityDomain ed = new EntityDomain(this, dr);

					string Key = ed.EntityGroup + StringTable.ReadStringAt8692Len2() + ed.EntityId.ToString();

					//
					// Save to disk
					//
					if (!this.ContainsKey(Key.ToUpper()))
					{
						// Built-in rows are added only where no stored entry exists, so stored
						// entities override built-in ones with the same key; new ones are written
						// out at once.
						ed.SaveParameters();
						this.Add(Key.ToUpper(), ed);
					}
				}
			}
			catch(Exception e)
			{
				// A failure here is logged, and entities already added stay in the list.
				ExceptionLogger.PublishCATException(e);
			}
		}

		public string GetEntityTypeSubEntityTypes(string EntityType)
		{
			string Result = "";

			try
			{				
				DataView dv = new DataView();
				dv.Table = SchemaCache.dsEntityTypes.Tables[0];
				dv.AllowDelete = false;
				dv.AllowEdit = false;
				dv.AllowNew = false;
				// Filters the entity type table to the named type; if several rows match, the last
				// in sort order supplies the value, and no match leaves an empty string.
				dv.RowFilter = StringTable.ReadStringAt17460Len28() + EntityType + StringTable.ReadStringAt838Len2();
				dv.Sort = StringTable.ReadStringAt17460Len20();

				foreach (DataRowView dr in dv)
				{
					Result = dr[StringTable.ReadStringAt29656Len28()].ToString();
				}
			}
			catch (Exception e)
			{
				ExceptionLogger.PublishCATException(e);
			}

			return Result;
		}

		public int GetEntityTypeIcon(string EntityType)
		{
			int Result = 0;

			try
			{				
				DataView dv = new DataView();
				dv.Table = SchemaCache.dsEntityTypes.Tables[0];
				dv.AllowDelete = false;
				dv.AllowEdit = false;
				dv.AllowNew = false;
				dv.RowFilter = StringTable.ReadStringAt17460Len28() + EntityType + StringTable.ReadStringAt838Len2();
				dv.Sort = StringTable.ReadStringAt17460Len20();

				foreach (DataRowView dr in dv)
				{
					// The icon column is parsed to an int, so a missing or non-numeric value gives
					// 0.
					Result = this.GetId(dr[StringTable.ReadStringAt9570Len8()].ToString());
				}
			}
			catch (Exception e)
			{
				ExceptionLogger.PublishCATException(e);
			}

			return Result;
		}

		public string GetEntityTypeDropObjectTypes(string EntityType)
		{
			string Result = "";

			try
			{				
				DataView dv = new DataView();
				dv.Table = SchemaCache.dsEntityTypes.Tables[0];
				dv.AllowDelete = false;
				dv.AllowEdit = false;
				dv.AllowNew = false;
				dv.RowFilter = StringTable.ReadStringAt17460Len28() + EntityType + StringTable.ReadStringAt838Len2();
				dv.Sort = StringTable.ReadStringAt17460Len20();

				foreach (DataRowView dr in dv)
				{
					// Same lookup pattern as the sub-entity types, reading a different column.
					Result = dr[StringTable.ReadStringAt6586Len30()].ToString();
				}
			}
			catch (Exception e)
			{
				ExceptionLogger.PublishCATException(e);
			}

			return Result;
		}

		public string GetEntityTypeDescriptionAttribute(string EntityType)
		{
			string Result = "";

			try
			{				
				DataView dv = new DataView();
				dv.Table = SchemaCache.dsEntityTypes.Tables[0];
				dv.AllowDelete = false;
				dv.AllowEdit = false;
				dv.AllowNew = false;
				dv.RowFilter = StringTable.ReadStringAt17460Len28() + EntityType + StringTable.ReadStringAt838Len2();
				dv.Sort = StringTable.ReadStringAt17460Len20();

				foreach (DataRowView dr in dv)
				{
					// Same lookup pattern, returning the description attribute column, or an empty
					// string on no match or a logged error.
					Result = dr[StringTable.ReadStringAt7358Len40()].ToString();
				}
			}
			catch (Exception e)
			{
				ExceptionLogger.PublishCATException(e);
			}

			return Result;
		}

		private int GetId(string ss)
		{
			int Result = 0;

			try
			{
				// Null, empty, non-numeric or overflowing text all fall to the catch and give 0.
				Result = int.Parse(ss);
			}
			catch
			{
				Result = 0;
			}

			return Result;
		}
	}
}
