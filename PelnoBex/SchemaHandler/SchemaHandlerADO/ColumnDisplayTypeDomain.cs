/*
 * Holds the display and edit settings of one database column, and moves them to and from a single
 * tag-delimited string stored as a custom parameter of that column. The constructor calls Load at
 * once. Load reads that string through the column, cuts each setting out between its opening and
 * closing tag, and converts it to text, an integer or a flag. When the stored string is empty,
 * Load fills every field with defaults instead. Callers may change values through the properties,
 * and SaveParameters rebuilds the whole string with RenderXML and hands it back to the column
 * under the same key.
 */
using System;

namespace PelnoBex.SchemaHandler.SchemaHandlerADO
{
    /// <summary>
    /// Stores Display and EditType domain data for a column.
    /// </summary>
    public class ColumnDisplayTypeDomain
    {
        #region "Field Data"
        //--------------------
        // CONTROL Type defaults
        private string _ControlType = "";
        /// <summary>
        /// These initial values are overwritten by Load during construction, since both branches of
        /// Load assign every field. They remain only in fields that Load did not reach before an
        /// exception.
        /// </summary>
        private int _TimePickerInterval = 15;
        private string _DateControl = "";
        private string _FalseValue = "";
        private string _TrueValue = "";
        //--------------------
        // LOOKUPS (DROPDOWN and POPUP)
        private bool _DatabasLookup = false;
        private bool _FixedList = false;
        private string _LookupConnectionDefault = "";
        private string _LookupConnection = "";
        private string _LookupTable = "";
        private int _TopRows = 0;
        private bool _DistinctValues = false;
        private string _LookupColumn = "";
        private string _LookupValue = "";
        private string _LookupValue2 = "";
        // ORDERBY
        private string _SortType = "";
        private string _SortColumn = "";
        // CASCADE
        private string _CascadeColumn = "";
        private string _CascadeDBColumn = "";
        // PARAMETER
        private string _ParameterColumn = "";
        private string _ParameterCondition = "";
        // POPUP
        private int _PopupGridPageSize = 10;
        private bool _PopupShowIDColumn = false;
        private bool _PopupAddButton = false;
        private string _PopupTreeParentColumn = "";
        private string _PopupTreeChildColumn = "";
        private string _LookupStateFilterColumn = "";
        private string _LookupStateSourceConnection = "";
        private string _LookupStateSourceTable = "";
        private string _LookupStateSourceColumn = "";
        private string _LookupSessionStateVariable = "";
        // CHECKBOX
        private int _LowerValue = 0;
        private int _UpperValue = 5;

