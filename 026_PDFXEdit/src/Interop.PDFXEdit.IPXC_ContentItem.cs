/*
 * Declares the managed binding of a native COM interface for one page content item: its kind,
 * editability, bounding box, transformation matrix and attached state objects, plus members
 * grouped by name prefix (Path_, Image_, InlineImage_, XForm_, Shade_, MC_, Text_, Clip_). Every
 * member is InternalCall, so each call is forwarded through the runtime's COM interop layer to the
 * native object and no managed body exists. Because the interface derives from IUnknown,
 * declaration order fixes each member's vtable slot, so reordering, inserting or removing members
 * makes calls land on the wrong native method. Several reads come as a size query followed by a
 * buffer read, as with Path_GetDataSize and Path_GetData.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid means that casting a runtime callable wrapper to this interface
    /// performs a QueryInterface for that IID, and the cast fails if the native object does not
    /// implement it.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FNonExtensible), ComImport, Guid("7775315F-82FB-4CA2-8DD1-399B156663F2"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IPXC_ContentItem
    {
        [DispId(0x60010000)]
        PXC_CIType Type { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60010001)]
        bool IsEditable { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60010002)]
        PXC_Rect BBox { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// The matrix comes back by value, so changing the returned struct has no effect on the
        /// item until it is passed to SetCTM.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_Matrix GetCTM();
        /// <summary>
        /// Passed as [In] ref, so the native side receives a pointer to the caller's struct and
        /// nothing is copied back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetCTM([In] ref PXC_Matrix stMatrix);
        /// <summary>
        /// Each state getter has a setter that takes the same interface type, so a state can be
        /// read from one item and assigned to another.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IPXC_GState GetGState();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetGState([In, MarshalAs(UnmanagedType.Interface)] IPXC_GState pState);
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_CState GetCState();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetCState([In, MarshalAs(UnmanagedType.Interface)] IPXC_CState pState);
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_TState GetTState();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetTState([In, MarshalAs(UnmanagedType.Interface)] IPXC_TState pState);
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_EState GetEState();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetEState([In, MarshalAs(UnmanagedType.Interface)] IPXC_EState pState);
        /// <summary>
        /// These path calls take plain coordinates and return nothing, so there is no result to
        /// check after each step.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Path_Reset();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Path_MoveTo([In] double nX, [In] double nY);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Path_LineTo([In] double nX, [In] double nY);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Path_CurveTo([In] double nX1, [In] double nY1, [In] double nX2, [In] double nY2, [In] double nX3, [In] double nY3);
        /// <summary>
        /// Takes an origin plus width and height, not two corner points.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Path_Rect([In] double nX, [In] double nY, [In] double nW, [In] double nH);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Path_ClosePath();
        /// <summary>
        /// Outputs the command and point counts under the same names that Path_GetData takes as
        /// inputs, so buffers for that call can be sized from these two values.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Path_GetDataSize([ComAliasName("PDFXEdit.ULONG_T"), Out] out uint nNumCmds, [Out, ComAliasName("PDFXEdit.ULONG_T")] out uint nNumPts);
        /// <summary>
        /// Callers pass the first element of each buffer, and the counts tell the native side how
        /// many entries to fill, so each buffer must hold at least as many entries as its count.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Path_GetData(out PXC_CI_PathCommands pCmds, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nNumCmds, out double pPts, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nNumPts);
        /// <summary>
        /// Same pointer-plus-count form as Path_GetData but for input, so the counts must not
        /// exceed the lengths of the arrays whose first elements are passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Path_SetData([In] ref PXC_CI_PathCommands pCmds, [ComAliasName("PDFXEdit.ULONG_T"), In] uint nNumCmds, [In] ref double pPts, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nNumPts);
        /// <summary>
        /// The SA pair exchanges whole managed arrays, so no separate count or size query is
        /// needed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Path_GetDataSA(out Array pCmds, out Array pPts);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Path_SetDataSA([In] Array pCmds, [In] Array pPts);
        [DispId(0x60010018), ComAliasName("PDFXEdit.ULONG_T")]
        uint Path_PaintOp { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set; }
        /// <summary>
        /// An image can be reached either through this numeric handle or as the interface object
        /// exposed by Image_Object.
        /// </summary>
        [ComAliasName("PDFXEdit.ULONG_T"), DispId(0x6001001A)]
        uint Image_Handle { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set; }
        [DispId(0x6001001C)]
        IPXC_Image Image_Object { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x6001001E)]
        IPXS_PDFVariant InlineImage_Dict { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// When nFlags is omitted, C# supplies 0 at the call site.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        IMemBlock InlineImage_GetData([In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void InlineImage_SetData([In, MarshalAs(UnmanagedType.Interface)] IMemBlock pData, [ComAliasName("PDFXEdit.ULONG_T"), In] uint nFlags = 0);
        [DispId(0x60010022), ComAliasName("PDFXEdit.ULONG_T")]
        uint XForm_Handle { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set; }
        [ComAliasName("PDFXEdit.ULONG_T"), DispId(0x60010024)]
        uint Shade_Handle { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set; }
        /// <summary>
        /// MC_Tag exchanges the tag as a BSTR string, while MC_TagA exchanges it as an unsigned
        /// number.
        /// </summary>
        [DispId(0x60010026)]
        string MC_Tag { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x60010028), ComAliasName("PDFXEdit.ULONG_T")]
        uint MC_TagA { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, ComAliasName("PDFXEdit.ULONG_T")] set; }
        /// <summary>
        /// Marshaled as IUnknown, so callers receive a plain object and must cast it to a specific
        /// interface before using it.
        /// </summary>
        [DispId(0x6001002A)]
        object MC_OC { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IUnknown)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.IUnknown)] set; }
        [DispId(0x6001002C)]
        bool MC_HasParams { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x6001002D)]
        IPXC_ContentItems MC_Items { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// The out flag reports whether the dictionary is inline; MC_SetDict takes the same flag
        /// back as bInline.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_PDFVariant MC_GetDict(out bool bIsInline);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MC_SetDict([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pDict, [In] bool bInline);
        /// <summary>
        /// Text can be read as a raw buffer sized by the caller, as a managed array, as a PDF
        /// variant through Text_GetData2, or as a string through Text_GetText.
        /// </summary>
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        uint Text_GetTextLen();
        /// <summary>
        /// The byte buffer is passed by reference to its first element with its length in
        /// nDataSize, so the buffer must be at least that long.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Text_GetData([In] ref byte pData, [ComAliasName("PDFXEdit.ULONG_T"), In] uint nDataSize);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Text_GetDataSA(out Array pData);
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        uint Text_GetGlyphsCount();
        /// <summary>
        /// As with Text_GetData, pGlyphs is the first element of a caller-owned buffer, and nCount
        /// gives how many entries it holds.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Text_GetGlyphs([In] ref ushort pGlyphs, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nCount);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Text_GetGlyphsSA(out Array pGlyphs);
        /// <summary>
        /// Text_SetData, Text_SetData2 and Text_SetDataSA accept the new content as a byte buffer,
        /// a PDF variant or a managed array; each takes a new text state and returns an offset in
        /// stOffset.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Text_SetData([In] ref byte pCIDs, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nSize, [MarshalAs(UnmanagedType.Interface), In] IPXC_TState pNewTextState, out PXC_PointF stOffset);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Text_SetData2([In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pTJ, [MarshalAs(UnmanagedType.Interface), In] IPXC_TState pNewTextState, out PXC_PointF stOffset);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Text_SetDataSA([In] Array pCIDs, [In, MarshalAs(UnmanagedType.Interface)] IPXC_TState pNewTextState, out PXC_PointF stOffset);
        /// <summary>
        /// Clip_Items returns a collection, while Clip_Prev returns a single item of this same
        /// interface type, so callers can step from one clip item to another.
        /// </summary>
        [DispId(0x60010039)]
        IPXC_ContentItems Clip_Items { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x6001003A)]
        IPXC_ContentItem Clip_Prev { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// With both arguments omitted, the call asks for color output with relative colorimetric
        /// rendering intent.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IIXC_Page Image_CreateIXCPage([In] bool bToGraycale = false, [In] PXC_RenderingIntent nRI = PXC_RenderingIntent.RI_RelativeColorimetric);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IPXS_PDFVariant Text_GetData2();
        /// <summary>
        /// With both arguments omitted, chInvalid and nFlags are passed as 0.
        /// </summary>
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        string Text_GetText([In] ushort chInvalid = 0, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        /// <summary>
        /// Same caller-sized buffer form as Text_GetGlyphs, but with float entries.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Text_GetGlyphOffsets([In] ref float pOffsets, [ComAliasName("PDFXEdit.ULONG_T"), In] uint nCount);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Text_GetGlyphOffsetsSA(out Array pOffsets);
        /// <summary>
        /// The box for the glyph selected by nIndex is written to stBBox as a float rectangle.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Text_GetGlyphBBox([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, out PXC_RectF stBBox);
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        uint Text_GetDataSize();
        [DispId(0x60010042)]
        string XForm_RefName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// Replaces the grayscale bool of Image_CreateIXCPage with a flags word whose default is 0,
        /// keeping the same rendering-intent default.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]
        IIXC_Page Image_CreateIXCPageEx([In] uint nFlags = 0, [In] PXC_RenderingIntent nRI = PXC_RenderingIntent.RI_RelativeColorimetric);
    }
}
