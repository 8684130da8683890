using System;
using System.Drawing;
using System.Web;
using System.Xml;
using System.Windows.Forms;
using Constants=PelnoBex.BaseServices.Constants;
using Crownwood.Magic.Controls;
namespace PelnoBex.BaseServices.WizardForm
{
  /// <summary>
  /// Define how the parser handles a WizardPage when this appear
  /// in de XmlWizardForm document
  /// </summary>
  public class WizardPageControlHandler : BaseControlHandler
  {
    //constructor parameters
    private BaseWizard objRootForm;

    //class variables
    string _CaptionTitle; //Generic Set & Get empty member (do not delete)
    bool _Enabled; //Generic Set & Get empty member (do not delete)
    bool _FullPage; //Generic Set & Get empty member (do not delete)
    int _LocationX; //Generic Set & Get empty member (do not delete)
    int _LocationY; //Generic Set & Get empty member (do not delete)
    string _Name; //Generic Set & Get empty member (do not delete)
    bool _Selected; //Generic Set & Get empty member (do not delete)
    int _SizeX; //Generic Set & Get empty member (do not delete)
    int _SizeY; //Generic Set & Get empty member (do not delete)
    string _SubTitle; //Generic Set & Get empty member (do not delete)
    string _Tag; //Generic Set & Get empty member (do not delete)
    string _Title; //Generic Set & Get empty member (do not delete)
    bool _Visible; //Generic Set & Get empty member (do not delete)
    /// <summary>
    /// This holds the single child-container node found by LookForSonNodes and stays null when the
    /// page declares no children.
    /// </summary>
    XmlNode _childNodes;
    /// <summary>
    /// This flag is passed down to every data grid and group box child so that they all use the
    /// same column-creation setting.
    /// </summary>
    private bool _CreateDataGridColumns=false;

        
    #region Get & Set

    /// <summary>
    /// This property defines the <see cref="CaptionTitle"/> of <see cref="WizardControlStyle.Caption"></see>  
    /// shown when this panel is selected. Default is an empty string.
    /// </summary>
    public string CaptionTitle
    {
      get { return this._CaptionTitle; }
      set { this._CaptionTitle = value; }
    }

    /// <summary>
    /// Specifies whether a control is enabled or disabled.
    /// </summary>
    public bool Enabled
    {
      get { return this._Enabled; }
      set { this._Enabled = value; }
    }

    /// <summary>
    /// This property determines the display position of WizardPage in the Control.
    /// </summary>
    public bool FullPage
    {
      get { return this._FullPage; }
      set { this._FullPage = value; }
    }

    /// <summary>
    /// Represents the horizontal position of a control's upper-left corner relative to its container.
    /// </summary>
    public int LocationX
    {
      get { return this._LocationX; }
      set { this._LocationX = value; }
    }

    /// <summary>
    /// Represents the vertical position of a control's upper-left corner relative to its container.
    /// </summary>
    public int LocationY
    {
      get { return this._LocationY; }
      set { this._LocationY = value; }
    }

    /// <summary>
    /// Gets the internal Name Property for the Control.
    /// </summary>
    public string Name
    {
      get { return this._Name; }
      set { this._Name = value; }
    }

    /// <summary>
    /// This property returns or sets a value indicating whether corresponding tab page/wizardpage has the focus. The current page is not saved with the control.
    /// </summary>
    public bool Selected
    {
      get { return this._Selected; }
      set { this._Selected = value; }
    }

    /// <summary>
    /// Represents the horizontal size of this Control.
    /// </summary>
    public int SizeX
    {
      get { return this._SizeX; }
      set { this._SizeX = value; }
    }

    /// <summary>
    /// Represents the vertical size of this Control.
    /// </summary>
    public int SizeY
    {
      get { return this._SizeY; }
      set { this._SizeY = value; }
    }

    /// <summary>
    /// This property defines the <see cref="SubTitle"/> of <see cref="WizardControlStyle.Caption"></see>  
    /// shown when this panel is selected. Default is an empty string.
    /// </summary>
    public string SubTitle
    {
      get { return this._SubTitle; }
      set { this._SubTitle = value; }
    }

    /// <summary>
    /// Gets or sets the object that contains data about the control
    /// </summary>
    public string Tag
    {
      get { return this._Tag; }
      set { this._Tag = value; }
    }

    /// <summary>
    /// This property returns or sets tab page/wizardpage information. 
    /// </summary>
    public string Title
    {
      get { return this._Title; }
      set { this._Title = value; }
    }

    /// <summary>
    /// Determines if a WizardForm option appear in the control
    /// </summary>
    public bool Visible
    {
      get { return this._Visible; }
      set { this._Visible = value; }
    }

    /// <summary>
    /// Gets or sets the object that contains if it is creation or not of DataGridColumns control
    /// </summary>
    public bool CreateDataGridColumns
    {
      get { return this._CreateDataGridColumns; }
      set { this._CreateDataGridColumns = value; }
    }

    #endregion

    #region Constructors

    /// <summary>
    /// Creates the ControlHandler Object and initialize his members
    /// </summary>
    public WizardPageControlHandler()
    {
      //set the class defaults
      InitializeClassDefaults();
    }

