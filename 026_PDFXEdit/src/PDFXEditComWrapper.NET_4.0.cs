/*
 * Bridges COM connection-point events of a PDF-XChange control to .NET delegates, and declares the
 * interop types the wrapper uses. The event provider wraps an object that must expose
 * IConnectionPointContainer. On the first handler it finds the connection point, then advises one
 * sink helper per added handler. Each sink forwards OnEvent to its delegate. Removing the last
 * sink unadvises it and releases the connection point, so a later add starts over with Init. The
 * rest of the file declares flag enums and imported COM types whose calls are dispatched to the
 * native component through interop marshalling.
 */
namespace PDFXEdit
{
    /// <summary>
    /// FHidden keeps the sink out of type-library browsing, and ClassInterfaceType.None makes COM
    /// see only the implemented _IPXV_ControlEvents interface, with no generated class interface.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _IPXV_ControlEvents_SinkHelper : _IPXV_ControlEvents
    {
        /// <summary>
        /// Set by add_OnEvent only after Advise succeeds, so until then the sink silently drops
        /// incoming events.
        /// </summary>
        public _IPXV_ControlEvents_OnEventEventHandler m_OnEventDelegate;
        /// <summary>
        /// Cookie returned by IConnectionPoint.Advise; remove_OnEvent passes it back to Unadvise to
        /// detach exactly this sink.
        /// </summary>
        public int m_dwCookie;
        /// <summary>
        /// Called by the native side through the connection point once the sink is advised; the
        /// arguments pass through unchanged.
        /// </summary>
        public void OnEvent(int eventType, IEvent pEvent, object pUser)
        {
            // The null check matters because Advise runs before the delegate is assigned, so an
            // event raised in that gap is ignored rather than throwing NullReferenceException.
            if (m_OnEventDelegate != null) m_OnEventDelegate(eventType, pEvent, pUser);
        }
        /// <summary>
        /// Internal so that only the event provider creates sinks; it starts with no cookie and no
        /// handler until add_OnEvent fills both in.
        /// </summary>
        internal _IPXV_ControlEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnEventDelegate = null;
        }
    }
    internal sealed partial class _IPXV_ControlEvents_EventProvider : _IPXV_ControlEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Cast from the constructor argument; Init queries it for the connection point each time
        /// the provider is (re)initialised.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// One sink helper per added handler, in add order; remove_OnEvent scans it linearly. It is
        /// null before the first add and again after the last remove.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Null means not connected; add_OnEvent uses that to decide whether Init must run, and
        /// remove_OnEvent resets it when the last sink goes away.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Runs under the provider lock from add_OnEvent whenever no connection point is held. It
        /// also replaces the sink list with a new empty one, which is correct only because both
        /// fields are cleared together.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tmp;
            System.Guid tmp2;
            tmp = null;
            // The 16 bytes form the interface ID of the outgoing event interface that the
            // connection point is looked up by.
            tmp2 = new System.Guid(new byte[] { 140, 50, 135, 207, 200, 183, 200, 79, 141, 230, 4, 62, 131, 242, 90, 23 });
            // FindConnectionPoint throws a COMException if the container has no point for that ID,
            // so add_OnEvent then fails before any sink is created.
            m_ConnectionPointContainer.FindConnectionPoint(ref tmp2, out tmp);
            m_ConnectionPoint = tmp;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        /// <summary>
        /// Event accessor: every call creates and advises a new sink, so adding the same delegate
        /// twice yields two sinks and two callbacks per event.
        /// </summary>
        public void add_OnEvent(_IPXV_ControlEvents_OnEventEventHandler handler)
        {
            _IPXV_ControlEvents_SinkHelper tmp;
            int tmp0;
            // lockTaken is passed by reference so that the finally block exits the monitor only if
            // Enter actually acquired it, even when Enter itself throws.
            bool lockTaken = false;
            try
            {
                // Locks on the provider instance, which serialises add and remove so the list and
                // the connection point change together.
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Lazy connect: the first add, or the first add after the last remove, looks up
                // the connection point.
                if (m_ConnectionPoint == null) Init();
                tmp = new _IPXV_ControlEvents_SinkHelper();
                tmp0 = 0;
                // If Advise throws, the sink is never stored in the list, so the list holds only
                // advised sinks.
                m_ConnectionPoint.Advise(tmp, out tmp0);
                tmp.m_dwCookie = tmp0;
                tmp.m_OnEventDelegate = handler;
                // Stored so remove_OnEvent can find the sink by its delegate and use its cookie.
                m_aEventSinkHelpers.Add(tmp);
            }
            finally
            {
                // Releases the lock on both normal and exceptional exit.
                if (lockTaken) System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Removes at most one sink per call: the first one whose delegate equals the handler. A
        /// handler that was added twice needs two removes, and an unknown handler is ignored.
        /// </summary>
        public void remove_OnEvent(_IPXV_ControlEvents_OnEventEventHandler handler)
        {
            int tmp;
            int tmp0;
            _IPXV_ControlEvents_SinkHelper tmp1;
            bool lockTaken = false;
            try
            {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                // Null when nothing was ever added, or after the last sink was removed; removing
                // then does nothing.
                if (m_aEventSinkHelpers != null)
                {
                    // tmp keeps the count from before the removal. It is used both as the loop
                    // bound and, after RemoveAt, to tell whether the removed sink was the last
                    // one.
                    tmp = m_aEventSinkHelpers.Count;
                    tmp0 = 0;
                    if (0 < tmp)
                    {
                        do
                        {
                            tmp1 = (_IPXV_ControlEvents_SinkHelper)m_aEventSinkHelpers[tmp0];
                            // Delegate equality compares target and method, so a new delegate
                            // built from the same instance method still matches.
                            if (tmp1.m_OnEventDelegate != null && tmp1.m_OnEventDelegate.Equals(handler))
                            {
                                // The list entry is dropped before Unadvise, so the loop index is
                                // not reused afterwards; the loop always breaks right after a
                                // match.
                                m_aEventSinkHelpers.RemoveAt(tmp0);
                                m_ConnectionPoint.Unadvise(tmp1.m_dwCookie);
                                // Example: with two sinks, tmp is 2, so removing one keeps the
                                // connection point for the other; only when tmp was 1 does
                                // teardown follow.
                                if (tmp > 1) break;
                                // Releases the runtime callable wrapper's reference to the
                                // connection point once no sinks remain.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                // Clearing both fields returns the provider to its unconnected
                                // state, so the next add_OnEvent runs Init and builds a fresh
                                // list.
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                                break;
                            }
                            tmp0++;
                        }
                        while (tmp0 < tmp);
                    }
                }
            }
            finally
            {
                if (lockTaken) System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// The cast performs a QueryInterface on a COM object and throws InvalidCastException if
        /// the container does not support IConnectionPointContainer. Nothing is connected until the
        /// first add.
        /// </summary>
        public _IPXV_ControlEvents_EventProvider(object container)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
        }
        /// <summary>
        /// Does no COM cleanup itself; sinks are unadvised only through remove_OnEvent.
        /// </summary>
        public void Dispose()
        {
            System.GC.SuppressFinalize(this);
        }
    }
}
namespace PDFXEdit
{
    /// <summary>
    /// The integer values mirror the native type library. Flag enums use single bits, which callers
    /// combine with bitwise OR.
    /// </summary>
    public enum AFS_BindContextFlags : int
    {
        AFS_BindContext_NoUI = 1,
    }
    public enum AFS_BindFlags : int
    {
        AFS_Bind_ReadOnly = 1,
        AFS_Bind_CreateNew = 2,
        AFS_Bind_DIPath = 4,
    }
    public enum AFS_CloseFileFlags : int
    {
        AFS_CloseFile_AllowUI = 1,
        AFS_CloseFile_CheckIn = 2,
        AFS_CloseFile_DiscardCheckOut = 4,
    }
    public enum AFS_DlgFlags : int
    {
        AFS_DlgFlag_AllowMultSel = 1,
        AFS_DlgFlag_ForceShowHidden = 2,
        AFS_DlgFlag_OverwritePrompt = 4,
        AFS_DlgFlag_NoNewFolderBtn = 8,
        AFS_DlgFlag_AlwaysDefExt = 16,
    }
    public enum AFS_DlgTypes : int
    {
        AFS_Dlg_OpenFiles = 1,
        AFS_Dlg_SaveFile = 2,
        AFS_Dlg_SelectFolder = 3,
    }
    /// <summary>
    /// Capability bits; the values from 1 to 16384 and the top four bits can each be tested with a
    /// bitwise AND.
    /// </summary>
    public enum AFS_FeaturesFlags : int
    {
        AFS_FileSys_EnumFolder = 1,
        AFS_FileSys_CreateFolder = 2,
        AFS_FileSys_DeleteFolder = 4,
        AFS_FileSys_RenameFolder = 8,
        AFS_FileSys_CreateFile = 16,
        AFS_FileSys_DeleteFile = 32,
        AFS_FileSys_ReopenFile = 64,
        AFS_FileSys_RenameFile = 128,
        AFS_FileSys_CopyFile = 256,
        AFS_FileSys_ReadFile = 512,
        AFS_FileSys_WriteFile = 1024,
        AFS_FileSys_RandomReadFile = 2048,
        AFS_FileSys_RandomWriteFile = 4096,
        AFS_FileSys_FileIoCache = 8192,
        AFS_FileSys_BrowsableURL = 16384,
        AFS_FileSys_Remote = 268435456,
        AFS_FileSys_Slow = 536870912,
        AFS_FileSys_Transactional = 1073741824,
        /// <summary>
        /// -2147483648 is the sign bit of the int, bit 31, written as a negative number because the
        /// enum base type is int.
        /// </summary>
        AFS_FileSys_ReadOnly = -2147483648,
    }
    /// <summary>
    /// These attribute bits start at bit 20 (1048576) and each take one higher bit, up to bit 26
    /// (67108864).
    /// </summary>
    public enum AFS_FileAttributes : int
    {
        AFS_FileAttribute_Folder = 1048576,
        AFS_FileAttribute_ReadOnly = 2097152,
        AFS_FileAttribute_Hidden = 4194304,
        AFS_FileAttribute_System = 8388608,
        AFS_FileAttribute_Archive = 16777216,
        AFS_FileAttribute_Temporary = 33554432,
        AFS_FileAttribute_Virtual = 67108864,
    }
    public enum AFS_FileIoModeFlags : int
    {
        AFS_FileIoMode_RandomRead = 1,
        AFS_FileIoMode_RandomWrite = 2,
    }
    public enum AFS_Name2StringFlags : int
    {
        AFS_Name2String_DIPath = 1,
        AFS_Name2String_DIPathNoDrive = 2,
        AFS_Name2String_URL = 4,
        AFS_Name2String_ForDisplay = 8,
    }
    public enum AFS_OpenFileFlags : int
    {
        AFS_OpenFile_Read = 1,
        AFS_OpenFile_Write = 2,
        AFS_OpenFile_CreateNew = 4,
        AFS_OpenFile_CreateAlways = 8,
        AFS_OpenFile_OpenExisting = 16,
        AFS_OpenFile_OpenAlways = 32,
        AFS_OpenFile_ShareRead = 64,
        AFS_OpenFile_ShareWrite = 128,
        AFS_OpenFile_ShareDelete = 256,
        AFS_OpenFile_Cache = 512,
        AFS_OpenFile_SyncCache = 1024,
        AFS_OpenFile_FullCache = 2048,
        AFS_OpenFile_PrivateCache = 4096,
        AFS_OpenFile_CheckOut = 8192,
        AFS_OpenFile_AllowUI = 16384,
    }
    /// <summary>
    /// Origin values for seeking: offsets are taken from the start, the current position or the
    /// end.
    /// </summary>
    public enum AFS_OriginTypes : int
    {
        AFS_Origin_Begin = 0,
        AFS_Origin_Current = 1,
        AFS_Origin_End = 2,
    }
    public enum AFS_String2NameFlags : int
    {
        AFS_String2Name_DIPath = 1,
        AFS_String2Name_Test = 2,
        AFS_String2Name_FullTest = 4,
    }
    public enum COMThreadingModel : int
    {
        COMThreadingModel_None = 0,
        COMThreadingModel_STA = 1,
        COMThreadingModel_MTA = 2,
        COMThreadingModel_Any = 3,
    }
    /// <summary>
    /// Data-type tags used by the container methods below. Values from 4096 upward mark container
    /// kinds.
    /// </summary>
    public enum CabDataTypeID : int
    {
        dt_Invalid = 0,
        /// <summary>
        /// TypeLibVar value 64 is the hidden flag. dt_Undefined shares the value 0 with dt_Invalid,
        /// so the two are indistinguishable at run time and Enum.ToString may return either name.
        /// </summary>
        [System.Runtime.InteropServices.TypeLibVar((short)64)]
        dt_Undefined = 0,
        dt_Bool = 1,
        dt_Int = 2,
        dt_Int64 = 3,
        dt_Double = 4,
        dt_String = 5,
        dt_Stream = 6,
        dt_IUnknown = 7,
        /// <summary>
        /// Hidden in the type library, like dt_Undefined. dt_Array (4097) and dt_Dictionary (4098)
        /// sit just above 4096, so a bitwise test against 4096 picks out every container kind.
        /// </summary>
        [System.Runtime.InteropServices.TypeLibVar((short)64)]
        dt_Container = 4096,
        dt_Array = 4097,
        dt_Dictionary = 4098,
    }
    public enum CabNodeCmpFlags : int
    {
        cabNode_cmp_skipIStream = 1,
        cabNode_cmp_skipIUnknown = 2,
        cabNode_cmp_ignoreStringCase = 4,
    }
    public enum CabNodeFlags : int
    {
        cabNode_Temp = 1,
    }
    [System.Runtime.InteropServices.ComImport, System.Runtime.InteropServices.TypeLibType((short)2), System.Runtime.InteropServices.ClassInterface((short)0), System.Runtime.InteropServices.Guid("C0CBD784-C097-4EA2-858E-5F4B223C5C4F")]
    public partial class CoAUX_CabClass : ICabNode, CoAUX_Cab, ICab, System.Collections.IEnumerable
    {
        /// <summary>
        /// ComImport class: each extern InternalCall member is routed by the runtime to the native
        /// object, and strings go in as LPWStr. The C# default value lets callers omit the second
        /// argument, which is then sent as false.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743827)]
        public virtual extern bool GetBool([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sKey, [System.Runtime.InteropServices.In]
bool bDefVal = false);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743828)]
        public virtual extern int GetInt([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sKey, [System.Runtime.InteropServices.In]
int nDefVal = 0);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743829)]
        public virtual extern long GetInt64([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sKey, [System.Runtime.InteropServices.In]
long nDefVal = 0L);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743830)]
        public virtual extern double GetDouble([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sKey, [System.Runtime.InteropServices.In]
double nDefVal = 0.0);

        /// <summary>
        /// The return value comes back as a BSTR, which the marshaller converts to a .NET string
        /// and frees.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743831)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string GetString([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sKey, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sDefVal);

        /// <summary>
        /// Returns a COM IStream interface pointer; the optional fallback argument is sent as null
        /// when omitted.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743832)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern IStream GetStream([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sKey, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
IStream pDefVal = null);

        /// <summary>
        /// IUnknownConstant with Optional means an omitted argument is marshalled as a null
        /// IUnknown.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743833)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
        public virtual extern object GetUnknown([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sKey, [System.Runtime.CompilerServices.IUnknownConstant, System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown), System.Runtime.InteropServices.Optional]
object pDefVal);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743834)]
        public virtual extern void SetBool([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sKey, [System.Runtime.InteropServices.In] bool bVal);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743835)]
        public virtual extern void SetInt([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sKey, [System.Runtime.InteropServices.In] int nVal);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743836)]
        public virtual extern void SetInt64([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sKey, [System.Runtime.InteropServices.In] long nVal);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743837)]
        public virtual extern void SetDouble([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sKey, [System.Runtime.InteropServices.In] double nVal);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743838)]
        public virtual extern void SetString([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sKey, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sVal);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743839)]
        public virtual extern void SetStream([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sKey, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IStream pVal);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743840)]
        public virtual extern void SetUnknown([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sKey, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object pVal);

        /// <summary>
        /// DISPID -4 is the standard new-enum ID. The custom marshaller wraps the native
        /// IEnumVARIANT as an IEnumerator, which is what makes foreach over this class work.
        /// TypeLibFunc 1 marks the member as restricted.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(-4), System.Runtime.InteropServices.TypeLibFunc((short)1)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern System.Collections.IEnumerator GetEnumerator();

        /// <summary>
        /// The identity is marshalled as a VARIANT (UnmanagedType.Struct), so either a key string
        /// or an index value can be passed.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743844)]
        public virtual extern void Remove([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object itemIdentity);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743845)]
        public virtual extern void Clear();

        /// <summary>
        /// Returns the new node as a CoAUX_Cab interface. When the identity is omitted, Optional
        /// sends it as a missing VARIANT, and the type defaults to dt_Invalid (0).
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743846)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CoAUX_Cab Insert([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct), System.Runtime.InteropServices.Optional]
object itemIdentity, [System.Runtime.InteropServices.In]
CabDataTypeID nType = CabDataTypeID.dt_Invalid);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743847)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CoAUX_Cab Add([System.Runtime.InteropServices.In]
CabDataTypeID nType = CabDataTypeID.dt_Invalid);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743848)]
        public virtual extern void Copy([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CoAUX_Cab pSrc);

        /// <summary>
        /// The block size defaults to one element when omitted.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743849)]
        public virtual extern void MoveBlock(int nCurIndex, int nNewIndex, int nCount = 1);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743850)]
        public virtual extern void RemoveBlock(int nStartIndex, int nCount = 1);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743854)]
        public virtual extern void SetTemplate([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CoAUX_Cab pNode);

        /// <summary>
        /// Takes a raw native pointer and its byte count. The memory is not marshalled or pinned by
        /// the runtime, so the caller must keep it valid for the duration of the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743855)]
        public virtual extern void SetTemplate2([System.Runtime.InteropServices.In]
nint pTemplateXml, [System.Runtime.InteropServices.In]
int cbTemplateXml, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sRootName);

        /// <summary>
        /// SpecialName marks this as a property accessor that takes an index.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743856), System.Runtime.CompilerServices.SpecialName][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string get_ItemKey(int nIndex);

        /// <summary>
        /// TypeLibFunc 64 hides the method from type-library browsing. The identity and the value
        /// are both marshalled as VARIANTs.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743857), System.Runtime.InteropServices.TypeLibFunc((short)64)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CoAUX_Cab AddValue([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object itemIdentity, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Value, [System.Runtime.InteropServices.In]
CabDataTypeID nType = CabDataTypeID.dt_Invalid, [System.Runtime.InteropServices.In]
bool bForcePath = false);

        /// <summary>
        /// Hidden indexed property getter. The item identity is passed as a VARIANT, and the type
        /// defaults to dt_Invalid when omitted.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743858), System.Runtime.CompilerServices.SpecialName, System.Runtime.InteropServices.TypeLibFunc((short)64)][return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CoAUX_Cab get_SubNode([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object itemIdentity, [System.Runtime.InteropServices.In]
