// Run by scripts/sqlserver.sh with Mono's csharp shell: creates the database on the SQL Server stand-in from
// 014_ServerApplication's scripts the way setupStatus.CreateDatabase_Table_functions does (batches split at GO,
// the same replacements), then sets the registry values the programs read (HKLM Software\Melranex\DVSB\Server).
using System.Data.SqlClient;
using System.IO;
using System.Text.RegularExpressions;

var env = System.Environment.GetEnvironmentVariables();
string port = (string)env["SQLSTANDIN_PORT"], src = (string)env["DVSB_SQL_DIR"], db = (string)env["DVSB_DB"], docs = (string)env["DVSB_DOCS"], pwd = (string)env["DVSB_SAPWD"], adminPwd = (string)env["DVSB_ADMINPWD"];
// Setup stores each password as GalbeRio encrypts it (frmSetup: EncryptString(value, "1m22vvv5")).
System.Func<string, string> Enc = v => GalbeRio.ModMain.EncryptString(v, "1m22vvv5");
string instance = "127.0.0.1," + port;
var cs = new SqlConnectionStringBuilder { DataSource = instance, UserID = "sa", Password = pwd, InitialCatalog = "master", Encrypt = true, TrustServerCertificate = true };

System.Action<SqlConnection, string> RunScript = (c, text) =>
{
    foreach (var batch in Regex.Split(text, @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase))
        if (batch.Trim().Length > 0) new SqlCommand(batch, c) { CommandTimeout = 0 }.ExecuteNonQuery();
};
System.Func<string, string> Read = name => File.ReadAllText(Path.Combine(src, name));

try {
using (var c = new SqlConnection(cs.ConnectionString))
{
    c.Open();
    var exists = new SqlCommand("SELECT COUNT(*) FROM sys.databases WHERE name = @n", c);
    exists.Parameters.AddWithValue("@n", db);
    if (System.Convert.ToInt32(exists.ExecuteScalar()) == 0)
    {
        new SqlCommand("EXEC sp_configure filestream_access_level, 1 RECONFIGURE WITH OVERRIDE", c).ExecuteNonQuery();
        RunScript(c, Read("DVSBDATABASE.sql").Replace(@"C:\DVSB Data\DB", docs + @"\DB").Replace(@"C:\DVSB Data", docs));
        RunScript(c, Regex.Replace(Read("DVSBTABLE.sql"), @"\bDVSB\b", db));
        RunScript(c, Regex.Replace(Read("DVSBFUN.sql"), @"\bDVSB\b", db));
        RunScript(c, Regex.Replace(Regex.Replace(Read("DVSBPROC.sql"), @"\bDVSB\b", db), "<<SampleXXXDatabase>>", "None"));
        RunScript(c, Regex.Replace(Read("DEFAULTEFORMS.sql"), @"\bDVSB\b", db));
        RunScript(c, Read("CREATEMELRANEXLOGIN.sql").Replace("DVSBSA_8uSr@CLd8", pwd.Replace("'", "''")));
        // Setup's last step copies the stored (encrypted) Adminpwd into the administrator's row (setupStatus).
        var admin = new SqlCommand("USE [" + db.Replace("]", "]]") + "]; UPDATE USERMASTER SET PASSWARD=@p WHERE USERID='UR0001'", c);
        admin.Parameters.AddWithValue("@p", Enc(adminPwd));
        admin.ExecuteNonQuery();
        // Setup's icon step (setupStatus.Default_xmlIcon): the folder ('F') and cabinet ('D') icons of 014's DefaultFiles
        // into ICONMASTER, in its order; the server numbers them (1 is the default folder icon).
        string icons = Path.Combine(src, "DefaultFiles");
        var files = new System.Collections.Generic.List<string[]> { new[] { @"FOLDERICON/Folder01.gif", "F" }, new[] { @"CABINETICON/Cabinet01.gif", "D" } };
        foreach (var d in new[] { new[] { "FOLDERICON", "F" }, new[] { "CABINETICON", "D" }, new[] { "CABINETICON10.7", "D" }, new[] { "FOLDERICON10.7", "F" } })
        {
            var pngs = Directory.GetFiles(Path.Combine(icons, d[0]), "*.png");
            System.Array.Sort(pngs);
            foreach (var f in pngs) files.Add(new[] { f, d[1] });
        }
        foreach (var f in files)
        {
            var icon = new SqlCommand("INSERT ICONMASTER (ICON,ICONTYPE) VALUES (@ICO,@T)", c);
            icon.Parameters.AddWithValue("@ICO", File.ReadAllBytes(Path.Combine(icons, f[0])));
            icon.Parameters.AddWithValue("@T", f[1]);
            icon.ExecuteNonQuery();
        }
        System.Console.WriteLine("database " + db + " created");
    }
}
} catch (System.Exception e) { System.Console.Error.WriteLine(e.Message); System.Environment.Exit(1); }

