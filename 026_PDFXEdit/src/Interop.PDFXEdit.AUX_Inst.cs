/*
 * Declares four COM interfaces through which managed code calls native objects; none has a managed
 * body, so each call goes through a runtime-callable wrapper, a failing HRESULT surfaces as an
 * exception, and an interface return or out value comes back as another wrapper. IAUX_Inst is the
 * hub: its factory members hand out objects other members consume, such as a bit set from
 * CreateBitSet driven through IBitSet, an IUniqueStrings list that OpenFolderAndSelectFiles reads,
 * and an IProgressMon that can be passed back as the parent of a new one. IAdviseSink and IBindCtx
 * are IUnknown-only interfaces with no dispatch ids, reached purely through the vtable. With no
 * using directives, every unqualified type name, including IStream, IMoniker and IEnumString,
 * resolves within this namespace or the global one.
 */
namespace PDFXEdit {
    
    
    /// <summary>
    /// PDFXEdit.IAUX_Inst
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    [System.Runtime.InteropServices.GuidAttribute("3F5231AB-AF92-4184-A361-5A3307A3464E")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public interface IAUX_Inst {
        
        /// <summary>
        /// IAUX_Inst carries no InterfaceType attribute, so the runtime treats it as dual: its
        /// vtable slots follow IUnknown and IDispatch in exactly the order members are declared
        /// here, and reordering, inserting or removing a member shifts every later slot. The IntPtr
        /// Alloc returns is never tracked by the garbage collector. cb crosses as a 32-bit uint, so
        /// one request through this signature can name at most uint.MaxValue bytes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743808)]
        System.IntPtr Alloc([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_PTR")] uint cb);
        
        /// <summary>
        /// p is passed by value, so the only pointer this call can hand back to the caller is its
        /// return value. Dispatch ids here rise by one per member in declared order, from
        /// 1610743808 at Alloc to 1610743848 at CreateStdRangeProgressMonEx; late-bound callers
        /// invoke by these ids, so changing one breaks them even if the vtable order still matches.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743809)]
        System.IntPtr Realloc(
                        [System.Runtime.InteropServices.InAttribute()] System.IntPtr p, 
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_PTR")] uint cb);
        
        /// <summary>
        /// p crosses as a bare pointer value; the marshaler does nothing with the memory it points
        /// to, and with a void return the only error signal is an exception from the HRESULT.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
        void Free([System.Runtime.InteropServices.InAttribute()] System.IntPtr p);
        
        /// <summary>
        /// Takes no arguments and returns nothing, so a failing HRESULT turned into an exception is
        /// its only visible result in managed code.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743811)]
        void HeapMinimize();
        
        /// <summary>
        /// UnmanagedType.Interface on the return makes the marshaler wrap the native pointer as an
        /// ICab; a null pointer comes back as null, and the native object lives while the wrapper
        /// is reachable or until Marshal.ReleaseComObject releases it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743812)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ICab CreateEmptyCab();
        
        /// <summary>
        /// nBytesCount is optional: CreateMemBlock() compiles to CreateMemBlock(0) because C#
        /// copies the default into each call site, so changing the default affects only code
        /// recompiled against it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743813)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IMemBlock CreateMemBlock([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_PTR")] uint nBytesCount = ((uint)(0)));
        
        /// <summary>
        /// nBitsCount has no default, so a size must always be given; the result is the IBitSet
        /// declared below, whose Count, SetSize and SetWithGrow members then act on that object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743814)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IBitSet CreateBitSet([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nBitsCount);
        
        /// <summary>
        /// ColorType crosses as its underlying integer, and the marshaler does not check that the
        /// value is a defined member, so an int cast to ColorType passes through unchanged.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743815)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IColor CreateColor([System.Runtime.InteropServices.InAttribute()] ColorType nColorType);
        
        /// <summary>
        /// Same wrapping rules as CreateEmptyCab: a typed wrapper, or null for a null pointer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743816)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IOperationList CreateOpList();
        
        /// <summary>
        /// Takes no input, so the only way this call can fail in managed code is an exception from
        /// its HRESULT.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743817)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IOperationHistory CreateOpHistory();
        
        /// <summary>
        /// Returns a fresh IObjCollection wrapper under the same rules as the other factory
        /// members.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743818)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IObjCollection CreateObjCollection();
        
        /// <summary>
        /// Yields an IWords, the same type ExtractWords returns, so code consuming a word list can
        /// take either result.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743819)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IWords CreateWordsList();
        
        /// <summary>
        /// The IUniqueStrings produced here is the type OpenFolderAndSelectFiles takes for its file
        /// names.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743820)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IUniqueStrings CreateUniqueStringsList();
        
        /// <summary>
        /// pParent is itself an IProgressMon, so monitors made here can be nested by passing one as
        /// the parent of the next; a null pParent crosses as a null interface pointer, and
        /// nRangeDuration is a required double.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743821)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IProgressMon CreateStdRangeProgressMon(
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IProgressMon pParent, 
                        [System.Runtime.InteropServices.InAttribute()] double nRangeDuration);
        
        /// <summary>
        /// pTemplateXml is a raw pointer paired with a byte count in cbTemplateXml; the marshaler
        /// neither copies nor pins that buffer, so managed memory behind it must be pinned, for
        /// example with fixed or GCHandle, for the whole call. sRootName is optional and crosses as
        /// a BSTR the marshaler allocates and frees around the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743822)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ICab CreateCabFromTemplate(
                        [System.Runtime.InteropServices.InAttribute()] System.IntPtr pTemplateXml, 
                        [System.Runtime.InteropServices.InAttribute()] int cbTemplateXml, 
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sRootName = "");
        
        /// <summary>
        /// sInitial crosses as a BSTR; an explicit null argument marshals as a null BSTR, while
        /// omitting the argument passes the empty-string default.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743823)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IString CreateString([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sInitial = "");
        
        /// <summary>
        /// Needs no arguments and returns a new IFlag wrapper.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743824)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IFlag CreateFlag();
        
        /// <summary>
        /// IDblArray from CreateDblArray below is a separate interface, so a wrapper from one
        /// cannot be cast to the other unless the native object answers QueryInterface for both.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743825)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        INumArray CreateNumArray();
        
        /// <summary>
        /// Returns an IRangeHelper wrapper under the same rules as the other factory members.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743826)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IRangeHelper CreateRangeHelper();
        
        /// <summary>
        /// Unlike CreateWordsList, this takes the text up front as a required BSTR; passing null
        /// sends a null BSTR rather than an empty one.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743827)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IWords ExtractWords([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sText);
        
        /// <summary>
        /// Takes the template as this namespace's IStream instead of a pointer and length, so no
        /// pinning is needed; sRootName has no default here and must be passed explicitly, unlike
        /// in CreateCabFromTemplate.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743828)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        ICab CreateCabFromTemplate2(
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IStream pTemplateXml, 
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string sRootName);
        
        /// <summary>
        /// UnmanagedType.Error marks nErrCode as an HRESULT, so the HResult of a caught
        /// COMException can be passed straight in; the BSTR result is converted to a managed string
        /// and freed by the marshaler. nFlags defaults to 0 at the call site.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743829)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string FormatHRESULT(
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Error)] int nErrCode, 
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nFlags = ((uint)(0)));
        
        /// <summary>
        /// bool in a COM interface marshals as VARIANT_BOOL by default; IsUserBreak, IsInvalidArg
        /// and IsNotImpl share this shape, so one caught error code can be tested against each in
        /// turn.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743830)]
        bool IsUserBreak([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Error)] int nErrCode);
        
        /// <summary>
        /// Same HRESULT-typed argument and bool result as IsUserBreak.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743831)]
        bool IsInvalidArg([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Error)] int nErrCode);
        
        /// <summary>
        /// Takes no object argument, only the error code.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743832)]
        bool IsNotImpl([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Error)] int nErrCode);
        
        /// <summary>
        /// All three results come back through out parameters, so C# requires variables for the
        /// group and both dimensions even when only one is wanted; discards such as out _ satisfy
        /// that. nPaperID crosses as an enum's raw value with no range check.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743833)]
        void GetStdPaperInfo(
                        [System.Runtime.InteropServices.InAttribute()] StdPaperID nPaperID, 
                        [System.Runtime.InteropServices.OutAttribute()] out StdPaperGroupID nGroup, 
                        [System.Runtime.InteropServices.OutAttribute()] out double nWidth, 
                        [System.Runtime.InteropServices.OutAttribute()] out double nHeight);
        
        /// <summary>
        /// GetInputItemsCount, GetInputItem, AddInputItem and ClearInput each take the IOperation
        /// first. The count is a uint, so a loop like for (uint i = 0; i &lt; n; i++) runs zero
        /// times when n is 0, while n - 1 on a zero count wraps to 4294967295.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743834)]
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        uint GetInputItemsCount([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IOperation pOp);
        
        /// <summary>
        /// The item comes back as a plain IUnknown object; casting it to the expected interface
        /// makes the runtime query the native object and throws InvalidCastException if it lacks
        /// that interface. nIndex lacks InAttribute, which changes nothing since by-value
        /// parameters are in-only by default.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743835)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
        object GetInputItem(
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IOperation pOp, 
                        [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nIndex);
        
        /// <summary>
        /// pItem is marshaled as IUnknown: an existing wrapper passes its native pointer, while a
        /// plain managed object is exposed through a COM-callable wrapper the runtime creates.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743836)]
        void AddInputItem(
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IOperation pOp, 
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object pItem);
        
        /// <summary>
        /// The output side has its own four members below with the same shapes, from
        /// GetOutputItemsCount to ClearOutput.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743837)]
        void ClearInput([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IOperation pOp);
        
        /// <summary>
        /// Returns a uint like GetInputItemsCount, so the same care with unsigned arithmetic
        /// applies.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743838)]
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        uint GetOutputItemsCount([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IOperation pOp);
        
        /// <summary>
        /// As with GetInputItem, a type mismatch shows up at the cast of the returned object, not
        /// in this call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743839)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
        object GetOutputItem(
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IOperation pOp, 
                        [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nIndex);
        
        /// <summary>
        /// pItem follows the same IUnknown marshaling as in AddInputItem.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743840)]
        void AddOutputItem(
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IOperation pOp, 
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object pItem);
        
        /// <summary>
        /// Takes only the operation and returns nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743841)]
        void ClearOutput([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IOperation pOp);
        
        /// <summary>
        /// sFolderName crosses as a null-terminated UTF-16 pointer valid only during the call, not
        /// as a BSTR like the strings above; pFileNames can be a list from CreateUniqueStringsList,
        /// and bAbsFileNames defaults to false and crosses as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743842)]
        void OpenFolderAndSelectFiles(
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string sFolderName, 
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IUniqueStrings pFileNames, 
                        [System.Runtime.InteropServices.InAttribute()] bool bAbsFileNames = false);
        
        /// <summary>
        /// Its declared position fixes its vtable slot, so any new member belongs after the last
        /// one rather than beside related members.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743843)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IDblArray CreateDblArray();
        
        /// <summary>
        /// Each read of this property is a COM call to the getter, whose DispId repeats the
        /// property's; storing the returned ILogServer in a local avoids repeated round trips.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743844)]
        ILogServer LogServer {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(1610743844)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// The getter occupies one vtable slot between LogServer's getter and BuildScopeTable.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743845)]
        IMathHelper MathHelper {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(1610743845)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// pSource and pKeyPrefix cross as LPWStr pointers valid only during the call; nMin, nMax
        /// and nDef pass through as signed ints with no ordering enforced by the signature, and
        /// bCaseSensitive defaults to false.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743846)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IScopeTable BuildScopeTable(
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string pSource, 
                        [System.Runtime.InteropServices.InAttribute()] int nMin, 
                        [System.Runtime.InteropServices.InAttribute()] int nMax, 
                        [System.Runtime.InteropServices.InAttribute()] int nDef, 
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string pKeyPrefix, 
                        [System.Runtime.InteropServices.InAttribute()] bool bCaseSensitive = false);
        
        /// <summary>
        /// Takes the same arguments as BuildScopeTable but returns the distinct IFastScopeTable, so
        /// switching one call for the other changes the result type the caller must handle.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743847)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IFastScopeTable BuildFastScopeTable(
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string pSource, 
                        [System.Runtime.InteropServices.InAttribute()] int nMin, 
                        [System.Runtime.InteropServices.InAttribute()] int nMax, 
                        [System.Runtime.InteropServices.InAttribute()] int nDef, 
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string pKeyPrefix, 
                        [System.Runtime.InteropServices.InAttribute()] bool bCaseSensitive = false);
        
        /// <summary>
        /// Adds two optional uints to CreateStdRangeProgressMon's arguments. The nStyleFilter
        /// default 4294967295 equals uint.MaxValue, all 32 bits set, and nFlags defaults to 0, so
        /// CreateStdRangeProgressMonEx(p, 1.0) compiles to CreateStdRangeProgressMonEx(p, 1.0,
        /// 4294967295, 0).
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743848)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IProgressMon CreateStdRangeProgressMonEx(
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IProgressMon pParent, 
                        [System.Runtime.InteropServices.InAttribute()] double nRangeDuration, 
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nStyleFilter = ((uint)(4294967295)), 
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nFlags = ((uint)(0)));
    }
    
    /// <summary>
    /// PDFXEdit.IAdviseSink
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("0000010F-0000-0000-C000-000000000046")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    [System.Runtime.InteropServices.ComConversionLossAttribute()]
    public interface IAdviseSink {
        
        /// <summary>
        /// InterfaceIsIUnknown gives IAdviseSink no IDispatch slots, so its five methods map purely
        /// by position after IUnknown's three. pformatetc goes by reference marked In only, and
        /// pStgmed is a raw pointer whose target the marshaler never touches.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RemoteOnDataChange(
                        [System.Runtime.InteropServices.InAttribute()] ref tagFORMATETC pformatetc, 
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.wireASYNC_STGMEDIUM")] System.IntPtr pStgmed);
        
        /// <summary>
        /// dwAspect is unsigned and lindex signed, both passed as plain 32-bit values.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RemoteOnViewChange(
                        [System.Runtime.InteropServices.InAttribute()] uint dwAspect, 
                        [System.Runtime.InteropServices.InAttribute()] int lindex);
        
        /// <summary>
        /// pmk is typed as the IMoniker found in this namespace or the global one, not the
        /// System.Runtime.InteropServices.ComTypes type, so a reference of that other type must be
        /// cast on its underlying object before it can be passed.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RemoteOnRename([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IMoniker pmk);
        
        /// <summary>
        /// No arguments; as everywhere here, a failing HRESULT becomes an exception because
        /// PreserveSig is not set.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RemoteOnSave();
        
        /// <summary>
        /// Last of the five slots; adding a method must go after it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RemoteOnClose();
    }

    /// <summary>
    /// PDFXEdit.IBindCtx
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("0000000E-0000-0000-C000-000000000046")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    public interface IBindCtx {
        
        /// <summary>
        /// This IBindCtx is IUnknown-only, so its ten methods bind by declared order alone, and
        /// code that also imports System.Runtime.InteropServices.ComTypes must qualify the name.
        /// punk takes any object, marshaled as IUnknown.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RegisterObjectBound([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object punk);
        
        /// <summary>
        /// Passing the same managed object here as to RegisterObjectBound yields the same IUnknown
        /// pointer, since the runtime reuses one COM-callable wrapper per object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RevokeObjectBound([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object punk);
        
        /// <summary>
        /// Takes no arguments and returns nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ReleaseBoundObjects();
        
        /// <summary>
        /// tagBIND_OPTS2 goes by reference but is marked In only, so the marshaler is not asked to
        /// bring changes back.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RemoteSetBindOptions(
                        [System.Runtime.InteropServices.InAttribute()] ref tagBIND_OPTS2 pbindopts);
        
        /// <summary>
        /// Marked In and Out, so the struct travels both ways: fields the caller sets reach the
        /// callee and the callee's values come back into the same variable.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RemoteGetBindOptions(
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref tagBIND_OPTS2 pbindopts);
        
        /// <summary>
        /// The result arrives through an out parameter rather than the return value; the void
        /// return still means a failing HRESULT throws.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void GetRunningObjectTable(
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] out IRunningObjectTable pprot);
        
        /// <summary>
        /// pszKey crosses as LPWStr, and RegisterObjectParam, GetObjectParam and RevokeObjectParam
        /// each take the key in this same form.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RegisterObjectParam(
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string pszKey, 
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object punk);
        
        /// <summary>
        /// ppunk comes back as an IUnknown object; casting it to the interface needed queries the
        /// native object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void GetObjectParam(
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string pszKey, 
                        [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] out object ppunk);
        
        /// <summary>
        /// The IEnumString produced resolves within this namespace or the global one and is read
        /// through its own members.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void EnumObjectParam(
                        [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] out IEnumString ppenum);
        
        /// <summary>
        /// Takes only the key string and returns nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RevokeObjectParam([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPWStr)] string pszKey);
    }
    
    /// <summary>
    /// PDFXEdit.BitSet
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4288)))]
    [System.Runtime.InteropServices.GuidAttribute("E18E8434-3DF3-4A20-BFDC-F1F5272F162E")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public interface IBitSet {
        
        /// <summary>
        /// DispId 0 makes the indexer the default member, so late-bound callers can index the
        /// object itself; the get and set accessors are separate vtable slots in that order. nIndex
        /// is uint, so a negative int converted unchecked becomes a large value, e.g. -1 becomes
        /// 4294967295.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0)]
        bool this[[System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nIndex] {
            // Getter and setter each repeat DispId 0 so property get and put calls reach the same
            // member by id.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(512)))]
            get;
            // param: In applies to the setter's implicit value argument, the bool being stored.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(0)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(512)))]
            [param: System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Read-only and unsigned; IBitSet's other members have dispatch ids running consecutively
        /// from 1610743810 here to 1610743822 at GetNumberOfSet.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        uint Count {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(1610743810)]
            [return: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
            get;
        }
        
        /// <summary>
        /// Each getter is its own COM call, so reading IsClear and HasSet costs two round trips.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743811)]
        bool IsClear {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(1610743811)]
            get;
        }
        
        /// <summary>
        /// Returns a bool marshaled as VARIANT_BOOL, like IsClear.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(1610743812)]
        bool HasSet {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(1610743812)]
            get;
        }
        
        /// <summary>
        /// Takes the new count as a uint with no default, so counts above int.MaxValue can be
        /// expressed.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743813)]
        void SetSize([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nNewCount);
        
        /// <summary>
        /// nCount and bOn are optional, so Set(5) compiles to Set(5, 1, true) and Set(5, 3) to
        /// Set(5, 3, true); passing bOn false needs the count written too, as in Set(5, 1, false),
        /// or a named argument bOn: false.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743814)]
        void Set(
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nStartIndex, 
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nCount = ((uint)(1)), 
                        [System.Runtime.InteropServices.InAttribute()] bool bOn = true);
        
        /// <summary>
        /// Takes a single index rather than a start and count; SetWithGrow(7) compiles to
        /// SetWithGrow(7, true).
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743815)]
        void SetWithGrow(
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nIndex, 
                        [System.Runtime.InteropServices.InAttribute()] bool bOn = true);
        
        /// <summary>
        /// Copy, Union, Intersection and Difference each take another IBitSet and return void, so
        /// none hands back a new set; a null pSource crosses as a null interface pointer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743816)]
        void Copy([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IBitSet pSource);
        
        /// <summary>
        /// Same argument shape as Copy.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743817)]
        void Union([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IBitSet pSource);
        
        /// <summary>
        /// HasIntersection below takes the same argument but returns a bool instead of void.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743818)]
        void Intersection([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IBitSet pSource);
        
        /// <summary>
        /// Returns a bool marshaled as VARIANT_BOOL and takes no other input.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743819)]
        bool HasIntersection([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IBitSet pSource);
        
        /// <summary>
        /// a.Difference(b) and b.Difference(a) are calls on different objects with different
        /// arguments, so the receiver and argument cannot be swapped freely.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743820)]
        void Difference([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IBitSet pSource);
        
        /// <summary>
        /// Compares through the native object; C# == on two IBitSet references only compares
        /// wrapper identity, not contents.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743821)]
        bool IsEqual([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IBitSet pSource);
        
        /// <summary>
        /// Both positions are required uints; an int difference such as end - start that goes
        /// negative becomes a huge value once cast to uint, e.g. -1 becomes 4294967295.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1610743822)]
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")]
        uint GetNumberOfSet(
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nStartPos, 
                        [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("PDFXEdit.ULONG_T")] uint nEndPos);
    }
}
