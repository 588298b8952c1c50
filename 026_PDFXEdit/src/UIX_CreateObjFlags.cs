/*
 * Creation flags and the parameter block for creating a UI object through interop.
 * UIX_CreateObjFlags holds seven single bits from 0x1 to 0x40. UIX_CreateObjParams is a sequential
 * struct with Pack 8, so its field order and types define the native layout.
 */
using System;
using System.Runtime.InteropServices;

namespace PDFXEdit
{

// ===========================================================================
// UIX_CreateObjFlags

    public enum UIX_CreateObjFlags
    {
        UIX_CreateObj_Windowed = 0x00000001,
        UIX_CreateObj_Hidden = 0x00000002,
        UIX_CreateObj_Disabled = 0x00000004,
        UIX_CreateObj_InsertBefore = 0x00000008,
        UIX_CreateObj_TouchWindow = 0x00000010,
        UIX_CreateObj_WndNoClose = 0x00000020,
        UIX_CreateObj_WndNoDropTarget = 0x00000040
    }

//---------------------------------------------------------------------------
// UIX_CreateObjParams

    [StructLayout(LayoutKind.Sequential, Pack = 8)]
    public struct UIX_CreateObjParams
    {
        /// <summary>
        /// pParent marshals as a COM interface pointer, and pImpl as a plain IUnknown, so any COM
        /// object can be passed there; null marshals as a null pointer.
        /// </summary>
        [MarshalAs(UnmanagedType.Interface)] public IUIX_Obj pParent;
        [ComAliasName("PDFXEdit.HANDLE_T")] public UInt32 hWndParent;
        [MarshalAs(UnmanagedType.IUnknown)] public Object pImpl;
        public Int32 nStdClass;
        /// <summary>
        /// nObjStyle and nCreateFlags are 64-bit; with Pack 8 they sit on 8-byte boundaries, so
        /// inserting or reordering fields before them shifts the padding and changes every later
        /// offset.
        /// </summary>
        public Int64 nObjStyle;
        public Int64 nCreateFlags;
        /// <summary>
        /// Strings marshal as UTF-16 pointers (LPWStr), except pDlgTemplates, which marshals as an
        /// ANSI string (LPStr) next to the Int32 cbDlgTemplates.
        /// </summary>
        [MarshalAs(UnmanagedType.LPWStr)] public String pThemeClassID;
        public tagRECT rc;
        [MarshalAs(UnmanagedType.LPStr)] public String pDlgTemplates;
        public Int32 cbDlgTemplates;
        [MarshalAs(UnmanagedType.LPWStr)] public String pID;
        /// <summary>
        /// hWnd, like hWndParent, is a UInt32 tagged with the HANDLE_T alias.
        /// </summary>
        [ComAliasName("PDFXEdit.HANDLE_T")] public UInt32 hWnd;
        public Int32 nInsertBefore;
        public Int32 nWndStyle;
        public Int32 nWndStyleEx;
        [MarshalAs(UnmanagedType.LPWStr)] public String pWndClassName;
    }
}
