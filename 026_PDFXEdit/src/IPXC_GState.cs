/*
 * Declares an IUnknown-only COM interface over a graphics state: its flags, transformation matrix,
 * flatness, miter limit, line width, cap, join, dash pattern and clip. Most of these can be both
 * read and written, and Compare takes another state. Calls bind by vtable slot, so the members
 * must stay in their declared order.
 */
namespace PDFXEdit {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    [TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    [Guid("C594F71E-48D9-44FF-AEC3-D7EBE7F75A5C")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport()]
    public interface IPXC_GState {
        
        [DispId(1610678272)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }
        
        /// <summary>
        /// The matrix is exposed as a SpecialName getter and setter method pair instead of a
        /// property. The getter returns a PXC_Matrix by value, and the setter takes one by ref,
        /// which passes its address.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        PXC_Matrix get_CTM();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_CTM([In()] ref PXC_Matrix pCTM);
        
        [DispId(1610678275)]
        double Flatness {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(1610678277)]
        double MiterLimit {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(1610678279)]
        double LineWidth {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(1610678281)]
        PXC_LineCap LineCap {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(1610678283)]
        PXC_LineJoin LineJoin {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(1610678285)]
        double DashOffset {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// DashCount is read-only. The dash pattern itself is reached only through GetDashArray and
        /// SetDashArray below, and both take the element count from the caller.
        /// </summary>
        [DispId(1610678287)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint DashCount {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }
        
        [DispId(1610678288)]
        IPXC_ContentItem Clip {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// pArr is a single out double, so the marshaler hands the callee the address of one
        /// variable while nArraySize gives it a count. SetDashArray passes its input the same way,
        /// by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetDashArray([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nArraySize, out double pArr);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetDashArray([In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nArraySize, [In()] ref double pArr);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        int Compare([In()] [MarshalAs(UnmanagedType.Interface)] IPXC_GState pState);
    }
}
