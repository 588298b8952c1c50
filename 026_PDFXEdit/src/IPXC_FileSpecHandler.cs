/*
 * Declares a COM handler bound to one IAFS_FileSys that resolves an IPXC_FileSpec plus a relative
 * IAFS_Name into a name, and builds new file specs for a document from names. Calls go through the
 * IUnknown vtable, so the getter and both methods must keep this order.
 */
#pragma warning disable 108, 114

namespace PDFXEdit
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    [ComImport]
    [System.Runtime.InteropServices.GuidAttribute("5BF76A5C-7530-4A4A-92F8-73828B0D1C32")]
    [TypeLibType((short)0x80)]
    [InterfaceType((short)1)]
    public interface IPXC_FileSpecHandler
    {
        
        [DispId(0x60050000)]
        IAFS_FileSys FileSystem
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IAFS_Name ResolvePath([In()] [MarshalAs(UnmanagedType.Interface)] IPXC_FileSpec pSpec, [In()] [MarshalAs(UnmanagedType.Interface)] IAFS_Name pRelPath);
        
        /// <summary>
        /// Returns a new IPXC_FileSpec built for pDoc from pName, with pRelPath as a second name
        /// argument.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_FileSpec CreateSpec([In()] [MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc, [In()] [MarshalAs(UnmanagedType.Interface)] IAFS_Name pName, [In()] [MarshalAs(UnmanagedType.Interface)] IAFS_Name pRelPath);
    }
}
