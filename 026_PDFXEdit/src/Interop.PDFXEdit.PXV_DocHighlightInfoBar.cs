/*
 * Declares the COM interfaces that managed code uses to drive native objects: document highlight
 * items and their collection, a highlighter that groups items by object, a document info bar built
 * from spans and buttons, its callback interface, and a list of documents. Every member is an
 * InternalCall on a ComImport interface, so the runtime forwards each call to the native object
 * through its vtable, in declaration order. A highlighter's Add returns an item whose Brush, Pen
 * and RoundRadius can be changed later, and its Items indexer returns the collection held for one
 * object. The info bar addresses everything by integer span and button ids, and its Callbacks
 * property holds an IPXV_DocInfoBarCallbacks object whose methods take those same ids.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    /// <summary>
    /// TypeLibType 0x10C0 combines the dual, non-extensible and dispatchable flags, so the
    /// interface can be reached both through its vtable and through the DispId values below. Member
    /// order must match the native vtable, because inserting or reordering a member shifts every
    /// later slot.
    /// </summary>
    [ComImport, Guid("3E2CB9CC-C8AB-4B22-A9E2-362861350CA7"), TypeLibType(0x10C0)]
    public interface IPXV_DocHighlightItem
    {
        /// <summary>
        /// The getter and the setter both carry 0x60010000, and the next member, Pen, is numbered
        /// 0x60010002, so ids advance by two for each read-write property.
        /// </summary>
        [DispId(0x60010000)]
        IUIX_Brush Brush
        {
            // Because the accessors are InternalCall, they have no managed body, and the runtime's
            // COM stub passes the brush as a raw interface pointer.
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
            [DispId(0x60010000)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010000)]
            [param: In, MarshalAs(UnmanagedType.Interface)]
            set;
        }

        [DispId(0x60010002)]
        IUIX_Pen Pen
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010002)][return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010002)]
            [param: In, MarshalAs(UnmanagedType.Interface)]
            set;
        }

        [DispId(0x60010004)]
        int RoundRadius
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010004)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010004)]
            [param: In]
            set;
        }

        /// <summary>
        /// Takes no arguments and acts on this item itself, unlike IPXV_DocHighlightItems.Remove,
        /// which works by index and count. Its id 0x60010006 comes right after the RoundRadius
        /// pair.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010006)]
        void Remove();
    }

    [ComImport, TypeLibType(0x10C0), Guid("206530FD-ED79-48C5-A590-4FC73CF3BD58")]
    public interface IPXV_DocHighlightItems : System.Collections.IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard new-enumerator id, and the custom marshaler wraps the native
        /// IEnumVARIANT as an IEnumerator so that foreach works. The new modifier hides the
        /// inherited IEnumerable method, so this COM slot is the one that gets called. TypeLibFunc
        /// 1 marks the member restricted.
        /// </summary>
        [DispId(-4)][return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")][TypeLibFunc(1), MethodImpl(MethodImplOptions.InternalCall)]
        new System.Collections.IEnumerator GetEnumerator();

        /// <summary>
        /// DispId 0 makes this indexer the default member, so late-bound callers can index the
        /// collection directly. The index crosses as a 32-bit unsigned ULONG_T.
        /// </summary>
        [DispId(0)]
        IPXV_DocHighlightItem this[[ComAliasName("PDFXEdit.ULONG_T"), In] uint nIndex]
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0), TypeLibFunc(0x200)][return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(0x60010002), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010002)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010003)]
        void Clear();
        /// <summary>
        /// nCount defaults to 1U, so a call that passes only an index sends a count of one.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010004)]
        void Remove([ComAliasName("PDFXEdit.ULONG_T"), In] uint nIndex, [Optional, DefaultParameterValue(1U), In, ComAliasName("PDFXEdit.ULONG_T")] uint nCount);
    }

    [TypeLibType(0x10C0), ComImport, Guid("8CD00BD8-331B-42A2-AEFB-B5F031FD69A1")]
    public interface IPXV_DocHighlighter
    {
        [DispId(0x60010000)]
        PXV_DocHighlightType Type
        {
            [DispId(0x60010000), MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(0x60010001)]
        bool IsEmpty
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010001)]
            get;
        }

        [DispId(0x60010002), MethodImpl(MethodImplOptions.InternalCall)]
        void Clear();
        /// <summary>
        /// IndexerName exposes this indexer to the runtime under the name Items. The key is any
        /// object, passed as a raw IUnknown pointer, and it is the same kind of argument that Add
        /// takes as pObj.
        /// </summary>
        [IndexerName("Items"), DispId(0x60010003)]
        IPXV_DocHighlightItems this[[In, MarshalAs(UnmanagedType.IUnknown)] object pObj] { [DispId(0x60010003), MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// pObj and pRegions travel as raw IUnknown pointers, so any COM object can be passed. The
        /// brush, pen and flags may be omitted and default to null, null and 0U. pAdvanced is
        /// passed by reference as a struct. The returned item is the handle for later restyling or
        /// removal.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010004)][return: MarshalAs(UnmanagedType.Interface)]
        IPXV_DocHighlightItem Add([In, MarshalAs(UnmanagedType.IUnknown)] object pObj, [MarshalAs(UnmanagedType.IUnknown), In] object pRegions, [DefaultParameterValue(null), Optional, In, MarshalAs(UnmanagedType.Interface)] IUIX_Brush pBrush, [Optional, DefaultParameterValue(null), In, MarshalAs(UnmanagedType.Interface)] IUIX_Pen pPen, [Optional, In] ref PXV_DocHighlightAdvanced pAdvanced, [Optional, DefaultParameterValue(0U), In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);
    }

    /// <summary>
    /// InterfaceType 1 makes this an IUnknown-only interface: calls go purely through the vtable in
    /// declaration order, and the DispId attributes on the properties below play no part in
    /// dispatch. TypeLibType 0x80 marks it non-extensible.
    /// </summary>
    [TypeLibType(0x80), Guid("69534F03-007C-47C1-80F2-A5856E982AB2"), InterfaceType(1), ComImport]
    public interface IPXV_DocInfoBar
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void LockUpdates();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void UnLockUpdates();
        /// <summary>
        /// The caller supplies the span id, and most later members take it again as their first
        /// argument. nWeight and nColor cross as plain integers, and nFlags defaults to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddSpan([In] int nSpanID, [In] int nWeight, [In] uint nColor, [Optional, In, DefaultParameterValue(0)] int nFlags);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetIcon([In] int nSpanID, [MarshalAs(UnmanagedType.Interface), In] IUIX_Icon pIcon);
        /// <summary>
        /// The text is marshalled as a BSTR, while the button methods use LPWStr. Each must match
        /// the native signature, because a mismatch corrupts the argument at run time instead of
        /// failing at compile time.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetText([In] int nSpanID, [MarshalAs(UnmanagedType.BStr), In] string sText);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetColor([In] int nSpanID, [In] uint nColor);
        /// <summary>
        /// Buttons are keyed by the pair of span id and button id. nInsertPos defaults to -1, and
        /// pSubMenu and nFlags default to null and 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddButton([In] int nSpanID, [In] int nBtnID, [In, MarshalAs(UnmanagedType.LPWStr)] string pText, [MarshalAs(UnmanagedType.LPWStr), In] string pTooltip, [MarshalAs(UnmanagedType.Interface), In] IUIX_Icon pIcon, [In, Optional, DefaultParameterValue(-1)] int nInsertPos, [DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface), Optional, In] IUIX_CmdMenu pSubMenu, [DefaultParameterValue(0), Optional, In] int nFlags);
        /// <summary>
        /// Unlike AddButton, this takes a command id in place of a text, tooltip and icon, and an
        /// optional custom text that is sent as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddCommand([In] int nSpanID, [In] int nCmdID, [DefaultParameterValue(-1), In, Optional] int nInsertPos, [Optional, DefaultParameterValue(null), MarshalAs(UnmanagedType.Interface), In] IUIX_CmdMenu pSubMenu, [Optional, In, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string pCustomText);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveButton([In] int nSpanID, [In] int nBtnID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EnableButton([In] int nSpanID, [In] int nBtnID, [In] bool bEnable);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetButtonPressed([In] int nSpanID, [In] int nBtnID, [In] bool bPressed);
        /// <summary>
        /// The result is a signed int, keyed by the same span and button pair used by AddButton.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        int FindButton([In] int nSpanID, [In] int nBtnID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetButtonIcon([In] int nSpanID, [In] int nBtnID, [MarshalAs(UnmanagedType.Interface), In] IUIX_Icon pIcon);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetButtonSubMenu([In] int nSpanID, [In] int nBtnID, [MarshalAs(UnmanagedType.Interface), In] IUIX_CmdMenu pSubMenu);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetButtonText([In] int nSpanID, [In] int nBtnID, [In, MarshalAs(UnmanagedType.LPWStr)] string pText);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetButtonTooltip([In] int nSpanID, [In] int nBtnID, [In, MarshalAs(UnmanagedType.LPWStr)] string pTooltip);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveSpan([In] int nSpanID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ExpandSpan([In] int nSpanID);
        /// <summary>
        /// Both optional arguments default to zero: 0U for the interval and 0 for the flags.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void HighlightSpan([In] int nSpanID, [In, Optional, DefaultParameterValue(0U)] uint nAutoRepeatAfterInterval, [In, Optional, DefaultParameterValue(0)] int nFlags);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void StopSpanHighlighting([In] int nSpanID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetExpandedSpan();
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool HasSpan([In] int nSpanID);
        /// <summary>
        /// Member ids continue in declaration order from 0x60010000. The 22 methods above take 0x00
        /// through 0x15, so IsEmpty is 0x16, and each read-write property after it uses two ids,
        /// giving 0x17, 0x19 and 0x1B.
        /// </summary>
        [DispId(0x60010016)]
        bool IsEmpty
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(0x60010017)]
        bool Minimized
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [param: In]
            [MethodImpl(MethodImplOptions.InternalCall)]
            set;
        }

        [DispId(0x60010019)]
        bool Hidden
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [param: In]
            [MethodImpl(MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// The object assigned here is stored by the native side as an interface pointer, and a
        /// managed implementation is exposed to it through a COM wrapper.
        /// </summary>
        [DispId(0x6001001B)]
        IPXV_DocInfoBarCallbacks Callbacks
        {
            [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
            get;
            [param: MarshalAs(UnmanagedType.Interface), In]
            [MethodImpl(MethodImplOptions.InternalCall)]
            set;
        }
    }

    /// <summary>
    /// This interface is also IUnknown-only, so native code calls a managed implementation through
    /// its vtable in this declaration order. Each method receives the document view and the span
    /// id, plus the link, button or menu ids involved.
    /// </summary>
    [InterfaceType(1), TypeLibType(0x80), Guid("2762E5E6-2E16-4032-AF9D-3A7B5ABAAB55"), ComImport]
    public interface IPXV_DocInfoBarCallbacks
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnTextLinkClicked([MarshalAs(UnmanagedType.Interface), In] IPXV_DocumentView pView, [In] int nSpanID, [In] int nLinkID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnButtonClicked([MarshalAs(UnmanagedType.Interface), In] IPXV_DocumentView pView, [In] int nSpanID, [In] int nBtnID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnMenuItemClicked([MarshalAs(UnmanagedType.Interface), In] IPXV_DocumentView pView, [In] int nSpanID, [In] int nBtnID, [In] int nItemID);
    }

    [Guid("21CEE151-F458-4B54-B6DB-45285E04AEC1"), TypeLibType(0x10C0), ComImport]
    public interface IPXV_DocList : System.Collections.IEnumerable
    {
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")][MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(1), DispId(-4)]
        new System.Collections.IEnumerator GetEnumerator();

        /// <summary>
        /// DispId 0 makes this the default member, and each element is returned as an IPXV_Document
        /// interface.
        /// </summary>
        [DispId(0)]
        IPXV_Document this[[ComAliasName("PDFXEdit.ULONG_T"), In] uint nIndex]
        {
            [TypeLibFunc(0x200), DispId(0)][return: MarshalAs(UnmanagedType.Interface)][MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        [DispId(0x60010002), ComAliasName("PDFXEdit.ULONG_T")]
        uint Count
        {
            [DispId(0x60010002), MethodImpl(MethodImplOptions.InternalCall)][return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010003)]
        void Clear();
        /// <summary>
        /// Removes by position, with nCount defaulting to 1U. Remove2 removes by object reference
        /// instead.
        /// </summary>
        [DispId(0x60010004), MethodImpl(MethodImplOptions.InternalCall)]
        void Remove([ComAliasName("PDFXEdit.ULONG_T"), In] uint nIndex, [Optional, ComAliasName("PDFXEdit.ULONG_T"), In, DefaultParameterValue(1U)] uint nCount);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010005)]
        void Remove2([MarshalAs(UnmanagedType.Interface), In] IPXV_Document pItem);
        /// <summary>
        /// nIndex defaults to 4294967295U, which is uint.MaxValue, the largest ULONG_T; a caller
        /// that omits it sends that value unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010006)]
        void Insert([In, MarshalAs(UnmanagedType.Interface)] IPXV_Document pItem, [DefaultParameterValue(4294967295U), ComAliasName("PDFXEdit.ULONG_T"), Optional, In] uint nIndex);
        /// <summary>
        /// Find returns a signed int, while the indexer and Remove take uint, so the result needs
        /// checking before it is converted to an index.
        /// </summary>
        [DispId(0x60010007), MethodImpl(MethodImplOptions.InternalCall)]
        int Find([MarshalAs(UnmanagedType.Interface), In] IPXV_Document pItem);
        /// <summary>
        /// nStartSrcIndex defaults to 0U, while nSrcItemsCount and nDstIndex both default to
        /// uint.MaxValue. A call that passes only pSrc therefore sends 0, 4294967295 and
        /// 4294967295.
        /// </summary>
        [DispId(0x60010008), MethodImpl(MethodImplOptions.InternalCall)]
        void InsertFrom([MarshalAs(UnmanagedType.Interface), In] IPXV_DocList pSrc, [Optional, ComAliasName("PDFXEdit.ULONG_T"), In, DefaultParameterValue(0U)] uint nStartSrcIndex, [In, Optional, ComAliasName("PDFXEdit.ULONG_T"), DefaultParameterValue(4294967295U)] uint nSrcItemsCount, [Optional, ComAliasName("PDFXEdit.ULONG_T"), In, DefaultParameterValue(4294967295U)] uint nDstIndex);
        /// <summary>
        /// Takes only the source list, with none of the index or count arguments that InsertFrom
        /// accepts.
        /// </summary>
        [DispId(0x60010009), MethodImpl(MethodImplOptions.InternalCall)]
        void CopyFrom([In, MarshalAs(UnmanagedType.Interface)] IPXV_DocList pSrc);
    }
}
