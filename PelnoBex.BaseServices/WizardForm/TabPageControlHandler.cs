/*
 * Turns one tab-page control node of the wizard XML into a Windows Forms TabPage, together with
 * the controls declared inside it. The constructor stores the parent name, sets defaults, lets the
 * base class read the generic node data, overrides each property whose tag is present, and then
 * remembers the child element that holds the page's controls. CreateControl copies the parsed
 * values onto a new TabPage and calls AddSonControls, which builds each declared child through the
 * handler that matches its control type. A tab page nested inside is built by a new instance of
 * this class, so the same steps repeat for every level.
 */
using System.Drawing;
using System.Web;
using System.Xml;
using System.Windows.Forms;
using Constants=PelnoBex.BaseServices.Constants;
using Crownwood.Magic.Controls;
namespace PelnoBex.BaseServices.WizardForm
{
  /// <summary>
  /// Define how the parser handles a TabPage when this appear
  /// in de XmlWizardForm document
  /// </summary>
  public class TabPageControlHandler : BaseControlHandler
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
    /// The element whose children are the page's control definitions; it stays null when the node
    /// has no such child, and then AddSonControls adds nothing.
    /// </summary>
    XmlNode _childNodes;
    /// <summary>
    /// Only handed on to data-grid and group-box child handlers in AddSonControls; it must be set
    /// before CreateControl runs to have any effect.
    /// </summary>
    private bool _CreateDataGridColumns=false;
        
    #region Get & Set

    public string CaptionTitle
    {
      get { return this._CaptionTitle; }
      set { this._CaptionTitle = value; }
    }

    public bool Enabled
    {
      get { return this._Enabled; }
      set { this._Enabled = value; }
    }

    public bool FullPage
    {
      get { return this._FullPage; }
      set { this._FullPage = value; }
    }

    public int LocationX
    {
      get { return this._LocationX; }
      set { this._LocationX = value; }
    }

    public int LocationY
    {
      get { return this._LocationY; }
      set { this._LocationY = value; }
    }

    public string Name          {
      get { return this._Name; }
      set { this._Name = value; }
    }

    public bool Selected
    {
      get { return this._Selected; }
      set { this._Selected = value; }
    }

    public int SizeX
    {
      get { return this._SizeX; }
      set { this._SizeX = value; }
    }

    public int SizeY
    {
      get { return this._SizeY; }
      set { this._SizeY = value; }
    }

    public string SubTitle
    {
      get { return this._SubTitle; }
      set { this._SubTitle = value; }
    }

    public string Tag
    {
      get { return this._Tag; }
      set { this._Tag = value; }
    }

    public string Title
    {
      get { return this._Title; }
      set { this._Title = value; }
    }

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

    public TabPageControlHandler()
    {
      //set the class defaults
      InitializeClassDefaults();
    }

