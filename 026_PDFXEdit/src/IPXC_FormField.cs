/*
 * Declares a dual COM interface through which .NET code reads and edits one form field: its type,
 * flags and names, its value, one action list per trigger, its widgets, its child fields and
 * parent, and its option list and item selection. Every member is an InternalCall stub, so each
 * call goes straight to the COM object behind the reference and nothing runs in managed code.
 * Walking the field tree pairs a count with an indexed getter: WidgetsCount with get_Widget and
 * ChildrenCount with get_Child, while Parent leads back up. OptCount pairs with GetOpt in the same
 * way.
 */
namespace PDFXEdit {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// No InterfaceType attribute is given, so the interface is treated as dual. Early-bound calls
    /// from .NET still go through the vtable, so members must keep their declared order, and each
    /// DispId must match the type library for late-bound callers.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible)]
    [Guid("954F5C0B-D5DF-417F-BD09-60F5F7554CA0")]
    [ComImport()]
    public interface IPXC_FormField {
        
        [DispId(1610743808)]
        PXC_FormFieldType Type {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743808)]
            get;
        }
        
        /// <summary>
        /// ComAliasName only records the type library's ULONG_T alias. In .NET the value is a plain
        /// uint, so all 32 bits can be used with no sign issues.
        /// </summary>
        [DispId(1610743809)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743809)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743809)]
            [param: In()]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }
        
        [DispId(1610743811)]
        string FullName {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743811)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1610743812)]
        string PartialName {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743812)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(1610743813)]
        string AlternateName {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743813)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743813)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(1610743815)]
        string MappingName {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743815)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743815)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(1610743817)]
        IPXS_PDFVariant Value {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743817)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743817)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// IndexerName gives this C# indexer the metadata name Actions. C# callers write
        /// field[trigger], while other languages see an Actions property that takes a
        /// PXC_TriggerType. The getter and the setter each exchange one IPXC_ActionsList per
        /// trigger.
        /// </summary>
        [DispId(1610743819)]
        [IndexerName("Actions")]
        IPXC_ActionsList this[[In()] PXC_TriggerType nTrigger] {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743819)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743819)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        [DispId(1610743821)]
        IPXS_PDFVariant PDFObject {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743821)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Both arguments are 32-bit unsigned words passed by value. The mask travels together with
        /// the new bits, unlike the Flags setter, which sends a single word.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743822)]
        void SetFlags([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nSetFlags, [In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nMask);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743823)]
        void Reset();
        
        [DispId(1610743824)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint WidgetsCount {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743824)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }
        
        /// <summary>
        /// This is declared as a SpecialName method rather than an indexed property, so callers
        /// invoke get_Widget(i) directly. WidgetsCount is the count exposed beside it, and
        /// GetWidgetIndex maps an annotation back to an index.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610743825)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Annotation get_Widget([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        
        [DispId(1610743826)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint ChildrenCount {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743826)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(1610743827)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_FormField get_Child([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        
        [DispId(1610743828)]
        IPXC_FormField Parent {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743828)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Returns a signed int, unlike the uint counts and indexes elsewhere, so the result can
        /// carry negative values. GetWidgetIndex has the same return type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743829)]
        int GetChildIndex([In()] [MarshalAs(UnmanagedType.Interface)] IPXC_FormField pChild);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743830)]
        int GetWidgetIndex([In()] [MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pWidget);
        
        /// <summary>
        /// The maximum length is read and written through a method pair rather than a property, and
        /// both use uint.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743831)]
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        uint GetMaxLen();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743832)]
        void SetMaxLen([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nMaxLen);
        
        /// <summary>
        /// bFull defaults to false. C# compiles that default into every call site that leaves the
        /// argument out.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743833)]
        void UpdateAP([In()] bool bFull = false);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743834)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetValueText();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743835)]
        void SetValueText([In()] [MarshalAs(UnmanagedType.BStr)] string pValue);
        
        /// <summary>
        /// CheckWidget and IsWidgetChecked address widgets by the same uint index type that
        /// get_Widget takes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743836)]
        void CheckWidget([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In()] bool bCheck);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743837)]
        bool IsWidgetChecked([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);
        
        /// <summary>
        /// SelectedItemsCount is the count exposed alongside GetSelectedIndex, which returns a
        /// signed int for each uint item position.
        /// </summary>
        [DispId(1610743838)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint SelectedItemsCount {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743838)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743839)]
        int GetSelectedIndex([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nItem);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743840)]
        bool IsItemSelected([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nItem);
        
        /// <summary>
        /// bExclusive is optional and defaults to false, and that default is fixed at each call
        /// site that omits it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743841)]
        void SelectItem([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nItem, [In()] bool bSelect, [In()] bool bExclusive = false);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743842)]
        void ClearSelection();
        
        [DispId(1610743843)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint OptCount {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(1610743843)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }
        
        /// <summary>
        /// One call returns the value, label and selected state of the option at nIndex through
        /// three out parameters. The two strings arrive as BSTRs, which the interop marshaler turns
        /// into .NET strings.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743844)]
        void GetOpt([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [MarshalAs(UnmanagedType.BStr)] out string pValue, [MarshalAs(UnmanagedType.BStr)] out string pLabel, out bool pSelected);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743845)]
        void ClearOpt();
        
        /// <summary>
        /// nInsertBefore is a signed int, unlike the uint indexes elsewhere, which is what allows
        /// its default of -1. That default is compiled into every caller that omits the argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743846)]
        void InsertOptRecord([In()] [MarshalAs(UnmanagedType.BStr)] string pValue, [In()] [MarshalAs(UnmanagedType.BStr)] string pLabel, [In()] int nInsertBefore = -1);
    }
}
