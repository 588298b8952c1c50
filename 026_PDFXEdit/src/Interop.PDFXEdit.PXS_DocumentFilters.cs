/*
 * Declares COM interop interfaces that let managed code reach a native PDF engine's stream filters
 * and document objects. Decode and encode filters each expose PrevFilter, and their Init takes a
 * previous filter, so filters form chains. A decode filter is set up from a parameter variant and
 * the document, while an encode filter is set up from a stream info struct. The document interface
 * returns objects by number, enumerates indirect objects, builds standard stream and string coders
 * from key material, and offers shared and exclusive locks. Each member is supplied by the runtime
 * as a call through the native vtable, so declaration order decides which native method runs.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    /// <summary>
    /// InterfaceType 1 is InterfaceIsIUnknown, so calls bind by vtable slot rather than by DispId.
    /// Reordering, inserting or removing members here shifts every later slot and calls the wrong
    /// native method. TypeLibType 0x80 is the non-extensible flag.
    /// </summary>
    [ComImport]
    [Guid("51D6B2D0-CB5F-4AEB-908A-0910A370D72B")]
    [TypeLibType((short)0x80)]
    [InterfaceType((short)1)]
    public interface IPXS_DecodeFilter
    {
        /// <summary>
        /// IndexerName turns this C# indexer into a getter named get_Name taking bShort, which is
        /// false when omitted. The value comes back as a 32-bit unsigned ULONG_T, not a string.
        /// </summary>
        [IndexerName("Name")]
        [DispId(0x60020000)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint this[[In, Optional, DefaultParameterValue(false)] bool bShort] { [return: ComAliasName("PDFXEdit.ULONG_T")] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }


        [DispId(0x60020001)]
        IPXS_DecodeFilter PrevFilter { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60020002)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags { [return: ComAliasName("PDFXEdit.ULONG_T")] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        /// <summary>
        /// The caller supplies the ICab, and the filter fills it; bRecursive is passed through to
        /// the native side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void GetStreamInfo([MarshalAs(UnmanagedType.Interface)] ICab pCab, bool bRecursive);
        /// <summary>
        /// pPrevFilter is the filter this one is chained after, and it is what PrevFilter later
        /// returns. The document and decode parameters are passed as live interfaces, not copies.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Init([MarshalAs(UnmanagedType.Interface)] IPXS_DecodeFilter pPrevFilter, [MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pDecodeParams, [MarshalAs(UnmanagedType.Interface)] IPXS_Document pDoc, [ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Rewind();
        /// <summary>
        /// nBuf is the first byte of the caller's buffer. Its address goes to the native side, with
        /// cb as the length available. nDecoded reports how many bytes were actually produced, and
        /// it can be fewer than cb.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Decode(out byte nBuf, [In, ComAliasName("PDFXEdit.ULONG_T")] uint cb, [ComAliasName("PDFXEdit.ULONG_T")] out uint nDecoded);
        /// <summary>
        /// nDecoded is passed both ways (ref), so the native side reads it and can overwrite it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Skip([ComAliasName("PDFXEdit.ULONG_T")] uint nBufSize, [ComAliasName("PDFXEdit.ULONG_T")] ref uint nDecoded);
    }
    /// <summary>
    /// Same vtable rule as the other interfaces: the order of members, including property getters,
    /// must match the native interface exactly.
    /// </summary>
    [ComImport]
    [Guid("B5F984DB-9610-4F9E-9F9D-BDFF4B4ACAF4")]
    [TypeLibType((short)0x80)]
    [InterfaceType((short)1)]
    public interface IPXS_Document
    {
        [DispId(0x60020000)]
        IPXS_PDFVariant Root { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x60020001)]
        bool HasISOExtensions { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void GetAdobeExtLevel([MarshalAs(UnmanagedType.Interface)] out IPXS_PDFVariant pBaseVersion, [ComAliasName("PDFXEdit.ULONG_T")] out uint nExtension);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SetAdobeExtLevel([MarshalAs(UnmanagedType.Interface), In] IPXS_PDFVariant pBaseVersion, [ComAliasName("PDFXEdit.ULONG_T"), In] uint nExtension);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_PDFVariant GetObjectByNum([In, ComAliasName("PDFXEdit.ULONG_T")] uint nObjNum);
        /// <summary>
        /// nEnumPos is an in/out cursor. Hand the value written back by one call into the next call
        /// to move on through the indirect objects.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        IPXS_PDFVariant GetNextIndirect([In, Out, ComAliasName("PDFXEdit.ULONG_T")] ref uint nEnumPos);



        /// <summary>
        /// Params and pKey go by reference, so the native side gets their addresses. pKey is the
        /// first byte of a key, with nKeyLen as its length, which means the key must sit in
        /// contiguous memory such as an array element. The encoder and the two string-coder
        /// factories below take the same key arguments.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        IPXS_pdfStreamCoder GetStandardStreamDecoder([In] ref PXS_StreamEncoderParamStruct Params, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen, [In] ref byte pKey, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nVersion, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nRevision, [In] PXS_CryptMethod nMethod, [In] bool bEncodeMetadata, [In] bool bOnlyEF);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        IPXS_pdfStreamCoder GetStandardStreamEncoder([In] ref PXS_StreamEncoderParamStruct Params, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen, [In] ref byte pKey, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nVersion, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nRevision, [In] PXS_CryptMethod nMethod, [In] bool bEncodeMetadata, [In] bool bOnlyEF);

        /// <summary>
        /// String coders are created for one object and revision number pair, unlike the stream
        /// coders, which take a parameter struct.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_pdfStringCoder GetStandardStringDecoder([In, ComAliasName("PDFXEdit.ULONG_T")] uint nObjNumber, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nRevNumber, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen, [In] ref byte pKey, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nVersion, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nRevision, [In] PXS_CryptMethod nMethod, [In] bool bOnlyEF);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        IPXS_pdfStringCoder GetStandardStringEncoder([In, ComAliasName("PDFXEdit.ULONG_T")] uint nObjNumber, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nRevNumber, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen, [In] ref byte pKey, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nVersion, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nRevision, [In] PXS_CryptMethod nMethod, [In] bool bOnlyEF);
        /// <summary>
        /// The bWait default of true is compiled into each C# call site and does not come from the
        /// native side. Shared locks are checked through IsLocked, and exclusive locks through
        /// IsLockedExclusive.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void LockDocument([In] bool bWait = true);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void LockDocumentExclusive([In] bool bWait = true);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void UnlockDocument();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void UnlockDocumentExclusive();
        [DispId(0x6002000e)]
        bool IsLocked { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x6002000f)]
        bool IsLockedExclusive { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

        [DispId(0x60020010)]
        IPXS_PDFVariant Trailer { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        /// <summary>
        /// If bCreateIfAbsent is left at false, the native call decides what to return when the
        /// document has no info dictionary.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        IPXS_PDFVariant GetInfoDict([In] bool bCreateIfAbsent = false);
        [DispId(0x60020012)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint MaxObjectNumber { [return: ComAliasName("PDFXEdit.ULONG_T")] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Both halves of the document ID come back as separate out variants.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void GetDocID([MarshalAs(UnmanagedType.Interface)] out IPXS_PDFVariant pID1, [MarshalAs(UnmanagedType.Interface)] out IPXS_PDFVariant pID2);
        /// <summary>
        /// bChangeOnlySecond selects whether only the second ID half is regenerated.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void GenerateDocID([In] bool bChangeOnlySecond);
        [DispId(0x60020015)]
        uint BrokenFlags { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
    }
    /// <summary>
    /// Mirrors the decode filter for the writing direction. It is chained through PrevFilter in the
    /// same way, but it is initialised from a stream info struct instead of a document.
    /// </summary>
    [ComImport]
    [InterfaceType((short)1)]
    [TypeLibType((short)0x80)]
    [Guid("D3DE02B8-3A5B-402C-8798-854733238458")]
    public interface IPXS_EncodeFilter
    {
        [IndexerName("Name")]
        [ComAliasName("PDFXEdit.ULONG_T")]
        [DispId(0x60020000)]
        uint this[[In, Optional, DefaultParameterValue(false)] bool bShort] { [return: ComAliasName("PDFXEdit.ULONG_T")] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

        [DispId(0x60020001)]
        IPXS_EncodeFilter PrevFilter { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

        [DispId(0x60020002)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags { [return: ComAliasName("PDFXEdit.ULONG_T")] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        /// <summary>
        /// stStreamInfo is passed by reference as an input only.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Init([In, MarshalAs(UnmanagedType.Interface)] IPXS_EncodeFilter pPrevFilter, [MarshalAs(UnmanagedType.Interface), In] IPXS_PDFVariant pEncodeParams, [In] ref PXS_StreamInfo stStreamInfo, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
        /// <summary>
        /// Given a document, returns the parameter variant that describes this encoding for
        /// decoding.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        IPXS_PDFVariant GetDecodeParams([MarshalAs(UnmanagedType.Interface)] IPXS_Document pDoc);
        /// <summary>
        /// Same buffer idiom as Decode, but here the bytes go in: the address of nBuf's element
        /// plus cb bytes are handed to the native side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Encode([In] ref byte nBuf, [In, ComAliasName("PDFXEdit.ULONG_T")] uint cb);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void FinishEncode();
    }
    /// <summary>
    /// Holds filter identifiers, each paired with an optional parameter variant, and exposes them
    /// through Count and by index.
    /// </summary>
    [ComImport]
    [Guid("E193B2C8-B8CF-44E3-9F00-FB439D1B6EC0")]
    [InterfaceType((short)1)]
    [TypeLibType((short)0x80)]
    public interface IPXS_EncodeFiltersArray
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void AddFilterInfo([In, ComAliasName("PDFXEdit.ULONG_T")] uint nFilter, [In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pParams);
        [DispId(1)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Count { [return: ComAliasName("PDFXEdit.ULONG_T")] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        /// <summary>
        /// The indexer returns the numeric identifier of the filter at nIndex, exported under the
        /// name FilterName.
        /// </summary>
        [IndexerName("FilterName")]
        [DispId(2)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] { [return: ComAliasName("PDFXEdit.ULONG_T")] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        /// <summary>
        /// C# allows only one indexer per type and it is already taken, so this parameterised
        /// getter is declared as a plain method. SpecialName marks it as an accessor, and callers
        /// invoke get_FilterParams(index) directly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [SpecialName]
        IPXS_PDFVariant get_FilterParams([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
    }
}
