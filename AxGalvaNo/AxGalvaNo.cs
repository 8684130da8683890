using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using GalvaNo;
namespace AxGalvaNo
{
    /// <summary>
    /// _DPropertyGridEvents_SelectionChangedEvent
    /// </summary>
    public class _DPropertyGridEvents_SelectionChangedEvent
    {
	public GalvaNo.PropertyGridItem item;

	/// <summary>
	/// Constructs a new instance of the _DPropertyGridEvents_SelectionChangedEvent class.
	/// </summary>
	public _DPropertyGridEvents_SelectionChangedEvent(GalvaNo.PropertyGridItem item)
	{
	    this.item = item;
	}
    }

    /// <summary>
    /// _DPropertyGridEvents_ValueChangedEvent
    /// </summary>
    public class _DPropertyGridEvents_ValueChangedEvent
    {
	public GalvaNo.PropertyGridItem item;

	/// <summary>
	/// Constructs a new instance of the _DPropertyGridEvents_ValueChangedEvent class.
	/// </summary>
	public _DPropertyGridEvents_ValueChangedEvent(GalvaNo.PropertyGridItem item)
	{
	    this.item = item;
	}
    }

    /// <summary>
    /// _DPropertyGridEvents_InplaceButtonDownEvent
    /// </summary>
    public class _DPropertyGridEvents_InplaceButtonDownEvent
    {
	public GalvaNo.PropertyGridInplaceButton button;
	/// <summary>
	/// This field is typed object, not bool, because the control passes it by ref as an object. A
	/// handler must keep whatever type the control expects here, since it is returned unchanged in
	/// type.
	/// </summary>
	public System.Object cancel;

	/// <summary>
	/// Constructs a new instance of the _DPropertyGridEvents_InplaceButtonDownEvent class.
	/// </summary>
	public _DPropertyGridEvents_InplaceButtonDownEvent(GalvaNo.PropertyGridInplaceButton button, object cancel)
	{
	    this.button = button;
	    this.cancel = cancel;
	}
    }

    /// <summary>
    /// _DPropertyGridEvents_DblClickEvent
    /// </summary>
    public class _DPropertyGridEvents_DblClickEvent
    {
	public GalvaNo.PropertyGridItem item;

	/// <summary>
	/// Constructs a new instance of the _DPropertyGridEvents_DblClickEvent class.
	/// </summary>
	public _DPropertyGridEvents_DblClickEvent(GalvaNo.PropertyGridItem item)
	{
	    this.item = item;
	}
    }

    /// <summary>
    /// _DPropertyGridEvents_RClickEvent
    /// </summary>
    public class _DPropertyGridEvents_RClickEvent
    {
	public GalvaNo.PropertyGridItem item;

	/// <summary>
	/// Constructs a new instance of the _DPropertyGridEvents_RClickEvent class.
	/// </summary>
	public _DPropertyGridEvents_RClickEvent(GalvaNo.PropertyGridItem item)
	{
	    this.item = item;
	}
    }

    /// <summary>
    /// _DPropertyGridEvents_VerbClickEvent
    /// </summary>
    public class _DPropertyGridEvents_VerbClickEvent
    {
	public GalvaNo.PropertyGridVerb verb;

	/// <summary>
	/// Constructs a new instance of the _DPropertyGridEvents_VerbClickEvent class.
	/// </summary>
	public _DPropertyGridEvents_VerbClickEvent(GalvaNo.PropertyGridVerb verb)
	{
	    this.verb = verb;
	}
    }

    /// <summary>
    /// _DPropertyGridEvents_KeyUpEvent
    /// </summary>
    public class _DPropertyGridEvents_KeyUpEvent
    {
	/// <summary>
	/// This is written back to the control after the handlers run. It is the only field of this
	/// class that is returned.
	/// </summary>
	public System.Int16 keyCode;
	public System.Int16 shift;

