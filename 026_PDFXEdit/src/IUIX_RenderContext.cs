/*
 * Declares the managed COM view of a native drawing surface that paints text, images, raw pixels,
 * icons, rectangles, ovals, lines and polygons. Each call goes through runtime COM interop to the
 * native object. The runtime binds members to vtable slots in declaration order, so members must
 * not be reordered, inserted or removed. Every drawing call except FillUpdateRegion takes at least
 * one rectangle by reference. DrawStringAndCache returns a cache object that OutDrawStringCache
 * can draw again later with a new rectangle, colour and clip.
 */
namespace PDFXEdit {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The GUID must equal the native interface identifier, or casting a COM object to this
    /// interface fails at run time.
    /// </summary>
    [GuidAttribute("68983D9D-21E5-4A11-9928-74C284E8059A")]
    [TypeLibTypeAttribute(((short)(4288)))]
    [ComImportAttribute()]
    public interface IUIX_RenderContext {
        
        /// <summary>
        /// Getter and property share one dispatch id, as with every property here. The result is
        /// typed as this same interface, so contexts can be walked upward one Parent at a time.
        /// </summary>
        [DispIdAttribute(1610743808)]
        IUIX_RenderContext Parent {
            [DispIdAttribute(1610743808)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Returns the same IUIX_ImageData type that DrawImage takes as its source, so one
        /// context's data can be drawn into another.
        /// </summary>
        [DispIdAttribute(1610743809)]
        IUIX_ImageData Data {
            [DispIdAttribute(1610743809)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The count goes in and comes back by reference, so the caller supplies an initial value
        /// and reads the updated one after the call.
        /// </summary>
        [DispIdAttribute(1610743810)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        tagRECT GetUpdateRegion([Out()] out tagRECT stUpdateRects, [In()] [Out()] ref int nUpdateRectsCount);
        
        [DispIdAttribute(1610743811)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Resize([In()] int nWidth, [In()] int nHeight);
        
        /// <summary>
        /// pRect is in/out and may hold a changed rectangle afterward. The clip rectangle is a ref
        /// struct and cannot be null. The last two interface arguments default to null, so callers
        /// may omit them.
        /// </summary>
        [DispIdAttribute(1610743812)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawString([In()] [MarshalAs(UnmanagedType.LPWStr)] string pString, [In()] int nLength, [In()] [Out()] ref tagRECT pRect, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Font pFont, [In()] int nColor, [In()] int nFlags, [In()] ref tagRECT pClipRect, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_ColorsTable pTagColors = null, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_DrawStringTags pTagsOut = null);
        
        /// <summary>
        /// Takes the same arguments as DrawString, but also returns a cache object that is meant to
        /// be passed to OutDrawStringCache.
        /// </summary>
        [DispIdAttribute(1610743813)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IUIX_DrawStringCache DrawStringAndCache([In()] [MarshalAs(UnmanagedType.LPWStr)] string pString, [In()] int nLength, [In()] [Out()] ref tagRECT pRect, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Font pFont, [In()] int nColor, [In()] int nFlags, [In()] ref tagRECT pClipRect, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_ColorsTable pTagColors = null, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_DrawStringTags pTagsOut = null);
        
        /// <summary>
        /// Unlike DrawString, the rectangle here is input only, so nothing is written back to the
        /// caller's rectangle.
        /// </summary>
        [DispIdAttribute(1610743814)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OutDrawStringCache([In()] [MarshalAs(UnmanagedType.Interface)] IUIX_DrawStringCache pCache, [In()] ref tagRECT pRect, [In()] int nColor, [In()] ref tagRECT pClipRect, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_ColorsTable pTagColors = null);
        
        /// <summary>
        /// pSrcRect has no [In] marking but is still passed by reference. When omitted, the
        /// trailing arguments pass 0, 0, 1, 0 and an opacity of 1.
        /// </summary>
        [DispIdAttribute(1610743815)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawImage([In()] [MarshalAs(UnmanagedType.Interface)] IUIX_ImageData pSrc, [In()] ref tagRECT pDstRect, ref tagRECT pSrcRect, [In()] ref tagRECT pClipRect, [In()] int nScaleH = 0, [In()] int nScaleV = 0, [In()] int nStretchMethod = 1, [In()] int nFlags = 0, [In()] double nOpacity = 1d);

        /// <summary>
        /// The IntPtr is handed over as a raw address with no marshaling. The caller must keep the
        /// memory valid, and pinned if it is managed, for the whole call, and size, stride and
        /// rectangles must stay inside it.
        /// </summary>
        [DispIdAttribute(1610743816)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawPixels([In()] System.IntPtr pSrcBGRA, [In()] int nSrcWidth, [In()] int nSrcHeight, [In()] int nSrcStride, [In()] ref tagRECT pDstRect, [In()] ref tagRECT pSrcRect, [In()] ref tagRECT pClipRect, [In()] int nScaleH = 0, [In()] int nScaleV = 0, [In()] int nStretchMethod = 1, 
                    [In()] int nFlags = 0, [In()] double nOpacity = 1d);

        [DispIdAttribute(1610743817)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawIcon([In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Icon pIcon, [In()] ref tagRECT stDstRect, [In()] ref tagRECT stClipRect, [In()] int nNewScaleType = 0, [In()] int nFlags = 0, [In()] double nOpacity = 1d);

        /// <summary>
        /// bAlphaBlend defaults to true here, while FillUpdateRegion below defaults it to false.
        /// </summary>
        [DispIdAttribute(1610743818)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void FillSolidRect([In()] ref tagRECT stRect, [In()] int nColor, [In()] bool bAlphaBlend = true);
        
        /// <summary>
        /// Needs no rectangle. Called with no arguments, it passes colour 0 with blending off.
        /// </summary>
        [DispIdAttribute(1610743819)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void FillUpdateRegion([In()] int nColor = 0, [In()] bool bAlphaBlend = false);
        
        /// <summary>
        /// Unlike FillSolidRect, this call needs both a thickness and a clip rectangle.
        /// </summary>
        [DispIdAttribute(1610743820)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawSolidBorder([In()] ref tagRECT stRect, [In()] int nColor, [In()] int nThickness, [In()] ref tagRECT stClipRect, [In()] bool bAlphaBlend = true);
        
        [DispIdAttribute(1610743821)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawRect([In()] ref tagRECT stRect, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Brush pBrush, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Pen pPen, [In()] ref tagRECT stClipRect, [In()] double nOpacity = 1d);
        
        /// <summary>
        /// Takes four separate radius values in addition to the brush, pen and clip used by
        /// DrawRect.
        /// </summary>
        [DispIdAttribute(1610743822)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawRoundRect([In()] ref tagRECT stRect, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Brush pBrush, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Pen pPen, [In()] double nR0, [In()] double nR1, [In()] double nR2, [In()] double nR3, [In()] ref tagRECT stClipRect, [In()] double nOpacity = 1d);
        
        /// <summary>
        /// The default start and stop values of 0 and 360 cover a full turn, and the default mode
        /// is UIX_DrawOval_Ellipse.
        /// </summary>
        [DispIdAttribute(1610743823)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawOval([In()] ref tagRECT stRect, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Brush pBrush, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Pen pPen, [In()] ref tagRECT stClipRect, [In()] UIX_DrawOvalMode nMode = UIX_DrawOvalMode.UIX_DrawOval_Ellipse, [In()] double nStartAndle = 0d, [In()] double nStopAndle = 360d, [In()] double nOpacity = 1d);
        
        [DispIdAttribute(1610743824)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawLine([In()] ref tagPOINT stStart, [In()] ref tagPOINT stStop, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Pen pPen, [In()] ref tagRECT stClipRect, [In()] double nOpacity = 1d);
        
        /// <summary>
        /// Same as DrawLine, but the end points are tagPOINTF instead of tagPOINT.
        /// </summary>
        [DispIdAttribute(1610743825)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawLine2([In()] ref tagPOINTF stStart, [In()] ref tagPOINTF stStop, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Pen pPen, [In()] ref tagRECT stClipRect, [In()] double nOpacity = 1d);
        
        /// <summary>
        /// Takes its points from an IUIX_PolyPolygonSrc object. bClosed defaults to true.
        /// </summary>
        [DispIdAttribute(1610743826)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawPolyPolygon([In()] [MarshalAs(UnmanagedType.Interface)] IUIX_PolyPolygonSrc pPP, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Brush pBrush, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Pen pPen, [In()] ref tagRECT stClipRect, [In()] double nRoundRadius = 0d, [In()] double nOpacity = 1d, [In()] bool bClosed = true);
        
        /// <summary>
        /// Unlike DrawString, the highlight object has no default and must be supplied, and this
        /// call has no tags-out argument.
        /// </summary>
        [DispIdAttribute(1610743827)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawStringAndHighlight([In()] [MarshalAs(UnmanagedType.LPWStr)] string pString, [In()] int nLength, [In()] [Out()] ref tagRECT pRect, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Font pFont, [In()] int nColor, [In()] int nFlags, [In()] ref tagRECT pClipRect, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_DrawStringHighlight pHighlight, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_ColorsTable pTagColors = null);
        
        /// <summary>
        /// Same argument layout as DrawPolyPolygon, but the shape comes from an IUIX_PolygonSrc.
        /// </summary>
        [DispIdAttribute(1610743828)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawPolygon([In()] [MarshalAs(UnmanagedType.Interface)] IUIX_PolygonSrc pPP, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Brush pBrush, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Pen pPen, [In()] ref tagRECT stClipRect, [In()] double nRoundRadius = 0d, [In()] double nOpacity = 1d, [In()] bool bClosed = true);
        
        /// <summary>
        /// The points arrive as one by-reference tagPOINTF with a separate nCount, so the caller
        /// must pass a count that matches the points it supplies.
        /// </summary>
        [DispIdAttribute(1610743829)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawPolygon2([In()] ref tagPOINTF pPP, [In()] [ComAliasName("PDFXEdit.ULONG_T")] System.UInt32 nCount, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Brush pBrush, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Pen pPen, [In()] ref tagRECT stClipRect, [In()] double nRoundRadius = 0d, [In()] double nOpacity = 1d, [In()] bool bClosed = true);
    }
}
