/*
 * Declares an IUnknown-based COM interface whose single method maps a document and an annotation
 * to a PXC_AnnotVisibility value.
 */
namespace PDFXEdit
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("86B80528-6ABD-4104-81F5-E412EFEE5317")]
    [TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    public interface IPXC_AnnotsVisibilityCallback
    {
        /// <summary>
        /// A failing HRESULT reaches managed callers as an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        PXC_AnnotVisibility GetAnnotVisibility([In][MarshalAs(UnmanagedType.Interface)] IPXC_Document pDoc, [In][MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot);
    }
}