	/// <summary>
	/// Constructs a new instance of the _DPropertyGridEvents_KeyUpEvent class.
	/// </summary>
	public _DPropertyGridEvents_KeyUpEvent(short keyCode, short shift)
	{
	    this.keyCode = keyCode;
	    this.shift = shift;
	}
    }

    /// <summary>
    /// _DPropertyGridEvents_KeyDownEvent
    /// </summary>
    public class _DPropertyGridEvents_KeyDownEvent
    {
	/// <summary>
	/// This is written back to the control after the handlers run. The shift field below is
	/// one-way.
	/// </summary>
	public System.Int16 keyCode;
	public System.Int16 shift;

	/// <summary>
	/// Constructs a new instance of the _DPropertyGridEvents_KeyDownEvent class.
	/// </summary>
	public _DPropertyGridEvents_KeyDownEvent(short keyCode, short shift)
	{
	    this.keyCode = keyCode;
	    this.shift = shift;
	}
    }

    /// <summary>
    /// _DPropertyGridEvents_CancelEditEvent
    /// </summary>
    public class _DPropertyGridEvents_CancelEditEvent
    {
	public GalvaNo.PropertyGridItem item;

	/// <summary>
	/// Constructs a new instance of the _DPropertyGridEvents_CancelEditEvent class.
	/// </summary>
	public _DPropertyGridEvents_CancelEditEvent(GalvaNo.PropertyGridItem item)
	{
	    this.item = item;
	}
    }

    /// <summary>
    /// _DPropertyGridEvents_RequestEditEvent
    /// </summary>
    public class _DPropertyGridEvents_RequestEditEvent
    {
	public GalvaNo.PropertyGridItem item;
	/// <summary>
	/// Whatever this field holds after the handlers run is written back to the control's ref cancel
	/// argument.
	/// </summary>
	public System.Boolean cancel;

	/// <summary>
	/// Constructs a new instance of the _DPropertyGridEvents_RequestEditEvent class.
	/// </summary>
	public _DPropertyGridEvents_RequestEditEvent(GalvaNo.PropertyGridItem item, bool cancel)
	{
	    this.item = item;
	    this.cancel = cancel;
	}
    }

    /// <summary>
    /// _DPropertyGridEvents_AfterEditEvent
    /// </summary>
    public class _DPropertyGridEvents_AfterEditEvent
    {
	public GalvaNo.PropertyGridItem item;
	/// <summary>
	/// Handlers may overwrite this value. The final value is passed back to the control as the
	/// edited text.
	/// </summary>
	public System.String newValue;
	/// <summary>
	/// This is written back to the control after the handlers run, together with newValue.
	/// </summary>
	public System.Boolean cancel;

	/// <summary>
	/// Constructs a new instance of the _DPropertyGridEvents_AfterEditEvent class.
	/// </summary>
	public _DPropertyGridEvents_AfterEditEvent(GalvaNo.PropertyGridItem item, string newValue, bool cancel)
	{
	    this.item = item;
	    this.newValue = newValue;
	    this.cancel = cancel;
	}
    }


    /// <summary>
    /// _DPropertyGridEvents_AfterEditEventHandler delegate.
    /// </summary>
    public delegate void _DPropertyGridEvents_AfterEditEventHandler(object sender, _DPropertyGridEvents_AfterEditEvent e);

    /// <summary>
    /// _DPropertyGridEvents_CancelEditEventHandler delegate.
    /// </summary>
    public delegate void _DPropertyGridEvents_CancelEditEventHandler(object sender, _DPropertyGridEvents_CancelEditEvent e);

    /// <summary>
    /// _DPropertyGridEvents_DblClickEventHandler delegate.
    /// </summary>
    public delegate void _DPropertyGridEvents_DblClickEventHandler(object sender, _DPropertyGridEvents_DblClickEvent e);

    /// <summary>
    /// _DPropertyGridEvents_InplaceButtonDownEventHandler delegate.
    /// </summary>
    public delegate void _DPropertyGridEvents_InplaceButtonDownEventHandler(object sender, _DPropertyGridEvents_InplaceButtonDownEvent e);

