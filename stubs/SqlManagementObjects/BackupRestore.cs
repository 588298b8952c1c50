// Stand-in for SQL Server Management Objects (Backup, Restore and their devices): SqlBackup,
// SqlRestore and SqlVerify send the BACKUP / RESTORE statements that SMO builds, with names and
// paths as parameters, through the Server's connection.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;

namespace Microsoft.SqlServer.Management.Smo
{
    public enum DeviceType { LogicalDevice = 0, Tape = 1, File = 2, Pipe = 3, VirtualDevice = 4, Url = 5 }
    public enum BackupActionType { Database = 0, Files = 1, Log = 2 }
    public enum RestoreActionType { Database = 0, Files = 1, OnlinePage = 2, OnlineFiles = 3, Log = 4 }

    public class BackupDeviceItem
    {
        public BackupDeviceItem() { }
        public BackupDeviceItem(string name, DeviceType deviceType) { Name = name; DeviceType = deviceType; }
        public string Name { get; set; }
        public DeviceType DeviceType { get; set; } = DeviceType.File;
    }

    public class BackupDeviceList : List<BackupDeviceItem>
    {
        public void AddDevice(string name, DeviceType deviceType) => Add(new BackupDeviceItem(name, deviceType));
        public BackupDeviceItem Item(int index) => this[index];
    }

    public class RelocateFile
    {
        public RelocateFile() { }
        public RelocateFile(string logicalFileName, string physicalFileName) { LogicalFileName = logicalFileName; PhysicalFileName = physicalFileName; }
        public string LogicalFileName { get; set; }
        public string PhysicalFileName { get; set; }
    }

    public abstract class BackupRestoreBase
    {
        public BackupDeviceList Devices { get; } = new BackupDeviceList();
        public string Database { get; set; }
        public bool ContinueAfterError { get; set; }
        public bool NoRecovery { get; set; }
        public bool Checksum { get; set; }

        // " FROM/TO DISK = @d0, DISK = @d1" with the device names as parameters.
        internal string DeviceClause(Dictionary<string, object> p)
        {
            var parts = new List<string>();
            for (int i = 0; i < Devices.Count; i++)
            {
                p["@d" + i] = Devices[i].Name;
                // Every device type except Tape is sent as DISK = here, including a logical device
                // and a URL. SMO instead names a logical backup device as it stands and writes URL
                // = for a URL device.
                parts.Add((Devices[i].DeviceType == DeviceType.Tape ? "TAPE" : "DISK") + " = @d" + i);
            }
            return string.Join(", ", parts);
        }

        internal static void Run(Server server, string sql, Dictionary<string, object> p)
        {
            // A failing BACKUP or RESTORE reaches the caller here as the SqlException itself,
            // whereas SMO throws a FailedOperationException with the server's error as its inner
            // exception.
            using (var cmd = server.ConnectionContext.NewCommand(sql, p)) cmd.ExecuteNonQuery();
        }
    }

    public class Backup : BackupRestoreBase
    {
        public BackupActionType Action { get; set; } = BackupActionType.Database;
        public bool Incremental { get; set; }
        public bool Initialize { get; set; }
        public string BackupSetName { get; set; }
        public string BackupSetDescription { get; set; }
        public bool CopyOnly { get; set; }

        public void SqlBackup(Server srv)
        {
            var p = new Dictionary<string, object> { ["@db"] = Database };
            var with = new List<string> { Initialize ? "INIT" : "NOINIT" };
            if (Incremental && Action == BackupActionType.Database) with.Add("DIFFERENTIAL");
            if (CopyOnly) with.Add("COPY_ONLY");
            if (Checksum) with.Add("CHECKSUM");
            if (ContinueAfterError) with.Add("CONTINUE_AFTER_ERROR");
            if (NoRecovery && Action == BackupActionType.Log) with.Add("NORECOVERY");
            if (BackupSetName != null) { p["@name"] = BackupSetName; with.Add("NAME = @name"); }
            if (BackupSetDescription != null) { p["@desc"] = BackupSetDescription; with.Add("DESCRIPTION = @desc"); }
            var sql = (Action == BackupActionType.Log ? "BACKUP LOG @db TO " : "BACKUP DATABASE @db TO ")
                      + DeviceClause(p) + " WITH " + string.Join(", ", with);
            Run(srv, sql, p);
        }
    }

    public class Restore : BackupRestoreBase
    {
        public RestoreActionType Action { get; set; } = RestoreActionType.Database;
        public List<RelocateFile> RelocateFiles { get; } = new List<RelocateFile>();
        public bool ReplaceDatabase { get; set; }
        public int FileNumber { get; set; }

        public void SqlRestore(Server srv)
        {
            var p = new Dictionary<string, object> { ["@db"] = Database };
            var with = new List<string>();
            for (int i = 0; i < RelocateFiles.Count; i++)
            {
                p["@ml" + i] = RelocateFiles[i].LogicalFileName;
                p["@mp" + i] = RelocateFiles[i].PhysicalFileName;
                with.Add("MOVE @ml" + i + " TO @mp" + i);
            }
            if (FileNumber > 0) with.Add("FILE = " + FileNumber);
            if (ReplaceDatabase) with.Add("REPLACE");
            if (ContinueAfterError) with.Add("CONTINUE_AFTER_ERROR");
            if (Checksum) with.Add("CHECKSUM");
            with.Add(NoRecovery ? "NORECOVERY" : "RECOVERY");
            var sql = (Action == RestoreActionType.Log ? "RESTORE LOG @db FROM " : "RESTORE DATABASE @db FROM ")
                      + DeviceClause(p) + " WITH " + string.Join(", ", with);
            Run(srv, sql, p);
        }

        public bool SqlVerify(Server srv) => SqlVerify(srv, out _);

        // RESTORE VERIFYONLY: True when the backup set is whole and readable, else False with the
        // server's message.
        public bool SqlVerify(Server srv, out string errorMessage)
        {
            var p = new Dictionary<string, object>();
            try
            {
                Run(srv, "RESTORE VERIFYONLY FROM " + DeviceClause(p), p);
                errorMessage = null;
                return true;
            }
            catch (SqlException ex)
            {
                errorMessage = ex.Message;
                return false;
            }
        }

        // RESTORE FILELISTONLY: the database and log files held in the backup.
        public DataTable ReadFileList(Server srv) => Query(srv, "RESTORE FILELISTONLY FROM ");

        // RESTORE HEADERONLY: the backup sets held on the devices.
        public DataTable ReadBackupHeader(Server srv) => Query(srv, "RESTORE HEADERONLY FROM ");

        private DataTable Query(Server srv, string head)
        {
            var p = new Dictionary<string, object>();
            var t = new DataTable();
            using (var cmd = srv.ConnectionContext.NewCommand(head + DeviceClause(p), p))
            using (var da = new SqlDataAdapter(cmd)) da.Fill(t);
            return t;
        }
    }
}
