/*
 * Declares managed views of two native COM interface families so .NET code can call into the PDF
 * library through runtime callable wrappers. IPXC_Inst creates and opens IPXC_Document objects,
 * registers and looks up handlers by numeric key or by index, builds parameter and geometry
 * objects, and converts strings and dates. IPXC_Measure and its derived IPXC_MeasureRL load and
 * save measurement data against a document, hold number-format arrays, and turn point sets into
 * formatted strings. Failing HRESULTs become managed exceptions because no method sets
 * PreserveSig. Each method's native slot comes from its position in the declaration, not from its
 * name or DispId.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Security;
    
    #pragma warning disable 1591
    
        
        /// <summary>
        /// TypeLibType 4288 is FDispatchable, FNonExtensible and FDual (4096 + 128 + 64). No
        /// InterfaceType is given, so the runtime treats it as dual: the vtable begins after the
        /// IUnknown and IDispatch slots. Early-bound calls go by declaration order, so inserting,
        /// removing or reordering a member shifts every later slot and calls the wrong native
        /// function. DispIds matter only for late-bound IDispatch calls.
        /// </summary>
        [ComImport()]
        [Guid("06052A56-664B-4437-8F8C-9D697D1720B8")]
        [TypeLibType(4288)]
        public interface IPXC_Inst
        {
            /// <summary>
            /// sKey is passed as a null-terminated UTF-16 pointer. That pointer is valid only for
            /// the duration of the call.
            /// </summary>
            [DispId(1610743809)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            void Init([In, MarshalAs(UnmanagedType.LPWStr)] string sKey);
            
            [DispId(1610743810)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            void Finalize();
            
            /// <summary>
            /// The result comes back as a bare IUnknown wrapped in an object. To use it, cast it to
            /// a ComImport interface. The cast runs QueryInterface and throws InvalidCastException
            /// when the object lacks that interface.
            /// </summary>
            [DispId(1610743811)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.IUnknown)]
            object GetExtension([In, MarshalAs(UnmanagedType.LPWStr)] string sExtID);
            
            [DispId(1610743812)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_Document NewDocument();
            
            /// <summary>
            /// Unlike NewDocument, this overload passes an ICab as its interface pointer.
            /// </summary>
            [DispId(1610743813)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_Document NewDocumentEx(
                            [In, MarshalAs(UnmanagedType.Interface)] ICab pNewDocParams);
            
            /// <summary>
            /// pAuthCallback has no default here, so callers must pass it even if only as null. The
            /// defaults for the last three parameters are constants compiled into each caller, so
            /// changing them here has no effect on callers already built.
            /// </summary>
            [DispId(1610743814)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_Document OpenDocumentFromFile(
                            [In, MarshalAs(UnmanagedType.LPWStr)] string lpszFileName, 
                            [In, MarshalAs(UnmanagedType.Interface)] IPXC_DocAuthCallback pAuthCallback, 
                            [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgressMon = null, 
                            [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0, 
                            [In, ComAliasName("PDFXEdit.ULONG_T")] uint nRestrictPerms = 0);
            
            /// <summary>
            /// pSrc is marshaled as IUnknown. A COM object passes its own pointer, while a managed
            /// object gets a COM-callable wrapper. Unlike OpenDocumentFromFile, the auth callback
            /// here is optional.
            /// </summary>
            [DispId(1610743815)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_Document OpenDocumentFrom(
                            [In, MarshalAs(UnmanagedType.IUnknown)] object pSrc, 
                            [In, MarshalAs(UnmanagedType.Interface)] IPXC_DocAuthCallback pAuthCallback = null, 
                            [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgressMon = null, 
                            [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0, 
                            [In, ComAliasName("PDFXEdit.ULONG_T")] uint nRestrictPerms = 0);
            
            /// <summary>
            /// Handlers are keyed by a uint that pairs with GetSecurityHandler; the same pattern
            /// holds for the action and annotation pairs below. A managed handler is exposed
            /// through a COM-callable wrapper, and while native code holds a reference, that
            /// wrapper keeps the managed object alive.
            /// </summary>
            [DispId(1610743816)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            void RegisterSecurityHandler(
                            [In, ComAliasName("PDFXEdit.ULONG_T")] uint nTypeAtom, 
                            [In, MarshalAs(UnmanagedType.Interface)] IPXC_SecurityHandler pHandler);
            
            [DispId(1610743817)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_SecurityHandler GetSecurityHandler(
                            [In, ComAliasName("PDFXEdit.ULONG_T")] uint nTypeAtom);
            
            [DispId(1610743818)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            void RegisterActionHandler(
                            [In, ComAliasName("PDFXEdit.ULONG_T")] uint nActionType, 
                            [In, MarshalAs(UnmanagedType.Interface)] IPXC_ActionHandler pHandler);
            
            [DispId(1610743819)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_ActionHandler GetActionHandler(
                            [In, ComAliasName("PDFXEdit.ULONG_T")] uint nActionType);
            
            [DispId(1610743820)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            void RegisterAnnotHandler(
                            [In, ComAliasName("PDFXEdit.ULONG_T")] uint nAnnotType, 
                            [In, MarshalAs(UnmanagedType.Interface)] IPXC_AnnotHandler pHandler);
            
            [DispId(1610743821)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_AnnotHandler GetAnnotHandler(
                            [In, ComAliasName("PDFXEdit.ULONG_T")] uint nAnnotType);
            
            /// <summary>
            /// Unlike the other Register methods, this one takes a third argument: an IAFS_FileSys
            /// passed alongside the handler, under the key nTypeName.
            /// </summary>
            [DispId(1610743822)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            void RegisterFileSpecHandler(
                            [In, ComAliasName("PDFXEdit.ULONG_T")] uint nTypeName, 
                            [In, MarshalAs(UnmanagedType.Interface)] IAFS_FileSys pBaseFS, 
                            [In, MarshalAs(UnmanagedType.Interface)] IPXC_FileSpecHandler pHandler);
            
            /// <summary>
            /// This and the following Create methods take no input and return a new runtime
            /// callable wrapper. Marshal.ReleaseComObject releases the native reference
            /// deterministically; otherwise it is released when the wrapper is finalized.
            /// </summary>
            [DispId(1610743823)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_PageRenderParams CreateRenderParams();
            
            [DispId(1610743824)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_WatermarkParams CreateWatermarkParams();
            
            [DispId(1610743825)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_BackgroundParams CreateBackgroundParams();
            
            [DispId(1610743826)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_RectsF CreateRects();
            
            [DispId(1610743827)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_QuadsF CreateQuads();
            
            [DispId(1610743828)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_PolygonSrcF CreatePolygonSrc();
            
            [DispId(1610743829)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_PolyPolygonSrcF CreatePolyPolygonSrc();
            
            /// <summary>
            /// nVersion is the only input. It is a 32-bit unsigned value, so negative numbers
            /// cannot be passed.
            /// </summary>
            [DispId(1610743830)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_GetPageTextOptions CreateGetPageTextOptions(
                            [In, ComAliasName("PDFXEdit.ULONG_T")] uint nVersion);
            
            [DispId(1610743832)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_OCContext CreateStdOCCtx();
            
            [DispId(1610743834)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_TextTabStops CreateTextTabStops();
            
            [DispId(1610743835)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_TabStopFormat CreateTabStopFormat();
            
            [DispId(1610743836)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_CharFormat CreateCharFormat();
            
            [DispId(1610743837)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_ParaFormat CreateParaFormat();
            
            /// <summary>
            /// System.DateTime marshals as an OLE Automation DATE: a double counting days, with the
            /// time of day as the fraction. DateTimeKind does not cross the boundary, and the
            /// marshaler converts and frees the returned BSTR.
            /// </summary>
            [DispId(1610743838)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            string DateToPDFDate(
                            [In] System.DateTime stDate);
            
            /// <summary>
            /// The incoming string travels as a BSTR. The returned DATE is converted back to a
            /// DateTime whose Kind is Unspecified.
            /// </summary>
            [DispId(1610743839)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            System.DateTime PDFDateToDate([In, MarshalAs(UnmanagedType.BStr)] string sPDFDate);
            
            /// <summary>
            /// Lookup here takes a signed int index, not the uint key used by
            /// RegisterSecurityHandler. The same split applies to the action and annotation ByIndex
            /// methods below.
            /// </summary>
            [DispId(1610743841)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_SecurityHandler GetSecurityHandlerByIndex(
                            [In] int nIndex);
            
            [DispId(1610743843)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_ActionHandler GetActionHandlerByIndex(
                            [In] int nIndex);
            
            [DispId(1610743845)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_AnnotHandler GetAnnotHandlerByIndex(
                            [In] int nIndex);
            
            [DispId(1610743846)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_PagesOverlayInfo CreatePagesOverlayInfo();
            
            [DispId(1610743847)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_RedactInfo CreateRedactInfo();
            
            [DispId(1610743848)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_RedactOverlayParams CreateRedactOverlayParams();
            
            [DispId(1610743849)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_HeaderAndFooterParams CreateHeaderAndFooterParams();
            
            /// <summary>
            /// pDoc, Src and sDS are passed in order, with the strings as BSTRs. nFlags is a signed
            /// int defaulting to 0, unlike the uint flags elsewhere in this interface.
            /// </summary>
            [DispId(1610743850)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            string ConvertRC2RTF(
                            [In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc, 
                            [In, MarshalAs(UnmanagedType.BStr)] string Src, 
                            [In, MarshalAs(UnmanagedType.BStr)] string sDS, 
                            [In] int nFlags = 0);
            
            /// <summary>
            /// Unlike ConvertRC2RTF, this method takes no sDS argument. nFlags still defaults to 0.
            /// </summary>
            [DispId(1610743851)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            string ConvertRTF2RC(
                            [In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc, 
                            [In, MarshalAs(UnmanagedType.BStr)] string sRTF, [In] int nFlags = 0);
            
            /// <summary>
            /// Same shape as ConvertRTF2RC: a document, one BSTR source and an optional int flag.
            /// The result comes back as a BSTR converted to a string.
            /// </summary>
            [DispId(1610743852)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            string ConvertRC2Plain(
                            [In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc, 
                            [In, MarshalAs(UnmanagedType.BStr)] string Src, [In] int nFlags = 0);
            
            [DispId(1610743853)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_AnnotsList CreateAnnotsList();
            
            /// <summary>
            /// The limit is a uint, so values range from 0 to 4294967295 and a negative value
            /// cannot be expressed.
            /// </summary>
            [DispId(1610743854)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            void SetMemoryLimit([In, ComAliasName("PDFXEdit.ULONG_T")] uint nLimitInMb);
        }
        
        /// <summary>
        /// InterfaceType 1 is InterfaceIsIUnknown, so the vtable follows QueryInterface, AddRef and
        /// Release directly and has no IDispatch slots. TypeLibType 128 is FNonExtensible. Calls
        /// bind only by declaration order.
        /// </summary>
        [ComImport()]
        [Guid("6FB73DCD-1779-4F94-89BC-B443AD8DCF9F")]
        [TypeLibType(128)]
        [InterfaceType(1)]
        public interface IPXC_Measure
        {
            /// <summary>
            /// The getter returns the PXC_MeasureCoordinateSystem enum, marshaled as its underlying
            /// integer. There is no setter.
            /// </summary>
            [DispId(1610678272)]
            PXC_MeasureCoordinateSystem Type
            {
                [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
                get;
            }
            
            /// <summary>
            /// Load reads state from an IPXS_PDFVariant in the context of pDoc, and Save returns a
            /// variant produced for pDoc. The document is passed explicitly on each call.
            /// </summary>
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            void Load([In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc, [In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
            
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXS_PDFVariant Save([In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc);
        }
        
        /// <summary>
        /// .NET COM interop does not carry base-interface members into a derived vtable. Type, Load
        /// and Save are therefore redeclared first, in the base order, so they fill the first three
        /// slots after IUnknown. Dropping or reordering them would shift every member below by
        /// three slots.
        /// </summary>
        [ComImport()]
        [InterfaceType(1)]
        [TypeLibType(128)]
        [Guid("88A8C1D0-92EC-41C1-83B8-AEDC983B151F")]
        public interface IPXC_MeasureRL : IPXC_Measure
        {
            [DispId(1610678272)]
            PXC_MeasureCoordinateSystem Type
            {
                [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
                get;
            }
            
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            void Load([In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc, [In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
            
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXS_PDFVariant Save([In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc);
            
            /// <summary>
            /// The property is read and written as a BSTR string. It has separate get and set slots
            /// in that order.
            /// </summary>
            [DispId(1610743808)]
            string Ratio
            {
                [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
                [return: MarshalAs(UnmanagedType.BStr)]
                get;
                [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
                [param: In]
                [param: MarshalAs(UnmanagedType.BStr)]
                set;
            }
            
            /// <summary>
            /// The double is the native [out, retval], and pHasSet comes back separately. By
            /// default, bool in COM interop marshals as VARIANT_BOOL.
            /// </summary>
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            double GetYXScale(out bool pHasSet);
            
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            void SetYXScale([In] double dScale);
            
            /// <summary>
            /// The origin point comes back by value, with a flag reported through pHasSet as in
            /// GetYXScale.
            /// </summary>
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            PXC_Point GetOrigin(out bool pHasSet);
            
            /// <summary>
            /// ref sends a pointer to the caller's PXC_Point, so a variable must be passed rather
            /// than a literal.
            /// </summary>
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            void SetOrigin([In] ref PXC_Point pOrigin);
            
            /// <summary>
            /// GetX takes no create flag. The five other accessors (GetY, GetDistance, GetArea,
            /// GetAngle and GetSlope) default bCreateIfEmpty to false, and each has a matching
            /// Remove method; no RemoveX exists.
            /// </summary>
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_NumberFormatArray GetX();
            
            /// <summary>
            /// This accessor pairs with RemoveY just below.
            /// </summary>
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_NumberFormatArray GetY([In] bool bCreateIfEmpty = false);
            
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            void RemoveY();
            
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_NumberFormatArray GetDistance([In] bool bCreateIfEmpty = false);
            
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            void RemoveDistance();
            
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_NumberFormatArray GetArea([In] bool bCreateIfEmpty = false);
            
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            void RemoveArea();
            
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_NumberFormatArray GetAngle([In] bool bCreateIfEmpty = false);
            
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            void RemoveAngle();
            
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            IPXC_NumberFormatArray GetSlope([In] bool bCreateIfEmpty = false);
            
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            void RemoveSlope();
            
            /// <summary>
            /// Only a pointer to pPoints crosses the boundary, and nCount is the sole length the
            /// native side receives. For several points, pass ref to the first element of an array
            /// and set nCount to at most the elements laid out from there. nType and nFlags are
            /// plain values.
            /// </summary>
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            string FormatValueF(
                            [In] ref PXC_PointF pPoints, 
                            [In, ComAliasName("PDFXEdit.ULONG_T")] uint nCount, 
                            [In] PXC_MeasureType nType, 
                            [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
            
            /// <summary>
            /// This method has the same shape as FormatValueF but takes PXC_Point instead of
            /// PXC_PointF. The struct type passed must match the method called.
            /// </summary>
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            string FormatValue(
                            [In] ref PXC_Point pPoints, 
                            [In, ComAliasName("PDFXEdit.ULONG_T")] uint nCount, 
                            [In] PXC_MeasureType nType, 
                            [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
            
            /// <summary>
            /// The points come from an IPXC_PolygonSrcF object, such as one returned by
            /// IPXC_Inst.CreatePolygonSrc, rather than from a pointer and count, so no separate
            /// length is passed.
            /// </summary>
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            string FormatValueA([In, MarshalAs(UnmanagedType.Interface)] IPXC_PolygonSrcF pData, 
                            [In] PXC_MeasureType nType, 
                            [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
        }
    
    #pragma warning restore 1591
}
