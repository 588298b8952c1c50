/*
 * Notification codes for command events and a struct that carries one notification across interop.
 * The codes are consecutive integers 1 to 7, not bit flags, so OR-ing two of them yields another
 * code, e.g. Exec | BeforeShowPopup is 3, PopupShowed.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace PDFXEdit
{

// ===========================================================================
// UIX_CmdNotifyCodes

    public enum UIX_CmdNotifyCodes
    {
        UIX_CmdNotify_Exec = 0x00000001,
        UIX_CmdNotify_BeforeShowPopup = 0x00000002,
        UIX_CmdNotify_PopupShowed = 0x00000003,
        UIX_CmdNotify_BeforeHidePopup = 0x00000004,
        UIX_CmdNotify_PopupClosed = 0x00000005,
        UIX_CmdNotify_CtlNotify = 0x00000006,
        UIX_CmdNotify_LinkClicked = 0x00000007
    }

//---------------------------------------------------------------------------
// UIX_CmdNotifyData

    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct UIX_CmdNotifyData
    {
        /// <summary>
        /// Sequential layout with Pack 4 fixes the native field offsets, so the order and types of
        /// these fields must not change; nCode is a plain Int32, so comparing it with an enum
        /// member needs a cast.
        /// </summary>
        public Int32 nCode;
        /// <summary>
        /// The three interface fields marshal as COM interface pointers; a null reference marshals
        /// as a null pointer.
        /// </summary>
        [MarshalAs(UnmanagedType.Interface)] public IUIX_Cmd pCmd;
        [MarshalAs(UnmanagedType.Interface)] public IUIX_CmdItem pItem;
        [MarshalAs(UnmanagedType.Interface)] public IUIX_Obj pOwner;
        /// <summary>
        /// pData is a 32-bit unsigned field tagged with the PARAM_T alias.
        /// </summary>
        [ComAliasName("PDFXEdit.PARAM_T")] public UInt32 pData;
    }
}
