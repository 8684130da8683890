/*
 * Defines the XML-serialized pieces of a subsystem pack table: table and column parameters,
 * insert-data records and their column values, table conditions, foreign keys with their column
 * pairs, primary key columns, and the column definition itself. Most types only hold fields that
 * XmlSerializer reads from and writes to the pack's XML, while the parameter and condition types
 * add a shallow Clone so copies can be given to a new pack. The column type also turns its
 * definition into a SQL column fragment: RenderColumnCreate joins the delimited name, the type
 * text from GetTypeDefinition, and the auto-increment and null clauses, taking delimiters and
 * capabilities from ConnectionDetails.
 */
using System;
using System.Data.OleDb;
using System.Data.SqlClient;
using System.Xml.Serialization;
using PelnoBex.BaseServices;
using PelnoBex.BaseServices.ExceptionHandler;
using PelnoBex.BaseServices.Parameters;
using PelnoBex.BaseServices.SubSystems;
using PelnoBex.MagicLibrary;


namespace PelnoBex.BaseServices.SubSystems
{
	/// <summary>
	/// Summary description for SubSystemPackTableTableParameter.
	/// </summary>
	public class SubSystemPackTableTableParameter :System.ICloneable
	{
		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string ParameterName;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string ParameterValue;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string ParameterType;

		/// <summary>
		/// A shallow copy is a full copy of values here, since the three fields are strings and can
		/// be reassigned on the copy without affecting the original.
		/// </summary>
		public object Clone()
		{
			return this.MemberwiseClone();
		}
	}

	/// <summary>
	/// Summary description for SubSystemPackTableInsertDataRecordRecordColumn.
	/// </summary>
	public class SubSystemPackTableInsertDataRecordRecordColumn 
	{


		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string RecordColumnName;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string RecordColumnValue;
	}

	/// <summary>
	/// Summary description for SubSystemPackTableInsertDataRecord.
	/// </summary>
	public class SubSystemPackTableInsertDataRecord
	{


		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public bool OverwriteExistingRecord;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute("RecordColumn", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public SubSystemPackTableInsertDataRecordRecordColumn[] RecordColumn;
	}

	/// <summary>
	/// Summary description for SubSystemPackTableInsertData.
	/// </summary>
	public class SubSystemPackTableInsertData 
	{
		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public bool OverwriteExistingTable;

