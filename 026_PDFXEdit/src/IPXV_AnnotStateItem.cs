/*
 * Declares an IUnknown-based COM interface describing one annotation state entry by a string
 * identifier, a name and an icon, all read-only and returned as a BSTR or an interface pointer.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, InterfaceType(1), TypeLibType(0x80), Guid("87EA6AAB-ED6E-4141-8C41-521E704DFA42")]
    public interface IPXV_AnnotStateItem
    {
        [DispId(0x60030000)]
        string ID { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x60030001)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x60030002)]
        IUIX_Icon Icon { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }
}
