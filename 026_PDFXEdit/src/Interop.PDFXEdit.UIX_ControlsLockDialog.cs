/*
 * Declares managed bindings for three unmanaged COM interfaces: a lock control with images,
 * colors, stroke settings, a tooltip and a list of related control IDs; a single-method provider
 * that returns a label for an item index; and a dialog whose items can be shown, enabled, checked,
 * selected and labelled. None of the members has a managed body, so the runtime forwards every
 * call to the underlying COM object and marshals arguments and results as the attributes direct.
 * No member sets PreserveSig, so a failing HRESULT surfaces as an exception and a retval comes
 * back as the method's return value. Most dialog item methods come in pairs: one addresses the
 * item by a string ID and its "2" twin by an integer ID, with consecutive DispIds.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Interface IUIX_ControlsLock
    /// </summary>
    [TypeLibType((short)4288)]
    [ComImport()]
    [Guid("78874680-AE90-4F97-8236-5016AFFE6569")]
    public interface IUIX_ControlsLock : IUIX_ObjImpl
    {
        /// <summary>
        /// Property Obj
        /// </summary>
        [DispId(1610743808)]
        IUIX_Obj Obj
        {
            // The getter has no managed body because InternalCall with a Runtime code type makes
            // the runtime supply the call. The returned interface pointer is wrapped in a
            // runtime-callable wrapper, and a null pointer comes back as null. Obj and the three
            // event methods after it use DispIds 1610743808 to 1610743811, a lower range than this
            // interface's other members. The runtime maps ComImport members to vtable slots by
            // declaration order, so this block must stay first and in this exact order.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610743808)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Method OnPreEvent
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610743809)]
        void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        
        /// <summary>
        /// Method OnEvent
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610743810)]
        void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        
        /// <summary>
        /// Method OnPostEvent
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610743811)]
        void OnPostEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        
        /// <summary>
        /// Property NotifyTarget
        /// </summary>
        [DispId(1610809344)]
        IUIX_Obj NotifyTarget
        {
            // The getter and setter share DispId 1610809344, and the next property starts at
            // 1610809346. This pattern of two consecutive ids for each read-write property runs
            // through the whole interface, so keep accessor pairs together when editing.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809344)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            // The setter passes the IUIX_Obj as an interface pointer marked In, so changes made to
            // it on the unmanaged side are not copied back. A null reference is marshaled as a
            // null pointer.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809344)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Property LockImage
        /// </summary>
        [DispId(1610809346)]
        object LockImage
        {
            // The getter is marshaled as IUnknown, so the image arrives as a plain object. A
            // caller must cast it to a concrete COM interface, and that cast makes the wrapper
            // call QueryInterface, which throws InvalidCastException if the interface is not
            // supported.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809346)]
            [return: MarshalAs(UnmanagedType.IUnknown)]
            get;
            // The setter sends any object as an IUnknown pointer. A managed object that is not
            // already a COM wrapper is exposed through a COM-callable wrapper, so the unmanaged
            // side can hold a reference to it beyond this call.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809346)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.IUnknown)]
            set;
        }
        
        /// <summary>
        /// Property UnLockImage
        /// </summary>
        [DispId(1610809348)]
        object UnLockImage
        {
            // This property has the same shape and marshaling as LockImage but a separate DispId
            // pair, 1610809348. The two images are independent values, and reading one never
            // returns the other.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809348)]
            [return: MarshalAs(UnmanagedType.IUnknown)]
            get;
            // The setter for the second image is marshaled as IUnknown, just as the LockImage
            // setter is. Passing null sends a null pointer.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809348)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.IUnknown)]
            set;
        }
        
        /// <summary>
        /// Property StrokeColor
        /// </summary>
        [DispId(1610809350)]
        int StrokeColor
        {
            // The color travels as a plain 32-bit int in both directions, and the marshaller does
            // no conversion. Whatever channel layout the value uses is never touched on the
            // managed side.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809350)]
            get;
            // The setter passes the int by value and marks it In. It shares DispId 1610809350 with
            // the getter.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809350)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Property HotLineColor
        /// </summary>
        [DispId(1610809352)]
        int HotLineColor
        {
            // The getter for a second color property is declared exactly like the StrokeColor
            // getter, as a raw int with no conversion. It uses the next DispId pair, 1610809352.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809352)]
            get;
            // The setter passes the color as a raw int, matching the StrokeColor setter.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809352)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Property StrokeWidth
        /// </summary>
        [DispId(1610809354)]
        int StrokeWidth
        {
            // The width is a plain int. The declaration sets no range or unit, so any 32-bit
            // value, including zero or a negative number, reaches the unmanaged side unchecked.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809354)]
            get;
            // The setter does no validation in managed code. The int is forwarded as given.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809354)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Property RoundRadius
        /// </summary>
        [DispId(1610809356)]
        int RoundRadius
        {
            // The radius is also an int with no managed range check. It uses DispId 1610809356,
            // the pair after StrokeWidth.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809356)]
            get;
            // The setter forwards the radius unchanged. Any limits would be applied only by the
            // COM object.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809356)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Property Tooltip
        /// </summary>
        [DispId(1610809358)]
        string Tooltip
        {
            // The getter returns a BSTR, which the marshaller converts into a managed string and
            // then frees. The caller therefore owns only the managed copy.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809358)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            // The setter copies the managed string into a newly allocated BSTR for the length of
            // the call. A null string is passed as a null BSTR.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809358)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Method AddRelation
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809360)]
        void AddRelation([In()] int nCtlID);
        
        /// <summary>
        /// Method AddRelation2
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809361)]
        void AddRelation2([In()] int nCtlID, [In()] ref tagPOINT stRelPoint);
        
        /// <summary>
        /// Method RemoveRelation
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809362)]
        void RemoveRelation([In()] int nCtlID);
        
        /// <summary>
        /// Method RemoveAllRelations
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809363)]
        void RemoveAllRelations();
        
        /// <summary>
        /// Property Vertical
        /// </summary>
        [DispId(1610809364)]
        bool Vertical
        {
            // A bool with no MarshalAs on a COM interface member is marshaled as VARIANT_BOOL by
            // default, which is two bytes with -1 for true. It is not a four-byte Win32 BOOL.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809364)]
            get;
            // The setter converts the managed bool to VARIANT_BOOL. It shares DispId 1610809364
            // with the getter.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809364)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Property Locked
        /// </summary>
        [DispId(1610809366)]
        bool Locked
        {
            // This getter uses the same default VARIANT_BOOL marshaling as Vertical. Its DispId
            // pair is 1610809366, declared just before Update at 1610809368.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809366)]
            get;
            // The setter writes the flag through DispId 1610809366. Update is a separate vtable
            // slot, declared after this pair.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809366)]
            [param: In()]
            set;
        }

        /// <summary>
        /// Method Update
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809368)]
        void Update();
    }
    
    /// <summary>
    /// Interface IUIX_CustomLabelsProvider
    /// </summary>
    [TypeLibType((short)128)]
    [ComImport()]
    [Guid("748A819D-A866-4DB9-ACC2-563DD2774E20")]
    [InterfaceType((short)1)]
    public interface IUIX_CustomLabelsProvider
    {
        /// <summary>
        /// Method GetCustomLabel
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetCustomLabel([In()] int nItemLabelIndex, [MarshalAs(UnmanagedType.BStr)] out string sLabel);
    }
    
    /// <summary>
    /// Interface IUIX_Dialog
    /// </summary>
    [TypeLibType((short)4288)]
    [ComImport()]
    [Guid("B1987CCA-CF31-47CE-932A-A19A07AFBAB2")]
    public interface IUIX_Dialog : IUIX_ObjImpl
    {
        /// <summary>
        /// Property Obj
        /// </summary>
        [DispId(1610743808)]
        IUIX_Obj Obj
        {
            // The dialog interface repeats the same leading block as IUIX_ControlsLock: Obj and
            // the three event methods with DispIds 1610743808 to 1610743811. They must stay first
            // and in this order so that vtable slots line up before the dialog's own members.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610743808)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Method OnPreEvent
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610743809)]
        void OnPreEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        
        /// <summary>
        /// Method OnEvent
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610743810)]
        void OnEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        
        /// <summary>
        /// Method OnPostEvent
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610743811)]
        void OnPostEvent([In, MarshalAs(UnmanagedType.Interface)] IUIX_Obj pSender, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);
        
        /// <summary>
        /// Property ID
        /// </summary>
        [DispId(1610809344)]
        int ID
        {
            // ID has only a getter, so it uses a single DispId, and Font follows straight after at
            // 1610809345. Adding a setter here would need a free id and would shift every later
            // vtable slot.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809344)]
            get;
        }
        
        /// <summary>
        /// Property Font
        /// </summary>
        [DispId(1610809345)]
        IUIX_Font Font
        {
            // The getter returns the font as an interface pointer wrapped for managed use. A null
            // pointer comes back as null.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809345)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            // The setter passes the IUIX_Font as an In interface pointer. It shares DispId
            // 1610809345 with the getter.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809345)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Method ShowLayer
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809347)]
        void ShowLayer([In(), MarshalAs(UnmanagedType.BStr)] string sLayerName, [In()] bool bShow = true);
        
        /// <summary>
        /// Method IsLayerVisible
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809348)]
        bool IsLayerVisible([In(), MarshalAs(UnmanagedType.BStr)] string sLayerName);
        
        /// <summary>
        /// Method EnableLayer
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809349)]
        void EnableLayer([In(), MarshalAs(UnmanagedType.BStr)] string sLayerName, [In()] bool bEnable = true);
        
        /// <summary>
        /// Property ScrollArea
        /// </summary>
        [DispId(1610809350)]
        IUIX_Dialog ScrollArea
        {
            // The property is read-only and typed as IUIX_Dialog itself. The object returned
            // therefore exposes the same layer and item methods, and can be queried the same way
            // as the dialog that returned it.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809350)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Method GetItemsBoundRect
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809351)]
        tagRECT GetItemsBoundRect([In()] bool bSkipHidden = true);
        
        /// <summary>
        /// Method GetItem
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809352)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_Obj GetItem([In(), MarshalAs(UnmanagedType.BStr)] string sItemID, [In()] bool bTranspSC = true);
        
        /// <summary>
        /// Method GetItem2
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809353)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_Obj GetItem2([In()] int nItemID, [In()] bool bTranspSC = true);
        
        /// <summary>
        /// Method GetNextItem
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809354)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IUIX_Obj GetNextItem([In(), MarshalAs(UnmanagedType.Interface)] IUIX_Obj pCurItem, [In()] int nEnumFlags = -1);
        
        /// <summary>
        /// Method ShowItem
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809355)]
        void ShowItem([In(), MarshalAs(UnmanagedType.BStr)] string sItemID, [In()] bool bShow);
        
        /// <summary>
        /// Method ShowItem2
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809356)]
        void ShowItem2([In()] int nItemID, [In()] bool bShow);
        
        /// <summary>
        /// Method IsItemVisible
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809357)]
        bool IsItemVisible([In(), MarshalAs(UnmanagedType.BStr)] string sItemID);
        
        /// <summary>
        /// Method IsItemVisible2
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809358)]
        bool IsItemVisible2([In()] int nItemID);
        
        /// <summary>
        /// Method EnableItem
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809359)]
        void EnableItem([In(), MarshalAs(UnmanagedType.BStr)] string sItemID, [In()] bool bEnable);
        
        /// <summary>
        /// Method EnableItem2
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809360)]
        void EnableItem2([In()] int nItemID, [In()] bool bEnable);
        
        /// <summary>
        /// Method IsItemEnabled
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809361)]
        bool IsItemEnabled([In(), MarshalAs(UnmanagedType.BStr)] string sItemID);
        
        /// <summary>
        /// Method IsItemEnabled2
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809362)]
        bool IsItemEnabled2([In()] int nItemID);
        
        /// <summary>
        /// Method GetItemCheckState
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809363)]
        int GetItemCheckState([In(), MarshalAs(UnmanagedType.BStr)] string sItemID);
        
        /// <summary>
        /// Method GetItemCheckState2
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809364)]
        int GetItemCheckState2([In()] int nItemID);
        
        /// <summary>
        /// Method CheckItem
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809365)]
        void CheckItem([In(), MarshalAs(UnmanagedType.BStr)] string sItemID, [In()] int nNewCheckState, [In()] bool bUpdateRadioGroup = true);
        
        /// <summary>
        /// Method CheckItem2
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809366)]
        void CheckItem2([In()] int nItemID, [In()] int nNewCheckState, [In()] bool bUpdateRadioGroup = true);
        
        /// <summary>
        /// Method SetItemSel
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809367)]
        void SetItemSel([In(), MarshalAs(UnmanagedType.BStr)] string sItemID, [In()] int nNewSel);
        
        /// <summary>
        /// Method SetItemSel2
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809368)]
        void SetItemSel2([In()] int nItemID, [In()] int nNewSel);
        
        /// <summary>
        /// Method GetItemSel
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809369)]
        int GetItemSel([In(), MarshalAs(UnmanagedType.BStr)] string sItemID);
        
        /// <summary>
        /// Method GetItemSel2
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809370)]
        int GetItemSel2([In()] int nItemID);
        
        /// <summary>
        /// Method SetItemText
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809371)]
        void SetItemText([In(), MarshalAs(UnmanagedType.BStr)] string sItemID, [In(), MarshalAs(UnmanagedType.BStr)] string sText);
        
        /// <summary>
        /// Method SetItemText2
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809372)]
        void SetItemText2([In()] int nItemID, [In(), MarshalAs(UnmanagedType.BStr)] string sText);
        
        /// <summary>
        /// Method GetItemText
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809373)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetItemText([In(), MarshalAs(UnmanagedType.BStr)] string sItemID);
        
        /// <summary>
        /// Method GetItemText2
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809374)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetItemText2([In()] int nItemID);
        
        /// <summary>
        /// Method SetItemCueText
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809375)]
        void SetItemCueText([In(), MarshalAs(UnmanagedType.BStr)] string sItemID, [In(), MarshalAs(UnmanagedType.BStr)] string sText);
        
        /// <summary>
        /// Method SetItemCueText2
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809376)]
        void SetItemCueText2([In()] int nItemID, [In(), MarshalAs(UnmanagedType.BStr)] string sText);
        
        /// <summary>
        /// Method EnableAllItems
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809377)]
        void EnableAllItems([In()] bool bEnable);
        
        /// <summary>
        /// Method UpdateLayout
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809378)]
        void UpdateLayout([In()] int nFlags = 0);
        
        /// <summary>
        /// Method GetItemSelParam
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809379)]
        [return: ComAliasName("PDFXEdit.PARAM_T")]
        uint GetItemSelParam([In(), MarshalAs(UnmanagedType.BStr)] string sItemID, [In(), ComAliasName("PDFXEdit.PARAM_T")] uint nDef);
        
        /// <summary>
        /// Method GetItemSelParam2
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809380)]
        [return: ComAliasName("PDFXEdit.PARAM_T")]
        uint GetItemSelParam2([In()] int nItemID, [In(), ComAliasName("PDFXEdit.PARAM_T")] uint nDef);
        
        /// <summary>
        /// Method SetItemSelByParam
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809381)]
        void SetItemSelByParam([In(), MarshalAs(UnmanagedType.BStr)] string sItemID, [In(), ComAliasName("PDFXEdit.PARAM_T")] uint nParam);
        
        /// <summary>
        /// Method SetItemSelByParam2
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(1610809382)]
        void SetItemSelByParam2([In()] int nItemID, [In(), ComAliasName("PDFXEdit.PARAM_T")] uint nParam);
        
        /// <summary>
        /// Property ContextHelp
        /// </summary>
        [DispId(1610809383)]
        bool ContextHelp
        {
            // This bool is marshaled as VARIANT_BOOL by default. Its pair, 1610809383, follows the
            // SetItemSelByParam methods, which end at 1610809382.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809383)]
            get;
            // The setter converts the managed bool to VARIANT_BOOL and marks it In. It shares
            // DispId 1610809383 with the getter.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809383)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Property ContextHelpIndex
        /// </summary>
        [DispId(1610809385)]
        string ContextHelpIndex
        {
            // The getter converts the returned BSTR to a managed string and frees the BSTR. The
            // property uses DispIds 1610809385 and 1610809386.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809385)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            // The setter copies the string into a temporary BSTR for the call. A null string goes
            // across as a null BSTR.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809385)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Property TemplScaleFactor
        /// </summary>
        [DispId(1610809387)]
        double TemplScaleFactor
        {
            // The getter returns an eight-byte double, which is blittable and passes through
            // without conversion. The property is read-only, so ForegroundMargin takes the very
            // next DispId, 1610809388.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809387)]
            get;
        }
        
        /// <summary>
        /// Property ForegroundMargin
        /// </summary>
        [DispId(1610809388)]
        int ForegroundMargin
        {
            // This read-only int is the last member of the interface, so it occupies the final
            // vtable slot. A new member appended after it leaves every earlier slot unchanged, but
            // one inserted anywhere above it would move this property and every member below the
            // insertion point.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610809388)]
            get;
        }
    }
}
