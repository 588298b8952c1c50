/*
 * Declares a COM interface through which managed code calls into a native object; the runtime
 * marshals every call and no logic runs in managed code. The members share types in a few groups.
 * Stream filters are registered, unregistered and looked up by a uint nName. Strings and uint
 * atoms convert both ways. A family of NewVar_* factories each return an IPXS_PDFVariant, and most
 * of them take optional pDoc and bIndirect arguments. Further factories build an encode-filters
 * array, a cab data provider and a new IPXS_Document. An IPXS_Document from CreateNewDoc can be
 * passed as the pDoc that NewVar_Stream and NewVar_FromBuf require.
 */
namespace PDFXEdit {
    using System;
    
    
    /// <summary>
    /// With ComImport and this GUID, the runtime looks up the interface by GUID when a COM object
    /// is cast to it, so a different GUID would make those casts fail. No InterfaceType attribute
    /// is given, so the default dual layout applies and methods are bound by vtable slot in
    /// declaration order. Reordering, inserting or removing a member therefore makes calls land on
    /// the wrong native method.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("74FD343F-06A3-4386-A6C0-DC4D5AC1C090")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    public interface IPXS_Inst {
        
        /// <summary>
        /// DispIds rise by one per member in declaration order, and every member carries the same
        /// MethodImpl options value. pFC is marshalled as an interface pointer. pPlugin is an
        /// IntPtr handed over as a raw pointer with no marshalling or lifetime handling, so the
        /// caller must keep whatever it points to valid. nName carries the ULONG_T alias, a 32-bit
        /// unsigned value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743808)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        void RegisterStreamFilter([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nName, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IPXS_StreamFiltersFactory pFC, [System.Runtime.InteropServices.InAttribute()] System.IntPtr pPlugin);
        
        /// <summary>
        /// Only nName is passed, so an entry is identified by the same uint given to
        /// RegisterStreamFilter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743809)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        void UnregisterStreamFilter([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nName);
        
        /// <summary>
        /// The uint key has the same type as in RegisterStreamFilter. The result is marshalled back
        /// as a COM interface pointer wrapped in a runtime callable wrapper.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743810)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_DecodeFilter GetStreamDecoder([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nName);
        
        /// <summary>
        /// This is the encoder counterpart of GetStreamDecoder, using the same nName key type and
        /// returning IPXS_EncodeFilter instead.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743811)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_EncodeFilter GetStreamEncoder([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nName);
        
        /// <summary>
        /// sString is marshalled as a null-terminated UTF-16 pointer, and a null string is passed
        /// as a null pointer. The ULONG_T result has the same alias as nAtom in AtomToStr and
        /// NewVar_NameAtom, so the value can be handed straight to them.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743812)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        uint StrToAtom([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sString);
        
        /// <summary>
        /// ref byte passes the address of one managed byte. To hand over a buffer, pass ref arr[0],
        /// and the array stays pinned for the call. An empty array throws IndexOutOfRangeException
        /// before any native call. When nLen is omitted, -1 is sent. Example: for bytes {0x41,
        /// 0x42}, pass ref b[0] with nLen 2.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743813)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        uint StrToAtomRaw([System.Runtime.InteropServices.InAttribute()] ref byte nStr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(-1)] int nLen);
        
        /// <summary>
        /// This takes the same UTF-16 argument as StrToAtom but returns bool, which COM interop
        /// marshals as VARIANT_BOOL by default.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743814)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        bool HasAtom([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sString);
        
        /// <summary>
        /// This is the byte-buffer form of HasAtom, with the same ref-first-element and default -1
        /// length rules as StrToAtomRaw.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743815)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        bool HasAtomRaw([System.Runtime.InteropServices.InAttribute()] ref byte nStr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(-1)] int nLen);
        
        /// <summary>
        /// The native BSTR result is converted to a managed string, and the marshaller frees the
        /// BSTR after the call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743816)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string AtomToStr([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nAtom);
        
        /// <summary>
        /// nStr is declared as a single out byte, and nBufSize is passed separately as a ULONG_T.
        /// The call returns its own ULONG_T value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743817)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        uint AtomToStrRaw([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nAtom, out byte nStr, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nBufSize);
        
        /// <summary>
        /// Data is marshalled as a VARIANT because UnmanagedType.Struct is applied to an object. A
        /// boxed int therefore goes as VT_I4, a string as VT_BSTR, and so on. The typed NewVar_*
        /// members below skip this conversion. When omitted, pDoc defaults to null and bIndirect to
        /// false.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743818)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_PDFVariant NewVar([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object Data, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] PDFXEdit.IPXS_Document pDoc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool bIndirect);
        
        /// <summary>
        /// Unlike the other NewVar_* factories, this takes no document or indirect flag.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743819)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_PDFVariant NewVar_Null();
        
        /// <summary>
        /// nVal is a 32-bit int. pDoc and bIndirect are optional, so C# callers may omit them and
        /// null and false are sent instead.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743820)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_PDFVariant NewVar_Int([System.Runtime.InteropServices.InAttribute()] int nVal, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] PDFXEdit.IPXS_Document pDoc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool bIndirect);
        
