/*
 * Declares the COM interface for an unmanaged annotation handler. Through it, managed code creates
 * annotation dictionaries and data objects for a destination document and moves data between
 * annotations and IPXC_AnnotData objects. It also serializes, restores, copies and undoes
 * annotations, and obtains appearances, features and key points. Members have no managed body: the
 * runtime forwards each call through the native vtable. Because the interface is IUnknown-only,
 * the member order here must match the native slot order, or calls reach the wrong native
 * function.
 */
namespace PDFXEdit
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid makes a cast to the interface perform QueryInterface for that IID,
    /// so the cast fails when the native object does not support it.
    /// </summary>
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("C0E080E4-3454-4CD5-8B1A-D4A7905E5195")]
    [TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    public interface IPXC_AnnotHandler
    {
        /// <summary>
        /// The ComAliasName records that the native type is the type library's ULONG_T, which
        /// crosses as a 32-bit unsigned integer.
        /// </summary>
        [ComAliasName("PDFXEdit.ULONG_T")]
        [DispId(0x60010000)]
        uint Capabilities
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        /// <summary>
        /// PreserveSig is not set, so a failing native HRESULT is thrown as an exception and the
        /// declared return value is the native out-parameter. The same holds for every method
        /// below.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_PDFVariant CreateNewAnnotDict([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAnnotType, [In][MarshalAs(UnmanagedType.Interface)] IPXC_Document pDestDoc);

        /// <summary>
        /// Takes the same type id and destination document as CreateNewAnnotDict, but returns a
        /// data object rather than a raw PDF variant.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_AnnotData CreateNewAnnotData([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAnnotType, [In][MarshalAs(UnmanagedType.Interface)] IPXC_Document pDestDoc);

        /// <summary>
        /// LoadAnnotData and SaveAnnotData take the same pair of input-only interfaces and return
        /// nothing, so their effect can only show up in the passed objects.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void LoadAnnotData([In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In][MarshalAs(UnmanagedType.Interface)] IPXC_AnnotData pAnnotData);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SaveAnnotData([In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In][MarshalAs(UnmanagedType.Interface)] IPXC_AnnotData pAnnotData);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_AnnotData GetAnnotData([In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot);

        /// <summary>
        /// The storage document and variant here are the same types that RestoreAnnot takes, so a
        /// serialized result can be handed back with a destination document.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_PDFVariant SerializeAnnot([In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pSrcAnnot, [In][MarshalAs(UnmanagedType.Interface)] IPXS_Document pStorage);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_PDFVariant RestoreAnnot([In][MarshalAs(UnmanagedType.Interface)] IPXS_Document pStorage, [In][MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar, [In][MarshalAs(UnmanagedType.Interface)] IPXC_Document pDestDoc);

        /// <summary>
        /// Both trailing parameters are optional, so a caller that omits them passes null to the
        /// native side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_PDFVariant CopyAnnot([In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In][MarshalAs(UnmanagedType.Interface)] IPXC_Document pDestDoc = null, [In][MarshalAs(UnmanagedType.Interface)] IPXC_RemapCallback pRemap = null);

        /// <summary>
        /// The returned variant has the type that UndoAnnot expects as its first argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_PDFVariant CreateAnnotUndoInfo([In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pSrcAnnot);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void UndoAnnot([In][MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pUndoInfo, [In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pDestAnnot);

        /// <summary>
        /// The result crosses as a bare IUnknown; callers must cast it to a concrete interface,
        /// which triggers a QueryInterface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object GetAppearance([In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In][MarshalAs(UnmanagedType.Interface)] IPXC_OCContext pContext);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool HasAppearanceForAppType([In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In] PXC_AnnotAppType nAppType, [In][MarshalAs(UnmanagedType.Interface)] IPXC_OCContext pContext);

        /// <summary>
        /// The rectangle is In/Out, so the native method can overwrite the caller's PXC_Rect.
        /// nFlags is sent as 0 when omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object GetPrintAppearance([In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In][MarshalAs(UnmanagedType.Interface)] IPXC_OCContext pContext, [In][Out] ref PXC_Rect pAppRect, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0u);

        /// <summary>
        /// The struct is passed by reference but marked In only, so it is treated as input.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void ScaleAnnot([In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In] ref PXC_Rect pNewAnnotRect);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void TransformAnnot([In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In] ref PXC_Matrix pMatrix);

        /// <summary>
        /// In COM interop bAbsolute crosses as a VARIANT_BOOL by default.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void RotateAnnot([In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In] float nAngle, [In] bool bAbsolute, [In] ref PXC_Point pRotationPoint);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool HasAnnotFeature([In] PXC_AnnotFeature nAnnotFeature, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nAnnotType, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nIntentAtom = 0u);

        /// <summary>
        /// Writes into the caller's IBitSet instead of returning a value. nIntentAtom defaults to
        /// 0, as in HasAnnotFeature.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void FillAnnotFeatures([In][MarshalAs(UnmanagedType.Interface)] IBitSet pBitSet, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nAnnotType, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nIntentAtom = 0u);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        PXC_Point GetAnnotRotatePoint([In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot);

        /// <summary>
        /// Returns the point and reports visibility separately through the out flag, which is
        /// always assigned on return.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        PXC_Point GetAnnotTipPoint([In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, out bool pTipVisible);

        /// <summary>
        /// The optional-content context defaults to null when omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        double GetAnnotOrder([In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In][MarshalAs(UnmanagedType.Interface)] IPXC_OCContext pOCCtx = null);
    }
}
