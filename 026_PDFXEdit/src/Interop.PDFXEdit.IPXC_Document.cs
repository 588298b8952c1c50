/*
 * Gives .NET code a typed view of a native PDF document object exposed through COM, so each member
 * here is only a declaration and the runtime forwards every call to the native object. Callers
 * reach sub-objects such as pages, bookmarks, forms and metadata through interface-typed
 * properties and factory methods. Resources travel in three forms: interface objects,
 * IPXS_PDFVariant values, and uint handles that the ...ByHandle lookups accept. Strings cross as
 * BSTR or as null-terminated UTF-16 pointers depending on the member, raw buffers cross as a ref
 * to their first element plus a length, and structs cross by reference. Early-bound calls go
 * through the native vtable in declaration order, so members must not be reordered, inserted or
 * removed unless the native interface changes the same way.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid is the interface ID the runtime asks the native object for when a COM object is
    /// cast to this type. If the object does not support it, the cast throws InvalidCastException.
    /// The TypeLibType flags mark the interface as dual, nonextensible and dispatchable. With no
    /// InterfaceType attribute the runtime treats it as dual, so each DispId also serves late-bound
    /// IDispatch callers.
    /// </summary>
    [Guid("BE5B563D-C098-4971-9EFD-4E8F95D34D02"), TypeLibType((short) 0x10c0), ComImport]
    public interface IPXC_Document
    {
        /// <summary>
        /// ComAliasName only records the type-library alias. The marshaler still moves a plain
        /// 32-bit unsigned integer, so this and every other ULONG_T member is an ordinary uint on
        /// the managed side.
        /// </summary>
        [ComAliasName("PDFXEdit.ULONG_T"), DispId(0x60020000)]
        uint ID { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        /// <summary>
        /// Returns an object from the IPXS family of interfaces. That is the same family as the
        /// IPXS_PDFVariant arguments taken by many lookup methods below and the
        /// IPXS_EncodeFiltersArray values used for stream encoders.
        /// </summary>
        [DispId(0x60020001)]
        IPXS_Document CosDocument { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Getter only. Each read is a COM call, and the returned interface pointer is wrapped in a
        /// runtime callable wrapper.
        /// </summary>
        [DispId(0x60020002)]
        IPXC_Pages Pages { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60020003)]
        IPXC_Bookmark BookmarkRoot { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// A named indexer: C# callers write doc[streamType] to read or replace the encoder array,
        /// while IndexerName makes the property appear as DefaultCompression to COM and to other
        /// languages. The getter and setter share one DispId, as a COM get/put pair does, and the
        /// key crosses as a BSTR. The types match GetEncodersForStreamType and
        /// SetEncodersForStreamType below, which take the key as a wide-string pointer instead.
        /// </summary>
        [IndexerName("DefaultCompression"), DispId(0x60020004)]
        IPXS_EncodeFiltersArray this[[In, MarshalAs(UnmanagedType.BStr)] string sPtreamType] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020004)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020004)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        [DispId(0x60020006)]
        IPXC_DocumentProps Props { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020006)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60020007)]
        IPXC_DocumentInfo Info { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020007)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// The optional argument is filled in at the call site, so callers that omit it send false.
        /// Bool parameters on COM interfaces marshal as VARIANT_BOOL by default, so true arrives on
        /// the native side as -1.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020008)]
        IPXC_XMPMetadata GetXMPMetadata([In] bool bCreateIfEmpty = false);
        /// <summary>
        /// The bool result also comes back as a VARIANT_BOOL, which the marshaler converts so that
        /// any nonzero value reads as true.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020009)]
        bool IsMetaOperationGranded([In] PXC_DocumentMetaOper nOper);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000a)]
        IPXC_ActionsList CreateActionsList();

        [DispId(0x6002000b)]
        IPXC_Articles Articles { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000b)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// pRelName is optional and defaults to null, so a one-argument call passes a null
        /// interface pointer for it.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000c)]
        IPXC_FileSpec CreateFileSpec([In, MarshalAs(UnmanagedType.Interface)] IAFS_Name pName, [In, MarshalAs(UnmanagedType.Interface)] IAFS_Name pRelName = null);
        /// <summary>
        /// Both names cross as null-terminated UTF-16 pointers that the marshaler allocates for the
        /// call and frees afterwards. A null string is passed as a null pointer.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000d)]
        IPXC_FileSpec CreateFileSpec2([In, MarshalAs(UnmanagedType.LPWStr)] string pDIFileName, [In, MarshalAs(UnmanagedType.LPWStr)] string pFSName);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000e)]
        IPXC_FileSpec GetFileSpecFromVariant([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        /// <summary>
        /// GetCollection, CreateCollection and DeleteCollection all deal with the same
        /// IPXC_Collection type. The first two return it, while DeleteCollection takes no argument,
        /// so it is called on the document rather than on a collection object the caller holds.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000f)]
        IPXC_Collection GetCollection();
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020010)]
        IPXC_Collection CreateCollection();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020011)]
        void DeleteCollection();
        /// <summary>
        /// This and GetNameTreeA below give two ways to ask for the same IPXC_NameTree type: by a
        /// wide-string name here, or by a uint key there.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020012)]
        IPXC_NameTree GetNameTree([In, MarshalAs(UnmanagedType.LPWStr)] string sTreeName);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020013)]
        IPXC_NameTree GetNameTreeA([In, ComAliasName("PDFXEdit.ULONG_T")] uint nTreeName);
        /// <summary>
        /// Each of the next three getters takes a single bNew flag, marshaled as VARIANT_BOOL. They
        /// return different views selected by that flag: a uint type code, a handler interface, and
        /// raw IUnknown data.
        /// </summary>
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020014)]
        uint GetSecurityHandlerType([In] bool bNew);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020015)]
        IPXC_SecurityHandler GetSecurityHandler([In] bool bNew);
        /// <summary>
        /// Returned as a bare IUnknown inside an object, so the caller must cast it to whatever
        /// interface it needs. The cast performs a QueryInterface and throws if that interface is
        /// unsupported. NewSecurityData returns the same kind of object that SetNewSecurityData
        /// accepts.
        /// </summary>
        [return: MarshalAs(UnmanagedType.IUnknown)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020016)]
        object GetSecurityData([In] bool bNew);
        [return: MarshalAs(UnmanagedType.IUnknown)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020017)]
        object NewSecurityData();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020018)]
        void SetNewSecurityData([In, MarshalAs(UnmanagedType.IUnknown)] object pSecData);
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020019)]
        uint GetNewSecurityInfo();
        /// <summary>
        /// pAuthData is a raw pointer that defaults to IntPtr.Zero, so it is sent as a null pointer
        /// unless the caller supplies memory. The marshaler neither copies nor frees anything
        /// behind it, so the caller owns that memory and must keep it valid for the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002001a)]
        PXC_PermStatus RequestPermission([In] PXC_RequestObj nReqObj, [In] PXC_RequestOper nReqOper, [In] IntPtr pAuthData = default(IntPtr));
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002001b)]
        PXC_PermStatus AuthorizeWithPassword([In, MarshalAs(UnmanagedType.LPWStr)] string sPwd);
        /// <summary>
        /// The password arrives as a ref to its first byte plus nLen. Passing ref of element 0 of a
        /// byte array, with that array's length, gives the native side a pointer to the whole
        /// buffer. The ref does not bound the read; only nLen says how many bytes follow.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002001c)]
        PXC_PermStatus AuthorizeWithPassword2([In] ref byte nPwd, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nLen);
        /// <summary>
        /// Unlike most string arguments here, both passwords cross as BSTRs, which carry their own
        /// length. nPermission goes across as a plain 32-bit value whose bits are not interpreted
        /// on the managed side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002001d)]
        void SetStdEncryption([In] PXC_StdEncryptionMehtod nMethod, [In] bool bEncryptMetadata, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nPermission, [In, MarshalAs(UnmanagedType.BStr)] string sUserPassword, [In, MarshalAs(UnmanagedType.BStr)] string sOwnerPassword);

        [DispId(0x6002001e)]
        bool HasAcroForm { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002001e)] get; }

        [DispId(0x6002001f)]
        IPXC_AcroForm AcroForm { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002001f)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// PlaceWatermark, PlaceHeadersAndFooters, PlaceBackgrounds and PlaceBatesNumbers share one
        /// shape. Each takes an IBitSet of page indexes, a parameters object for its feature, and
        /// an optional IProgressMon that defaults to null.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020020)]
        void PlaceWatermark([In, MarshalAs(UnmanagedType.Interface)] IBitSet pPageIndexes, [In, MarshalAs(UnmanagedType.Interface)] IPXC_WatermarkParams pParams, [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgress = null);

        /// <summary>
        /// A settable property that can hand the native side a managed object implementing
        /// IPXC_PageContentCallback. The runtime wraps such an object in a COM callable wrapper,
        /// which keeps it alive while the native side holds a reference.
        /// </summary>
        [DispId(0x60020021)]
        IPXC_PageContentCallback PageContentCallback { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020021)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020021)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020023)]
        IPXC_ContentCreator CreateContentCreator();
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020024)]
        IPXC_Content CreateNewContent();
        /// <summary>
        /// The content stream and resource dictionary come in as PDF variants, and the resource
        /// owner as a bare IUnknown, so any COM object can be passed for pResOwner. nFlags defaults
        /// to 0.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020025)]
        IPXC_Content LoadContent([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pStream, [In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pResDict, [In, MarshalAs(UnmanagedType.IUnknown)] object pResOwner, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        /// <summary>
        /// The image adders differ in their source: file path, IStream, IIXC_Page or raw memory.
        /// The file and stream versions default their page argument to 0, and all four default
        /// their flags to 0.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020026)]
        IPXC_Image AddImageFromFile([In, MarshalAs(UnmanagedType.LPWStr)] string sFileName, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nPage = 0, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020027)]
        IPXC_Image AddImageFromStream([In, MarshalAs(UnmanagedType.Interface)] IStream pStream, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nPage = 0, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020028)]
        IPXC_Image AddImageFromIXCPage([In, MarshalAs(UnmanagedType.Interface)] IIXC_Page pPage, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        /// <summary>
        /// Pixel data crosses as a ref to its first byte, with datasize giving the byte count.
        /// nWidth and nHeight are unsigned, but nStride is a signed int, the only signed size in
        /// the call.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020029)]
        IPXC_Image AddImageFromMemory([In] ref byte Data, [In, ComAliasName("PDFXEdit.ULONG_T")] uint datasize, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nWidth, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nHeight, [In] int nStride, [In] PXC_ImgMemType nType, [In, ComAliasName("PDFXEdit.ULONG_T")] uint dwFlags = 0);
        /// <summary>
        /// The native side calls back through pFontCallback, which may be a managed object
        /// implementing IPXC_FontInfoCallback and exposed to COM through a callable wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002002a)]
        void GetFontInfo([In, MarshalAs(UnmanagedType.Interface)] IPXC_FontInfoCallback pFontCallback);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002002b)]
        IPXC_DocFontsInfo GetFontInfoByHandle([In, ComAliasName("PDFXEdit.ULONG_T")] uint hHandle);
        /// <summary>
        /// The destination comes back as a struct by value. SetNamedDestination below takes it by
        /// ref, so callers must hold it in a variable rather than pass an expression.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002002c)]
        PXC_Destination GetNamedDestination([In, MarshalAs(UnmanagedType.BStr)] string sDestName);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002002d)]
        void SetNamedDestination([In, MarshalAs(UnmanagedType.BStr)] string sDestName, [In] ref PXC_Destination stDest);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002002e)]
        PXC_Destination FillDestination([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        /// <summary>
        /// Close is a call into the native object and is separate from releasing the runtime
        /// wrapper. The wrapper drops its reference only when it is finalized or released through
        /// Marshal.ReleaseComObject.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002002f)]
        void Close([In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        /// <summary>
        /// WriteToFile takes a path as a wide-string pointer. WriteTo takes its destination as a
        /// bare IUnknown, so the compiler cannot check its type and a mismatch appears only at run
        /// time. Both default the progress monitor to null and the flags to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020030)]
        void WriteToFile([In, MarshalAs(UnmanagedType.LPWStr)] string sDestFileName, [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgress = null, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020031)]
        void WriteTo([In, MarshalAs(UnmanagedType.IUnknown)] object pDest, [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgress = null, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);

        /// <summary>
        /// Read-write: the getter and setter are two vtable slots under one DispId, which is why
        /// the next DispId jumps by two. The same jump follows the indexer and PageContentCallback.
        /// </summary>
        [DispId(0x60020032)]
        bool DeleteOnClose { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020032)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020032)] [param: In] set; }

        /// <summary>
        /// CreateNewFont takes a face name, with flags and weight both defaulting to 0.
        /// CreateNewFont2 takes a PostScript name and nothing else.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020034)]
        IPXC_Font CreateNewFont([In, MarshalAs(UnmanagedType.LPWStr)] string pFaceName, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nWeight = 0);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020035)]
        IPXC_Font CreateNewFont2([In, MarshalAs(UnmanagedType.LPWStr)] string sPostScriptName);

        /// <summary>
        /// The path comes back as a BSTR, which the marshaler copies into a managed string before
        /// freeing the native one.
        /// </summary>
        [DispId(0x60020036)]
        string DocumentTempFolder { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020036)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// Each ...ByHandle lookup takes a uint handle in the ULONG_T alias and returns the
        /// interface for one resource kind. The eight Get...Handle methods further down return
        /// handles of the same uint type from PDF variants.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020037)]
        IPXC_Image GetImageByHandle([In, ComAliasName("PDFXEdit.ULONG_T")] uint nHandle);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020038)]
        IPXC_ColorSpace GetColorSpaceByHandle([In, ComAliasName("PDFXEdit.ULONG_T")] uint nHandle);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020039)]
        IPXC_XForm GetXFormByHandle([In, ComAliasName("PDFXEdit.ULONG_T")] uint nHandle);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002003a)]
        IPXC_Function GetFunctionByHandle([In, ComAliasName("PDFXEdit.ULONG_T")] uint nHandle);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002003b)]
        IPXC_SoftMask GetSoftMaskByHandle([In, ComAliasName("PDFXEdit.ULONG_T")] uint nHandle);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002003c)]
        IPXC_Shading GetShadeByHandle([In, ComAliasName("PDFXEdit.ULONG_T")] uint nHandle);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002003d)]
        IPXC_Pattern GetPatternByHandle([In, ComAliasName("PDFXEdit.ULONG_T")] uint nHandle);
        /// <summary>
        /// Takes a PXC_ColorSpaceType value, while GetColorSpace below takes a PDF variant. Both
        /// return the same IPXC_ColorSpace type.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002003e)]
        IPXC_ColorSpace GetStdColorSpace([In] PXC_ColorSpaceType nCSType);
        /// <summary>
        /// These getters map a PDF variant to a typed resource object, with one getter per resource
        /// kind. Together with GetFont they cover the same eight kinds as the ...ByHandle lookups.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002003f)]
        IPXC_ColorSpace GetColorSpace([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020040)]
        IPXC_Shading GetShade([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020041)]
        IPXC_Pattern GetPattern([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020042)]
        IPXC_Image GetImage([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020043)]
        IPXC_XForm GetXForm([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020044)]
        IPXC_Function GetFunction([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020045)]
        IPXC_SoftMask GetSoftMask([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020046)]
        IPXC_Font GetFontByHandle([In, ComAliasName("PDFXEdit.ULONG_T")] uint nHandle);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020047)]
        IPXC_Font GetFont([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);

        [DispId(0x60020048)]
        IPXC_DocSrcInfo SrcInfo { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020048)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Returns the IPXC_GradientStops type that both CreateLinearShade and CreateRadialShade
        /// take as pStops, so a caller obtains stops before creating either shade.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020049)]
        IPXC_GradientStops CreateShadeStops();
        /// <summary>
        /// Both points cross by ref, so callers must pass variables. nExtend is a plain uint with
        /// no enum to restrict its values.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002004a)]
        IPXC_Shading CreateLinearShade([In] ref PXC_Point stPnt1, [In] ref PXC_Point stPnt2, [In, MarshalAs(UnmanagedType.Interface)] IPXC_GradientStops pStops, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nExtend);
        /// <summary>
        /// Takes the same arguments as the linear version plus two radii as doubles. The same stops
        /// and nExtend rules apply.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002004b)]
        IPXC_Shading CreateRadialShade([In] ref PXC_Point pPnt1, [In] ref PXC_Point pPnt2, [In] double nRadius1, [In] double nRadius2, [In, MarshalAs(UnmanagedType.Interface)] IPXC_GradientStops pStops, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nExtend);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002004c)]
        IPXC_Color CreateStdColor([In] PXC_ColorSpaceType nCSType);
        /// <summary>
        /// CreateTilePattern takes a bounding box by ref, while GetStdTilePattern below takes a
        /// PXC_StdPatternType. Both return IPXC_Pattern.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002004d)]
        IPXC_Pattern CreateTilePattern([In] ref PXC_Rect stBBox);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002004e)]
        IPXC_Pattern GetStdTilePattern([In] PXC_StdPatternType nType);
        /// <summary>
        /// The three encoder methods use the same key and array types as the DefaultCompression
        /// indexer. Unlike the indexer, they pass the key as a wide-string pointer instead of a
        /// BSTR.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002004f)]
        IPXS_EncodeFiltersArray GetEncodersForStreamType([In, MarshalAs(UnmanagedType.LPWStr)] string sType);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020050)]
        void SetEncodersForStreamType([In, MarshalAs(UnmanagedType.LPWStr)] string sType, [In, MarshalAs(UnmanagedType.Interface)] IPXS_EncodeFiltersArray pArray);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020051)]
        IPXS_EncodeFiltersArray GetDefaultEncodersForStreamType([In, MarshalAs(UnmanagedType.LPWStr)] string sType);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020052)]
        IPXC_XForm CreateNewXForm([In] ref PXC_Rect stBBox);
        /// <summary>
        /// The metafile handle crosses as a 32-bit uint under the HANDLE_T alias. In all three
        /// converters, flags and progress default to 0 and null.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020053)]
        IPXC_XForm ConvertMetafile([In, ComAliasName("PDFXEdit.HANDLE_T")] uint hMetafile, [In] uint nFlags = 0, [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgress = null);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020054)]
        IPXC_XForm ConvertMetafileFile([In, MarshalAs(UnmanagedType.LPWStr)] string sFileName, [In] uint nFlags = 0, [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgress = null);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020055)]
        IPXC_XForm ConvertMetafileStream([In, MarshalAs(UnmanagedType.Interface)] IStream pMetafile, [In] uint nFlags = 0, [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgress = null);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020056)]
        void PlaceHeadersAndFooters([In, MarshalAs(UnmanagedType.Interface)] IBitSet pPageIndexes, [In, MarshalAs(UnmanagedType.Interface)] IPXC_HeaderAndFooterParams pParams, [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgress = null);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020057)]
        void PlaceBackgrounds([In, MarshalAs(UnmanagedType.Interface)] IBitSet pPageIndexes, [In, MarshalAs(UnmanagedType.Interface)] IPXC_BackgroundParams pParams, [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgress = null);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020058)]
        void PlaceBatesNumbers([In, MarshalAs(UnmanagedType.Interface)] IBitSet pPageIndexes, [In, MarshalAs(UnmanagedType.Interface)] IPXC_BatesNumberingParams pParams, [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgress = null);
        /// <summary>
        /// Takes only a name as a wide-string pointer and returns IPXC_FileSpec, the same type
        /// returned by the CreateFileSpec methods.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020059)]
        IPXC_FileSpec CreateEmbeddFile([In, MarshalAs(UnmanagedType.LPWStr)] string sName);
        /// <summary>
        /// Both page bounds are optional: nFirstPage defaults to 0 and nLastPage to 0xffffffff, the
        /// largest uint. Omitting them therefore passes the widest possible range.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002005a)]
        void EnumFonts([In, MarshalAs(UnmanagedType.Interface)] IPXC_FontEnumCallback pCallback, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFirstPage = 0, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nLastPage = 0xffffffff, [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgress = null);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002005b)]
        IPXC_Font CreateNewFontFromFile([In, MarshalAs(UnmanagedType.LPWStr)] string sFileName);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002005c)]
        IPXC_Font CreateNewFontFromStream([In, MarshalAs(UnmanagedType.Interface)] IStream pStream);
        /// <summary>
        /// Font data crosses as a ref to its first byte plus datasize, the same buffer convention
        /// AddImageFromMemory uses.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002005d)]
        IPXC_Font CreateNewFontFromMemory([In] ref byte Data, [In, ComAliasName("PDFXEdit.ULONG_T")] uint datasize);
        /// <summary>
        /// SetFontPolicy names one font, while SetDefaultFontPolicy takes no name. Both default
        /// each of their two policies to FontPolicy_Auto.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002005e)]
        void SetFontPolicy([In, MarshalAs(UnmanagedType.LPWStr)] string pFontName, [In] PXC_FontPolicy nEmbedd = PXC_FontPolicy.FontPolicy_Auto, [In] PXC_FontPolicy nToUnicode = PXC_FontPolicy.FontPolicy_Auto);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002005f)]
        void SetDefaultFontPolicy([In] PXC_FontPolicy nEmbedd = PXC_FontPolicy.FontPolicy_Auto, [In] PXC_FontPolicy nToUnicode = PXC_FontPolicy.FontPolicy_Auto);
        /// <summary>
        /// The deferred signing members use three key sources, each appearing twice: a certificate
        /// struct passed by ref, a PFX file path with a password, or PFX bytes in an IMemBlock. The
        /// first three take a page index and a rectangle by ref, while the Field variants take an
        /// IPXC_FormField instead. All text arguments cross as wide-string pointers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020060)]
        void DeferedDigitalSign([In] ref _CERT_CONTEXT pCert, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nPageIdx, [In] ref PXC_Rect pRect, [In, MarshalAs(UnmanagedType.LPWStr)] string sReason, [In, MarshalAs(UnmanagedType.LPWStr)] string sLocation, [In, MarshalAs(UnmanagedType.LPWStr)] string sContactInfo, [In, MarshalAs(UnmanagedType.LPWStr)] string sImageFile);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020061)]
        void DeferedDigitalPFX([In, MarshalAs(UnmanagedType.LPWStr)] string sPFXFilename, [In, MarshalAs(UnmanagedType.LPWStr)] string sPFXPassword, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nPageIdx, [In] ref PXC_Rect pRect, [In, MarshalAs(UnmanagedType.LPWStr)] string sReason, [In, MarshalAs(UnmanagedType.LPWStr)] string sLocation, [In, MarshalAs(UnmanagedType.LPWStr)] string sContactInfo, [In, MarshalAs(UnmanagedType.LPWStr)] string sImageFile);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020062)]
        void DeferedDigitalPFX2([In, MarshalAs(UnmanagedType.Interface)] IMemBlock pPFXFileData, [In, MarshalAs(UnmanagedType.LPWStr)] string sPFXPassword, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nPageIdx, [In] ref PXC_Rect pRect, [In, MarshalAs(UnmanagedType.LPWStr)] string sReason, [In, MarshalAs(UnmanagedType.LPWStr)] string sLocation, [In, MarshalAs(UnmanagedType.LPWStr)] string sContactInfo, [In, MarshalAs(UnmanagedType.LPWStr)] string sImageFile);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020063)]
        void DeferedDigitalSignField([In] ref _CERT_CONTEXT pCert, [In, MarshalAs(UnmanagedType.Interface)] IPXC_FormField pField, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags, [In, MarshalAs(UnmanagedType.LPWStr)] string sReason, [In, MarshalAs(UnmanagedType.LPWStr)] string sLocation, [In, MarshalAs(UnmanagedType.LPWStr)] string sContactInfo, [In, MarshalAs(UnmanagedType.LPWStr)] string sImageFile);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020064)]
        void DeferedDigitalSignFieldPFX([In, MarshalAs(UnmanagedType.LPWStr)] string sPFXFilename, [In, MarshalAs(UnmanagedType.LPWStr)] string sPFXPassword, [In, MarshalAs(UnmanagedType.Interface)] IPXC_FormField pField, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags, [In, MarshalAs(UnmanagedType.LPWStr)] string sReason, [In, MarshalAs(UnmanagedType.LPWStr)] string sLocation, [In, MarshalAs(UnmanagedType.LPWStr)] string sContactInfo, [In, MarshalAs(UnmanagedType.LPWStr)] string sImageFile);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020065)]
        void DeferedDigitalSignFieldPFX2([In, MarshalAs(UnmanagedType.Interface)] IMemBlock pPFXFileData, [In, MarshalAs(UnmanagedType.LPWStr)] string sPFXPassword, [In, MarshalAs(UnmanagedType.Interface)] IPXC_FormField pField, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags, [In, MarshalAs(UnmanagedType.LPWStr)] string sReason, [In, MarshalAs(UnmanagedType.LPWStr)] string sLocation, [In, MarshalAs(UnmanagedType.LPWStr)] string sContactInfo, [In, MarshalAs(UnmanagedType.LPWStr)] string sImageFile);
        /// <summary>
        /// Takes the server address, user and password as three wide strings, with no flags
        /// argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020066)]
        void DeferedTimeStamp([In, MarshalAs(UnmanagedType.LPWStr)] string sTSAServerURL, [In, MarshalAs(UnmanagedType.LPWStr)] string sUser, [In, MarshalAs(UnmanagedType.LPWStr)] string sPassword);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020067)]
        IPXC_CMap GetCMapByPDFObject([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        /// <summary>
        /// Unlike most flag parameters here, nFlags defaults to 0xfff rather than 0, so omitting it
        /// does not send 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020068)]
        void DeleteXMPMetadata([In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0xfff, [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgress = null);
        /// <summary>
        /// The auth callback is optional and defaults to null. The result is a PXC_PermStatus, like
        /// the other permission and authorization calls above.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020069)]
        PXC_PermStatus AcquireOwnerPermissions([In, MarshalAs(UnmanagedType.Interface)] IPXC_DocAuthCallback pAuthCallback = null);
        /// <summary>
        /// nFlags defaults to 10 rather than 0, so calls that omit it send 10.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002006a)]
        IPXC_XForm CreateXFormFromPage([In, MarshalAs(UnmanagedType.Interface)] IPXC_Page pPage, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 10);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002006b)]
        void FlushChanges([In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        /// <summary>
        /// Returns a PDF variant for a uint handle. The Get...Handle methods that follow have the
        /// opposite signature, taking a variant and returning a uint.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002006c)]
        IPXS_PDFVariant GetPDFObjectByHandle([In, ComAliasName("PDFXEdit.ULONG_T")] uint nHandle);
        /// <summary>
        /// Eight Get...Handle methods, one per resource kind. Each turns a PDF variant into a uint
        /// handle of the type the ...ByHandle lookups accept.
        /// </summary>
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002006d)]
        uint GetColorSpaceHandle([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002006e)]
        uint GetShadeHandle([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002006f)]
        uint GetPatternHandle([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020070)]
        uint GetImageHandle([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020071)]
        uint GetXFormHandle([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020072)]
        uint GetFunctionHandle([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020073)]
        uint GetSoftMaskHandle([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020074)]
        uint GetFontHandle([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        /// <summary>
        /// Both retire methods take a bare uint handle with no resource kind in the signature, so
        /// nothing on the managed side checks which kind of handle is passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020075)]
        void RetireObjectByHandle([In, ComAliasName("PDFXEdit.ULONG_T")] uint nHandle);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020076)]
        void RetireObjectContentByHandle([In, ComAliasName("PDFXEdit.ULONG_T")] uint nHandle);
        /// <summary>
        /// pAL has no default, so every call must supply it. It carries no [In] attribute, but
        /// interface parameters marshal inward by default anyway.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020077)]
        void FlattenAnnotations([In, ComAliasName("PDFXEdit.ULONG_T")] uint nPage, [MarshalAs(UnmanagedType.Interface)] IPXC_AnnotsList pAL);
        /// <summary>
        /// hBaseFont is a uint under the PARAM_T alias. pUni2GlyphMap is a ref to the first element
        /// of a uint array, with nMapLen giving its length. cmapID is the only signed integer among
        /// the arguments.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020078)]
        IPXS_PDFVariant EmbedFontSubset([In, ComAliasName("PDFXEdit.PARAM_T")] uint hBaseFont, [In] int cmapID, [In] ref uint pUni2GlyphMap, [In] uint nMapLen, [In, MarshalAs(UnmanagedType.Interface)] IBitSet pUsedGlyphs, [In, MarshalAs(UnmanagedType.Interface)] IBitSet pUsedUnicodes);
        /// <summary>
        /// Takes an XForm handle as a uint, the same type GetXFormHandle returns.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020079)]
        IPXC_SoftMask CreateSoftMaskFromXFormHandle([In, ComAliasName("PDFXEdit.ULONG_T")] uint nXFormHandle, [In] PXC_SMaskType nSoftMaskType);
        /// <summary>
        /// nType defaults to XGT_Transparency, so CreateXGroup() with no argument sends that group
        /// type.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002007a)]
        IPXC_XGroup CreateXGroup([In] PXC_XGroupType nType = PXC_XGroupType.XGT_Transparency);
    }
}
