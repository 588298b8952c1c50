/*
 * Declares managed views of COM interfaces for an undo and redo history, for lists of operations,
 * for a history change monitor, and for PDF form and action objects, so .NET code can call the
 * native objects through the runtime's COM interop. Every member is marked InternalCall with a
 * Runtime code type, so no body exists in .NET and the runtime marshals each call into the COM
 * object. History items are added to a history through AddNew. A history also carries a ChangesMon
 * property that holds an IOperationHistoryChangesMon, whose one method receives an
 * IOperationHistory. Calls through these interfaces bind to vtable slots in declaration order, so
 * members must not be reordered, inserted or removed.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Collections;

namespace PDFXEdit
{

    #region interface definitions

    /// <summary>
    /// A dual, non-extensible interface for one history entry. It exposes three display titles, a
    /// memory figure, and Undo and Redo calls that act on this item alone.
    /// </summary>
    [Guid("A9E334D7-43CC-411D-8F86-1398203326C1"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FOleAutomation), ComImport]
    public interface IOperationHistoryItem
    {
        /// <summary>
        /// Each string getter is marked BStr, so the marshaler turns the returned BSTR into a .NET
        /// string and then frees the native copy.
        /// </summary>
        [DispId(0x60020000)]
        string Title
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020000)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(0x60020001)]
        string UndoTitle
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020001)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(0x60020002)]
        string RedoTitle
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020002)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Reported as a 64-bit unsigned value, which matches the ulong MaxUsedMemSize limit on
        /// IOperationHistory.
        /// </summary>
        [DispId(0x60020003)]
        ulong UsedMemSize
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020003)]
            get;
        }

        /// <summary>
        /// Takes no arguments and returns nothing; the item's own implementation decides what
        /// changes, and IOperationHistory has a member with the same name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020004)]
        void OnNewUILang();
        /// <summary>
        /// The other item is passed in as an interface pointer; the result of the merge is not
        /// returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020005)]
        void MergeWith([MarshalAs(UnmanagedType.Interface), In] IOperationHistoryItem pOp);
        /// <summary>
        /// nFlags defaults to 0, so callers may omit it. This item-level Undo and Redo has no count
        /// parameter, unlike the history-level calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020006)]
        void Redo([In] int nFlags = 0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020007)]
        void Undo([In] int nFlags = 0);
    }

    /// <summary>
    /// A dual interface for the history as a whole. It inherits IEnumerable, so foreach works on it
    /// through the redeclared GetEnumerator.
    /// </summary>
    [Guid("6C5CE95F-3FC4-4FE8-8159-21D550451AF8"), ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FOleAutomation)]
    public interface IOperationHistory : IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard COM new-enumerator id. The custom marshaler wraps the
        /// IEnumVARIANT returned by the object as an IEnumerator. The new modifier hides
        /// IEnumerable.GetEnumerator, so enumeration goes through this COM slot, and TypeLibFunc 1
        /// marks it restricted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(-4), TypeLibFunc((short) 1)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();

        /// <summary>
        /// DispId 0 makes this indexer the default dispatch member. Its index is a uint, so a
        /// signed int must be cast before it is passed in.
        /// </summary>
        [DispId(0)]
        IOperationHistoryItem this[[In] uint nIndex]
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0), TypeLibFunc((short) 0x200)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(0x60020002)]
        uint Count
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020002)]
            get;
        }

        /// <summary>
        /// The getter and setter share one DispId, as COM property get and put pairs do. Both this
        /// limit and MaxUsedMemSize can be written, whereas Count is read-only.
        /// </summary>
        [DispId(0x60020003)]
        uint MaxCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020003)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020003)]
            [param: In]
            set;
        }

        [DispId(0x60020005)]
        ulong MaxUsedMemSize
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020005)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60020005)]
            [param: In]
            set;
        }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020007)]
        void OnNewUILang();

        /// <summary>
        /// Current is a signed int while Count is a uint, so comparing the two needs an explicit
        /// cast.
        /// </summary>
        [DispId(0x60020008)]
        int Current
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020008)]
            get;
        }

        [DispId(0x60020009)]
        bool CanUndo
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020009)]
            get;
        }

        [DispId(0x6002000a)]
        bool CanRedo
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6002000a)]
            get;
        }

        /// <summary>
        /// nCount defaults to 1 and nFlags to 0, so Undo() with no arguments passes one step with
        /// no flags; Redo below takes the same defaults.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6002000b)]
        void Undo([In] uint nCount = 1, [In] int nFlags = 0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6002000c)]
        void Redo([In] uint nCount = 1, [In] int nFlags = 0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6002000d)]
        void Clear();
        /// <summary>
        /// Lock and Unlock are separate calls with no scoping here. Wrapping them in try/finally
        /// keeps an exception between them from skipping Unlock; LocksCount reports the current
        /// count.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6002000e)]
        void Lock();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6002000f)]
        void Unlock();
        /// <summary>
        /// The new item is passed as an interface pointer, and nFlags defaults to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020010)]
        void AddNew([MarshalAs(UnmanagedType.Interface), In] IOperationHistoryItem pNewItem, [In] int nFlags = 0);
        
        [DispId(0x60020011)]
        bool IsMacroStarted
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020011)]
            get;
        }

        /// <summary>
        /// This overload takes three strings, each marshaled as a BSTR. BeginMacro2 takes integer
        /// string IDs instead, with the undo and redo IDs defaulting to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020012)]
        void BeginMacro([MarshalAs(UnmanagedType.BStr), In] string sTitle, [MarshalAs(UnmanagedType.BStr), In] string sUndoTitle, [MarshalAs(UnmanagedType.BStr), In] string sRedoTitle);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020013)]
        void BeginMacro2([In] int nTitleStrID, [In] int nUndoTitleStrID = 0, [In] int nRedoTitleStrID = 0);
        /// <summary>
        /// bCancel defaults to false, so EndMacro() with no argument passes false. Whether a macro
        /// is open can be read from IsMacroStarted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020014)]
        void EndMacro([In] bool bCancel = false);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020015)]
        void ClearRedo();

        /// <summary>
        /// A signed int, unlike the uint counts on this interface, so code that reads it should
        /// allow for a negative value.
        /// </summary>
        [DispId(0x60020016)]
        int ChangesCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020016)]
            get;
        }

        [DispId(0x60020017)]
        uint LocksCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020017)]
            get;
        }

        /// <summary>
        /// Settable as an interface pointer, so any object that implements
        /// IOperationHistoryChangesMon, including a .NET class, can be assigned here.
        /// </summary>
        [DispId(0x60020018)]
        IOperationHistoryChangesMon ChangesMon
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020018)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020018)]
            [param: In, MarshalAs(UnmanagedType.Interface)]
            set;
        }
    }

    /// <summary>
    /// The same pattern as IOperationHistory, but for a list of operations that can be edited and
    /// then run with Do.
    /// </summary>
    [ComImport, Guid("874C499C-FA85-4B0C-A5E9-CA8F022CAC9F"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FOleAutomation)]
    public interface IOperationList : IEnumerable
    {
        /// <summary>
        /// Redeclared with the new-enumerator DispId and the same custom marshaler, so foreach over
        /// the list gets COM-backed IOperation values.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-4), TypeLibFunc((short) 1)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
        [DispId(0)]
        IOperation this[[In] uint nIndex] { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x200), DispId(0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        get; }
        [DispId(0x60020002)]
        uint Count { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020002)]
        get; }
        
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020003)]
        void Clear();
        /// <summary>
        /// nCount defaults to 1, so Remove(i) passes a single element starting at index i.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020004)]
        void Remove([In] uint nIndex, [In] uint nCount = 1);
        /// <summary>
        /// The index defaults to uint.MaxValue rather than 0, so leaving it out does not pass
        /// position 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020005)]
        void Insert([MarshalAs(UnmanagedType.Interface), In] IOperation pItem, [In] uint nIndex = uint.MaxValue);
        /// <summary>
        /// nIndex is by reference and marked Optional with DefaultParameterValue(0). C# callers may
        /// omit it on this COM interface, and the compiler then passes a temporary variable set to
        /// 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020006)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IOperation Find([In] int nOperationID, [In, Optional, DefaultParameterValue(0)] ref int nIndex);
        /// <summary>
        /// Runs the list; nFlags defaults to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020007)]
        void Do([In] int nFlags = 0);
    }


    /// <summary>
    /// InterfaceType 1 makes this an IUnknown-only interface, so its single method is reached by
    /// vtable slot alone, with no IDispatch support.
    /// </summary>
    [Guid("2033B880-7331-462F-9F67-553BA0BE2A6A"), ComImport, InterfaceType((short) 1)]
    public interface IOperationHistoryChangesMon
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnOperationHistoryChanged([MarshalAs(UnmanagedType.Interface), In] IOperationHistory pHist);
    }

    /// <summary>
    /// A dual interface over a PDF form. It reaches fields by index, by name or by PDF object, and
    /// offers create, flatten and export calls.
    /// </summary>
    [Guid("499EF19E-675E-436D-84B5-53E25C56CB02"), ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FOleAutomation)]
    public interface IPXC_AcroForm
    {
        [DispId(0x60020000)]
        IPXC_Document Document
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020000)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// FieldsCount is the uint upper bound for the Field indexer below, whose index is also a
        /// uint.
        /// </summary>
        [DispId(0x60020001)]
        uint FieldsCount
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020001)]
            get;
        }

        /// <summary>
        /// IndexerName makes the indexer appear as Field to other .NET languages. Its DispId is not
        /// 0, so unlike IOperationHistory's indexer it is not the default dispatch member.
        /// </summary>
        [IndexerName("Field"), DispId(0x60020002)]
        IPXC_FormField this[[In] uint nIndex] { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020002)]
        [return: MarshalAs(UnmanagedType.Interface)]
        get; }

        [DispId(0x60020003)]
        PXC_PDFFormType Type
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020003)]
            get;
        }

        [DispId(0x60020004)]
        IPXC_FormField Root
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020004)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// The name is marshaled as LPWStr, a null-terminated UTF-16 pointer, rather than the BSTR
        /// used by the history interfaces.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020005)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_FormField GetFieldByName([In, MarshalAs(UnmanagedType.LPWStr)] string sName);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020006)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_FormField GetFieldByPDFObject([MarshalAs(UnmanagedType.Interface), In] IPXS_PDFVariant pVariant);
      	/// <summary>
      	/// pRect is a ref struct, so the caller must pass a PXC_Rect variable, which is marshaled
      	/// by pointer; nPageIdx is an unsigned page index.
      	/// </summary>
      	[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x60020007)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_FormField CreateField([In, MarshalAs(UnmanagedType.LPWStr)] string sName, [In] PXC_FormFieldType nType, [In] uint nPageIdx, [In] ref PXC_Rect pRect);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020008)]
        void FlattenField([In, MarshalAs(UnmanagedType.LPWStr)] string sName);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x60020009)]
        void FlattenAllFields();
        /// <summary>
        /// The fields list is passed as a PDF variant together with bInclude, and no parameter has
        /// a default, so all five must be supplied.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x6002000a)]
        void Export([In, MarshalAs(UnmanagedType.Interface)] IAFS_Name pDest, [In, MarshalAs(UnmanagedType.LPWStr)] string sFormat, [In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pFieldsList, [In] bool bInclude, [In] uint nFlags);
    }

    /// <summary>
    /// An IUnknown-based, non-extensible interface. Calls go by vtable slot, so the DispId values
    /// on its members do not affect how they are bound.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FNonExtensible), Guid("16D15B5A-F210-4981-8EF3-F25A9824D567"), ComImport, InterfaceType((short) 1)]
    public interface IPXC_Action
    {
        [DispId(0x60010000)]
        uint Type { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x60010001)]
        bool IsValid { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        [DispId(0x60010002)]
        IPXS_PDFVariant PDFObject { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Compares this action with another action passed as an interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool IsEqual([In, MarshalAs(UnmanagedType.Interface)] IPXC_Action pAct);
    }

    /// <summary>
    /// IUnknown-based factory and conversion calls for IPXC_Action objects, passed against a source
    /// or destination IPXC_Document.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FNonExtensible), Guid("99AF3A2C-6BDD-4709-A63F-AAC3CB0B74AC"), InterfaceType((short) 1), ComImport]
    public interface IPXC_ActionHandler
    {
        /// <summary>
        /// nActionType is a uint, the same type that IPXC_Action.Type returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Action CreateEmptyAction([In] uint nActionType, [In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Action CreateActionFromVariant([In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc, [In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void StoreAction([In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc, [In, MarshalAs(UnmanagedType.Interface)] IPXC_Action pAct, [In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pDict);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Action CloneAction([In, MarshalAs(UnmanagedType.Interface)] IPXC_Action pAct);
        /// <summary>
        /// SerializeAction and RestoreAction both take an IPXS_Document storage, and RestoreAction
        /// also takes a destination IPXC_Document for the rebuilt action.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_PDFVariant SerializeAction([In, MarshalAs(UnmanagedType.Interface)] IPXC_Action pAction, [In, MarshalAs(UnmanagedType.Interface)] IPXS_Document pStorage);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Action RestoreAction([In, MarshalAs(UnmanagedType.Interface)] IPXS_Document pStorage, [In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar, [In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pDestDoc);
        /// <summary>
        /// pRemap defaults to null, so it may be omitted; the order of the two attributes on this
        /// method has no effect.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IPXS_PDFVariant CopyAction([In, MarshalAs(UnmanagedType.Interface)] IPXC_Action pAction, [In, MarshalAs(UnmanagedType.Interface)] IPXC_Document pDestDoc, [In, MarshalAs(UnmanagedType.Interface)] IPXC_RemapCallback pRemap = null);
    }

    #endregion interface definitions

} // namespace
