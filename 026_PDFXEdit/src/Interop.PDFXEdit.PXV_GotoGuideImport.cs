/*
 * Declares three COM interfaces through which managed code works with the native editor: an event
 * object for a go-to action, a document selection that carries a guide, and an IUnknown-based
 * import converter. None of the members has a managed body. Each is marked InternalCall with
 * Runtime code type, so the runtime forwards every call to the COM object behind the reference.
 * The converter's methods share a PXV_Inst argument and an ICab parameter bag: CreateParams
 * returns the bag that ShowPrefsDlg and Convert accept. CheckFormat and CheckFormat2 take the same
 * kind of source object that Convert reads.
 */
namespace PDFXEdit
{
    using System;
    using System.ComponentModel;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;


    /// <summary>
    /// This is a dual interface, so the order of the members below fixes their vtable slots;
    /// inserting or reordering a member shifts every later slot and sends calls to the wrong native
    /// method. Handled and Result are the only members with setters, so they are the only way a
    /// handler writes back to the event object; every other member is read-only.
    /// </summary>
    [ComImport, Guid("BFC953AC-03BE-4DFB-9BC9-ED9A45EF3E28"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
    public interface IPXV_GotoActionEvent : IEvent
    {
        [DispId(1610743808)]
        int ID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743808)] get; }
        /// <summary>
        /// Handled is both readable and writable; reading it returns the state held by the native
        /// event object.
        /// </summary>
        [DispId(1610743809)]
        bool Handled { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743809)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743809)] [param: In] set; }
        /// <summary>
        /// PARAM_T travels as a 32-bit unsigned value; ComAliasName only records the type library
        /// alias and does not change how the value is marshalled.
        /// </summary>
        [ComAliasName("PDFXEdit.PARAM_T"), DispId(1610743811)]
        uint Param1 { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743811)] [return: ComAliasName("PDFXEdit.PARAM_T")] get; }
        [DispId(1610743812), ComAliasName("PDFXEdit.PARAM_T")]
        uint Param2 { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743812)] [return: ComAliasName("PDFXEdit.PARAM_T")] get; }
        /// <summary>
        /// ExData hands back an ICab interface pointer, wrapped by the runtime, instead of a scalar
        /// like Param1 and Param2.
        /// </summary>
        [DispId(1610743813)]
        ICab ExData { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743813)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Result uses the same PARAM_T alias as Param1 and Param2, so it also stays within the
        /// 32-bit unsigned range.
        /// </summary>
        [DispId(1610743814), ComAliasName("PDFXEdit.PARAM_T")]
        uint Result { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743814)] [return: ComAliasName("PDFXEdit.PARAM_T")] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743814)] [param: In, ComAliasName("PDFXEdit.PARAM_T")] set; }
        [DispId(1610809344)]
        IPXC_Action Action { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809344)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// URI comes back as a BSTR, which the marshaller converts to a managed string and frees,
        /// so the caller has no native memory to release; Extra and Header are returned the same
        /// way.
        /// </summary>
        [DispId(1610809345)]
        string URI { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809345)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(1610809346)]
        string Extra { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809346)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// NewWindow is a plain int rather than a bool, so callers should not assume it is limited
        /// to 0 and 1.
        /// </summary>
        [DispId(1610809347)]
        int NewWindow { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809347)] get; }
        /// <summary>
        /// PostData is exposed as an IAFS_File interface rather than a string or byte array.
        /// </summary>
        [DispId(1610809348)]
        IAFS_File PostData { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809348)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1610809349)]
        string Header { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809349)] [return: MarshalAs(UnmanagedType.BStr)] get; }
    }

    /// <summary>
    /// This is also a dual interface: the members declared before PageIndex occupy the leading
    /// vtable slots and must stay in this order, with the three guide-specific properties after
    /// them.
    /// </summary>
    [ComImport, Guid("03BC249B-B8BF-49DA-861E-654CEA4B5D2B"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual)]
    public interface IPXV_GuideSelection : IPXV_DocSelection
    {
        [DispId(1610743808)]
        int ID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743808)] get; }
        [DispId(1610743809)]
        int ClusterID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743809)] get; }
        [DispId(1610743810), ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743810)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [DispId(1610743811)]
        bool IsEmpty { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743811)] get; }
        [DispId(1610743812)]
        bool IsVisible { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743812)] get; }
        /// <summary>
        /// Clear takes no arguments and returns nothing, so a caller reads IsEmpty afterwards to
        /// check the result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743813)]
        void Clear();
        [DispId(1610743814)]
        bool CanCopy { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743814)] get; }
        [DispId(1610743815)]
        bool CanPaste { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743815)] get; }
        [DispId(1610743816)]
        bool CanCut { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743816)] get; }
        [DispId(1610743817)]
        bool CanDelete { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743817)] get; }
        /// <summary>
        /// Copy, Paste, Cut and Delete each have a matching Can property above that the caller can
        /// read before making the call.
        /// </summary>
        [DispId(1610743818), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Copy();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743819)]
        void Paste();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743820)]
        void Cut();
        [DispId(1610743821), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Delete();
        [DispId(1610743822), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Show([In] bool bShow, [In, Optional, DefaultParameterValue(false)] bool bAnimated);
        [DispId(1610743823), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void EnsureVisible([In, Optional, DefaultParameterValue(false)] bool bAllowSmoothScroll);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743824)]
        void Highlight();
        [DispId(1610743825), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void StopHighlighting();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743826)]
        void Redraw();
        [DispId(1610743827), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnActivate();
        [DispId(1610743828), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnDeactivate();
        /// <summary>
        /// OnAdd and OnRemove each receive the document involved as an IPXV_Document interface
        /// pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610743829)]
        void OnAdd([MarshalAs(UnmanagedType.Interface)] IPXV_Document pNewOwner);
        [DispId(1610743830), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnRemove([MarshalAs(UnmanagedType.Interface)] IPXV_Document pOldOwner);
        /// <summary>
        /// PageIndex is an unsigned 32-bit value, so it can never be negative; together with the
        /// double Pos and the Vert flag, it makes up the three read-only guide-specific properties.
        /// </summary>
        [DispId(1610809344), ComAliasName("PDFXEdit.ULONG_T")]
        uint PageIndex { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809344)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [DispId(1610809345)]
        double Pos { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809345)] get; }
        [DispId(1610809346)]
        bool Vert { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1610809346)] get; }
    }

    /// <summary>
    /// Unlike the two interfaces above, this one is IUnknown-only. Calls bind purely by vtable
    /// position and the DispIds are not used to dispatch them, so member order alone decides which
    /// native method runs.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FNonExtensible), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("752AF886-51BB-45B7-9A8F-2B3D71431E90")]
    public interface IPXV_ImportConverter : IPXV_FormatConverter
    {
        [DispId(1610678272), ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [DispId(1610678273)]
        string ID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(1610678274)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(1610678275)]
        string FilterName { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(1610678276)]
        string Extensions { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(1610678277)]
        string Description { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(1610678278)]
        string MIME { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Icon returns an IUIX_Icon interface; the string properties above come back as BSTRs
        /// converted to managed strings.
        /// </summary>
        [DispId(1610678279)]
        IUIX_Icon Icon { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// CreateParams returns a new ICab for the given instance, which can then be passed to
        /// ShowPrefsDlg and Convert.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ICab CreateParams([In, MarshalAs(UnmanagedType.Interface)] PXV_Inst pInst);
        /// <summary>
        /// When omitted, hWndParent is filled with 0 by C#. pSrc is optional too, and
        /// IUnknownConstant makes an omitted pSrc go out as a null IUnknown instead of a missing
        /// VARIANT. nFlags defaults to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ShowPrefsDlg([In, MarshalAs(UnmanagedType.Interface)] PXV_Inst pInst, [In, MarshalAs(UnmanagedType.Interface)] ICab pParams, [In, ComAliasName("PDFXEdit.HANDLE_T"), Optional] uint hWndParent, [In, Optional, MarshalAs(UnmanagedType.IUnknown), IUnknownConstant] object pSrc, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        /// <summary>
        /// CheckFormat returns a PXV_FmtCheckResult value instead of throwing for an unsuitable
        /// source, and nFlags defaults to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        PXV_FmtCheckResult CheckFormat([In, MarshalAs(UnmanagedType.Interface)] PXV_Inst pInst, [In, MarshalAs(UnmanagedType.IUnknown)] object pSrc, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        /// <summary>
        /// Unlike CheckFormat, nFlags has no default here. The call also returns two out values:
        /// pFmtDetails as an ICab and pCheckRes as a raw IUnknown, both received as
        /// runtime-callable wrappers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        PXV_FmtCheckResult CheckFormat2([In, MarshalAs(UnmanagedType.Interface)] PXV_Inst pInst, [In, MarshalAs(UnmanagedType.IUnknown)] object pSrc, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags, [MarshalAs(UnmanagedType.Interface)] out ICab pFmtDetails, [MarshalAs(UnmanagedType.IUnknown)] out object pCheckRes);
        /// <summary>
        /// Only pInst and pSrc are required. If omitted, nFlags and hWndParent go out as 0, pParams
        /// and pProgress as null, and pCtx as a null IUnknown. The converted result comes back as
        /// an IPXC_Document.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Document Convert([In, MarshalAs(UnmanagedType.Interface)] PXV_Inst pInst, [In, MarshalAs(UnmanagedType.IUnknown)] object pSrc, [In, Optional, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags, [In, Optional, MarshalAs(UnmanagedType.Interface), DefaultParameterValue(null)] ICab pParams, [In, Optional, MarshalAs(UnmanagedType.Interface), DefaultParameterValue(null)] IProgressMon pProgress, [In, Optional, ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent, [In, Optional, MarshalAs(UnmanagedType.IUnknown), IUnknownConstant] object pCtx);
    }
}
