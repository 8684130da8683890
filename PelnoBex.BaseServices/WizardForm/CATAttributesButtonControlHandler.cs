/*
 * Loads settings for a CATAttributesButton from one control node of the wizard XML and creates the
 * control. Construction with XML stores the parent name and applies defaults through Initialize.
 * LoadFromXml then fills controlTags through the base class, and ApplyControlTags maps the
 * recognised tags onto the properties. CreateControl passes the stored node and the root form to
 * the CATAttributesButton constructor and sets InWorkBench from the parent name.
 */
using PelnoBex.BaseServices;
using PelnoBex.BaseServices.UserControls;
using System.Xml;

namespace PelnoBex.BaseServices.WizardForm
{
	/// <summary>
	///  CATAttributesButton Control Handler
	/// </summary>
	public class CATAttributesButtonControlHandler : BaseControlHandler
	{
		private BaseWizard rootForm;  

		private bool enabled;
		private int locationX;
		private int locationY;
		private string name;
		private int sizeX;
		private int sizeY;
		private string tag;
		private string text;
		private bool visible;

		public bool Enabled
		{
			get { return enabled; }
			set { enabled = value; }
		}

		public int LocationX
		{
			get { return locationX; }
			set { locationX = value; }
		}

		public int LocationY
		{
			get { return locationY; }
			set { locationY = value; }
		}

		public string Name
		{
			get { return name; }
			set { name = value; }
		}

		public int SizeX
		{
			get { return sizeX; }
			set { sizeX = value; }
		}

		public int SizeY
		{
			get { return sizeY; }
			set { sizeY = value; }
		}

		public string Tag
		{
			get { return tag; }
			set { tag = value; }
		}

		public string Text
		{
			get { return text; }
			set { text = value; }
		}

		public bool Visible
		{
			get { return visible; }
			set { visible = value; }
		}


		public CATAttributesButtonControlHandler()
		{
			Initialize();
		}

		/// <summary>
		/// parentName is stored first and read later by CreateControl. Initialize must come before
		/// LoadFromXml, or it would undo the loaded values.
		/// </summary>
		public CATAttributesButtonControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName)
		{
			parentName = ParentName;

			Initialize();

			rootForm = objRootForm;

			LoadFromXml(XmlControlNode);
		}

		/// <summary>
		/// The defaults are enabled and visible, with zero position and size and empty strings.
		/// They survive wherever the XML lacks a tag or holds it as an empty element, since an
		/// element with no child node is never recorded.
		/// </summary>
		private void Initialize()
		{
			ControlType = Constants.cCATATTRIBUTESBUTTON;

			Enabled = true;
			LocationX = 0;
			LocationY = 0;
			Name = "";
			SizeX = 0;
			SizeY = 0;
			Tag = "";
			Text = "";
			Visible = true;

		}

		private void LoadFromXml(XmlNode XmlControlNode)
		{
			ProcessControlNode(XmlControlNode);
			ApplyControlTags();
		}

		/// <summary>
		/// For example, a SizeX element holding "80" sets SizeX to 80, while one holding "abc" sets
		/// it to 0. A Visible element holding anything but Constants.cTRUE, in any case, sets
		/// Visible to false.
		/// </summary>
		private void ApplyControlTags()
		{
			///....control Enabled attribute
			if (ControlTagExists(Constants.cENABLED))
			{
				Enabled = GetControlTagValueBoolean(Constants.cENABLED);
			}


			///....control LocationX attribute
			if (ControlTagExists(Constants.cLOCATIONX))
			{
				LocationX = GetControlTagValueInt(Constants.cLOCATIONX);
			}

			///....control LocationY attribute
			if (ControlTagExists(Constants.cLOCATIONY))
			{
				LocationY = GetControlTagValueInt(Constants.cLOCATIONY);
			}

			///....control Name attribute
			if (ControlTagExists(Constants.cNAME))
			{
				Name = GetControlTagValueString(Constants.cNAME);
			}

			///....control SizeX attribute
			if (ControlTagExists(Constants.cSIZEX))
			{
				SizeX = GetControlTagValueInt(Constants.cSIZEX);
			}

			///....control SizeY attribute
			if (ControlTagExists(Constants.cSIZEY))
			{
				SizeY = GetControlTagValueInt(Constants.cSIZEY);
			}

			///....control Tag attribute
			if (ControlTagExists(Constants.cTAG))
			{
				Tag = GetControlTagValueString(Constants.cTAG);
			}

			///....control Text attribute
			if (ControlTagExists(Constants.cTEXT))
			{
				Text = GetControlTagValueString(Constants.cTEXT);
			}

			///....control Visible attribute
			if (ControlTagExists(Constants.cVISIBLE))
			{
				Visible = GetControlTagValueBoolean(Constants.cVISIBLE);
			}

		}

		/// <summary>
		/// Relies on LoadFromXml having run, since controlNode is set only there, through
		/// ProcessControlNode.
		/// </summary>
		public CATAttributesButton CreateControl()
		{
			CATAttributesButton NewControl = new CATAttributesButton(controlNode, this.rootForm);

			///....if the parent is the Wizard, the control sits in the workbench
			if (parentName == Constants.cWIZARD)
			{
				// Direct children of the wizard are flagged as in the workbench and carry their
				// XmlNode in Tag. All other parents get InWorkBench false, and no Tag is set here.
				NewControl.InWorkBench = true;
				NewControl.Tag = controlNode;
				
			}
			else
			{
				NewControl.InWorkBench = false;

			}

			return NewControl;
		}

	}

}
