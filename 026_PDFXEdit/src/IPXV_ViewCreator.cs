/*
 * One-method factory: CreateNewView builds a view under a given parent view and parent UI object.
 * The view is identified by an integer view ID and a string tag and placed at a given rectangle,
 * and the new view is handed back through an out parameter.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible)]
    [Guid("F16D4312-0B2D-4C64-9FC7-DBC648B9B3AA")]
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IPXV_ViewCreator
    {
        /// <summary>
        /// stPos is passed by ref, so the native side receives a pointer to the caller's tagRECT
        /// rather than a copy; sCustomTag travels as a BSTR.
        /// </summary>
        [DispId(1610743808)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void CreateNewView(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IPXV_View pParentView, 
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IUIX_Obj pParentObj, 
            [In]
            int nViewID, 
            [In]
            [MarshalAs(UnmanagedType.BStr)]
            string sCustomTag, 
            [In]
            ref tagRECT stPos, 
            [MarshalAs(UnmanagedType.Interface)]
            out IPXV_View pNewView);
    }
}
