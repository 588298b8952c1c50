Imports System.Data.SqlClient
Imports System.IO
Imports System.ServiceProcess
Imports System.Xml
Imports Microsoft.Win32
Imports Microsoft.SqlServer.Management.Smo
Imports JalraVex
Imports JalraVex.MelranexSharedLink

' The updater's start and the members its files call that none of them holds, written from their callers; the
' Server Manager's (014) getDBPath, getDBVersion, chkFileStreamStatus, chkFullTextStatus, enableFileStream,
' checkSQLServiceExists and Stop_Service are the model of those here.
Partial Module mainMod
    Public DBName, saPwd, InstanceName, FStream, dbPath, blnCulture As String
    Public WaitDlgForm As Form
    Public docsSQL As ServiceController
    ' The folders the file-transfer steps walk (For Each dir In ...).
    Friend dir As String
    Private ReadOnly UpdateLog As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\Melranex\Update_Log.log"

    Private Declare Auto Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal procHandle As IntPtr, ByVal min As IntPtr, ByVal max As IntPtr) As Boolean

    ''' <summary>
    ''' Brings the database named in the Server key from the release SETTING.DBVERSION holds to the last of the
    ''' version history, after the licence date check, and shows the update log when a step failed.
    ''' </summary>
    <STAThread>
    Public Sub Main()
        Try
            Application.EnableVisualStyles()
            arrBuiltVersion = New ArrayList
            FillBuildVersionHistory()
            Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server")
            InstanceName = CStr(key.GetValue("SQLInstanceName"))
            DBName = CStr(key.GetValue("DBName"))
            saPwd = DecryptString(CStr(key.GetValue("DVSBSa")), "", False)
            blnInstallDBbyUs = CStr(key.GetValue("InstallDBbyUs")) = "True"
            blnCulture = CStr(key.GetValue("LNCULTURE"))
            WriteLogServer("Database update started")
            If Not ValidateTypeDate(CStr(GetCpuid()), False) Then
                WriteLogServer("The licence has expired")
                ShowUpdateLog()
                Exit Sub
            End If
            If Not OpenConn() Then
                ShowUpdateLog()
                Exit Sub
            End If
            Dim curVer As String = CStr(cmdExecuteScalar("SELECT DBVERSION FROM SETTING WHERE SR_NO = 1"))
            Dim latestVer As String = CStr(arrBuiltVersion(arrBuiltVersion.Count - 1))
            WriteLogServer("Database version " & curVer & ", latest " & latestVer)
            If curVer = latestVer Then Exit Sub
            If MessageBox.Show(My.Resources.M11, strDVTitleServer & " - " & My.Resources.Title, MessageBoxButtons.OKCancel, MessageBoxIcon.Information) <> DialogResult.OK Then Exit Sub
            WaitDlgForm = New Form With {.Text = My.Resources.App_Pleasewait, .Size = New Size(320, 100), .StartPosition = FormStartPosition.CenterScreen, .FormBorderStyle = FormBorderStyle.FixedDialog, .ControlBox = False}
            WaitDlgForm.Controls.Add(New Label With {.Text = My.Resources.App_UpdatingDB, .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
            WaitDlgForm.Show()
            Application.DoEvents()
            If DBUpdate(curVer, latestVer) Then
                cmdExecuteNonQuery("UPDATE SETTING SET DBVERSION = @DBVERSION WHERE SR_NO = 1", New ArrayList From {"DBVERSION"}, New ArrayList From {latestVer}, New ArrayList From {SqlDbType.NVarChar}, New ArrayList From {50})
                WriteLogServer("Database updated to " & latestVer)
            Else
                ShowUpdateLog()
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            ShowUpdateLog()
        Finally
            If WaitDlgForm IsNot Nothing AndAlso Not WaitDlgForm.IsDisposed Then WaitDlgForm.Close()
            If conn IsNot Nothing Then conn.Close()
        End Try
    End Sub

    ''' <summary>The updater's own log, Update_Log.log, which frmErrorLog shows.</summary>
    Public Sub WriteLogServer(ByVal action As String)
        Try
            Directory.CreateDirectory(Path.GetDirectoryName(UpdateLog.Replace("\", Path.DirectorySeparatorChar)))
            File.AppendAllText(UpdateLog, "[" & Now & "]" & vbTab & action & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub ShowUpdateLog()
        If WaitDlgForm IsNot Nothing AndAlso Not WaitDlgForm.IsDisposed Then WaitDlgForm.Hide()
        Using frm As New frmErrorLog
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>Opens conn on the database as DVSBSA (the login DBUpdate's steps use).</summary>
    Public Function OpenConn() As Boolean
        Try
            If conn IsNot Nothing AndAlso conn.State = ConnectionState.Open Then Return True
            conn = New SqlConnection(GetSQLConnectionStringBuilder(InstanceName, "DVSBSA", saPwd, DBName, "True", "True"))
            conn.Open()
            Return True
        Catch ex As Exception
            WriteLogServer("OpenConn: " & ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>Runs a procedure on conn; the lists are read by index (names without @, values, directions, the
    ''' bytes and the SqlDbType and size of each). The output parameters' values are added to bytes, in order.</summary>
    Public Sub storeProcedureNonQuery(ByVal proName As String, ByVal parameter As ArrayList, ByVal paraValue As ArrayList, ByVal direction As ArrayList, ByVal bytes As ArrayList, ByVal paramType As ArrayList, ByVal paramSize As ArrayList)
        Using cmd As New SqlCommand(proName, conn) With {.CommandType = CommandType.StoredProcedure, .CommandTimeout = 0}
            For i As Integer = 0 To parameter.Count - 1
                Dim p As New SqlParameter("@" & parameter(i).ToString, CType(paramType(i), SqlDbType), CInt(paramSize(i))) With {.Value = paraValue(i)}
                p.Direction = CType(direction(i), ParameterDirection)
                cmd.Parameters.Add(p)
            Next
            cmd.ExecuteNonQuery()
            For Each p As SqlParameter In cmd.Parameters
                If p.Direction <> ParameterDirection.Input AndAlso bytes IsNot Nothing Then bytes.Add(p.Value)
            Next
        End Using
    End Sub

    ''' <summary>The text of the first element named tag, or "" when there is none.</summary>
    Public Function getXml(ByVal xmlDoc As XmlDocument, ByVal tag As String) As String
        LastReadTag = tag
        Dim n As XmlNode = xmlDoc.GetElementsByTagName(tag).Item(0)
        Return If(n Is Nothing, "", n.InnerText)
    End Function

    ''' <summary>Adds to a user's settings document the tags of the default one (SETTING.USERSETTING_XML) that it
    ''' lacks, with their default values.</summary>
    Public Sub AddXMLTag(ByVal ver As String, ByVal xDoc As XmlDocument)
        Dim def As Object = cmdExecuteScalar("SELECT USERSETTING_XML FROM SETTING WHERE SR_NO = 1")
        If IsDBNull(def) OrElse def Is Nothing OrElse CStr(def) = "" Then Exit Sub
        Dim d As New XmlDocument
        d.LoadXml(CStr(def))
        For Each n As XmlNode In d.DocumentElement.ChildNodes
            If xDoc.DocumentElement.Item(n.Name) Is Nothing Then xDoc.DocumentElement.AppendChild(xDoc.ImportNode(n, True))
        Next
        WriteLogServer("Settings tags of " & ver & " added")
    End Sub

    ''' <summary>Brings one settings column of every row up to its default document: column of table keyed by idColumn,
    ''' against SETTING.defColumn.</summary>
    Private Function UpdateXmlColumn(ByVal ver As String, ByVal table As String, ByVal idColumn As String, ByVal column As String) As Boolean
        Try
            Dim dt As DataTable = cmdDataTable("SELECT " & idColumn & ", " & column & " FROM " & table & " WHERE " & column & " IS NOT NULL")
            For Each r As DataRow In dt.Rows
                Dim x As New XmlDocument
                x.LoadXml(If(TypeOf r(1) Is Byte(), Text.Encoding.UTF8.GetString(CType(r(1), Byte())), CStr(r(1))))
                AddXMLTag(ver, x)
                Using c As New SqlCommand("UPDATE " & table & " SET " & column & " = @X WHERE " & idColumn & " = @ID", conn)
                    c.Parameters.AddWithValue("@X", If(TypeOf r(1) Is Byte(), CObj(Text.Encoding.UTF8.GetBytes(x.OuterXml)), x.OuterXml))
                    c.Parameters.AddWithValue("@ID", r(0))
                    c.ExecuteNonQuery()
                End Using
            Next
            Return True
        Catch ex As Exception
            WriteLogServer("Error in updating " & table & "." & column & " for ver " & ver & vbCrLf & ex.ToString)
            Return False
        End Try
    End Function

    Public Function UpdateUserXML(ByVal ver As String) As Boolean
        Return UpdateXmlColumn(ver, "USERMASTER", "USERID", "USERSETTING")
    End Function

    Public Sub UpdateClientUserXML_AfterVer6(ByVal ver As String)
        UpdateXmlColumn(ver, "USERMASTER", "USERID", "USERSETTING_XML")
    End Sub

    Public Sub UpdateWebUserXML_AfterVer6(ByVal ver As String)
        UpdateXmlColumn(ver, "USERMASTER", "USERID", "WEBUSERSETTING")
    End Sub

    Public Sub UpdateExternalWebUserXML_AfterVer6(ByVal ver As String)
        UpdateXmlColumn(ver, "EXTERNALUSER", "USERID", "EXTWEBUSERSETTING")
    End Sub

    ''' <summary>Gives a user the default settings (the DEFAULTVALUE rows of UR0000) of the client, web or
    ''' external-web kind (their TAGCODE prefixes Web and Ext), or all of them.</summary>
    Public Sub AddDefaultUserSettings(ByVal userId As String, ByVal settingFor As SettingFor)
        Dim filter As String = If(settingFor = SettingFor.Web, " AND TAGCODE LIKE 'Web%'", If(settingFor = SettingFor.External, " AND TAGCODE LIKE 'Ext%'",
                               If(settingFor = SettingFor.Client, " AND TAGCODE NOT LIKE 'Web%' AND TAGCODE NOT LIKE 'Ext%'", "")))
        cmdExecuteNonQuery("INSERT INTO USER_SETTINGS (USERID, TAGCODE, DEFAULTVALUE, CURRENTVALUE) SELECT @USERID, TAGCODE, DEFAULTVALUE, DEFAULTVALUE FROM USER_SETTINGS D WHERE USERID = 'UR0000' AND @USERID <> 'UR0000'" & filter &
                           " AND NOT EXISTS (SELECT 1 FROM USER_SETTINGS U WHERE U.USERID = @USERID AND U.TAGCODE = D.TAGCODE)",
                           New ArrayList From {"USERID"}, New ArrayList From {userId}, New ArrayList From {SqlDbType.Char}, New ArrayList From {6})
    End Sub

    ''' <summary>Moves each user's client settings document (USERSETTING_XML) into USER_SETTINGS, one row per tag;
    ''' users without one get the client defaults.</summary>
    Public Sub MoveClientUserXMLtoDB()
        Dim dt As DataTable = cmdDataTable("SELECT USERID, USERSETTING_XML FROM USERMASTER WHERE USERID <> 'UR0000'")
        For Each r As DataRow In dt.Rows
            If IsDBNull(r(1)) OrElse CStr(r(1)) = "" Then
                AddDefaultUserSettings(r(0).ToString, SettingFor.Client)
                Continue For
            End If
            Dim x As New XmlDocument
            x.LoadXml(CStr(r(1)))
            For Each n As XmlNode In x.DocumentElement.ChildNodes
                cmdExecuteNonQuery("INSERT INTO USER_SETTINGS (USERID, TAGCODE, CURRENTVALUE) VALUES (@USERID, @TAGCODE, @VALUE)",
                                   New ArrayList From {"USERID", "TAGCODE", "VALUE"}, New ArrayList From {r(0).ToString, n.Name, getXml(x, n.Name)},
                                   New ArrayList From {SqlDbType.Char, SqlDbType.VarChar, SqlDbType.NVarChar}, New ArrayList From {6, 100, -1})
            Next
        Next
    End Sub

    ''' <summary>The script that renames every table to upper case, or drops every procedure, function or view.</summary>
    Public Function CreateScript(ByVal type As ObjType) As String
        Dim sql As String = ""
        Select Case type
            Case ObjType.RenameTable
                For Each r As DataRow In cmdDataTable("SELECT name FROM sys.tables WHERE name <> UPPER(name) COLLATE Latin1_General_CS_AS").Rows
                    sql &= "EXEC sp_rename '" & r(0).ToString.Replace("'", "''") & "', '" & r(0).ToString.ToUpper.Replace("'", "''") & "'" & vbCrLf
                Next
                ' A statement that changes nothing, so that no rename to do is not taken for a failure.
                If sql = "" Then sql = "SELECT 1"
            Case Else
                Dim kind As String = If(type = ObjType.DropProcedure, "PROCEDURE", If(type = ObjType.DropFunction, "FUNCTION", "VIEW"))
                Dim types As String = If(type = ObjType.DropProcedure, "'P'", If(type = ObjType.DropFunction, "'FN','IF','TF'", "'V'"))
                For Each r As DataRow In cmdDataTable("SELECT name FROM sys.objects WHERE type IN (" & types & ") AND is_ms_shipped = 0").Rows
                    sql &= "DROP " & kind & " [" & r(0).ToString.Replace("]", "]]") & "]" & vbCrLf
                Next
                If sql = "" Then sql = "SELECT 1"
        End Select
        Return sql
    End Function

    ''' <summary>The major version of the SQL Server instance conn is on.</summary>
    Public Function getDBVersion() As Integer
        Try
            Return CInt(cmdExecuteScalar("SELECT SERVERPROPERTY('productversion')").ToString.Split("."c)(0))
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            Return 0
        End Try
    End Function

    ''' <summary>As 014's: "LOG" the log file's logical name, "DB" the data file's path.</summary>
    Function getDBPath(ByVal instName As String, ByVal pwd As String, ByVal db As String, ByVal getFile As String, ByVal dbUser As String, Optional ByVal useDVSA As Boolean = False) As String
        Try
            Using c As New SqlConnection(GetSQLConnectionStringBuilder(instName, If(useDVSA, "DVSBSA", dbUser), pwd, "master", "True", "True")),
                  cmd As New SqlCommand("SELECT " & If(getFile = "LOG", "name", "physical_name") & " FROM sys.master_files WHERE database_id = DB_ID(@db) AND type_desc = @t", c)
                c.Open()
                cmd.Parameters.AddWithValue("@db", If(db, ""))
                cmd.Parameters.AddWithValue("@t", If(getFile = "LOG", "LOG", "ROWS"))
                Return cmd.ExecuteScalar().ToString
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            Return Nothing
        End Try
    End Function

    ''' <summary>As 014's: 1 FILESTREAM off on the instance, 2 the database has a FILESTREAM file, 4 it has none.</summary>
    Public Function chkFileStreamStatus(ByVal instName As String, ByVal pwd As String, ByVal db As String) As Integer
        Try
            Using c As New SqlConnection(GetSQLConnectionStringBuilder(instName, "sa", pwd, "master", "True", "True"))
                c.Open()
                If CInt(New SqlCommand("SELECT SERVERPROPERTY('FilestreamConfiguredLevel')", c).ExecuteScalar()) = 0 Then Return 1
                Dim cmd As New SqlCommand("SELECT COUNT(*) FROM sys.master_files WHERE database_id = DB_ID(@db) AND type_desc = 'FILESTREAM'", c)
                cmd.Parameters.AddWithValue("@db", If(db, ""))
                Return If(CInt(cmd.ExecuteScalar()) > 0, 2, 4)
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            Return 0
        End Try
    End Function

    Public Function chkFullTextStatus(ByVal instName As String, ByVal pwd As String) As Boolean
        Try
            Using c As New SqlConnection(GetSQLConnectionStringBuilder(instName, "sa", pwd, "master", "True", "True"))
                c.Open()
                Return CInt(New SqlCommand("SELECT FULLTEXTSERVICEPROPERTY('ISFULLTEXTINSTALLED')", c).ExecuteScalar()) <> 0
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            Return False
        End Try
    End Function

    Public Function enableFileStream(ByVal instname As String) As Boolean
        Try
            Dim fs As Object = New Management.ManagementObject("\root\Microsoft\SqlServer\ComputerManagement10:FilestreamSettings='" & instname & "'")
            fs.InvokeMethod("EnableFilestream", New Object() {2, "MELRANEX"})
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            Return False
        End Try
    End Function

    Public Function checkSQLServiceExists() As Boolean
        Try
            If blnInstallDBbyUs Then
                Using sc As New ServiceController("SQL Server (MELRANEX)")
                    sc.Status.ToString()
                End Using
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Stops the suite's service of that kind (all of them for Service.All), as 014 names them.</summary>
    Public Sub Stop_Service(ByVal intIndex As Service)
        Dim names As New Dictionary(Of Service, String) From {{Service.FileServer, "MelranexFileServer"}, {Service.OCRService, "MelranexOCRSB"},
            {Service.Misc_Service, "MelranexJobs"}, {Service.DocsAlert, "MelranexAlerts"}, {Service.SQL_Server, "MSSQL$MELRANEX"}}
        For Each s As KeyValuePair(Of Service, String) In names
            If intIndex <> Service.All AndAlso intIndex <> s.Key Then Continue For
            Try
                Using sc As New ServiceController(s.Value)
                    If sc.Status = ServiceControllerStatus.Running Then
                        sc.Stop()
                        sc.WaitForStatus(ServiceControllerStatus.Stopped)
                    End If
                End Using
            Catch ex As Exception
                WriteLogServer("Stop_Service " & s.Value & ": " & ex.Message)
            End Try
        Next
    End Sub

    ''' <summary>Copies the database's files (dbFile and the others beside it) to a SafePoint folder next to it.</summary>
    Public Sub CreateSafePoint(ByVal dbFile As String)
        Dim folder As String = Path.GetDirectoryName(dbFile)
        Dim safe As String = Path.Combine(folder, "SafePoint")
        Directory.CreateDirectory(safe)
        For Each f As String In Directory.GetFiles(folder, DBName & "*")
            File.Copy(f, Path.Combine(safe, Path.GetFileName(f)), True)
        Next
    End Sub

    ''' <summary>Attaches the database from the data and log files in the updater's database folder
    ''' (UpdaterDBLocation's parent).</summary>
    Public Function dbAttach() As Boolean
        Try
            Dim folder As String = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("UpdaterDBLocation"))
            folder = folder.Substring(0, folder.LastIndexOf("\"))
            Dim files As New Specialized.StringCollection From {folder & "\" & DBName & ".mdf", folder & "\" & DBName & "_log.ldf"}
            Dim srv As New Server(New Microsoft.SqlServer.Management.Common.ServerConnection(InstanceName, "sa", saPwd))
            srv.AttachDatabase(DBName, files)
            Return True
        Catch ex As Exception
            WriteLogServer("dbAttach: " & ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>Saves an old share link as a new public link (ShareLink's add mode).</summary>
    Public Sub SaveSharedLink(ByVal obj As ShareLink)
        obj.SaveSharedLink(SharedSaveMode.Insert, obj)
    End Sub

    ''' <summary>The SQL Server CLR types and management objects that DBUpdate installs first, as frmUpdateStatus's
    ''' copy does, for this system's bitness.</summary>
    Public Sub CLR_SMO_installation()
        Dim bits As String = If(Environment.Is64BitOperatingSystem, "X64", "X86")
        For Each msi As String In {"SQLSysClrTypes_", "SharedManagementObjects_"}
            Try
                Process.Start(Application.StartupPath & "\" & msi & bits & ".msi", "/q").WaitForExit()
            Catch ex As Exception
                WriteLogServer(ex.ToString)
            End Try
        Next
    End Sub

    ''' <summary>The cipher of the settings of older releases, as ServerProcessKeyValues reads them.</summary>
    Private Function OldDecrypt(ByVal cipherText As String) As String
        Return GalbeRio.ModMain.OldDecrypt(cipherText, "1m22vvv5", "s@1tValue", "MD5", 9, "@1B2c3D4e5F6g7H8", 192)
    End Function
End Module
