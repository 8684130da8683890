/*
 * Wraps a COM property-grid ActiveX control in a Windows Forms control by deriving from AxHost, so
 * it can sit on a form and be used through typed .NET members. AxHost creates the COM object from
 * the class id given to the constructor, then calls AttachInterfaces, which stores the control's
 * typed interface in ocx, and CreateSink, which uses ocx to connect an event multicaster to the
 * control's event interface through a connection point cookie. Every public property and method
 * forwards to ocx and throws InvalidActiveXStateException while ocx is null, except Enabled and
 * Font, which fall back to the base Control values. Colors and fonts are converted between .NET
 * and OLE types on each access, and subscribers are reached through the internal RaiseOn methods.
 */
using System; 
using System.Drawing; 
using System.Runtime.InteropServices; 
using System.Windows.Forms; 
using System.ComponentModel; 
using System.ComponentModel.Design; 
using System.ComponentModel.Design.Serialization; 
	
namespace AxGalvaNo
{
  /// <summary>
  /// An unmanaged ActiveX control
  /// </summary>
  [ClsidAttribute("{8285783c-3b9b-489d-b842-a7dc8ca46fef}")]
  [DefaultEvent("PropertySortChanged")]
  [DesignTimeVisibleAttribute(true)]
  public class AxPropertyGrid : AxHost
  {
    /// <summary>
    /// Typed interface of the hosted COM object. It is null until AttachInterfaces succeeds and
    /// stays null if GetOcx or the cast throws, so every guarded member below then throws
    /// InvalidActiveXStateException instead of calling through.
    /// </summary>
    private GalvaNo._DPropertyGrid  ocx = null;

    /// <summary>
    /// Sink object handed to the connection point in CreateSink; it is built with a reference back
    /// to this wrapper.
    /// </summary>
    private AxPropertyGridEventMulticaster eventMulticaster = null;
    
    /// <summary>
    /// Connection made in CreateSink and broken in DetachSink. It is left unassigned if CreateSink
    /// fails before the cookie is constructed.
    /// </summary>
    private AxHost.ConnectionPointCookie cookie;

    /// <summary>
    /// The class id string has to match the ClsidAttribute on the class, because AxHost uses it to
    /// create the COM object. Registering AboutBox as the about-box delegate gives AxHost a
    /// callback for showing the control's about box.
    /// </summary>
    public AxPropertyGrid() : base("8285783c-3b9b-489d-b842-a7dc8ca46fef")
    {
      SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
    }


	#region Properties