    /// <summary>
    /// Handles the control node in the XmlWizardForm document.
    /// Creates the ControlHandler Object and initialize his members
    /// </summary>
    /// <param name="objRootForm">Enviroment the WizardForm</param>
    /// <param name="XmlControlNode">the control node</param>
    public WizardPageControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName)
    {
      // The order matters: defaults first, then the XML values, then the search for the child
      // container, which CreateControl needs later.
      parentName = ParentName;

      //set the class defaults
      InitializeClassDefaults();

      //assign the parameter objects
      this.objRootForm = objRootForm;

      //interpret the XmlControlNode
      ProcessXmlControlNode(XmlControlNode);

      //Look for the childNodes
      LookForSonNodes(XmlControlNode);

    }

    #endregion


    #region Private functions

    /// <summary>
    /// Set the default values for the control members
    /// </summary>
    private void InitializeClassDefaults()
    {
      // The same value dispatches nested WizardPage nodes back to this class from within
      // AddSonControls.
      ControlType = Constants.my.cuq();

      CaptionTitle = "";
      Enabled = true;
      FullPage = false;
      LocationX = 0;
      LocationY = 0;
      Name = "";
      Selected = false;
      SizeX = 0;
      SizeY = 0;
      SubTitle = "";
      Tag = "";
      Title = "";
      Visible = true;
    }

    /// <summary>
    /// Interpret the Control information in the Xml.
    /// </summary>
    /// <param name="cNode">the control node</param>
    private void ProcessXmlControlNode(XmlNode cNode)
    {
      //first interpret the generic control information
      ProcessControlNode(cNode);

      //now interpret the specific control information
      ProcessXmlSpecificNode();
    }

    /// <summary>
    /// Looking for Controls (SonNodes)
    /// </summary>
    /// <param name="XmlControlNode">the Child object</param>
    private void LookForSonNodes(XmlNode XmlControlNode)
    {
      //Watch for Child Controls---------------------
      if (XmlControlNode.HasChildNodes)
      {
        XmlNodeList collChildNodes = XmlControlNode.ChildNodes;
        // Every direct child is inspected, so if more than one container node matches, the last
        // one wins.
        for (int i=0; i<=collChildNodes.Count-1; i++)
        {
          XmlNode myNode = XmlControlNode.ChildNodes[i];
          // Only nodes whose name matches the container name are kept; all other children are
          // ignored here.
          if (myNode.Name == Constants.my.cux())
          {
            _childNodes = myNode;
          }
        }
      }
    }

    /// <summary>
    /// Interpret the Control information in the Xml.
    /// Only the specific data information for this control
    /// </summary>
    private void ProcessXmlSpecificNode()
    {
      //obtain and asign the xml tag values for  Set and Get members (CaptionTitle, Enabled, FullPage, LocationX, LocationY...)
      //CaptionTitle
      if(ControlTagExists(Constants.my.cus()))
  			CaptionTitle = GetControlTagValueString(Constants.my.cus());
      //Enabled
      if(ControlTagExists(Constants.my.bmu()))
  			Enabled = GetControlTagValueBoolean(Constants.my.bmu());
      //FullPage
      if(ControlTagExists(Constants.my.cut()))
  			FullPage = GetControlTagValueBoolean(Constants.my.cut());
      //LocationX
      if(ControlTagExists(Constants.my.bmv()))
  			LocationX = GetControlTagValueInt(Constants.my.bmv());
      //LocationY
      if(ControlTagExists(Constants.my.bmw()))
  			LocationY = GetControlTagValueInt(Constants.my.bmw());
      //Name
      if(ControlTagExists(Constants.my.bmx()))
  			Name = GetControlTagValueString(Constants.my.bmx());
      //Selected
      if(ControlTagExists(Constants.my.cuu()))
  			Selected = GetControlTagValueBoolean(Constants.my.cuu());
      //SizeX
      if(ControlTagExists(Constants.my.bmz()))
  			SizeX = GetControlTagValueInt(Constants.my.bmz());
      //SizeY
      if(ControlTagExists(Constants.my.bna()))
  			SizeY = GetControlTagValueInt(Constants.my.bna());
      //SubTitle
      if(ControlTagExists(Constants.my.cuv()))
  			SubTitle = GetControlTagValueString(Constants.my.cuv());
      //Tag
      if(ControlTagExists(Constants.my.bnb()))
  			Tag = GetControlTagValueString(Constants.my.bnb());
      //Title
      if(ControlTagExists(Constants.my.cuw()))
  			Title = GetControlTagValueString(Constants.my.cuw());
      //Visible
      if(ControlTagExists(Constants.my.bnc()))
  			Visible = GetControlTagValueBoolean(Constants.my.bnc());
    }

    #endregion

    #region Create Getted ControlType Method

