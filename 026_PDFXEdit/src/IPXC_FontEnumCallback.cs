/*
 * Declares a callback that a managed class can implement to receive IPXC_Font objects through
 * OnNewFont, returning a bool to the native caller as a VARIANT_BOOL.
 */
#pragma warning disable 108, 114

namespace PDFXEdit
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    [ComImport]
    [System.Runtime.InteropServices.GuidAttribute("720C8083-9FDD-42C3-AEA5-A1B8228487D9")]
    [TypeLibType((short)0x80)]
    [InterfaceType((short)1)]
    public interface IPXC_FontEnumCallback
    {
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool OnNewFont([In()] [MarshalAs(UnmanagedType.Interface)] IPXC_Font pFont);
    }
}