        //----------------
        private ADOColumn _Column;
        #endregion
        #region "Constructors and Destructors"
        /// <summary>
        /// Create a new instance of object by passing parameter data.
        /// </summary>
        public ColumnDisplayTypeDomain(ADOColumn adoColumn)
        {
            // Load runs before the constructor returns, so the properties already hold the stored
            // or default settings. A null column makes Load throw inside its try block, where the
            // exception is logged and construction still completes.
            this._Column = adoColumn;
            this.Load();
        }
        #endregion
        #region "Properties"
        //----------------------------------------------
        // Control Type Defaults
        public string ControlType
        {
            // Setters store values without any check and persist nothing; changes reach the column
            // only when SaveParameters is called.
            get { return _ControlType; }
            set { _ControlType = value; }
        }
        public int TimePickerInterval
        {
            // When loaded from a stored string, this goes through ConvertParamToInt, so a missing
            // or non-numeric stored value becomes 0 rather than 15.
            get { return _TimePickerInterval; }
            set { _TimePickerInterval = value; }

        }
        public string DateControl
        {
            get { return _DateControl; }
            set { _DateControl = value; }
        }
        public string FalseValue
        {
            get { return _FalseValue; }
            set { _FalseValue = value; }
        }
        public string TrueValue
        {
            get { return _TrueValue; }
            set { _TrueValue = value; }
        }
        //----------------------------------------------
        // DropDown/PopBox  Control Values
        public bool DatabasLookup
        {
            get { return _DatabasLookup; }
            set { _DatabasLookup = value; }
        }
        public bool FixedList
        {
            get { return _FixedList; }
            set { _FixedList = value; }
        }
        public string LookupConnectionDefault
        {
            get { return _LookupConnectionDefault; }
            set { _LookupConnectionDefault = value; }
        }
        public string LookupConnection
        {
            get { return _LookupConnection; }
            set { _LookupConnection = value; }
        }
        public string LookupTable
        {
            get { return _LookupTable; }
            set { _LookupTable = value; }
        }
        public int TopRows
        {
            get { return _TopRows; }
            set { _TopRows = value; }
        }
        public bool DistinctValues
        {
            get { return _DistinctValues; }
            set { _DistinctValues = value; }
        }
        public string LookupColumn
        {
            get { return _LookupColumn; }
            set { _LookupColumn = value; }
        }
        public string LookupValue
        {
            get { return _LookupValue; }
            set { _LookupValue = value; }
        }
        public string LookupValue2
        {
            get { return _LookupValue2; }
            set { _LookupValue2 = value; }
        }
        // ORDERBY
        public string SortType
        {
            get { return _SortType; }
            set { _SortType = value; }
        }
        public string SortColumn
        {
            get { return _SortColumn; }
            set { _SortColumn = value; }
        }
        // CASCADE
        public string CascadeColumn
        {
            get { return _CascadeColumn; }
            set { _CascadeColumn = value; }
        }
        public string CascadeDBColumn
        {
            get { return _CascadeDBColumn; }
            set { _CascadeDBColumn = value; }
        }
        // PARAMETER
        public string ParameterColumn
        {
            get { return _ParameterColumn; }
            set { _ParameterColumn = value; }
        }
        public string ParameterCondition
        {
            get { return _ParameterCondition; }
            set { _ParameterCondition = value; }
        }
        // POPUP
        public int PopupGridPageSize
        {
            get { return _PopupGridPageSize; }
            set { _PopupGridPageSize = value; }
        }
        public bool PopupShowIDColumn
        {
            get { return _PopupShowIDColumn; }
            set { _PopupShowIDColumn = value; }
        }
        public bool PopupAddButton
        {
            get { return _PopupAddButton; }
            set { _PopupAddButton = value; }
        }
        public string PopupTreeParentColumn
        {
            get { return _PopupTreeParentColumn; }
            set { _PopupTreeParentColumn = value; }
        }
        public string PopupTreeChildColumn
        {
            get { return _PopupTreeChildColumn; }
            set { _PopupTreeChildColumn = value; }
        }
        public string LookupStateFilterColumn
        {
            get { return _LookupStateFilterColumn; }
            set { _LookupStateFilterColumn = value; }
        }
        public string LookupStateSourceConnection
        {
            get { return _LookupStateSourceConnection; }
            set { _LookupStateSourceConnection = value; }
        }
        public string LookupStateSourceTable
        {
            get { return _LookupStateSourceTable; }
            set { _LookupStateSourceTable = value; }
        }
        public string LookupStateSourceColumn
        {
            get { return _LookupStateSourceColumn; }
            set { _LookupStateSourceColumn = value; }
        }
        public string LookupSessionStateVariable
        {
            get { return _LookupSessionStateVariable; }
            set { _LookupSessionStateVariable = value; }
        }

