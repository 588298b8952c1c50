/*
 * Declares three COM interfaces from the PDFXEdit component so that managed code can call native
 * UI objects or be called back by them. None of them holds managed state or logic, because the
 * runtime forwards each call to the underlying COM object. IUIX_IndexNavigatorCallbacks and
 * IUIX_InputFocusMonitor are IUnknown-based interfaces that a managed class can implement, and the
 * native side then calls them with the navigator or thread context concerned. IUIX_InfoBtn is a
 * dual interface driven through properties and methods such as GetIdealSize, FitToIdealSize and
 * BindToBuddyCtl. Calls go through vtable slots, so the order of members in each interface is part
 * of the binary contract and must not change.
 */
namespace PDFXEdit
{
        /// <summary>
        /// ComImport with InterfaceIsIUnknown makes the runtime reach these methods only through
        /// vtable slots in declaration order, with no IDispatch. The Guid is the interface ID used
        /// in QueryInterface, so it must equal the native one exactly.
        /// </summary>
        [System.Runtime.InteropServices.ComImport]
        [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
        [System.Runtime.InteropServices.Guid("2ABDF7CA-2EAD-4BCE-969F-64921A8741B4")]
        public interface IUIX_IndexNavigatorCallbacks
        {
                /// <summary>
                /// Each callback receives the navigator that raised it, so one implementation can
                /// serve several navigators. nIndex picks the item, and the flags go back in
                /// nFlags. PreserveSig is off, so a managed exception thrown by an implementation
                /// returns to the native caller as a failing HRESULT.
                /// </summary>
                [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                void IndexNav_OnGetItemFlags([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_IndexNavigator pIndexNav, [System.Runtime.InteropServices.In] System.Int32 nIndex, out System.Int32 nFlags);

                /// <summary>
                /// The text goes back as an LPWStr, so in a managed implementation the marshaler
                /// allocates the native copy with CoTaskMemAlloc and the native caller owns and
                /// frees it. nTextLen is set by the implementer and is not derived from sText by
                /// the marshaler.
                /// </summary>
                [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                void IndexNav_OnGetItemText([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_IndexNavigator pIndexNav, [System.Runtime.InteropServices.In] System.Int32 nIndex, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] out System.String sText, out System.Int32 nTextLen);

                /// <summary>
                /// Asks for the same kind of text as IndexNav_OnGetItemText, but as a BSTR, which
                /// carries its own length, so no separate length output is needed. Ownership of the
                /// BSTR passes to the caller.
                /// </summary>
                [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                void IndexNav_OnGetItemText2([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_IndexNavigator pIndexNav, [System.Runtime.InteropServices.In] System.Int32 nIndex, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] out System.String sText);

                /// <summary>
                /// Both nColorType and nColor cross as plain 32-bit integers. These declarations
                /// give neither value a meaning and pass both through unchanged.
                /// </summary>
                [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                void IndexNav_OnGetItemTextColor([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_IndexNavigator pIndexNav, [System.Runtime.InteropServices.In] System.Int32 nIndex, [System.Runtime.InteropServices.In] System.Int32 nColorType, out System.Int32 nColor);

                /// <summary>
                /// Carries only the navigator and the item index, and nothing is returned.
                /// </summary>
                [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                void IndexNav_OnCloseItem([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_IndexNavigator pIndexNav, [System.Runtime.InteropServices.In] System.Int32 nIndex);

                /// <summary>
                /// Unlike every other callback in this interface, it receives no item index, only
                /// the navigator.
                /// </summary>
                [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                void IndexNav_OnAddNewItem([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_IndexNavigator pIndexNav);
        }

        /// <summary>
        /// No InterfaceType attribute is given, so the runtime treats this as a dual interface. Its
        /// vtable begins with the IDispatch methods, and late-bound callers reach the members
        /// through the DispIds below.
        /// </summary>
        [System.Runtime.InteropServices.ComImport]
        [System.Runtime.InteropServices.Guid("BB35E2D7-12DB-4DD7-AE5E-43B6E2B9D163")]
        [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDual)]
        public interface IUIX_InfoBtn : PDFXEdit.IUIX_ObjImpl
        {
                /// <summary>
                /// Obj and the three event methods after it repeat members of IUIX_ObjImpl. Interop
                /// does not carry a base interface's slots into a derived ComImport interface, so
                /// these must be redeclared here, first and in the same order. Otherwise every
                /// later slot would shift by four.
                /// </summary>
                [System.Runtime.InteropServices.DispId(1610743808)]
                PDFXEdit.IUIX_Obj Obj
                {
                        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                        [System.Runtime.InteropServices.DispId(1610743808)]
                        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
                        get;
                }

                /// <summary>
                /// The pre, main and post handlers each take the sending object and the event.
                /// PreserveSig is off, so a failing HRESULT from the native object surfaces as a
                /// managed exception in the caller.
                /// </summary>
                [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                [System.Runtime.InteropServices.DispId(1610743809)]
                void OnPreEvent([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Obj pSender, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Event pEvent);

                [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                [System.Runtime.InteropServices.DispId(1610743810)]
                void OnEvent([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Obj pSender, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Event pEvent);

                [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                [System.Runtime.InteropServices.DispId(1610743811)]
                void OnPostEvent([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Obj pSender, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Event pEvent);

                /// <summary>
                /// A property with both accessors takes two vtable slots, getter before setter, and
                /// both share the property's DispId. That is why the DispIds step by two from here,
                /// for example 1610809344 to 1610809346, while the plain methods further down step
                /// by one.
                /// </summary>
                [System.Runtime.InteropServices.DispId(1610809344)]
                PDFXEdit.IUIX_Obj NotifyTarget
                {
                        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                        [System.Runtime.InteropServices.DispId(1610809344)]
                        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
                        get;
                        // The setter must stay directly after the getter, because each accessor is
                        // a separate slot in declaration order.
                        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                        [System.Runtime.InteropServices.DispId(1610809344)]
                        [param: System.Runtime.InteropServices.In]
                        [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
                        set;
                }

                /// <summary>
                /// Text and Tooltip cross as BSTRs. On get, the marshaler builds a managed string
                /// and frees the native BSTR; on set, it allocates a BSTR only for the duration of
                /// the call.
                /// </summary>
                [System.Runtime.InteropServices.DispId(1610809346)]
                System.String Text
                {
                        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                        [System.Runtime.InteropServices.DispId(1610809346)]
                        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
                        get;
                        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                        [System.Runtime.InteropServices.DispId(1610809346)]
                        [param: System.Runtime.InteropServices.In]
                        [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
                        set;
                }

                [System.Runtime.InteropServices.DispId(1610809348)]
                System.String Tooltip
                {
                        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                        [System.Runtime.InteropServices.DispId(1610809348)]
                        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
                        get;
                        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                        [System.Runtime.InteropServices.DispId(1610809348)]
                        [param: System.Runtime.InteropServices.In]
                        [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
                        set;
                }

                /// <summary>
                /// DrawTextFlags and IconScaleType are raw Int32 values passed through unchanged,
                /// and nothing in these declarations checks their range.
                /// </summary>
                [System.Runtime.InteropServices.DispId(1610809350)]
                System.Int32 DrawTextFlags
                {
                        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                        [System.Runtime.InteropServices.DispId(1610809350)]
                        get;
                        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                        [System.Runtime.InteropServices.DispId(1610809350)]
                        [param: System.Runtime.InteropServices.In]
                        set;
                }

                /// <summary>
                /// Icon crosses as an IUIX_Icon interface pointer in both directions.
                /// </summary>
                [System.Runtime.InteropServices.DispId(1610809352)]
                PDFXEdit.IUIX_Icon Icon
                {
                        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                        [System.Runtime.InteropServices.DispId(1610809352)]
                        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
                        get;
                        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                        [System.Runtime.InteropServices.DispId(1610809352)]
                        [param: System.Runtime.InteropServices.In]
                        [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
                        set;
                }

                [System.Runtime.InteropServices.DispId(1610809354)]
                System.Int32 IconScaleType
                {
                        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                        [System.Runtime.InteropServices.DispId(1610809354)]
                        get;
                        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                        [System.Runtime.InteropServices.DispId(1610809354)]
                        [param: System.Runtime.InteropServices.In]
                        set;
                }

                /// <summary>
                /// The size is passed by reference even though it is marked In, so native code
                /// receives a pointer to the caller's tagSIZE. The tagSIZE return value is the
                /// method's final out parameter, which interop lifts into the return value because
                /// PreserveSig is off.
                /// </summary>
                [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                [System.Runtime.InteropServices.DispId(1610809356)]
                PDFXEdit.tagSIZE GetIdealSize([System.Runtime.InteropServices.In] ref PDFXEdit.tagSIZE nAvailSize);

                [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                [System.Runtime.InteropServices.DispId(1610809357)]
                void FitToIdealSize();

                /// <summary>
                /// Takes the buddy as an IUIX_Obj interface pointer, the same type that the
                /// BuddyCtl property at the end of this interface gets and sets.
                /// </summary>
                [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                [System.Runtime.InteropServices.DispId(1610809358)]
                void BindToBuddyCtl([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Obj pBuddyCtl);

                /// <summary>
                /// bShow has no MarshalAs, and in COM interface methods a bool defaults to a 2-byte
                /// VARIANT_BOOL. So true arrives natively as -1 and false as 0.
                /// </summary>
                [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                [System.Runtime.InteropServices.DispId(1610809359)]
                void ShowPopup(bool bShow);

                /// <summary>
                /// BuddyCtl comes last, so its two slots follow ShowPopup. Adding members anywhere
                /// except after it would move existing slots.
                /// </summary>
                [System.Runtime.InteropServices.DispId(1610809360)]
                PDFXEdit.IUIX_Obj BuddyCtl
                {
                        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                        [System.Runtime.InteropServices.DispId(1610809360)]
                        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
                        get;
                        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                        [System.Runtime.InteropServices.DispId(1610809360)]
                        [param: System.Runtime.InteropServices.In]
                        [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
                        set;
                }
        }

        /// <summary>
        /// This is another IUnknown-only interface, with a single method, that a managed object can
        /// implement for the native side to call. The TypeLibType flags are descriptive and do not
        /// change how calls are marshaled.
        /// </summary>
        [System.Runtime.InteropServices.ComImport]
        [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FOleAutomation | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible)]
        [System.Runtime.InteropServices.Guid("7BB3E2D5-EC9F-468F-834C-4CEC84FB2325")]
        [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
        public interface IUIX_InputFocusMonitor
        {
                /// <summary>
                /// The only argument is the IUIX_ThreadContext pointer, and the method returns
                /// nothing. A managed exception thrown while handling it goes back to the native
                /// caller as a failing HRESULT.
                /// </summary>
                [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
                void OnInputFocusMonitor([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_ThreadContext pThreadContext);
        }
}
