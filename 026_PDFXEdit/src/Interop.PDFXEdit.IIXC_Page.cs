/*
 * Declares the COM interface through which .NET code works on one raster page of the native
 * imaging library. It reads the page's size, resolution, pixel format and bounds, and asks the
 * native object to transform, filter, composite, draw, palette-edit, format-tag and disk-swap its
 * pixels. No managed code runs behind any member: the runtime forwards each call to the native
 * object's vtable. Other pages travel as arguments of this same interface, regions as tagRECT by
 * reference and colors as uint. No member carries PreserveSig, so a failing native HRESULT reaches
 * the caller as an exception.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// InterfaceType 1 is InterfaceIsIUnknown, so calls bind by slot order rather than by DispId.
    /// The members must therefore stay in exactly this order with these signatures: inserting,
    /// removing or reordering one shifts every later slot and calls the wrong native method. The
    /// Guid must match what the native object answers to in QueryInterface, or casts to this type
    /// fail.
    /// </summary>
    [ComImport, Guid("9800D9A6-340F-4D44-9C22-D01CAC544F26"), TypeLibType((short) 0x80), InterfaceType((short) 1)]
    public interface IIXC_Page
    {
        /// <summary>
        /// Width, Height and the resolutions are uint, while pixel and placement coordinates below
        /// are int. In C#, int plus uint gives a long, so assigning such a result back to an int
        /// needs an explicit cast.
        /// </summary>
        [ComAliasName("PDFXEdit.ULONG_T"), DispId(0x60020000)]
        uint Width
        {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        [ComAliasName("PDFXEdit.ULONG_T"), DispId(0x60020001)]
        uint Height
        {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        [ComAliasName("PDFXEdit.ULONG_T"), DispId(0x60020002)]
        uint DpiX
        {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        [ComAliasName("PDFXEdit.ULONG_T"), DispId(0x60020003)]
        uint DpiY
        {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// Format reports the pixel layout as IXC_PageFormat and is read-only; ConvertToFormat is
        /// the only member here that takes a value of that same enum.
        /// </summary>
        [DispId(0x60020004)]
        IXC_PageFormat Format
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// Rect returns a tagRECT struct by value, so changing its fields alters only the managed
        /// copy. The result can be passed straight to the many members below that take a region by
        /// ref.
        /// </summary>
        [DispId(0x60020005)]
        tagRECT Rect
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// Clone hands back a second page through its interface, and its region argument is marked
        /// Optional. Crop, Rotate and the other void transforms return nothing and report only by
        /// changing this native page.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IIXC_Page Clone([In, Optional] ref tagRECT stRect);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Crop([In] ref tagRECT stRect);
        /// <summary>
        /// Rotate takes only the fast-rotation enum. FreeRotate, Deskew and Shear take a uint
        /// background color, a method enum and a flags word, and FreeRotate and Shear also take an
        /// arbitrary double angle.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Rotate([In] IXC_FastRotate nAngle);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void FreeRotate([In] double nAngle, [In] uint nBkColor, [In] IXC_FreeRotate nType, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Deskew([In] uint nBkColor, [In] IXC_FreeRotate nType, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Shear([In] double nAngle, [In] bool bVertical, [In] uint nBkColor, [In] IXC_Shear nType, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Scale([In, ComAliasName("PDFXEdit.ULONG_T")] uint nWidth, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nHeight, [In] IXC_ScaleMethod nMethod);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Flip([In] bool bVertical);
        /// <summary>
        /// Place, CopyChannel, AlphaPlace, Rop3, Tile, AlphaTile and Blend each take another
        /// IIXC_Page as the source, with signed int source or origin coordinates. Their parameter
        /// order differs: Place puts the rectangle first and flags last, while AlphaPlace puts the
        /// rectangle last after the flags. Check positional calls against each signature.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Place([In] ref tagRECT stRect, [In, MarshalAs(UnmanagedType.Interface)] IIXC_Page pSrcPage, [In] int nSX, [In] int nSY, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CopyChannel([In] IXC_Channel nDstChannel, [In, MarshalAs(UnmanagedType.Interface)] IIXC_Page pSrcFrom, [In] IXC_Channel nSrcChannel, [In] ref tagRECT stRect, [In] int nSX, [In] int nSY);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AlphaPlace([In, MarshalAs(UnmanagedType.Interface)] IIXC_Page pSrcFrom, [In] int nSX, [In] int nSY, [In] byte nAlpha, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags, [In] ref tagRECT stRect);
        /// <summary>
        /// Rop3 takes three inputs, combined under the single-byte nRopCode: this page, pSrcFrom at
        /// (nSrcX, nSrcY) with nSrcColor, and pPattern at (nPatX, nPatY) with nPatColor.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Rop3([In] ref tagRECT stRect, [In, MarshalAs(UnmanagedType.Interface)] IIXC_Page pSrcFrom, [In] int nSrcX, [In] int nSrcY, [In] uint nSrcColor, [In, MarshalAs(UnmanagedType.Interface)] IIXC_Page pPattern, [In] int nPatX, [In] int nPatY, [In] uint nPatColor, [In] byte nRopCode, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void FillChannel([In] IXC_Channel nDstChannel, [In] byte nValue, [In] ref tagRECT stRect);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetChannelPixel([In] IXC_Channel nChannel, [In] int nX, [In] int nY, [In] byte nValue);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        byte GetChannelPixel([In] IXC_Channel nChannel, [In] int nX, [In] int nY);
        /// <summary>
        /// hOwner is a native handle typed as uint and defaults to 0, so callers may omit it. The
        /// clipboard type and the region must still be supplied.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CopyToClipboard([In, ComAliasName("PDFXEdit.ULONG_T")] uint nType, [In] ref tagRECT stRect, [In, ComAliasName("PDFXEdit.HANDLE_T")] uint hOwner = 0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void TableFilter([In] ref tagRECT stRect, [In, Optional] ref byte nB_Table, [In, Optional] ref byte nG_Table, [In, Optional] ref byte nR_Table);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Correction([In] ref tagRECT pRect, [In] double nRedBr, [In] double nGreenBr, [In] double nBlueBr, [In] double nRedCont, [In] double nGreenCont, [In] double nBlueCont, [In] double nRedGamma, [In] double nGreenGamma, [In] double nBlueGamma);
        /// <summary>
        /// All four histogram values are [In, Out] ref uint, so each is sent and then written back.
        /// C# requires every variable passed to be definitely assigned before the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Histogramm([In, Out, ComAliasName("PDFXEdit.ULONG_T")] ref uint nRed, [In, Out, ComAliasName("PDFXEdit.ULONG_T")] ref uint nGreen, [In, Out, ComAliasName("PDFXEdit.ULONG_T")] ref uint nBlue, [In, Out, ComAliasName("PDFXEdit.ULONG_T")] ref uint nGray, [In] ref tagRECT stRect);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AutoContrast([In] ref tagRECT stRect);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ColorBalance([In, Optional, DefaultParameterValue(0)] int nRValue, [In, Optional, DefaultParameterValue(0)] int nGValue, [In, Optional, DefaultParameterValue(0)] int nBValue, [In, Optional] ref tagRECT stRect);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AdjustHLS([In] double nHue, [In] double nLightness, [In] double nSaturation, [In, Optional] ref tagRECT stRect);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Tile([In] ref tagRECT stDestRect, [In, MarshalAs(UnmanagedType.Interface)] IIXC_Page pSrcPage, [In] ref tagRECT stSrcRect, [In] int nOriginX, [In] int nOriginY, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AlphaTile([In] ref tagRECT stDestRect, [In, MarshalAs(UnmanagedType.Interface)] IIXC_Page pSrcPage, [In] ref tagRECT stSrcRect, [In] int nOriginX, [In] int nOriginY, [In] byte nAlpha, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ApplyAlpha();
        /// <summary>
        /// CountColors takes no region while CountColorsEx takes one; both return the count as
        /// uint.
        /// </summary>
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        uint CountColors();
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        uint CountColorsEx([In] ref tagRECT stRect);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool IsGrayScale();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ToGrayScale([In] ref tagRECT stRect);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ReplaceColor([In] uint nFromColor, [In] uint nToColor, [ComAliasName("PDFXEdit.ULONG_T")] uint nFlags, [In, Optional] ref tagRECT stRect);
        /// <summary>
        /// GetPixel returns a whole color as uint, and SetPixel takes one plus flags.
        /// GetChannelPixel and SetChannelPixel instead read or write a single byte of one channel
        /// at the same kind of int coordinates.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        uint GetPixel([In] int nX, [In] int nY);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetPixel([In] int nX, [In] int nY, [In] uint nColor, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetPixelIndex([In] int nX, [In] int nY, [In] ref int nIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetPixelIndex([In] int nX, [In] int nY, [In] int nIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Fill([In] ref tagRECT stRect, [In] uint nColor, [ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Invert([In] ref tagRECT stRect);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void InvertChannel([In] IXC_Channel nChannel, [In] ref tagRECT stRect);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ConvertToFormat([In] IXC_PageFormat nFormat);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void FilterMosaic([In, ComAliasName("PDFXEdit.ULONG_T")] uint nXAmount, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nYAmount, [In] IXC_MosaicType nType);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void FilterNoise([In] ref tagRECT stRect, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nLevel, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void StdMatrixFilter([In] IXC_StandardMatrixfilters nFilter);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void FilterMedian([In, ComAliasName("PDFXEdit.ULONG_T")] uint nLevel, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nThresold, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
        /// <summary>
        /// LockPageBlock fills the caller's IXC_PageBlockData ([Out, In] ref) for the given region
        /// and flags. UnlockPageBlock takes that struct type back, so pass it the filled struct and
        /// do not alter it between the two calls. Putting the unlock in a finally block keeps the
        /// pair balanced when code in between throws.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void LockPageBlock([In] ref tagRECT stRect, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags, [Out, In] ref IXC_PageBlockData stBlockData);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void UnlockPageBlock([In] ref IXC_PageBlockData stBlockData);
        /// <summary>
        /// DrawToDC, StretchDraw, StretchDraw2 and PrintToDC take a device-context handle typed as
        /// uint under the HANDLE_T alias, plus a trailing nFlags defaulting to 0. StretchDraw2
        /// differs from StretchDraw only in giving the source area as four doubles instead of a
        /// tagRECT, so source edges may be fractional.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DrawToDC([In, ComAliasName("PDFXEdit.HANDLE_T")] uint hDC, [In] int nXDest, [In] int nYDest, [In] int nWidth, [In] int nHeight, [In] int nXSrc, [In] int nYSrc, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void StretchDraw([In, ComAliasName("PDFXEdit.HANDLE_T")] uint hDC, [In] ref tagRECT stDestRect, [In] ref tagRECT stSrcRect, [In] IXC_ScaleMethod nScaleMethod, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void StretchDraw2([In, ComAliasName("PDFXEdit.HANDLE_T")] uint hDC, [In] ref tagRECT stDestRect, [In] double nSrcLeft, [In] double nSrcTop, [In] double nSrcRight, [In] double nSrcBottom, [In] IXC_ScaleMethod nScaleMethod, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PrintToDC([In, ComAliasName("PDFXEdit.HANDLE_T")] uint hDC, [In] ref tagRECT stDestRect, [In] ref tagRECT stSrcRect, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        /// <summary>
        /// TransparentColor, BackgroundColor, PaletteSize, SwapMode and the FmtInt indexer are the
        /// only read-write properties here. Each setter forwards directly to the native object.
        /// </summary>
        [DispId(0x60020036)]
        uint TransparentColor
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        [DispId(0x60020038)]
        uint BackgroundColor
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Blend([In] ref tagRECT stRect, [In, MarshalAs(UnmanagedType.Interface)] IIXC_Page pSrcPage, [In] uint nBlendFunc, [In] int nSX = 0, [In] int nSY = 0, [In] uint nFlags = 0);
        /// <summary>
        /// MatrixFilter takes its kernel as a separate IIXC_MatrixFilterDefinition object plus
        /// flags, whereas StdMatrixFilter selects one from the IXC_StandardMatrixfilters enum.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SwapColors([In] IXC_SwapChannels nType);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MatrixFilter([In, MarshalAs(UnmanagedType.Interface)] IIXC_MatrixFilterDefinition pMatrixDef, [In, ComAliasName("PDFXEdit.ULONG_T")] uint Flags);
        /// <summary>
        /// PaletteSize is read-write. Individual entries are read with get_PaletteItem(nIndex) and
        /// written with set_PaletteItem, which takes the color by ref. OptimizePalette takes no
        /// arguments.
        /// </summary>
        [ComAliasName("PDFXEdit.ULONG_T"), DispId(0x6002003d)]
        uint PaletteSize
        {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In, ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        /// <summary>
        /// get_PaletteItem and set_PaletteItem are plain methods, not a property. C# exposes
        /// parameterized properties only as indexers, all sharing one name, and this interface
        /// already uses its uint-keyed indexer for FmtInt.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        uint get_PaletteItem([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_PaletteItem([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In] ref uint stItem);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OptimizePalette();
        /// <summary>
        /// IndexerName names the underlying property FmtInt, but from C# it is used as
        /// page[paramId]. get_FmtDouble, get_FmtString and their setters are the double and string
        /// counterparts, keyed by the same kind of nParamID.
        /// </summary>
        [ComAliasName("PDFXEdit.ULONG_T"), DispId(0x60020042), IndexerName("FmtInt")]
        uint this[[In, ComAliasName("PDFXEdit.ULONG_T")] uint nParamID]
        {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In, ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        double get_FmtDouble([In, ComAliasName("PDFXEdit.ULONG_T")] uint nParamID);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_FmtDouble([In, ComAliasName("PDFXEdit.ULONG_T")] uint nParamID, [In] double nVal);
        /// <summary>
        /// get_FmtString converts the returned BSTR into a managed string, and set_FmtString sends
        /// sVal as a BSTR. The marshaller allocates and frees those BSTR copies, so the caller
        /// frees nothing.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        string get_FmtString([In, ComAliasName("PDFXEdit.ULONG_T")] uint nParamID);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void set_FmtString([In, ComAliasName("PDFXEdit.ULONG_T")] uint nParamID, [In, MarshalAs(UnmanagedType.BStr)] string sVal);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ClearFormatParams();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ClearFormatValue([In, ComAliasName("PDFXEdit.ULONG_T")] uint nParamID);
        /// <summary>
        /// Owner returns the IIXC_Image this page belongs to as a runtime callable wrapper. It has
        /// no setter, so a page cannot be reassigned to another image through this property.
        /// </summary>
        [DispId(0x6002004a)]
        IIXC_Image Owner
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// SizeInBytes is a long, which holds values past the uint maximum of 4,294,967,295. For
        /// example, a 100000 by 100000 page at 4 bytes per pixel would need 40,000,000,000. Store
        /// it in a long, not an int or uint.
        /// </summary>
        [DispId(0x6002004b)]
        long SizeInBytes
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        /// <summary>
        /// SwapMode can be read and set, while IsSwapped is read-only. SwapToDisk and
        /// UnswapFromDisk are the methods that request each direction, and each takes a flags word
        /// defaulting to 0.
        /// </summary>
        [DispId(0x6002004c)]
        IXC_PageSwappingMode SwapMode
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [param: In]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        [DispId(0x6002004e)]
        bool IsSwapped
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SwapToDisk([In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void UnswapFromDisk([In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        /// <summary>
        /// RestoreComponentsFromPremultiplied, like ApplyAlpha, takes no arguments and returns
        /// nothing. A failure can reach the caller only as the exception raised from the native
        /// HRESULT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RestoreComponentsFromPremultiplied();
    }
}
