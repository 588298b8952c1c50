/*
 * Declares a COM callback interface that a tree control holds and calls to ask its host for item
 * sizes, text, images, colors, check, selection and flag state, and to report drawing stages,
 * clicks, toggling, selection changes, scrolling, resizing, drag-and-drop, tooltips and in-place
 * text editing. Every method takes the calling IUIX_Tree as its first argument, so one
 * implementing object can serve several trees by checking it. Query methods hand their answers
 * back through out or ref parameters. Notification methods only receive data. The assembly
 * attribute fixes this assembly's version at 1.0.0.0.
 */
[assembly: global::System.Reflection.AssemblyVersionAttribute("1.0.0.0")]

namespace PDFXEdit
{
    /// <summary>
    /// ComImport with this GUID makes the interface the managed view of an existing COM interface.
    /// The runtime uses the GUID as the IID in QueryInterface, so changing it breaks binding to
    /// native callers. InterfaceType 1 is InterfaceIsIUnknown: the vtable holds the three IUnknown
    /// slots followed by these methods in declaration order. Reordering, inserting or removing
    /// members therefore shifts every later slot and sends native calls to the wrong method. No
    /// member sets PreserveSig, so each void method is an HRESULT-returning COM method. An
    /// exception thrown by a managed implementation reaches the native caller as a failing HRESULT.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute]
    [global::System.Runtime.InteropServices.GuidAttribute("513FAA1B-FB3F-405F-8883-E80EA094BE48")]
    [global::System.Runtime.InteropServices.InterfaceTypeAttribute((short)1)]
    [global::System.Runtime.InteropServices.ComConversionLoss]
    public interface IUIX_TreeCallbacks
    {
        /// <summary>
        /// Asks for an item's whole size within nAvailWidth of horizontal room, returned as a
        /// tagSIZE. Because the parameter is out, a managed implementer must assign pItemSize on
        /// every path. Otherwise the method does not compile.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnGetItemSize(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute] int nAvailWidth,
            [global::System.Runtime.InteropServices.OutAttribute] out global::PDFXEdit.tagSIZE pItemSize);

