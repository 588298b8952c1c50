// Stand-in for PDF-XChange Editor's interop types (Interop.PDFXEdit) that the suite calls and 026 does
// not hold. PXV_Inst is made by PXV_InstStandIn (PXV_InstStandIn.cs), which hands page counting and
// page insertion on to PDFsharp; the control and cabinet coclasses stay those of 026.
using System;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    [ComImport, Guid("6F7A0A52-3C1B-4B8E-9C55-2D0B7F1E6A01"), CoClass(typeof(PXV_InstStandIn))]
    public interface PXV_Inst : IPXV_Inst { }

    [ComImport, Guid("6F7A0A52-3C1B-4B8E-9C55-2D0B7F1E6A02"), CoClass(typeof(PXV_ControlClass))]
    public interface PXV_Control : IPXV_Control, _IPXV_ControlEvents_Event { }

    [ComImport, Guid("6F7A0A52-3C1B-4B8E-9C55-2D0B7F1E6A03"), CoClass(typeof(CoAUX_CabClass))]
    public interface CoAUX_Cab : ICabNode { }

    // The control's event interface: every event comes through OnEvent.
    [ComImport, Guid("6F7A0A52-3C1B-4B8E-9C55-2D0B7F1E6A04"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _IPXV_ControlEvents
    {
        [DispId(1)] void OnEvent([In] int nEventID, [In, MarshalAs(UnmanagedType.Interface)] IEvent pEvent, [In, MarshalAs(UnmanagedType.IUnknown)] object pFrom);
    }

    public delegate void _IPXV_ControlEvents_OnEventEventHandler(int nEventID, IEvent pEvent, object pFrom);

    // The event side of the control class; 026's PXV_ControlClass and event provider declare it
    // without an OnEvent event of their own, so it carries none.
    [ComVisible(false)]
    public interface _IPXV_ControlEvents_Event { }

    public interface IOperation
    {
        ICab Params { get; }
        void Do([In, Optional, DefaultParameterValue(0)] int nFlags);
    }

    public interface IAFS_FileSys
    {
        IAFS_Name StringToName([In, MarshalAs(UnmanagedType.LPWStr)] string sName, [In, Optional, DefaultParameterValue(0)] int nFlags, [In, Optional, MarshalAs(UnmanagedType.Interface)] IAFS_Name pBaseName);
    }

    public interface IPXC_Pages
    {
        uint Count { get; }
        IPXC_Page this[[In] uint nIndex] { get; }
    }

    public enum PXC_DocumentInfoKey
    {
        DocInfo_Title = 0, DocInfo_Author = 1, DocInfo_Subject = 2, DocInfo_Keywords = 3,
        DocInfo_Creator = 4, DocInfo_Producer = 5, DocInfo_CreationDate = 6, DocInfo_ModDate = 7
    }

    public interface IPXC_DocumentInfo
    {
        string this[[In] PXC_DocumentInfoKey nKey] { get; set; }
    }
}
