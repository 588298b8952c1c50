/*
 * Declares the managed view of a native COM numeric edit filter, so every call goes through the
 * native object and no managed logic runs here. Edit-control events arrive through the EditFilter_
 * callbacks. The remaining members read and write a double Value, its bounds, display formatting,
 * character filters, named values and a conversion table. Because the interface is IUnknown-based,
 * native slot positions follow declaration order, so members must not be reordered, inserted or
 * removed.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    /// <summary>
    /// ComImport with a fixed Guid binds this declaration to one native interface, while
    /// DefaultMember together with DispId(0) on Value makes Value the default member for late-bound
    /// callers.
    /// </summary>
    [ComImport]
    [Guid("E3B769D7-49DD-4FD9-8CEC-B524F910B7EB")]
    [DefaultMember("Value")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IUIX_NumEditFilter : IUIX_EditFilterCallbacks
    {
        /// <summary>
        /// These callback declarations fill the first slots after IUnknown in exactly this order,
        /// and moving any of them would shift every later member onto the wrong native function.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditFilter_OnInit([In][MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditFilter_OnFinal([In][MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);

        /// <summary>
        /// The incoming text is marshaled as a null-terminated wide string, while the returned text
        /// comes back as a BSTR that the marshaler converts to a managed string and frees.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string EditFilter_OnInsertText([In][MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, [In][MarshalAs(UnmanagedType.LPWStr)] string sText, [In] int nLen, [In] int nInsertLen);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditFilter_OnSpin([In][MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, [In] int nSpinDir);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditFilter_OnSetFocus([In][MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditFilter_OnLostFocus([In][MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditFilter_OnChanged([In][MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditFilter_OnKeyDown([In][MarshalAs(UnmanagedType.Interface)] IUIX_Edit pEdit, int nKeyCode, int nFlags);

        /// <summary>
        /// Unlike the event callbacks above, EditFilter_Commit takes no edit argument, and its bool
        /// result uses the COM interop default, VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool EditFilter_Commit();

        /// <summary>
        /// Value is a double with separate native getter and setter slots, unlike CommitedValue
        /// further down, which has only a getter.
        /// </summary>
        [DispId(0)]
        double Value
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(TypeLibFuncFlags.FUiDefault)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(TypeLibFuncFlags.FUiDefault)]
            [param: In]
            set;
        }

        /// <summary>
        /// The double arrives as the return value and bOK through an out parameter, and both are
        /// filled by the same native call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        double GetDispValue([Optional][DefaultParameterValue(false)] out bool bOK);

        /// <summary>
        /// Only nMin and nMax are required and the C# defaults fill the rest, so Setup(0, 100)
        /// sends coefficient 1.0, precision 0, no trimming, an empty pattern and step 0.0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Setup([In] double nMin, [In] double nMax, [In] double nDispCoef = 1.0, [In] int nDispPrec = 0, [In] bool bTrimTrailingZeros = false, [In][MarshalAs(UnmanagedType.BStr)] string pDispPattern = "", [In] double nScrollStep = 0.0);

        /// <summary>
        /// ConvTbl is exchanged as an interface pointer to an IUIX_NumEditFilterConvTbl rather than
        /// as marshaled data.
        /// </summary>
        [DispId(1610743812)]
        IUIX_NumEditFilterConvTbl ConvTbl
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: MarshalAs(UnmanagedType.Interface)]
            [param: In]
            set;
        }

        [DispId(1610743814)]
        string AllowedChars
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1610743816)]
        string DeniedChars
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1610743818)]
        double DispCoef
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }

        [DispId(1610743820)]
        string DispPattern
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(1610743822)]
        bool UndefinedValue
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }

        /// <summary>
        /// TextToValue parses the BSTR through the native object and returns the double together
        /// with a bOK flag, just as GetDispValue does.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        double TextToValue([In][MarshalAs(UnmanagedType.BStr)] string sText, [Optional][DefaultParameterValue(false)] out bool bOK);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddNamedVal([MarshalAs(UnmanagedType.BStr)] string sName, double nVal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveAllNamedValues();

        /// <summary>
        /// SetMinMax sets both bounds in one call, and GetMinMax returns them as two out doubles in
        /// the same order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetMinMax([In] double nMin, [In] double nMax);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetMinMax(out double nMin, out double nMax);

        [DispId(1610743829)]
        int DispPrec
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }

        [DispId(1610743831)]
        bool TrimTrailingZeros
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }

        [DispId(1610743833)]
        double ScrollStep
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }

        /// <summary>
        /// CommitedValue has only a getter, so managed code can read it but cannot assign it.
        /// </summary>
        [DispId(1610743835)]
        double CommitedValue
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
    }
}