    /// <summary>
    /// _DPropertyGridEvents_KeyDownEventHandler delegate.
    /// </summary>
    public delegate void _DPropertyGridEvents_KeyDownEventHandler(object sender, _DPropertyGridEvents_KeyDownEvent e);

    /// <summary>
    /// _DPropertyGridEvents_KeyUpEventHandler delegate.
    /// </summary>
    public delegate void _DPropertyGridEvents_KeyUpEventHandler(object sender, _DPropertyGridEvents_KeyUpEvent e);

    /// <summary>
    /// _DPropertyGridEvents_RClickEventHandler delegate.
    /// </summary>
    public delegate void _DPropertyGridEvents_RClickEventHandler(object sender, _DPropertyGridEvents_RClickEvent e);

    /// <summary>
    /// _DPropertyGridEvents_RequestEditEventHandler delegate.
    /// </summary>
    public delegate void _DPropertyGridEvents_RequestEditEventHandler(object sender, _DPropertyGridEvents_RequestEditEvent e);

    /// <summary>
    /// _DPropertyGridEvents_SelectionChangedEventHandler delegate.
    /// </summary>
    public delegate void _DPropertyGridEvents_SelectionChangedEventHandler(object sender, _DPropertyGridEvents_SelectionChangedEvent e);

    /// <summary>
    /// _DPropertyGridEvents_ValueChangedEventHandler delegate.
    /// </summary>
    public delegate void _DPropertyGridEvents_ValueChangedEventHandler(object sender, _DPropertyGridEvents_ValueChangedEvent e);

    /// <summary>
    /// _DPropertyGridEvents_VerbClickEventHandler delegate.
    /// </summary>
    public delegate void _DPropertyGridEvents_VerbClickEventHandler(object sender, _DPropertyGridEvents_VerbClickEvent e);