        /// <summary>
        /// Supplies an item's text, its length, the font to draw it with and the text drawing flags
        /// in a single call. With LPWStr on an out string, the interop marshaler copies the managed
        /// string into a buffer allocated with CoTaskMemAlloc, and the native caller owns that
        /// buffer. Tree_OnGetItemText2 returns the same kind of data, but passes the text as a BSTR
        /// and has no separate length.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnGetItemText(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.LPWStr)] out string ppText,
            out int pTextLen,
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] out global::PDFXEdit.IUIX_Font pFont,
            out int pDrawTextFlags);

        /// <summary>
        /// Measures a given text run for an item. The caller passes the text, its length, the font
        /// and the draw flags, presumably as gathered from Tree_OnGetItemText, plus the width
        /// available for the text. The result comes back as the out tagSIZE. The string arrives as
        /// LPWStr and is marshaled into a managed string for the call only, so keeping a reference
        /// to it is safe but writing to it reaches nothing native.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnGetItemTextSize(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.LPWStr)] string pText,
            [global::System.Runtime.InteropServices.InAttribute] int nTextLen,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Font pFont,
            [global::System.Runtime.InteropServices.InAttribute] int nDrawTextFlags,
            [global::System.Runtime.InteropServices.InAttribute] int nAvailTextWidth,
            [global::System.Runtime.InteropServices.OutAttribute] out global::PDFXEdit.tagSIZE pTextSize);

        /// <summary>
        /// Reports how large an item's image is, as an out tagSIZE. It is separate from
        /// Tree_OnGetItemImage, so the size can be answered without producing the image object.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnGetItemImageSize(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.OutAttribute] out global::PDFXEdit.tagSIZE pImageSize);

        /// <summary>
        /// Returns the item's image as an untyped COM object. MarshalAs IUnknown sends any managed
        /// or COM object back as a plain IUnknown pointer, so the receiver has to query it for
        /// whatever interface it expects. A null result crosses as a null pointer.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnGetItemImage(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.IUnknown)] out object pImage);

        /// <summary>
        /// Receives a drawing notification for the whole tree through the given render context.
        /// nDrawStage tells which stage is being drawn. stRects is passed by reference together
        /// with the count nRects, and stBoundsRect bounds the area. Both rectangle parameters are
        /// In-only, so the callee reads them rather than reporting values back.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnDraw(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_RenderContext pRC,
            [global::System.Runtime.InteropServices.InAttribute] int nDrawStage,
            [global::System.Runtime.InteropServices.InAttribute] ref tagRECT stRects,
            [global::System.Runtime.InteropServices.InAttribute] int nRects,
            [global::System.Runtime.InteropServices.InAttribute] ref tagRECT stBoundsRect);

        /// <summary>
        /// Lets the host choose an item's text color, returned as a single int through the out
        /// parameter. Tree_OnDrawItemText receives a color as an int of the same width in nColor.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnGetItemTextColor(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            out int nTextColor);

        /// <summary>
        /// Called to draw one item into pRC within stItemRect, limited by stClip. Its parameters
        /// match Tree_OnPostDrawItem exactly, so one drawing routine can serve both. Both
        /// rectangles are In-only references, so the callee reads them and does not report back a
        /// changed rectangle.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnDrawItem(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_RenderContext pRC,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute] ref tagRECT stItemRect,
            [global::System.Runtime.InteropServices.InAttribute] ref tagRECT stClip);

        /// <summary>
        /// Receives the same render context, item, item rectangle and clip as Tree_OnDrawItem.
        /// Going by its name, it lets the host paint over an item after the item's own drawing. The
        /// host reports nothing back.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnPostDrawItem(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_RenderContext pRC,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute] ref tagRECT stItemRect,
            [global::System.Runtime.InteropServices.InAttribute] ref tagRECT stClip);

        /// <summary>
        /// Draws an item's text with everything already resolved. The caller passes the string and
        /// its length, the font, an int color, the draw flags, the target rectangle pTextRect and
        /// the clip rectangle pClip. These values correspond to the outputs of Tree_OnGetItemText
        /// and Tree_OnGetItemTextColor. The rectangles are In references, and the string is
        /// marshaled in from LPWStr.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnDrawItemText(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_RenderContext pRC,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.LPWStr)] string pText,
            [global::System.Runtime.InteropServices.InAttribute] int nTextLen,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Font pFont,
            [global::System.Runtime.InteropServices.InAttribute] int nColor,
            [global::System.Runtime.InteropServices.InAttribute] int nDrawTextFlags,
            [global::System.Runtime.InteropServices.InAttribute] ref tagRECT pTextRect,
            [global::System.Runtime.InteropServices.InAttribute] ref tagRECT pClip);

        /// <summary>
        /// Draws an item's image into stImageRect, clipped to stClip. Its parameter layout matches
        /// Tree_OnDrawItem with the item rectangle replaced by the image rectangle.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnDrawItemImage(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_RenderContext pRC,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute] ref tagRECT stImageRect,
            [global::System.Runtime.InteropServices.InAttribute] ref tagRECT stClip);

        /// <summary>
        /// Draws an item's check box into stCheckBoxRect, clipped to stClip, using the same
        /// parameter layout as the other per-item draw callbacks.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnDrawItemCheckBox(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_RenderContext pRC,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute] ref tagRECT stCheckBoxRect,
            [global::System.Runtime.InteropServices.InAttribute] ref tagRECT stClip);

        /// <summary>
        /// Asks which part of an item lies at stItemPos, returned as an int code in nItemHT.
        /// Tree_OnItemClick, Tree_OnItemClicked, Tree_OnHotItemChanged and Tree_OnBeforeShowTooltip
        /// each receive an int parameter with the same HT suffix, so a code produced here can be
        /// compared with theirs.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnHitTestItem(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute] ref tagPOINT stItemPos,
            out int nItemHT);

        /// <summary>
        /// Notifies a click on an item. It carries the hit-test code for the part clicked and
        /// whether the click was a double click. bDblClick has no MarshalAs, so it crosses as a COM
        /// VARIANT_BOOL, where true is -1 and false is 0.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnItemClick(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute] int nItemHT,
            [global::System.Runtime.InteropServices.InAttribute] bool bDblClick);

        /// <summary>
        /// Notifies that an item was clicked, giving the hit-test code and an int of flags in place
        /// of the double-click flag used by Tree_OnItemClick. The shown code defines no values for
        /// nFlags.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnItemClicked(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute] int nItemHT,
            [global::System.Runtime.InteropServices.InAttribute] int nFlags);

        /// <summary>
        /// Notifies a check change on an item. It passes only the tree and the item, so the new
        /// state has to be read back, for example through Tree_OnGetItemCheckState.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnItemChecked(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem);

        /// <summary>
        /// Notifies that the tree's selection changed. It passes no item, only an int of flags, so
        /// which items are selected must be asked through Tree_OnGetItemSelState or the tree
        /// itself.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnSelChanged(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute] int nFlags);

        /// <summary>
        /// Takes only the tree, so it carries no detail about what changed. A handler has to query
        /// the tree for any state it needs.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnChanged([global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree);

        /// <summary>
        /// Called before an item is expanded or collapsed. bExpand gives the requested direction
        /// and bByDblClick tells whether a double click caused it. Both bools are In-only and cross
        /// as VARIANT_BOOL. No out parameter exists, so the only way a managed implementation can
        /// report back is by throwing, which the caller sees as a failing HRESULT.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnBeforeToggleItem(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute] bool bExpand,
            [global::System.Runtime.InteropServices.InAttribute] bool bByDblClick);

        /// <summary>
        /// Reports that an item's expanded state has toggled. Like Tree_OnItemChecked, it passes
        /// only the item, so the new state has to be read from the item or the tree.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnItemToggled(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem);

        /// <summary>
        /// Called with the item about to become the single selection, passed as pNewSelItem. No out
        /// parameter exists, so the host can only observe it or fail the call.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnBeforeSingleSel(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pNewSelItem);

        /// <summary>
        /// Called before an item's check state changes. nNewCheckState is In/Out: the callee
        /// receives the proposed state and may overwrite it, and the native caller reads back
        /// whatever value is left. Leaving the value untouched keeps the proposed state.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnBeforeCheckItem(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.OutAttribute] ref int nNewCheckState);

        /// <summary>
        /// Asks for an item's current check state as an int. Its values are the same kind as those
        /// passed to Tree_OnSetItemCheckState and Tree_OnBeforeCheckItem.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnGetItemCheckState(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            out int nCheckState);

        /// <summary>
        /// Tells the host to store nNewCheckState for the item. Together with
        /// Tree_OnGetItemCheckState, this allows check state to live in host data rather than in
        /// the tree.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnSetItemCheckState(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute] int nNewCheckState);

        /// <summary>
        /// Notifies that an item has been deleted. A handler that keeps per-item data keyed on the
        /// item object can drop it here. Whether the pItem interface may still be used after this
        /// call is not shown.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnItemDeleted(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem);

        /// <summary>
        /// Requests a context menu at stPos. bByKey tells whether the request came from the
        /// keyboard rather than the mouse, and crosses as VARIANT_BOOL. No item is passed, so the
        /// handler has to work out the target itself, for example by position or by current
        /// selection.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnContextMenu(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute] ref tagPOINT stPos,
            [global::System.Runtime.InteropServices.InAttribute] bool bByKey);

        /// <summary>
        /// Notifies that the hot item changed. It passes the previous hot item and that item's
        /// hit-test code, not the new ones, so the current hot item has to be obtained from the
        /// tree.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnHotItemChanged(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pOldHotItem,
            [global::System.Runtime.InteropServices.InAttribute] int nOldHotItemHT);

        /// <summary>
        /// Asks whether an item is selected. The answer comes back through an out bool that is
        /// marshaled as VARIANT_BOOL.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnGetItemSelState(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            out bool bSelected);

        /// <summary>
        /// Tells the host to record bSelect as an item's selection state, the counterpart of
        /// Tree_OnGetItemSelState for host-held selection.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnSetItemSelState(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute] bool bSelect);

        /// <summary>
        /// Asks whether an item has children. This lets a handler answer without the children
        /// existing yet. The out bool crosses as VARIANT_BOOL.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnItemHasChildren(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            out bool bHasChildren);

        /// <summary>
        /// Returns an int of flags for an item. The shown code defines no bit meanings, so their
        /// values must come from the tree's own constants.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnGetItemFlags(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            out int nFlags);

        /// <summary>
        /// Called before the tree's selection is cleared. An int of flags comes back through the
        /// out parameter, which a managed implementer must assign on every path.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnBeforeClearSel(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            out int nFlags);

        /// <summary>
        /// Notifies that the selection has been cleared. It pairs by name with
        /// Tree_OnBeforeClearSel and passes only the tree.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnAfterClearSel([global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree);

        /// <summary>
        /// Reports a scroll as a tagPOINT of deltas, passed by In reference, rather than as an
        /// absolute position. A handler that tracks the absolute offset has to accumulate these
        /// deltas itself.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnScrollChanged(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute] ref tagPOINT stScrollDeltas);

        /// <summary>
        /// Notifies a size change of the tree. No dimensions are passed, so they have to be read
        /// from the tree.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnSize([global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree);

        /// <summary>
        /// Asks where an item's expand/collapse toggle goes. The caller passes the item rectangle
        /// and the toggle size as In references, and stToggleRect is In/Out. The callee therefore
        /// starts from the rectangle the caller placed there and may replace it, and the caller
        /// reads back whatever value is left.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnGetItemToggleRect(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute] ref tagRECT stItemRect,
            [global::System.Runtime.InteropServices.InAttribute] ref tagSIZE nToggleSize,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.OutAttribute] ref tagRECT stToggleRect);

        /// <summary>
        /// Asks the host to supply data in the format described by the OLE tagFORMATETC structure.
        /// The storage medium is passed as a raw IntPtr aliased to wireSTGMEDIUM, so no marshaling
        /// happens for it. A managed implementer must read and write the structure at that address
        /// itself.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnGetData(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute] ref tagFORMATETC stFmtEtc,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.ComAliasName("PDFXEdit.wireSTGMEDIUM")] System.IntPtr stStdMed);

        /// <summary>
        /// Called when a drag enters the tree, with the data format, a raw medium pointer, the key
        /// state and the position. pDropParent and pDropChildIndex are In/Out, so the callee may
        /// retarget the drop to another parent or child index, and pEffect returns the effect the
        /// host allows. Tree_OnDrop later receives a parent and index of the same types.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnDragEnter(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute] ref tagFORMATETC pFmtEtc,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.ComAliasName("PDFXEdit.wireSTGMEDIUM")] System.IntPtr pStdMed,
            [global::System.Runtime.InteropServices.InAttribute] int nKeyState,
            [global::System.Runtime.InteropServices.InAttribute] ref tagPOINT pPos,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.OutAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] ref global::PDFXEdit.IUIX_TreeItem pDropParent,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.OutAttribute] ref int pDropChildIndex,
            out int pEffect);

        /// <summary>
        /// Has exactly the parameters of Tree_OnDragEnter, with the same In/Out drop parent and
        /// index and the same out effect. One routine can therefore compute the drop target for
        /// both calls.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnDragOver(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute] ref tagFORMATETC pFmtEtc,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.ComAliasName("PDFXEdit.wireSTGMEDIUM")] System.IntPtr pStdMed,
            [global::System.Runtime.InteropServices.InAttribute] int nKeyState,
            [global::System.Runtime.InteropServices.InAttribute] ref tagPOINT pPos,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.OutAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] ref global::PDFXEdit.IUIX_TreeItem pDropParent,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.OutAttribute] ref int pDropChildIndex,
            out int pEffect);

        /// <summary>
        /// Notifies that a drag left the tree without a drop. It passes only the tree, so any state
        /// kept from Tree_OnDragEnter or Tree_OnDragOver has to be discarded by the handler itself.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnDragLeave([global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree);

        /// <summary>
        /// Delivers a drop with the format, a raw medium pointer, the effect, the position, and the
        /// final parent and child index. These are In-only here, unlike in the drag-enter and
        /// drag-over calls, so the target can no longer be changed.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnDrop(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute] ref tagFORMATETC pFmtEtc,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.ComAliasName("PDFXEdit.wireSTGMEDIUM")] System.IntPtr pStdMed,
            [global::System.Runtime.InteropServices.InAttribute] int nEffect,
            [global::System.Runtime.InteropServices.InAttribute] ref tagPOINT pPos,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pDropParent,
            [global::System.Runtime.InteropServices.InAttribute] int nDropChildIndex);

        /// <summary>
        /// Starts a drag from stPos. nSuppEffects is In/Out, so the callee may narrow or widen the
        /// effects offered. pDragImage is an out interface that a managed implementer must assign,
        /// possibly to null, before returning.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnBeginDrag(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute] ref tagPOINT stPos,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.OutAttribute] ref int nSuppEffects,
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] out global::PDFXEdit.IUIX_ImageData pDragImage);

        /// <summary>
        /// Reports the effect with which a drag started through Tree_OnBeginDrag ended, as an int
        /// in nDropEffect.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnEndDrag(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute] int nDropEffect);

        /// <summary>
        /// Receives a single VARIANT_BOOL, bStart. Going by its name, true marks the start of a
        /// range selection and false its end, which would let a handler batch the selection changes
        /// in between.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnSelectRange(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute] bool bStart);

        /// <summary>
        /// Called before a tooltip is shown for an item, with the hit-test code of the hot part and
        /// the tooltip object. The tooltip is passed In, so a handler adjusts it through its
        /// interface methods rather than returning a new one.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnBeforeShowTooltip(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute] int nHotItemHT,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tooltip pTooltip);

        /// <summary>
        /// Notifies that in-place editing of an item's text has begun, and passes the edit control
        /// being used. A handler can configure the control through the IUIX_Edit interface before
        /// the user types.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnBeginTextEdit(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Edit pEditCtl);

        /// <summary>
        /// Ends in-place editing for an item and passes the same kind of edit control. bCancel,
        /// crossing as VARIANT_BOOL, tells whether the edit was abandoned, in which case a handler
        /// should not apply the text.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnEndTextEdit(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Edit pEditCtl,
            [global::System.Runtime.InteropServices.InAttribute] bool bCancel);

        /// <summary>
        /// Delivers new text for an item as an LPWStr, marshaled in, together with nTextLen. The
        /// shown code does not define whether nTextLen or the string's terminator governs the
        /// text's length.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnSetItemText(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sText,
            [global::System.Runtime.InteropServices.InAttribute] int nTextLen);

        /// <summary>
        /// Same role as Tree_OnGetItemText, but the text goes out as a BSTR. The interop marshaler
        /// allocates it with SysAllocString, the BSTR carries its own length so no length parameter
        /// is needed, and the native caller must free it with SysFreeString. The font and draw
        /// flags are returned as in the LPWStr variant.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Tree_OnGetItemText2(
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_Tree pTree,
            [global::System.Runtime.InteropServices.InAttribute][global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::PDFXEdit.IUIX_TreeItem pItem,
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] out string ppText,
            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] out global::PDFXEdit.IUIX_Font pFont,
            out int pDrawTextFlags);
    }
}
