/*
 * Holds static read-only names for the control types the wizard builds and for the XML elements of
 * their properties. Most fields are taken from CGGlobals, so many fields of different controls
 * hold one string. For example, every SizeXTagName field and ColumnControlWidthTagName hold
 * CGGlobals.SizeX(). A few fields are literals written here. All fields are set by the static
 * initializers when the class is initialized.
 */
namespace PelnoBex.BaseServices.BaseClasses
{
	/// <summary>
	/// Control types and element names read by the check box, combo box, grid and button
	/// handlers; the same vocabulary as CGGlobals.
	/// </summary>
	public static class BestPractices
	{
		/// <summary>Parent name under which controls are built in the designer workbench.</summary>
		public static readonly string WorkbenchControlName = CGGlobals.ControlType_WorkBench();

		/// <summary>Property names of CATListItem, bound as DisplayMember and ValueMember.</summary>
		public static readonly string CATListItemTextDescriptionName = "Text";
		/// <summary>
		/// This is a literal, but it has the same text that CGGlobals.Value() returns.
		/// </summary>
		public static readonly string CATListItemValueName = "Value";

		/// <summary>
		/// The check box type and tag names come from CGGlobals, so renaming an element there
		/// changes what these fields hold as well.
		/// </summary>
		public static readonly string CheckBoxControl = CGGlobals.ControlType_CheckBox();
		public static readonly string CheckBoxControlCheckedTagName = CGGlobals.Checked();
		public static readonly string CheckBoxControlTextTagName = CGGlobals.Text();
		public static readonly string CheckBoxControlEnabledTagName = CGGlobals.Enabled();
		public static readonly string CheckBoxControlLocationXTagName = CGGlobals.LocationX();
		public static readonly string CheckBoxControlLocationYTagName = CGGlobals.LocationY();
		public static readonly string CheckBoxControlNameTagName = CGGlobals.Name();
		public static readonly string CheckBoxControlSizeXTagName = CGGlobals.SizeX();
		public static readonly string CheckBoxControlSizeYTagName = CGGlobals.SizeY();
		public static readonly string CheckBoxControlTagTagName = CGGlobals.Tag();
		public static readonly string CheckBoxControlVisibleTagName = CGGlobals.Visible();

		public static readonly string ComboBoxControl = CGGlobals.ControlType_ComboBox();
		public static readonly string ComboBoxControlTextTagName = CGGlobals.Text();
		/// <summary>
		/// "Style" is a literal that no CGGlobals method supplies. The item element name that
		/// follows is CGGlobals.ItemList_Node(), which is "Item".
		/// </summary>
		public static readonly string ComboBoxControlStyleTagName = "Style";
		public static readonly string ComboBoxControlItemTagName = CGGlobals.ItemList_Node();
		public static readonly string ComboBoxControlEnabledTagName = CGGlobals.Enabled();
		public static readonly string ComboBoxControlLocationXTagName = CGGlobals.LocationX();
		public static readonly string ComboBoxControlLocationYTagName = CGGlobals.LocationY();
		public static readonly string ComboBoxControlNameTagName = CGGlobals.Name();
		public static readonly string ComboBoxControlSizeXTagName = CGGlobals.SizeX();
		public static readonly string ComboBoxControlSizeYTagName = CGGlobals.SizeY();
		public static readonly string ComboBoxControlTagTagName = CGGlobals.Tag();
		public static readonly string ComboBoxControlVisibleTagName = CGGlobals.Visible();

		/// <summary>
		/// The grid adds ReadOnly, CaptionText and CaptionVisible to the common property names;
		/// CGGlobals returns these three as literals.
		/// </summary>
		public static readonly string CATDataGridControl = CGGlobals.ControlType_CATDataGrid();
		public static readonly string CATDataGridControlReadOnlyTagName = CGGlobals.ReadOnly();
		public static readonly string CATDataGridControlCaptionTextTagName = CGGlobals.CaptionText();
		public static readonly string CATDataGridControlCaptionVisibleTagName = CGGlobals.CaptionVisible();
		/// <summary>
		/// This matches ControlPickerConstants.COLUMNCONTROLS ("Columns"), just as ColumnControl
		/// below matches COLUMNCONTROL ("Column"). Both sets must keep the same text to name the
		/// same elements.
		/// </summary>
		public static readonly string CATDataGridControlColumnsCollection = "Columns";
		public static readonly string CATDataGridControlEnabledTagName = CGGlobals.Enabled();
		public static readonly string CATDataGridControlLocationXTagName = CGGlobals.LocationX();
		public static readonly string CATDataGridControlLocationYTagName = CGGlobals.LocationY();
		public static readonly string CATDataGridControlNameTagName = CGGlobals.Name();
		public static readonly string CATDataGridControlSizeXTagName = CGGlobals.SizeX();
		public static readonly string CATDataGridControlSizeYTagName = CGGlobals.SizeY();
		public static readonly string CATDataGridControlTagTagName = CGGlobals.Tag();
		public static readonly string CATDataGridControlVisibleTagName = CGGlobals.Visible();

