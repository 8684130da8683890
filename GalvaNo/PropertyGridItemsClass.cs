/*
 * Declares the COM collection class for grid items, exposing removal by index, clearing and
 * enumeration.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace GalvaNo
{
    [ComImport]
    [Guid("A7AB62BF-2D10-412D-9C62-7BADC3142A14")]
    [ClassInterface(ClassInterfaceType.None)]
    public class PropertyGridItemsClass : IPropertyGridItems, PropertyGridItems, IEnumerable
    {
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(2)]
    	public extern virtual void Remove([In] int Index);
    
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(3)]
    	public extern virtual void Clear();
    
    	/// <summary>
    	/// DispId -4 is the standard DISPID_NEWENUM. The custom marshaler wraps the returned
    	/// IEnumVARIANT as an IEnumerator so foreach works, and TypeLibFunc 1 (FRestricted) marks
    	/// the method restricted in the type library.
    	/// </summary>
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(-4)]
    	[TypeLibFunc((short)1)]
    	[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    	public extern virtual IEnumerator GetEnumerator();
    }
}
