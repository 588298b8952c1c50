// The client's settings (HKCU Software\Melranex\DVSB) as the client's setup and login leave them for the user who
// signed in: the administrator UR0001 on the database scripts/sqlserver.sh made. Run by csharp after that script:
//   SQLSTANDIN_PORT=14333 csharp -r:004_GalbeRio/src/bin/Debug/net48/GalbeRio.dll scripts/client-settings.cs
var env = System.Environment.GetEnvironmentVariables();
string port = (string)env["SQLSTANDIN_PORT"] ?? "14333", db = (string)env["DVSB_DB"] ?? "DVSB", pwd = (string)env["DVSB_SAPWD"] ?? "standin";
var key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"Software\Melranex\DVSB");
key.SetValue("SYSLG", "UR0001");
key.SetValue("SQLINSTANCENAME", "127.0.0.1," + port);
key.SetValue("DBNAME", db);
key.SetValue("DBPWD", GalbeRio.ModMain.EncryptString(pwd, "1m22vvv5"));   // the DVSBSA password, as the client's setup stores it
key.SetValue("LNCULTURE", "en-US");
key.SetValue("LIn", "True");   // signed in: the add-ins ask for it (and a running dvClient) before each job
// Windows reads a value under any spelling; Mono's registry only under the one written: 055's repository dialog
// (client mode) asks for these.
foreach (var n in new[] { "SQLINSTANCENAME:SQLInstanceName", "DBNAME:DBName", "DBPWD:DBpwd" })
    key.SetValue(n.Split(':')[1], key.GetValue(n.Split(':')[0]));
key.SetValue("shortcut", "DV@MW@RECENT@SEARCH@SAVESEARCH");   // the repository dialog's side bar: every entry it knows
key.Close();
// The user's Melranex folder (ApplicationData), which the installer makes: the client keeps its check-out and view lists there.
System.IO.Directory.CreateDirectory(System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData), "Melranex"));
System.Console.WriteLine("client settings set: SYSLG=UR0001 SQLINSTANCENAME=127.0.0.1," + port + " DBNAME=" + db);
// The user's working folder (user setting DVPath, ending with a separator): the scanning station keeps its scanned
// pages and ADR templates under it (<DVPath>Melranex/Scanner, <DVPath>Melranex/ADR).
LoadAssembly("System.Data");
string dvpath = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData), "DVSB") + System.IO.Path.DirectorySeparatorChar;
using (var c = new System.Data.SqlClient.SqlConnection("Data Source=127.0.0.1," + port + ";Initial Catalog=" + db + ";User ID=DVSBSA;Password=" + pwd))
{
    c.Open();
    var cmd = new System.Data.SqlClient.SqlCommand("DELETE FROM USER_SETTINGS WHERE USERID='UR0001' AND TAGCODE='DVPath'; INSERT INTO USER_SETTINGS (USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE) VALUES ('UR0001','DVPath',@P,@P)", c);
    cmd.Parameters.AddWithValue("@P", dvpath);
    cmd.ExecuteNonQuery();
}
System.Console.WriteLine("user setting DVPath=" + dvpath);