CabDataTypeID nType = CabDataTypeID.dt_Invalid);

        /// <summary>
        /// Unlike the VARIANT-based lookups above, the identity here is a plain LPWStr string.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743860)]
        public virtual extern bool ItemExists([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sItemIdentity, [System.Runtime.InteropServices.In]
CabDataTypeID nType = CabDataTypeID.dt_Invalid);

        /// <summary>
        /// Overload with a COM node argument; it does not override object.Equals(object). The
        /// options are a 32-bit mask passed as a ULONG, and bits from CabNodeCmpFlags fit it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743861)]
        public virtual extern bool Equals([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CoAUX_Cab pAnotherCabNode, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.ComAliasName("PDFXEdit.ULONG_T")] uint nOptions = 0);

        /// <summary>
        /// These members carry no DispId, so they are reached only through the vtable of their
        /// declaring interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Reset();

        /// <summary>
        /// Reads the node from a COM IStream. The boolean is passed to the native side as given.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Load([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IStream pSource, [System.Runtime.InteropServices.In] bool bDetachFromSource);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Save([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IStream pDest);

        /// <summary>
        /// The root is a 32-bit handle alias that defaults to 0 when omitted.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void LoadFromRegistry([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sSrcPath, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.ComAliasName("PDFXEdit.HANDLE_T")] uint nSrcRoot = 0);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SaveToRegistry([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sDestPath, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.ComAliasName("PDFXEdit.HANDLE_T")] uint nDestRoot = 0);
    }
    /// <summary>
    /// Only the RGB, CMYK and Gray values are non-negative; the negative values are special
    /// selectors rather than colour spaces.
    /// </summary>
    public enum ColorType : int
    {
        ColorType_Auto = -3,
        ColorType_Default = -2,
        ColorType_None = -1,
        ColorType_RGB = 0,
        ColorType_CMYK = 1,
        ColorType_Gray = 2,
    }
    public enum CreateStdRangeProgressMonFlags : int
    {
        CSRPM_KeepTitle = 1,
        CSRPM_KeepText = 2,
        CSRPM_KeepStatusText = 4,
        CSRPM_KeepButtonTitle = 8,
        /// <summary>
        /// 15 is 1|2|4|8, the union of the four Keep flags above.
        /// </summary>
        CSRPM_KeepAllText = 15,
    }
    public enum EventHandlerFlags : int
    {
        EventHandler_SyncCall = 1,
    }
    /// <summary>
    /// InterfaceType 1 declares a vtable-only IUnknown interface, so calls bind by slot order and
    /// the method order must match the native declaration. TypeLibType 128 marks it as
    /// non-extensible.
    /// </summary>
    [System.Runtime.InteropServices.ComImport, System.Runtime.InteropServices.Guid("5ADCA7E1-E508-41AD-8E12-77A9FC1B2437"), System.Runtime.InteropServices.InterfaceType((short)1), System.Runtime.InteropServices.TypeLibType((short)128)]
    public interface IAFS_BindContext
    {
        /// <summary>
        /// The two out strings are returned as BSTRs and freed by the marshaller. pIcon defaults to
        /// a null IUnknown, and nFlags defaults to 0.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnGetUserAccount([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IAFS_Name pName, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sTitle, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sText, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sUserName, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sPassword, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] out string sUserNameOut, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] out string sPasswordOut, [System.Runtime.CompilerServices.IUnknownConstant, System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown), System.Runtime.InteropServices.Optional]
object pIcon, [System.Runtime.InteropServices.In]
int nFlags = 0);

        /// <summary>
        /// Receives a callback object of the single-method interface declared next.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnPrompt([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IAFS_BindPromptCallback pCb);
    }
    [System.Runtime.InteropServices.ComImport, System.Runtime.InteropServices.TypeLibType((short)128), System.Runtime.InteropServices.InterfaceType((short)1), System.Runtime.InteropServices.Guid("F9FA7FE4-CBDE-4462-9A22-8A9EA0EEB7E8")]
    public interface IAFS_BindPromptCallback
    {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnBindPrompt();
    }
    /// <summary>
    /// TypeLibType 4288 is 4096+128+64: dispatchable, non-extensible and dual, so each method also
    /// has a DispId.
    /// </summary>
    [System.Runtime.InteropServices.ComImport, System.Runtime.InteropServices.Guid("71D744C0-D3E3-4BF2-8405-56ABFC895DFC"), System.Runtime.InteropServices.TypeLibType((short)4288)]
    public interface IAFS_DlgSettingsBtnCallbacks
    {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743808)]
        bool GetEnabled([System.Runtime.InteropServices.In]
int nFilterIndex, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IAFS_NamesCollection pSelNames);

        /// <summary>
        /// The parent window arrives as a 32-bit handle alias rather than as an IntPtr.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1610743809)]
        void OnExec([System.Runtime.InteropServices.In]
int nFilterIndex, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IAFS_NamesCollection pSelNames, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.ComAliasName("PDFXEdit.HANDLE_T")] uint hWndParent);
    }
}
