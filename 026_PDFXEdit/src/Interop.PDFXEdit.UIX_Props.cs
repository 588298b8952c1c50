/*
 * Declares managed COM interfaces for a property-list UI and its property sheet pages; none has a
 * managed body, and each call goes through the runtime's COM interop stubs. IUIX_PropHost lists
 * groups and properties. GetPropInfo returns an IUIX_PropInfo by index, while the value, drawing
 * and control callbacks take a property ID, so PropID2Index bridges the two. IUIX_PropList exposes
 * a host through PropHost, accepts one through ShowProps, and is itself passed back into the
 * host's OnShowProps. IUIX_PropSheetPage receives an IUIX_PropSheets in each of its callbacks.
 * Member order in every interface fixes the native slot each call lands in.
 */
namespace PDFXEdit
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// InterfaceType value 1 is ComInterfaceType.InterfaceIsIUnknown, so calls bind by vtable slot
    /// in declaration order, not by DispId. Inserting, removing or reordering a member shifts every
    /// later call into the wrong native method.
    /// </summary>
    [ComImport()]
    [Guid("E887AB04-2321-45FC-9BA0-2C9C8F42FB78")]
    [TypeLibType(((short)(128)))]
    [InterfaceType(((short)(1)))]
    public interface IUIX_PropHost
    {
        /// <summary>
        /// Read-only properties need only a getter, and each getter occupies one slot. The DispIds
        /// here are metadata only and do not steer IUnknown-based calls.
        /// </summary>
        [DispId(1610678272)]
        int Type
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [DispId(1610678273)]
        int UID
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [DispId(1610678274)]
        string Title
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1610678275)]
        int GroupsCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// Group lookups come in two steps: GetGroupInfo takes a position, not an ID, so a caller
        /// holding a group ID converts it here first.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GroupID2Index([In()] int nGroupID);
        
        /// <summary>
        /// Six results come back in one call. Each BStr out value is converted by the marshaler
        /// into a managed string. pClosed has no MarshalAs, so for a COM method it is marshaled as
        /// a VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetGroupInfo([In()] int nGroupIndex, out int pGroupID, [MarshalAs(UnmanagedType.BStr)] out string ppTitle, [MarshalAs(UnmanagedType.BStr)] out string ppDesc, [MarshalAs(UnmanagedType.Interface)] out IUIX_Icon pIcon, out bool pClosed);
        
        /// <summary>
        /// PropsCount's DispId is three above GroupsCount's. The two methods declared between them
        /// carry no DispId attribute.
        /// </summary>
        [DispId(1610678278)]
        int PropsCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// GetPropInfo below is indexed, but GetPropValue, OnSetPropValue, the draw callbacks and
        /// the control callbacks are keyed by ID. An ID must pass through this method before it can
        /// be used with GetPropInfo.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int PropID2Index([In()] int nPropID);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_PropInfo GetPropInfo([In()] int nPropIndex);
        
        /// <summary>
        /// The value comes back as a VARIANT and surfaces as an object. bFullUpdate is a second,
        /// VARIANT_BOOL result returned alongside it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetPropValue([In()] int nPropID, out bool bFullUpdate);
        
        /// <summary>
        /// NewVal is a VARIANT passed by reference, and the [In] attribute marks it as input to the
        /// host.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnSetPropValue([In()] int nPropID, [In()] [MarshalAs(UnmanagedType.Struct)] ref object NewVal);
        
        /// <summary>
        /// The created control is returned through the out parameter pNewPropCtl rather than as the
        /// method's return value. The caller supplies pParent and nPropStyle.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnGetNewPropCtl([In()] int nPropID, [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In()] int nPropStyle, [MarshalAs(UnmanagedType.Interface)] out IUIX_Obj pNewPropCtl);
        
        /// <summary>
        /// sTitle is marshaled as a null-terminated UTF-16 copy, and its length also travels
        /// separately in nTitleLen. The two tagRECT structs are passed by reference, so the callee
        /// receives pointers to them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnDrawPropTitle([In()] [MarshalAs(UnmanagedType.Interface)] IUIX_RenderContext pRC, [In()] int nPropID, [In()] [MarshalAs(UnmanagedType.LPWStr)] string sTitle, [In()] int nTitleLen, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Font pFont, [In()] int nTextColor, [In()] ref tagRECT stItemRect, [In()] ref tagRECT stClipRect, [In()] int nPropStyle);
        
        /// <summary>
        /// This receives both the raw VARIANT value and its display string with that string's
        /// length. Font, color, rectangles and style match OnDrawPropTitle, so both draw callbacks
        /// share one layout per property.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnDrawPropValue([In()] [MarshalAs(UnmanagedType.Interface)] IUIX_RenderContext pRC, [In()] int nPropID, [In()] [MarshalAs(UnmanagedType.Struct)] ref object Value, [In()] [MarshalAs(UnmanagedType.LPWStr)] string sDispValue, [In()] int nDispValueLen, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Font pFont, [In()] int nTextColor, [In()] ref tagRECT stItemRect, [In()] ref tagRECT stClipRect, [In()] int nPropStyle);
        
        /// <summary>
        /// bFirst is a VARIANT_BOOL flag passed together with the property ID and the control to
        /// update.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnUpdatePropCtl([In()] int nPropID, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pPropCtl, [In()] bool bFirst);
        
        /// <summary>
        /// Events from a property's control arrive here keyed by the property ID, together with the
        /// control and the IUIX_Event object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnPropCtlNotify([In()] int nPropID, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pPropCtl, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        
        /// <summary>
        /// pCtx is marshaled as a bare IUnknown, so any COM object can be passed. The host receives
        /// the command bar and the IUIX_PropList itself, plus a VARIANT_BOOL bShow.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnShowProps([In()] [MarshalAs(UnmanagedType.IUnknown)] object pCtx, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_CmdBar pPropsBar, [MarshalAs(UnmanagedType.Interface)] IUIX_PropList pPropList, [In()] bool bShow);
    }
    
    /// <summary>
    /// This is the type GetPropInfo returns. Its properties and three methods describe a single
    /// property.
    /// </summary>
    [ComImport()]
    [InterfaceType(((short)(1)))]
    [Guid("F253D679-1459-448D-B283-662005819BCB")]
    [TypeLibType(((short)(128)))]
    public interface IUIX_PropInfo
    {
        [DispId(1610678272)]
        int GroupID
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [DispId(1610678273)]
        int ID
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [DispId(1610678274)]
        int Type
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [DispId(1610678275)]
        int Style
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [DispId(1610678276)]
        string Title
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1610678277)]
        string Desc
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1610678278)]
        string EmptyCue
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1610678279)]
        string UndefinedCue
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1610678280)]
        string ButtonTip
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1610678281)]
        string DispValue
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1610678282)]
        int CtlHeight
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// NamedValuesCount bounds the nIndex values that GetNamedValue accepts. Each entry yields
        /// a name and an icon.
        /// </summary>
        [DispId(1610678283)]
        int NamedValuesCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetNamedValue([In()] int nIndex, [MarshalAs(UnmanagedType.BStr)] out string sName, [MarshalAs(UnmanagedType.Interface)] out IUIX_Icon pIcon);
        
        /// <summary>
        /// This is a second indexed list, independent of the named values above. Each entry pairs a
        /// name with a double.
        /// </summary>
        [DispId(1610678285)]
        int NamedNumValuesCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// Names arrive as BStr converted to managed strings, and numbers arrive as doubles.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetNamedNumValue([In()] int nIndex, [MarshalAs(UnmanagedType.BStr)] out string sName, out double nValue);
        
        /// <summary>
        /// All eight numeric-format settings arrive together in one call: four doubles, an int
        /// precision, a VARIANT_BOOL and two strings. No single setting can be fetched alone.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetNumFormat(out double pMin, out double pMax, out double pDispCoef, out int pDispPrec, out bool pTrimTrailingZeros, [MarshalAs(UnmanagedType.BStr)] out string ppDispPattern, out double pScrollStep, [MarshalAs(UnmanagedType.BStr)] out string ppAllowedChars);
        
        /// <summary>
        /// Both filter properties return COM interface pointers marshaled as
        /// UnmanagedType.Interface.
        /// </summary>
        [DispId(1610678288)]
        IUIX_NumEditFilter NumEditFilter
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(1610678289)]
        string Hint
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1610678290)]
        IUIX_EditFilterCallbacks EditFilter
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
    
    /// <summary>
    /// With no InterfaceType attribute, the default dual interface applies. .NET interop does not
    /// lay out inherited interface members in the derived vtable, so the four IUIX_ObjImpl members
    /// are redeclared here with new, first and in base order. Dropping them would move PropHost,
    /// ShowProps and UpdateProps into the base's slots.
    /// </summary>
    [ComImport()]
    [Guid("34C6E22F-8BE0-454F-9BEB-0AA6BAD031D0")]
    [TypeLibType(((short)(4288)))]
    public interface IUIX_PropList : IUIX_ObjImpl
    {
        /// <summary>
        /// The redeclared base members keep DispIds 1610743808 to 1610743811, and this interface's
        /// own members start at 1610809344.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        new IUIX_Obj Obj
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: System.Runtime.InteropServices.MarshalAs(UnmanagedType.Interface)]
            [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
            get;
        }
        
        [System.Runtime.CompilerServices.MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743809)]
        new void OnPreEvent([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
        new void OnEvent([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743811)]
        new void OnPostEvent([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        
        /// <summary>
        /// PropHost returns an IUIX_PropHost, the same interface type that ShowProps accepts.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
        IUIX_PropHost PropHost
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: System.Runtime.InteropServices.MarshalAs(UnmanagedType.Interface)]
            [System.Runtime.InteropServices.DispIdAttribute(1610809344)]
            get;
        }
        
        /// <summary>
        /// ShowProps hands a host to the list, which links this interface with IUIX_PropHost from
        /// the other side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809345)]
        void ShowProps([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(UnmanagedType.Interface)] IUIX_PropHost pPropHost);
        
        /// <summary>
        /// The C# optional parameters mean a caller that omits the arguments passes nPropID = -1
        /// and nUpdateFlags = 0 to the native method.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.DispIdAttribute(1610809346)]
        void UpdateProps([System.Runtime.InteropServices.In()] int nPropID = -1, [System.Runtime.InteropServices.In()] int nUpdateFlags = 0);
    }
    
    /// <summary>
    /// This interface is IUnknown-based like IUIX_PropHost, so slot order follows declaration
    /// order. Every callback here receives the IUIX_PropSheets it works with.
    /// </summary>
    [ComImport()]
    [Guid("756FF635-5F59-425B-B6C6-6BCDE1F7178E")]
    [InterfaceType(((short)(1)))]
    [TypeLibType(((short)(128)))]
    public interface IUIX_PropSheetPage
    {
        [DispId(1610678272)]
        IUIX_Icon Icon
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(1610678273)]
        string Name
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1610678274)]
        string Title
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1610678275)]
        string Tip
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// HasChanges is marshaled as a VARIANT_BOOL return because no MarshalAs is given.
        /// </summary>
        [DispId(1610678276)]
        bool HasChanges
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// The page receives the sheets host, a parent object and a tagRECT passed by reference,
        /// and it returns the created IUIX_Obj directly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_Obj OnCreateNewUI([In()] [MarshalAs(UnmanagedType.Interface)] IUIX_PropSheets pHost, [In()] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pParent, [In()] ref tagRECT stPos);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnBeginDialog([In()] [MarshalAs(UnmanagedType.Interface)] IUIX_PropSheets pHost);
        
        /// <summary>
        /// bOK is passed in and bBreak is passed out, both as VARIANT_BOOL. This is the only page
        /// callback here that returns a value through an out parameter.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnPreEndDialog([In()] [MarshalAs(UnmanagedType.Interface)] IUIX_PropSheets pHost, [In()] bool bOK, out bool bBreak);
        
        /// <summary>
        /// OnEndDialog takes the same host and bOK as OnPreEndDialog but has no out parameter.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnEndDialog([In()] [MarshalAs(UnmanagedType.Interface)] IUIX_PropSheets pHost, [In()] bool bOK);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnInit([In()] [MarshalAs(UnmanagedType.Interface)] IUIX_PropSheets pHost);
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnFinal([In()] [MarshalAs(UnmanagedType.Interface)] IUIX_PropSheets pHost);
    }
}