        // CHECKBOX
        public int LowerValue
        {
            get { return _LowerValue; }
            set { _LowerValue = value; }
        }
        public int UpperValue
        {
            get { return _UpperValue; }
            set { _UpperValue = value; }
        }
        #endregion
        #region "Public Functions"
        /// <summary>
        /// Load display and editing type from stored parameters.
        /// </summary>
        public void Load()
        {
            try
            {
                // With an empty default, a column that has no stored display-type parameter takes
                // the else branch below.
                string DisplayEditTypeParameters = _Column.FindCustomParamWithDefault(Appendix.COLUMN_DISPLAYTYPE_PARAM, "");

                // Only an exactly empty string takes the default branch. Any other content, even
                // one with no recognised tag, goes through extraction, which leaves string
                // settings empty, integers at 0 and flags false.
                if (DisplayEditTypeParameters != "")
                {
                    // Each setting is cut out of the stored string by its own tag name. A tag that
                    // is absent or holds an empty value yields "", which string fields keep as is.
                    this._ControlType = GenericParameterUtils(DisplayEditTypeParameters, Appendix.CONTROL_TYPE);
                    this._TimePickerInterval = ConvertParamToInt(GenericParameterUtils(DisplayEditTypeParameters, Appendix.TIMEPICKER_INTERVAL));
                    this._DateControl = GenericParameterUtils(DisplayEditTypeParameters, Appendix.DATE_CONTROL);
                    this._FalseValue = GenericParameterUtils(DisplayEditTypeParameters, Appendix.FALSE_VALUE);
                    this._TrueValue = GenericParameterUtils(DisplayEditTypeParameters, Appendix.TRUE_VALUE);
                    // The inner call extracts the tag text and the one-argument overload turns it
                    // into a flag, true only when its upper-case form equals PARAM_YES_INSTALL.
                    // RenderXML writes flags as bool.ToString text, so a saved true flag reads
                    // back as true only if that constant equals the upper-case form of that text.
                    this._DatabasLookup = GenericParameterUtils(GenericParameterUtils(DisplayEditTypeParameters, Appendix.DATABASE_LOOKUP));
                    this._FixedList = GenericParameterUtils(GenericParameterUtils(DisplayEditTypeParameters, Appendix.FIXED_LIST));
                    this._LookupConnectionDefault = GenericParameterUtils(DisplayEditTypeParameters, Appendix.LOOKUP_CONNECTION_DEFAULT);
                    this._LookupConnection = GenericParameterUtils(DisplayEditTypeParameters, Appendix.LOOKUP_CONNECTION);
                    this._LookupTable = GenericParameterUtils(DisplayEditTypeParameters, Appendix.LOOKUP_TABLE);
                    // A missing or blank TOP_ROWS tag gives 0 through the failed parse in
                    // ConvertParamToInt.
                    this._TopRows = ConvertParamToInt(GenericParameterUtils(DisplayEditTypeParameters, Appendix.TOP_ROWS));
                    this._DistinctValues = GenericParameterUtils(GenericParameterUtils(DisplayEditTypeParameters, Appendix.DISTINCT_VALUES));
                    this._LookupColumn = GenericParameterUtils(DisplayEditTypeParameters, Appendix.LOOKUP_COLUMN);
                    this._LookupValue = GenericParameterUtils(DisplayEditTypeParameters, Appendix.LOOKUP_VALUE);
                    this._LookupValue2 = GenericParameterUtils(DisplayEditTypeParameters, Appendix.LOOKUP_VALUE_2);
                    // ORDERBY
                    this._SortType = GenericParameterUtils(DisplayEditTypeParameters, Appendix.SORT_TYPE);
                    this._SortColumn = GenericParameterUtils(DisplayEditTypeParameters, Appendix.SORT_COLUMN);
                    // CASCADE
                    this._CascadeColumn = GenericParameterUtils(DisplayEditTypeParameters, Appendix.CASCADE_COLUMN);
                    this._CascadeDBColumn = GenericParameterUtils(DisplayEditTypeParameters, Appendix.CASCADE_DB_COLUMN);
                    // PARAMETER
                    this._ParameterColumn = GenericParameterUtils(DisplayEditTypeParameters, Appendix.PARAMETER_COLUMN);
                    this._ParameterCondition = GenericParameterUtils(DisplayEditTypeParameters, Appendix.PARAMETER_CONDITION);
                    // POPUP
                    this._PopupGridPageSize = ConvertParamToInt(GenericParameterUtils(DisplayEditTypeParameters, Appendix.POPUP_GRID_PAGESIZE));
                    this._PopupShowIDColumn = GenericParameterUtils(GenericParameterUtils(DisplayEditTypeParameters, Appendix.POPUP_SHOW_ID_COLUMN));
                    this._PopupAddButton = GenericParameterUtils(GenericParameterUtils(DisplayEditTypeParameters, Appendix.POPUP_ADD_BUTTON));
                    this._PopupTreeParentColumn = GenericParameterUtils(DisplayEditTypeParameters, Appendix.POPUP_TREE_PARENT_COLUMN);
                    this._PopupTreeChildColumn = GenericParameterUtils(DisplayEditTypeParameters, Appendix.POPUP_TREE_CHILD_COLUMN);
                    this._LookupStateFilterColumn = GenericParameterUtils(DisplayEditTypeParameters, Appendix.LOOKUP_STATE_FILTER_COLUMN);
                    this._LookupStateSourceConnection = GenericParameterUtils(DisplayEditTypeParameters, Appendix.LOOKUP_STATE_SOURCE_CONNECTION);
                    this._LookupStateSourceTable = GenericParameterUtils(DisplayEditTypeParameters, Appendix.LOOKUP_STATE_SOURCE_TABLE);
                    this._LookupStateSourceColumn = GenericParameterUtils(DisplayEditTypeParameters, Appendix.LOOKUP_STATE_SOURCE_COLUMN);
                    this._LookupSessionStateVariable = GenericParameterUtils(DisplayEditTypeParameters, Appendix.LOOKUP_SESSIONSTATE_VARIABLE);
                    // CHECKBOX
                    this._LowerValue = ConvertParamToInt(GenericParameterUtils(DisplayEditTypeParameters, Appendix.LOWER_VALUE));
                    this._UpperValue = ConvertParamToInt(GenericParameterUtils(DisplayEditTypeParameters, Appendix.UPPER_VALUE));
                }
                else
                {
                    // With no stored parameters, every field gets a default, several of them from
                    // culture-dependent strings. DatabasLookup is set true here although its field
                    // initializer is false.
                    this._ControlType = CultureDependantStrings.CONTROLTYPE_INPUTBOX;
                    this._TimePickerInterval = 15;
                    this._DateControl = "";
                    this._FalseValue = CultureDependantStrings.CHECK_UNCHECKED_DEFAULT;
                    this._TrueValue = CultureDependantStrings.CHECK_CHECKED_DEFAULT;
                    this._DatabasLookup = true;
                    this._FixedList = false;
                    this._LookupConnectionDefault = "";
                    this._LookupConnection = "";
                    this._LookupTable = "";
                    this._TopRows = 0;
                    this._DistinctValues = false;
                    this._LookupColumn = "";
                    this._LookupValue = "";
                    this._LookupValue2 = "";
                    this._SortType = CultureDependantStrings.ENUM_ORDER_BY_ASC;
                    this._SortColumn = "";
                    this._CascadeColumn = "";
                    this._CascadeDBColumn = "";
                    this._ParameterColumn = "";
                    this._ParameterCondition = "";
                    // The page size is looked up in the global wizard parameters, with
                    // DEFAULT_POPUP_GRID_PAGE_SIZE passed as the default. A result that does not
                    // parse as an integer becomes 0.
                    this._PopupGridPageSize = ConvertParamToInt(PelnoBex.BaseServices.Parameters.ParamCache.GlobalWizardParams.FindCustomParamWithDefault(Appendix.POPUP_GRID_PAGESIZE, CultureDependantStrings.DEFAULT_POPUP_GRID_PAGE_SIZE));
                    this._PopupShowIDColumn = false;
                    this._PopupAddButton = false;
                    this._PopupTreeParentColumn = "";
                    this._PopupTreeChildColumn = "";
                    this._LookupStateFilterColumn = "";
                    this._LookupStateSourceConnection = "";
                    this._LookupStateSourceTable = "";
                    this._LookupStateSourceColumn = "";
                    this._LookupSessionStateVariable = "";
                    this._LowerValue = 0;
                    // This branch sets UpperValue to 0, while the field initializer is 5, so a
                    // column with no stored parameters ends with 0.
                    this._UpperValue = 0;
                }
            }
            catch (Exception e)
            {
                // Errors are logged, not rethrown. Fields assigned before the failure keep their
                // new values and the rest keep their earlier ones, so the object can be left
                // partly loaded.
                PelnoBex.BaseServices.ExceptionHandler.ExceptionLogger.PublishCATException(e);
            }
        }
        /// <summary>
        /// Render defined parameters into an XML style parameter with embedded child codes.
        /// </summary>
        public string RenderXML()
        {
            // Builds the string in a fixed order, with one opening and closing tag pair per
            // setting, using the same tag names Load searches for. Values are inserted verbatim.
            // Integers are written with ToString, which ConvertParamToInt parses back, and flags
            // go through the bool overload of GenericWriteTag.
            string returnParam = "";

            // For a control type value V, this appends LMARKER + CONTROL_TYPE + RMARKER, then V,
            // then LCLOSE + CONTROL_TYPE + RMARKER.
            returnParam += this.GenericWriteTag(Appendix.CONTROL_TYPE, this._ControlType);
            returnParam += this.GenericWriteTag(Appendix.TIMEPICKER_INTERVAL, this._TimePickerInterval.ToString());
            returnParam += this.GenericWriteTag(Appendix.DATE_CONTROL, this._DateControl);
            returnParam += this.GenericWriteTag(Appendix.FALSE_VALUE, this._FalseValue);
            returnParam += this.GenericWriteTag(Appendix.TRUE_VALUE, this._TrueValue);
            // The bool overload writes the text of bool.ToString, which Load later compares
            // against PARAM_YES_INSTALL.
            returnParam += this.GenericWriteTag(Appendix.DATABASE_LOOKUP, this._DatabasLookup);
            returnParam += this.GenericWriteTag(Appendix.FIXED_LIST, this._FixedList);
            returnParam += this.GenericWriteTag(Appendix.LOOKUP_CONNECTION_DEFAULT, this._LookupConnectionDefault);
            returnParam += this.GenericWriteTag(Appendix.LOOKUP_CONNECTION, this._LookupConnection);
            returnParam += this.GenericWriteTag(Appendix.LOOKUP_TABLE, this._LookupTable);
            returnParam += this.GenericWriteTag(Appendix.TOP_ROWS, this._TopRows.ToString());
            returnParam += this.GenericWriteTag(Appendix.DISTINCT_VALUES, this._DistinctValues);
            returnParam += this.GenericWriteTag(Appendix.LOOKUP_COLUMN, this._LookupColumn);
            returnParam += this.GenericWriteTag(Appendix.LOOKUP_VALUE, this._LookupValue);
            returnParam += this.GenericWriteTag(Appendix.LOOKUP_VALUE_2, this._LookupValue2);
            returnParam += this.GenericWriteTag(Appendix.SORT_TYPE, this._SortType);
            returnParam += this.GenericWriteTag(Appendix.SORT_COLUMN, this._SortColumn);
            returnParam += this.GenericWriteTag(Appendix.CASCADE_COLUMN, this._CascadeColumn);
            returnParam += this.GenericWriteTag(Appendix.CASCADE_DB_COLUMN, this._CascadeDBColumn);
            returnParam += this.GenericWriteTag(Appendix.PARAMETER_COLUMN, this._ParameterColumn);
            returnParam += this.GenericWriteTag(Appendix.PARAMETER_CONDITION, this._ParameterCondition);
            returnParam += this.GenericWriteTag(Appendix.POPUP_GRID_PAGESIZE, this._PopupGridPageSize.ToString());
            returnParam += this.GenericWriteTag(Appendix.POPUP_SHOW_ID_COLUMN, this._PopupShowIDColumn);
            returnParam += this.GenericWriteTag(Appendix.POPUP_ADD_BUTTON, this._PopupAddButton);
            returnParam += this.GenericWriteTag(Appendix.POPUP_TREE_PARENT_COLUMN, this._PopupTreeParentColumn);
            returnParam += this.GenericWriteTag(Appendix.POPUP_TREE_CHILD_COLUMN, this._PopupTreeChildColumn);
            returnParam += this.GenericWriteTag(Appendix.LOOKUP_STATE_FILTER_COLUMN, this._LookupStateFilterColumn);
            returnParam += this.GenericWriteTag(Appendix.LOOKUP_STATE_SOURCE_CONNECTION, this._LookupStateSourceConnection);
            returnParam += this.GenericWriteTag(Appendix.LOOKUP_STATE_SOURCE_TABLE, this._LookupStateSourceTable);
            returnParam += this.GenericWriteTag(Appendix.LOOKUP_STATE_SOURCE_COLUMN, this._LookupStateSourceColumn);
            returnParam += this.GenericWriteTag(Appendix.LOOKUP_SESSIONSTATE_VARIABLE, this._LookupSessionStateVariable);
            returnParam += this.GenericWriteTag(Appendix.LOWER_VALUE, this._LowerValue.ToString());
            returnParam += this.GenericWriteTag(Appendix.UPPER_VALUE, this._UpperValue.ToString());

            return returnParam;
        }
        /// <summary>
        /// Store the rendered parameters as a custom parameter of the column.
        /// </summary>
        public void SaveParameters()
        {
            // The string is rebuilt from all current fields, so every setting, including unchanged
            // defaults, is written on each save.
            string ParamValue = RenderXML();
            // The value is stored under the same key Load reads, so a later Load for this column
            // reads these settings back.
            _Column.AddCustomParam(Appendix.COLUMN_DISPLAYTYPE_PARAM, ParamValue);
        }
        #endregion
        #region "Private Functions"
        /// <summary>
        /// Convert a single stored string param into an integer.
        /// </summary>
        private int ConvertParamToInt(string ParamString)
        {
            int sVal = 0;
            try
            {
                // Any parse failure returns 0: empty, null, non-numeric or outside the Int32
                // range. For example, "abc" and "2147483648" both give 0, while " 42 " gives 42
                // because surrounding whitespace is accepted.
                sVal = Int32.Parse(ParamString);
            }
            catch
            {
                sVal = 0;
            }
            return sVal;
        }
        /// <summary>
        /// Convert a single stored string param into a boolean.
        /// </summary>
        private bool GenericParameterUtils(string ParamString)
        {
            bool Returnvalue = false;
            try
            {
                // Only an exact match after upper-casing counts as true; any other text gives
                // false. A null string throws inside the try, and the catch also returns false.
                if (ParamString.ToUpper() == CultureDependantStrings.PARAM_YES_INSTALL)
                {
                    Returnvalue = true;
                }
            }
            catch
            {
                Returnvalue = false;
            }
            return Returnvalue;
        }
        /// <summary>
        /// Convert a string from the embedded XML data
        /// </summary>
        private string GenericParameterUtils(string FullParamString, string TagName)
        {
            string ReturnValue = "";
            // A null or empty tag name skips the search and returns "".
            if (TagName != null && TagName != "")
            {
                // Both searches return the first occurrence. If a tag appears more than once, only
                // its first opening tag and first closing tag are used.
                int ValueStart = FullParamString.IndexOf(CultureDependantStrings.LMARKER + TagName + CultureDependantStrings.RMARKER);
                int ValueEnd = FullParamString.IndexOf(CultureDependantStrings.LCLOSE + TagName + CultureDependantStrings.RMARKER);
                if (ValueStart > -1 && ValueEnd > -1)
                {
                    // The offsets treat LMARKER plus RMARKER as two characters in total, so the
                    // value starts that far past the start of the opening tag. Example: a
                    // four-letter tag whose opening tag starts at index 10 and whose closing tag
                    // starts at index 20 gives length 20 - 10 - 4 - 2 = 4, read from index 16.
                    int ExtractLen = ValueEnd - ValueStart - TagName.Length - 2;
                    // A zero length (empty value) or a negative one (closing tag found before
                    // opening tag) leaves the result "".
                    if (ExtractLen > 0)
                    {
                        ReturnValue = FullParamString.Substring(ValueStart + TagName.Length + 2, ExtractLen);
                    }
                }
            }
            return ReturnValue;
        }
        /// <summary>
        /// Format an open and closing mark around a passed string value.
        /// </summary>
        private string GenericWriteTag(string TagName, string TagValue)
        {
            // Produces the opening tag, the value and the closing tag that the extracting overload
            // searches for. A null value adds nothing, because string concatenation treats null as
            // empty.
            string ReturnValue = CultureDependantStrings.LMARKER + TagName + CultureDependantStrings.RMARKER;
            ReturnValue += TagValue;
            ReturnValue += CultureDependantStrings.LCLOSE + TagName + CultureDependantStrings.RMARKER;
            return ReturnValue;
        }
        /// <summary>
        /// Convert a boolena value toa string and passs to the GenericWriteTag function
        /// </summary>
        private string GenericWriteTag(string TagName, bool TagBoolValue)
        {
            // bool.ToString yields "True" or "False", and that text is what ends up between the
            // tags.
            string TagValue = TagBoolValue.ToString();
            return GenericWriteTag(TagName, TagValue);
        }
        #endregion
    }
}
