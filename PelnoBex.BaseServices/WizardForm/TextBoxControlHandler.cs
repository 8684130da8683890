using System;
using System.Drawing;
using System.Web;
using System.Xml;
using System.Windows.Forms;
using Constants=PelnoBex.BaseServices.Constants;
namespace PelnoBex.BaseServices.WizardForm
{
  /// <summary>
  /// Define how the parser handles a TextBox when this appear
  /// in de XmlWizardForm document
  /// </summary>
  public class TextBoxControlHandler : BaseControlHandler
  {
    //constructor parameters
    private BaseWizard objRootForm;

    //class variables
    bool _Enabled; //Generic Set & Get empty member (do not delete)
    /// <summary>
    /// LocationX and LocationY stay 0 unless the node supplies them, so a TextBox without
    /// coordinates is placed at the container's top-left corner.
    /// </summary>
    int _LocationX; //Generic Set & Get empty member (do not delete)
    int _LocationY; //Generic Set & Get empty member (do not delete)
    bool _Multiline; //Generec Set & Get member 
    string _Name; //Generic Set & Get empty member (do not delete)
    int _SizeX; //Generic Set & Get empty member (do not delete)
    int _SizeY; //Generic Set & Get empty member (do not delete)
    string _Tag; //Generic Set & Get empty member (do not delete)
    string _Text; //Generic Set & Get empty member (do not delete)
    bool _Visible; //Generic Set & Get empty member (do not delete)

        
    #region Get & Set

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
    /// Specifies whether this is a multiline TextBox control.
    /// </summary>
    public bool Multiline
    {
      get { return this._Multiline; }
      set { this._Multiline = value; }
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
    /// Gets and sets the current Text associated with this control
    /// </summary>
    public string Text
    {
      get { return this._Text; }
      set { this._Text = value; }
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
    public TextBoxControlHandler()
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
    public TextBoxControlHandler(BaseWizard objRootForm, XmlNode XmlControlNode, string ParentName)
    {
      // The parent name is stored before anything else because CreateControl compares it with the
      // workbench parent name to decide what ends up in Tag.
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
      // ControlType is the same value that the page handlers compare against when they pick
      // TextBoxControlHandler for a child node.
      ControlType = Constants.my.cuo();

      // These are the defaults for every property the XML leaves out, and ProcessXmlSpecificNode
      // only overwrites the ones whose tag exists.
      Enabled = true;
      LocationX = 0;
      LocationY = 0;
      Multiline = false;
      Name = "";
      SizeX = 0;
      SizeY = 0;
      Tag = "";
      Text = "";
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
      //obtain and asign the xml tag values for  Set and Get members (Enabled, LocationX, LocationY...)
      //Enabled
      if(ControlTagExists(Constants.my.bmu()))
  			Enabled = GetControlTagValueBoolean(Constants.my.bmu());
      //LocationX
      if(ControlTagExists(Constants.my.bmv()))
  			LocationX = GetControlTagValueInt(Constants.my.bmv());
      //LocationY
      if(ControlTagExists(Constants.my.bmw()))
  			LocationY = GetControlTagValueInt(Constants.my.bmw());
      //Multiline
      if(ControlTagExists(Constants.my.cuz()))
  			Multiline = GetControlTagValueBoolean(Constants.my.cuz());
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
      //Text
      if(ControlTagExists(Constants.my.cav()))
  			Text = GetControlTagValueString(Constants.my.cav());
      //Visible
      if(ControlTagExists(Constants.my.bnc()))
  			Visible = GetControlTagValueBoolean(Constants.my.bnc());
    }

    #endregion

    #region Create Getted ControlType Method

    /// <summary>
    /// Build the TextBox object given the options
    /// </summary>
    /// <returns>The Built Object</returns>
    public TextBox CreateControl()
    {
      TextBox retTextBox = new TextBox();

      //Add defaults and created parameters
      retTextBox.Enabled = this._Enabled;
      retTextBox.Location = new Point(this._LocationX, this._LocationY);
      retTextBox.Multiline = this._Multiline;
      // Vertical scroll bars are added only for multiline boxes; a single-line box keeps the
      // default of no scroll bars.
      if (this._Multiline)
      {
        retTextBox.ScrollBars = ScrollBars.Vertical;
      }
      retTextBox.Name = this._Name;
      // If SizeX and SizeY are never set, a Size of 0 by 0 is requested and the TextBox settles on
      // whatever size it enforces itself.
      retTextBox.Size = new Size(this._SizeX, this._SizeY);
      retTextBox.Tag = this._Tag;
      retTextBox.Text = this._Text;
      retTextBox.Visible = this._Visible;

      //apply .NET attribute event handling
      if (parentName == Constants.my.cur())
      {
        // Inside the workbench the Tag from the XML is replaced with the XML node, so any Tag
        // value read from the node is lost there.
        retTextBox.Tag = controlNode;
      }
      return (retTextBox);
    }

    #endregion
  }
}
