using System;
using System.Web;
using System.Xml;
using System.Windows.Forms;
using Constants=PelnoBex.BaseServices.Constants;
using PelnoBex.BaseServices.UserControls;
namespace PelnoBex.BaseServices.WizardForm
{
  /// <summary>
  /// Define how the parser handles a TreeView when this appear
  /// in de XmlWizardForm document
  /// </summary>
  public class CATTreeViewControlHandler : BaseControlHandler
  {
    //constructor parameters
    private BaseWizard objRootForm;

    //class variables
    bool _CheckBoxes; //Generic Set & Get member
    /// <summary>
    /// Only CheckBoxes and the shared members are read from the XML; the properties read here are
    /// not copied onto the built tree view.
    /// </summary>
    bool _Enabled; //Generic Set & Get empty member (do not delete)
    int _LocationX; //Generic Set & Get empty member (do not delete)
    int _LocationY; //Generic Set & Get empty member (do not delete)
    string _Name; //Generic Set & Get empty member (do not delete)
    int _SizeX; //Generic Set & Get empty member (do not delete)
    int _SizeY; //Generic Set & Get empty member (do not delete)
    string _Tag; //Generic Set & Get empty member (do not delete)
    bool _Visible; //Generic Set & Get empty member (do not delete)

        
    #region Get & Set

    /// <summary>
    /// Indicates whether a check box is displayed next to each node in the tree view control.
    /// </summary>
    public bool CheckBoxes
    {
      get { return this._CheckBoxes; }
      set { this._CheckBoxes = value; }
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
    /// Gets or sets the object that contains data about the control
    /// </summary>
    public string Tag
    {
      get { return this._Tag; }
      set { this._Tag = value; }
    }

    /// <summary>
    /// Determines if a WizardForm option appear in the control
    /// </summary>
    public bool Visible
    {
      get { return this._Visible; }
      set { this._Visible = value; }
    }

    #endregion

    #region Constructors

    /// <summary>
    /// Creates the ControlHandler Object and initialize his members
    /// </summary>
    public CATTreeViewControlHandler()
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
    public CATTreeViewControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName)
    {
      parentName = ParentName;

      //set the class defaults
      InitializeClassDefaults();

      //assign the parameter objects
      this.objRootForm = objRootForm;

      //interpret the XmlControlNode
      ProcessXmlControlNode(XmlControlNode);
    }

    #endregion


    #region Private functions

    /// <summary>
    /// Set the default values for the control members
    /// </summary>
    private void InitializeClassDefaults()
    {
      // ControlType matches the value the page handlers use to dispatch a child node to
      // CATTreeViewControlHandler.
      ControlType = Constants.my.cup();

      CheckBoxes = false;
      Enabled = true;
      LocationX = 0;
      LocationY = 0;
      Name = "";
      SizeX = 0;
      SizeY = 0;
      Tag = "";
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
    /// Interpret the Control information in the Xml.
    /// Only the specific data information for this control
    /// </summary>
    private void ProcessXmlSpecificNode()
    {
      //obtain and asign the xml tag values for  Set and Get members (CheckBox, Enabled, LocationX, LocationY...)
      //CheckBoxes
      if(ControlTagExists(Constants.my.cuy()))
  			CheckBoxes = GetControlTagValueBoolean(Constants.my.cuy());
      //Enabled
      if(ControlTagExists(Constants.my.bmu()))
  			Enabled = GetControlTagValueBoolean(Constants.my.bmu());
      //LocationX
      if(ControlTagExists(Constants.my.bmv()))
  			LocationX = GetControlTagValueInt(Constants.my.bmv());
      //LocationY
      if(ControlTagExists(Constants.my.bmw()))
  			LocationY = GetControlTagValueInt(Constants.my.bmw());
      //Name
      if(ControlTagExists(Constants.my.bmx()))
  			Name = GetControlTagValueString(Constants.my.bmx());
      //SizeX
      if(ControlTagExists(Constants.my.bmz()))
  			SizeX = GetControlTagValueInt(Constants.my.bmz());
      //SizeY
      if(ControlTagExists(Constants.my.bna()))
  			SizeY = GetControlTagValueInt(Constants.my.bna());
      //Tag
      if(ControlTagExists(Constants.my.bnb()))
  			Tag = GetControlTagValueString(Constants.my.bnb());
      //Visible
      if(ControlTagExists(Constants.my.bnc()))
  			Visible = GetControlTagValueBoolean(Constants.my.bnc());
    }

    #endregion

    #region Create Getted ControlType Method

    /// <summary>
    /// Build the TreeView object given the options
    /// </summary>
    /// <returns>The Built Object</returns>
    public CATTreeView CreateControl()
    {
      // The tree view reads its location, size, visibility and the rest from the XML node itself;
      // the values parsed by this handler are not applied to it.
      CATTreeView retTreeView = new CATTreeView(controlNode, objRootForm);

      // Under the workbench parent the tree is flagged InWorkBench and tagged with its XML node;
      // under any other parent the flag is cleared and the Tag is left alone.
      if (parentName == Constants.my.cur())
      {
        retTreeView.InWorkBench = true;
        //apply .NET attribute event handling
        retTreeView.Tag = controlNode;
      }
      else
      {
        retTreeView.InWorkBench = false;
      }

      return (retTreeView);
    }

    #endregion
  }
}
