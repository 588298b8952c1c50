/*
 * Exposes a print destination: its device-context and printer handles, device mode, resolution and
 * preview-mode flag, plus UpdateDC to apply a new device mode. The interface is IUnknown-based, so
 * calls go by vtable order and the DispId attributes play no part in binding.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("6D671A1D-8B34-443A-9DCA-56B80C93439B")]
    public interface IPrintTarget
    {
        /// <summary>
        /// HANDLE_T maps to uint here, so both handles arrive as 32-bit unsigned values.
        /// </summary>
        [ComAliasName("PDFXEdit.HANDLE_T")]
        [DispId(1610678272)]
        uint DCHandle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: ComAliasName("PDFXEdit.HANDLE_T")] get; }

        [ComAliasName("PDFXEdit.HANDLE_T")]
        [DispId(1610678273)]
        uint PrinterHandle { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: ComAliasName("PDFXEdit.HANDLE_T")] get; }

        [DispId(1610678274)]
        IDevMode DevMode { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(1610678275)]
        tagSIZE DPI { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }

        [DispId(1610678276)]
        bool PreviewMode { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }

        /// <summary>
        /// UpdateDC takes the replacement device mode as an [In] interface pointer and returns
        /// nothing; DevMode is the getter for the current one.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void UpdateDC(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IDevMode pNewDevMode);
    }
}
