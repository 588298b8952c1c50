// Stand-in for the record-management library, which no file of the first commit holds. 014's frmServer
// only creates it (with the access mode and the user) at load; nothing calls it further.
namespace RecordManagement
{
    public class ClsRecordMgt
    {
        public enum RecordMgtAccess { Following }

        public RecordMgtAccess Access { get; }
        public string UserId { get; }

        public ClsRecordMgt(RecordMgtAccess access, string userId)
        {
            Access = access;
            UserId = userId;
        }
    }
}
