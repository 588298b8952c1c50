/*
 * Declares the dual COM interface for an annotation selection inside a document. Members in the
 * 0x606c dispatch range cover identity, state, clipboard checks and actions, showing and
 * highlighting, and owner-change callbacks. They come before Items in the 0x60d8 range, which
 * returns the list of annotations. Slot order must match the native vtable, so members cannot be
 * reordered or removed.
 */
namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType(0x10c0), Guid("F2AAC138-7C1A-4152-BA03-A323B908D72F")]
    public interface IPXV_AnnotSelection : IPXV_DocSelection
    {
        [DispId(0x606c0000)]
        int ID { [DispId(0x606c0000), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x606c0001)]
        int ClusterID { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x606c0001)] get; }
        [DispId(0x606c0002), ComAliasName("PDFXEdit.ULONG_T")]
        uint Flags { [DispId(0x606c0002), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("PDFXEdit.ULONG_T")] get; }
        [DispId(0x606c0003)]
        bool IsEmpty { [DispId(0x606c0003), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x606c0004)]
        bool IsVisible { [DispId(0x606c0004), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x606c0005), MethodImpl(MethodImplOptions.InternalCall)]
        void Clear();
        /// <summary>
        /// The CanCopy, CanPaste, CanCut and CanDelete getters are calls separate from Copy, Paste,
        /// Cut and Delete, so a caller can query one before invoking the matching action.
        /// </summary>
        [DispId(0x606c0006)]
        bool CanCopy { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x606c0006)] get; }
        [DispId(0x606c0007)]
        bool CanPaste { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x606c0007)] get; }
        [DispId(0x606c0008)]
        bool CanCut { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x606c0008)] get; }
        [DispId(0x606c0009)]
        bool CanDelete { [DispId(0x606c0009), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x606c000a)]
        void Copy();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x606c000b)]
        void Paste();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x606c000c)]
        void Cut();
        [DispId(0x606c000d), MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();
        /// <summary>
        /// bAnimated here and the EnsureVisible flag below default to false; the compiler fills in
        /// false at the call site when a C# caller omits them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x606c000e)]
        void Show([In] bool bShow, [In] bool bAnimated = false);
        [DispId(0x606c000f), MethodImpl(MethodImplOptions.InternalCall)]
        void EnsureVisible([In] bool bAllowSmoothScroll = false);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x606c0010)]
        void Highlight();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x606c0011)]
        void StopHighlighting();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x606c0012)]
        void Redraw();
        [DispId(0x606c0013), MethodImpl(MethodImplOptions.InternalCall)]
        void OnActivate();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x606c0014)]
        void OnDeactivate();
        /// <summary>
        /// OnAdd receives the new owning document and OnRemove the old one; without an attribute
        /// these by-value parameters are in-only and still marshalled as interface pointers.
        /// </summary>
        [DispId(0x606c0015), MethodImpl(MethodImplOptions.InternalCall)]
        void OnAdd([MarshalAs(UnmanagedType.Interface)] IPXV_Document pNewOwner);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x606c0016)]
        void OnRemove([MarshalAs(UnmanagedType.Interface)] IPXV_Document pOldOwner);
        [DispId(0x60d80000)]
        IPXV_AnnotsList Items { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60d80000)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    }
}
