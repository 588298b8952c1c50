/*
 * Declares the IUnknown-based COM interface a native action handler implements: it reports its
 * type, flags, title and icon, and performs, edits, fills a PDF dictionary for and describes a
 * given action in a document. The runtime dispatches through the vtable, so member order here must
 * match the native interface.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("B743E77C-BFB8-4085-B85B-6AC6FE3655AC"), InterfaceType(1)]
    public interface IPXV_ActionHandler
    {
        [DispId(0x60040000), ComAliasName("PDFXEdit.ULONG_T")]
        uint Type { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        [DispId(0x60040001), ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags { [MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        [DispId(0x60040002)]
        string Title { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x60040003)]
        IUIX_Icon Icon { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// pSource is marshalled as a plain IUnknown, so any COM object may be passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Perform([In, MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In, MarshalAs(UnmanagedType.Interface)] IPXC_Action pAction, [In, MarshalAs(UnmanagedType.IUnknown)] object pSource, [In] PXV_ActionTriggerClass nClass, [In] PXV_ActionTriggerSubclass nSubclass);
        /// <summary>
        /// The parent window handle is passed as a 32-bit value, and the compiler supplies 0 for
        /// nFlags when a C# caller omits it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowProperties([In, MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In, MarshalAs(UnmanagedType.Interface)] IPXC_Action pAction, [In, ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void FillDictionary([In, MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In, MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pDict);
        /// <summary>
        /// The marshaller converts the returned BSTR to a managed string and frees the native copy.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetDescription([In, MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In, MarshalAs(UnmanagedType.Interface)] IPXC_Action pAction);
    }
}