    /// <summary>
    /// DispId -515 is the standard DISPID_HWND. Browsable(false) and Hidden serialization keep it
    /// out of the property window and out of designer-generated code, so it is only read or written
    /// through code at run time.
    /// </summary>
    [ComAliasName("System.Int32")]
    [
      Browsable(false), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), 
      DispId(-515)
    ]
    public virtual int hWnd
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("hWnd", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.hWnd;
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("hWnd", ActiveXInvokeKind.PropertySet);
        }
        ocx.hWnd = value;
      }
    }
    
    /// <summary>
    /// As with each forwarding property here, the getter and the setter check ocx separately, and
    /// the exception names both the property and whether a get or a set was attempted. Hidden
    /// serialization stops the designer from writing an assignment for it into generated code,
    /// although Browsable(true) still shows it in the property window.
    /// </summary>
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(1)
    ]
    public virtual bool ToolBarVisible
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("ToolBarVisible", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.ToolBarVisible;
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("ToolBarVisible", ActiveXInvokeKind.PropertySet);
        }
        ocx.ToolBarVisible = value;
      }
    }

    
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(2)
    ]
    public virtual bool HelpVisible
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("HelpVisible", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.HelpVisible;
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("HelpVisible", ActiveXInvokeKind.PropertySet);
        }
        ocx.HelpVisible = value;
      }
    }

    
    /// <summary>
    /// The enum comes from the control's type library and is passed through in both directions
    /// without conversion or range checks.
    /// </summary>
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(3)
    ]
    public virtual GalvaNo.PropertySort PropertySort
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("PropertySort", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.PropertySort;
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("PropertySort", ActiveXInvokeKind.PropertySet);
        }
        ocx.PropertySort = value;
      }
    }

    
    /// <summary>
    /// The COM side holds this color as an unsigned OLE_COLOR. GetColorFromOleColor and
    /// GetOleColorFromColor convert it on every access, so Color.Red (R=255, G=0, B=0) is written
    /// as 0x000000FF, with the red byte lowest, and the same value read back becomes red again.
    /// </summary>
    [ComAliasName("System.UInt32")]
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(4)
    ]
    public virtual Color HelpBackColor
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("HelpBackColor", ActiveXInvokeKind.PropertyGet);
        }
        return AxHost.GetColorFromOleColor(ocx.HelpBackColor);
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("HelpBackColor", ActiveXInvokeKind.PropertySet);
        }
        ocx.HelpBackColor = AxHost.GetOleColorFromColor(value);
      }
    }

    
    /// <summary>
    /// Uses the same OLE_COLOR round trip as HelpBackColor.
    /// </summary>
    [ComAliasName("System.UInt32")]
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(5)
    ]
    public virtual Color HelpForeColor
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("HelpForeColor", ActiveXInvokeKind.PropertyGet);
        }
        return AxHost.GetColorFromOleColor(ocx.HelpForeColor);
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("HelpForeColor", ActiveXInvokeKind.PropertySet);
        }
        ocx.HelpForeColor = AxHost.GetOleColorFromColor(value);
      }
    }

    
    /// <summary>
    /// Uses the same OLE_COLOR round trip as HelpBackColor.
    /// </summary>
    [ComAliasName("System.UInt32")]
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(6)
    ]
    public virtual Color ViewBackColor
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("ViewBackColor", ActiveXInvokeKind.PropertyGet);
        }
        return AxHost.GetColorFromOleColor(ocx.ViewBackColor);
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("ViewBackColor", ActiveXInvokeKind.PropertySet);
        }
        ocx.ViewBackColor = AxHost.GetOleColorFromColor(value);
      }
    }

    
    [ComAliasName("System.UInt32")]
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(7)
    ]
    public virtual Color ViewForeColor
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("ViewForeColor", ActiveXInvokeKind.PropertyGet);
        }
        return AxHost.GetColorFromOleColor(ocx.ViewForeColor);
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("ViewForeColor", ActiveXInvokeKind.PropertySet);
        }
        ocx.ViewForeColor = AxHost.GetOleColorFromColor(value);
      }
    }

    
    /// <summary>
    /// Uses the same OLE_COLOR round trip as HelpBackColor.
    /// </summary>
    [ComAliasName("System.UInt32")]
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(8)
    ]
    public virtual Color LineColor
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("LineColor", ActiveXInvokeKind.PropertyGet);
        }
        return AxHost.GetColorFromOleColor(ocx.LineColor);
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("LineColor", ActiveXInvokeKind.PropertySet);
        }
        ocx.LineColor = AxHost.GetOleColorFromColor(value);
      }
    }

    
    /// <summary>
    /// The dispatch ids of these properties are not consecutive. Each one has to match the id the
    /// control's type library gives the member, not its position in this class.
    /// </summary>
    [ComAliasName("System.UInt32")]
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(10)
    ]
    public virtual Color ViewCategoryForeColor
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("ViewCategoryForeColor", ActiveXInvokeKind.PropertyGet);
        }
        return AxHost.GetColorFromOleColor(ocx.ViewCategoryForeColor);
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("ViewCategoryForeColor", ActiveXInvokeKind.PropertySet);
        }
        ocx.ViewCategoryForeColor = AxHost.GetOleColorFromColor(value);
      }
    }

    
    [ComAliasName("System.UInt32")]
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(14)
    ]
    public virtual Color ViewReadOnlyForeColor
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("ViewReadOnlyForeColor", ActiveXInvokeKind.PropertyGet);
        }
        return AxHost.GetColorFromOleColor(ocx.ViewReadOnlyForeColor);
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("ViewReadOnlyForeColor", ActiveXInvokeKind.PropertySet);
        }
        ocx.ViewReadOnlyForeColor = AxHost.GetOleColorFromColor(value);
      }
    }

    
    /// <summary>
    /// The theme enum is forwarded unchanged. Which values the control accepts is decided on the
    /// COM side, not here.
    /// </summary>
    [
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), 
      Browsable(true),
      DispId(11)
    ]
    public virtual GalvaNo.XTPPropertyGridVisualTheme VisualTheme
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("VisualTheme", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.VisualTheme;
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("VisualTheme", ActiveXInvokeKind.PropertySet);
        }
        ocx.VisualTheme = value;
      }
    }

    
    /// <summary>
    /// Plain int forwarded without validation, so any value, including zero or a negative one,
    /// reaches the control as given.
    /// </summary>
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(12)
    ]
    public virtual int HelpHeight
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("HelpHeight", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.HelpHeight;
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("HelpHeight", ActiveXInvokeKind.PropertySet);
        }
        ocx.HelpHeight = value;
      }
    }

    
    /// <summary>
    /// The double is forwarded as is. No range is enforced in the wrapper.
    /// </summary>
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(13)
    ]
    public virtual double SplitterPos
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("SplitterPos", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.SplitterPos;
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("SplitterPos", ActiveXInvokeKind.PropertySet);
        }
        ocx.SplitterPos = value;
      }
    }

    
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(15)
    ]
    public virtual int VerbsHeight
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("VerbsHeight", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.VerbsHeight;
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("VerbsHeight", ActiveXInvokeKind.PropertySet);
        }
        ocx.VerbsHeight = value;
      }
    }

    
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(16)
    ]
    public virtual bool NavigateItems
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("NavigateItems", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.NavigateItems;
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("NavigateItems", ActiveXInvokeKind.PropertySet);
        }
        ocx.NavigateItems = value;
      }
    }

    
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(17)
    ]
    public virtual bool HighlightChangedItems
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("HighlightChangedItems", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.HighlightChangedItems;
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("HighlightChangedItems", ActiveXInvokeKind.PropertySet);
        }
        ocx.HighlightChangedItems = value;
      }
    }

    
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(18)
    ]
    public virtual bool VariableItemsHeight
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("VariableItemsHeight", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.VariableItemsHeight;
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("VariableItemsHeight", ActiveXInvokeKind.PropertySet);
        }
        ocx.VariableItemsHeight = value;
      }
    }


    /// <summary>
    /// DispId -514 is the standard DISPID_ENABLED. Unlike the forwarding properties, this one never
    /// throws for a missing control: while ocx is null, or AxHost's PropsValid reports the
    /// properties as not usable, the getter returns the Control value.
    /// </summary>
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(-514)
    ]
    public override Boolean Enabled { // ambient property
      get { 
        if(ocx != null && PropsValid())
          return ocx.Enabled;
        
        return base.Enabled;  
      }
      set {
        // Base is written first, so the .NET control keeps the value even when no COM object
        // exists yet. The COM side is updated only when ocx is set.
        base.Enabled = value;
        if(ocx != null) ocx.Enabled = value;
      }
    }
    
    
    /// <summary>
    /// DispId -512 is the standard DISPID_FONT. The getter and setter convert between
    /// System.Drawing.Font and the OLE IFont the control exposes, with the same fallback rules as
    /// Enabled.
    /// </summary>
    [ComAliasName("stdole.StdFont")]
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(-512)
    ]
    public override Font Font { // ambient property
      get { 
        if(ocx != null && PropsValid())
          return AxHost.GetFontFromIFont(ocx.Font);
        
        return base.Font;  
      }
      set {
        base.Font = value;
        // The converted IFont object is cast to stdole.StdFont because the COM property takes that
        // type. If the conversion returned a different type, the cast would throw
        // InvalidCastException.
        if(ocx != null) ocx.Font = (stdole.StdFont)AxHost.GetIFontFromFont(value);
      }
    }

    
    /// <summary>
    /// Browsable(false) keeps the icon object out of the property window. The getter hands back the
    /// control's object reference, and the setter replaces it.
    /// </summary>
    [
      Browsable(false), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(19)
    ]
    public virtual GalvaNo.ImageManagerIcons Icons
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("Icons", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.Icons;
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("Icons", ActiveXInvokeKind.PropertySet);
        }
        ocx.Icons = value;
      }
    }
    
    /// <summary>
    /// The wrapper name differs from the COM member RightToLeft it forwards to. Control already
    /// defines RightToLeft with the RightToLeft enum type, so a bool property with that name would
    /// hide it.
    /// </summary>
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), 
      DispId(20)
    ]
    public virtual bool CtlRightToLeft
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("CtlRightToLeft", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.RightToLeft;
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("CtlRightToLeft", ActiveXInvokeKind.PropertySet);
        }
        ocx.RightToLeft = value;
      }
    }

    
    /// <summary>
    /// Forwarded as a plain int. Any bounds on the index are handled by the control.
    /// </summary>
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), 
      DispId(21)
    ]
    public virtual int TopIndex
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("TopIndex", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.TopIndex;
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("TopIndex", ActiveXInvokeKind.PropertySet);
        }
        ocx.TopIndex = value;
      }
    }

    
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(23)
    ]
    public virtual bool VariableHelpHeight
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("VariableHelpHeight", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.VariableHelpHeight;
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("VariableHelpHeight", ActiveXInvokeKind.PropertySet);
        }
        ocx.VariableHelpHeight = value;
      }
    }

    
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(24)
    ]
    public virtual bool VariableSplitterPos
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("VariableSplitterPos", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.VariableSplitterPos;
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("VariableSplitterPos", ActiveXInvokeKind.PropertySet);
        }
        ocx.VariableSplitterPos = value;
      }
    }

    
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(25)
    ]
    public virtual GalvaNo.XTPPropertyGridBorderStyle BorderStyle
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("BorderStyle", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.BorderStyle;
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("BorderStyle", ActiveXInvokeKind.PropertySet);
        }
        ocx.BorderStyle = value;
      }
    }

    
    [
      Browsable(true), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(26)
    ]
    public virtual bool ShowInplaceButtonsAlways
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("ShowInplaceButtonsAlways", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.ShowInplaceButtonsAlways;
      }
      set
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("ShowInplaceButtonsAlways", ActiveXInvokeKind.PropertySet);
        }
        ocx.ShowInplaceButtonsAlways = value;
      }
    }

    
    /// <summary>
    /// Read-only. Each access returns whatever collection object the control supplies at that
    /// moment.
    /// </summary>
    [
      Browsable(false), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(9)
    ]
    public virtual GalvaNo.PropertyGridItems Categories
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("Categories", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.Categories;
      }
    }

    
    /// <summary>
    /// Read-only. The item returned is the control's current selection object, passed through as
    /// is.
    /// </summary>
    [
      Browsable(false), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(102)
    ]
    public virtual GalvaNo.PropertyGridItem Selected
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("Selected", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.Selected;
      }
    }

    
    /// <summary>
    /// Read-only, like Categories and Selected.
    /// </summary>
    [
      Browsable(false), 
      DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
      DispId(104)
    ]
    public virtual GalvaNo.PropertyGridVerbs Verbs
    {
      get
      {
        if(ocx==null)
        {
          throw new AxHost.InvalidActiveXStateException("Verbs", ActiveXInvokeKind.PropertyGet);
        }
        return ocx.Verbs;
      }
    }
	#endregion


	#region Event Handling

	/// <summary>
	/// Named in the DefaultEvent attribute, so the designer wires this event when the control is
	/// double-clicked on a form. It uses the plain EventHandler delegate, while the other events
	/// use argument types from the control's interop assembly.
	/// </summary>
	public event System.EventHandler PropertySortChanged; 
	/// <summary>
	/// Passes sender and e through unchanged. With no handler attached, the call does nothing.
	/// </summary>
	internal void RaiseOnPropertySortChanged(object sender, System.EventArgs e)
	{
		if(PropertySortChanged != null)
			PropertySortChanged(sender, e);
	} 

	/// <summary>
	/// Each of the following events follows the same pattern: a public event with its own delegate
	/// and argument types, plus an internal raiser that is reachable only from inside this
	/// assembly.
	/// </summary>
	public event _DPropertyGridEvents_SelectionChangedEventHandler SelectionChanged; 
	internal void RaiseOnSelectionChanged(object sender, _DPropertyGridEvents_SelectionChangedEvent e)
	{
		if(SelectionChanged != null)
			SelectionChanged(sender, e);
	} 

	public event _DPropertyGridEvents_ValueChangedEventHandler ValueChanged; 
	internal void RaiseOnValueChanged(object sender, _DPropertyGridEvents_ValueChangedEvent e)
	{
		if(ValueChanged != null)
			ValueChanged(sender, e);
	} 

	public event _DPropertyGridEvents_InplaceButtonDownEventHandler InplaceButtonDown; 
	internal void RaiseOnInplaceButtonDown(object sender, _DPropertyGridEvents_InplaceButtonDownEvent e)
	{
		if(InplaceButtonDown != null)
			InplaceButtonDown(sender, e);
	} 

	public event _DPropertyGridEvents_DblClickEventHandler DblClick; 
	internal void RaiseOnDblClick(object sender, _DPropertyGridEvents_DblClickEvent e)
	{
		if(DblClick != null)
			DblClick(sender, e);
	} 

	public event _DPropertyGridEvents_RClickEventHandler RClick; 
	internal void RaiseOnRClick(object sender, _DPropertyGridEvents_RClickEvent e)
	{
		if(RClick != null)
			RClick(sender, e);
	} 

	public event _DPropertyGridEvents_VerbClickEventHandler VerbClick; 
	internal void RaiseOnVerbClick(object sender, _DPropertyGridEvents_VerbClickEvent e)
	{
		if(VerbClick != null)
			VerbClick(sender, e);
	} 

	/// <summary>
	/// Named KeyUpEvent rather than KeyUp because Control already has a KeyUp event with a
	/// different delegate type. KeyDownEvent below follows the same rule.
	/// </summary>
	public event _DPropertyGridEvents_KeyUpEventHandler KeyUpEvent; 
	internal void RaiseOnKeyUpEvent(object sender, _DPropertyGridEvents_KeyUpEvent e)
	{
		if(KeyUpEvent != null)
			KeyUpEvent(sender, e);
	} 

	public event _DPropertyGridEvents_KeyDownEventHandler KeyDownEvent; 
	internal void RaiseOnKeyDownEvent(object sender, _DPropertyGridEvents_KeyDownEvent e)
	{
		if(KeyDownEvent != null)
			KeyDownEvent(sender, e);
	} 

	/// <summary>
	/// CancelEdit, RequestEdit and AfterEdit carry their own argument objects, and handlers receive
	/// the same instance the raiser was given.
	/// </summary>
	public event _DPropertyGridEvents_CancelEditEventHandler CancelEdit; 
	internal void RaiseOnCancelEdit(object sender, _DPropertyGridEvents_CancelEditEvent e)
	{
		if(CancelEdit != null)
			CancelEdit(sender, e);
	} 

	public event _DPropertyGridEvents_RequestEditEventHandler RequestEdit; 
	internal void RaiseOnRequestEdit(object sender, _DPropertyGridEvents_RequestEditEvent e)
	{
		if(RequestEdit != null)
			RequestEdit(sender, e);
	} 

	public event _DPropertyGridEvents_AfterEditEventHandler AfterEdit; 
	internal void RaiseOnAfterEdit(object sender, _DPropertyGridEvents_AfterEditEvent e)
	{
		if(AfterEdit != null)
			AfterEdit(sender, e);
	} 
	#endregion

    /// <summary>
    /// <para>Shows the About box of the hosted control.
    /// </para>
    /// </summary>
    public virtual void AboutBox()
    {
      // Throws instead of doing nothing when the COM object is missing, so the about-box callback
      // registered in the constructor also throws in that case.
      if(ocx==null)
      {
        throw new AxHost.InvalidActiveXStateException("AboutBox", ActiveXInvokeKind.MethodInvoke);
      }
      ocx.AboutBox();
    }
    

    /// <summary>
    /// Returns the item object the control creates for the new category. The title string is passed
    /// through without any check for null or empty.
    /// </summary>
    public virtual GalvaNo.PropertyGridItem AddCategory(string title)
    {
      if(ocx==null)
      {
        throw new AxHost.InvalidActiveXStateException("AddCategory", ActiveXInvokeKind.MethodInvoke);
      }
      GalvaNo.PropertyGridItem ret = ocx.AddCategory(
        title);
      return ret;
    }

    
    /// <summary>
    /// The parameter is typed as object, so a string or a boxed number is handed to the control
    /// unchanged. How it is matched, and what comes back when nothing matches, is decided by the
    /// control.
    /// </summary>
    public virtual GalvaNo.PropertyGridItem FindItem(object captionOrId)
    {
      if(ocx==null)
      {
        throw new AxHost.InvalidActiveXStateException("FindItem", ActiveXInvokeKind.MethodInvoke);
      }
      GalvaNo.PropertyGridItem ret = ocx.FindItem(
        captionOrId);
      return ret;
    }

    
    /// <summary>
    /// The index and title are forwarded as given. Any validation of the index happens in the
    /// control.
    /// </summary>
    public virtual GalvaNo.PropertyGridItem InsertCategory(int index, string title)
    {
      if(ocx==null)
      {
        throw new AxHost.InvalidActiveXStateException("InsertCategory", ActiveXInvokeKind.MethodInvoke);
      }
      GalvaNo.PropertyGridItem ret = ocx.InsertCategory(
        index, title);
      return ret;
    }

    
    /// <summary>
    /// Returns the context object created by the control. EndUpdate takes a parameter of this same
    /// type.
    /// </summary>
    public virtual GalvaNo.PropertyGridUpdateContext BeginUpdate()
    {
      if(ocx==null)
      {
        throw new AxHost.InvalidActiveXStateException("BeginUpdate", ActiveXInvokeKind.MethodInvoke);
      }
      GalvaNo.PropertyGridUpdateContext ret = ocx.BeginUpdate();
      return ret;
    }

    
    /// <summary>
    /// Forwards the context the caller supplies. The wrapper does not check that it came from an
    /// earlier BeginUpdate call.
    /// </summary>
    public virtual void EndUpdate(GalvaNo.PropertyGridUpdateContext context)
    {
      if(ocx==null)
      {
        throw new AxHost.InvalidActiveXStateException("EndUpdate", ActiveXInvokeKind.MethodInvoke);
      }
      ocx.EndUpdate(
        context);
    }

    /// <summary>
    /// Any exception while building the multicaster or connecting it is swallowed. The grid is
    /// still usable afterwards, but no COM events arrive through the multicaster.
    /// </summary>
    protected override void CreateSink()
    {
      try
      {
        eventMulticaster = new AxPropertyGridEventMulticaster(this);
        // Connects the multicaster to the control's _DPropertyGridEvents source interface. This
        // depends on ocx having been set by AttachInterfaces; if ocx is null the connection cannot
        // be made, and the catch below absorbs the failure.
        cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(GalvaNo._DPropertyGridEvents));
      }
      catch(Exception)
      {
      }

    }

    /// <summary>
    /// If CreateSink failed before assigning cookie, cookie is null. The resulting
    /// NullReferenceException is caught here along with any disconnect error, so detaching never
    /// throws.
    /// </summary>
    protected override void DetachSink()
    {
      try
      {
        cookie.Disconnect();
      }
      catch(Exception)
      {
      }
    }

    /// <summary>
    /// GetOcx returns the underlying COM object, and the cast to _DPropertyGrid queries it for that
    /// interface. Any failure is swallowed and leaves ocx null, which the guarded members report as
    /// InvalidActiveXStateException.
    /// </summary>
    protected override void AttachInterfaces()
    {
      try
      {
        ocx = (GalvaNo._DPropertyGrid)GetOcx();
      }
      catch(Exception)
      {
      }
    }
  }

  
}
