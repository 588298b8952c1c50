/*
 * Declares managed views of native COM interfaces for a logging channel and for 2D geometry math.
 * ILogServer is the logging entry point: a caller registers an object implementing ILogListener,
 * optionally with a maximum level, and messages are then delivered to its OnLogMsg as ILogMsg
 * objects whose getters expose the type, numeric fields, text and attached objects. IMathHelper
 * groups matrix, point, rectangle and quad operations, most of them in a double form and a float
 * form suffixed F, with DF forms mixing a double matrix and float geometry. Every member is
 * implemented natively and called through the COM vtable, so declaration order, not names, decides
 * which native method runs.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The callback side of logging, implemented by managed code and handed to
    /// ILogServer.RegisterListener. The same listener reference is what UnregisterListener and
    /// SetListenerMaxLevel take to refer to it.
    /// </summary>
    [ComImport, Guid("D6481642-A74B-42A2-B5D0-94247699EC12"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface ILogListener
    {
        /// <summary>
        /// The message type arrives as a separate argument, so a listener can filter on nType
        /// before reading any property of pMsg, each of which is another call across the COM
        /// boundary.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnLogMsg([In] LogMsgType nType, [In, MarshalAs(UnmanagedType.Interface)] ILogMsg pMsg);
    }

    /// <summary>
    /// Only getters are declared, so a message is read through this interface, never built;
    /// ILogServer.Msg takes parameters that correspond by name to these eight properties.
    /// </summary>
    [Guid("D52738DB-591C-4B2E-97FB-A308866F0733"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComImport]
    public interface ILogMsg
    {
        /// <summary>
        /// On an IUnknown-only interface these DispIds play no part in dispatch; the getter order
        /// below fixes the vtable slots, so a new property may only be appended at the end.
        /// </summary>
        [DispId(0x60020000)]
        LogMsgType Type { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60020001)]
        int Area { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60020002)]
        int Code { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60020003)]
        int CtxType { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60020004)]
        int ObjType { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Returned as a BSTR, which the marshaler copies into a managed string and then frees.
        /// </summary>
        [DispId(0x60020005)]
        string Text { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Ctx and Obj come back as runtime-callable wrappers over a raw IUnknown, so a caller must
        /// cast them to a concrete interface before use.
        /// </summary>
        [DispId(0x60020006)]
        object Ctx { [return: MarshalAs(UnmanagedType.IUnknown)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x60020007)]
        object Obj { [return: MarshalAs(UnmanagedType.IUnknown)] [MethodImpl(MethodImplOptions.InternalCall)] get; }
    }

    /// <summary>
    /// Listener registration and message submission, with three Msg overloads that differ in how
    /// much data they carry.
    /// </summary>
    [Guid("4E50F5DD-AF02-4325-836F-AA750CAD8527"), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface ILogServer
    {
        /// <summary>
        /// When nMaxLevel is omitted, -1 is passed. C# compiles optional defaults into each call
        /// site, so changing the default here reaches callers only once they are rebuilt.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RegisterListener([In, MarshalAs(UnmanagedType.Interface)] ILogListener pListener, [In] int nMaxLevel = -1);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void UnregisterListener([In, MarshalAs(UnmanagedType.Interface)] ILogListener pListener);
        /// <summary>
        /// Takes the listener reference used at registration together with a new level.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetListenerMaxLevel([In, MarshalAs(UnmanagedType.Interface)] ILogListener pListener, [In] int nMaxLevel);
        /// <summary>
        /// sText is marshaled as a null-terminated UTF-16 pointer that is valid only during the
        /// call. pCtx and pObj go across as raw IUnknown pointers, so a null object becomes a null
        /// pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Msg([In] LogMsgType nType, [In, MarshalAs(UnmanagedType.LPWStr)] string sText, [In] int nArea, [In] int nCode, [In] int nCtxType, [In, MarshalAs(UnmanagedType.IUnknown)] object pCtx, [In] int nObjType, [In, MarshalAs(UnmanagedType.IUnknown)] object pObj);
        /// <summary>
        /// Carries no context or object; area and code default to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Msg2([In] LogMsgType nType, [In, MarshalAs(UnmanagedType.LPWStr)] string sText, [In] int nArea = 0, [In] int nCode = 0);
        /// <summary>
        /// Takes neither text nor type. Code comes before area here, whereas Msg and Msg2 put area
        /// first, so positional arguments cannot be copied between these overloads.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Msg3([In] int nCode, [In] int nArea = 0);
    }

    /// <summary>
    /// Inputs marked [In] ref are passed by pointer instead of by value. Results come back either
    /// as the return value or, for [In, Out] ref parameters, written into the caller's variable.
    /// </summary>
    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("F6C02B27-4D99-4737-AB4C-A50830ECA67B")]
    public interface IMathHelper
    {
        /// <summary>
        /// Predicates return their answer directly. Because the interface keeps the default
        /// non-PreserveSig signatures, a failing HRESULT surfaces as a COMException rather than as
        /// false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Matrix_IsNull([In] ref PXC_Matrix pMatrix);
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Matrix_IsNullF([In] ref PXC_MatrixF pMatrix);
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Matrix_IsIdentity([In] ref PXC_Matrix pMatrix);
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Matrix_IsIdentityF([In] ref PXC_MatrixF pMatrix);
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Matrix_IsAffine([In] ref PXC_Matrix pMatrix);
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Matrix_IsAffineF([In] ref PXC_MatrixF pMatrix);
        /// <summary>
        /// Compares two matrices that are both passed by reference, in the double or float form.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Matrix_IsEqual([In] ref PXC_Matrix pA, [In] ref PXC_Matrix pB);
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Matrix_IsEqualF([In] ref PXC_MatrixF pA, [In] ref PXC_MatrixF pB);
        [MethodImpl(MethodImplOptions.InternalCall)]
        double Matrix_GetDeterminant([In] ref PXC_Matrix pMatrix);
        [MethodImpl(MethodImplOptions.InternalCall)]
        float Matrix_GetDeterminantF([In] ref PXC_MatrixF pMatrix);
        [MethodImpl(MethodImplOptions.InternalCall)]
        double Matrix_GetScale([In] ref PXC_Matrix pMatrix);
        [MethodImpl(MethodImplOptions.InternalCall)]
        float Matrix_GetScaleF([In] ref PXC_MatrixF pMatrix);
        /// <summary>
        /// Reset writes into the passed matrix in place, unlike the builder methods below, which
        /// deliver their result as a return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Matrix_Reset([In, Out] ref PXC_Matrix pMatrix);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Matrix_ResetF([In, Out] ref PXC_MatrixF pMatrix);
        /// <summary>
        /// The result comes back as the return value and pMatrix is declared [In] only, so callers
        /// must assign the returned matrix.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_Matrix Matrix_Invert([In] ref PXC_Matrix pMatrix);
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_MatrixF Matrix_InvertF([In] ref PXC_MatrixF pMatrix);
        /// <summary>
        /// Operand order is pA, then pB. Matrix multiplication is not commutative, so swapping the
        /// arguments changes the combined transform.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_Matrix Matrix_Multiply([In] ref PXC_Matrix pA, [In] ref PXC_Matrix pB);
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_MatrixF Matrix_MultiplyF([In] ref PXC_MatrixF pA, [In] ref PXC_MatrixF pB);
        /// <summary>
        /// Arguments are both points of the first line, then both points of the second, as the 1
        /// and 2 suffixes show.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_Matrix Matrix_LineToLine([In] ref PXC_Point ptA1, [In] ref PXC_Point ptB1, [In] ref PXC_Point ptA2, [In] ref PXC_Point ptB2);
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_MatrixF Matrix_LineToLineF([In] ref PXC_PointF ptA1, [In] ref PXC_PointF ptB1, [In] ref PXC_PointF ptA2, [In] ref PXC_PointF ptB2);
        /// <summary>
        /// Takes all three points of the first set, then all three of the second. Three point pairs
        /// are exactly what fixes an affine map.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_Matrix Matrix_ParlToParl([In] ref PXC_Point ptA1, [In] ref PXC_Point ptB1, [In] ref PXC_Point ptC1, [In] ref PXC_Point ptA2, [In] ref PXC_Point ptB2, [In] ref PXC_Point ptC2);
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_MatrixF Matrix_ParlToParlF([In] ref PXC_PointF ptA1, [In] ref PXC_PointF ptB1, [In] ref PXC_PointF ptC1, [In] ref PXC_PointF ptA2, [In] ref PXC_PointF ptB2, [In] ref PXC_PointF ptC2);
        /// <summary>
        /// rcFrom comes first and rcTo second.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_Matrix Matrix_RectToRect([In] ref PXC_Rect rcFrom, [In] ref PXC_Rect rcTo);
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_MatrixF Matrix_RectToRectF([In] ref PXC_RectF rcFrom, [In] ref PXC_RectF rcTo);
        /// <summary>
        /// Rotate, Scale, Skew and Translate each take a starting matrix and return the altered
        /// one, so chaining them means feeding each result into the next call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_Matrix Matrix_Rotate([In] ref PXC_Matrix pMatrix, [In] double nAngle);
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_MatrixF Matrix_RotateF([In] ref PXC_MatrixF pMatrix, [In] float nAngle);
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_Matrix Matrix_Scale([In] ref PXC_Matrix pMatrix, [In] double nScaleX, [In] double nScaleY);
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_MatrixF Matrix_ScaleF([In] ref PXC_MatrixF pMatrix, [In] float nScaleX, [In] float nScaleY);
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_Matrix Matrix_Skew([In] ref PXC_Matrix pMatrix, [In] double nAngleV, [In] double nAngleH);
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_MatrixF Matrix_SkewF([In] ref PXC_MatrixF pMatrix, [In] float nAngleV, [In] float nAngleH);
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_Matrix Matrix_Translate([In] ref PXC_Matrix pMatrix, [In] double nDX, [In] double nDY);
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_MatrixF Matrix_TranslateF([In] ref PXC_MatrixF pMatrix, [In] float nDX, [In] float nDY);
        /// <summary>
        /// Splits a matrix into six out values: translation, rotation, two scale factors and skew.
        /// Only a double form is declared.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Matrix_Decompose([In] ref PXC_Matrix pMatrix, out double nDX, out double nDY, out double nRotation, out double nScaleX, out double nScaleY, out double nSkew);
        /// <summary>
        /// X and Y are updated in place through [In, Out] refs. The DF variant applies a double
        /// matrix to float coordinates.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void XY_Transform([In] ref PXC_Matrix pMatrix, [In, Out] ref double nX, [In, Out] ref double nY);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void XY_TransformF([In] ref PXC_MatrixF pMatrix, [In, Out] ref float nX, [In, Out] ref float nY);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void XY_TransformDF([In] ref PXC_Matrix pMatrix, [In, Out] ref float nX, [In, Out] ref float nY);
        /// <summary>
        /// Overwrites the caller's point with the transformed one. The F and DF forms mirror the
        /// XY_ methods above.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Point_Transform([In] ref PXC_Matrix pMatrix, [In, Out] ref PXC_Point pPoint);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Point_TransformF([In] ref PXC_MatrixF pMatrix, [In, Out] ref PXC_PointF pPoint);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Point_TransformDF([In] ref PXC_Matrix pMatrix, [In, Out] ref PXC_PointF pPoint);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Point_Transform2x2([In] ref PXC_Matrix pMatrix, [In, Out] ref PXC_Point pPoint);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Point_Transform2x2F([In] ref PXC_MatrixF pMatrix, [In, Out] ref PXC_PointF pPoint);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Point_Transform2x2DF([In] ref PXC_Matrix pMatrix, [In, Out] ref PXC_PointF pPoint);
        /// <summary>
        /// The rectangle is rewritten in place. The 2x2 variants below follow the same in-place
        /// contract with their own transform.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Rect_Transform([In] ref PXC_Matrix pMatrix, [In, Out] ref PXC_Rect pRect);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Rect_TransformF([In] ref PXC_MatrixF pMatrix, [In, Out] ref PXC_RectF pRect);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Rect_TransformDF([In] ref PXC_Matrix pMatrix, [In, Out] ref PXC_RectF pRect);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Rect_Transform2x2([In] ref PXC_Matrix pMatrix, [In, Out] ref PXC_Rect pRect);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Rect_Transform2x2F([In] ref PXC_MatrixF pMatrix, [In, Out] ref PXC_RectF pRect);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Rect_Transform2x2DF([In] ref PXC_Matrix pMatrix, [In, Out] ref PXC_RectF pRect);
        /// <summary>
        /// Intersect and Union return a new rectangle, while HasIntersect only answers whether an
        /// overlap exists.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_Rect Rect_Intersect([In] ref PXC_Rect pRect1, [In] ref PXC_Rect pRect2);
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_RectF Rect_IntersectF([In] ref PXC_RectF pRect1, [In] ref PXC_RectF pRect2);
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Rect_HasIntersect([In] ref PXC_Rect pRect1, [In] ref PXC_Rect pRect2);
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Rect_HasIntersectF([In] ref PXC_RectF pRect1, [In] ref PXC_RectF pRect2);
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_Rect Rect_Union([In] ref PXC_Rect pRect1, [In] ref PXC_Rect pRect2);
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_RectF Rect_UnionF([In] ref PXC_RectF pRect1, [In] ref PXC_RectF pRect2);
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Rect_IsEqual([In] ref PXC_Rect pRect1, [In] ref PXC_Rect pRect2);
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Rect_IsEqualF([In] ref PXC_RectF pRect1, [In] ref PXC_RectF pRect2);
        /// <summary>
        /// Edits the rectangle in place through an [In, Out] ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Rect_Normalize([In, Out] ref PXC_Rect pRect);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Rect_NormalizeF([In, Out] ref PXC_RectF pRect);
        /// <summary>
        /// Takes the rectangle first and the point second; the Quad_PtIn methods below use the same
        /// order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Rect_PtIn([In] ref PXC_Rect pRect, [In] ref PXC_Point pPoint);
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Rect_PtInF([In] ref PXC_RectF pRect, [In] ref PXC_PointF pPoint);
        /// <summary>
        /// The quad is rewritten in place, with the same double, float and mixed forms as
        /// Rect_Transform.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Quad_Transform([In] ref PXC_Matrix pMatrix, [In, Out] ref PXC_Quad pQuad);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Quad_TransformF([In] ref PXC_MatrixF pMatrix, [In, Out] ref PXC_QuadF pQuad);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Quad_TransformDF([In] ref PXC_Matrix pMatrix, [In, Out] ref PXC_QuadF pQuad);
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Quad_PtIn([In] ref PXC_Quad pQuad, [In] ref PXC_Point pPoint);
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Quad_PtInF([In] ref PXC_QuadF pQuad, [In] ref PXC_PointF pPoint);
        /// <summary>
        /// Reports only whether the two quads overlap; no intersection shape is returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Quad_HasIntersect([In] ref PXC_Quad pQuad1, [In] ref PXC_Quad pQuad2);
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Quad_HasIntersectF([In] ref PXC_QuadF pQuad1, [In] ref PXC_QuadF pQuad2);
        /// <summary>
        /// Rect_To_Quad and Quad_To_Rect are a conversion pair that return the converted struct,
        /// with the input declared [In] only.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_Quad Rect_To_Quad([In] ref PXC_Rect pRect);
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_QuadF Rect_To_QuadF([In] ref PXC_RectF pRect);
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_Rect Quad_To_Rect([In] ref PXC_Quad pQuad);
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXC_RectF Quad_To_RectF([In] ref PXC_QuadF pQuad);
    }
}
