/*
 * Declares a callback a managed class can implement for font-info work, receiving a progress
 * maximum and position as doubles and each font as a 32-bit object number with its
 * IPXC_DocFontsInfo. It reports cancellation back through GetCanceled as a VARIANT_BOOL.
 */
#pragma warning disable 108, 114

namespace PDFXEdit
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    [ComImport]
    [System.Runtime.InteropServices.GuidAttribute("BEAE11BB-3542-401C-86F8-C82B3EE632DC")]
    [TypeLibType((short)0x80)]
    [InterfaceType((short)1)]
    public interface IPXC_FontInfoCallback
    {
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void SetProgressMax([In()] double nMax);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void PutProgressPos([In()] double nPos);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void AddFont([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint hObjNumber, [In()] [MarshalAs(UnmanagedType.Interface)] IPXC_DocFontsInfo pInfo);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        bool GetCanceled();
    }
}
