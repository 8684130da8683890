/*
 * Turns one control node of the wizard XML into a Windows Forms Button. The XML constructor stores
 * the parent name and sets every property to its default in Initialize. LoadFromXml then has the
 * base class collect each child element holding exactly one child node into controlTags, and
 * ApplyControlTags copies the recognised tags onto the properties. CreateControl builds the Button
 * from those properties, so it belongs after loading. Any tag the XML leaves out keeps its
 * Initialize default.
 */
using System.Windows.Forms;
using PelnoBex.BaseServices;
using PelnoBex.BaseServices.UserControls;
using System.Xml;

namespace PelnoBex.BaseServices.WizardForm
{
	/// <summary>
	///  Button Control Handler
	/// </summary>
	public class ButtonControlHandler : BaseControlHandler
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


		/// <summary>
		/// Only sets defaults. controlNode and parentName stay unset, so CreateControl builds a
		/// button from the defaults and any values given through the setters.
		/// </summary>
		public ButtonControlHandler()
		{
			Initialize();
		}

		public ButtonControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName)
		{
			parentName = ParentName;

			// Defaults must be in place before LoadFromXml, because running Initialize after it
			// would wipe every value taken from the XML.
			Initialize();

			rootForm = objRootForm;

			LoadFromXml(XmlControlNode);
		}

		private void Initialize()
		{
			ControlType = Constants.cBUTTON;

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
			// The order matters because ApplyControlTags only reads controlTags, which
			// ProcessControlNode fills. An empty element, such as an Enabled element with no text,
			// has no child node, so it is never recorded and the default stays.
			ProcessControlNode(XmlControlNode);
			ApplyControlTags();
		}

		/// <summary>
		/// A tag that is present always replaces the default, even if its text does not convert.
		/// For Enabled or Visible, any text other than Constants.cTRUE, compared without case,
		/// gives false. A LocationX of "12px" fails int.Parse and gives 0.
		/// </summary>
		private void ApplyControlTags()
		{
			///....control Enabled attribute
			if(ControlTagExists(Constants.cENABLED))
			{
				Enabled = GetControlTagValueBoolean(Constants.cENABLED);
			}


			///....control LocationX attribute
			if(ControlTagExists(Constants.cLOCATIONX))
			{
				LocationX = GetControlTagValueInt(Constants.cLOCATIONX);
			}

			///....control LocationY attribute
			if(ControlTagExists(Constants.cLOCATIONY))
			{
				LocationY = GetControlTagValueInt(Constants.cLOCATIONY);
			}

			///....control Name attribute
			if(ControlTagExists(Constants.cNAME))
			{
				Name = GetControlTagValueString(Constants.cNAME);
			}

			///....control SizeX attribute
			if(ControlTagExists(Constants.cSIZEX))
			{
				SizeX = GetControlTagValueInt(Constants.cSIZEX);
			}

			///....control SizeY attribute
			if(ControlTagExists(Constants.cSIZEY))
			{
				SizeY = GetControlTagValueInt(Constants.cSIZEY);
			}

			///....control Tag attribute
			if(ControlTagExists(Constants.cTAG))
			{
				Tag = GetControlTagValueString(Constants.cTAG);
			}

			///....control Text attribute
			if(ControlTagExists(Constants.cTEXT))
			{
				Text = GetControlTagValueString(Constants.cTEXT);
			}

			///....control Visible attribute
			if(ControlTagExists(Constants.cVISIBLE))
			{
				Visible = GetControlTagValueBoolean(Constants.cVISIBLE);
			}


		}

		public Button CreateControl()
		{
			Button NewControl = new Button();

			NewControl.Enabled = Enabled;
			NewControl.Location = new System.Drawing.Point(LocationX, LocationY);
			NewControl.Name = Name;
			NewControl.Size = new System.Drawing.Size(SizeX, SizeY);
			NewControl.Tag = Tag;
			NewControl.Text = Text;
			NewControl.Visible = Visible;

			///....if the parent is the Wizard, tag the control with its xml node
			if(parentName == Constants.cWIZARD)
			{
				// Overrides the Tag string set above, so a button placed directly on the wizard
				// carries its source XmlNode in Tag instead of the tag text from the XML.
				NewControl.Tag = controlNode;
			}

			return NewControl;
		}

	}


}
