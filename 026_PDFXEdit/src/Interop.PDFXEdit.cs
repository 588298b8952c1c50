/*
 * Declares managed views of COM interfaces so .NET code can call a native file-system layer.
 * IAFS_Inst is the entry point: it registers and looks up file systems by name, path or index,
 * creates helper objects, and copies data between names, open files and streams. Each copy call
 * takes an optional progress monitor, error-detail string and cancel flag. IAFS_NamesCollection
 * holds IAFS_Name items and supports foreach. IAFS_ProgressMon is the callback shape handed to the
 * copy calls. Every member is InternalCall with no managed body, and the runtime routes each call
 * through the native vtable.
 */
namespace PDFXEdit {
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport plus Guid makes a cast of a runtime callable wrapper to this interface issue
    /// QueryInterface with this IID, so the Guid must match the native type library. Being dual,
    /// the vtable starts after the seven IUnknown and IDispatch slots, and members below must stay
    /// in their native order; reordering or inserting one shifts every later slot and calls the
    /// wrong native method.
    /// </summary>
    [ComImport()]
    [Guid("F4C199F2-0F2A-4E4A-80C9-F5B36D96F527")]
    [InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IAFS_Inst {

        /// <summary>
        /// The DispId appears on both the property and its getter so late-bound IDispatch calls and
        /// early-bound vtable calls name the same member.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        PDFXEdit.IAFS_FileSys DefaultFileSys {
            [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The returned native interface pointer is wrapped in a runtime callable wrapper; the
        /// IFlag type can be passed as the pCancelFlag argument of the copy methods below.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743809)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        PDFXEdit.IFlag CreateFlag();
        
        /// <summary>
        /// Returns an IString, the type the copy methods below accept as pErrDetails.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        PDFXEdit.IString CreateString();
        
        /// <summary>
        /// Register and Unregister take the same IAFS_FileSys type; a managed object passed here
        /// reaches native code through a COM callable wrapper.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743811)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RegisterFileSys([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IAFS_FileSys pFS);
        
        [System.Runtime.InteropServices.DispIdAttribute(1610743812)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void UnregisterFileSys([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IAFS_FileSys pFS);
        
        /// <summary>
        /// sName is marshalled as a null-terminated UTF-16 pointer that the marshaller owns and
        /// frees once the call returns, so native code cannot hold on to it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743813)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        PDFXEdit.IAFS_FileSys GetFileSysByName([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sName);
        
        /// <summary>
        /// bDIPath is optional with default false, so C# callers may write GetFileSysForPath(path)
        /// and the compiler supplies false.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743814)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        PDFXEdit.IAFS_FileSys GetFileSysForPath([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sPath, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool bDIPath);

        /// <summary>
        /// Pairs with the FileSys indexer below for walking registered file systems by position.
        /// Both use unsigned ULONG_T, so a countdown loop on uint wraps from 0 to 4294967295
        /// instead of going negative.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743815)]
        [System.Runtime.InteropServices.ComAliasName("PDFXEdit.ULONG_T")]
        uint FileSysCount {
            [System.Runtime.InteropServices.DispIdAttribute(1610743815)]
            [return: System.Runtime.InteropServices.ComAliasName("PDFXEdit.ULONG_T")]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// IndexerName exposes this indexer to reflection and other .NET languages as FileSys
        /// rather than Item; C# callers still write inst[i].
        /// </summary>
        [System.Runtime.CompilerServices.IndexerName("FileSys")]
        [System.Runtime.InteropServices.DispIdAttribute(1610743816)]
        PDFXEdit.IAFS_FileSys this[[System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] {
            [System.Runtime.InteropServices.DispIdAttribute(1610743816)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Works on IAFS_Name values rather than open files. The last three parameters are optional
        /// with null defaults, so CopyFile(src, dst) compiles and passes null for the monitor,
        /// error string and cancel flag.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743817)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void CopyFile([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IAFS_Name pSrcName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IAFS_Name pDstName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IAFS_ProgressMon pProgMon, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IString pErrDetails, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IFlag pCancelFlag);

        /// <summary>
        /// Takes open IAFS_File objects and adds bKeepPositions (default false) ahead of the
        /// optional trio. To pass only a cancel flag, use a named argument such as pCancelFlag:
        /// flag rather than filling every earlier slot.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743818)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void CopyFile2([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IAFS_File pSrcFile, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IAFS_File pDstFile, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool bKeepPositions, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IAFS_ProgressMon pProgMon, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IString pErrDetails, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IFlag pCancelFlag);

        /// <summary>
        /// Returns the collection type declared below. IAFS_Name values can be added to it one at a
        /// time.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743819)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        PDFXEdit.IAFS_NamesCollection CreateNames();
        
        /// <summary>
        /// PDFXEdit.IStream is fully qualified because it is this namespace's own type, not
        /// System.Runtime.InteropServices.ComTypes.IStream; passing the framework type would not
        /// compile.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743820)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void CopyStreamToFile([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IStream pSrcStream, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IAFS_File pDstFile, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool bKeepPositions, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IAFS_ProgressMon pProgMon, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IString pErrDetails, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IFlag pCancelFlag);

        /// <summary>
        /// Mirrors CopyStreamToFile with source and destination swapped; the optional parameters
        /// have the same order and defaults.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743821)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void CopyFileToStream([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IAFS_File pSrcFile, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IStream pDstStream, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool bKeepPositions, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IAFS_ProgressMon pProgMon, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IString pErrDetails, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IFlag pCancelFlag);
        
        /// <summary>
        /// Takes the file system whose files the returned map concerns; the argument is marshalled
        /// as a plain interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743822)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        PDFXEdit.IAFS_FileCachesMap CreateFileCachesMap([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IAFS_FileSys pFileSys);
        
        /// <summary>
        /// nDlgType is passed as a raw int with no enum in this file, so callers must use the
        /// values the native side defines.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743823)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        PDFXEdit.ICab CreateDlgDefaultParams([System.Runtime.InteropServices.InAttribute()] int nDlgType);
        
        /// <summary>
        /// Takes an open IAFS_File and returns this namespace's IStream type, the kind accepted by
        /// CopyStreamToFile and CopyFileToStream.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743824)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        PDFXEdit.IStream CreateStreamOnFile([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IAFS_File pFile);
    }
    
    /// <summary>
    /// An IUnknown-only interface, so it has no IDispatch and cannot be late-bound. Its vtable
    /// holds the three IUnknown slots followed by the FileSys getter, and the DispId on the
    /// property plays no part in vtable calls.
    /// </summary>
    [ComImport()]
    [Guid("5996675A-1E7C-40D2-ABF7-6B34ABC720B0")]
    [InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    public interface IAFS_Name {

        /// <summary>
        /// Reports the file system that owns this name, the same interface type IAFS_Inst registers
        /// and looks up.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610678272)]
        PDFXEdit.IAFS_FileSys FileSys {
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
    }
    
    /// <summary>
    /// Inheriting System.Collections.IEnumerable lets C# foreach over the collection. The items
    /// arrive as object and need a cast to IAFS_Name.
    /// </summary>
    [ComImport()]
    [Guid("53674462-76AA-41A3-A5A3-5241912E4222")]
    [InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IAFS_NamesCollection : System.Collections.IEnumerable {
        
        /// <summary>
        /// Count is a uint like FileSysCount, so valid indexes for the indexer run from 0 to Count
        /// minus 1 when Count is above zero.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        [System.Runtime.InteropServices.ComAliasName("PDFXEdit.ULONG_T")]
        uint Count {
            [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
            [return: System.Runtime.InteropServices.ComAliasName("PDFXEdit.ULONG_T")]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// DispId 0 is DISPID_VALUE, which marks this indexer as the default member for late-bound
        /// callers. FUiDefault on the getter flags it as the default in the type library.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        PDFXEdit.IAFS_Name this[[System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasName("PDFXEdit.ULONG_T")] uint nIndex] {
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FUiDefault)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// DispId -4 is DISPID_NEWENUM, so native code returns an IEnumVARIANT.
        /// EnumeratorToEnumVariantMarshaler wraps it as a managed IEnumerator. The new keyword
        /// hides IEnumerable.GetEnumerator so foreach binds to this COM vtable slot. FRestricted
        /// hides it from scripting callers.
        /// </summary>
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)]
        [System.Runtime.InteropServices.DispIdAttribute(-4)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshal" +
            "ers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Add and Clear keep their own DispIds after the special ids used above, and their vtable
        /// slots follow GetEnumerator in declaration order.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743811)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Add([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IAFS_Name pName);
        
        /// <summary>
        /// Takes no arguments and returns nothing, so callers get no count of the items removed.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743812)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Clear();
    }

    /// <summary>
    /// An IUnknown-only callback interface with no DispIds. A managed class may implement it and be
    /// passed as pProgMon through a COM callable wrapper, and its four methods must keep this order
    /// to match the native vtable.
    /// </summary>
    [ComImport()]
    [Guid("98624D7C-5E25-41EE-B454-67F209FC7641")]
    [InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FNonExtensible)]
    public interface IAFS_ProgressMon {

        /// <summary>
        /// nTotal is a 64-bit long, so totals above the 2147483647 limit of int fit without
        /// truncation.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnStart([System.Runtime.InteropServices.InAttribute()] long nTotal);

        /// <summary>
        /// Takes no arguments and returns nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnStop();

        /// <summary>
        /// nPos uses the same 64-bit long type as nTotal in OnStart.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnSetPos([System.Runtime.InteropServices.InAttribute()] long nPos);

        /// <summary>
        /// sText arrives as a UTF-16 pointer converted to a managed string; the marshaller owns the
        /// native buffer, so an implementation that keeps the string keeps only its managed copy.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void OnSetText([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sText);
    }
}
