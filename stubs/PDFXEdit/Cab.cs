// Stand-in for PDF-XChange Editor's interop types (Interop.PDFXEdit): the members of the cabinet
// interfaces (ICab, ICabNode) that the suite calls and 026's copies of them lack, and their extern
// declarations on 026's CoAUX_CabClass.
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace PDFXEdit
{
    public partial interface ICab
    {
        ICabNode Root { [return: MarshalAs(UnmanagedType.Interface)] get; }
    }

    public partial interface ICabNode
    {
        // A child node by key (string) or index (number).
        CoAUX_Cab this[[In, MarshalAs(UnmanagedType.Struct)] object itemIdentity, [In] CabDataTypeID nType = CabDataTypeID.dt_Invalid] { [return: MarshalAs(UnmanagedType.Interface)] get; }
        // The node's value.
        object v { [return: MarshalAs(UnmanagedType.Struct)] get; [param: In, MarshalAs(UnmanagedType.Struct)] set; }
        // The node's value as an object.
        object Unknown { [return: MarshalAs(UnmanagedType.IUnknown)] get; [param: In, MarshalAs(UnmanagedType.IUnknown)] set; }
    }

    public partial class CoAUX_CabClass
    {
        public virtual extern ICabNode Root { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        public virtual extern CoAUX_Cab this[object itemIdentity, CabDataTypeID nType = CabDataTypeID.dt_Invalid] { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        public virtual extern object v { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
        public virtual extern object Unknown { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] set; }
    }
}
