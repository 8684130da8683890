/*
 * Loads one control node of the wizard XML into settings for a CATBalloonHelpButton and creates
 * that control. Besides the layout and state tags, it reads Caption, Content and HelpLink text.
 * The XML constructor sets defaults in Initialize and lets the base class collect single-valued
 * child elements into controlTags. ApplyControlTags then copies each recognised tag onto its
 * property. CreateControl builds the button from the stored node and the root form and sets
 * InWorkBench from the parent name.
 */
using PelnoBex.BaseServices;
using PelnoBex.BaseServices.UserControls;
using System.Xml;

namespace PelnoBex.BaseServices.WizardForm
{
	/// <summary>
	///  CATBalloonHelpButton Control Handler
	/// </summary>
	public class CATBalloonHelpButtonControlHandler : BaseControlHandler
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
		private string content;
		private string caption;
		private string helpLink;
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


		public string Content
		{
			get { return content; }
			set { content = value; }
		}

		public string HelpLink
		{
			get { return helpLink; }
			set { helpLink = value; }
		}

		public string Caption
		{
			get { return caption; }
			set { caption = value; }
		}
	

		public bool Visible
		{
			get { return visible; }
			set { visible = value; }
		}




		public CATBalloonHelpButtonControlHandler()
		{
			Initialize();
		}

		/// <summary>
		/// The steps run in order: parentName is stored for CreateControl, Initialize sets the
		/// defaults, rootForm is stored, and LoadFromXml runs last so the XML values land on top of
		/// the defaults.
		/// </summary>
		public CATBalloonHelpButtonControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName)
		{
			parentName = ParentName;

			Initialize();

			rootForm = objRootForm;

			LoadFromXml(XmlControlNode);
		}

		/// <summary>
		/// Caption, Content and HelpLink start empty like the other strings, and a tag missing from
		/// the XML leaves them empty.
		/// </summary>
		private void Initialize()
		{
			ControlType = Constants.cCATBALLOONHELPBUTTON;

			Enabled = true;
			LocationX = 0;
			LocationY = 0;
			Name = "";
			SizeX = 0;
			SizeY = 0;
			Tag = "";
			Text = "";
			Content = "";
			Caption = "";
			HelpLink = "";
			Visible = true;

		}

		private void LoadFromXml(XmlNode XmlControlNode)
		{
			ProcessControlNode(XmlControlNode);
			ApplyControlTags();
		}

		/// <summary>
		/// A tag is applied only when it is present. Strings take the element's InnerText, integers
		/// go through int.Parse with 0 on failure, and flags are true only for text equal to
		/// Constants.cTRUE, ignoring case.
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

			///....control Caption attribute
			if (ControlTagExists(Constants.cCAPTION))
			{
				// Only an element with exactly one child node is in controlTags. An element mixing
				// text with child elements therefore has several children, is not read, and leaves
				// its property at the default.
				Caption = GetControlTagValueString(Constants.cCAPTION);
			}
			
			///....control Content attribute
			if (ControlTagExists(Constants.cCONTENT))
			{
				// When the same tag appears twice in the node, ProcessControlNode keeps the first
				// one, so the second never reaches this property.
				Content = GetControlTagValueString(Constants.cCONTENT);
			}

			///....control HelpLink attribute
			if (ControlTagExists(Constants.cHELPLINK))
			{
				HelpLink = GetControlTagValueString(Constants.cHELPLINK);
			}

		}

		/// <summary>
		/// controlNode is null unless the XML constructor ran, and in that case null is passed to
		/// the control along with rootForm.
		/// </summary>
		public CATBalloonHelpButton CreateControl()
		{
			CATBalloonHelpButton NewControl = new CATBalloonHelpButton(controlNode, this.rootForm);

			///....if the parent is the Wizard, the control sits in the workbench
			if (parentName == Constants.cWIZARD)
			{
				// Direct children of the wizard are marked as in the workbench and given their
				// XmlNode as Tag. Other parents only get InWorkBench false.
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