    /// <summary>
    /// PropertyGridEventMulticaster handles event sink for the COM control.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxPropertyGridEventMulticaster : GalvaNo._DPropertyGridEvents 
    {
	
	/// <summary>
	/// Every sink method raises its event with this parent as sender, so handlers see the host
	/// control, not the sink.
	/// </summary>
	private AxPropertyGrid parent;
	
	/// <summary>
	/// The parent must not be null. Each event method dereferences it without a check.
	/// </summary>
	public AxPropertyGridEventMulticaster(AxPropertyGrid parent) 
        {
		this.parent = parent;
	}
	

	/// <summary>
	/// PropertySortChanged
	/// </summary>
	public virtual void PropertySortChanged()
	{
	    System.EventArgs e = new System.EventArgs();
	    // PropertySortChanged carries no data, so a plain EventArgs stands in for a dedicated
	    // argument type.
	    parent.RaiseOnPropertySortChanged(parent, e);
	}

	/// <summary>
	/// SelectionChanged
	/// </summary>
	public virtual void SelectionChanged(GalvaNo.PropertyGridItem item)
	{
	    // Each event creates a new argument object and passes parent as sender. Nothing is
	    // returned to the control.
	    _DPropertyGridEvents_SelectionChangedEvent e = new _DPropertyGridEvents_SelectionChangedEvent(item);
	    parent.RaiseOnSelectionChanged(parent, e);
	}

	/// <summary>
	/// ValueChanged
	/// </summary>
	public virtual void ValueChanged(GalvaNo.PropertyGridItem item)
	{
	    _DPropertyGridEvents_ValueChangedEvent e = new _DPropertyGridEvents_ValueChangedEvent(item);
	    parent.RaiseOnValueChanged(parent, e);
	}

	/// <summary>
	/// InplaceButtonDown
	/// </summary>
	public virtual void InplaceButtonDown(GalvaNo.PropertyGridInplaceButton button, ref  object cancel)
	{
	    // A fresh argument object is built per call, so handlers never share state across events.
	    _DPropertyGridEvents_InplaceButtonDownEvent e = new _DPropertyGridEvents_InplaceButtonDownEvent(button, cancel);
	    parent.RaiseOnInplaceButtonDown(parent, e);
	    // The handler may replace e.cancel, so copying it back into the ref parameter is what lets
	    // the host's answer reach the control; without this line a cancel set by the handler would
	    // be lost.
	    cancel = e.cancel;
	}

	/// <summary>
	/// DblClick
	/// </summary>
	public virtual void DblClick(GalvaNo.PropertyGridItem item)
	{
	    _DPropertyGridEvents_DblClickEvent e = new _DPropertyGridEvents_DblClickEvent(item);
	    parent.RaiseOnDblClick(parent, e);
	}

	/// <summary>
	/// RClick
	/// </summary>
	public virtual void RClick(GalvaNo.PropertyGridItem item)
	{
	    _DPropertyGridEvents_RClickEvent e = new _DPropertyGridEvents_RClickEvent(item);
	    parent.RaiseOnRClick(parent, e);
	}

	/// <summary>
	/// VerbClick
	/// </summary>
	public virtual void VerbClick(GalvaNo.PropertyGridVerb verb)
	{
	    _DPropertyGridEvents_VerbClickEvent e = new _DPropertyGridEvents_VerbClickEvent(verb);
	    parent.RaiseOnVerbClick(parent, e);
	}

	/// <summary>
	/// KeyUp
	/// </summary>
	public virtual void KeyUp(ref System.Int16 keyCode, System.Int16 shift)
	{
	    _DPropertyGridEvents_KeyUpEvent e = new _DPropertyGridEvents_KeyUpEvent(keyCode, shift);
	    parent.RaiseOnKeyUpEvent(parent, e);
	    // This mirrors KeyDown. Only keyCode is copied back to the control, and shift stays
	    // one-way.
	    keyCode = e.keyCode;
	}

	/// <summary>
	/// KeyDown
	/// </summary>
	public virtual void KeyDown(ref System.Int16 keyCode, System.Int16 shift)
	{
	    _DPropertyGridEvents_KeyDownEvent e = new _DPropertyGridEvents_KeyDownEvent(keyCode, shift);
	    parent.RaiseOnKeyDownEvent(parent, e);
	    // Only keyCode is copied back, because shift is passed by value. A handler may change
	    // e.keyCode (for example, to swallow or remap a key), and the control sees that code.
	    // Changes to e.shift are ignored.
	    keyCode = e.keyCode;
	}

	/// <summary>
	/// CancelEdit
	/// </summary>
	public virtual void CancelEdit(GalvaNo.PropertyGridItem item)
	{
	    _DPropertyGridEvents_CancelEditEvent e = new _DPropertyGridEvents_CancelEditEvent(item);
	    parent.RaiseOnCancelEdit(parent, e);
	}

	/// <summary>
	/// RequestEdit
	/// </summary>
	public virtual void RequestEdit(GalvaNo.PropertyGridItem item, ref System.Boolean cancel)
	{
	    _DPropertyGridEvents_RequestEditEvent e = new _DPropertyGridEvents_RequestEditEvent(item, cancel);
	    parent.RaiseOnRequestEdit(parent, e);
	    // The handler's choice in e.cancel goes back to the control through the ref parameter.
	    // Leaving e.cancel untouched returns the value the control passed in.
	    cancel = e.cancel;
	}

	/// <summary>
	/// AfterEdit
	/// </summary>
	public virtual void AfterEdit(GalvaNo.PropertyGridItem item, ref System.String newValue, ref System.Boolean cancel)
	{
	    _DPropertyGridEvents_AfterEditEvent e = new _DPropertyGridEvents_AfterEditEvent(item, newValue, cancel);
	    parent.RaiseOnAfterEdit(parent, e);
	    // AfterEdit is the one event with two ref parameters, and both are copied back. A handler
	    // can rewrite the edited text, and the control then receives e.newValue, not the text it
	    // sent.
	    newValue = e.newValue;
	    // This is copied back after newValue, but the two are independent. Both always return to
	    // the control, whatever the handler set.
	    cancel = e.cancel;
	}
    }
}
