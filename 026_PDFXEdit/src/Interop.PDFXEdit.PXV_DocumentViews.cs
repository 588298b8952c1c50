/*
 * Declares .NET views of COM interfaces exposed by a native PDF library, so managed code can call
 * into it through runtime-callable wrappers. A document view is tied to its document and offers
 * getters for its child views, its placement and its pane layout. A views area holds document
 * views, adds new ones and hands back the layout item each is placed in. Two callback interfaces
 * let managed objects receive folder entries and views as they are enumerated. An export converter
 * builds a parameter set that its preferences dialog and its conversion call both take, and an
 * attachment pointer reports a name and two indexes.
 */
namespace PDFXEdit {
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid makes the runtime reach the native object through QueryInterface
    /// for this IID. TypeLibType 4288 is 0x10C0, which is the well-known flags FDispatchable
    /// (0x1000), FNonExtensible (0x80) and FDual (0x40), so late-bound callers can also use the
    /// DispIds. .NET does not carry a COM base interface's vtable into a derived one, so the
    /// members of the base view interface are declared again here, and their order fixes the vtable
    /// slots.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("FB8E43A8-D47B-4C41-B39D-52DD8D17E77C")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((System.Int16)(4288)))]
    public interface IPXV_DocumentView : PDFXEdit.IPXV_View {
        
