/*
 * Declares a managed view of a native COM interface for a matrix of signed integer coefficients,
 * along with its size and two adjustable unsigned settings. Every member is routed through the
 * runtime's COM interop to the native object, so no logic runs in managed code.
 */
namespace PDFXEdit {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ComImport with interface type 1 (IUnknown-based) binds calls by vtable slot in declaration
    /// order, so members must keep their order here; TypeLibType 128 marks the interface
    /// non-extensible.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((System.Int16)(128)))]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(((System.Int16)(1)))]
    [System.Runtime.InteropServices.GuidAttribute("B3F3DF4D-DE1E-472A-A6FC-843FEDC7C4F2")]
    public interface IIXC_MatrixFilterDefinition {
        
        /// <summary>
        /// Read-only, since no setter is declared, so callers cannot resize the matrix through this
        /// interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678272)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        System.UInt32 Dimension {
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// ULONG_T maps to an unsigned 32-bit value. Declaring both a getter and a setter gives
        /// this property two consecutive slots, getter first.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678273)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        System.UInt32 Divisor {
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: In()]
            [param: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            set;
        }
        
        /// <summary>
        /// Follows the same unsigned get/set pattern as Divisor and occupies the two slots after
        /// it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678275)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        System.UInt32 BaseOffset {
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: In()]
            [param: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            set;
        }
        
        /// <summary>
        /// Reads the coefficient at (nX, nY). The indices are unsigned, so a negative index cannot
        /// be passed, while the returned coefficient is a signed int.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetCoeff([In()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nX, [In()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nY);
        
        /// <summary>
        /// Writes nCoeff at (nX, nY), using the same index convention as GetCoeff. Its slot comes
        /// right after GetCoeff's.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetCoeff([In()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nX, [In()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nY, [In()] int nCoeff);
    }
}