    /// <summary>
    /// Builds the whole handler state in one pass, so CreateControl can be called as soon as this
    /// returns.
    /// </summary>
    public TabPageControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName)
    {
      // Stored first because CreateControl and every child handler compare it with the workbench
      // parent name to decide what goes into Tag.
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

    private void InitializeClassDefaults()
    {
      // The same control-type value that AddSonControls uses to recognise a nested tab page.
      ControlType = Constants.my.cuq();

      // These defaults are what a page keeps for any tag missing from the XML; for example, a node
      // with no size tags gives a TabPage of Size 0 by 0.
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
    /// The order matters: the tag lookups in ProcessXmlSpecificNode take only a tag name, so they
    /// read what ProcessControlNode has stored from this node.
    /// </summary>
    private void ProcessXmlControlNode(XmlNode cNode)
    {
      //first interpret the generic control information
      ProcessControlNode(cNode);

      //now interpret the specific control information
      ProcessXmlSpecificNode();
    }
    /// <summary>
    /// XmlControlNode must not be null here, because HasChildNodes is read on it directly.
    /// </summary>
    private void LookForSonNodes(XmlNode XmlControlNode)
    {
      //Watch for Child Controls---------------------
      if (XmlControlNode.HasChildNodes)
      {
        // The loop runs from 0 to Count-1, so it visits each direct child exactly once;
        // grandchildren are not searched.
        XmlNodeList collChildNodes = XmlControlNode.ChildNodes;
        for (int i=0; i<=collChildNodes.Count-1; i++)
        {
          XmlNode myNode = XmlControlNode.ChildNodes[i];
          if (myNode.Name == Constants.my.cux())
          {
            // No break follows, so when several children carry this name the last one wins.
            _childNodes = myNode;
          }
        }
      }
    }

    /// <summary>
    /// Each tag is optional; a property is only overwritten when its tag exists, so absent tags
    /// leave the defaults from InitializeClassDefaults.
    /// </summary>
    private void ProcessXmlSpecificNode()
    {
      if(ControlTagExists(Constants.my.cus()))
  			CaptionTitle = GetControlTagValueString(Constants.my.cus());
      if(ControlTagExists(Constants.my.bmu()))
  			Enabled = GetControlTagValueBoolean(Constants.my.bmu());
      if(ControlTagExists(Constants.my.cut()))
  			FullPage = GetControlTagValueBoolean(Constants.my.cut());
      if(ControlTagExists(Constants.my.bmv()))
  			LocationX = GetControlTagValueInt(Constants.my.bmv());
      if(ControlTagExists(Constants.my.bmw()))
  			LocationY = GetControlTagValueInt(Constants.my.bmw());
      if(ControlTagExists(Constants.my.bmx()))
  			Name = GetControlTagValueString(Constants.my.bmx());
      if(ControlTagExists(Constants.my.cuu()))
  			Selected = GetControlTagValueBoolean(Constants.my.cuu());
      if(ControlTagExists(Constants.my.bmz()))
  			SizeX = GetControlTagValueInt(Constants.my.bmz());
      if(ControlTagExists(Constants.my.bna()))
  			SizeY = GetControlTagValueInt(Constants.my.bna());
      if(ControlTagExists(Constants.my.cuv()))
  			SubTitle = GetControlTagValueString(Constants.my.cuv());
      if(ControlTagExists(Constants.my.bnb()))
  			Tag = GetControlTagValueString(Constants.my.bnb());
      if(ControlTagExists(Constants.my.cuw()))
  			Title = GetControlTagValueString(Constants.my.cuw());
      if(ControlTagExists(Constants.my.bnc()))
  			Visible = GetControlTagValueBoolean(Constants.my.bnc());
    }

    #endregion

    #region Create Getted ControlType Method

    /// <summary>
    /// Sets the page's own properties first, then builds the children, and only then applies the
    /// workbench Tag, so child handlers see no page Tag change during their construction.
    /// </summary>
    public System.Windows.Forms.TabPage CreateControl()
    {
      System.Windows.Forms.TabPage retTabPage = new System.Windows.Forms.TabPage();
      retTabPage.Enabled = this._Enabled;
      // Location and Size come straight from the parsed integers; a node with LocationX 10 and
      // LocationY 20 gives Point(10, 20).
      retTabPage.Location = new Point(this._LocationX, this._LocationY);
      retTabPage.Name = this._Name;
      retTabPage.Size = new Size(this._SizeX, this._SizeY);
      retTabPage.Tag = this._Tag;
      // The parsed Title becomes the tab caption, since TabPage shows its Text on the tab.
      retTabPage.Text = this._Title;
      retTabPage.Visible = this._Visible;
      // Lets the page paint with the visual-style background instead of a plain control colour.
      retTabPage.UseVisualStyleBackColor = true;
      //Call Adding Sons Controls
      AddSonControls(_childNodes, retTabPage);
      //apply .NET attribute event handling
      if (parentName == Constants.my.cur())
      {
        // Inside the workbench the XML node replaces the Tag set above.
        retTabPage.Tag = controlNode;
      }
      // The caller adds the returned page to its own container; this method does not attach it
      // anywhere.
      return (retTabPage);
    }

    /// <summary>
    /// Only children whose element name matches the control-node name are built; comments, text and
    /// other elements are skipped, and a control type that matches none of the tests below adds
    /// nothing.
    /// </summary>
    private void AddSonControls(XmlNode parentNode, Control parentControl)
    {
      if (parentNode != null && parentNode.HasChildNodes)
      {
        XmlNode myNode;
        XmlNodeList collChildNodes = parentNode.ChildNodes;
        // Re-reading ChildNodes by index inside the loop walks the same live list as
        // collChildNodes, so children are handled in document order.
        for (int i=0; i<=collChildNodes.Count-1; i++)
        {
          myNode = parentNode.ChildNodes[i];
          if (myNode.Name == Constants.my.ctw())
          {
            // GetControlType is read per child node, so each child is dispatched on its own type,
            // not on this page's type.
            string controlType = GetControlType (myNode);
            if (controlType == Constants.my.ctx()) 
            {
              // Every child handler receives this page's parentName unchanged, so the workbench
              // check gives the same answer at every nesting depth.
              ButtonControlHandler myControlHandler = new ButtonControlHandler(this.objRootForm, myNode, parentName);
              // Each built control is added to the page's Controls collection right away, in the
              // order the XML lists them.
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
            if (controlType == Constants.my.cuc()) 
            {
              CATLoadParamsButtonControlHandler myControlHandler = new CATLoadParamsButtonControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cgn()) 
            {
              CATThemeSelectorControlHandler myControlHandler = new CATThemeSelectorControlHandler(this.objRootForm, myNode, parentName);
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
              // Data-grid children inherit this page's CreateDataGridColumns value; the property
              // is copied before CreateControl so the grid is built with it.
              CATDataGridControlHandler myControlHandler = new CATDataGridControlHandler(this.objRootForm, myNode, parentName);
              myControlHandler.CreateDataGridColumns = this.CreateDataGridColumns;
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.bmr()) 
            {
              // The connection and user-role grid handlers are not given CreateDataGridColumns, so
              // they keep whatever their own constructors set.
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
              // Group boxes also inherit the flag, which lets them pass it on to grids nested
              // inside them.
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
              // The tree view reads its own settings from the node; this page only supplies the
              // root form and parent name.
              CATTreeViewControlHandler myControlHandler = new CATTreeViewControlHandler(this.objRootForm, myNode, parentName);
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
            if (controlType == Constants.my.cuq()) 
            {
              // A nested tab page is built by a fresh handler of this class, so AddSonControls
              // recurses through it; its CreateDataGridColumns is not copied and stays at the
              // default false.
              TabPageControlHandler myControlHandler = new TabPageControlHandler(this.objRootForm, myNode, parentName);
              // The nested page is added as an ordinary child control of this page.
              parentControl.Controls.Add(myControlHandler.CreateControl());
            }
          }
        }
      }
    }

    #endregion
  }
}
