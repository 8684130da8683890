/*
 * Reads one control node of the wizard XML into settings for a CATThemeSelector and builds that
 * control. Besides layout and state, it reads Caption and Content text. Loading runs Initialize
 * first, then the base class's ProcessControlNode to fill controlTags, then ApplyControlTags to
 * copy the recognised tags. CreateControl passes the stored node and the root form to the
 * CATThemeSelector constructor and decides InWorkBench from the parent name.
 */
using PelnoBex.BaseServices;
using PelnoBex.BaseServices.UserControls;
using System.Xml;

namespace PelnoBex.BaseServices.WizardForm
{
	/// <summary>
	///  CATThemeSelector Control Handler
	/// </summary>
	public class CATThemeSelectorControlHandler : BaseControlHandler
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




		public CATThemeSelectorControlHandler()
		{
			Initialize();
		}

		/// <summary>
		/// Defaults must be set before LoadFromXml, because the reverse order would replace every
		/// XML value with a default.
		/// </summary>
		public CATThemeSelectorControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName)
		{
			parentName = ParentName;

			Initialize();

			rootForm = objRootForm;

			LoadFromXml(XmlControlNode);
		}

		/// <summary>
		/// The control type is fixed here, so both constructors report the same ControlType no
		/// matter what the XML holds.
		/// </summary>
		private void Initialize()
		{
			ControlType = Constants.cTHEMESELECTORCONTROL;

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
			Visible = true;

		}

		private void LoadFromXml(XmlNode XmlControlNode)
		{
			ProcessControlNode(XmlControlNode);
			ApplyControlTags();
		}

		/// <summary>
		/// Tags override the defaults only when present. A LocationY holding "3.5" fails int.Parse
		/// and becomes 0. An Enabled holding anything but Constants.cTRUE, in any case, becomes
		/// false.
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
				Caption = GetControlTagValueString(Constants.cCAPTION);
			}
			
			///....control Content attribute
			if (ControlTagExists(Constants.cCONTENT))
			{
				// Content comes from InnerText. An element whose single child is itself an element
				// still counts as a tag, and the nested text is used.
				Content = GetControlTagValueString(Constants.cCONTENT);
			}


		}

		/// <summary>
		/// Needs controlNode from LoadFromXml. After the parameterless constructor, both
		/// controlNode and rootForm are null when passed to the control.
		/// </summary>
		public CATThemeSelector CreateControl()
		{
			CATThemeSelector NewControl = new CATThemeSelector(controlNode, this.rootForm);

			///....if the parent is the Wizard, the control sits in the workbench
			if (parentName == Constants.cWIZARD)
			{
				// Only direct children of the wizard are flagged as in the workbench and tagged
				// with their XmlNode. Every other parent gets InWorkBench false.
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
