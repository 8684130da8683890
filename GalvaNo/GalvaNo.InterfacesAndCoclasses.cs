/*
 * Declares COM interop types for a property grid control and an image manager, all reached only
 * through COM, with no managed bodies. The interfaces are dispatch-only, so every call becomes an
 * IDispatch Invoke keyed by its DispId. The coclasses bind a class GUID to these interfaces so
 * that `new` creates the COM object. Items, verb lists and icon sets are returned by the grid's
 * and manager's methods and then driven through their own interfaces, so the GUIDs and DispIds
 * here must match what the registered server exposes.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Reflection;
using System.Collections;

namespace GalvaNo
{
   /// <summary>
   /// Dispatch interface for a grid item. Calls resolve by DispId at run time, so member order is
   /// irrelevant but each DispId and the interface GUID must match the server. DefaultMember marks
   /// Value as the default member for late-bound callers.
   /// </summary>
   [Guid("C0F773A5-62A8-4D96-B165-EE284F8AB188"), DefaultMember("Value")]
   [ComImport]
   [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
   [TypeLibType(TypeLibTypeFlags.FDispatchable)]
   public interface IPropertyGridItemFont
   {
      /// <summary>
      /// Value is marshaled as a VARIANT and is optional, so it can be omitted and the server
      /// receives the missing-argument marker instead of a value.
      /// </summary>
      [return: MarshalAs(UnmanagedType.Interface)]
      [method: DispId(100)]
      PropertyGridItem AddChildItem([In] PropertyItemType Type, [In, MarshalAs(UnmanagedType.BStr)] string Title, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Value);
      /// <summary>
      /// Handler goes over as an IDispatch pointer, and Property is passed as a BSTR alongside it.
      /// </summary>
      [return: MarshalAs(UnmanagedType.Interface)]
      [method: DispId(102)]
      PropertyGridItem AddChildItemBinded([In] PropertyItemType Type, [In, MarshalAs(UnmanagedType.IDispatch)] object Handler, [In, MarshalAs(UnmanagedType.BStr)] string Property);
      /// <summary>
      /// Mask and Literal are required BSTRs. Prompt is an optional VARIANT, so it can be left out
      /// like Value in AddChildItem.
      /// </summary>
      [method: DispId(103)]
      void SetMask([In, MarshalAs(UnmanagedType.BStr)] string Mask, [In, MarshalAs(UnmanagedType.BStr)] string Literal, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Prompt);
      /// <summary>
      /// Unlike AddChildItem, Value is not optional here, so a value must always be supplied
      /// together with the position Index.
      /// </summary>
      [return: MarshalAs(UnmanagedType.Interface)]
      [method: DispId(105)]
      PropertyGridItem InsertChildItem([In] int Index, [In] PropertyItemType Type, [In, MarshalAs(UnmanagedType.BStr)] string Title, [In, MarshalAs(UnmanagedType.Struct)] object Value);
      /// <summary>
      /// Takes no arguments and acts on the item this interface points to.
      /// </summary>
      [method: DispId(106)]
      void Remove();
      [method: DispId(112)]
      void EnsureVisible();
      /// <summary>
      /// Returns the in-place button the server creates for Id, as an interface pointer.
      /// </summary>
      [return: MarshalAs(UnmanagedType.Interface)]
      [method: DispId(114)]
      PropertyGridInplaceButton AddInplaceButton(int Id);
   }
   /// <summary>
   /// Has the same members and DispIds as IPropertyGridItemFont and differs only in its GUID, so
   /// each must be requested by its own IID.
   /// </summary>
   [Guid("123773A5-62A8-4D96-B165-EE284F8AB188"), DefaultMember("Value")]
   [ComImport]
   [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
   [TypeLibType(TypeLibTypeFlags.FDispatchable)]
   public interface IPropertyGridItemPicture
   {
      /// <summary>
      /// The DispIds in this interface match those of the font interface one for one, so a change
      /// to one set does not carry over to the other.
      /// </summary>
      [return: MarshalAs(UnmanagedType.Interface)]
      [method: DispId(100)]
      PropertyGridItem AddChildItem([In] PropertyItemType Type, [In, MarshalAs(UnmanagedType.BStr)] string Title, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Value);
      [return: MarshalAs(UnmanagedType.Interface)]
      [method: DispId(102)]
      PropertyGridItem AddChildItemBinded([In] PropertyItemType Type, [In, MarshalAs(UnmanagedType.IDispatch)] object Handler, [In, MarshalAs(UnmanagedType.BStr)] string Property);
      [method: DispId(103)]
      void SetMask([In, MarshalAs(UnmanagedType.BStr)] string Mask, [In, MarshalAs(UnmanagedType.BStr)] string Literal, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Prompt);
      [return: MarshalAs(UnmanagedType.Interface)]
      [method: DispId(105)]
      PropertyGridItem InsertChildItem([In] int Index, [In] PropertyItemType Type, [In, MarshalAs(UnmanagedType.BStr)] string Title, [In, MarshalAs(UnmanagedType.Struct)] object Value);
      [method: DispId(106)]
      void Remove();
      [method: DispId(112)]
      void EnsureVisible();
      [return: MarshalAs(UnmanagedType.Interface)]
      [method: DispId(114)]
      PropertyGridInplaceButton AddInplaceButton(int Id);
   }
   /// <summary>
   /// A collection interface. Implementing IEnumerable lets C# code run foreach over it through the
   /// GetEnumerator member below.
   /// </summary>
   [Guid("ABA49F02-30A2-44EC-80AB-2ED11DD3D998")]
   [ComImport]
   [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
   [TypeLibType(TypeLibTypeFlags.FDispatchable)]
   public interface IPropertyGridItems : IEnumerable
   {
      /// <summary>
      /// The position is passed as a plain int, and how out-of-range values are handled is decided
      /// by the server.
      /// </summary>
      [method: DispId(2)]
      void Remove([In] int Index);
      [method: DispId(3)]
      void Clear();
      /// <summary>
      /// DispId -4 is the standard new-enum member. The custom marshaler wraps the returned
      /// IEnumVARIANT as a managed IEnumerator. FRestricted hides the member from type-library
      /// browsers, and `new` replaces IEnumerable.GetEnumerator so foreach reaches this dispatch
      /// member.
      /// </summary>
      [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
      [method: DispId(-4)]
      [method: TypeLibFunc(TypeLibFuncFlags.FRestricted)]
      new IEnumerator GetEnumerator();
   }
   /// <summary>
   /// A verb collection that also enumerates through a DispId -4 member, in the same way as
   /// IPropertyGridItems.
   /// </summary>
   [Guid("13349F02-30A2-44EC-80AB-2ED11DD3D998")]
   [ComImport]
   [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
   [TypeLibType(TypeLibTypeFlags.FDispatchable)]
   public interface IPropertyGridVerbs : IEnumerable
   {
      [method: DispId(3)]
      void Clear();
      /// <summary>
      /// Each verb is a BSTR title paired with an int Id supplied by the caller.
      /// </summary>
      [method: DispId(5)]
      void Add([In, MarshalAs(UnmanagedType.BStr)] string Title, [In] int Id);
      /// <summary>
      /// Uses the same enumerator wrapping as IPropertyGridItems, so foreach over the verbs yields
      /// their VARIANT contents as objects.
      /// </summary>
      [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
      [method: DispId(-4)]
      [method: TypeLibFunc(TypeLibFuncFlags.FRestricted)]
      new IEnumerator GetEnumerator();
   }
   /// <summary>
   /// A read-only view of one icon. Each getter carries the same DispId as its property so that
   /// Invoke finds it.
   /// </summary>
   [Guid("1CDB9842-AE6D-46A8-BC77-CEE7D5CE9ED7")]
   [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
   [ComImport]
   [TypeLibType(TypeLibTypeFlags.FDispatchable)]
   public interface ImageManagerIcon
   {
      /// <summary>
      /// All six properties have only getters, so an icon's size, scaling and alpha flags cannot be
      /// changed through this interface.
      /// </summary>
      [DispId(1)]
      int Id { [DispId(1)] get; }
      [DispId(2)]
      int Width { [DispId(2)] get; }
      [DispId(3)]
      int Height { [DispId(3)] get; }
      [DispId(4)]
      bool Scaled { [DispId(4)] get; }
      [DispId(5)]
      bool Alpha { [DispId(5)] get; }
      /// <summary>
      /// OLE_HANDLE is a 32-bit value, so the handle travels as int.
      /// </summary>
      [ComAliasName("stdole.OLE_HANDLE")]
      [DispId(6)]
      int Handle { [DispId(6)] [return: ComAliasName("stdole.OLE_HANDLE")] get; }
      /// <summary>
      /// hDC is the target device-context handle, also carried as a 32-bit OLE_HANDLE. The icon is
      /// drawn into the rectangle at x, y with size cx by cy, in the given image state.
      /// </summary>
      [method: DispId(7)]
      void Draw([ComAliasName("stdole.OLE_HANDLE")] int hDC, int x, int y, int cx, int cy, XTPImageState state);
      /// <summary>
      /// Returns an IDispatch object for the requested state, typed here only as object.
      /// </summary>
      [return: MarshalAs(UnmanagedType.IDispatch)]
      [method: DispId(8)]
      object CreatePicture(XTPImageState state);
   }
   /// <summary>
   /// A COM class for an icon set. The extern InternalCall bodies make the runtime forward each
   /// call to the COM object, and ClassInterface None keeps the runtime from generating a class
   /// interface.
   /// </summary>
   [Guid("1232C4DB-8C00-4F05-AF87-9F05BCB55475")]
   [ClassInterface(ClassInterfaceType.None)]
   [ComImport]
   public class ImageManagerIconsClass : IImageManagerIcons, ImageManagerIcons
   {
      /// <summary>
      /// Handle and Command are plain ints, and imageState selects which state slot the icon fills.
      /// </summary>
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      [DispId(2)]
      public virtual extern void AddIcon(int Handle, int Command, XTPImageState imageState);
      [DispId(3)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      public virtual extern void LoadIcon([MarshalAs(UnmanagedType.BStr)] string Path, int Command, XTPImageState imageState);
      /// <summary>
      /// Commands is passed as a VARIANT, so its shape, whether a single value or an array, is
      /// interpreted by the server. Alpha is passed through as a bool.
      /// </summary>
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      [DispId(8)]
      public virtual extern void AddBitmap(int Handle, [In, MarshalAs(UnmanagedType.Struct)] object Commands, XTPImageState imageState, bool Alpha);
      [DispId(4)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      public virtual extern void LoadBitmap([MarshalAs(UnmanagedType.BStr)] string Path, [In, MarshalAs(UnmanagedType.Struct)] object Commands, XTPImageState imageState);
      [DispId(5)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      public virtual extern void RemoveAll();
      [DispId(7)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      public virtual extern void AddIcons([MarshalAs(UnmanagedType.Interface)] ImageManagerIcons Icons);
      [DispId(10)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      public virtual extern void RemoveIcon(int Command);
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      [DispId(12)]
      public virtual extern void RefreshAll();
      /// <summary>
      /// Looks an icon up by Command and Width and returns it through the ImageManagerIcon
      /// interface.
      /// </summary>
      [return: MarshalAs(UnmanagedType.Interface)]
      [DispId(13)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      public virtual extern ImageManagerIcon GetImage(int Command, int Width);
   }
   /// <summary>
   /// A licensed ActiveX control class. Creating it may need a license, and ComSourceInterfaces
   /// names the event interface, whose list ends with a double null. The _DPropertyGridEvents_Event
   /// interface is how managed handlers attach to that event source.
   /// </summary>
   [Guid("8285783C-3B9B-489D-B842-A7DC8CA46FEF"), ClassInterface(ClassInterfaceType.None), ComImport]
   [ComSourceInterfaces("GalvaNo._DPropertyGridEvents\0\0")]
   [TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
   public class PropertyGridClass : _DPropertyGrid, PropertyGrid, _DPropertyGridEvents_Event
   {
      /// <summary>
      /// DispId -552 is the standard OLE about-box member.
      /// </summary>
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      [DispId(-552)]
      public virtual extern void AboutBox();
      /// <summary>
      /// Creates a top-level category from a BSTR title and returns it as a PropertyGridItem.
      /// </summary>
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      [DispId(100)]
      [return: MarshalAs(UnmanagedType.Interface)]
      public virtual extern PropertyGridItem AddCategory([In, MarshalAs(UnmanagedType.BStr)] string Title);
      /// <summary>
      /// The key is passed as a VARIANT, so any VARIANT-compatible value can be passed. What it
      /// matches against is decided by the server.
      /// </summary>
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      [DispId(101)]
      [return: MarshalAs(UnmanagedType.Interface)]
      public virtual extern PropertyGridItem FindItem([In, MarshalAs(UnmanagedType.Struct)] object CaptionOrId);
      [DispId(103)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      [return: MarshalAs(UnmanagedType.Interface)]
      public virtual extern PropertyGridItem InsertCategory([In] int Index, [In, MarshalAs(UnmanagedType.BStr)] string Title);
      /// <summary>
      /// Returns a context object. EndUpdate takes the same type back, so the two calls form a pair
      /// around a batch of changes.
      /// </summary>
      [return: MarshalAs(UnmanagedType.Interface)]
      [DispId(105)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      public virtual extern PropertyGridUpdateContext BeginUpdate();
      /// <summary>
      /// Receives a context of the kind BeginUpdate returned, passed back as an interface pointer.
      /// </summary>
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      [DispId(106)]
      public virtual extern void EndUpdate([MarshalAs(UnmanagedType.Interface)] PropertyGridUpdateContext Context);
   }
   /// <summary>
   /// A COM class for a Boolean grid item. Its members mirror the item interfaces above, with the
   /// same DispIds and marshaling.
   /// </summary>
   [DefaultMember("Value")]
   [Guid("1230F9B8-B638-4D37-815C-C132889B8982")]
   [ClassInterface(ClassInterfaceType.None), ComImport]
   public class PropertyGridItemBoolClass : IPropertyGridItemBool, PropertyGridItemBool
   {
      /// <summary>
      /// As on the interfaces, an omitted Value reaches the server as a missing VARIANT argument.
      /// </summary>
      [DispId(100)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      [return: MarshalAs(UnmanagedType.Interface)]
      public virtual extern PropertyGridItem AddChildItem([In] PropertyItemType Type, [In, MarshalAs(UnmanagedType.BStr)] string Title, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Value);
      [return: MarshalAs(UnmanagedType.Interface)]
      [DispId(102)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      public virtual extern PropertyGridItem AddChildItemBinded([In] PropertyItemType Type, [In, MarshalAs(UnmanagedType.IDispatch)] object Handler, [In, MarshalAs(UnmanagedType.BStr)] string Property);
      /// <summary>
      /// Prompt is the one optional argument, marshaled the same way as Value in AddChildItem.
      /// </summary>
      [DispId(103)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      public virtual extern void SetMask([In, MarshalAs(UnmanagedType.BStr)] string Mask, [In, MarshalAs(UnmanagedType.BStr)] string Literal, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Prompt);
      [return: MarshalAs(UnmanagedType.Interface)]
      [DispId(105)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      public virtual extern PropertyGridItem InsertChildItem([In] int Index, [In] PropertyItemType Type, [In, MarshalAs(UnmanagedType.BStr)] string Title, [In, MarshalAs(UnmanagedType.Struct)] object Value);
      [DispId(106)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      public virtual extern void Remove();
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      [DispId(112)]
      public virtual extern void EnsureVisible();
      /// <summary>
      /// Returns a PropertyGridInplaceButton interface for the given Id, matching DispId 114 on the
      /// item interfaces.
      /// </summary>
      [return: MarshalAs(UnmanagedType.Interface)]
      [DispId(114)]
      [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
      public virtual extern PropertyGridInplaceButton AddInplaceButton(int Id);
   }
}
