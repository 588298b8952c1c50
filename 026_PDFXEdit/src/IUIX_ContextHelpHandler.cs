/*
 * Declares a single-method COM callback interface that receives a context object and a help
 * identifier string as BSTR.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace PDFXEdit
{
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [Guid("237F6B6F-DAB7-4230-B2E9-49D5C6AB9243")]
    public interface IUIX_ContextHelpHandler
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743808)]
        void OnContextHelp(
            [In] [MarshalAs(UnmanagedType.Interface)] IUIX_Obj pContext,
            [In] [MarshalAs(UnmanagedType.BStr)] string sContexHelpID);
    }
}
