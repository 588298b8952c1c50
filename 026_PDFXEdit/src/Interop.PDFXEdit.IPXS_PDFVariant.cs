using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    /// <summary>
    /// Interface for working with PDF variant
    /// </summary>
    [ComImport]
    [ComConversionLoss]
    [Guid("55623473-ED26-45BF-A454-52A4C74665E4")]
    [TypeLibType(128)]
    [InterfaceType(1)]
    public interface IPXS_PDFVariant
    {
        /// <summary>
        /// Members are called through the native vtable by position, not by DispId, so this
        /// declaration order must match the native interface exactly. Inserting, removing or
        /// reordering any member makes every later call land on the wrong native method.
        /// </summary>
        [DispId(1610678272)]
        PXS_PDFVariantType Type
        {
            // InternalCall with ComImport sends the call to the COM object. There is no managed
            // body to edit.
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Tells whether this value is an indirect object. ObjectNumber and ObjectGeneration below
        /// identify such an object.
        /// </summary>
        [DispId(1610678273)]
        bool IsIndirect
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// ULONG_T maps to a 32-bit unsigned value here, so the object number fits in uint.
        /// </summary>
        [DispId(1610678274)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint ObjectNumber
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        /// <summary>
        /// Paired with ObjectNumber, so number and generation together name one indirect object.
        /// </summary>
        [DispId(1610678275)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint ObjectGeneration
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        /// <summary>
        /// Returned as a COM interface, so the runtime wraps it in a runtime callable wrapper that
        /// holds a native reference until it is released.
        /// </summary>
        [DispId(1610678276)]
        IPXS_Document Document
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Obtains the value of the variant converted to an automation-compatible value.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        object GetValue();

        /// <summary>
        /// Gets integer value of object.
        /// </summary>
        /// <returns>
        /// Integer value or zero when unable to convert
        /// </returns>
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetInt();

        /// <summary>
        /// Gets integer value of object.
        /// </summary>
        /// <returns>
        /// Integer value or zero when unable to convert
        /// </returns>
        /// <remarks>64-bit version of integer</remarks>
        [MethodImpl(MethodImplOptions.InternalCall)]
        long GetInt64();

        /// <summary>
        /// Get double precision value of object.
        /// </summary>
        /// <returns>
        /// Double precision value of zero when unable to convert.
        /// </returns>
        [MethodImpl(MethodImplOptions.InternalCall)]
        double GetDouble();

        /// <summary>
        /// Get precision of double precision value.
        /// </summary>
        /// <returns>
        /// -1 when unable to obtain value (whole double precision is used)
        /// </returns>
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetDoublePrecision();

        /// <summary>
        /// Get boolean value of object.
        /// </summary>
        /// <returns>
        /// True or false when unable to obtain value.
        /// </returns>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool GetBool();

        /// <summary>
        /// Gets string from object
        /// </summary>
        /// <returns>
        /// String or null, if value cannot be obtained.
        /// </returns>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetString();

        /// <summary>
        /// Gets binary data of string from object.
        /// </summary>
        /// <param name="nBuf">Return-only buffer for string, NULL possible</param>
        /// <param name="nBufSize">Size of the passed buffer</param>
        /// <returns>
        /// Size of string (can be larger than passed size) or zero if not valid.
        /// </returns>
        [TypeLibFunc(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        uint GetStringR(out byte nBuf, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nBufSize);

        /// <summary>
        /// Gets access to internal buffer from object.
        /// </summary>
        /// <param name="nLen">Size of buffer</param>
        /// <param name="nBuf">Pointer to internal buffer with string</param>
        /// <remarks>
        /// Pointer to internal structure, it becomes invalid when this object is deleted.
        /// </remarks>
        [TypeLibFunc(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetString_Unsafe([ComAliasName("PDFXEdit.ULONG_T")] out uint nLen, [Out] IntPtr nBuf);

        /// <summary>
        /// Gets string flags (like encoding for decoding)
        /// </summary>
        /// <returns>Flags of string or 0</returns>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        uint GetStringFlags();

        /// <summary>
        /// Sets string flags
        /// </summary>
        /// <param name="nFlags">New value of string flags</param>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetStringFlags([In][ComAliasName("PDFXEdit.ULONG_T")] uint nFlags);

        /// <summary>
        /// Gets string value from internal atom list.
        /// </summary>
        /// <returns>String or null</returns>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetName();

        /// <summary>
        /// Gets raw (binary) value of name.
        /// </summary>
        /// <param name="nBuf">Return buffer in which atom is stored</param>
        /// <param name="nBufSize">Size of the buffer</param>
        /// <returns>
        /// Requested length of buffer or zero on fail
        /// </returns>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("PDFXEdit.ULONG_T")]
            uint GetNameR(out byte nBuf, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nBufSize);

        /// <summary>
        /// Gets 32-bit integer representation of atom
        /// </summary>
        /// <param name="bAddAtom">Iff false does not create atom for value (if it does not exist yet)</param>
        /// <returns>
        /// Zero on error, otherwise ID of atom (singed atom ID)
        /// </returns>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        uint GetNameA([In] bool bAddAtom = false);

        /// <summary>
        /// Gets IEnumerator object for foreach and array/dictionary enumeration.
        /// </summary>
        /// <returns>
        ///  NULL if value is not an array or dictionary
        /// </returns>
        [TypeLibFunc(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        System.Collections.IEnumerator GetEnumerator();

        /// <summary>
        /// Count has DispId 1 and the indexer below has DispId 0, which makes the indexer the
        /// default member for late-bound callers. Valid indexes run from 0 to Count - 1.
        /// </summary>
        [DispId(1)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Count
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }

        /// <summary>
        /// The index is unsigned, so a negative int from managed code must be range-checked before
        /// the cast. Otherwise it wraps to a very large index.
        /// </summary>
        [DispId(0)]
        IPXS_PDFVariant this[[In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex]
        {
            // The item comes back as a new interface wrapper around a value owned by the native
            // document.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [TypeLibFunc(512)]
            get;
        }

        /// <summary>
        /// The three lookup forms take the key as a UTF-16 string, as raw bytes (R), or as an atom
        /// ID (A). The result is a signed index, unlike the unsigned indexes used elsewhere.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        int Dict_GetIndex([In][MarshalAs(UnmanagedType.LPWStr)] string sKey);

        /// <summary>
        /// The R forms pass only a reference to the first byte plus a length. The caller passes the
        /// first element of a byte array, and nKeyLen must not exceed that array's length. For
        /// example, a 4-byte key is passed as ref key[0] with nKeyLen 4.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        int Dict_GetIndexR([In] ref byte nKey, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen);

        /// <summary>
        /// The atom ID can come from GetNameA or Dict_GetKeyA with bAddAtom true. Zero is the error
        /// value those methods return.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        int Dict_GetIndexA([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom);

        /// <summary>
        /// The returned item is an interface to the stored value, so changes made through it act on
        /// the dictionary entry.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_PDFVariant Dict_Get([In][MarshalAs(UnmanagedType.LPWStr)] string sKey);

        /// <summary>
        /// Same lookup as Dict_Get, but the key is given as raw bytes with an explicit length.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_PDFVariant Dict_GetR([In] ref byte nKey, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen);

        /// <summary>
        /// Same lookup as Dict_Get, but the key is given as an atom ID.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_PDFVariant Dict_GetA([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom);

        /// <summary>
        /// When bClone is false the dictionary stores pItem itself, so later changes through pItem
        /// show up in this entry. Pass true to store an independent copy.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_Set([In][MarshalAs(UnmanagedType.LPWStr)] string sKey, [In][MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pItem, [In] bool bClone = false);

        /// <summary>
        /// Same as Dict_Set with a byte key. The byte count is taken from nKeyLen, not from a
        /// terminator.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetR([In] ref byte nKey, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen, [In][MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pItem, [In] bool bClone = false);

        /// <summary>
        /// Same as Dict_Set with an atom key. The bClone rule is the same.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetA([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom, [In][MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pItem, [In] bool bClone = false);

        /// <summary>
        /// The typed setters create or replace the entry in one call, without a separate variant
        /// object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetInt([In][MarshalAs(UnmanagedType.LPWStr)] string sKey, [In] int nVal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetIntR([In] ref byte nKey, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen, [In] int nVal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetIntA([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom, [In] int nVal);

        /// <summary>
        /// The 64-bit setters keep values outside the int range that Dict_SetInt would not hold.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetInt64([In][MarshalAs(UnmanagedType.LPWStr)] string sKey, [In] long nVal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetInt64R([In] ref byte nKey, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen, [In] long nVal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetInt64A([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom, [In] long nVal);

        /// <summary>
        /// nPrec -1 is the same value GetDoublePrecision uses for full double precision, so the
        /// default keeps the whole value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetDouble([In][MarshalAs(UnmanagedType.LPWStr)] string sKey, [In] double nVal, [In] int nPrec = -1);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetDoubleR([In] ref byte nKey, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen, [In] double nVal, [In] int nPrec = -1);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetDoubleA([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom, [In] double nVal, [In] int nPrec = -1);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetBool([In][MarshalAs(UnmanagedType.LPWStr)] string sKey, [In] bool bVal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetBoolR([In] ref byte nKey, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen, [In] bool bVal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetBoolA([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom, [In] bool bVal);

        /// <summary>
        /// The value is written as a name, not a string, so Dict_GetName reads it back and
        /// Dict_GetString does not.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetName([In][MarshalAs(UnmanagedType.LPWStr)] string sKey, [In][MarshalAs(UnmanagedType.LPWStr)] string sVal);

        /// <summary>
        /// Both key and value are raw byte spans, each with its own length. The two lengths are
        /// independent.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetNameR([In] ref byte nKey, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen, [In] ref byte nVal, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nValLen);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetNameA([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nVal);

        /// <summary>
        /// The key is an atom and the value is raw bytes with an explicit length.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetNameAR([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom, [In] ref byte nVal, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nValLen);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetString([In][MarshalAs(UnmanagedType.LPWStr)] string sKey, [In][MarshalAs(UnmanagedType.LPWStr)] string sVal);

        /// <summary>
        /// nStringFlags is stored with the string, as set by SetStringFlags. Zero is the default.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetStringR([In] ref byte nKey, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen, [In] ref byte nVal, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nValLen, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nStringFlags = 0u);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetStringA([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom, [In][MarshalAs(UnmanagedType.LPWStr)] string sVal);

        /// <summary>
        /// Atom-keyed form of Dict_SetStringR, with the same meaning for nStringFlags.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_SetStringAR([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom, [In] ref byte nVal, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nValLen, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nStringFlags = 0u);

        /// <summary>
        /// Get key from index of dictionary.
        /// </summary>
        /// <param name="nIndex">Index of key, 0 for first key</param>
        /// <returns>
        /// Empty if iObj is not a dictionary or null if nIndex is out of range.
        /// </returns>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string Dict_GetKey([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);

        /// <summary>
        /// This follows the same pattern as GetStringR: nBuf is the first byte of the caller's
        /// buffer and nBufSize is its capacity. The return value is the full key length and can be
        /// larger than nBufSize, so a first call with a small buffer gives the size to allocate.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        uint Dict_GetKeyR([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, out byte nBuf, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nBufSize);

        /// <summary>
        /// With bAddAtom false, a key that has no atom yet returns zero instead of creating one.
        /// The same rule applies to GetNameA.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        uint Dict_GetKeyA([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In] bool bAddAtom = false);

        /// <summary>
        /// Lets callers check the entry type before using a typed getter, because those getters
        /// fall back to a default instead of failing.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXS_PDFVariantType Dict_GetType([In][MarshalAs(UnmanagedType.LPWStr)] string sKey);

        [MethodImpl(MethodImplOptions.InternalCall)]
        PXS_PDFVariantType Dict_GetTypeR([In] ref byte nKey, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen);

        [MethodImpl(MethodImplOptions.InternalCall)]
        PXS_PDFVariantType Dict_GetTypeA([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom);

        /// <summary>
        /// nDefValue is returned when the key is missing or cannot be converted. If the default is
        /// a value the entry could really hold, the two cases cannot be told apart; check
        /// Dict_GetType first.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        int Dict_GetInt([In][MarshalAs(UnmanagedType.LPWStr)] string sKey, [In] int nDefValue = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        int Dict_GetIntR([In] ref byte nKey, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen, [In] int nDefValue = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        int Dict_GetIntA([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom, [In] int nDefValue = 0);

        /// <summary>
        /// The 64-bit getter uses the same default-value rule as Dict_GetInt.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        long Dict_GetInt64([In][MarshalAs(UnmanagedType.LPWStr)] string sKey, [In] long nDefValue = 0L);

        [MethodImpl(MethodImplOptions.InternalCall)]
        long Dict_GetInt64R([In] ref byte nKey, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen, [In] long nDefValue = 0L);

        [MethodImpl(MethodImplOptions.InternalCall)]
        long Dict_GetInt64A([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom, [In] long nDefValue = 0L);

        /// <summary>
        /// The double getter uses the same default-value rule; check Dict_GetType to tell a stored
        /// 0.0 from a missing key.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        double Dict_GetDouble([In][MarshalAs(UnmanagedType.LPWStr)] string sKey, [In] double nDefValue = 0.0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        double Dict_GetDoubleR([In] ref byte nKey, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen, [In] double nDefValue = 0.0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        double Dict_GetDoubleA([ComAliasName("PDFXEdit.ULONG_T")][In] uint nAtom, [In] double nDefValue = 0.0);

        /// <summary>
        /// bDefValue false cannot be told apart from a stored false. Use Dict_GetType when that
        /// difference matters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Dict_GetBool([In][MarshalAs(UnmanagedType.LPWStr)] string sKey, [In] bool bDefValue = false);

        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Dict_GetBoolR([In] ref byte nKey, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen, [In] bool bDefValue = false);

        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Dict_GetBoolA([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom, [In] bool bDefValue = false);

        /// <summary>
        /// sDefVal is passed as a BSTR and comes back when there is no name under the key.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string Dict_GetName([In][MarshalAs(UnmanagedType.LPWStr)] string sKey, [In][MarshalAs(UnmanagedType.BStr)] string sDefVal);

        /// <summary>
        /// nDefValue is an atom ID returned when there is no name. Zero works as a "not found"
        /// marker because zero is the error value for atoms.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        uint Dict_GetNameA([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nDefValue, [In] bool bAddAtom = false);

        /// <summary>
        /// Strings and names are separate types, so this returns sDefVal for an entry that holds a
        /// name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string Dict_GetString([In][MarshalAs(UnmanagedType.LPWStr)] string sKey, [In][MarshalAs(UnmanagedType.BStr)] string sDefVal);

        /// <summary>
        /// Atom-keyed form of Dict_GetString, with the same sDefVal rule.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string Dict_GetStringA([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom, [In][MarshalAs(UnmanagedType.BStr)] string sDefVal);

        /// <summary>
        /// nLen receives the full length even when it is larger than nBufLen. Compare the two to
        /// find out whether the copy was cut short.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_GetStringAR([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom, out byte nBuf, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nBufLen, [ComAliasName("PDFXEdit.ULONG_T")] out uint nLen);

        /// <summary>
        /// The default nBefore of uint.MaxValue lies past any index a uint Count can reach. The
        /// bClone rule is the same as for Dict_Set.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_Insert([In][MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pItem, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nBefore = uint.MaxValue, [In] bool bClone = false);

        /// <summary>
        /// The typed inserts take the same nBefore position argument as Arr_Insert.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_InsertInt([In] int nVal, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nBefore = uint.MaxValue);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_InsertInt64([In] long nVal, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nBefore = uint.MaxValue);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_InsertDouble([In] double nVal, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nBefore = uint.MaxValue, [In] int nPrec = -1);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_InsertBool([In] bool bVal, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nBefore = uint.MaxValue);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_InsertName([In][MarshalAs(UnmanagedType.LPWStr)] string sVal, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nBefore = uint.MaxValue);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_InsertNameR([In] ref byte nVal, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nValLen, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nBefore = uint.MaxValue);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_InsertNameA([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nBefore = uint.MaxValue);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_InsertString([In][MarshalAs(UnmanagedType.LPWStr)] string sVal, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nBefore = uint.MaxValue);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_InsertStringR([In] ref byte nVal, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nValLen, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nBefore = uint.MaxValue);

        /// <summary>
        /// nVals is the first element of a double array and nCount is how many to insert from it.
        /// nCount must not exceed the array's length, because only the first element's address
        /// crosses the boundary.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_InsertDoubles([In] ref double nVals, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nCount, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nBefore = uint.MaxValue, [In] int nPrec = -1);

        /// <summary>
        /// This is the float form of Arr_InsertDoubles. nPrec -1 again means full precision.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_InsertFloats([In] ref float nVals, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nCount, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nBefore = uint.MaxValue, [In] int nPrec = -1);

        /// <summary>
        /// Check this before the typed Arr_Get methods, which return the default for an index that
        /// is out of range or holds another type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        PXS_PDFVariantType Arr_GetType([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex);

        /// <summary>
        /// nDefValue is returned for a bad index or a value that cannot be converted. The other
        /// typed Arr_Get methods follow the same rule.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        int Arr_GetInt([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In] int nDefValue = 0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        long Arr_GetInt64([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In] long nDefValue = 0L);

        [MethodImpl(MethodImplOptions.InternalCall)]
        double Arr_GetDouble([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In] double nDefValue = 0.0);

        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Arr_GetBool([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In] bool bDefValue = false);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string Arr_GetName([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In][MarshalAs(UnmanagedType.BStr)] string sDefVal);

        /// <summary>
        /// Same zero-atom convention and bAddAtom rule as Dict_GetNameA.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("PDFXEdit.ULONG_T")]
        uint Arr_GetNameA([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nDefValue, [In] bool bAddAtom = false);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string Arr_GetString([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, [In][MarshalAs(UnmanagedType.BStr)] string sDefVal);

        /// <summary>
        /// nLen reports the full length, so a buffer shorter than nLen received only part of the
        /// string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_GetStringR([In][ComAliasName("PDFXEdit.ULONG_T")] uint nIndex, out byte nBuf, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nBufLen, [ComAliasName("PDFXEdit.ULONG_T")] out uint nLen);

        /// <summary>
        /// Get length in bytes of stream (always decoded length, the real length is equal or smaller).
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        long Stream_GetLength();

        /// <summary>
        /// Create new decode filter, recomended method for direct access (read only) to stream.
        /// </summary>
        /// <param name="nDepth">Decoding method, with no external data support</param>
        /// <returns>
        /// Filter object or null
        /// </returns>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_DecodeFilter Stream_CreateDecoder([In][ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0u, [In] PXS_StreamDecodeDepth nDepth = PXS_StreamDecodeDepth.DecodeDepth_All);

        /// <summary>
        /// Create encoding filter based on filters and params.
        /// </summary>
        /// <param name="pFilters">Filters to chain</param>
        /// <param name="stStreamInfo">If filter name in list is "Standard", is this parameter used to create standard filter of known type.
        /// Set to NULL to ignore.</param>
        /// <returns>
        /// Ready-to-use encoder object or NULL, if something failed.
        /// </returns>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_EncodeFilter Stream_CreateEncoder([In][MarshalAs(UnmanagedType.Interface)] IPXS_EncodeFiltersArray pFilters, [In][Optional] ref PXS_StreamInfo stStreamInfo, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0u);

        /// <summary>
        /// Write data from external IStream and put it as variant in stream object.
        /// </summary>
        /// <param name="pSrc">Source data</param>
        /// <param name="pFilters">Filters to use while encoding</param>
        /// <param name="stStreamInfo">Parameters of new stream (old ones are discarded)</param>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Stream_SetData([In][MarshalAs(UnmanagedType.Interface)] IStream pSrc, [In][MarshalAs(UnmanagedType.Interface)] IPXS_EncodeFiltersArray pFilters, [In][Optional] ref PXS_StreamInfo stStreamInfo, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0u);

        /// <summary>
        /// Write decoded stream data to external data buffer.
        /// </summary>
        /// <param name="pDest">IStream destination</param>
        /// <param name="nDepth">Decode depth for images</param>
        /// <param name="bConvertCbCr">Convert CbCr to the same pixel length as others</param>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Stream_GetData([In][MarshalAs(UnmanagedType.Interface)] IStream pDest, [In] PXS_StreamDecodeDepth nDepth = PXS_StreamDecodeDepth.DecodeDepth_All, [In] bool bConvertCbCr = true);

        /// <summary>
        /// Write data from external memory block and put it as variant in stream object.
        /// </summary>
        /// <param name="pSrc">Source data in memory block</param>
        /// <param name="pFilters">Filters to use while encoding (see Stream_SetData method)</param>
        /// <param name="stStreamInfo">Parameters of new stream (old ones are discarded)</param>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Stream_SetMemData([In][MarshalAs(UnmanagedType.Interface)] IMemBlock pSrc, [In][MarshalAs(UnmanagedType.Interface)] IPXS_EncodeFiltersArray pFilters, [In][Optional] ref PXS_StreamInfo stStreamInfo, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0u);

        /// <summary>
        /// Write decoded stream data to external data buffer.
        /// </summary>
        /// <param name="pDest">Destination memory block</param>
        /// <param name="nDepth">Decode depth for images</param>
        /// <param name="bConvertCbCr">Convert CbCr to the same pixel length as others</param>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Stream_GetMemData([In][MarshalAs(UnmanagedType.Interface)] IMemBlock pDest, [In] PXS_StreamDecodeDepth nDepth = PXS_StreamDecodeDepth.DecodeDepth_All, [In] bool bConvertCbCr = true);

        /// <summary>
        /// Create encoding filter based on existing decoding filter that is also associated with this object
        /// </summary>
        /// <remarks>
        /// These limitations exists:
        /// <para/>
        /// 1. Not valid to non-stream objects
        /// <para/>
        /// 2. The encoding filter is created only in first call, otherwise same encoding is returned
        /// </remarks>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_EncodeFilter Stream_CreateEncoderByDecoder([In] ref PXS_StreamInfo stStreamInfo, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0u);

        /// <summary>
        /// Removes one or more items from array if object is array
        /// </summary>
        /// <param name="nIndex">Index of the first one</param>
        /// <param name="nCount">Number of items to remove (zero has no effect)</param>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveItems([In] int nIndex, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nCount = 1u);

        /// <summary>
        /// Removes item from array if object is array (linear search)
        /// </summary>
        /// <param name="pVar">Variant that must be sam, so its pointers must be sam (only links can be compared for instance)</param>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveItem([In][MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);

        /// <summary>
        /// Removes all items if object is array
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveAllItems();

        /// <summary>
        /// The result is a signed int, so callers should test its sign rather than compare it to a
        /// fixed value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        int Compare([In][MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pVar);

        /// <summary>
        /// Clone this object or any subobject.
        /// </summary>
        /// <returns>
        /// Interface to cloned variant.
        /// </returns>
        /// <remarks>
        /// If clone fails, returns empty variant.
        /// </remarks>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXS_PDFVariant Clone();

        /// <summary>
        /// This copies from pSrc into this variant. It works the other way round from Clone, which
        /// makes a new variant.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CopyFrom([In][MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pSrc);

        /// <summary>
        /// The three key forms (string, atom, raw bytes) address the same entries as the getters
        /// and setters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_RemoveKey([In][MarshalAs(UnmanagedType.LPWStr)] string sKey);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_RemoveKeyA([In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom);

        /// <summary>
        /// Raw-byte key with an explicit length, following the same rule as the other R methods.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dict_RemoveKeyR([In] ref byte nKey, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nKeyLen);

        /// <summary>
        /// nPos names an existing slot to overwrite; Arr_Insert grows the array instead. The bClone
        /// rule is the same as for Arr_Insert.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_Set([In][ComAliasName("PDFXEdit.ULONG_T")] uint nPos, [In][MarshalAs(UnmanagedType.Interface)] IPXS_PDFVariant pItem, [In] bool bClone = false);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_SetInt([In][ComAliasName("PDFXEdit.ULONG_T")] uint nPos, [In] int nVal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_SetInt64([In][ComAliasName("PDFXEdit.ULONG_T")] uint nPos, [In] long nVal);

        /// <summary>
        /// nPrec -1 keeps full double precision, as in the other double setters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_SetDouble([In][ComAliasName("PDFXEdit.ULONG_T")] uint nPos, [In] double nVal, [In] int nPrec = -1);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_SetBool([In][ComAliasName("PDFXEdit.ULONG_T")] uint nPos, [In] bool bVal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_SetName([In][ComAliasName("PDFXEdit.ULONG_T")] uint nPos, [In][MarshalAs(UnmanagedType.LPWStr)] string sVal);

        /// <summary>
        /// nValLen gives the byte count of the name. The bytes are not read up to a terminator.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_SetNameR([In][ComAliasName("PDFXEdit.ULONG_T")] uint nPos, [In] ref byte nVal, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nValLen);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_SetNameA([In][ComAliasName("PDFXEdit.ULONG_T")] uint nPos, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nAtom);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_SetString([In][ComAliasName("PDFXEdit.ULONG_T")] uint nPos, [In][MarshalAs(UnmanagedType.LPWStr)] string sVal);

        /// <summary>
        /// String counterpart of Arr_SetNameR. It has no string-flags argument, unlike
        /// Dict_SetStringR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Arr_SetStringR([In][ComAliasName("PDFXEdit.ULONG_T")] uint nPos, [In] ref byte nVal, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nValLen);

        /// <summary>
        /// The output goes into the caller's memory block. nFlags 0 is the default.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Write([In][MarshalAs(UnmanagedType.Interface)] IMemBlock pDest, [In][ComAliasName("PDFXEdit.ULONG_T")] uint nFlags = 0u);

        /// <summary>
        /// Copies data from external file (if exists and do not have data loaded) and removes external link.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Stream_EmbeddExternal([In] bool bRemoveOnFail = false);

        /// <summary>
        /// Has specified variant (expected stream) reference to external data?
        /// </summary>
        /// <returns>
        /// True or false if data is loaded.
        /// </returns>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Stream_HasExternalData();
    }
}
