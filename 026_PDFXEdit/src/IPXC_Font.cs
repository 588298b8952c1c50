/*
 * Declares the COM view of a font in a PDF document. It exposes the font's type, name, subtype and
 * embedded and vertical flags, its document and raw PDF object, and a matrix and bounding box
 * returned as structures. It also provides font info, CID system info through out parameters,
 * substitution data and a ToUnicode CMap. Calls use the IUnknown vtable, so member order must
 * match the native interface.
 */
#pragma warning disable 108, 114

namespace PDFXEdit
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    [ComImport]
    [System.Runtime.InteropServices.GuidAttribute("65DF6A11-A716-4CCD-8C93-1BF11724E41C")]
    [TypeLibType((short)0x80)]
    [InterfaceType((short)1)]
    public interface IPXC_Font
    {
        
        [DispId(0x60050000)]
        PXC_FontType Type
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(0x60050001)]
        IPXC_Document Document
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(0x60050002)]
        IPXS_PDFVariant PDFObject
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        [DispId(0x60050003)]
        string Name
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
        
        [DispId(0x60050004)]
        [ComAliasName("PDFXEdit.ULONG_T")]
        uint Subtype
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: ComAliasName("PDFXEdit.ULONG_T")]
            get;
        }
        
        [DispId(0x60050005)]
        bool IsEmbedded
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        
        [DispId(0x60050006)]
        bool Vertical
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// GetMatrix and GetBBox are plain methods rather than properties, and each returns its
        /// PXC_ structure by value, so the caller gets a copy.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        PXC_Matrix GetMatrix();
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        PXC_Rect GetBBox();
        
        [DispId(0x60050009)]
        IPXC_DocFontsInfo FontInfo
        {
            [MethodImplAttribute(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// All three values arrive through out parameters in one call: the two strings are copied
        /// from BSTRs that the marshaler frees, and nSupplement is a 32-bit unsigned value.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void GetCMapCIDSystemInfo([MarshalAs(UnmanagedType.BStr)] out string sRegistry, [MarshalAs(UnmanagedType.BStr)] out string sOrdering, [ComAliasName("PDFXEdit.ULONG_T")] out uint nSupplement);
        
        /// <summary>
        /// Returns an IMemBlock and a 32-bit value typed with the HANDLE_T alias; the alias changes
        /// only the recorded name, not the marshaled size.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        void GetSubstitutionData([MarshalAs(UnmanagedType.Interface)] out IMemBlock pFontData, [ComAliasName("PDFXEdit.HANDLE_T")] out uint nHFont);
        
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IPXC_CMap GetToUnicode();
    }
}
