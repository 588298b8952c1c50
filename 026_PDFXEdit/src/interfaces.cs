namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    // Summary:
    //     Represents the IPXV_ContentsView interface.
    [ComImport, TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible), Guid("6A48F242-109E-4BB0-BE84-A4B5A461CCDF")]
    public interface IPXV_ContentsView : IPXV_View
    {
        // Summary:
        //     Gets the Obj property.
        [DispId(0x60020000)]
        IUIX_Obj Obj { [DispId(0x60020000), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]  get; }

        // Summary:
        //     Invokes the OnPreEvent method.
        [DispId(0x60020001)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        // Summary:
        //     Invokes the OnEvent method.
        [DispId(0x60020002)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        // Summary:
        //     Invokes the OnPostEvent method.
        [DispId(0x60020003)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnPostEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        // Summary:
        //     Gets the ID property.
        [DispId(0x60030000)]
        int ID { [DispId(0x60030000), MethodImplAttribute(MethodImplOptions.InternalCall)]  get; }
        // Summary:
        //     Gets the Parent property.
        [DispId(0x60030001)]
        IPXV_View Parent { [DispId(0x60030001), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]  get; }
        // Summary:
        //     Gets the Focus property.
        [DispId(0x60030002)]
        IPXV_View Focus { [DispId(0x60030002), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]  get; }
        // Summary:
        //     Gets the Panes property.
        [DispId(0x60030003)]
        IPXV_ViewPanesCollection Panes { [DispId(0x60030003), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]  get; }

        /// <summary>
        /// Gets the document view linked to this contents view. It is read-only, and its 0x6004
        /// dispatch ID range sets it apart from the members above, which repeat the UI object and
        /// view members in the 0x6002 and 0x6003 ranges. In a ComImport interface the declaration
        /// order fixes each method's vtable slot, so this property must stay after the repeated
        /// members; moving it or adding a member before it would make calls reach the wrong native
        /// method.
        /// </summary>
        [DispId(0x60040000)]
        IPXV_DocumentView DocView { [DispId(0x60040000), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]  get; }
    }

    // Summary:
    //     Represents the IPXV_Control interface.
    [ComImport]
    [Guid("71300D43-687F-436A-A699-2B37448D0803")]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible)]
    public interface IPXV_Control
    {
        // Summary:
        //     Invokes the SetLicKey method.
        ///<param name="sKey">[in] A valid license key.</param>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6002000E)]
        bool SetLicKey([In, MarshalAs(UnmanagedType.BStr)] string sKey);

        ///<summary>
        ///    Show or hide a UI item (like a pane).
        ///</summary>
        ///<param name="sPaneID">[in] The unique ID of the pane (e.g.: Navigator pane);</param>
        /// <param name="bHighlightOnShow">[in, optional, defaultvalue(false) ] Flags whether the pane (UI item) must highlight when shown.</param>
        /// <param name="bShow">[in]flags whether the pane must be shown.</param>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x6002000F)]
        void ShowPane([In, MarshalAs(UnmanagedType.BStr)] string sPaneID,[In]  bool bShow , [In]  bool bHighlightOnShow = false );
        // Summary:
        ///    Invokes the ShowPane2 method.
        /// <param name="nPaneID">[in] The unique ID of the pane (e.g.: Navigator pane).</param>
        /// <param name="bShow">[in]flags whether the pane must be shown.</param>
        /// <param name="bHighlightOnShow">[in, optional, defaultvalue(false) ] Flags whether the pane (UI item) must highlight when shown.</param>
        [DispId(0x60020010)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowPane2([In] int nPaneID, [In] bool bShow, [In] bool bHighlightOnShow = false );

        // Summary:
        /// <summary>
        ///   Gets the pane visibility.
        /// </summary> 
        /// <param name="sPaneID">[in] The unique ID of the pane (e.g.: Navigator pane).</param>
        [DispId(0x60020011)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetPaneVisibility([In, MarshalAs(UnmanagedType.BStr)] string sPaneID);
        // Summary:
        ///     Gets the pane visibility.
        /// <param name="nPaneID">[in] The unique ID of the pane (e.g.: Navigator pane).</param>
        [DispId(0x60020012)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetPaneVisibility2([In] int nPaneID);
        // Summary:
        ///     Opens PDF document from specified path
        /// <param name="sSrcPath">[in] The path to the document to open.</param>
        /// <param name="pOpenParams">[in] Cab collection containing parameters for initializing the resource.</param>
        [DispId(0x60020015)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OpenDocFromPath([In, MarshalAs(UnmanagedType.BStr)] string sSrcPath, [In, MarshalAs(UnmanagedType.Interface)] ICab pOpenParams = null);
        // Summary:
        ///     Open a PDF document from specified source
        ///     Opens a PDF document specified by the source object using the specified parameters.
        /// <param name="pSrc">[in] A COM object which contains required data stream, or can be queried for appropriate streaming interface.</param>
        /// <param name="pOpenParams">[in] COM object which represents Cab collection. This object contains parameters for initializing the resource.</param>
        [DispId(0x60020016)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OpenDocFrom([In, MarshalAs(UnmanagedType.IUnknown)] object pSrc, [In, MarshalAs(UnmanagedType.Interface)] ICab pOpenParams = null);

        // Summary:
        ///     Prompts the user to select a PDF document and opens it.
        /// <param name="sInitialPath">[in, optional, defaultvalue("")] The documents that will open will be relative to the specified path (optional).</param>
        /// <param name="bOnlyPDF">[in, optional, defaultvalue(false)] Will limit the search filter to PDF documents if (True).</param>
        /// <param name="bNoErrorUI">[in, optional, defaultvalue(False)] Flags whether the error UI is shown (True).</param>
        [DispId(0x60020017)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OpenDocWithDlg([In, Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string sInitialPath,[In, Optional, DefaultParameterValue(false)] bool bOnlyPDF,[In, Optional, DefaultParameterValue(false)] bool bNoErrorUI);

        // Summary:
        /// <summary>
        ///   Creates blank document opened in viewer
        /// </summary>
        /// <param name="nPageWidth">[in] Page width in points (72 points = 1 inch)</param>
        /// <param name="nPageHeight">[in] Page height in points (72 points = 1 inch)</param>
        /// <param name="nPagesCount">[in] Count of pages in new document.</param>
        /// <param name="nPageRotation">[in, optional, defaultvalue(0)] New documents page rotation in degrees.</param>
        [DispId(0x60020018)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CreateNewBlankDoc([In] double nPageWidth,[In] double nPageHeight,[In] int nPagesCount,[In, Optional, DefaultParameterValue(0)] int nPageRotation);
        // Summary:
        //     Invokes the CreateNewBlankDoc2 method.
        [DispId(0x60020019)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CreateNewBlankDoc2([In, MarshalAs(UnmanagedType.BStr)] string sPaperSize, [In] int nPagesCount, [In, Optional, DefaultParameterValue(0)] int nPageRotation);

        // Summary:
        //     Goes the first page.
        [DispId(0x6002001D)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GoToFirstPage();
        // Summary:
        //     Goes the last page.
        [DispId(0x6002001E)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GoToLastPage();
        // Summary:
        //     Goes the prev page.
        [DispId(0x6002001F)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GoToPrevPage();
        // Summary:
        //     Goes the next page.
        [DispId(0x60020020)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GoToNextPage();

        // Summary:
        ///     Set current page zoom.
        /// <param name="nMode">[in] The zoom mode.</param>
        /// <param name="nLevel">[in] The zoom factor.</param>
        /// <param name="bAllowSmooth">[in, optional, defaultvalue(false)] If true, a smooth zoom effect is applied.</param>
        [DispId(0x60020025)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetZoom([In] PXV_ZoomMode nMode, [In] double nLevel,[In, Optional, DefaultParameterValue(false)] bool bAllowSmooth);

        // Summary:
        ///     Invokes the ZoomIn method.
        /// <param name="bAllowSmooth">bAllowSmooth</param>
        [DispId(0x60020026)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ZoomIn([In, Optional, DefaultParameterValue(false)] bool bAllowSmooth);

        // Summary:
        ///     Invokes the ZoomOut method.
        /// <param name="bAllowSmooth">bAllowSmooth</param>
        [DispId(0x60020027)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ZoomOut([In, Optional, DefaultParameterValue(false)] bool bAllowSmooth);

        // Summary:
        //     Invokes the GoToDestination method.
        /// <param name="stDest">[in] Destination describes specific part of document which we will go to.</param>
        /// <param name="nGoDestFlags">[in, optional, defaultvalue(0)] Turns on or off some specific behaviour.</param>
        [DispId(0x6002002C)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GoToDestination([In] ref PXC_Destination stDest,[In, Optional, DefaultParameterValue(0u), ComAliasName("PDFXEdit.ULONG_T")] uint nGoDestFlags);
        // Summary:
        ///     Invokes the GoToNamedDestination method.
        /// <param name="sDestName">[in] Name of destination.</param>
        /// <param name="nGoDestFlags">[in, optional, defaultvalue(0)] Turns on or off some specific behaviour.</param>
        [DispId(0x6002002D)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GoToNamedDestination([In, MarshalAs(UnmanagedType.BStr)] string sDestName,[In, Optional, DefaultParameterValue(0u), ComAliasName("PDFXEdit.ULONG_T")] uint nGoDestFlags);

        // Summary:
        //     Goes back.
        [DispId(0x60020030)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GoBack();
        // Summary:
        //     Goes to forward.
        [DispId(0x60020031)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GoForward();

        // Summary:
        //     Invokes the Undo method.
        [DispId(0x60020034)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Undo();
        // Summary:
        //     Invokes the Redo method.
        [DispId(0x60020035)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Redo();

        // Summary:
        /// <param name="nFirst">[in] 0-based index of first page to print.</param>
        /// <param name="nCount">[in] Count of pages to print.</param>
        /// <param name="bUseDefOpts">[in, optional, defaultvalue(True)] Flags whether default options are used.</param>
        /// <summary>
        ///     Print specified pages with optional override of print options.
        /// </summary>
        [DispId(0x60020036)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void PrintPages([In, ComAliasName("PDFXEdit.ULONG_T")] uint nFirst, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nCount, [In, Optional, DefaultParameterValue(true)] bool bUseDefOpts);
        // Summary:
        /// <summary>
        ///     Show modal print dialog.
        /// </summary>
        /// <param name="bUseDefOpts">[in, optional, defaultvalue(False)] Flags whether default options are used.</param>
        /// <param name="bSaveUserChanges">[in, optional, defaultvalue(True)] When true, user changes to print options are saved.</param>
        [DispId(0x60020037)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void PrintWithDlg([In, Optional, DefaultParameterValue(false)] bool bUseDefOpts ,[In, Optional, DefaultParameterValue(true)] bool bSaveUserChanges );

        // Summary:
        /// <param name="bEnable">[in, optional, defaultvalue(true)] True if listening for the specified event should be enabled, False if not.</param>
        /// <param name="sEventID">[in] ID of event as string.</param>
        /// <summary>
        ///     Enables/disables listening to an event using its string ID.
        /// </summary>
        [DispId(0x60020038)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EnableEventListening([In, MarshalAs(UnmanagedType.BStr)] string sEventID,[In, Optional, DefaultParameterValue(true)] bool bEnable);
        // Summary:
        /// <param name="bEnable">[in, optional, defaultvalue(true)] True if listening for the specified event should be enabled, False if not.</param>
        /// <param name="nEventID">[in] ID of event as numeric ID.</param>
        /// <summary>
        ///     Enables/disables listening to an event using its numeric ID.
        /// </summary>
        [DispId(0x60020039)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EnableEventListening2([In] int nEventID, [In, Optional, DefaultParameterValue(true)] bool bEnable);

        // Summary:
        /// <param name="sEventID">[in] ID of event as string.</param>
        /// <summary>
        ///     Determines if listening for a specific event is currently enabled.
        /// </summary>
        [DispId(0x6002003A)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool IsEventListening([In, MarshalAs(UnmanagedType.BStr)] string sEventID);
        // Summary:
        /// <param name="nEventID">[in] ID of event as numeric ID.</param>
        /// <summary>
        ///     Determines if listening for a specific event is currently enabled, using numeric ID.
        /// </summary>
        [DispId(0x6002003B)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool IsEventListening2([In] int nEventID);
    }

    // Summary:
    //     Represents the IPXV_DocActionEvent interface.
    [ComImport, TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible), Guid("48F9A6AB-3AE5-4516-84CE-AD99FEAA234B")]
    public interface IPXV_DocActionEvent : IEvent
    {
        // Summary:
        //     Gets the ID property.
        [DispId(0x60020000)]
        int ID { [DispId(0x60020000), MethodImplAttribute(MethodImplOptions.InternalCall)]  get; }
        // Summary:
        //     Gets or sets the Handled property.
        [DispId(0x60020001)]
        bool Handled { [DispId(0x60020001), MethodImplAttribute(MethodImplOptions.InternalCall)]  get; [param: In]  [DispId(0x60020001), MethodImplAttribute(MethodImplOptions.InternalCall)]  set; }
        // Summary:
        //     Gets the Param1 property.
        [ComAliasName("PDFXEdit.PARAM_T")]
        [DispId(0x60020003)]
        uint Param1 { [DispId(0x60020003), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.PARAM_T")]  get; }
        // Summary:
        //     Gets the Param2 property.
        [DispId(0x60020004)]
        [ComAliasName("PDFXEdit.PARAM_T")]
        uint Param2 { [DispId(0x60020004), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.PARAM_T")]  get; }
        // Summary:
        //     Gets the ExData property.
        [DispId(0x60020005)]
        ICab ExData { [DispId(0x60020005), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]  get; }
        // Summary:
        //     Gets or sets the Result property.
        [DispId(0x60020006)]
        [ComAliasName("PDFXEdit.PARAM_T")]
        uint Result { [DispId(0x60020006), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.PARAM_T")]  get; [param: ComAliasName("PDFXEdit.PARAM_T"), In]  [DispId(0x60020006), MethodImplAttribute(MethodImplOptions.InternalCall)]  set; }
        // Summary:
        //     Gets the Action property.
        [DispId(0x60030000)]
        IPXC_Action Action { [DispId(0x60030000), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]  get; }
        // Summary:
        //     Gets the TriggerClass property.
        [DispId(0x60030001)]
        PXV_ActionTriggerClass TriggerClass { [DispId(0x60030001), MethodImplAttribute(MethodImplOptions.InternalCall)]  get; }
        // Summary:
        //     Gets the TriggerSubclass property.
        [DispId(0x60030002)]
        PXV_ActionTriggerSubclass TriggerSubclass { [DispId(0x60030002), MethodImplAttribute(MethodImplOptions.InternalCall)]  get; }
        // Summary:
        //     Gets the ActionData property.
        [DispId(0x60030003)]
        object ActionData { [DispId(0x60030003), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IUnknown)]  get; }
    }

    // Summary:
    //     Represents the IPXV_DocCollection interface.
    [ComImport, Guid("C7A3EBDB-C571-4D46-A3C5-50CC391F8C83"), TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible)]
    public interface IPXV_DocCollection
    {
        // Summary:
        //     Gets the ViewType property.
        [DispId(0x60020000)]
        int ViewType { [DispId(0x60020000), MethodImplAttribute(MethodImplOptions.InternalCall)]  get; }
        // Summary:
        //     Gets the IsNavigatorAvailable property.
        [DispId(0x60020001)]
        bool IsNavigatorAvailable { [DispId(0x60020001), MethodImplAttribute(MethodImplOptions.InternalCall)]  get; }
    }

    // Summary:
    //     Represents the IPXV_DocCollectionNav interface.
    [ComImport, Guid("450B1778-11BF-4B47-96BC-BEB4B8C0B19B"), TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible)]
    public interface IPXV_DocCollectionNav : IPXV_View
    {
        // Summary:
        //     Gets the Obj property.
        [DispId(0x60020000)]
        IUIX_Obj Obj { [DispId(0x60020000), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]  get; }
        // Summary:
        //     Invokes the OnPreEvent method.
        [DispId(0x60020001), MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        // Summary:
        //     Invokes the OnEvent method.
        [DispId(0x60020002), MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        // Summary:
        //     Invokes the OnPostEvent method.
        [DispId(0x60020003), MethodImplAttribute(MethodImplOptions.InternalCall)]
        void OnPostEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        // Summary:
        //     Gets the ID property.
        [DispId(0x60030000)]
        int ID { [DispId(0x60030000), MethodImplAttribute(MethodImplOptions.InternalCall)]  get; }
        // Summary:
        //     Gets the Parent property.
        [DispId(0x60030001)]
        IPXV_View Parent { [DispId(0x60030001), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]  get; }
        // Summary:
        //     Gets the Focus property.
        [DispId(0x60030002)]
        IPXV_View Focus { [DispId(0x60030002), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]  get; }
        // Summary:
        //     Gets the Panes property.
        [DispId(0x60030003)]
        IPXV_ViewPanesCollection Panes { [DispId(0x60030003), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]  get; }
    }

    // Summary:
    //     Represents the IPXV_DocContentsChangedEvent interface.
    [ComImport, Guid("553CF597-98AA-41A3-B2F0-9C6101A6DFA6"), TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible)]
    public interface IPXV_DocContentsChangedEvent : IEvent
    {
        // Summary:
        //     Gets the ID property.
        [DispId(0x60020000)]
        int ID { [DispId(0x60020000), MethodImplAttribute(MethodImplOptions.InternalCall)]  get; }
        // Summary:
        //     Gets or sets the Handled property.
        [DispId(0x60020001)]
        bool Handled { [DispId(0x60020001), MethodImplAttribute(MethodImplOptions.InternalCall)]  get; [param: In]  [DispId(0x60020001), MethodImplAttribute(MethodImplOptions.InternalCall)]  set; }
        // Summary:
        //     Gets the Param1 property.
        [ComAliasName("PDFXEdit.PARAM_T")]
        [DispId(0x60020003)]
        uint Param1 { [DispId(0x60020003), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.PARAM_T")]  get; }
        // Summary:
        //     Gets the Param2 property.
        [DispId(0x60020004)]
        [ComAliasName("PDFXEdit.PARAM_T")]
        uint Param2 { [DispId(0x60020004), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.PARAM_T")]  get; }
        // Summary:
        //     Gets the ExData property.
        [DispId(0x60020005)]
        ICab ExData { [DispId(0x60020005), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]  get; }
        // Summary:
        //     Gets or sets the Result property.
        [DispId(0x60020006)]
        [ComAliasName("PDFXEdit.PARAM_T")]
        uint Result { [DispId(0x60020006), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.PARAM_T")]  get; [param: ComAliasName("PDFXEdit.PARAM_T"), In]  [DispId(0x60020006), MethodImplAttribute(MethodImplOptions.InternalCall)]  set; }
        // Summary:
        //     Gets the Info property.
        [DispId(0x60030000)]
        IPXV_DocContentsChangesInfo Info { [DispId(0x60030000), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)]  get; }
    }

    // Summary:
    //     Represents the IPXV_DocContentsChangesInfo interface.
    [ComImport, Guid("7B27E7FF-6279-49DA-AE6B-8E13AD665B1F"), TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible)]
    public interface IPXV_DocContentsChangesInfo
    {
        // Summary:
        //     Invokes the Clear method.
        [DispId(0x60020000), MethodImplAttribute(MethodImplOptions.InternalCall)]
        void Clear();
        // Summary:
        //     Gets the Flags property.
        [ComAliasName("PDFXEdit.ULONG_T")]
        [DispId(0x60020001)]
        uint Flags { [DispId(0x60020001), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")]  get; }
        // Summary:
        /// <summary>
        ///     Invokes the AddPage method.
        /// </summary>
        [DispId(0x60020002), MethodImplAttribute(MethodImplOptions.InternalCall)]
        void AddPage([In, ComAliasName("PDFXEdit.ULONG_T")] uint nPageIndex, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
        // Summary:
        //     Gets the PagesCount property.
        [ComAliasName("PDFXEdit.ULONG_T")]
        [DispId(0x60020003)]
        uint PagesCount { [DispId(0x60020003), MethodImplAttribute(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")]  get; }
        // Summary:
        //     Invokes the GetPage method.
        [DispId(0x60020004), MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        uint GetPage([In, ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [ComAliasName("PDFXEdit.ULONG_T"), Out, Optional] out uint nFlags);
    }
}
