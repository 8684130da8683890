/*
 * Declares the COM collection class for grid verbs. Each verb is added as a title with an integer
 * Id, and the verbs can be cleared all at once and enumerated like the items collection.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace GalvaNo
{
    [ComImport]
    [Guid("133B62BF-2D10-412D-9C62-7BADC3142A14")]
    [ClassInterface(ClassInterfaceType.None)]
    public class PropertyGridVerbsClass : IPropertyGridVerbs, PropertyGridVerbs, IEnumerable
    {
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(3)]
    	public extern virtual void Clear();
    
    	/// <summary>
    	/// Unlike the items collection, which has Remove by index, this class declares no
    	/// single-verb removal; Clear is its only removal member.
    	/// </summary>
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(5)]
    	public extern virtual void Add([In, MarshalAs(UnmanagedType.BStr)] string Title, [In] int Id);
    
    	[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
    	[DispId(-4)]
    	[return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
    	[TypeLibFunc((short)1)]
    	public extern virtual IEnumerator GetEnumerator();
    }
}
