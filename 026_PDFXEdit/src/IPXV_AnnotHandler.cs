/*
 * Declares the dual COM interface for an annotation tool handler. Members in the 0x6007 dispatch
 * range come first in the vtable, ahead of the 0x6190 range, which adds annotation matching, hit
 * testing and pointer enter and exit callbacks. A COM import interface lists every slot it calls
 * itself, so reordering or removing any member shifts the vtable and sends calls to the wrong
 * native method.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// 0x10c0 combines the dispatchable, non-extensible and dual type-library flags, and with no
    /// InterfaceType attribute the interface is treated as dual.
    /// </summary>
    [TypeLibType(0x10c0), Guid("6E6FE3DF-9FA7-43BB-B325-0E38C9D989BD"), ComImport]
    public interface IPXV_AnnotHandler : IPXV_Tool
    {
        [DispId(0x60070000)]
        int ID { [DispId(0x60070000), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(0x60070001)]
        string Name { [DispId(0x60070001), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x60070002)]
        string Description { [DispId(0x60070002), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x60070003), ComAliasName("PDFXEdit.ULONG_T")]
        uint Features { [DispId(0x60070003), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        /// <summary>
        /// IndexerName makes the getter compile as get_IsEnabled, so the indexer maps to the COM
        /// property IsEnabled that takes a pages view argument.
        /// </summary>
        [IndexerName("IsEnabled"), DispId(0x60070004)]
        bool this[[In, MarshalAs(UnmanagedType.Interface)] IPXV_PagesView pView] { [DispId(0x60070004), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// A parameterised property is declared as a plain method marked SpecialName, so C# callers
        /// invoke get_IsExclusive(pDoc) directly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60070005), SpecialName]
        bool get_IsExclusive([In, MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60070006)]
        void OnActivated([In, MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);

        [DispId(0x60070007), MethodImpl(MethodImplOptions.InternalCall)]
        void OnDeactivated([In, MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);

        [DispId(0x60070008), MethodImpl(MethodImplOptions.InternalCall)]
        void OnFinalize();
        
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60070009)]
        void OnProcessViewEvent([In, MarshalAs(UnmanagedType.Interface)] IPXV_PagesView pView, [In, MarshalAs(UnmanagedType.Interface)] IUIX_Event pEvent);

        [DispId(0x6007000a), MethodImpl(MethodImplOptions.InternalCall)]
        bool CanActivateForDocument([In, MarshalAs(UnmanagedType.Interface)] IPXV_Document pDoc);

        [DispId(0x61900000), ComAliasName("PDFXEdit.ULONG_T")]
        uint AnnotType { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x61900000)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }

        [DispId(0x61900001)]
        string NewAnnotIntent { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x61900001)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        /// <summary>
        /// IsAnnotHandler, InAnnotHandlerByData and InAnnotHandlerByType each answer with a bool,
        /// given an annotation object, its data, or a type and intent pair.
        /// </summary>
        [DispId(0x61900002), MethodImpl(MethodImplOptions.InternalCall)]
        bool IsAnnotHandler([In, MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot);

        [DispId(0x61900003), MethodImpl(MethodImplOptions.InternalCall)]
        bool InAnnotHandlerByData([In, MarshalAs(UnmanagedType.Interface)] IPXC_AnnotData pData);

        [DispId(0x61900004), MethodImpl(MethodImplOptions.InternalCall)]
        bool InAnnotHandlerByType([In, ComAliasName("PDFXEdit.ULONG_T")] uint nAnnotType, [In, ComAliasName("PDFXEdit.ULONG_T")] uint nAnnotIntent);

        /// <summary>
        /// Both positions are passed by reference as pointers to the structs, one in screen
        /// coordinates and one in page coordinates; the meaning of the int result is set by the
        /// native handler.
        /// </summary>
        [DispId(0x61900005), MethodImpl(MethodImplOptions.InternalCall)]
        int HitTest([In, MarshalAs(UnmanagedType.Interface)] IPXV_PagesView pView, [In, MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In] ref tagPOINT stScreenPos, [In] ref PXC_Point stPagePos);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x61900006)]
        void OnAnnotEnter([In, MarshalAs(UnmanagedType.Interface)] IPXV_PagesView pView, [In, MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot, [In] ref tagPOINT stScreenPos);

        [DispId(0x61900007), MethodImpl(MethodImplOptions.InternalCall)]
        void OnAnnotExit([In, MarshalAs(UnmanagedType.Interface)] IPXV_PagesView pView, [In, MarshalAs(UnmanagedType.Interface)] IPXC_Annotation pAnnot);
    }
}
