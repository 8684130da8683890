namespace MagicLibrary
{
	/// <summary>
	/// Texts of the table selection grid.
	/// </summary>
	public class MainInputFormStrings
	{
		public const string Status_All_Check_Box_Text = "All";
		public const string Warning_Table_Selection_Error_Dialog_Header = "Table selection";
		public const string Warning_Table_Selection_Error_Dialog_Text = "Select at least one item for a table before going on.";
	}

	/// <summary>
	/// Element names of a grid's column definitions in the wizard XML (the same as
	/// BestPractices' column names).
	/// </summary>
	public class ControlPickerConstants
	{
		public const string COLUMNCONTROLS = "Columns";
		public const string COLUMNCONTROL = "Column";
	}

	/// <summary>
	/// The grid's table and column names: the column names are the table properties
	/// (ADOTableWrapper) the grid edits, stored per table under these names.
	/// </summary>
	public class ParameterConstants
	{
		public const string GLOBAL_TABLE_PARAM = "TableSettings";
		public const string TABLE_PARAM_TABLE = "Table";
		public const string TABLE_PARAM_CONNECTION = "ConnectionName";
		public const string TABLE_PARAM_SCHEMA = "Schema";
		public const string TABLE_PARAM_NAME = "TableName";
		public const string TABLE_PARAM_EDITFORM = "EditForm";
		public const string TABLE_PARAM_VIEWFORM = "ViewForm";
		public const string TABLE_PARAM_LISTFORM = "ListForm";
		public const string TABLE_PARAM_WEBSERVICE = "WebService";
		public const string TABLE_PARAM_BUSINESSLAYER = "BusinessLayer";
		public const string TABLE_PARAM_DATALAYER = "DataLayer";
	}
}

namespace PelnoBex.BaseServices.Validation
{
	/// <summary>
	/// Column types of the grid: the check box column holds booleans; its type text is the lower-cased type
	/// name the grid builds the column with.
	/// </summary>
	public class TypeHelper
	{
		public const string DataGridCheckBoxType = "System.Boolean";
		public const string DataGridCheckBoxTypeText = "system.boolean";
	}

	/// <summary>
	/// Column alignments, compared lower-cased.
	/// </summary>
	public class StringHelper
	{
		public const string AlignmentCenter = "center";
		public const string AlignmentLeft = "left";
		public const string AlignmentRight = "right";
	}
}

namespace PelnoBex.BaseServices.UserControls
{
	/// <summary>
	/// Column names of the table selection state the tree view keeps.
	/// </summary>
	public class CSTConst
	{
		public const string ConnectionNameField = "ConnectionName";
		public const string SchemaNameField = "SchemaName";
		public const string TableNameField = "TableName";
	}

	/// <summary>
	/// Parameter and table names of the tree view's saved state.
	/// </summary>
	public class UIConst
	{
		public const string DatabaseTreeState = "DatabaseTreeState";
		public const string DatabaseTableSelectState = "DatabaseTableSelectState";
	}

	/// <summary>
	/// Pieces of the tree view's row filter (Field = 'value' AND ...) and its column type.
	/// </summary>
	public class CATCodeGenConst
	{
		public const string SystemStringConst = "System.String";
		public const string EqualConst = " = '";
		public const string FieldAndConst = "' AND ";
		public const string IgnoreCaseConst = "'";
	}
}
