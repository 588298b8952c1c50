/*
 * Declares managed views of four dual COM interfaces for colour management, colour spaces and page
 * content, bound to native objects through the GUID on each interface. No member has a managed
 * body: every method and accessor is marked InternalCall with the Runtime code type, so the CLR
 * forwards each call through the native vtable, passing strings as BSTRs and objects as COM
 * interface pointers. The colour manager returns profiles and transforms as plain IUnknown
 * objects, and its own CreateTransform and ApplyTransform take those objects back. Vtable slots
 * follow declaration order, so reordering, inserting or removing members sends calls to the wrong
 * native function.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    /// <summary>
    /// The Guid is the interface ID used when an object is cast to this interface, and the dual
    /// type means it can be called through the vtable or through IDispatch using the DispIds.
    /// </summary>
    [ComImport]
    [Guid("6A0D7BC2-7D48-46B1-9D74-761FA0CCEC96")]
    [TypeLibType(TypeLibTypeFlags.FDual)]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IPXC_ColorSettings
    {
        /// <summary>
        /// IndexerName makes this a named indexed property, so C# reads and writes it as
        /// settings[ws] with a working-space key. The name ProfileName is what other languages and
        /// IDispatch callers see.
        /// </summary>
        [IndexerName("ProfileName")]
        [DispId(1610678272)]
        string this[[In] PXC_ProfileWorkingSpace nWS]
        {
            // Getter and setter each hold their own vtable slot, and BStr marshaling turns the
            // native string into a managed string and back.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// The DispIds rise by two here because the read-write indexer above used two slots, one
        /// for its getter and one for its setter; Flags likewise follows EngineName by two.
        /// </summary>
        [DispId(1610678274)]
        string EngineName
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// ComAliasName only records the type-library alias ULONG_T. The value travels as a plain
        /// 32-bit unsigned integer.
        /// </summary>
        [DispId(1610678276)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [param: In]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }
    }

    /// <summary>
    /// Creation methods return profile and transform objects as untyped IUnknown references, and
    /// those references are passed unchanged into CreateTransform and ApplyTransform.
    /// </summary>
    [ComImport]
    [Guid("42664284-0BFE-4458-BAF3-95C0207AEE02")]
    [TypeLibType(TypeLibTypeFlags.FDual)]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IPXC_ColorManager
    {
        /// <summary>
        /// The ref byte parameter marshals the address of one byte, so callers pass the first
        /// element of an ICC buffer, such as ref data[0], together with its length in nICCLen. A
        /// 3144-byte profile is passed as ref buf[0] and 3144u. Nothing on the managed side checks
        /// that nICCLen fits the array.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object CreateProfileFromBuffer(ref byte nICC, [ComAliasName("PDFXEdit.ULONG_T")] uint nICCLen);

        /// <summary>
        /// The calibration struct travels by reference, so its field layout must match the native
        /// definition exactly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object CreateCalRGB(ref PXC_CalRGB stDef, PXC_RenderingIntent nIntent);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object CreateCalGray(ref PXC_CalGray stDef, PXC_RenderingIntent nIntent);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object CreateCalLab(ref PXC_CalLab stDef, PXC_RenderingIntent nIntent);

        /// <summary>
        /// Both profiles are typed object and marshaled as IUnknown, so any COM object compiles
        /// here. Only native code decides whether it is a usable profile.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object CreateTransform([In] [MarshalAs(UnmanagedType.IUnknown)] object pSrcProfile, [In] [MarshalAs(UnmanagedType.IUnknown)] object pDstProfile, PXC_RenderingIntent nIntent);

        /// <summary>
        /// Source and destination are passed as addresses of their first bytes. The managed side
        /// sends no buffer lengths, so the arrays behind them must already hold as many bytes as
        /// nCount and the two packing values call for.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void ApplyTransform([In] [MarshalAs(UnmanagedType.IUnknown)] object pTransform, [In] ref byte nSrcData, [In] ref byte nDstData, int nCount, int nSrcPacking, int nDstPacking);

        /// <summary>
        /// GetCurrentSettings hands out a settings object, and SetCurrentSettings takes one back.
        /// Editing a returned object through the members above and then passing it to
        /// SetCurrentSettings is the shown way to change settings.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_ColorSettings GetCurrentSettings();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SetCurrentSettings([In] [MarshalAs(UnmanagedType.Interface)] IPXC_ColorSettings pSettings);

        /// <summary>
        /// This property has a getter only, so it uses a single DispId. The next method,
        /// GetProfileInfo, therefore follows it by one.
        /// </summary>
        [DispId(1610678280)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint ProfilesCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        /// <summary>
        /// All three results come back through out parameters in one call: the BSTR name, the
        /// working space, and the flags word.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void GetProfileInfo([In] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [MarshalAs(UnmanagedType.BStr)] out string sName, out PXC_ProfileWorkingSpace nWS, [ComAliasName("PDFXEdit.ULONG_T")] out uint nFlags);

        [DispId(1610678282)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint EnginesCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        /// <summary>
        /// This is a read-only named indexer. C# calls it as manager[i], while COM sees it as the
        /// EngineName property.
        /// </summary>
        [IndexerName("EngineName")]
        [DispId(1610678283)]
        string this[[In] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex]
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// The EngineID indexed property is declared as a plain get_ method marked SpecialName, so
        /// C# code calls get_EngineID(i) directly instead of using property syntax.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_EngineID([In] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);

        /// <summary>
        /// The name is passed as a null-terminated wide string (LPWStr), not a BSTR, unlike the
        /// other string parameters here.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object GetProfileByName([In] [MarshalAs(UnmanagedType.LPWStr)] string sName);

        /// <summary>
        /// The profile's data comes back wrapped in an IMemBlock interface instead of a managed
        /// array.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IMemBlock GetProfileData([In] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
    }

    /// <summary>
    /// Colour spaces are objects that can report their component count and base space, convert
    /// samples, build transforms to another space and be written into a document.
    /// </summary>
    [ComImport]
    [Guid("833F3FC0-2879-4B60-82E4-DD3E76D58268")]
    [TypeLibType(TypeLibTypeFlags.FDual)]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IPXC_ColorSpace
    {
        [DispId(1610678272)]
        PXC_ColorSpaceType Type
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// The underlying PDF object comes back as an IPXS_PDFVariant interface.
        /// </summary>
        [DispId(1610678273)]
        IPXS_PDFVariant PDFObject
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(1610678274)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint NumComponents
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        /// <summary>
        /// The base space is returned as another IPXC_ColorSpace, so code can walk a chain of
        /// spaces by reading BaseCS repeatedly.
        /// </summary>
        [DispId(1610678275)]
        IPXC_ColorSpace BaseCS
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// The handle is a bare 32-bit value. IPXC_Content.DefaultCSHandle takes the same ULONG_T
        /// type.
        /// </summary>
        [DispId(1610678276)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Handle
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        /// <summary>
        /// The three ConvertTo* methods take addresses of the first double in source and
        /// destination arrays plus a sample count. No array length crosses the boundary, so each
        /// array must be sized for nNumSamples samples of its own space.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void ConvertToGray([In] ref double pSrc, [In] ref double pDest, [In] PXC_RenderingIntent nRenderIntent, [ComAliasName("PDFXEdit.ULONG_T")] [In] uint nNumSamples);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void ConvertToRGB([In] ref double pSrc, [In] ref double pDest, [In] PXC_RenderingIntent nRenderIntent, [ComAliasName("PDFXEdit.ULONG_T")] [In] uint nNumSamples);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void ConvertToCMYK([In] ref double pSrc, [In] ref double pDest, [In] PXC_RenderingIntent nRenderIntent, [ComAliasName("PDFXEdit.ULONG_T")] [In] uint nNumSamples);

        /// <summary>
        /// bBlackPointComp has a C# default of false, so two-argument calls compile. The default is
        /// filled in by the compiler at the call site.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object CreateTransform([In] [MarshalAs(UnmanagedType.Interface)] IPXC_ColorSpace pDestCS, [In] PXC_RenderingIntent nRenderIntent, [In] bool bBlackPointComp = false);

        /// <summary>
        /// The comparison is done natively and returns a managed bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool IsEqual([In] [MarshalAs(UnmanagedType.Interface)] IPXC_ColorSpace pCS);

        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        IPXC_Color CreateColor();

        /// <summary>
        /// Unlike the ConvertTo* methods, ConvertTo takes IDblArray objects instead of raw double
        /// addresses. Its Optional and DefaultParameterValue attributes let callers omit the
        /// intent, which becomes RI_RelativeColorimetric, and the count, which becomes 1.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void ConvertTo([In] [MarshalAs(UnmanagedType.Interface)] IDblArray pSrc, [In] [MarshalAs(UnmanagedType.Interface)] IDblArray pDest, [In] PXC_ColorSampleType nSampleType, [In] [Optional] [DefaultParameterValue(PXC_RenderingIntent.RI_RelativeColorimetric)] PXC_RenderingIntent nRenderIntent, [ComAliasName("PDFXEdit.ULONG_T")] [In] [Optional] [DefaultParameterValue(1u)] uint nNumSamples);

        /// <summary>
        /// The colour space is written into the given document, and the resulting PDF object is
        /// returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_PDFVariant SaveTo([In] [MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc);
    }

    /// <summary>
    /// Content objects hold content items, a bounding box and matrix, per-index graphics, colour,
    /// text and extended state tables, Type 3 glyph metrics, and save and text-extraction entry
    /// points.
    /// </summary>
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [Guid("4CB60703-FC3B-41BA-A4E0-E8B885392555")]
    [TypeLibType(TypeLibTypeFlags.FDual)]
    public interface IPXC_Content
    {
        [DispId(1610678272)]
        IPXC_ContentItems Items
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(1610678273)]
        IPXC_Document Document
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// BBox is declared as a get_/set_ method pair marked SpecialName, not as a C# property.
        /// Callers invoke get_BBox() and set_BBox(ref rect), and the setter receives the struct by
        /// reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        PXC_Rect get_BBox();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        void set_BBox([In] ref PXC_Rect BBox);

        /// <summary>
        /// Matrix follows the same explicit accessor pattern as BBox, and its setter also passes
        /// the PXC_Matrix struct by reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        PXC_Matrix get_Matrix();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [SpecialName]
        void set_Matrix([In] ref PXC_Matrix Matrix);

        /// <summary>
        /// This is a read-write property, so it uses DispIds ...278 and ...279. That is why
        /// GStatesCount starts at ...280.
        /// </summary>
        [DispId(1610678278)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint DefaultCSHandle
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
            [param: ComAliasName("PDFXEdit.ULONG_T")]
            [param: In]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            set;
        }

        /// <summary>
        /// Each of the four counts pairs with the GetXStateByIndex and SetXStateByIndex methods
        /// below for the same state kind.
        /// </summary>
        [DispId(1610678280)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint GStatesCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        [DispId(1610678281)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint CStatesCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        [DispId(1610678282)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint TStatesCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        [ComAliasName("PDFXEdit.ULONG_T")]
        [DispId(1610678283)]
        uint EStatesCount
        {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// The getters return state interfaces, and the setters take the index plus a replacement
        /// state object.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        IPXC_GState GetGStateByIndex([ComAliasName("PDFXEdit.ULONG_T")] [In] uint nIndex);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SetGStateByIndex([ComAliasName("PDFXEdit.ULONG_T")] [In] uint nIndex, [In] [MarshalAs(UnmanagedType.Interface)] IPXC_GState pState);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_CState GetCStateByIndex([ComAliasName("PDFXEdit.ULONG_T")] [In] uint nIndex);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SetCStateByIndex([ComAliasName("PDFXEdit.ULONG_T")] [In] uint nIndex, [In] [MarshalAs(UnmanagedType.Interface)] IPXC_CState pState);

        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        IPXC_TState GetTStateByIndex([In] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SetTStateByIndex([ComAliasName("PDFXEdit.ULONG_T")] [In] uint nIndex, [In] [MarshalAs(UnmanagedType.Interface)] IPXC_TState pState);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_EState GetEStateByIndex([In] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SetEStateByIndex([ComAliasName("PDFXEdit.ULONG_T")] [In] uint nIndex, [MarshalAs(UnmanagedType.Interface)] [In] IPXC_EState pState);

        /// <summary>
        /// The bWeak flag passes straight through to the native Clone, and the copy is returned as
        /// a new IPXC_Content.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Content Clone([In] bool bWeak);

        [DispId(1610678293)]
        PXC_ContentAccessMode AccessMode
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// The level, width point and bounding rectangle come back through out parameters.
        /// SetType3Metrics takes the same three values, with the structs passed by reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void GetType3Metrics([ComAliasName("PDFXEdit.ULONG_T")] out uint pLevel, out PXC_Point pW, out PXC_Rect pBound);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SetType3Metrics([ComAliasName("PDFXEdit.ULONG_T")] [In] uint nLevel, [In] ref PXC_Point pW, [In] ref PXC_Rect pBound);

        /// <summary>
        /// dwFlags defaults to 0 and the encoder array to null, so callers may supply only the
        /// target stream and resource-dictionary owner.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SaveTo([In] [MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pStream, [In] [MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pResDictOwner, [ComAliasName("PDFXEdit.ULONG_T")] [In] uint dwFlags = 0u, [In] [MarshalAs(UnmanagedType.Interface)] IPXS_EncodeFiltersArray pEncodersArray = null);

        /// <summary>
        /// The base matrix is a ref parameter marked Optional, and the page text comes back as an
        /// IPXC_PageText object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_PageText GetText([In] [MarshalAs(UnmanagedType.Interface)] IPXC_GetPageTextOptions pOptions, [In] [Optional] ref PXC_Matrix pBaseMatrix);

        /// <summary>
        /// The resource owner is exposed only as an untyped IUnknown object. ResourceOwnerHandler
        /// beside it is a separate 32-bit value.
        /// </summary>
        [DispId(1610678298)]
        object ResourceOwner
        {
            [return: MarshalAs(UnmanagedType.IUnknown)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }

        [DispId(1610678299)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint ResourceOwnerHandler
        {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
            get;
        }
    }
}
