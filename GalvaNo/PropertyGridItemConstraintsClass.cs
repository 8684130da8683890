/*
 * Wraps a COM collection of constraints that managed code can fill with Add, empty with Clear,
 * shrink with Remove by index and walk with foreach.
 */
namespace GalvaNo
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, ClassInterface(ClassInterfaceType.None), Guid("17AB62BF-2D10-412D-9C62-7BADC3142A14")]
    public class PropertyGridItemConstraintsClass : IPropertyGridItemConstraints, PropertyGridItemConstraints, IEnumerable
    {
        /// <summary>
        /// Dispatch id -4 is the standard new-enumerator id. The custom marshaler turns the COM
        /// enumerator into a .NET IEnumerator so that foreach works, and TypeLibFunc(1) marks the
        /// call as restricted.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-4), TypeLibFunc(1)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)]
        public virtual extern void Clear();
        /// <summary>
        /// Data is an optional VARIANT passed along with the constraint string.
        /// </summary>
        [DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void Add([In, MarshalAs(UnmanagedType.BStr)] string Constraint, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Data);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2)]
        public virtual extern void Remove([In] int Index);
    }
}