        /// <summary>
        /// This is identical to NewVar_Int except that nVal is a 64-bit long, which avoids
        /// truncating values beyond the int range.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743821)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_PDFVariant NewVar_Int64([System.Runtime.InteropServices.InAttribute()] long nVal, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] PDFXEdit.IPXS_Document pDoc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool bIndirect);
        
        /// <summary>
        /// A double value goes in with the same optional pDoc and bIndirect defaults as the integer
        /// forms.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743822)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_PDFVariant NewVar_Double([System.Runtime.InteropServices.InAttribute()] double nVal, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] PDFXEdit.IPXS_Document pDoc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool bIndirect);
        
        /// <summary>
        /// nPrecision sits between nVal and pDoc and defaults to -1 when omitted. A caller that
        /// passes pDoc positionally must supply nPrecision first or use named arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743823)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_PDFVariant NewVar_DoubleEx([System.Runtime.InteropServices.InAttribute()] double nVal, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(-1)] int nPrecision, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] PDFXEdit.IPXS_Document pDoc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool bIndirect);
        
        /// <summary>
        /// bVal is marshalled by default as VARIANT_BOOL, not a one-byte value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743824)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_PDFVariant NewVar_Boolean([System.Runtime.InteropServices.InAttribute()] bool bVal, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] PDFXEdit.IPXS_Document pDoc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool bIndirect);
        
        /// <summary>
        /// sVal is marshalled as a null-terminated UTF-16 pointer, as in StrToAtom.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743825)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_PDFVariant NewVar_Name([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sVal, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] PDFXEdit.IPXS_Document pDoc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool bIndirect);
        
        /// <summary>
        /// This is the byte-buffer form of NewVar_Name. Unlike the *Raw atom methods, the length is
        /// a required unsigned nDataLen with no -1 default, so the caller always states the byte
        /// count. Example: ref buf[0] with nDataLen 3 for a three-byte name.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743826)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_PDFVariant NewVar_NameRaw([System.Runtime.InteropServices.InAttribute()] ref byte nData, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nDataLen, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] PDFXEdit.IPXS_Document pDoc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool bIndirect);
        
        /// <summary>
        /// nAtom has the ULONG_T alias returned by StrToAtom, so a name can be interned once and
        /// reused here instead of passing the string again.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743827)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_PDFVariant NewVar_NameAtom([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nAtom, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] PDFXEdit.IPXS_Document pDoc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool bIndirect);
        
        /// <summary>
        /// This is marshalled like NewVar_Name, a UTF-16 string plus the optional pDoc and
        /// bIndirect, but it returns the variant built by this separate native method.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743828)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_PDFVariant NewVar_String([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sVal, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] PDFXEdit.IPXS_Document pDoc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool bIndirect);
        
        /// <summary>
        /// This is the byte-buffer form of NewVar_String, with the same required nDataLen and
        /// ref-first-element rule as NewVar_NameRaw.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743829)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_PDFVariant NewVar_StringRaw([System.Runtime.InteropServices.InAttribute()] ref byte nData, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nDataLen, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] PDFXEdit.IPXS_Document pDoc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool bIndirect);
        
        /// <summary>
        /// nItems is unsigned and defaults to 0u when omitted, so a negative count cannot be
        /// expressed.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743830)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_PDFVariant NewVar_Array([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(0u)] uint nItems, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] PDFXEdit.IPXS_Document pDoc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool bIndirect);
        
        /// <summary>
        /// This takes no content arguments, only the optional pDoc and bIndirect.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743831)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_PDFVariant NewVar_Dict([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(null)] PDFXEdit.IPXS_Document pDoc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool bIndirect);
        
        /// <summary>
        /// pDoc has no Optional or default here, so a document must always be supplied, and there
        /// is no bIndirect flag.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743832)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_PDFVariant NewVar_Stream([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IPXS_Document pDoc);
        
        /// <summary>
        /// pDoc comes first and is required. nBuf is marshalled as a null-terminated ANSI string,
        /// so the managed text is converted through the system code page, and characters outside
        /// that code page may not survive the conversion. The flag is named bAsIndirect and
        /// defaults to false.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743833)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_PDFVariant NewVar_FromBuf([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IPXS_Document pDoc, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.LPStr)] string nBuf, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool bAsIndirect);
        
        /// <summary>
        /// This takes no arguments and returns a new IPXS_EncodeFiltersArray interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743834)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_EncodeFiltersArray Create_EncodeFiltersArray();
        
        /// <summary>
        /// pStream is passed as an interface pointer. sPassword is converted to a BSTR that the
        /// marshaller allocates for the call and frees afterward.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743835)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.ICabDataProvider CreateCabPDFDataProvider([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] PDFXEdit.IStream pStream, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string sPassword);
        
        /// <summary>
        /// nFlags is an unsigned ULONG_T that defaults to 0u when omitted. The returned
        /// IPXS_Document is the type that the NewVar_* methods accept as pDoc.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(((int)(1610743836)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(((System.Runtime.CompilerServices.MethodImplOptions)(4096)))]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        PDFXEdit.IPXS_Document CreateNewDoc([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] [System.Runtime.InteropServices.OptionalAttribute()] [System.Runtime.InteropServices.DefaultParameterValueAttribute(0u)] uint nFlags);
    }
}
