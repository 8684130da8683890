/*
 * Declares the COM event interface raised by the property grid, plus one .NET delegate type per
 * event with the same parameters. The interface is a dispatch-only source: an event sink
 * implements it, and the control calls each method through IDispatch by dispatch ID. Several
 * events carry ref parameters (Cancel, KeyCode, NewValue). A handler may change these, and the new
 * values are marshaled back to the caller when the handler returns.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace GalvaNo
{
    /// <summary>
    /// InterfaceType 2 is InterfaceIsIDispatch, so calls arrive through IDispatch::Invoke and are
    /// matched by DispId alone. Renumbering a DispId would send that event to the wrong method or
    /// drop it, while reordering the methods changes nothing.
    /// </summary>
    [ComImport]
    [Guid("FDF3E632-9C8A-488B-8D2D-3B445A8FEA60")]
    [InterfaceType((short)2)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)] //4096
    public interface _DPropertyGridEvents
    {
    
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(1)]
    	void PropertySortChanged();
    
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(2)]
    	void SelectionChanged([MarshalAs(UnmanagedType.Interface)] PropertyGridItem Item);
    
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(3)]
    	void ValueChanged([MarshalAs(UnmanagedType.Interface)] PropertyGridItem Item);
    
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(4)]
    	void InplaceButtonDown([MarshalAs(UnmanagedType.Interface)] PropertyGridInplaceButton Button, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object Cancel);
    
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(5)]
    	void DblClick([MarshalAs(UnmanagedType.Interface)] PropertyGridItem Item);
    
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(6)]
    	void RClick([MarshalAs(UnmanagedType.Interface)] PropertyGridItem Item);
    
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(7)]
    	void VerbClick([MarshalAs(UnmanagedType.Interface)] PropertyGridVerb Verb);
    
    	/// <summary>
    	/// -604 and -602 are the standard DISPID_KEYUP and DISPID_KEYDOWN. KeyCode is passed by
    	/// reference, so a handler's new value goes back to the caller, while Shift is input only.
    	/// </summary>
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(-604)]
    	void KeyUp(ref short KeyCode, short Shift);
    
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(-602)]
    	void KeyDown(ref short KeyCode, short Shift);
    
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(10)]
    	void CancelEdit([MarshalAs(UnmanagedType.Interface)] PropertyGridItem Item);
    
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(11)]
    	void RequestEdit([MarshalAs(UnmanagedType.Interface)] PropertyGridItem Item, [In, Out] ref bool Cancel);
    
    	/// <summary>
    	/// NewValue travels as a BSTR in both directions alongside Cancel, so a handler can replace
    	/// the edited text as well as set Cancel.
    	/// </summary>
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(12)]
    	void AfterEdit([MarshalAs(UnmanagedType.Interface)] PropertyGridItem Item, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string NewValue, [In, Out] ref bool Cancel);
    }

    /// <summary>
    /// Each delegate repeats the parameter list and marshaling of the interface method of the same
    /// name. ComVisible(false) keeps these types out of what is exposed to COM.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DPropertyGridEvents_PropertySortChangedEventHandler();

    [ComVisible(false)]
    public delegate void _DPropertyGridEvents_SelectionChangedEventHandler([MarshalAs(UnmanagedType.Interface)] PropertyGridItem Item);

    [ComVisible(false)]
    public delegate void _DPropertyGridEvents_ValueChangedEventHandler([MarshalAs(UnmanagedType.Interface)] PropertyGridItem Item);

    [ComVisible(false)]
    public delegate void _DPropertyGridEvents_InplaceButtonDownEventHandler([MarshalAs(UnmanagedType.Interface)] PropertyGridInplaceButton Button, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object Cancel);

    [ComVisible(false)]
    public delegate void _DPropertyGridEvents_DblClickEventHandler([MarshalAs(UnmanagedType.Interface)] PropertyGridItem Item);

    [ComVisible(false)]
    public delegate void _DPropertyGridEvents_RClickEventHandler([MarshalAs(UnmanagedType.Interface)] PropertyGridItem Item);

    [ComVisible(false)]
    public delegate void _DPropertyGridEvents_VerbClickEventHandler([MarshalAs(UnmanagedType.Interface)] PropertyGridVerb Verb);

    [ComVisible(false)]
    public delegate void _DPropertyGridEvents_KeyUpEventHandler(ref short KeyCode, short Shift);

    [ComVisible(false)]
    public delegate void _DPropertyGridEvents_KeyDownEventHandler(ref short KeyCode, short Shift);

    [ComVisible(false)]
    public delegate void _DPropertyGridEvents_CancelEditEventHandler([MarshalAs(UnmanagedType.Interface)] PropertyGridItem Item);

    [ComVisible(false)]
    public delegate void _DPropertyGridEvents_RequestEditEventHandler([MarshalAs(UnmanagedType.Interface)] PropertyGridItem Item, [In, Out] ref bool Cancel);

    [ComVisible(false)]
    public delegate void _DPropertyGridEvents_AfterEditEventHandler([MarshalAs(UnmanagedType.Interface)] PropertyGridItem Item, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string NewValue, [In, Out] ref bool Cancel);
}
