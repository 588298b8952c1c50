/*
 * Declares managed views of native COM interfaces: IPXC_OCMD with its indexed IPXC_OCG entries,
 * IPXC_OCOrderElement, IPXC_Page, a page-content callback and page render settings. Each interface
 * is ComImport and InterfaceIsIUnknown. The runtime wraps a native object and forwards every call
 * through its vtable, so there are no managed bodies and all state lives on the native side.
 * IPXC_Page is the hub. Its three draw methods take an optional IPXC_PageRenderParams, and its
 * GetContent returns the same IPXC_Content type that PlaceContent and IPXC_PageContentCallback
 * work with.
 */
using System.Runtime.CompilerServices;
using System;
using System.Runtime.InteropServices;
namespace PDFXEdit {
    /// <summary>
    /// Calls on an IUnknown-based interface bind by vtable slot in declaration order, not by DispId
    /// or name. Reordering or inserting members here would make each later call reach a different
    /// native method.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FNonExtensible), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("B198D983-F884-4B5B-A69D-F8E1C51307BE"), ComImport()]
    public interface IPXC_OCMD {
        [DispId(1610678272)]
        IPXC_Document Document {[MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]get; }
        [DispId(1610678273)]
        IPXS_PDFVariant PDFObject {[MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]get; }
        [ComAliasName("PDFXEdit.ULONG_T"), DispId(1610678274)]
        uint OCGsCount {[MethodImpl(MethodImplOptions.InternalCall)][return: ComAliasName("PDFXEdit.ULONG_T")]get; }
        /// <summary>
        /// IndexerName exposes this indexer to other languages and metadata as a property named
        /// OCG. C# callers still write ocmd[i], using the same uint (ULONG_T) type that OCGsCount
        /// returns.
        /// </summary>
        [IndexerName("OCG"), DispId(1610678275)]
        IPXC_OCG this[[In(), ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] {[MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]get; }
        /// <summary>
        /// Getter and setter each take one DispId, so after a read-write property the numbers skip
        /// by two. For example, VisibilityPolicy holds 1610678276 and 1610678277, and HasExpression
        /// is 1610678278.
        /// </summary>
        [DispId(1610678276)]
        PXC_OCMDVisibilityPolicy VisibilityPolicy {[MethodImpl(MethodImplOptions.InternalCall)]get; [MethodImpl(MethodImplOptions.InternalCall)][param: In()]set; }
        [DispId(1610678278)]
        bool HasExpression {[MethodImpl(MethodImplOptions.InternalCall)]get; }
        [DispId(1610678279)]
        IPXS_PDFVariant Expression {[MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]get; [MethodImpl(MethodImplOptions.InternalCall)][param: In()][param: MarshalAs(UnmanagedType.Interface)]set; }
    }
    [TypeLibType(TypeLibTypeFlags.FNonExtensible), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("2A939CA1-EEB9-4105-A686-A9DF34766D4D"), ComImport()]
    public interface IPXC_OCOrderElement {
        [DispId(1610678272)]
        PXC_OCOrderElementType Type {[MethodImpl(MethodImplOptions.InternalCall)]get; }
    }
    /// <summary>
    /// The same slot-order rule applies. The DispIds trace that order one per accessor or method:
    /// Document 272, PDFObject 273, Box 274 and 275, Rotation 276 and 277, continuing up to
    /// PageBatesNumber at 1610678314.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FNonExtensible), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("D6367D39-E45F-4F79-B8FE-686F5FB6B844"), ComImport()]
    public interface IPXC_Page {
        [DispId(1610678272)]
        IPXC_Document Document {[MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]get; }
        [DispId(1610678273)]
        IPXS_PDFVariant PDFObject {[MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]get; }
        /// <summary>
        /// C# can only declare a parameterized property as an indexer, so Box is written as a
        /// SpecialName get_/set_ method pair keyed by box type. These two take the slots between
        /// PDFObject (273) and Rotation (276).
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        PXC_Rect get_Box([In()] PXC_BoxType nType);
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName]
        void set_Box([In()] PXC_BoxType nType, [In()] ref PXC_Rect stBox);
        [DispId(1610678276)]
        int Rotation {[MethodImpl(MethodImplOptions.InternalCall)]get; [MethodImpl(MethodImplOptions.InternalCall)][param: In()]set; }
        [DispId(1610678278)]
        double UserUnit {[MethodImpl(MethodImplOptions.InternalCall)]get; [MethodImpl(MethodImplOptions.InternalCall)][param: In()]set; }
        [DispId(1610678280)]
        PXC_PageTabOrder TabOrder {[MethodImpl(MethodImplOptions.InternalCall)]get; [MethodImpl(MethodImplOptions.InternalCall)][param: In()]set; }
        [DispId(1610678282), ComAliasName("PDFXEdit.ULONG_T")]
        uint Number {[MethodImpl(MethodImplOptions.InternalCall)][return: ComAliasName("PDFXEdit.ULONG_T")]get; }
        [DispId(1610678283)]
        PXC_Matrix Matrix {[MethodImpl(MethodImplOptions.InternalCall)]get; }
        /// <summary>
        /// Width and height come back through two out parameters rather than a returned struct.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetDimension(out double nWidth, out double nHeight);
        /// <summary>
        /// LockUpdates and UnLockUpdates are declared as separate calls, and nothing in this
        /// declaration pairs them. Any matching between them is left to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void LockUpdates();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void UnLockUpdates();
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_Matrix GetMatrix([In()] PXC_BoxType nRelativeBox);
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Content GetContent([In()] PXC_ContentAccessMode nKMode);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void PlaceContent([In(), MarshalAs(UnmanagedType.Interface)] IPXC_Content pContent, [In(), ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        [MethodImpl(MethodImplOptions.InternalCall)][return: ComAliasName("PDFXEdit.ULONG_T")]
        uint GetAnnotsCount();
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Annotation GetAnnot([In(), ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Annotation InsertNewAnnot([In(), ComAliasName("PDFXEdit.ULONG_T")] uint nAnnotType, [In()] ref PXC_Rect stLocation, [In(), ComAliasName("PDFXEdit.ULONG_T")] uint nPos = 4294967295u);
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Annotation InsertNewAnnotFromDict([In(), MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pAnnotDict, [Optional(), In()] ref PXC_Rect stLocation, [In(), ComAliasName("PDFXEdit.ULONG_T")] uint nPos = 4294967295u);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveAnnots([In(), ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In(), ComAliasName("PDFXEdit.ULONG_T")] uint nCount);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddAnnotToGroup([In(), MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In(), MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pGroupAnnot, [In()] bool bAttachToRoot = true);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ExcludeAnnotFromGroup([In(), MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In()] bool bFixupGroupLinks = true);
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        IPXC_AnnotsList GetAnnotGroupMembers([In(), MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In()] bool bEntireGroup = true);
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        IPXC_AnnotsList GetAnnotReplies([In(), MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveAnnot([In(), MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In(), ComAliasName("PDFXEdit.ULONG_T")] uint nDestPage, [In()] int nInsertBefore = -1);
        /// <summary>
        /// pBuffer is a raw pointer, so marshaling does no size checking on it. The caller owns
        /// that memory and must keep it allocated for the whole call. The render parameters,
        /// content context and progress monitor all default to null, the same as in the two draw
        /// methods below.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawToMemory([In()] IntPtr pBuffer, [In()] int nStride, [In()] PXC_DrawFormat nBufferFormat, [In()] ref tagRECT pDestRect, [In()] ref PXC_Matrix pMatrix, [In(), MarshalAs(UnmanagedType.Interface)] IPXC_PageRenderParams pRParams = null, [In(), MarshalAs(UnmanagedType.Interface)] IPXC_OCContext pRContext = null, [In(), MarshalAs(UnmanagedType.Interface)] IProgressMon pProgressMon = null);
        /// <summary>
        /// hDC is passed as a uint under the HANDLE_T alias rather than as an IntPtr.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawToDevice([In(), ComAliasName("PDFXEdit.HANDLE_T")] uint hDC, [In()] ref tagRECT pDestRect, [In()] ref PXC_Matrix pMatrix, [In(), ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0, [In(), MarshalAs(UnmanagedType.Interface)] IPXC_PageRenderParams pRParams = null, [In(), MarshalAs(UnmanagedType.Interface)] IPXC_OCContext pRContext = null, [In(), MarshalAs(UnmanagedType.Interface)] IProgressMon pProgressMon = null);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawToIXCPage([In(), MarshalAs(UnmanagedType.Interface)] IIXC_Page pPage, [In()] ref tagRECT pDestRect, [In()] ref PXC_Matrix pMatrix, [In(), MarshalAs(UnmanagedType.Interface)] IPXC_PageRenderParams pRParams = null, [In(), MarshalAs(UnmanagedType.Interface)] IPXC_OCContext pRContext = null, [In(), MarshalAs(UnmanagedType.Interface)] IProgressMon pProgressMon = null);
        /// <summary>
        /// bNoCache defaults to false, so a plain call leaves the cache choice to the native side.
        /// RetireCachedText is a separate call in the next slot.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        IPXC_PageText GetText([In(), MarshalAs(UnmanagedType.Interface)] IPXC_GetPageTextOptions pOptions, [In()] bool bNoCache = false);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RetireCachedText();
        /// <summary>
        /// This second indexer is keyed by trigger type and is readable and writable. It holds
        /// DispIds 1610678305 and 1610678306, which is why Redact follows at 1610678307.
        /// </summary>
        [IndexerName("Actions"), DispId(1610678305)]
        IPXC_ActionsList this[[In()] PXC_TriggerType nTrigger] {[MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]get; [MethodImpl(MethodImplOptions.InternalCall)][param: In()][param: MarshalAs(UnmanagedType.Interface)]set; }
        /// <summary>
        /// Redact reports results through two parameters: an out undo object marked optional with a
        /// null default, and a ref error count also marked optional.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Redact([In(), MarshalAs(UnmanagedType.Interface)] IPXC_RedactInfo pInfo, [Optional(), DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface)] out IPXC_UndoRedoData pUndoData, [In(), Optional(), ComAliasName("PDFXEdit.ULONG_T")] ref uint nErrCount);
        /// <summary>
        /// Duration, HasTransition and Transition are declared together. Duration and Transition
        /// are read-write and so take two DispIds each, while HasTransition is read-only and takes
        /// one.
        /// </summary>
        [DispId(1610678308)]
        double Duration {[MethodImpl(MethodImplOptions.InternalCall)]get; [MethodImpl(MethodImplOptions.InternalCall)][param: In()]set; }
        [DispId(1610678310)]
        bool HasTransition {[MethodImpl(MethodImplOptions.InternalCall)]get; }
        [DispId(1610678311)]
        IPXC_Transition Transition {[MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]get; [MethodImpl(MethodImplOptions.InternalCall)][param: In()][param: MarshalAs(UnmanagedType.Interface)]set; }
        /// <summary>
        /// Label and PageBatesNumber are read-only strings marshaled as BStr. The wrapper converts
        /// each native string into a managed string on return.
        /// </summary>
        [DispId(1610678313)]
        string Label {[MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]get; }
        [DispId(1610678314)]
        string PageBatesNumber {[MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]get; }
        /// <summary>
        /// CopyAsXForm takes the destination document explicitly, so its result is tied to pDestDoc
        /// rather than to this page's Document. nFlags defaults to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        IPXC_XForm CopyAsXForm([In(), MarshalAs(UnmanagedType.Interface)] IPXC_Document pDestDoc, [In(), ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        IPXC_AnnotsList GetAnnotsList();
    }
    /// <summary>
    /// Given a page, GetPageContent returns an IPXC_Content, the same interface that
    /// IPXC_Page.GetContent returns and PlaceContent accepts.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FNonExtensible), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("184C9EB7-4681-4D3A-B0C3-76E162D09171"), ComImport()]
    public interface IPXC_PageContentCallback {
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Content GetPageContent([In(), MarshalAs(UnmanagedType.Interface)] IPXC_Page pPage);
    }
    /// <summary>
    /// Instances of this interface are what the pRParams argument of the IPXC_Page draw methods
    /// expects. PageViewBox uses the same PXC_BoxType that keys get_Box and GetMatrix.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FNonExtensible), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("73844F0A-7090-48CD-9C97-0F02F5D5CBD0"), ComImport()]
    public interface IPXC_PageRenderParams {
        [DispId(1610678272)]
        PXC_TextSmoothMode TextSmoothMode {[MethodImpl(MethodImplOptions.InternalCall)]get; [MethodImpl(MethodImplOptions.InternalCall)][param: In()]set; }
        /// <summary>
        /// RenderFlags is a raw uint bit value under the ULONG_T alias, not an enum, so its
        /// combinations are not checked on the managed side.
        /// </summary>
        [ComAliasName("PDFXEdit.ULONG_T"), DispId(1610678274)]
        uint RenderFlags {[MethodImpl(MethodImplOptions.InternalCall)][return: ComAliasName("PDFXEdit.ULONG_T")]get; [MethodImpl(MethodImplOptions.InternalCall)][param: In()][param: ComAliasName("PDFXEdit.ULONG_T")]set; }
        [DispId(1610678276)]
        string ColorProfileName {[MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.BStr)]get; [MethodImpl(MethodImplOptions.InternalCall)][param: In(), MarshalAs(UnmanagedType.BStr)]set; }
        [DispId(1610678278)]
        PXC_BoxType PageViewBox {[MethodImpl(MethodImplOptions.InternalCall)]get; [MethodImpl(MethodImplOptions.InternalCall)][param: In()]set; }
        /// <summary>
        /// nAlpha defaults to 255, so a call that passes only red, green and blue sends that alpha
        /// value. GetColor returns all four channels through out parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetColor([In()] PXC_RenderColor nColorID, [In()] int nRed, [In()] int nGreen, [In()] int nBlue, [In()] int nAlpha = 255);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetColor([In()] PXC_RenderColor nColorID, out int nRed, out int nGreen, out int nBlue, out int nAlpha);
        /// <summary>
        /// SetBgStep and GetBgStep carry the same X and Y pair, in by value and back through out
        /// parameters, with both as uint ULONG_T values.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetBgStep([In(), ComAliasName("PDFXEdit.ULONG_T")] uint nStepX, [In(), ComAliasName("PDFXEdit.ULONG_T")] uint nStepY);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetBgStep([ComAliasName("PDFXEdit.ULONG_T")] out uint nStepX, [ComAliasName("PDFXEdit.ULONG_T")] out uint nStepY);
        /// <summary>
        /// RasterFormat takes DispId 1610678284, right after GetBgStep at 1610678283. Its getter
        /// and setter are the last two slots of this interface.
        /// </summary>
        [DispId(1610678284)]
        int RasterFormat {[MethodImpl(MethodImplOptions.InternalCall)]get; [MethodImpl(MethodImplOptions.InternalCall)][param: In()]set; }
    }
}