        /// <summary>
        /// Declaration order maps to native vtable slots after the IUnknown and IDispatch entries;
        /// moving, inserting or deleting any member shifts every later slot and sends calls to the
        /// wrong native method. DispIds in the 0x6002 range mark this first inherited group.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60020000)]
        PDFXEdit.IUIX_Obj Obj {
            [System.Runtime.InteropServices.DispIdAttribute(0x60020000)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// OnPreEvent, OnEvent and OnPostEvent share one signature: the sending UI object and the
        /// event, both passed in as interface pointers. Since PreserveSig is not set, a failing
        /// HRESULT from the native side comes back as an exception and not as a return value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60020001)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnPreEvent([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Obj pSender, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Event pEvent);
        
        [System.Runtime.InteropServices.DispIdAttribute(0x60020002)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnEvent([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Obj pSender, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Event pEvent);
        
        [System.Runtime.InteropServices.DispIdAttribute(0x60020003)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnPostEvent([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Obj pSender, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Event pEvent);
        
        /// <summary>
        /// A read-only integer identifier for the view. The 0x6003 DispId range starts the second
        /// inherited group, which continues through Panes.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60030000)]
        int ID {
            [System.Runtime.InteropServices.DispIdAttribute(0x60030000)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Parent and Focus both return the general view type, so the caller has to query for a
        /// more specific interface when it needs one.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60030001)]
        PDFXEdit.IPXV_View Parent {
            [System.Runtime.InteropServices.DispIdAttribute(0x60030001)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(0x60030002)]
        PDFXEdit.IPXV_View Focus {
            [System.Runtime.InteropServices.DispIdAttribute(0x60030002)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Gives the collection of panes attached to this view. LoadPanesLayout and
        /// ResetPanesLayout below act on the pane layout without taking arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60030003)]
        PDFXEdit.IPXV_ViewPanesCollection Panes {
            [System.Runtime.InteropServices.DispIdAttribute(0x60030003)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Members from here on, DispIds 0x60040000 through 0x6004000F, belong to the document view
        /// itself. That is sixteen slots in all: 0x0F minus 0x00 plus one.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60040000)]
        PDFXEdit.IPXV_Document Doc {
            [System.Runtime.InteropServices.DispIdAttribute(0x60040000)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The C# default sends 0 when nFlags is omitted. Any other flag value goes to the native
        /// side unchecked here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60040001)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Close([System.Runtime.InteropServices.InAttribute()] int nFlags = 0);
        
        /// <summary>
        /// Takes no arguments and returns nothing, so the only sign of failure is an exception
        /// translated from the HRESULT.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60040002)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void LoadPanesLayout();
        
        [System.Runtime.InteropServices.DispIdAttribute(0x60040003)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ResetPanesLayout();
        
        /// <summary>
        /// Both outputs are real out parameters. Although nTabIndex is marked Optional with a
        /// default of 0, C# still needs a variable for it, and the native side writes the container
        /// and the tab index into the caller's variables.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60040004)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void GetPlacement([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] out PDFXEdit.IUIX_LayoutItem pContainer, [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(0)] out int nTabIndex);

        /// <summary>
        /// IndexerName exposes this indexer as a parameterized property named ActiveView to
        /// late-bound and other-language callers. C# code reaches it as view[nViewID], and the same
        /// DispId serves both the property and its getter.
        /// </summary>
        [System.Runtime.CompilerServices.IndexerNameAttribute("ActiveView")]
        [System.Runtime.InteropServices.DispIdAttribute(0x60040005)]
        PDFXEdit.IPXV_View this[[System.Runtime.InteropServices.InAttribute()] int nViewID] {
            [System.Runtime.InteropServices.DispIdAttribute(0x60040005)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The getters from PagesView through ContentsView each return a differently typed child
        /// view of this document view. Callers can use the result directly, without QueryInterface,
        /// because the marshaller wraps the returned pointer as the declared interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60040006)]
        PDFXEdit.IPXV_PagesView PagesView {
            [System.Runtime.InteropServices.DispIdAttribute(0x60040006)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Each getter marshals its result as an interface pointer, so a null native pointer
        /// arrives as a null reference and callers should check for it before use.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60040007)]
        PDFXEdit.IPXV_BookmarksView BookmarksView {
            [System.Runtime.InteropServices.DispIdAttribute(0x60040007)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(0x60040008)]
        PDFXEdit.IPXV_PageThumbnailsView PageThumbsView {
            [System.Runtime.InteropServices.DispIdAttribute(0x60040008)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(0x60040009)]
        PDFXEdit.IPXV_AttachmentsView AttachmentsView {
            [System.Runtime.InteropServices.DispIdAttribute(0x60040009)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(0x6004000A)]
        PDFXEdit.IPXV_SignaturesView SignaturesView {
            [System.Runtime.InteropServices.DispIdAttribute(0x6004000A)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// CommentsView, LayersView, NamedDestsView and ContentsView use DispIds 0x6004000B to
        /// 0x6004000E. These follow the earlier getters without a gap, so late-bound callers can
        /// rely on these exact IDs.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x6004000B)]
        PDFXEdit.IPXV_CommentsView CommentsView {
            [System.Runtime.InteropServices.DispIdAttribute(0x6004000B)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(0x6004000C)]
        PDFXEdit.IPXV_LayersView LayersView {
            [System.Runtime.InteropServices.DispIdAttribute(0x6004000C)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(0x6004000D)]
        PDFXEdit.IPXV_PDFNamedDestsView NamedDestsView {
            [System.Runtime.InteropServices.DispIdAttribute(0x6004000D)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(0x6004000E)]
        PDFXEdit.IPXV_ContentsView ContentsView {
            [System.Runtime.InteropServices.DispIdAttribute(0x6004000E)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Activate is the last vtable slot of this interface, and the C# default passes 0 for
        /// nFlags when the caller omits it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x6004000F)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Activate([System.Runtime.InteropServices.InAttribute()] int nFlags = 0);
    }
    
    /// <summary>
    /// Same dual, non-extensible attributes as the document view, and it also repeats the base
    /// view's members in the same order first. Only the members after Panes (0x6004 range) differ,
    /// so the first eight slots must stay in step with IPXV_DocumentView's.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("0647EED6-CE73-4167-8D0C-541654EADA08")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((System.Int16)(4288)))]
    public interface IPXV_DocumentViewsArea : PDFXEdit.IPXV_View {
        
        /// <summary>
        /// This redeclared block must match the base view's order exactly. If only one of the two
        /// interfaces changes, its inherited slots no longer line up with the native vtable.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60020000)]
        PDFXEdit.IUIX_Obj Obj {
            [System.Runtime.InteropServices.DispIdAttribute(0x60020000)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(0x60020001)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnPreEvent([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Obj pSender, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Event pEvent);
        
        [System.Runtime.InteropServices.DispIdAttribute(0x60020002)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnEvent([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Obj pSender, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Event pEvent);
        
        [System.Runtime.InteropServices.DispIdAttribute(0x60020003)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnPostEvent([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Obj pSender, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_Event pEvent);
        
        [System.Runtime.InteropServices.DispIdAttribute(0x60030000)]
        int ID {
            [System.Runtime.InteropServices.DispIdAttribute(0x60030000)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(0x60030001)]
        PDFXEdit.IPXV_View Parent {
            [System.Runtime.InteropServices.DispIdAttribute(0x60030001)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(0x60030002)]
        PDFXEdit.IPXV_View Focus {
            [System.Runtime.InteropServices.DispIdAttribute(0x60030002)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(0x60030003)]
        PDFXEdit.IPXV_ViewPanesCollection Panes {
            [System.Runtime.InteropServices.DispIdAttribute(0x60030003)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Returns the document view as its specific interface rather than the general view type,
        /// so its Doc and child-view getters can be used straight away.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60040000)]
        PDFXEdit.IPXV_DocumentView ActiveDocView {
            [System.Runtime.InteropServices.DispIdAttribute(0x60040000)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Inserts a document view and returns the layout item chosen for it. Omitted arguments
        /// default to a null destination tab group, nInsertBeforeTab of -1 and a visible view. The
        /// returned item has the same type as the container that GetPlacement on a document view
        /// reports.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60040001)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IUIX_LayoutItem AddDocView([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IPXV_DocumentView pDocView, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IUIX_LayoutItem pDestTabGroup = null, [System.Runtime.InteropServices.InAttribute()] int nInsertBeforeTab = -1, [System.Runtime.InteropServices.InAttribute()] bool bHidden = false);
        
        /// <summary>
        /// The C# default passes 0 for nFlags. Like Close on a single view, the flag value goes to
        /// the native side as given.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60040002)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void CloseAllDocViews([System.Runtime.InteropServices.InAttribute()] int nFlags = 0);
        
        /// <summary>
        /// Gives the list of document views held by this area, typed as IPXV_DocViewsList, while
        /// ActiveDocView returns only the active one.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60040003)]
        PDFXEdit.IPXV_DocViewsList DocViews {
            [System.Runtime.InteropServices.DispIdAttribute(0x60040003)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
    }
    
    /// <summary>
    /// TypeLibType 128 is FNonExtensible, and InterfaceType 1 is InterfaceIsIUnknown, so there is
    /// no IDispatch, no DispIds and only vtable calls. A managed class that implements this
    /// interface can be handed to native code, which then calls OnEnumFolder through a COM-callable
    /// wrapper.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("B9AB8580-DB4E-441B-8BF5-541460AD603D")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((System.Int16)(128)))]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(((System.Int16)(1)))]
    public interface IPXV_EnumFolderCallback {
        
        /// <summary>
        /// The native caller supplies the entry's name, its file information and a progress
        /// monitor, each as an in-only interface pointer. An exception thrown by the implementation
        /// becomes a failing HRESULT for the native caller.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnEnumFolder([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IAFS_Name pName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IAFS_FileInfo pInfo, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IProgressMon pProg);
    }
    
    /// <summary>
    /// Unlike the folder callback this one is dual (4288), so a native caller may reach OnEnumView
    /// through IDispatch with DispId 0x60020000 or through the vtable. A managed implementation
    /// serves both.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("3C341E89-9DC0-4DDA-94D1-BE06A410FC14")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((System.Int16)(4288)))]
    public interface IPXV_EnumViewsCallback {
        
        /// <summary>
        /// Receives an integer view type ID together with the view. Neither parameter has
        /// InAttribute, but both are by-value, so they are passed in only and nothing is copied
        /// back.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60020000)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnEnumView(int nViewTypeID, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IPXV_View pView);
    }
    
    /// <summary>
    /// IUnknown-only and non-extensible like the folder callback, and derived from
    /// IPXV_FormatConverter. The inherited members are repeated in order for the vtable. The
    /// DispIds on the properties have no effect on calls, because no IDispatch path exists.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("05BAF564-4ED5-4486-8A92-CD55DFD38427")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((System.Int16)(128)))]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(((System.Int16)(1)))]
    public interface IPXV_ExportConverter : PDFXEdit.IPXV_FormatConverter {
        
        /// <summary>
        /// ComAliasName keeps the native typedef name ULONG_T as metadata, while the value itself
        /// is marshalled as a 32-bit unsigned integer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60010000)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        System.UInt32 Flags {
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// ID through MIME all return BSTRs. The marshaller turns each one into a managed string
        /// and frees the native BSTR, so every read makes a new native call and a new string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60010001)]
        string ID {
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(0x60010002)]
        string Name {
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(0x60010003)]
        string FilterName {
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Returned as one BSTR string, so any split into separate extensions happens on the
        /// caller's side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60010004)]
        string Extensions {
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(0x60010005)]
        string Description {
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(0x60010006)]
        string MIME {
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Returns the icon as a UI interface pointer wrapped by the runtime. A null native pointer
        /// arrives as null.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60010007)]
        PDFXEdit.IUIX_Icon Icon {
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Creates a parameter set for a given instance. The ICab it returns has the exact type
        /// that ShowPrefsDlg and Convert accept as pParams, which lets one object carry settings
        /// from the dialog into the conversion.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.ICab CreateParams([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.PXV_Inst pInst);
        
        /// <summary>
        /// Takes the instance and a parameter set, plus an optional parent window handle passed as
        /// a 32-bit value and an optional source object marshalled as IUnknown. nFlags defaults to
        /// 0.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ShowPrefsDlg([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.PXV_Inst pInst, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.ICab pParams, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.HANDLE_T")] System.UInt32 hWndParent, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] [System.Runtime.CompilerServices.IUnknownConstant()] object pSrc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] System.UInt32 nFlags = 0);

        /// <summary>
        /// Converts a source document into pDest, which is passed as a bare IUnknown, so its
        /// concrete type is settled only on the native side. Every argument after pDest is
        /// Optional. When omitted, pParams, pProgress and pSelPages go in as null, while nFlags and
        /// hWndParent are value types and take their type's default.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Convert([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.PXV_Inst pInst, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IPXC_Document pSrc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object pDest, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] System.UInt32 nFlags, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.ICab pParams, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IProgressMon pProgress, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.HANDLE_T")] System.UInt32 hWndParent, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IPXV_PagesRegions pSelPages, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] [System.Runtime.CompilerServices.IUnknownConstant()] object pReserved);
    }
    
    /// <summary>
    /// IUnknown-only and non-extensible like the export converter, and it has no base interface, so
    /// its three getters fill the vtable right after IUnknown's slots.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("D7F442C9-1278-4E60-B63D-A2B89BEEDF29")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((System.Int16)(128)))]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(((System.Int16)(1)))]
    public interface IPXV_FileAttachmentPtr {

        /// <summary>
        /// The name comes back as a BSTR, which is converted to a managed string, and the native
        /// copy is freed.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60010000)]
        string Name {
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// AnnotIndex and PageIndex are both 32-bit unsigned values. Casting them to int for list
        /// access fails for values above Int32.MaxValue, so they should be range-checked before
        /// being used as indexes.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60010001)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        System.UInt32 AnnotIndex {
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Read-only like the other two members, so these values cannot be changed through this
        /// interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x60010002)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        System.UInt32 PageIndex {
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
    }
}
