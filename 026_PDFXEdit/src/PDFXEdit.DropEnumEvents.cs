#pragma warning disable CS1591

namespace PDFXEdit {
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System;
    using System.Collections;
    
    
    /// <summary>
    /// Wraps a native list of doubles addressed by unsigned 32-bit positions. Members are declared
    /// in the order of the native vtable slots, so inserting, removing or reordering them would
    /// route later calls to the wrong native method. Extending IEnumerable lets managed code walk
    /// the values with foreach.
    /// </summary>
    [TypeLibType(((short)(4288)))]
    [Guid("7C0A30CF-1B2F-4091-AC7F-9D11D74326B0")]
    [ComImport()]
    public interface IDblArray : System.Collections.IEnumerable {
        
        /// <summary>
        /// Redeclared with new so that it gets its own slot in this COM interface, because
        /// inherited managed members add no slots. Dispatch id -4 is the standard id for an
        /// enumerator. The custom marshaler wraps the returned native variant enumerator as a
        /// managed IEnumerator, so each value arrives boxed as object rather than as double.
        /// </summary>
        [DispId(-4)]
        [TypeLibFunc(((short)(1)))]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, Cust" +
            "omMarshalers, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a" +
            "")]
        new System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        /// Default member with dispatch id 0, read and written by position. The index is unsigned
        /// and has no managed body, so any range check happens in the native implementation.
        /// </summary>
        [DispId(0)]
        double this[
                [ComAliasName("PDFXEdit.ULONG_T")] 
                [In()] 
                uint nIndex] {
            [DispId(0)]
            [TypeLibFunc(((short)(512)))]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            // The setter shares dispatch id 0 with the getter, as a property's get and put do in a
            // type library.
            [TypeLibFunc(((short)(512)))]
            [DispId(0)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// The ComAliasName only records the type-library name ULONG_T. Marshaling still treats the
        /// value as a plain uint.
        /// </summary>
        [DispId(0x60020003)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Count {
            [DispId(0x60020003)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Empties the list in one native call, instead of a managed loop of Remove calls.
        /// </summary>
        [DispId(0x60020004)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Clear();
        
        /// <summary>
        /// Omitting nCount sends the recorded default of 1, so Remove(3) reaches the native method
        /// as (3, 1). The caller gives any larger count explicitly, as in Remove(3, 2).
        /// </summary>
        [DispId(0x60020005)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Remove(
                    [ComAliasName("PDFXEdit.ULONG_T")] 
                    [In()] 
                    uint nIndex, 
                    [ComAliasName("PDFXEdit.ULONG_T")] 
                    [In()] 
                    [Optional()] 
                    [DefaultParameterValue(1u)] 
                    uint nCount);
        
        /// <summary>
        /// Omitting nIndex sends uint.MaxValue, so Insert(2.5) reaches the native side as (2.5,
        /// 4294967295). Where that places the value is decided by the native implementation.
        /// </summary>
        [DispId(0x60020006)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Insert(
                    [In()] 
                    double nItem, 
                    [ComAliasName("PDFXEdit.ULONG_T")] 
                    [In()] 
                    [Optional()] 
                    [DefaultParameterValue(uint.MaxValue)] 
                    uint nIndex);
        
        /// <summary>
        /// The source values are passed by reference, so the native method receives the address of
        /// that double rather than a copy of one value. nSrcItemCount gives the number of values
        /// the call covers, so a block is described by a reference to its first double plus a
        /// count.
        /// </summary>
        [DispId(0x60020007)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Insert2(
                    [In()] 
                    ref double nSrcItems, 
                    [ComAliasName("PDFXEdit.ULONG_T")] 
                    [In()] 
                    uint nSrcItemCount, 
                    [ComAliasName("PDFXEdit.ULONG_T")] 
                    [In()] 
                    [Optional()] 
                    [DefaultParameterValue(uint.MaxValue)] 
                    uint nIndex);
        
        /// <summary>
        /// Takes values from another IDblArray. With only pSrc given, the defaults make the call
        /// (pSrc, 0, 4294967295, 4294967295): start at source index 0, with the largest possible
        /// count and destination index. The native side interprets those maximum values.
        /// </summary>
        [DispId(0x60020008)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void InsertFrom(
                        [In()] 
                        [MarshalAs(UnmanagedType.Interface)] 
                        PDFXEdit.IDblArray pSrc, 
                        [ComAliasName("PDFXEdit.ULONG_T")] 
                        [In()] 
                        [Optional()] 
                        [DefaultParameterValue(0u)] 
                        uint nStartSrcIndex, 
                        [ComAliasName("PDFXEdit.ULONG_T")] 
                        [In()] 
                        [Optional()] 
                        [DefaultParameterValue(uint.MaxValue)] 
                        uint nSrcItemsCount, 
                        [ComAliasName("PDFXEdit.ULONG_T")] 
                        [In()] 
                        [Optional()] 
                        [DefaultParameterValue(uint.MaxValue)] 
                        uint nDstIndex);
        
        /// <summary>
        /// Takes only the source interface pointer. Unlike InsertFrom, it has no start, count or
        /// destination parameters.
        /// </summary>
        [DispId(0x60020009)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CopyFrom(
                      [In()] 
                      [MarshalAs(UnmanagedType.Interface)] 
                      PDFXEdit.IDblArray pSrc);
    }
    
    /// <summary>
    /// Printer settings whose member names follow the Win32 DEVMODE structure. DeviceName,
    /// SpecVersion and DriverVersion have only getters; every other property can be written.
    /// Strings cross as BSTR, numbers as short or uint.
    /// </summary>
    [InterfaceType(((short)(1)))]
    [Guid("C9C943A8-4361-4DC7-8DDE-2909FCF3C118")]
    [ComImport()]
    public interface IDevMode {
        
        /// <summary>
        /// The BStr return marshaling copies the native string into a managed string and frees the
        /// native BSTR. The caller gets an ordinary string with nothing to release.
        /// </summary>
        [DispId(0x60010000)]
        string DeviceName {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(0x60010001)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint SpecVersion {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(0x60010002)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint DriverVersion {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Writable as a raw uint. No flag constants are declared here, so callers supply the bit
        /// values themselves.
        /// </summary>
        [DispId(0x60010003)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Fields {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }
        
        /// <summary>
        /// This property and the others of type short through Collate are 16-bit signed values.
        /// Values outside -32768 to 32767 cannot be passed without an explicit cast.
        /// </summary>
        [DispId(0x60010005)]
        short Orientation {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(0x60010007)]
        short PaperSize {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(0x60010009)]
        short PaperLength {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(0x6001000B)]
        short PaperWidth {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(0x6001000D)]
        short Scale {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(0x6001000F)]
        short Copies {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(0x60010011)]
        short DefaultSource {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(0x60010013)]
        short PrintQuality {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(0x60010015)]
        short Color {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(0x60010017)]
        short Duplex {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(0x60010019)]
        short YResolution {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(0x6001001B)]
        short TTOption {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        [DispId(0x6001001D)]
        short Collate {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Marshaled as BSTR in both directions. The setter builds a temporary BSTR from the
        /// managed string for the duration of the call.
        /// </summary>
        [DispId(0x6001001F)]
        string FormName {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// This property and the uint properties after it carry the ULONG_T alias, unlike the short
        /// properties above. They still marshal as plain unsigned 32-bit values.
        /// </summary>
        [DispId(0x60010021)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint LogPixels {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }
        
        [DispId(0x60010023)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Nup {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }
        
        [DispId(0x60010025)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint ICMMethod {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }
        
        [DispId(0x60010027)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint ICMIntent {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }
        
        [DispId(0x60010029)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint MediaType {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }
        
        [DispId(0x6001002B)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint DitherType {
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: ComAliasName("PDFXEdit.ULONG_T")]
            set;
        }
    }

    /// <summary>
    /// The standard OLE drop-source interface, identified by its well-known IID. Both methods are
    /// declared void without PreserveSig, so the runtime turns a failing HRESULT into an exception
    /// instead of returning it.
    /// </summary>
    [InterfaceType(((short)(1)))]
    [Guid("00000121-0000-0000-C000-000000000046")]
    [ComImport()]
    public interface IDropSource {
        
        /// <summary>
        /// fEscapePressed is an int holding a Win32 BOOL, so any nonzero value means true.
        /// grfKeyState carries the modifier-key and mouse-button state bits.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void QueryContinueDrag(
                               [In()] 
                               int fEscapePressed, 
                               [In()] 
                               uint grfKeyState);
        
        /// <summary>
        /// dwEffect is the drop effect currently in force, passed in only; nothing is written back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GiveFeedback(
                          [In()] 
                          uint dwEffect);
    }
    
    /// <summary>
    /// The standard OLE drop-target interface. During a drag, OLE calls DragEnter once, then
    /// DragOver repeatedly while the pointer moves, and ends with either DragLeave or Drop.
    /// </summary>
    [InterfaceType(((short)(1)))]
    [Guid("00000122-0000-0000-C000-000000000046")]
    [ComImport()]
    public interface IDropTarget {

        /// <summary>
        /// pdwEffect is in/out: it arrives holding the effects the source allows, and the target
        /// writes back the one it would apply. pt is passed by value as the _POINTL screen
        /// position.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DragEnter(
                       [In()] 
                       [MarshalAs(UnmanagedType.Interface)] 
                       IDataObject pDataObj, 
                       [In()] 
                       uint grfKeyState, 
                       [In()] 
                       _POINTL pt, 
                       [In()] 
                       [Out()] 
                       ref uint pdwEffect);
        
        /// <summary>
        /// Receives no data object, only key state, position and the in/out effect. Any decision
        /// based on the data has to use what DragEnter was given.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DragOver(
                      [In()] 
                      uint grfKeyState, 
                      [In()] 
                      _POINTL pt, 
                      [In()] 
                      [Out()] 
                      ref uint pdwEffect);
        
        /// <summary>
        /// Takes no arguments, because the drag ends here without a drop.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DragLeave();
        
        /// <summary>
        /// Receives the data object again, so the target can read the dropped data from this call.
        /// pdwEffect returns the effect actually performed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Drop(
                  [In()] 
                  [MarshalAs(UnmanagedType.Interface)] 
                  IDataObject pDataObj, 
                  [In()] 
                  uint grfKeyState, 
                  [In()] 
                  _POINTL pt, 
                  [In()] 
                  [Out()] 
                  ref uint pdwEffect);
    }
    
    /// <summary>
    /// The OLE enumerator of format descriptions, with the element fetch exposed under its remote
    /// name.
    /// </summary>
    [InterfaceType(((short)(1)))]
    [Guid("00000103-0000-0000-C000-000000000046")]
    [ComImport()]
    public interface IEnumFORMATETC {
        /// <summary>
        /// rgelt is a single out struct, so one call can hand back at most one element whatever
        /// celt says. Reaching the end yields S_FALSE, a success code that raises no exception, so
        /// pceltFetched is the way to tell whether rgelt was filled.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoteNext(
                        [In()] 
                        uint celt, 
                        [Out()] 
                        out tagFORMATETC rgelt, 
                        [Out()] 
                        out uint pceltFetched);
        
        /// <summary>
        /// Moves the position forward by celt elements without returning them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Skip(
                  [In()] 
                  uint celt);
        
        /// <summary>
        /// Returns the position to the first element, so the sequence can be read again.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();
        
        /// <summary>
        /// Produces a second enumerator starting at the same position. Advancing one does not move
        /// the other.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Clone(
                   [MarshalAs(UnmanagedType.Interface)] 
                   [Out()] 
                   out IEnumFORMATETC ppenum);
    }
    
    /// <summary>
    /// Same enumerator pattern as IEnumFORMATETC, but the elements are interface pointers rather
    /// than structs.
    /// </summary>
    [InterfaceType(((short)(1)))]
    [Guid("00000102-0000-0000-C000-000000000046")]
    [ComImport()]
    public interface IEnumMoniker {
        /// <summary>
        /// Each fetched element arrives as a managed reference to the native object. As with the
        /// other enumerators, only one element fits per call and pceltFetched tells whether it was
        /// set.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoteNext(
                        [In()] 
                        uint celt, 
                        [MarshalAs(UnmanagedType.Interface)] 
                        [Out()] 
                        out IMoniker rgelt, 
                        [Out()] 
                        out uint pceltFetched);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Skip(
                  [In()] 
                  uint celt);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Clone(
                   [MarshalAs(UnmanagedType.Interface)] 
                   [Out()] 
                   out IEnumMoniker ppenum);
    }
    
    /// <summary>
    /// Same enumerator pattern, yielding tagSTATDATA structs by value.
    /// </summary>
    [InterfaceType(((short)(1)))]
    [Guid("00000105-0000-0000-C000-000000000046")]
    [ComImport()]
    public interface IEnumSTATDATA {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoteNext(
                        [In()] 
                        uint celt, 
                        [Out()] 
                        out tagSTATDATA rgelt, 
                        [Out()] 
                        out uint pceltFetched);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Skip(
                  [In()] 
                  uint celt);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Clone(
                   [MarshalAs(UnmanagedType.Interface)] 
                   [Out()] 
                   out IEnumSTATDATA ppenum);
    }
    
    /// <summary>
    /// Same enumerator pattern, yielding strings.
    /// </summary>
    [InterfaceType(((short)(1)))]
    [Guid("00000101-0000-0000-C000-000000000046")]
    [ComImport()]
    public interface IEnumString {
        /// <summary>
        /// LPWStr marshaling copies the native wide string into a managed string and frees the
        /// native buffer with CoTaskMemFree. The caller therefore receives a string with nothing
        /// left to release.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoteNext(
                        [In()] 
                        uint celt, 
                        [MarshalAs(UnmanagedType.LPWStr)] 
                        [Out()] 
                        out string rgelt, 
                        [Out()] 
                        out uint pceltFetched);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Skip(
                  [In()] 
                  uint celt);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Clone(
                   [MarshalAs(UnmanagedType.Interface)] 
                   [Out()] 
                   out IEnumString ppenum);
    }
    
    /// <summary>
    /// An event object carrying an id, two parameter values, an extra-data interface and a result.
    /// Handled and Result are its only writable members, so any reply from code that receives the
    /// event has to go through them.
    /// </summary>
    [TypeLibType(((short)(4288)))]
    [Guid("63375FB3-4F89-42F0-8090-209E954EBA1A")]
    [ComImport()]
    public interface IEvent {
        
        /// <summary>
        /// Read-only signed id, the same type that IEventCreator.CreateNewEvent takes as nEventID.
        /// </summary>
        [DispId(0x60020000)]
        int ID {
            [DispId(0x60020000)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Read-write flag; the getter and setter share one dispatch id.
        /// </summary>
        [DispId(0x60020001)]
        bool Handled {
            [DispId(0x60020001)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(0x60020001)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Param1 and Param2 are read-only uints under the PARAM_T alias. CreateNewEvent takes
        /// values under the matching names nParam1 and nParam2.
        /// </summary>
        [DispId(0x60020003)]
        [ComAliasName("PDFXEdit.PARAM_T")]
        uint Param1 {
            [DispId(0x60020003)]
            [return: ComAliasName("PDFXEdit.PARAM_T")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(0x60020004)]
        [ComAliasName("PDFXEdit.PARAM_T")]
        uint Param2 {
            [DispId(0x60020004)]
            [return: ComAliasName("PDFXEdit.PARAM_T")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Returned as an interface pointer wrapped in a managed object of type ICab.
        /// </summary>
        [DispId(0x60020005)]
        PDFXEdit.ICab ExData {
            [DispId(0x60020005)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Read-write under the PARAM_T alias, unlike Param1 and Param2, which can only be read.
        /// </summary>
        [DispId(0x60020006)]
        [ComAliasName("PDFXEdit.PARAM_T")]
        uint Result {
            [DispId(0x60020006)]
            [return: ComAliasName("PDFXEdit.PARAM_T")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(0x60020006)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: ComAliasName("PDFXEdit.PARAM_T")]
            set;
        }
    }
    
    /// <summary>
    /// Factory for IEvent objects.
    /// </summary>
    [TypeLibType(((short)(4288)))]
    [Guid("F3C2B51C-003A-4D39-A90A-BB4486BF1E2C")]
    [ComImport()]
    public interface IEventCreator {
        /// <summary>
        /// Both parameters default to 0, so CreateNewEvent(5) reaches the native side as (5, 0, 0).
        /// </summary>
        [DispId(0x60020000)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        PDFXEdit.IEvent CreateNewEvent(
                                       [In()] 
                                       int nEventID, 
                                       [ComAliasName("PDFXEdit.PARAM_T")] 
                                       [In()] 
                                       [Optional()] 
                                       [DefaultParameterValue(0u)] 
                                       uint nParam1, 
                                       [ComAliasName("PDFXEdit.PARAM_T")] 
                                       [In()] 
                                       [Optional()] 
                                       [DefaultParameterValue(0u)] 
                                       uint nParam2);
    }
    
    /// <summary>
    /// Callback interface with a single method at dispatch id 1.
    /// </summary>
    [TypeLibType(((short)(4288)))]
    [Guid("8D00937C-06B9-4B5C-9A94-A7E046336B01")]
    [ComImport()]
    public interface IEventHandler {
        /// <summary>
        /// The event id comes both as nEventID and through pEvent.ID. pFrom is marshaled as
        /// IUnknown to object, so the receiver must cast it to a specific interface before calling
        /// anything on it.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnEvent(
                     [In()] 
                     int nEventID, 
                     [In()] 
                     [MarshalAs(UnmanagedType.Interface)] 
                     PDFXEdit.IEvent pEvent, 
                     [In()] 
                     [MarshalAs(UnmanagedType.IUnknown)] 
                     object pFrom);
    }
}
