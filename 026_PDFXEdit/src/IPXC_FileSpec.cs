#pragma warning disable 108, 114

namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ComImport with InterfaceType 1 (InterfaceIsIUnknown) makes the runtime call straight through
    /// the native vtable, so declaration order here is slot order and must not change, and the
    /// DispIds are not used for calls; TypeLibType 0x80 marks the interface non-extensible.
    /// </summary>
    [ComImport]
    [System.Runtime.InteropServices.GuidAttribute("540A53AF-BCBD-4A67-862D-49311E404C51")]
    [TypeLibType((short)0x80)]
    [InterfaceType((short)1)]
    public interface IPXC_FileSpec
    {
        
        /// <summary>
        /// Getters marked UnmanagedType.Interface return a COM pointer that the runtime wraps in a
        /// callable wrapper holding a reference until it is released.
        /// </summary>
        [DispId(0x60050000)]
        IPXC_Document Document
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(0x60050001)]
        IPXS_PDFVariant PDFObject
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(0x60050002)]
        IAFS_FileSys FileSys
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// For a BStr return, the marshaler copies the native BSTR into a .NET string and frees the
        /// BSTR, so callers own only the managed copy.
        /// </summary>
        [DispId(0x60050003)]
        string FileSysName
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(0x60050004)]
        string DIPath
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(0x60050005)]
        string WinPath
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// A bool with no MarshalAs crosses COM interop as a VARIANT_BOOL, so any nonzero native
        /// value reads as true.
        /// </summary>
        [DispId(0x60050006)]
        bool IsURL
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(0x60050007)]
        bool IsSimple
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(0x60050008)]
        bool HasEmbedd
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(0x60050009)]
        string URL
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Read-write; the setter sends the string as a BSTR that the marshaler allocates for the
        /// call, and [In] means nothing is copied back.
        /// </summary>
        [DispId(0x6005000a)]
        string Description
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        [DispId(0x6005000c)]
        string FileName
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// Read-write flag, marshaled as VARIANT_BOOL in both directions.
        /// </summary>
        [DispId(0x6005000d)]
        bool Volative
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
            
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(0x6005000f)]
        IPXC_EmbeddedFileStream EmbeddedFile
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// IndexerName renames the default Item indexer to FieldString, so C# callers write
        /// spec["name"] to read or set a field as a string; the key crosses as an LPWStr, a
        /// null-terminated UTF-16 pointer that is valid only during the call.
        /// </summary>
        [IndexerName("FieldString")]
        [DispId(0x60050010)]
        string this[[In()] [MarshalAs(UnmanagedType.LPWStr)] string sName]
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// C# can declare only the indexer as a parameterized property, so FieldNumber, FieldDate
        /// and FieldPrefix appear as get_/set_ method pairs called as ordinary methods, e.g.
        /// set_FieldNumber(name, 2.5) followed by get_FieldNumber(name); SpecialName keeps their
        /// accessor naming in metadata.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        double get_FieldNumber([In()] [MarshalAs(UnmanagedType.LPWStr)] string sName);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_FieldNumber([In()] [MarshalAs(UnmanagedType.LPWStr)] string sName, [In()] double nValue);
        
        /// <summary>
        /// With no MarshalAs, DateTime crosses as an OLE Automation DATE, a double day count, in
        /// both the getter and set_FieldDate.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        System.DateTime get_FieldDate([In()] [MarshalAs(UnmanagedType.LPWStr)] string sName);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_FieldDate([In()] [MarshalAs(UnmanagedType.LPWStr)] string sName, [In()] System.DateTime stValue);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_FieldPrefix([In()] [MarshalAs(UnmanagedType.LPWStr)] string sName);
        
        /// <summary>
        /// Stores the prefix string for the named field; the prefix is sent as a BSTR.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_FieldPrefix([In()] [MarshalAs(UnmanagedType.LPWStr)] string sName, [In()] [MarshalAs(UnmanagedType.BStr)] string sPrefix);
        
        /// <summary>
        /// ULONG_T is a 32-bit unsigned value, and ComAliasName only records the type-library alias
        /// name.
        /// </summary>
        [DispId(0x60050018)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint FolderID
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
            
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }
        
        /// <summary>
        /// The default of null lets C# callers write ResolveName(), and the runtime then passes a
        /// null interface pointer for the relative name.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IAFS_Name ResolveName([In()] [MarshalAs(UnmanagedType.Interface)] IAFS_Name pRelativePathName = null);
        
        /// <summary>
        /// Unlike ResolveName, every argument is required, including a source file system, a
        /// relative name, a target file system and the bPathMustExist flag.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IAFS_Name ResolveNameEx([In()] [MarshalAs(UnmanagedType.Interface)] IAFS_FileSys pRelFS, [In()] [MarshalAs(UnmanagedType.Interface)] IAFS_Name pRelPathName, [In()] [MarshalAs(UnmanagedType.Interface)] IAFS_FileSys pToFS, [In()] bool bPathMustExist);
        
        /// <summary>
        /// Read-write 32-bit unsigned value, with the same alias handling as FolderID.
        /// </summary>
        [DispId(0x6005001c)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint AFRelationship
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
            
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }
    }
}