		/// <summary>
		/// Only the type name is defined for the connection grid; no property names follow it here.
		/// </summary>
		public static readonly string CATConnectionDataGridControl = CGGlobals.ControlType_ConnectionDataGrid();

		public static readonly string ColumnControl = "Column";
		public static readonly string ColumnControlNameTagName = CGGlobals.Name();
		public static readonly string ColumnControlTagTagName = CGGlobals.Tag();
		public static readonly string ColumnControlReadOnlyTagName = CGGlobals.ReadOnly();
		/// <summary>
		/// A column's width is read from the same element as the SizeX of the other controls.
		/// </summary>
		public static readonly string ColumnControlWidthTagName = CGGlobals.SizeX();
		/// <summary>
		/// HeaderText, DefaultValue, ColumnType, AllowNulls and Alignment are literals that only
		/// column definitions carry.
		/// </summary>
		public static readonly string ColumnControlHeaderTextTagName = "HeaderText";
		public static readonly string ColumnControlDefaultValueTagName = "DefaultValue";
		public static readonly string ColumnControlColumnTypeTagName = "ColumnType";
		public static readonly string ColumnControlAllowNullsTagName = "AllowNulls";
		public static readonly string ColumnControlAlignmentTagName = "Alignment";

		/// <summary>
		/// Unlike the two buttons that follow, the code generation button has no Text tag.
		/// </summary>
		public static readonly string CATCodeGenerationControl = CGGlobals.ControlType_CATCodeGenerationButton();
		public static readonly string CATCodeGenerationControlEnabledTagName = CGGlobals.Enabled();
		public static readonly string CATCodeGenerationControlLocationXTagName = CGGlobals.LocationX();
		public static readonly string CATCodeGenerationControlLocationYTagName = CGGlobals.LocationY();
		public static readonly string CATCodeGenerationControlNameTagName = CGGlobals.Name();
		public static readonly string CATCodeGenerationControlSizeXTagName = CGGlobals.SizeX();
		public static readonly string CATCodeGenerationControlSizeYTagName = CGGlobals.SizeY();
		public static readonly string CATCodeGenerationControlTagTagName = CGGlobals.Tag();
		public static readonly string CATCodeGenerationControlVisibleTagName = CGGlobals.Visible();

		/// <summary>
		/// The global settings and load parameters buttons each take a Text tag and the eight
		/// common property names.
		/// </summary>
		public static readonly string CATGlobalSettingsButtonControl = CGGlobals.ControlType_CATGlobalSettingsButton();
		public static readonly string CATGlobalSettingsButtonControlTextTagName = CGGlobals.Text();
		public static readonly string CATGlobalSettingsButtonControlEnabledTagName = CGGlobals.Enabled();
		public static readonly string CATGlobalSettingsButtonControlLocationXTagName = CGGlobals.LocationX();
		public static readonly string CATGlobalSettingsButtonControlLocationYTagName = CGGlobals.LocationY();
		public static readonly string CATGlobalSettingsButtonControlNameTagName = CGGlobals.Name();
		public static readonly string CATGlobalSettingsButtonControlSizeXTagName = CGGlobals.SizeX();
		public static readonly string CATGlobalSettingsButtonControlSizeYTagName = CGGlobals.SizeY();
		public static readonly string CATGlobalSettingsButtonControlTagTagName = CGGlobals.Tag();
		public static readonly string CATGlobalSettingsButtonControlVisibleTagName = CGGlobals.Visible();

		public static readonly string CATLoadParamsButtonControl = CGGlobals.ControlType_CATLoadParamsButton();
		public static readonly string CATLoadParamsButtonControlTextTagName = CGGlobals.Text();
		public static readonly string CATLoadParamsButtonControlEnabledTagName = CGGlobals.Enabled();
		public static readonly string CATLoadParamsButtonControlLocationXTagName = CGGlobals.LocationX();
		public static readonly string CATLoadParamsButtonControlLocationYTagName = CGGlobals.LocationY();
		public static readonly string CATLoadParamsButtonControlNameTagName = CGGlobals.Name();
		public static readonly string CATLoadParamsButtonControlSizeXTagName = CGGlobals.SizeX();
		public static readonly string CATLoadParamsButtonControlSizeYTagName = CGGlobals.SizeY();
		public static readonly string CATLoadParamsButtonControlTagTagName = CGGlobals.Tag();
		public static readonly string CATLoadParamsButtonControlVisibleTagName = CGGlobals.Visible();
	}
}
