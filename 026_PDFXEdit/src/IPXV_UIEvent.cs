/*
 * Declares the COM view of a UI event. Its ID, two raw parameters and extra-data object are
 * read-only. Handled and Result can be written back, so a handler's outcome travels on the same
 * event object. UI returns the event as an IUIX_Event.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible)]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [ComImport]
    [Guid("A018E70A-4E56-44ED-8E14-BB82ED650C38")]
    public interface IPXV_UIEvent : IEvent
    {
        [DispId(1610743808)]
        int ID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(1610743808)] get; }

        /// <summary>
        /// Handled has a getter and a setter bound to the same DispId, so a handler reads and sets
        /// it through one property.
        /// </summary>
        [DispId(1610743809)]
        bool Handled
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610743809)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [param: In]
            [DispId(1610743809)]
            set;
        }

        /// <summary>
        /// PARAM_T maps to uint here, so each parameter is seen as a 32-bit unsigned value whatever
        /// the native side meant by it.
        /// </summary>
        [DispId(1610743811)]
        [ComAliasName("PDFXEdit.PARAM_T")]
        uint Param1 { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: ComAliasName("PDFXEdit.PARAM_T")] [DispId(1610743811)] get; }

        [DispId(1610743812)]
        [ComAliasName("PDFXEdit.PARAM_T")]
        uint Param2 { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: ComAliasName("PDFXEdit.PARAM_T")] [DispId(1610743812)] get; }

        [DispId(1610743813)]
        ICab ExData { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] [DispId(1610743813)] get; }

        /// <summary>
        /// Unlike Param1 and Param2, Result is writable, so a handler can return a value to the
        /// sender on the same event object.
        /// </summary>
        [ComAliasName("PDFXEdit.PARAM_T")]
        [DispId(1610743814)]
        uint Result
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [DispId(1610743814)]
            [return: ComAliasName("PDFXEdit.PARAM_T")]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [param: In]
            [DispId(1610743814)]
            [param: ComAliasName("PDFXEdit.PARAM_T")]
            set;
        }

        /// <summary>
        /// UI yields an IUIX_Event pointer, the type that IPXV_Tool.OnProcessViewEvent and
        /// IPXV_View's event methods take.
        /// </summary>
        [DispId(1610809344)]
        IUIX_Event UI { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] [DispId(1610809344)] get; }
    }
}
