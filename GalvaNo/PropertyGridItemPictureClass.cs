/*
 * Declares a COM grid item class whose extern members have no managed bodies; the runtime forwards
 * each call to the underlying COM object. The item-building calls return further PropertyGridItem
 * or PropertyGridInplaceButton objects, so a caller can grow a tree of child items from this one.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using stdole;

namespace GalvaNo
{
    /// <summary>
    /// ComImport with a Guid means that new PropertyGridItemPictureClass() asks COM to create the
    /// object by that class ID. ClassInterfaceType.None routes calls only through the implemented
    /// interfaces, and DefaultMember names Value for default-member access.
    /// </summary>
    [ComImport]
    [Guid("12303A10-CECD-496E-8BEE-9A49F1ABB8AC")]
    [ClassInterface(ClassInterfaceType.None)]
    [DefaultMember("Value")]
    public class PropertyGridItemPictureClass : IPropertyGridItemPicture, PropertyGridItemPicture
    {
        /// <summary>
        /// Value is optional and marshaled as a VARIANT, so any type can be passed. InsertChildItem
        /// takes the same arguments plus an Index, but there Value is required.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(100)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public extern virtual PropertyGridItem AddChildItem([In] PropertyItemType Type, [In, MarshalAs(UnmanagedType.BStr)] string Title, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Value);

        /// <summary>
        /// Handler is passed as an IDispatch together with a Property name, instead of the literal
        /// Value that AddChildItem takes.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(102)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public extern virtual PropertyGridItem AddChildItemBinded([In] PropertyItemType Type, [In, MarshalAs(UnmanagedType.IDispatch)] object Handler, [In, MarshalAs(UnmanagedType.BStr)] string Property);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(103)]
        public extern virtual void SetMask([In, MarshalAs(UnmanagedType.BStr)] string Mask, [In, MarshalAs(UnmanagedType.BStr)] string Literal, [Optional, In, MarshalAs(UnmanagedType.Struct)] object Prompt);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(105)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public extern virtual PropertyGridItem InsertChildItem([In] int Index, [In] PropertyItemType Type, [In, MarshalAs(UnmanagedType.BStr)] string Title, [In, MarshalAs(UnmanagedType.Struct)] object Value);

        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(106)]
        public extern virtual void Remove();
    
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(112)]
        public extern virtual void EnsureVisible();
    
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(114)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public extern virtual PropertyGridInplaceButton AddInplaceButton(int Id);
    }
}
