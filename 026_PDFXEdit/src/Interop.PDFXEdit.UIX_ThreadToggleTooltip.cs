/*
 * Declares managed views of three COM interfaces so .NET code can call into the UIX layer: a
 * context with a ThreadID that exposes the capture, focus and mouse-over objects plus monitor
 * registration and inertial scrolling, a toggle button, and a tooltip. None has a managed body, so
 * the runtime turns each call into a COM vtable call and converts arguments as the MarshalAs
 * attributes say. Each interface lists its members in vtable order. Inserting, removing or
 * reordering a member shifts every later slot and sends calls to the wrong native function.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport means instances come from a native COM object that has been cast to this
    /// interface. The cast makes the runtime call QueryInterface with this Guid, so the Guid must
    /// match the native interface exactly.
    /// </summary>
    [ComImport, TypeLibType((short) 0x10c0), Guid("E0AAB4D6-161B-4ED0-8BA2-BDD15BF79C47")]
    public interface IUIX_ThreadContext
    {
        /// <summary>
        /// Each property accessor and each method takes its own vtable slot in declaration order.
        /// The DispId is used only when the object is called late-bound through IDispatch.
        /// </summary>
        [DispId(0x60020000)]
        IUIX_Obj MouseCapture { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] get; }
        [DispId(0x60020001)]
        IUIX_Obj InputFocus { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)] get; }
        [DispId(0x60020002)]
        IUIX_Obj MouseOver { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)] get; }
        [DispId(0x60020003)]
        IUIX_CmdManager CmdManager { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)] get; }
        [DispId(0x60020004)]
        IUIX_Inst Inst { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020004)] get; }
        [DispId(0x60020005)]
        int ThreadID { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020005)] get; }
        /// <summary>
        /// Without PreserveSig, a failing HRESULT from the native call is thrown as a managed
        /// exception instead of being returned, and void is what remains after that check.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020006)]
        void RegisterEventMonitor([In, MarshalAs(UnmanagedType.Interface)] IUIX_EventMonitor pMonitor);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020007)]
        void UnregisterEventMonitor([In, MarshalAs(UnmanagedType.Interface)] IUIX_EventMonitor pMonitor);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020008)]
        void RegisterInputFocusMonitor([In, MarshalAs(UnmanagedType.Interface)] IUIX_InputFocusMonitor pMonitor);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020009)]
        void UnregisterInputFocusMonitor([In, MarshalAs(UnmanagedType.Interface)] IUIX_InputFocusMonitor pMonitor);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000a)]
        void RegisterMouseOverMonitor([In, MarshalAs(UnmanagedType.Interface)] IUIX_MouseOverMonitor pMonitor);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000b)]
        void UnregisterMouseOverMonitor([In, MarshalAs(UnmanagedType.Interface)] IUIX_MouseOverMonitor pMonitor);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000c)]
        void RegisterMouseCaptureMonitor([In, MarshalAs(UnmanagedType.Interface)] IUIX_MouseCaptureMonitor pMonitor);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000d)]
        void UnregisterMouseCaptureMonitor([In, MarshalAs(UnmanagedType.Interface)] IUIX_MouseCaptureMonitor pMonitor);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000e)]
        void StartInertialScroll([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pObj, [In] double nVSpeed, [In] double nHSpeed);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6002000f)]
        void StopInertialScroll([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pObj);
        /// <summary>
        /// Declared as a method rather than a property, it takes one slot, and its int result is
        /// passed through unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020010)]
        int GetTouchProcState();
        [DispId(0x60020011)]
        IUIX_LayoutItem FullScreen { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020011)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020012)]
        void RegisterEventLoopMonitor([In, MarshalAs(UnmanagedType.Interface)] IUIX_EventLoopMonitor pMonitor);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020013)]
        void UnregisterEventLoopMonitor([In, MarshalAs(UnmanagedType.Interface)] IUIX_EventLoopMonitor pMonitor);
        /// <summary>
        /// Getter and setter share one DispId but are two separate vtable slots, which is why a
        /// read-write property takes two places in the layout.
        /// </summary>
        [DispId(0x60020014)]
        IDropTarget DefaultDropTarget
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020014)]
            get;
            [param: In, MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020014)]
            set;
        }
    }

    /// <summary>
    /// A ComImport interface gets no vtable slots from its base list. For that reason Obj and the
    /// three event handlers are redeclared first here, filling the leading slots before the
    /// button's own members.
    /// </summary>
    [ComImport, TypeLibType((short) 0x10c0), Guid("8C5A57C2-81CA-4F69-BC52-A86F244934AF")]
    public interface IUIX_ToggleBtn : IUIX_ObjImpl
    {
        [DispId(0x60020000)]
        IUIX_Obj Obj { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)]
        void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)]
        void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)]
        void OnPostEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        /// <summary>
        /// The button's own members begin in the 0x6003 DispId range, after the 0x6002 members that
        /// repeat the leading slots.
        /// </summary>
        [DispId(0x60030000)]
        IUIX_Obj NotifyTarget
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)]
            get;
            [param: In, MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)]
            set;
        }
        /// <summary>
        /// Expanded crosses as a VARIANT_BOOL, the default for bool on COM interface calls, so true
        /// and false map to -1 and 0 on the native side.
        /// </summary>
        [DispId(0x60030002)]
        bool Expanded
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)]
            get;
            [param: In]
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)]
            set;
        }
        [DispId(0x60030004)]
        double Opacity
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030004)]
            get;
            [param: In]
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030004)]
            set;
        }
        /// <summary>
        /// MinSize passes tagSIZE by reference. The native side reads the caller's struct and can
        /// write a size back into it, and C# requires the struct to be assigned before the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030006)]
        void MinSize(ref tagSIZE pIdealSize);
    }

    /// <summary>
    /// Like the toggle button, this starts with redeclared Obj and event-handler slots, because
    /// inheriting from IUIX_ObjImpl adds none to its vtable.
    /// </summary>
    [ComImport, TypeLibType((short) 0x10c0), Guid("F3BBC168-3896-467E-9C5D-D46845C0E25E")]
    public interface IUIX_Tooltip : IUIX_ObjImpl
    {
        [DispId(0x60020000)]
        IUIX_Obj Obj { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020001)]
        void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002)]
        void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003)]
        void OnPostEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        /// <summary>
        /// Text crosses as a BSTR. The marshaller allocates one for the setter, and it turns the
        /// getter's BSTR into a managed string and frees the native copy.
        /// </summary>
        [DispId(0x60030000)]
        string Text
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)]
            get;
            [param: In, MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030000)]
            set;
        }
        [DispId(0x60030002)]
        IUIX_Font Font
        {
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)]
            get;
            [param: In, MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030002)]
            set;
        }
        /// <summary>
        /// Image is typed object and marshalled as a raw IUnknown, so any COM object can be stored
        /// here. A managed object passed in is exposed to native code through a COM callable
        /// wrapper.
        /// </summary>
        [DispId(0x60030004)]
        object Image
        {
            [return: MarshalAs(UnmanagedType.IUnknown)]
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030004)]
            get;
            [param: In, MarshalAs(UnmanagedType.IUnknown)]
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030004)]
            set;
        }
        /// <summary>
        /// ImageSize is split into get_ and set_ methods marked SpecialName because a C# property
        /// setter cannot take its value by ref, and this setter's signature uses ref. Callers
        /// invoke the two methods directly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x60030006)]
        tagSIZE get_ImageSize();
        [MethodImpl(MethodImplOptions.InternalCall), SpecialName, DispId(0x60030006)]
        void set_ImageSize([In] ref tagSIZE nImageSize);
        /// <summary>
        /// Picture, Label, HeaderLabel, FooterLabel and FooterPicture are read-only. Each returns
        /// an interface pointer wrapped in a runtime callable wrapper.
        /// </summary>
        [DispId(0x60030008)]
        IUIX_Picture Picture { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030008)] get; }
        [DispId(0x60030009)]
        IUIX_Label Label { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030009)] get; }
        [DispId(0x6003000a)]
        IUIX_Label HeaderLabel { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000a)] get; }
        [DispId(0x6003000b)]
        IUIX_Label FooterLabel { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000b)] get; }
        [DispId(0x6003000c)]
        IUIX_Picture FooterPicture { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000c)] get; }
        /// <summary>
        /// SetTrackInfo takes only the target object, and SetTrackInfo2 also passes a rectangle by
        /// reference. GetTrackInfo returns both values through out parameters that the marshaller
        /// fills after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000d)]
        void SetTrackInfo([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pTarget);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000e)]
        void SetTrackInfo2([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pTarget, [In] ref tagRECT stTargetRect);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x6003000f)]
        void GetTrackInfo([MarshalAs(UnmanagedType.Interface)] out IUIX_Obj pTarget, out tagRECT stTargetRect);
        /// <summary>
        /// Activate and ShowPopup each take a single flag, passed as a VARIANT_BOOL like the other
        /// bool members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030010)]
        void Activate([In] bool bActivate);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60030011)]
        void ShowPopup([In] bool bShow);
    }
}
