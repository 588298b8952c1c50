/*
 * Declares the managed face of a native COM drawing object. The runtime forwards each call, by
 * vtable slot, to that object, and none of the methods run managed code. The members build and
 * paint paths, set text, line, colour and pattern state, transform coordinates, place images,
 * forms and shadings, open and close tagged containers, and read the current matrix. Arguments
 * cross the boundary as their attributes direct: strings as null-terminated UTF-16, numeric
 * buffers as a pointer to the first element plus a count or as a SAFEARRAY, and structs by
 * reference.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
	/// <summary>
	/// The GUID is the identity used when a native object is cast to this interface, so it must
	/// match the native declaration. Because the interface derives only from IUnknown, the order of
	/// the members below fixes their vtable slots after the three IUnknown methods. Inserting,
	/// removing or reordering any member sends every later call to the wrong native method.
	/// </summary>
	[ComImport()]
	[Guid("4B22F741-E083-463F-A28B-60E4D9750AA5")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[TypeLibType(TypeLibTypeFlags.FNonExtensible)]
	public interface IPXC_ContentCreator
	{
		/// <summary>
		/// The content object goes in as a raw interface pointer and is input only; the managed
		/// signature does not check whether a content object is already attached.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Attach([MarshalAs(UnmanagedType.Interface), In] IPXC_Content pContent);

		/// <summary>
		/// Takes no argument and returns the same interface type that Attach accepts, marshalled
		/// back as an interface pointer.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IPXC_Content Detach();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void MoveTo([In] double nX, [In] double nY);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void LineTo([In] double nX, [In] double nY);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void CurveTo([In] double nX0, [In] double nY0, [In] double nX1, [In] double nY1, [In] double nX2, [In] double nY2);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void ConicTo([In] double nX0, [In] double nY0, [In] double nX1, [In] double nY1);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void Rect([In] double nLeft, [In] double nBottom, [In] double nRight, [In] double nTop);

		/// <summary>
		/// The caller passes a reference to the first element of a double array, for example ref
		/// coords[0], and the native side receives it as a pointer. Nothing ties nCount to the
		/// array's real length, so a count larger than the buffer makes the native code read past
		/// its end.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void PolyCurve([In] ref double pCoords, [ComAliasName("PDFXEdit.ULONG_T"), In] uint nCount, [In] bool bFirstMove = default(bool));

		/// <summary>
		/// Uses the same pointer-plus-count convention as PolyCurve, with the same need to keep
		/// nCount within the buffer.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Polygon([In] ref double pCoords, [ComAliasName("PDFXEdit.ULONG_T"), In] uint nCount, [In] bool bFirstMove = default(bool));

		/// <summary>
		/// The managed Array is marshalled as a SAFEARRAY that carries its own bounds, which is why
		/// this form has no count parameter.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void PolyCurveSA([In] Array pCoords, [In] bool bFirstMove = default(bool));

		[MethodImpl(MethodImplOptions.InternalCall)]
		void PolygonSA([In] Array pCoords, [In] bool bFirstMove = default(bool));

		[MethodImpl(MethodImplOptions.InternalCall)]
		void RoundRect([In] double nLeft, [In] double nBottom, [In] double nRight, [In] double nTop, [In] double nEllipseW, [In] double nEllipseH);

		/// <summary>
		/// All five structs are passed by pointer and marked In, so the native side reads them and
		/// nothing is copied back into the caller's variables.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RoundRectEx([In] ref PXC_Rect pRect, [In] ref PXC_Size pLeftBottom, [In] ref PXC_Size pRightBottom, [In] ref PXC_Size pRightTop, [In] ref PXC_Size pLeftTop);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void Ellipse([In] double nLeft, [In] double nBottom, [In] double nRight, [In] double nTop);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void Circle([In] double nCenterX, [In] double nCenterY, [In] double nRadius);

		/// <summary>
		/// bMove defaults to true here and in Arc2 and CircleArc, so callers that omit it get that
		/// value.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Arc([In] ref PXC_Rect pRect, [In] double nAlpha, [In] double nBeta, [In] bool bMove = true);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void Arc2([In] ref PXC_Rect pRect, [In] double nX1, [In] double nY1, [In] double nX2, [In] double nY2, [In] bool bMove = true);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void CircleArc([In] double nCenterX, [In] double nCenterY, [In] double nRadius, [In] double nAlpha, [In] double nBeta, [In] bool bMove = true);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void Chord([In] ref PXC_Rect pRect, [In] double nAlpha, [In] double nBeta);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void Chord2([In] ref PXC_Rect pRect, [In] double nX1, [In] double nY1, [In] double nX2, [In] double nY2);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void Pie([In] ref PXC_Rect pRect, [In] double nAlpha, [In] double nBeta);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void Pie2([In] ref PXC_Rect pRect, [In] double nX1, [In] double nY1, [In] double nX2, [In] double nY2);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void ClosePath();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void FillPath([In] bool Close, [In] bool stroke, [In] PXC_FillRule rule);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void StrokePath([In] bool Close);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void ClipPath([In] PXC_FillRule rule, [In] bool bEndPath);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetFont([MarshalAs(UnmanagedType.Interface), In] IPXC_Font pFont);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetFontHandle([ComAliasName("PDFXEdit.ULONG_T"), In] uint nFontHandle);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetFontSize([In] double nFontSize);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetTextRenderMode([In] PXC_TextRenderingMode nTextRenderingMode);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetTextScale([In] double nTextScale);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetCharSpace([In] double nCharSpace);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetWordSpace([In] double nWordSpace);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetTextMatrix([In] ref PXC_Matrix pTextMatrix);

		/// <summary>
		/// pText is copied into a null-terminated UTF-16 buffer for the call. nTextLen and nFlags
		/// default to -1 and 0 and are passed through unchanged.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ShowTextLine([In] double nX, [In] double nY, [MarshalAs(UnmanagedType.LPWStr), In] string pText, [In] int nTextLen = -1, [ComAliasName("PDFXEdit.ULONG_T"), In] uint nFlags = 0u);

		/// <summary>
		/// Width and height come back through the two out parameters. nTextLen sits after them so
		/// it can still be left at its default of -1.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void CalcTextSize([In] double nFontSize, [MarshalAs(UnmanagedType.LPWStr), In] string pText, out double pWidth, out double pHeight, [In] int nTextLen = -1);

		/// <summary>
		/// nFlags has Optional without a default value, so C# supplies 0 when it is omitted. The
		/// text length defaults to -1 and the three format and callback interfaces default to null.
		/// pRect and pClip must still be supplied by ref. Although pTextBounds is marked Optional,
		/// C# requires an out argument to receive the bounds.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ShowTextBlock([MarshalAs(UnmanagedType.LPWStr), In] string pText, [In] ref PXC_Rect pRect, [In] ref PXC_Rect pClip, [ComAliasName("PDFXEdit.ULONG_T"), In, Optional] uint nFlags, [In, Optional, DefaultParameterValue(-(1))] int nTextLen, [MarshalAs(UnmanagedType.Interface), In, Optional, DefaultParameterValue(null)] IPXC_CharFormat pCharFmt, [MarshalAs(UnmanagedType.Interface), In, Optional, DefaultParameterValue(null)] IPXC_ParaFormat pParaFmt, [MarshalAs(UnmanagedType.Interface), In, Optional, DefaultParameterValue(null)] IPXC_DrawTextCallbacks pCallbacks, [Optional] out PXC_Rect pTextBounds);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void TranslateCS([In] double nDX, [In] double nDY);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void ScaleCS([In] double nSX, [In] double nSY);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void RotateCS([In] double nAngle);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void ConcatCS([In] ref PXC_Matrix pMatrix);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetLineWidth([In] double nWidth);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetMiterLimit([In] double nMiterLimit);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetLineJoin([In] PXC_LineJoin nLineJoin);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetLineCap([In] PXC_LineCap nLineCap);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetDash([In] double nB, [In] double nG, [In] double nOffset = default(double));

		/// <summary>
		/// Uses the same ref-first-element plus count convention as PolyCurve, so nCount must not
		/// exceed the array passed.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetDashEx([In] ref double pArr, [ComAliasName("PDFXEdit.ULONG_T"), In] uint nCount, [In] double nOffset = default(double));

		/// <summary>
		/// The dash array travels as a SAFEARRAY with its own length, in place of SetDashEx's
		/// explicit count.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetDashCA([In] Array pArr, [In] double nOffset = default(double));

		[MethodImpl(MethodImplOptions.InternalCall)]
		void NoDash();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetStrokeAdjust([In] bool bAdjust);

		/// <summary>
		/// Calling this without an argument sends 1.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetFlatnessTolerance([In] double nValue = 1d);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetRenderingIntent([In] PXC_RenderingIntent ri);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetBlendMode([In] PXC_BlendMode nBM);

		/// <summary>
		/// Takes colours as IColor. SetColor2 below takes IPXC_Color instead, so pick the overload
		/// that matches the colour objects you hold.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetColor([MarshalAs(UnmanagedType.Interface), In] IColor pFillColor, [MarshalAs(UnmanagedType.Interface), In] IColor pStrokeColor);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetColor2([MarshalAs(UnmanagedType.Interface), In] IPXC_Color pFillColor, [MarshalAs(UnmanagedType.Interface), In] IPXC_Color pStrokeColor);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetStrokeColorRGB([ComAliasName("PDFXEdit.ULONG_T"), In] uint nRGBColor);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetFillColorRGB([ComAliasName("PDFXEdit.ULONG_T"), In] uint nRGBColor);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetColorRGB([ComAliasName("PDFXEdit.ULONG_T"), In] uint nRGBColor);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetFillAlpha([In] double nAlpha);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetStrokeAlpha([In] double nAlpha);

		/// <summary>
		/// These three pattern setters differ only in how the optional colour is given: an
		/// IPXC_Color here, an IColor in SetPattern2, or a packed uint in SetPatternRGB. They
		/// default to null, null and 0 respectively.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetPattern([MarshalAs(UnmanagedType.Interface), In] IPXC_Pattern pPattern, [In] bool bFill, [MarshalAs(UnmanagedType.Interface), In] IPXC_Color pColor = null);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetPattern2([MarshalAs(UnmanagedType.Interface), In] IPXC_Pattern pPattern, [In] bool bFill, [MarshalAs(UnmanagedType.Interface), In] IColor pColor = null);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetPatternRGB([MarshalAs(UnmanagedType.Interface), In] IPXC_Pattern pPattern, [In] bool bFill, [ComAliasName("PDFXEdit.ULONG_T"), In] uint nColor = 0u);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetShadeAsPattern([MarshalAs(UnmanagedType.Interface), In] IPXC_Shading pShade, [In] bool bFill);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void PlaceImage([MarshalAs(UnmanagedType.Interface), In] IPXC_Image pImage);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void PlaceXForm([MarshalAs(UnmanagedType.Interface), In] IPXC_XForm pXForm, [MarshalAs(UnmanagedType.LPWStr), In] string pRefName);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void Shade([MarshalAs(UnmanagedType.Interface), In] IPXC_Shading pShade);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SaveState();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void RestoreState();

		/// <summary>
		/// pParams defaults to null, in which case a null interface pointer is passed to the native
		/// side.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AddPlace([MarshalAs(UnmanagedType.LPWStr), In] string pTag, [MarshalAs(UnmanagedType.Interface), In] IPXS_PDFVariant pParams = null);

		/// <summary>
		/// Like AddPlace, pParams defaults to null. The managed interface does not enforce that a
		/// later EndContainer pairs with this call; that pairing is left to the caller.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void StartContainer([MarshalAs(UnmanagedType.LPWStr), In] string pTag, [MarshalAs(UnmanagedType.Interface), In] IPXS_PDFVariant pParams = null);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void EndContainer();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetSMask([MarshalAs(UnmanagedType.Interface), In] IPXC_SoftMask pSoftMask);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void ResetAllStatesToDefault();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void Reset();

		/// <summary>
		/// The target rectangle is passed by pointer, and nFlags defaults to 0; PlaceXFormEx below
		/// follows the same pattern with an extra reference name string.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void PlaceImageEx([MarshalAs(UnmanagedType.Interface), In] IPXC_Image pImage, [In] ref PXC_Rect pRect, [ComAliasName("PDFXEdit.ULONG_T"), In] uint nFlags = 0u);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void PlaceXFormEx([MarshalAs(UnmanagedType.Interface), In] IPXC_XForm pXForm, [In] ref PXC_Rect pRect, [MarshalAs(UnmanagedType.LPWStr), In] string pRefName, [ComAliasName("PDFXEdit.ULONG_T"), In] uint nFlags = 0u);

		/// <summary>
		/// Both buffers are passed as pointers to their first elements and share the single nCount.
		/// pGlyphs and pOffsets must each hold at least nCount entries, which means one offset
		/// point per glyph id.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ShowGlyphs([In] ref ushort pGlyphs, [In] ref PXC_Point pOffsets, [ComAliasName("PDFXEdit.ULONG_T"), In] uint nCount);

		/// <summary>
		/// The only property is read-only. Its getter takes the last vtable slot and returns the
		/// matrix struct by value, so changing the returned copy does not change the native state.
		/// </summary>
		[DispId(1610678350)]
		PXC_Matrix CTM
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}
	}
}