    /// <summary>
    /// Build the WizardPage object given the options
    /// </summary>
    /// <returns>The Built Object</returns>
    public WizardPage CreateControl()
    {
      WizardPage retWizardPage = new WizardPage();

      //Add defaults and created parameters
      retWizardPage.CaptionTitle = this._CaptionTitle;
      retWizardPage.Enabled = this._Enabled;
      retWizardPage.FullPage = this._FullPage;
      // Location and Size default to 0 unless they are given in the XML.
      retWizardPage.Location = new Point(this._LocationX, this._LocationY);
      retWizardPage.Name = this._Name;
      retWizardPage.Selected = this._Selected;
      retWizardPage.Size = new Size(this._SizeX, this._SizeY);
      retWizardPage.SubTitle = this._SubTitle;
      retWizardPage.Tag = this._Tag;
      retWizardPage.Title = this._Title;
      retWizardPage.Visible = this._Visible;

      //Call Adding Sons Controls
      AddSonControls(_childNodes, retWizardPage);

      //apply .NET attribute event handling
      if (parentName == Constants.my.cur())
      {
        // Inside the workbench the XML node replaces any Tag read from the XML.
        retWizardPage.Tag = controlNode;
      }
      return (retWizardPage);
    }

    /// <summary>
    /// recursive function: Add Son Controls
    /// </summary>
    /// <param name="parentNode">Child Node Object</param>
    /// <param name="parentControl">the parent Control</param>
    private void AddSonControls(XmlNode parentNode, Control parentControl)
    {
      // When the container node is missing, _childNodes is null and the page is built with no
      // children.
      if (parentNode != null && parentNode.HasChildNodes)
      {
        XmlNode myNode;
        XmlNodeList collChildNodes = parentNode.ChildNodes;
        for (int i=0; i<=collChildNodes.Count-1; i++)
        {
          myNode = parentNode.ChildNodes[i];
          // Only child elements named as controls are built; other nodes such as whitespace or
          // comments are skipped.
          if (myNode.Name == Constants.my.ctw())
          {
            // Each type is checked with a separate if and not an else-if, so a type that matches
            // nothing adds no control and no error is raised.
            string controlType = GetControlType (myNode);
            if (controlType == Constants.my.ctx()) 
            {
              // Every child handler receives this page's parent name, not the page itself, so the
              // workbench check passes through unchanged to any depth.
              ButtonControlHandler myControlHandler = new ButtonControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cty()) 
            {
              CATAttributesButtonControlHandler myControlHandler = new CATAttributesButtonControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.ctz()) 
            {
              CATErrorListButtonControlHandler myControlHandler = new CATErrorListButtonControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cau()) 
            {
              CATAboutUsButtonControlHandler myControlHandler = new CATAboutUsButtonControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cua()) 
            {
              CATRegisterButtonControlHandler myControlHandler = new CATRegisterButtonControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cub()) 
            {
              CATBalloonHelpButtonControlHandler myControlHandler = new CATBalloonHelpButtonControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cgn()) 
            {
              CATThemeSelectorControlHandler myControlHandler = new CATThemeSelectorControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cuc()) 
            {
              CATLoadParamsButtonControlHandler myControlHandler = new CATLoadParamsButtonControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cud()) 
            {
              CATCodeGenerationControlHandler myControlHandler = new CATCodeGenerationControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cue()) 
            {
              CATGlobalSettingsButtonControlHandler myControlHandler = new CATGlobalSettingsButtonControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cuf()) 
            {
              CheckBoxControlHandler myControlHandler = new CheckBoxControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cug()) 
            {
              ComboBoxControlHandler myControlHandler = new ComboBoxControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cuh()) 
            {
              CATDataGridControlHandler myControlHandler = new CATDataGridControlHandler(this.objRootForm, myNode, parentName);
              // The column-creation setting has to be set before CreateControl, because that call
              // builds the grid.
              myControlHandler.CreateDataGridColumns = this.CreateDataGridColumns;
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.bmr()) 
            {
              CATConnectionDataGridControlHandler myControlHandler = new CATConnectionDataGridControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.bny()) 
            {
              CATUserRoleDataGridControlHandler myControlHandler = new CATUserRoleDataGridControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cui()) 
            {
              CATSQLConnectionControlHandler myControlHandler = new CATSQLConnectionControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cuj()) 
            {
              GroupBoxControlHandler myControlHandler = new GroupBoxControlHandler(this.objRootForm, myNode, parentName);
              // Group boxes receive the flag too, so grids nested inside them follow the same
              // setting.
              myControlHandler.CreateDataGridColumns = this.CreateDataGridColumns;
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cuk()) 
            {
              LabelControlHandler myControlHandler = new LabelControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cul()) 
            {
              ListBoxControlHandler myControlHandler = new ListBoxControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cum()) 
            {
              ProgressBarControlHandler myControlHandler = new ProgressBarControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cun()) 
            {
              RadioButtonControlHandler myControlHandler = new RadioButtonControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cuo()) 
            {
              TextBoxControlHandler myControlHandler = new TextBoxControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cup()) 
            {
              CATTreeViewControlHandler myControlHandler = new CATTreeViewControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            // A nested page of the same type recurses through a new handler; the depth is limited
            // only by how deeply the XML is nested.
            if (controlType == Constants.my.cuq()) 
            {
              WizardPageControlHandler myControlHandler = new WizardPageControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
          }
        }
      }
    }

    #endregion
  }
}
