/*
 * COM interfaces, each tied to a GUID, through which managed code drives a PDF component.
 * IPXV_Inst takes context, license key and settings sources through Init, hands out extensions by
 * name through GetExtension, and turns an operation name into an ID with Str2ID. CreateOp uses
 * that ID to build an IOperation, whose Params cab holds the inputs that Do then runs with.
 * IAFS_Inst gives a file system that turns a path string into a name object, and IPXC_Inst opens
 * an IPXC_Document from a source object. The document is written out with WriteTo and released
 * with Close, while IAUX_Inst formats error codes as text.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    /// <summary>
    /// ComImport together with TypeIdentifier lets the runtime treat this interface as the same
    /// type as any other declaration carrying this GUID, so objects from the COM library can be
    /// cast to it.
    /// </summary>
    [ComImport()]
    [Guid("FF53F225-0530-4DCA-A174-240E61969C6D")]
    [TypeIdentifier()]
    public interface IAFS_FileSys
    {
        /// <summary>
        /// The string is passed as a null-terminated UTF-16 pointer rather than a BSTR, and an
        /// omitted nFlags or pParent is sent as 0 or null.
        /// </summary>
        [DispId(0x6001000C)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IAFS_Name StringToName([In, MarshalAs(UnmanagedType.LPWStr)] string sString, [In] int nFlags = 0, [In, MarshalAs(UnmanagedType.Interface)] IAFS_Name pParent = null);
    }


    [ComImport()]
    [Guid("F4C199F2-0F2A-4E4A-80C9-F5B36D96F527")]
    [TypeIdentifier()]
    public interface IAFS_Inst
    {
        [DispId(0x60010000)]
        IAFS_FileSys DefaultFileSys { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010000)][return: MarshalAs(UnmanagedType.Interface)] get; }
    }


    [ComImport()]
    [Guid("06052A56-664B-4437-8F8C-9D697D1720B8")]
    [TypeIdentifier()]
    public interface IPXC_Inst
    {
        [DispId(0x60010007)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_Document OpenDocumentFrom(
            [In, MarshalAs(UnmanagedType.IUnknown)] object pSrc,
            [In, MarshalAs(UnmanagedType.Interface)] IPXC_DocAuthCallback pAuthCallback,
            [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgressMon = null,
            [In] uint nFlags = 0U,
            [In] uint nRestrictPerms = 0U);
    }


    [ComImport()]
    [Guid("3F5231AB-AF92-4184-A361-5A3307A3464E")]
    [TypeIdentifier()]
    public interface IAUX_Inst
    {
        [DispId(0x60010015)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string FormatHRESULT([In, MarshalAs(UnmanagedType.Error)] int nErrCode, [In] uint nFlags = 0U);
    }


    [ComImport()]
    [Guid("D726366D-34D6-49FC-A341-7B84C54CCA3E")]
    [TypeIdentifier()]
    public interface IPXV_Inst
    {
        [DispId(0x60010001)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IString CreateString([In, MarshalAs(UnmanagedType.BStr)] string sInitial = "");

        [DispId(0x60010002)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Init([In, Optional, MarshalAs(UnmanagedType.IUnknown)] object pCtx, [In, Optional, MarshalAs(UnmanagedType.BStr), DefaultParameterValue("")] string pLicKey, [In, Optional, MarshalAs(UnmanagedType.IUnknown)] object pUserSettingsSrc, [In, Optional, MarshalAs(UnmanagedType.IUnknown)] object pHistorySrc, [In, Optional, MarshalAs(UnmanagedType.IUnknown)] object pHistoryThumbsSrc, [In, Optional, DefaultParameterValue(0)] int nFlags, [In, Optional, MarshalAs(UnmanagedType.IUnknown)] object pReserved);

        [DispId(0x60010015)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object GetExtension([In, MarshalAs(UnmanagedType.BStr)] string sName);

        [DispId(0x60010026)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int Str2ID([In, MarshalAs(UnmanagedType.BStr)] string sStr, [In] bool bAddIfNotExists = true);

        [DispId(0x6001004F)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IOperation CreateOp([In] int nOpID);
    }


    [ComImport()]
    [Guid("4A690B54-0046-47E7-960E-9C2630770D20")]
    [TypeIdentifier()]
    public interface ICab
    {
        [DispId(0x60010000)]
        CoAUX_Cab Root { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010000)][return: MarshalAs(UnmanagedType.Interface)] get; }
    }


    [ComImport()]
    [Guid("96B2AE5F-BFDE-426A-A8C5-A7489C64F0C0")]
    [TypeIdentifier()]
    public interface IOperation
    {
        [DispId(0x60010001)]
        ICab Params { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60010001)][return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Do runs the operation with the values set in Params beforehand.
        /// </summary>
        [DispId(0x60010003)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Do([In] int nFlags = 0);
    }


    [ComImport()]
    [Guid("BE5B563D-C098-4971-9EFD-4E8F95D34D02")]
    [TypeIdentifier()]
    public interface IPXC_Document
    {
        [DispId(0x6001002F)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Close([In] uint nFlags = 0U);

        [DispId(0x60010031)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void WriteTo(
            [In, MarshalAs(UnmanagedType.IUnknown)] object pDest,
            [In, MarshalAs(UnmanagedType.Interface)] IProgressMon pProgress = null,
            [In] uint nFlags = 0U);
    }
}
