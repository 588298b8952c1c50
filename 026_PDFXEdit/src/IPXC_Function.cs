/*
 * Declares an IUnknown-only COM interface for evaluating a function object. Callers read its type
 * and its input and output counts, then pass values to Calculate for doubles or CalculateF for
 * floats. The interface is not dispatchable, so calls bind by vtable slot: the DispId attributes
 * here do not affect binding, and member order must not change.
 */
namespace PDFXEdit {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    [TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    [Guid("A392EC1D-CB40-40B5-AD37-95AA7A52454A")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport()]
    public interface IPXC_Function {
        
        [DispId(1610678272)]
        PXC_FunctionType Type {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(1610678273)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint NumInput {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }
        
        [DispId(1610678274)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint NumOutput {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }
        
        [DispId(1610678275)]
        IPXS_PDFVariant PDFObject {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// The inputs and the outputs are each passed as a single reference, which crosses as an
        /// address; the counts nInput and nOutput are sent separately. nOut is marked both In and
        /// Out, so its contents travel in both directions.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Calculate([In()] ref double nIn, [In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nInput, [In()] [Out()] ref double nOut, [In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nOutput);
        
        /// <summary>
        /// Has the same shape as Calculate, with float values in place of doubles.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CalculateF([In()] ref float nIn, [In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nInput, [In()] [Out()] ref float nOut, [In()] [ComAliasName("PDFXEdit.ULONG_T")] uint nOutput);
    }
}
