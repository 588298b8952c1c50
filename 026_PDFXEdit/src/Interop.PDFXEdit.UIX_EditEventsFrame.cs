/*
 * Declares COM interop interfaces through which a native UI library and managed code exchange
 * edit-control notifications, property-sheet page enumeration, event objects, fonts and frames. In
 * the edit and edit-filter callback interfaces, every method takes the edit object as its first
 * argument except EditFilter_Commit, which takes none. Edit_OnInsertText and
 * EditFilter_OnInsertText return a string marshaled as a BSTR, which the caller of the callback
 * then owns and frees. Event data travels as one IUIX_Event carrying a code, two parameters, a
 * result, a handled flag and a position, each with a setter, and that object is what both monitors
 * and the frame's three event methods receive. Each interface binds to its native counterpart by
 * its GUID, and member order fixes the vtable slots, so reordering, inserting or removing members
 * breaks calls across the boundary.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// Callback Interface for Edit
    /// </summary>
    [ComImport()]
    [Guid("D67A9099-8C4A-49AD-BA3C-E92F58C86A63")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IUIX_EditCallbacks
    {
        
        /// <summary>
        /// Draw
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnDraw([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit,
                                [In(), MarshalAs(UnmanagedType.Interface)] IUIX_RenderContext pRC,
                                int nDrawStage,
                                [In()] ref tagRECT stRects,
                                [In()] int nRects,
                                [In()] ref tagRECT stBoundsRect);
        
        /// <summary>
        /// Select state changed
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnSelChanged([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, 
                                            [In()] int nFlags);
        
        /// <summary>
        /// Select state is going to change
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnSelChanging([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, 
                                            [In()] int nFlags);
        
        /// <summary>
        /// Text content changed
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnChanged([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, 
                                        [In()] int nFlags);
        
        /// <summary>
        /// Format has been changed
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnChangedFormat([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit,
                                                int nCharFmtMask,
                                                int nParaFmtMask);
        
        /// <summary>
        /// Need to display context menu for edit
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnContextMenu([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, [In()] ref tagPOINT stPos, [In()] bool bByKey, [In(), MarshalAs(UnmanagedType.Interface)] IUIX_CmdMenu pMenu);
        
        /// <summary>
        /// Cut
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnCut([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);
        
        /// <summary>
        /// Copy
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnCopy([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);
        
        /// <summary>
        /// Paste
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnPaste([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);
        
        /// <summary>
        /// Check state
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_CheckState([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, [In(), Out()] ref int nEditState);

        /// <summary>
        /// Focus attached
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnSetFocus([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);
        
        /// <summary>
        /// Focus detached
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnLostFocus([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);
        
        /// <summary>
        /// Key down
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnKeyDown([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, [In()] int nKeyCode, [In()] int nFlags);
        
        /// <summary>
        /// Key up
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnKeyUp([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, [In()] int nKeyCode, [In()] int nFlags);
        
        /// <summary>
        /// Sys key down
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnSysKeyDown([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, [In()] int nKeyCode, [In()] int nFlags);
        
        /// <summary>
        /// Sys key up
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnSysKeyUp([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, [In()] int nKeyCode, [In()] int nFlags);
        
        /// <summary>
        /// Key translated to char
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnChar([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, [In()] int nKeyCode, [In()] int nFlags);
        
        /// <summary>
        /// Sys key translated to char
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnSysChar([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, [In()] int nKeyCode, [In()] int nFlags);
        
        /// <summary>
        /// Text input
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string Edit_OnInsertText([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit,
                                            [In(), MarshalAs(UnmanagedType.LPWStr)] string sText,
                                            [In()] int nLen,
                                            [In()] int nInsertLen);
        
        /// <summary>
        /// Text input (pre-input)
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnPreInsertText([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit,
                                            [In(), MarshalAs(UnmanagedType.LPWStr)] string sText,
                                            [In()] int nLen,
                                            [In()] int nInsertLen);
        
        /// <summary>
        /// Text input (post-input)
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnPostInsertText([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit,
                                            [In(), MarshalAs(UnmanagedType.LPWStr)] string sText,
                                            [In()] int nLen,
                                            [In()] int nInsertLen,
                                            [In()] bool bOK);
        
        /// <summary>
        /// Click
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnClick([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, [In()] ref tagPOINT stPos, [In()] bool bDblClick);
        
        /// <summary>
        /// Click completed
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnClicked([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, [In()] ref tagPOINT stPos, [In()] bool bDblClick);
        
        /// <summary>
        /// Hyper text clicked
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnLinkClicked([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit,
                                            [In()] ref tagPOINT stPos,
                                            [In()] int nLinkID,
                                            [In(), MarshalAs(UnmanagedType.LPWStr)] string sURL);
        
        /// <summary>
        /// Set cursor
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnSetCursor([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, [In()] ref tagPOINT stPos);
        
        /// <summary>
        /// Mouse enter
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnMouseEnter([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, [In()] ref tagPOINT stPos);
        
        /// <summary>
        /// Mouse leave
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnMouseExit([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);
        
        /// <summary>
        /// Paragraph format permission
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Edit_CanChangeParaFormat([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);
        
        /// <summary>
        /// Change paragraph format
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnChangeParaFormat([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);
        
        /// <summary>
        /// History changed
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnChangedHistory([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);
        
        /// <summary>
        /// Style changed
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnChangedStyle([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, [In()] long nOldStyle);
        
        /// <summary>
        /// Clear format
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnClearTextFormat([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);
        
        /// <summary>
        /// Hit test
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit_OnHitTest([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, [In()] ref tagPOINT stPos, [ComAliasName("PDFXEdit.PARAM_T")] out uint nRes);
    }
    
    /// <summary>
    /// Callback Interface for Edit filter
    /// </summary>
    [ComImport()]
    [Guid("DD0435A3-CB83-4FE1-AC39-D8F1E2BA47BE")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IUIX_EditFilterCallbacks
    {
        
        /// <summary>
        /// Initialize
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditFilter_OnInit([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);

        /// <summary>
        /// Finalize
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditFilter_OnFinal([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);

        /// <summary>
        /// Text input
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string EditFilter_OnInsertText([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit,
                                                [In(), MarshalAs(UnmanagedType.LPWStr)] string sText,
                                                [In()] int nLen,
                                                [In()] int nInsertLen);
        
        /// <summary>
        /// Spin
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditFilter_OnSpin([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, [In()] int nSpinDir);
        
        /// <summary>
        /// Focus attached
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditFilter_OnSetFocus([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);
        
        /// <summary>
        /// Focus detached
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditFilter_OnLostFocus([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);
        
        /// <summary>
        /// Text changed
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditFilter_OnChanged([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);
        
        /// <summary>
        /// Key push down
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditFilter_OnKeyDown([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, int nKeyCode, int nFlags);
        
        /// <summary>
        /// Commit
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool EditFilter_Commit();
    }

    /// <summary>
    /// Property sheet page enumeration callback
    /// </summary>
    [ComImport()]
    [Guid("3400D21B-9F5A-4C0D-9D27-B91C9DBA6E51")]
    [TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IUIX_EnumPropSheetPagesCallback
    {
        
        /// <summary>
        /// Enumerate each page
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnPropSheetPage([In(), MarshalAs(UnmanagedType.Interface)] IUIX_PropSheets pHost, 
                                                [In(), MarshalAs(UnmanagedType.BStr)] string sParentID,
                                                [In(), MarshalAs(UnmanagedType.BStr)] string sPageID);
    }

    /// <summary>
    /// Event object
    /// </summary>
    [ComImport()]
    [Guid("482E54A4-F8E8-4C78-8472-1FA890ED1C3A")]
    [TypeLibType(((TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable) 
                | TypeLibTypeFlags.FNonExtensible))]
    [ComConversionLossAttribute()]
    public interface IUIX_Event
    {
        
        /// <summary>
        /// Returns a native pointer as a plain IntPtr, so the runtime neither counts references on
        /// it nor releases it. IUIX_Event has no InterfaceType attribute, so it defaults to a dual
        /// interface, and this member takes the first slot after the IDispatch methods; moving it
        /// would shift every later slot.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743808)]
        IntPtr _GetRawPtr();

        /// <summary>
        /// Event code
        /// </summary>
        [DispId(1610743809)]
        int Code
        {
            // The getter and setter share the property's DispId, so late-bound callers reach both
            // through one dispatch id. Early-bound callers use two separate vtable slots, in the
            // order the accessors are declared here.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743809)]
            get;

            // The [In] on the value makes the assignment one-way: the marshaler passes the int to
            // the native object and copies nothing back to the caller.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743809)]
            [param: In()]
            set;
        }

        /// <summary>
        /// Whether the event has been handled
        /// </summary>
        [DispId(1610743811)]
        bool Handled
        {
            // Handled is its own property, so reading or writing it leaves Code, Param1, Param2
            // and Result untouched on this interface.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743811)]
            get;

            // Like every setter on this interface, it is a separate vtable slot right after its
            // getter, which keeps the getter and setter pairs in their declared order.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743811)]
            [param: In()]
            set;
        }

        /// <summary>
        /// Parameter 1
        /// </summary>
        [DispId(1610743813)]
        [ComAliasNameAttribute("PDFXEdit.PARAM_T")]
        uint Param1
        {
            // The ComAliasName keeps the type library's PARAM_T name for tools, but the managed
            // type is a 32-bit uint, so any value read here lies in the range 0 to 4294967295.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743813)]
            [return: ComAliasNameAttribute("PDFXEdit.PARAM_T")]
            get;

            // Because the parameter is a uint, a negative int must be cast before it is assigned.
            // For example, unchecked((uint)-1) becomes 4294967295, the same 32-bit pattern, and
            // that is what the native side receives.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743813)]
            [param: In()]
            [param: ComAliasNameAttribute("PDFXEdit.PARAM_T")]
            set;
        }

        /// <summary>
        /// Parameter 2
        /// </summary>
        [DispId(1610743815)]
        [ComAliasNameAttribute("PDFXEdit.PARAM_T")]
        uint Param2
        {
            // Param2 is independent of Param1. The interface does not constrain what either holds
            // for a given Code, so a receiver reads each one separately.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743815)]
            [return: ComAliasNameAttribute("PDFXEdit.PARAM_T")]
            get;

            // This setter uses the same one-way [In] marshaling as the Param1 setter, so the
            // assignment sends the value out and returns nothing.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743815)]
            [param: In()]
            [param: ComAliasNameAttribute("PDFXEdit.PARAM_T")]
            set;
        }

        /// <summary>
        /// Result value
        /// </summary>
        [DispId(1610743817)]
        [ComAliasNameAttribute("PDFXEdit.PARAM_T")]
        uint Result
        {
            // Result uses the same uint PARAM_T alias as the two parameters, so a value written
            // back as a result needs the same casts as a parameter, for example
            // unchecked((uint)-1) for an all-ones word.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743817)]
            [return: ComAliasNameAttribute("PDFXEdit.PARAM_T")]
            get;

            // Setting Result and setting Handled are separate calls, and nothing on this interface
            // links them, so a handler that needs to do both must call both setters.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743817)]
            [param: In()]
            [param: ComAliasNameAttribute("PDFXEdit.PARAM_T")]
            set;
        }

        /// <summary>
        /// Clone
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743819)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_Event Clone();

        /// <summary>
        /// Mouse position
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610743820)]
        tagPOINT get_Pos();

        /// <summary>
        /// Pos appears as get_Pos and set_Pos marked SpecialName, not as a C# property, so C#
        /// callers must use method syntax; both methods share one DispId. set_Pos takes the point
        /// by ref, so it needs a variable, for example var pt = ev.get_Pos(); ev.set_Pos(ref pt);
        /// and with [In] nothing is copied back into pt.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610743820)]
        void set_Pos([In()] ref tagPOINT stPos);
    }
    
    /// <summary>
    /// A one-method callback whose doc comment ties it to obtaining the event queue; it receives
    /// the target as a raw window handle in a uint HANDLE_T and the event object. Because it is
    /// IUnknown-based, its only method sits right after the three IUnknown slots, and
    /// FOleAutomation marks it as using automation-compatible types.
    /// </summary>
    [ComImport()]
    [Guid("DF67F023-1C25-481D-8EE2-D522FC578CC5")]
    [TypeLibTypeAttribute((TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FNonExtensible))]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IUIX_EventLoopMonitor
    {
        
        /// <summary>
        /// Triggered while obtaining event queue
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnEventLoopMonitor([In(), ComAliasName("PDFXEdit.HANDLE_T")] uint hWndTarget, 
                                        [In(), MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
    }
    
    /// <summary>
    /// Unlike the event loop monitor, this callback receives its target as an IUIX_Obj interface
    /// rather than a handle, so an implementer can call the target object directly. It can read or
    /// write the event's code, parameters, result, handled flag and position through IUIX_Event.
    /// </summary>
    [ComImport()]
    [Guid("D083D8FD-73C0-4467-B913-43FAE1F15FD4")]
    [TypeLibTypeAttribute((TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FNonExtensible))]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IUIX_EventMonitor
    {
        
        /// <summary>
        /// Event monitor
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnEventMonitor([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Obj pTarget, 
                                        [In(), MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
    }
    
    /// <summary>
    /// Font object
    /// </summary>
    [ComImport()]
    [Guid("3147026C-5079-44E7-B764-889874FD7354")]
    [TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IUIX_Font
    {
        
        /// <summary>
        /// Handle
        /// </summary>
        [ComAliasNameAttribute("PDFXEdit.HANDLE_T")]
        [DispId(1610678272)]
        uint Handle
        {
            // Every property on IUIX_Font is get-only, so managed code cannot change a font
            // through this interface. The handle comes back as a uint under the HANDLE_T alias, a
            // raw value that the runtime neither owns nor releases.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasNameAttribute("PDFXEdit.HANDLE_T")]
            get;
        }

        /// <summary>
        /// Line height
        /// </summary>
        [DispId(1610678273)]
        int LineHeight
        {
            // LineHeight is an int while Size is a double, so the two need an explicit conversion
            // before they are compared or combined.
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Face name
        /// </summary>
        [DispId(1610678274)]
        string FaceName
        {
            // Returned as a BSTR; the marshaler builds a managed string from it and frees the
            // native BSTR, so the caller holds an ordinary managed string with no native lifetime.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Font size
        /// </summary>
        [DispId(1610678275)]
        double Size
        {
            // Reported as a double, so fractional font sizes come through without rounding.
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Clone
        /// </summary>
        /// <returns>cloned object</returns>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_Font Clone();
    }
    
    /// <summary>
    /// Dual interface that extends IUIX_ObjImpl and adds the Obj property plus three event methods,
    /// each taking a sender and an event. With no InterfaceType attribute it defaults to dual, so
    /// its members can also be called late-bound by DispId.
    /// </summary>
    [ComImport()]
    [Guid("C0265291-1DFC-4377-B60D-7AE9CA536A73")]
    [TypeLibType(((TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable) 
                | TypeLibTypeFlags.FNonExtensible))]
    public interface IUIX_Frame : IUIX_ObjImpl
    {
        
        /// <summary>
        /// A get-only property returning an IUIX_Obj, the same type that event monitors receive as
        /// pTarget and that this frame's event methods receive as pSender.
        /// </summary>
        [DispId(1610743808)]
        IUIX_Obj Obj
        {
            // The returned interface pointer is wrapped in a runtime callable wrapper. Callers
            // that need deterministic release can call Marshal.ReleaseComObject on it once they no
            // longer use it.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [DispId(1610743808)]
            get;
        }

        /// <summary>
        /// Pre-event
        /// </summary>
        /// <param name="pSender">source object</param>
        /// <param name="pEvent">event object</param>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743809)]
        void OnPreEvent([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender,
                                    [In(), MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        /// <summary>
        /// Event
        /// </summary>
        /// <param name="pSender">source object</param>
        /// <param name="pEvent">event object</param>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743810)]
        void OnEvent([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender,
                                 [In(), MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        /// <summary>
        /// Post-event
        /// </summary>
        /// <param name="pSender">source object</param>
        /// <param name="pEvent">event object</param>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743811)]
        void OnPostEvent([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender,
                                     [In(), MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
    }
}
