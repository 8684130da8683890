/*
 * Wraps a color-valued grid item held by a COM component. It offers the same child, mask, removal
 * and in-place button calls as the plain item wrapper, under the same dispatch ids, 100 to 114.
 * Nothing is computed in managed code: each extern method forwards its arguments to the COM
 * object, marshaled as BSTRs, VARIANTs or interfaces.
 */
namespace GalvaNo
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ClassInterface(ClassInterfaceType.None), DefaultMember("Value"), Guid("DED0F9B8-B638-4D37-815C-C132889B8982"), ComImport]
    public class PropertyGridItemColorClass : IPropertyGridItemColor, PropertyGridItemColor
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(100)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem AddChildItem([In] PropertyItemType Type, [In, MarshalAs(UnmanagedType.BStr)] string Title, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Value);
        /// <summary>
        /// Instead of a title and a value, this call takes Handler marshaled as an IDispatch
        /// pointer and Property as a BSTR string.
        /// </summary>
        [DispId(102), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem AddChildItemBinded([In] PropertyItemType Type, [In, MarshalAs(UnmanagedType.IDispatch)] object Handler, [In, MarshalAs(UnmanagedType.BStr)] string Property);
        [DispId(103), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void SetMask([In, MarshalAs(UnmanagedType.BStr)] string Mask, [In, MarshalAs(UnmanagedType.BStr)] string Literal, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Prompt);
        /// <summary>
        /// Unlike AddChildItem, Value is not optional here, so callers must supply it along with
        /// Index, Type and Title.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(105)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridItem InsertChildItem([In] int Index, [In] PropertyItemType Type, [In, MarshalAs(UnmanagedType.BStr)] string Title, [In, MarshalAs(UnmanagedType.Struct)] object Value);
        [DispId(106), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void Remove();
        [DispId(112), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        public virtual extern void EnsureVisible();
        [DispId(114), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern PropertyGridInplaceButton AddInplaceButton(int Id);
    }
}
