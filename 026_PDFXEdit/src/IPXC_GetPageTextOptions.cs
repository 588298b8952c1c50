/*
 * Declares an IUnknown-only COM interface that holds options for getting text from a page: a
 * read-only version, writable flags, two string tables passed as BSTRs, and a spacing mode.
 * Members bind by vtable slot, so their order must stay as declared.
 */
namespace PDFXEdit {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    [TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    [Guid("59A14451-217C-4BF4-B9BA-ECE1E81B11F7")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport()]
    public interface IPXC_GetPageTextOptions {
        
        /// <summary>
        /// version is the only read-only member here and is named in lower case, so callers must
        /// use that exact name.
        /// </summary>
        [DispId(1610678272)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint version {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }
        
        [DispId(1610678273)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }
        
        /// <summary>
        /// Both tables cross as BSTR strings through the interop marshaler, and this interface sets
        /// no rules on their contents.
        /// </summary>
        [DispId(1610678275)]
        string LigaturesExpTbl {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(1610678277)]
        string WordSeparatorsTbl {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(1610678279)]
        PXC_TextSpacingMode SpacingMode {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
    }
}
