/*
 * Declares the grid control's dispatch interface for adding, inserting and finding categories and
 * items, batching changes between BeginUpdate and EndUpdate, and showing the about box.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using stdole;

namespace GalvaNo
{
    /// <summary>
    /// The flags 4112 are FDispatchable (4096) plus FHidden (16), so the interface is late-bound
    /// only and marked hidden in the type library.
    /// </summary>
    [ComImport]
    [Guid("FAE19CEB-F160-4F93-8988-2566B29C7D4F")]
    [InterfaceType((short)2)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FHidden)] // 4112
    public interface _DPropertyGrid
    {
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(100)]
    	[return: MarshalAs(UnmanagedType.Interface)]
    	PropertyGridItem AddCategory([In, MarshalAs(UnmanagedType.BStr)] string Title);
    
    	/// <summary>
    	/// CaptionOrId is marshaled as a VARIANT, so either a string or a number can be passed.
    	/// </summary>
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(101)]
    	[return: MarshalAs(UnmanagedType.Interface)]
    	PropertyGridItem FindItem([In, MarshalAs(UnmanagedType.Struct)] object CaptionOrId);
    
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(103)]
    	[return: MarshalAs(UnmanagedType.Interface)]
    	PropertyGridItem InsertCategory([In] int Index, [In, MarshalAs(UnmanagedType.BStr)] string Title);
    
    	/// <summary>
    	/// BeginUpdate returns the context object that EndUpdate takes back, so each EndUpdate call
    	/// needs the context from its matching BeginUpdate.
    	/// </summary>
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(105)]
    	[return: MarshalAs(UnmanagedType.Interface)]
    	PropertyGridUpdateContext BeginUpdate();
    
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(106)]
    	void EndUpdate([MarshalAs(UnmanagedType.Interface)] PropertyGridUpdateContext Context);
    
    	/// <summary>
    	/// -552 is the standard DISPID_ABOUTBOX.
    	/// </summary>
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(-552)]
    	void AboutBox();
    }
}
