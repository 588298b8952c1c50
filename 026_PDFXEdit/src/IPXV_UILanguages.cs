/*
 * Lists the user-interface languages: Count gives the number of entries, and GetItem returns one
 * entry's code and two names through out parameters.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    [Guid("E80DDA0B-E21C-4579-A7C3-E47F1980DC64")]
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible)]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IPXV_UILanguages
    {
        [ComAliasName("PDFXEdit.ULONG_T")]
        [DispId(1610743808)]
        uint Count { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: ComAliasName("PDFXEdit.ULONG_T")] [DispId(1610743808)] get; }

        /// <summary>
        /// Each string comes back as a BSTR out parameter that the interop layer copies into a
        /// managed string, so callers free nothing; nIndex is unsigned, so a negative index cannot
        /// be expressed.
        /// </summary>
        [DispId(1610743809)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetItem(
            [In]
            [ComAliasName("PDFXEdit.ULONG_T")]
            uint nIndex, 
            [MarshalAs(UnmanagedType.BStr)]
            out string sCode, 
            [MarshalAs(UnmanagedType.BStr)]
            out string sEName, 
            [MarshalAs(UnmanagedType.BStr)]
            out string sLName);
    }
}