var key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@"Software\Melranex\DVSB\Server");
// In the forms setup writes and the Server Manager reads: HOST\INSTANCE (the client connects by the port when one is
// given) and the repository folder ending in "\DVSB Data" (MONO_IOMAP=all maps the backslash).
key.SetValue("SQLInstanceName", @"127.0.0.1\MELRANEX," + port);
key.SetValue("DBName", db);
key.SetValue("DBUser", "sa");
key.SetValue("SAPwd", Enc(pwd));
key.SetValue("DVSBSa", Enc(pwd));
key.SetValue("Adminpwd", Enc(adminPwd));
key.SetValue("DocsLocation", Path.GetDirectoryName(docs) + @"\" + Path.GetFileName(docs));
key.SetValue("InstallDBbyUs", "True");
key.SetValue("FileStreamExist", "True");
// Service-down alerts on, as setup's installer (014 fmrser) leaves them: the alert service (002) reads it at each check.
if (key.GetValue("SendServiceAlert") == null) key.SetValue("SendServiceAlert", "True");
// The OCR service on, as setup's installer (014 fmrser) leaves it: Start all starts it then.
if (key.GetValue("OCRService") == null) key.SetValue("OCRService", "True");
// The alert service (002) restarts a stuck OCR service when this is set; setup (014 fmrser) writes it "TRUE".
if (key.GetValue("RestartOCRService") == null) key.SetValue("RestartOCRService", "TRUE");
// The proxy settings setup leaves empty (no proxy chosen yet: the Proxy tab falls back to its second option).
foreach (var v in new[] { "PxSetting", "PxIP", "PxPort", "PxUser", "PxPwd" })
    if (key.GetValue(v) == null) key.SetValue(v, "");
key.Close();
// The e-mail capture service (047) reads the same values under its own key.
key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@"Software\Melranex\TORRIVEL\Server");
key.SetValue("SQLInstanceName", instance);
key.SetValue("DBName", db);
key.SetValue("TORRIVELSa", Enc(pwd));
key.Close();
// The scheduled backup's settings as setup leaves them (014 fmrser's defaults and the folder frmSetup asks for):
// DVSB_BACKUP (~/DVSB Backup), one file per full backup, every set kept, no scheduled full backup yet.
var bkey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@"Software\Melranex\DVSB\Server");
string backup = (string)env["DVSB_BACKUP"] ?? Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile), "DVSB Backup");
Directory.CreateDirectory(backup);
foreach (var v in new[] { new[] { "schBackupLocation", backup }, new[] { "SPLITSCHBACKUP", "1" }, new[] { "bkSets", "-1" }, new[] { "backupflag", "manual" } })
    if (bkey.GetValue(v[0]) == null) bkey.SetValue(v[0], v[1]);
bkey.Close();
// The web manager's (017, brareRel) values its installer sets: "remember me" off, no remembered user.
var wkey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@"Software\Melranex\DVWeb");
if (wkey.GetValue("RemPass") == null) { wkey.SetValue("RemPass", "False"); wkey.SetValue("UserID", ""); }
wkey.Close();
// The log folders the installer makes (the programs write DVServer_Log.log and DVClient_Log.log there).
foreach (var f in new[] { System.Environment.SpecialFolder.CommonApplicationData, System.Environment.SpecialFolder.ApplicationData })
    try { System.IO.Directory.CreateDirectory(System.IO.Path.Combine(System.Environment.GetFolderPath(f), "Melranex")); } catch (System.Exception) { }
System.Console.WriteLine("registry set: SQLInstanceName=127.0.0.1\\MELRANEX," + port + " DBName=" + db);