		/// <remarks/>
		[System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		[System.Xml.Serialization.XmlArrayItemAttribute("Record", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
		public SubSystemPackTableInsertDataRecord[] Records;
	}
	/// <summary>
	/// Summary description for SubSystemPackTableCondition.
	/// </summary>
	/// <remarks/>
	public class SubSystemPackTableCondition : System.ICloneable 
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
		/// Same shallow-copy approach as the pack-level condition: all fields are strings or bools,
		/// so MemberwiseClone gives the copy its own values.
		/// </summary>
		public object Clone()
		{
			return this.MemberwiseClone();
		}
	}

	/// <summary>
	/// Summary description for SubSystemPackTableForeignKeyFKColumn.
	/// </summary>
	/// <remarks/>
	public class SubSystemPackTableForeignKeyFKColumn 
	{
		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string PKColumnName;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string FKColumnName;
	}

	/// <summary>
	/// Summary description for SubSystemPackTableForeignKey.
	/// </summary>
	/// <remarks/>
	public class SubSystemPackTableForeignKey 
	{
		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string FKName;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string FKTableName;

		/// <remarks/>
		public bool IsSelected;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute("FKColumn", Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public SubSystemPackTableForeignKeyFKColumn[] FKColumn;
	}

	/// <summary>
	/// Summary description for SubSystemPackTablePKColumn.
	/// </summary>
	public class SubSystemPackTablePKColumn 
	{
		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string ColumnName;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string SortOrder;
	}

	/// <summary>
	/// Summary description for SubSystemPackTableColumnColumnParameter.
	/// </summary>
	public class SubSystemPackTableColumnColumnParameter : System.ICloneable
	{
		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string ParameterName;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string ParameterValue;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string ParameterType;

		/// <summary>
		/// CopyColumnAttributesToNewSubSystemPackColumn relies on this to give a new column its own
		/// parameter objects; the string fields make a memberwise copy sufficient.
		/// </summary>
		public object Clone()
		{
			return this.MemberwiseClone();
		}
	}

	/// <summary>
	/// Summary description for SubSystemPackTableColumn.
	/// </summary>
	/// <remarks/>
	public class SubSystemPackTableColumn 
	{
		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string ColumnName;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public string DataType;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public int ColumnSize;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public long Precision;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public int Scale;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public bool AllowDBNull;

		/// <remarks/>
		[System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		public bool IsAutoIncrement;

		/// <remarks/>
		[System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
		[System.Xml.Serialization.XmlArrayItemAttribute("ColumnParameter", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
		public SubSystemPackTableColumnColumnParameter[] ColumnParameters;

		/// <summary>
		/// Copies only the column parameters onto the target column; name, type, size and the other
		/// fields of the target are left as they are, so the caller must have set them already.
		/// </summary>
		public void CopyColumnAttributesToNewSubSystemPackColumn(SubSystemPackTableColumn NewSubSystemPackTableColumn) 
		{
			// Clearing first means a source with no parameters leaves the target with none, rather
			// than keeping whatever array it had before.
			NewSubSystemPackTableColumn.ColumnParameters = null;
			if (this.ColumnParameters!=null)
			{
				// The new array has the source's length so index i lines up one-to-one, keeping
				// the parameters in their original order; an empty source array gives an empty
				// target array.
				NewSubSystemPackTableColumn.ColumnParameters = new SubSystemPackTableColumnColumnParameter[this.ColumnParameters.Length];
				int i=0;
				foreach (SubSystemPackTableColumnColumnParameter objSubSystemPackTableColumnColumnParameter in this.ColumnParameters) 
				{
					// Each parameter is cloned so edits on the new column's parameters do not
					// change this column's; a null element in the source array would make this
					// call throw a NullReferenceException.
					SubSystemPackTableColumnColumnParameter objNewColumnParam = (SubSystemPackTableColumnColumnParameter) objSubSystemPackTableColumnColumnParameter.Clone();
					NewSubSystemPackTableColumn.ColumnParameters[i] = objNewColumnParam;
					i++;
				}
			}
		}

		/// <summary>
		/// This method returns the sql needed to completely create a column object (well, other than any subcolumn properties)
		/// </summary>
		/// <param name="TableName"></param>
		public string RenderColumnCreate(string TableName, ConnectionDetails objConnectionDetails)
		{
			// The result is built by appending to this string; if an exception is thrown midway,
			// the catch falls through and whatever was appended up to that point is returned.
			string objReturnColumnCreate = "";
			try 
			{
				// Every fragment starts with the column separator token followed by the column
				// name wrapped in the connection's start and end delimiters; for example, with
				// delimiters [ and ] a column named Id contributes the separator then [Id].
				objReturnColumnCreate = objReturnColumnCreate + MagicItems.ColumnTokenSeparator() + objConnectionDetails.DelimiterStartChar
					+ this.ColumnName + objConnectionDetails.DelimiterEndChar;

				// Type text is added only when the connection's database type equals the
				// typed-column type; for any other database type the fragment carries the name and
				// the clauses but no type.
				if (objConnectionDetails.DatabaseType==MagicItems.TypedColumnDatabaseType()) 
				{
					objReturnColumnCreate = objReturnColumnCreate + MagicItems.ColumnTokenSeparator() + GetTypeDefinition();
				}

				// this is a subset of above, but is necessary after above..
				if (this.IsAutoIncrement && objConnectionDetails.SupportsAutonumber) 
				{
					// Needs both the column flag and the connection's autonumber support; if
					// either is false, no clause is added. It comes after the type text and before
					// the null clause, so that order is kept in the SQL.
					objReturnColumnCreate += MagicItems.AutoIncrementClause();
				}

				// Exactly one of the null or not-null clauses is appended, so a fragment that
				// finished without an exception always ends with one of them.
				if (this.AllowDBNull) 
				{
					objReturnColumnCreate += MagicItems.NullClause();
				} 
				else 
				{
					objReturnColumnCreate += MagicItems.NotNullClause();
				}
			} 
			catch (Exception ex) 
			{
				// Errors, for example a null objConnectionDetails, are logged and swallowed;
				// callers get no exception and can only notice the failure from a shorter or empty
				// string.
				ExceptionLogger.PublishCATException(ex);
			}
            
			return objReturnColumnCreate;
		}

		/// <summary>
		/// This method returns the datatype string based on database type and datatype in the xml.
		/// </summary>
		private string GetTypeDefinition() 
		{
			// Starts empty, so a DataType that matches no branch, including null or a value
			// differing only in letter case (string == is ordinal and case-sensitive), yields an
			// empty type and RenderColumnCreate then appends just the separator.
			string objReturnValue = "";
			// DataType is compared with each known type token in turn and the first match wins;
			// plain types return the token itself unchanged.
			if (this.DataType==MagicItems.DataType1()) 
			{
				objReturnValue = MagicItems.DataType1();
			} 
			else if (this.DataType==MagicItems.DataType2()) 
			{
				// Sized types are built as prefix, then ColumnSize formatted with
				// ColumnSizeFormat, then the end token; a ColumnSize of 50 is therefore rendered
				// through that format string, not as raw digits.
				objReturnValue = MagicItems.SizedTypePrefix1() + this.ColumnSize.ToString(MagicItems.ColumnSizeFormat()) + MagicItems.TypeDefinitionEnd();
			} 
			else if (this.DataType==MagicItems.DataType3()) 
			{
				objReturnValue = MagicItems.DataType3();
			} 
			else if (this.DataType==MagicItems.DataType4()) 
			{
				// Same sized pattern as above with a different prefix, so ColumnSize must be set
				// in the XML or the default 0 is rendered.
				objReturnValue = MagicItems.SizedTypePrefix2() + this.ColumnSize.ToString(MagicItems.ColumnSizeFormat()) + MagicItems.TypeDefinitionEnd();
			} 
			else if (this.DataType==MagicItems.DataType5()) 
			{
				objReturnValue = MagicItems.DataType5();
			} 
			else if (this.DataType==MagicItems.DataType6()) 
			{
				// Precision and scale types are built as prefix, Precision, separator, Scale, end
				// token; for example Precision 18 and Scale 2 give the prefix, 18, the separator,
				// 2, then the end. These numbers use default ToString, not ColumnSizeFormat.
				objReturnValue = MagicItems.PrecisionTypePrefix1() + this.Precision + MagicItems.PrecisionScaleSeparator() + this.Scale +
					MagicItems.TypeDefinitionEnd();
			} 
			else if (this.DataType==MagicItems.DataType7()) 
			{
				objReturnValue = MagicItems.DataType7();
			} 
			else if (this.DataType==MagicItems.DataType8()) 
			{
				objReturnValue = MagicItems.DataType8();
			} 
			else if (this.DataType==MagicItems.DataType9()) 
			{
				objReturnValue = MagicItems.DataType9();
			} 
			else if (this.DataType==MagicItems.DataType10()) 
			{
				objReturnValue = MagicItems.DataType10();
			} 
			else if (this.DataType==MagicItems.DataType11()) 
			{
				// Another sized type; only the prefix differs from the other sized branches.
				objReturnValue = MagicItems.SizedTypePrefix3() + this.ColumnSize.ToString(MagicItems.ColumnSizeFormat()) + MagicItems.TypeDefinitionEnd();
			} 
			else if (this.DataType==MagicItems.DataType12()) 
			{
				objReturnValue = MagicItems.DataType12();
			} 
			else if (this.DataType==MagicItems.DataType13()) 
			{
				// Second precision and scale form, built exactly like the earlier one but with its
				// own prefix.
				objReturnValue = MagicItems.PrecisionTypePrefix2() + this.Precision + MagicItems.PrecisionScaleSeparator() + this.Scale +
					MagicItems.TypeDefinitionEnd();
			} 
			else if (this.DataType==MagicItems.DataType14()) 
			{
				// Sized type again, using ColumnSize with the shared format and end token.
				objReturnValue = MagicItems.SizedTypePrefix4() + this.ColumnSize.ToString(MagicItems.ColumnSizeFormat()) + MagicItems.TypeDefinitionEnd();
			} 
			else if (this.DataType==MagicItems.DataType15()) 
			{
				objReturnValue = MagicItems.DataType15();
			} 
			else if (this.DataType==MagicItems.DataType16()) 
			{
				objReturnValue = MagicItems.DataType16();
			} 
			else if (this.DataType==MagicItems.DataType17()) 
			{
				objReturnValue = MagicItems.DataType17();
			} 
			else if (this.DataType==MagicItems.DataType18()) 
			{
				objReturnValue = MagicItems.DataType18();
			} 
			else if (this.DataType==MagicItems.DataType19()) 
			{
				objReturnValue = MagicItems.DataType19();
			} 
			else if (this.DataType==MagicItems.DataType20()) 
			{
				objReturnValue = MagicItems.DataType20();
			} 
			else if (this.DataType==MagicItems.DataType21()) 
			{
				objReturnValue = MagicItems.DataType21();
			} 
			else if (this.DataType==MagicItems.DataType22()) 
			{
				objReturnValue = MagicItems.DataType22();
			} 
			else if (this.DataType==MagicItems.DataType23()) 
			{
				objReturnValue = MagicItems.DataType23();
			} 
			else if (this.DataType==MagicItems.DataType24()) 
			{
				// Sized type with its own prefix; ColumnSize, format and end token are shared with
				// the other sized branches.
				objReturnValue = MagicItems.SizedTypePrefix5() + this.ColumnSize.ToString(MagicItems.ColumnSizeFormat()) + MagicItems.TypeDefinitionEnd();
			} 
			else if (this.DataType==MagicItems.DataType25()) 
			{
				// Last sized type in the chain, built the same way as the others.
				objReturnValue = MagicItems.SizedTypePrefix6() + this.ColumnSize.ToString(MagicItems.ColumnSizeFormat()) + MagicItems.TypeDefinitionEnd();
			} 
			else if (this.DataType==MagicItems.DataType26()) 
			{
				objReturnValue = MagicItems.DataType26();
			}
			// Returns the matched type text, or the empty string when no branch matched.
			return objReturnValue;
		}
	}
}
