/*
 * Gives four control classes their own field names for the same XML elements. Each field is copied
 * from a CGGlobals method when its class is initialized, so fields with the same meaning in
 * different classes hold the same string. CTConst adds one literal to the eight common names.
 * TemplateConstants and XmlConstants each add ReadOnly and the two caption names.
 * ControlNodeAttributes holds only the eight common names.
 */
namespace PelnoBex.BaseServices
{
	/// <summary>
	/// Element names that CATTreeView reads from its own control node; the same vocabulary as
	/// CGGlobals.
	/// </summary>
	public static class CTConst
	{
		/// <summary>
		/// This is the only field in these four classes that is a literal and does not come from
		/// CGGlobals.
		/// </summary>
		public static readonly string CheckboxValuesTag = "CheckBoxes";
		public static readonly string LeftPositionTag = CGGlobals.LocationX();
		public static readonly string TopPostionTag = CGGlobals.LocationY();
		public static readonly string WidthTag = CGGlobals.SizeX();
		public static readonly string HeightTag = CGGlobals.SizeY();
		public static readonly string NameTag = CGGlobals.Name();
		public static readonly string TagTag = CGGlobals.Tag();
		public static readonly string EnabledTag = CGGlobals.Enabled();
		public static readonly string VisibleTag = CGGlobals.Visible();
	}

	/// <summary>
	/// Element names that CATDataGrid reads from its own control node.
	/// </summary>
	public static class TemplateConstants
	{
		/// <summary>
		/// TemplateConstants and XmlConstants hold the same eleven values, under different field
		/// names.
		/// </summary>
		public static readonly string CAPTION_TEXT = CGGlobals.CaptionText();
		public static readonly string CAPTION_VISIBLE = CGGlobals.CaptionVisible();
		public static readonly string ENABLED = CGGlobals.Enabled();
		public static readonly string LEFT = CGGlobals.LocationX();
		public static readonly string TOP = CGGlobals.LocationY();
		public static readonly string NAME = CGGlobals.Name();
		public static readonly string READ_ONLY = CGGlobals.ReadOnly();
		public static readonly string WIDTH = CGGlobals.SizeX();
		public static readonly string HEIGHT = CGGlobals.SizeY();
		public static readonly string TAG = CGGlobals.Tag();
		public static readonly string VISIBLE = CGGlobals.Visible();
	}

	/// <summary>
	/// Element names that CATConnectionDataGrid reads from its own control node.
	/// </summary>
	public static class XmlConstants
	{
		public static readonly string XML_POC_NODE_CAPTIONTEXT = CGGlobals.CaptionText();
		public static readonly string XML_POC_NODE_CAPTIONVISIBLE = CGGlobals.CaptionVisible();
		public static readonly string XML_POC_NODE_CONTROL_ENABLED = CGGlobals.Enabled();
		public static readonly string XML_POC_NODE_CONTROL_LEFT = CGGlobals.LocationX();
		public static readonly string XML_POC_NODE_CONTROL_TOP = CGGlobals.LocationY();
		public static readonly string XML_POC_NODE_CONTROL_NAME = CGGlobals.Name();
		public static readonly string XML_POC_NODE_READONLY = CGGlobals.ReadOnly();
		public static readonly string XML_POC_NODE_CONTROL_WIDTH = CGGlobals.SizeX();
		public static readonly string XML_POC_NODE_CONTROL_HEIGHT = CGGlobals.SizeY();
		public static readonly string XML_POC_NODE_CONTROL_TAG = CGGlobals.Tag();
		public static readonly string XML_POC_NODE_CONTROL_VISIBLE = CGGlobals.Visible();
	}

	/// <summary>
	/// Element names that CATSQLConnection reads from its own control node.
	/// </summary>
	public static class ControlNodeAttributes
	{
		/// <summary>
		/// These are the eight common property names, without the caption and read-only elements.
		/// </summary>
		public static readonly string ENABLED = CGGlobals.Enabled();
		public static readonly string LEFT = CGGlobals.LocationX();
		public static readonly string TOP = CGGlobals.LocationY();
		public static readonly string NAME = CGGlobals.Name();
		public static readonly string WIDTH = CGGlobals.SizeX();
		public static readonly string HEIGHT = CGGlobals.SizeY();
		public static readonly string TAG = CGGlobals.Tag();
		public static readonly string VISIBLE = CGGlobals.Visible();
	}
}
