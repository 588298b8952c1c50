// EvlaVia.AuditRefType (missing from the files; written from its caller, External): what an audit event's FLG
// (procedure ADDAUDITEVENT) refers to; the explorer (Main) passes 2 when the user views a folder.
namespace EvlaVia
{
    public enum AuditRefType { FILE = 1, FOLDER = 2 }
}
