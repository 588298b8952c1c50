/*
 * Declares the managed view of a native combo-box control: an edit part, a drop-down list part,
 * and a list of items. The runtime binds the interface by the IID in its Guid attribute.
 * Early-bound calls go through the COM vtable in declaration order, and late-bound calls go
 * through IDispatch by DispId. Each item is addressed by an int index and carries text, a tooltip,
 * an image, a PARAM_T value, a style and a checked state. The Find and Sel methods return an index
 * that the item methods then take. No state is kept on the managed side; every member forwards to
 * the native object.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace PDFXEdit
{
    /// <summary>
    /// Instances come from casting a COM object's wrapper to this interface. The cast does a
    /// QueryInterface for this Guid and throws InvalidCastException if the native object lacks it.
    /// PreserveSig is not set, so a failing HRESULT from any member surfaces as an exception, and
    /// the native out value becomes the C# return value.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [Guid("27F3CABC-31C1-4B29-A782-B68D4F4EA61A")]
    public interface IUIX_Combo : IUIX_ObjImpl
    {
        /// <summary>
        /// The base members are declared again with new because COM interop builds this interface's
        /// vtable only from its own declarations. Removing or reordering them would shift every
        /// later slot and call the wrong native method.
        /// </summary>
        [DispId(1610743808)]
        new IUIX_Obj Obj
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743808)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// The sender and event are passed in only, as interface pointers. A null reference is sent
        /// as a null pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743809)]
        new void OnPreEvent(
            [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender,
            [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743810)]
        new void OnEvent(
            [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender,
            [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743811)]
        new void OnPostEvent(
            [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender,
            [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        /// <summary>
        /// The getter and setter share one DispId but use consecutive vtable slots, getter first,
        /// so the accessor order must stay as written.
        /// </summary>
        [DispId(1610809344)]
        IUIX_Obj NotifyTarget
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809344)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809344)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        [DispId(1610809346)]
        int TextLength
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809346)]
            get;
        }

        /// <summary>
        /// On set, the string is sent as a newly allocated BSTR. On get, the returned BSTR is
        /// copied into a managed string and then freed by the marshaler.
        /// </summary>
        [DispId(1610809347)]
        string Text
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809347)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809347)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1610809349)]
        string Tooltip
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809349)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809349)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1610809351)]
        IUIX_Font Font
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809351)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809351)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// The colour is passed as a raw int, with no conversion on the managed side.
        /// </summary>
        [DispId(1610809353)]
        int TextColor
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809353)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809353)]
            [param: In]
            set;
        }

        /// <summary>
        /// The edit and list parts come back as plain IUIX_Obj references and are read-only here.
        /// </summary>
        [DispId(1610809355)]
        IUIX_Obj Edit
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809355)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(1610809356)]
        IUIX_Obj List
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809356)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// The selection is read and written as an item index, the same index space that Count and
        /// the item methods use.
        /// </summary>
        [DispId(1610809357)]
        int SelItem
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809357)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809357)]
            [param: In]
            set;
        }

        /// <summary>
        /// The value is compared as a uint. PARAM_T exists only as alias metadata and does not
        /// change marshaling.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809359)]
        int FindItemByParam([In] [ComAliasName("PDFXEdit.PARAM_T")] uint nItemParam);

        /// <summary>
        /// The default nFlags of 0 is compiled into each calling site, so changing it here takes
        /// effect only when callers are recompiled.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809360)]
        int FindItemByText(
            [In] [MarshalAs(UnmanagedType.BStr)] string sText,
            [In] int nFlags = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809361)]
        int SelItemByParam([In] [ComAliasName("PDFXEdit.PARAM_T")] uint nItemParam);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809362)]
        int SelItemByText(
            [In] [MarshalAs(UnmanagedType.BStr)] string sText,
            [In] int nFlags = 0);

        [DispId(1610809363)]
        int Count
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809363)]
            get;
        }

        /// <summary>
        /// sTooltip defaults to an empty string and pImage may be omitted. Both defaults are baked
        /// into the caller at compile time. pImage is sent as an IUnknown pointer, so a managed
        /// object passed here reaches native code through a COM callable wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809364)]
        void InsertItem(
            [In] int nInsertBefore,
            [In] [MarshalAs(UnmanagedType.BStr)] string sText,
            [In][Optional][DefaultParameterValue("")][MarshalAs(UnmanagedType.BStr)] string sTooltip,
            [In] [Optional] [MarshalAs(UnmanagedType.IUnknown)] [IUnknownConstant] object pImage,
            [In] [ComAliasName("PDFXEdit.PARAM_T")] uint nItemParam = 0u,
            [In] int nItemStyle = 0);

        /// <summary>
        /// The -1 default is supplied at the call site when the argument is left out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809365)]
        void InsertSeparator([In] int nInsertBefore = -1);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809366)]
        void RemoveItem([In] int nItem);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809367)]
        void MoveItem([In] int nItem, [In] int nNewIndex);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809368)]
        void Clear();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809369)]
        void SetItemText(
            [In] int nItem,
            [In] [MarshalAs(UnmanagedType.BStr)] string sText);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809370)]
        void SetItemTooltip(
            [In] int nItem,
            [In] [MarshalAs(UnmanagedType.BStr)] string sTooltip);

        /// <summary>
        /// The image is typed as object and marshaled as IUnknown, so the compiler does not check
        /// what kind of image is passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809371)]
        void SetItemImage(
            [In] int nItem,
            [In] [MarshalAs(UnmanagedType.IUnknown)] object pImage);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809372)]
        void SetItemParam(
            [In] int nItem,
            [In] [ComAliasName("PDFXEdit.PARAM_T")] uint nParam);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809373)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetItemText([In] int nItem);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809374)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetItemTooltip([In] int nItem);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809375)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object GetItemImage([In] int nItem);

        /// <summary>
        /// The return value carries the same PARAM_T alias as FindItemByParam and SelItemByParam,
        /// so a value read here can be passed straight back to them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809376)]
        [return: ComAliasName("PDFXEdit.PARAM_T")]
        uint GetItemParam([In] int nItem);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809377)]
        int GetItemStyle([In] int nItem);

        /// <summary>
        /// nStyleMask defaults to 0 when omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809378)]
        void SetItemStyle(
            [In] int nItem,
            [In] int nStyle,
            [In] int nStyleMask = 0);

        /// <summary>
        /// The bool is marshaled as a COM VARIANT_BOOL, which is the default for bool in COM
        /// interfaces.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809379)]
        bool IsItemDisabled([In] int nItem);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809380)]
        bool IsItemSeparator([In] int nItem);

        /// <summary>
        /// Declared as a method pair instead of a property because tagSIZE travels by reference;
        /// both share one dispatch ID, so the getter must stay directly before the setter.
        /// Returns tagSIZE by value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809381)]
        tagSIZE get_ItemImageSize();

        /// <summary>
        /// The [In] ref form sends a pointer to the caller's struct, and no changes are marshaled
        /// back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809381)]
        void set_ItemImageSize([In] ref tagSIZE nImageSize);

        [DispId(1610809383)]
        string CueText
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809383)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809383)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Calling with no argument passes true.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809385)]
        void ShowDropdown([In] bool bShow = true);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809386)]
        bool IsItemChecked([In] int nItem);

        /// <summary>
        /// bState is marshaled as a VARIANT_BOOL, like the result of IsItemChecked.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610809387)]
        void CheckItem([In] int nItem, [In] bool bState);

        /// <summary>
        /// The separator is a BSTR string property. Its getter and setter share one DispId in
        /// adjacent vtable slots.
        /// </summary>
        [DispId(1610809388)]
        string CheckListSep
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809388)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610809388)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
    }
}
