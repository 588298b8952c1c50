/*
 * Declares stream persistence for a COM object. After the inherited GetClassID come IsDirty, Load,
 * Save and GetSizeMax, which let callers read or write the object's state through an IStream and
 * learn the largest size saving may need.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("00000109-0000-0000-C000-000000000046")]
    public interface IPersistStream : IPersist
    {
        /// <summary>
        /// GetClassID is redeclared with new because IPersist's slot must appear in this
        /// interface's own vtable ahead of the stream methods.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        new void GetClassID(out Guid pClassID);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void IsDirty();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Load(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IStream pstm);

        /// <summary>
        /// fClearDirty is an int carrying a COM BOOL, so any nonzero value counts as true.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Save(
            [In]
            [MarshalAs(UnmanagedType.Interface)]
            IStream pstm, 
            [In]
            int fClearDirty);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void GetSizeMax(out _ULARGE_INTEGER pcbSize);
    }
}
