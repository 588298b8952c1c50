// Stand-in for PDF-XChange Editor's interop types (Interop.PDFXEdit): the structures that 026_PDFXEdit
// names but does not hold. The Windows ones have their Windows layouts; the PDF-XChange ones that
// the suite never fills in carry only the fields their names imply.
using System;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    [StructLayout(LayoutKind.Sequential, Pack = 4)] public struct tagRECT { public int left; public int top; public int right; public int bottom; }
    [StructLayout(LayoutKind.Sequential, Pack = 4)] public struct tagPOINT { public int x; public int y; }
    [StructLayout(LayoutKind.Sequential, Pack = 4)] public struct tagPOINTF { public float x; public float y; }
    [StructLayout(LayoutKind.Sequential, Pack = 4)] public struct tagSIZE { public int cx; public int cy; }
    [StructLayout(LayoutKind.Sequential, Pack = 4)] public struct _POINTL { public int x; public int y; }
    [StructLayout(LayoutKind.Sequential, Pack = 8)] public struct _LARGE_INTEGER { public long QuadPart; }
    [StructLayout(LayoutKind.Sequential, Pack = 8)] public struct _ULARGE_INTEGER { public ulong QuadPart; }
    [StructLayout(LayoutKind.Sequential, Pack = 4)] public struct _FILETIME { public uint dwLowDateTime; public uint dwHighDateTime; }
    [StructLayout(LayoutKind.Sequential, Pack = 4)] public struct _RemotableHandle { public int fContext; public IntPtr u; }
    [StructLayout(LayoutKind.Sequential, Pack = 4)] public struct _CERT_CONTEXT { public uint dwCertEncodingType; public IntPtr pbCertEncoded; public uint cbCertEncoded; public IntPtr pCertInfo; public IntPtr hCertStore; }
    [StructLayout(LayoutKind.Sequential, Pack = 4)] public struct tagFORMATETC { public ushort cfFormat; public IntPtr ptd; public uint dwAspect; public int lindex; public uint tymed; }
    [StructLayout(LayoutKind.Sequential, Pack = 4)] public struct tagSTATDATA { public tagFORMATETC formatetc; public uint advf; [MarshalAs(UnmanagedType.Interface)] public object pAdvSink; public uint dwConnection; }
    [StructLayout(LayoutKind.Sequential, Pack = 8)]
    public struct tagSTATSTG
    {
        [MarshalAs(UnmanagedType.LPWStr)] public string pwcsName; public uint type; public _ULARGE_INTEGER cbSize;
        public _FILETIME mtime; public _FILETIME ctime; public _FILETIME atime; public uint grfMode; public uint grfLocksSupported;
        public Guid clsid; public uint grfStateBits; public uint reserved;
    }
    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct tagBIND_OPTS2 { public uint cbStruct; public uint grfFlags; public uint grfMode; public uint dwTickCountDeadline; public uint dwTrackFlags; public uint dwClassContext; public uint locale; public IntPtr pServerInfo; }

    // The PDF transformation matrix [a b c d e f].
    [StructLayout(LayoutKind.Sequential, Pack = 8)] public struct PXC_Matrix { public double a; public double b; public double c; public double d; public double e; public double f; }
    [StructLayout(LayoutKind.Sequential, Pack = 4)] public struct PXC_MatrixF { public float a; public float b; public float c; public float d; public float e; public float f; }
    [StructLayout(LayoutKind.Sequential, Pack = 8)] public struct PXC_Destination { public uint nPageNum; public int nType; public uint nNullFlags; [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)] public double[] dValues; }
    [StructLayout(LayoutKind.Sequential, Pack = 8)] public struct PXC_AnnotBorder { public int nStyle; public double nWidth; [MarshalAs(UnmanagedType.Interface)] public object DashArray; }
    [StructLayout(LayoutKind.Sequential, Pack = 8)] public struct PXC_CalGray { [MarshalAs(UnmanagedType.ByValArray, SizeConst = 3)] public double[] WhitePoint; [MarshalAs(UnmanagedType.ByValArray, SizeConst = 3)] public double[] BlackPoint; public double Gamma; }
    [StructLayout(LayoutKind.Sequential, Pack = 8)] public struct PXC_CalRGB { [MarshalAs(UnmanagedType.ByValArray, SizeConst = 3)] public double[] WhitePoint; [MarshalAs(UnmanagedType.ByValArray, SizeConst = 3)] public double[] BlackPoint; [MarshalAs(UnmanagedType.ByValArray, SizeConst = 3)] public double[] Gamma; [MarshalAs(UnmanagedType.ByValArray, SizeConst = 9)] public double[] Matrix; }
    [StructLayout(LayoutKind.Sequential, Pack = 8)] public struct PXC_CalLab { [MarshalAs(UnmanagedType.ByValArray, SizeConst = 3)] public double[] WhitePoint; [MarshalAs(UnmanagedType.ByValArray, SizeConst = 3)] public double[] BlackPoint; [MarshalAs(UnmanagedType.ByValArray, SizeConst = 4)] public double[] Range; }
    [StructLayout(LayoutKind.Sequential, Pack = 4)] public struct IXC_PageBlockData { public int x; public int y; public int width; public int height; public IntPtr pData; public int nStride; }
}
