' Applies database schema and data migrations in order, for every version in arrBuiltVersion after
' the installed one. DBUpdate tries to install SMO, then opens one SMO Server over the shared
' connection conn and walks the version list. Each version gets its own branch: an interactive
' flat-file import, hand-written data fixes, an UpdateScript call, or an embedded SQL resource run
' inside a transaction. Per-version user-XML and eForm steps follow each branch. Failures inside a
' branch are mostly logged and passed to ShowUpdateLog, while an exception that escapes any branch
' ends the whole run with False.
Option Explicit On

Imports System.Management
Imports System.Data.SqlClient
Imports System.Data
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Imports System.Drawing.Graphics
Imports System.IO
Imports System.IO.File
Imports Microsoft.SqlServer.Management.Smo
Imports System.Text
Imports System.ServiceProcess
Imports UnrarNET
Imports GalbeRio
Imports Microsoft.SqlServer.Management.Smo.agent

Partial Module mainMod



    ''' <summary>
    ''' Returns True once every later version has been processed, and False only when an exception
    ''' reaches the outer Catch, which stops all remaining versions.
    ''' </summary>
    Private Function DBUpdate(curVer As String, LatestVer As String) As Boolean
        Dim dispScript As String
        Try
            Dim srv As Server
            ' The upgrade starts with the version after curVer. If arrBuiltVersion is
            ' {"4.5.0515","5.0.0930","5.5.0726"} and curVer is "4.5.0515", IndexOf gives 0 and
            ' stPos is 1. An unknown curVer gives -1 + 1 = 0, so the whole list is applied.
            Dim stPos As Int16 = arrBuiltVersion.IndexOf(curVer) + 1
            ' An SMO install failure is only logged, so the run goes on and relies on SMO already
            ' being usable when the Server object is built below.
            Try
                CLR_SMO_installation()
                WriteLogServer("SMO installed successfully")
            Catch ex As Exception
                WriteLogServer("SMO Installation failed")
            End Try

            ' The Server wraps the same SqlConnection that the cmd* helpers use, so transactions
            ' begun through ConnectionContext run on that shared connection.
            srv = New Server(New Microsoft.SqlServer.Management.Common.ServerConnection(conn))

            ' The counter is Int16, so the list can hold at most 32767 entries before the counter
            ' overflows.
            For i As Int16 = stPos To arrBuiltVersion.Count - 1
                ' The flat-file-to-database conversion is interactive. It closes any open wait
                ' dialog first, so the modal updater form is not hidden behind it.
                If arrBuiltVersion(i) = "5.0.0930" Then
                    'Call the Updater to upgrade flat files to database

                    If WaitDlgForm IsNot Nothing Then
                        If WaitDlgForm.IsDisposed = False Then
                            WaitDlgForm.Close()
                            WaitDlgForm.Dispose()
                        End If
                    End If
                    WriteLogServer("Updater called from DBUpdate")
                    Dim fu As New frmUpdateStatus
                    ' Only an OK result from the updater form counts as success. Any other result
                    ' logs and ends the process through End, with no return value.
                    If fu.ShowDialog = Windows.Forms.DialogResult.OK Then
                        WriteLogServer("Updater success")
                        WriteLogServer("Modifying registry")
                        ' CreateSubKey opens the key if it already exists, so each of these calls
                        ' writes into the same server settings key.
                        Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("FileStreamExist", "True")
                        ' The sa password is stored encrypted through EncryptString, and DBUser is
                        ' set to sa to match it.
                        Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("DVSBSa", EncryptString(Trim(saPwd), "1m22vvv5"))
                        Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("DBUser", "sa")

                        Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("bkWarning", "True")
                        Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("bkSets", "-1")

                        WriteLogServer("Registry modified")
                        Try
                            WriteLogServer("Getting UpdaterDBLocation registry value")
                            ' UpdaterDBLocation is written by the updater form. If the value or
                            ' key is missing, the string handling below throws and the inner Catch
                            ' only logs it.
                            FStream = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("UpdaterDBLocation")
                            WriteLogServer("Modifying docs location")
                            WriteLogServer("New docs location is: " & FStream)
                            ' The last path segment is cut off. "D:\Store\reload\DVDB" becomes
                            ' "D:\Store\reload". A path with no backslash makes LastIndexOf return
                            ' -1, and Substring(0, -1) throws into the inner Catch.
                            FStream = FStream.Substring(0, FStream.LastIndexOf("\")) 'remove reload\DVDB text.
                            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("DocsLocation", FStream)
                            WriteLogServer("Docs location modified")

                        Catch ex As Exception
                            WriteLogServer("Error in modifying docs location")
                        End Try

                        WriteLogServer("Remove update registry")
                        ' The single-argument DeleteValue throws when the value does not exist.
                        ' That throw would reach the outer Catch and make DBUpdate return False.
                        Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("UpdateStep")

                        Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("LastProcessedID")
                        Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).DeleteValue("UpdaterDBLocation")
                        ' Clearing srv makes each later branch build a fresh Server through its
                        ' "If srv Is Nothing" check.
                        srv = Nothing
                        WriteLogServer("Update registry removed")
                    Else
                        WriteLogServer("Update failed")
                        End

                    End If
                    ' The form is disposed only on the success path, because the failure path has
                    ' already ended the process.
                    fu.Dispose()

                ElseIf arrBuiltVersion(i) = "5.5.0726" Then
                    ' Sets compatibility level 100 before the version script runs. A failure here
                    ' is logged and the version's script still runs.
                    If srv Is Nothing Then srv = New Server(New Microsoft.SqlServer.Management.Common.ServerConnection(conn))
                    Try
                        dispScript = "ALTER DATABASE " & DBName & " SET COMPATIBILITY_LEVEL = 100"
                        If (dispScript = "") Then
                            WriteLogServer("Set compitibility failed")
                            WriteLogServer("Update script failed Ver: " & arrBuiltVersion(i))
                        End If
                        srv.ConnectionContext.ExecuteNonQuery(dispScript)
                        WriteLogServer("Set compitibility successfully")
                    Catch Ex As Exception
                        WriteLogServer("Error in Set compitibility" & vbCr & Ex.ToString)
                        WriteLogServer("Update script failed Ver: " & arrBuiltVersion(i))
                    End Try
                    ' The transaction is opened on the SMO connection. UpdateScript receives srv
                    ' so its statements join that transaction, and on failure it is rolled back.
                    srv.ConnectionContext.BeginTransaction()
                    WriteLogServer("Begin Transaction" & "v" & arrBuiltVersion(i))
                    If UpdateScript(arrBuiltVersion(i), srv) = False Then
                        srv.ConnectionContext.RollBackTransaction()
                        WriteLogServer("Rollback Transaction" & "v" & arrBuiltVersion(i))
                        ShowUpdateLog()
                    End If
                    Try
                        Dim dt As DataTable = cmdDataTable("SELECT * FROM USERMASTER")
                        ' Removes the previous per-user rows, whose SSNO starts with UR, before
                        ' fresh defaults are added for each user.
                        cmdExecuteNonQuery("DELETE FROM SAVESEARCH WHERE SSNO LIKE 'UR%'")
                        For j As Int16 = 0 To dt.Rows.Count - 1
                            ' Quotes in USERID are doubled, so O'Neil becomes O''Neil inside the
                            ' literal. A default SearchOptions row is inserted only when no row
                            ' with that SSNO exists yet.
                            If Not cmdExecuteScalar("SELECT 1 FROM SAVESEARCH WHERE SSNO ='" & Microsoft.VisualBasic.Strings.Replace(dt.Rows(j)("USERID").ToString, "'", "''") & "'") = 1 Then
                                cmdExecuteNonQuery("INSERT INTO SAVESEARCH ( SSNO,SSNAME,CONDFLG,SFNAME,SDESC,SCONT,SVERSION,SPATH,FILECREATED, CHECKEDBY,FROM_DT,THROUGH_DT,FILEMODE,DAYS,SIZEMODE,FSIZE,OWNERID,SPROFILE,STEXT,VERSION, SEARCHTEXT,SNOTE,FLAGNAME,SFOLDERFILE,SOWNER,SECURITY,TYPEOFSEARCH,SHOWCRITERIA) " +
                                                   "VALUES ('" & Microsoft.VisualBasic.Strings.Replace(dt.Rows(j)("USERID").ToString, "'", "''") & "' ,'SearchOptions' ,'0','Y' ,'Y','N','N','FOCUSEDFOLDER','N','N',NULL,NULL ,NULL,NULL, " +
                                                    "NULL,NULL,NULL,'0',NULL,NULL,NULL,'Y',NULL,1,'UR0001','0','1','N')")

                            End If
                        Next
                        WriteLogServer("Save Search record inserted")

                        ' Moves flag assignments from FLAGASSIGN onto the flagged objects
                        ' themselves. The table is dropped once all rows are copied.
                        Dim dtFlagAssign As DataTable = cmdDataTable("SELECT * FROM FLAGASSIGN")
                        For k As Integer = 0 To dtFlagAssign.Rows.Count - 1
                            ' A null FILEID marks a folder flag, which goes to FOLDERSTRUCTURE by
                            ' FOLDERID. Any other row is a file flag, which goes to CONTAINER by
                            ' FILEID.
                            If IsDBNull(dtFlagAssign.Rows(k)("FILEID")) Then
                                cmdExecuteNonQuery("UPDATE FOLDERSTRUCTURE SET FLAGID='" & Microsoft.VisualBasic.Strings.Replace(dtFlagAssign.Rows(k)("FLAGID").ToString, "'", "''") & "' WHERE FOLDERID='" & Microsoft.VisualBasic.Strings.Replace(dtFlagAssign.Rows(k)("FOLDERID").ToString, "'", "''") & "' ")
                            Else
                                cmdExecuteNonQuery("UPDATE CONTAINER SET FLAGID='" & Microsoft.VisualBasic.Strings.Replace(dtFlagAssign.Rows(k)("FLAGID").ToString, "'", "''") & "' WHERE FILEID='" & Microsoft.VisualBasic.Strings.Replace(dtFlagAssign.Rows(k)("FILEID").ToString, "'", "''") & "' ")
                            End If

                        Next
                        WriteLogServer("Transferred flag assign records to container and foderstructure")

                        ' The existence check in sys.tables keeps the DROP from failing when
                        ' FLAGASSIGN has already been removed.
                        cmdExecuteNonQuery("IF EXISTS (SELECT * FROM sys.tables WHERE Name = N'FLAGASSIGN') DROP TABLE FLAGASSIGN")
                        dtFlagAssign.Dispose()
                        dt.Dispose()
                        WriteLogServer("FlagAssign removed")


                        ' The embedded EvlaVia.xml is copied to disk in 4096-byte chunks.
                        Dim size As Integer = 4096
                        ' The embedded EvlaVia.xml is written next to the executable and then read
                        ' back whole, so the file on disk holds exactly the resource bytes.
                        Dim fs As New FileStream(Application.StartupPath & "\EvlaVia.xml", FileMode.Create)

                        Dim stmReader As Stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(mainMod), "EvlaVia.xml")

                        Dim byteBuffer(size - 1) As Byte
                        ' Read returns 0 only at the end of the stream. A 10000-byte resource is
                        ' copied as 4096 + 4096 + 1808 bytes.
                        Dim bytesRead As Integer = stmReader.Read(byteBuffer, 0, size)
                        Do While bytesRead > 0
                            fs.Write(byteBuffer, 0, bytesRead)
                            bytesRead = stmReader.Read(byteBuffer, 0, size)
                        Loop

                        stmReader.Close()
                        fs.Close()
                        Application.DoEvents()

                        ' The XML goes in as a VarBinary parameter sized to the file, which avoids
                        ' building it into the SQL text.
                        Dim cmdString = "UPDATE SETTING SET WEBUSERSETTING=@WEBXML"
                        cmd = New SqlClient.SqlCommand
                        cmd.CommandText = cmdString
                        cmd.Connection = conn
                        Dim xmlBytes As Byte() = File.ReadAllBytes(Application.StartupPath & "\EvlaVia.xml")
                        cmd.Parameters.Add("@WEBXML", SqlDbType.VarBinary, xmlBytes.Length).Value = xmlBytes
                        cmd.ExecuteNonQuery()
                        WriteLogServer("Setting Web xml updated successfully")

                        ' The same command and @WEBXML parameter are reused, so every user row
                        ' gets the same bytes that were just written to SETTING.
                        cmd.CommandText = "UPDATE USERMASTER SET WEBUSERSETTING=@WEBXML"
                        cmd.ExecuteNonQuery()
                        cmd.Dispose()
                        byteBuffer = Nothing
                        WriteLogServer("UserMaster Web xml updated successfully")
                    Catch Ex As Exception
                        WriteLogServer("Error in Error in updateing tables v" & arrBuiltVersion(i) & vbCr & vbLf & Ex.ToString)
                        ShowUpdateLog()
                    End Try
                    WriteLogServer("Tables updated successfully. v" & arrBuiltVersion(i))
                ElseIf arrBuiltVersion(i) = "5.7.0927" Then
                    ' This branch has no local Try, so any exception in the folder update or the
                    ' XML refresh reaches the outer Catch and ends the whole run with False.
                    If srv Is Nothing Then srv = New Server(New Microsoft.SqlServer.Management.Common.ServerConnection(conn))
                    srv.ConnectionContext.BeginTransaction()
                    WriteLogServer("Begin Transaction" & "v" & arrBuiltVersion(i))
                    If UpdateScript(arrBuiltVersion(i), srv) = False Then
                        srv.ConnectionContext.RollBackTransaction()
                        WriteLogServer("Rollback Transaction" & "v" & arrBuiltVersion(i))
                        ShowUpdateLog()
                    End If
                    ' Rows with a null FOLDERHEADER are treated as cabinets, as the log line below
                    ' says. Each one gets PROFID from the default PROFILETEMPLATE row whose
                    ' PROFTEMPID matches the folder's PROFILEID.
                    Dim dt As DataTable = cmdDataTable("SELECT FOLDERID, PROFILEID FROM FOLDERSTRUCTURE WHERE FOLDERHEADER IS NULL")
                    For j As Int32 = 0 To dt.Rows.Count - 1
                        ' When no default template matches, the subquery yields NULL and PROFID is
                        ' set to NULL.
                        cmdExecuteNonQuery("UPDATE FOLDERSTRUCTURE SET PROFID= (SELECT PROFILEID FROM PROFILETEMPLATE WHERE DEFAULTPROFILE=1 AND PROFTEMPID='" & Microsoft.VisualBasic.Strings.Replace(dt.Rows(j)("PROFILEID").ToString, "'", "''") & "') WHERE FOLDERID='" & Microsoft.VisualBasic.Strings.Replace(dt.Rows(j)("FOLDERID").ToString, "'", "''") & "'")

                    Next
                    WriteLogServer("ProfId column is updated for cabinets in foderstructure")
                    ' Repeats the web-settings XML refresh from the 5.5.0726 branch, so both
                    ' SETTING and USERMASTER hold the current embedded XML.
                    Dim size As Integer = 4096
                    Dim fs As New FileStream(Application.StartupPath & "\EvlaVia.xml", FileMode.Create)

                    Dim stmReader As Stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(mainMod), "EvlaVia.xml")

                    Dim byteBuffer(size - 1) As Byte
                    Dim bytesRead As Integer = stmReader.Read(byteBuffer, 0, size)
                    Do While bytesRead > 0
                        fs.Write(byteBuffer, 0, bytesRead)
                        bytesRead = stmReader.Read(byteBuffer, 0, size)
                    Loop

                    stmReader.Close()
                    fs.Close()
                    Application.DoEvents()

                    Dim cmdString = "UPDATE SETTING SET WEBUSERSETTING=@WEBXML"
                    cmd = New SqlClient.SqlCommand
                    cmd.CommandText = cmdString
                    cmd.Connection = conn
                    Dim xmlBytes As Byte() = File.ReadAllBytes(Application.StartupPath & "\EvlaVia.xml")
                    cmd.Parameters.Add("@WEBXML", SqlDbType.VarBinary, xmlBytes.Length).Value = xmlBytes
                    cmd.ExecuteNonQuery()
                    WriteLogServer("Setting Web xml updated successfully")

                    cmd.CommandText = "UPDATE USERMASTER SET WEBUSERSETTING=@WEBXML"
                    cmd.ExecuteNonQuery()
                    cmd.Dispose()
                    byteBuffer = Nothing
                    WriteLogServer("UserMaster Web xml updated successfully")

                    WriteLogServer("Tables updated successfully. v" & arrBuiltVersion(i))
                ElseIf arrBuiltVersion(i) = "5.7.1025" Then
                    ' Runs UpdateScript first, then the extra embedded script RTN5.7.1025.sql.
                    ' Each failure is logged and shown, and the loop continues.
                    If srv Is Nothing Then srv = New Server(New Microsoft.SqlServer.Management.Common.ServerConnection(conn))
                    srv.ConnectionContext.BeginTransaction()
                    WriteLogServer("Begin Transaction" & "v" & arrBuiltVersion(i))
                    If UpdateScript(arrBuiltVersion(i), srv) = False Then
                        srv.ConnectionContext.RollBackTransaction()
                        WriteLogServer("Rollback Transaction" & "v" & arrBuiltVersion(i))
                        ShowUpdateLog()
                    End If

                    Try
                        WriteLogServer("Start reading Database script RTN5.7.1025")
                        Try
                            Dim dbr As New StreamReader(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(mainMod), "RTN5.7.1025.sql"), System.Text.Encoding.Default, True)
                            dispScript = dbr.ReadToEnd
                            dbr.Close()
                            ' Only whole-word DVSB is replaced. With DBName "Docs1", "USE [DVSB]"
                            ' becomes "USE [Docs1]", but "DVSB_LOG" stays unchanged because _ is a
                            ' word character.
                            dispScript = Regex.Replace(dispScript, "\bDVSB\b", DBName)
                        Catch ex As Exception
                            WriteLogServer("Error in reading Database script RTN5.7.1025" & vbCrLf & ex.ToString)
                            WriteLogServer("Update script failed")
                            ShowUpdateLog()
                        End Try
                        WriteLogServer("Database script RTN5.7.1025 read successfully")
                        Try
                            WriteLogServer("Start executing Database script RTN5.7.1025")
                            ' The script runs through SMO's ServerConnection, which accepts
                            ' multi-batch scripts split by GO lines.
                            srv.ConnectionContext.ExecuteNonQuery(dispScript)
                            WriteLogServer("Database script RTN5.7.1025 executed successfully")
                        Catch ex As Exception
                            WriteLogServer("Error in executing Database script RTN5.7.1025" & vbCrLf & ex.ToString)
                            WriteLogServer("Update script failed")
                            ShowUpdateLog()
                        End Try

                    Catch Ex As Exception
                        WriteLogServer("Error in updateing tables RTN5.7.1025" & vbCrLf & Ex.ToString)
                        ShowUpdateLog()

                    End Try
                ElseIf arrBuiltVersion(i) = "6.0" Or arrBuiltVersion(i) = "7.0" Or arrBuiltVersion(i) = "7.0.1014" Or arrBuiltVersion(i) = "7.2.0130" Or arrBuiltVersion(i) = "8.0" Or
                arrBuiltVersion(i) = "8.2.1030" Or arrBuiltVersion(i) = "9.0" Or
                arrBuiltVersion(i) = "10.0" Or arrBuiltVersion(i) = "10.3" Or arrBuiltVersion(i) = "10.7" Or arrBuiltVersion(i) = "11.0" _
                Or arrBuiltVersion(i) = "11.5" Or arrBuiltVersion(i) = "12.0" Or arrBuiltVersion(i) = "12.5" Or arrBuiltVersion(i) = "12.7" _
                Or arrBuiltVersion(i) = "13.0" Or arrBuiltVersion(i) = "13.5" Or arrBuiltVersion(i) = "14.0" Or arrBuiltVersion(i) = "15.0" Or arrBuiltVersion(i) = "16.0" Or arrBuiltVersion(i) = "17.0" Then

                    ' DBCC CLEANTABLE with batch size 0 reclaims space from dropped
                    ' variable-length columns of each table in a single transaction.
                    If arrBuiltVersion(i) = "11.0" Or arrBuiltVersion(i) = "12.0" Then
                        WriteLogServer("Start DBCC FILEVERSION")
                        cmdExecuteNonQuery(Regex.Replace("DBCC CLEANTABLE ([DVSB],'FILEVERSION', 0)", "\bDVSB\b", DBName))
                        WriteLogServer("End DBCC FILEVERSION")

                        WriteLogServer("Start DBCC CONTAINER")
                        cmdExecuteNonQuery(Regex.Replace("DBCC CLEANTABLE ([DVSB],'CONTAINER', 0)", "\bDVSB\b", DBName))
                        WriteLogServer("End DBCC CONTAINER")
                    End If

                    ' Clears the stored TYPEDT value first and then revalidates against this
                    ' machine's CPU id, so ValidateTypeDate works from an empty value.
                    If arrBuiltVersion(i) = "13.5" Then
                        Dim cpuId As String = GetCpuid()
                        Registry.LocalMachine.OpenSubKey("Software\SYSDSBK", True).SetValue("TYPEDT", "")
                        ValidateTypeDate(cpuId, True)
                    End If

                    If srv Is Nothing Then srv = New Server(New Microsoft.SqlServer.Management.Common.ServerConnection(conn))
                    srv.ConnectionContext.BeginTransaction()
                    WriteLogServer("Begin Transaction" & "v" & arrBuiltVersion(i))
                    ' Versions in this list take all of their schema changes from UpdateScript. No
                    ' embedded SQL file is read for them.
                    If UpdateScript(arrBuiltVersion(i), srv) = False Then
                        srv.ConnectionContext.RollBackTransaction()
                        WriteLogServer("Rollback Transaction" & "v" & arrBuiltVersion(i))
                        ShowUpdateLog()
                    End If
                Else
                    ' Every version not matched above is expected to have an embedded resource
                    ' named "SQL" plus the version, for example "SQL4.5.0515.sql".
                    If srv Is Nothing Then srv = New Server(New Microsoft.SqlServer.Management.Common.ServerConnection(conn))
                    srv.ConnectionContext.BeginTransaction()
                    WriteLogServer("Begin Transaction" & "v" & arrBuiltVersion(i))

                    WriteLogServer("Start reading Database script v" & arrBuiltVersion(i))
                    Try
                        Dim dbr As New StreamReader(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(mainMod), "SQL" & arrBuiltVersion(i) & ".sql"), System.Text.Encoding.Default, True)
                        dispScript = dbr.ReadToEnd
                        dbr.Close()
                        dispScript = Regex.Replace(dispScript, "\bDVSB\b", DBName)
                    Catch ex As Exception
                        ' A missing resource makes GetManifestResourceStream return Nothing and
                        ' the StreamReader throw. The transaction is rolled back, and Continue For
                        ' also skips the user-XML and eForm steps for this version.
                        srv.ConnectionContext.RollBackTransaction()
                        WriteLogServer("Error in reading Database script v" & arrBuiltVersion(i) & vbCr & vbLf & ex.ToString)
                        Continue For
                    End Try
                    WriteLogServer("Database script read successfully")
                    Try
                        WriteLogServer("Start executing Database script v" & arrBuiltVersion(i))
                        ' After an execution failure the rollback leaves no open transaction, and
                        ' the @@TRANCOUNT check below then skips the commit.
                        srv.ConnectionContext.ExecuteNonQuery(dispScript)
                        WriteLogServer("Database script executed successfully")
                    Catch ex As Exception
                        srv.ConnectionContext.RollBackTransaction()
                        WriteLogServer("Rollback Transaction" & "v" & arrBuiltVersion(i))
                        WriteLogServer("Error in executing Database script v" & arrBuiltVersion(i) & vbCr & vbLf & ex.ToString)
                        ShowUpdateLog()
                    End Try
                    ' Commits only when a transaction is still open, so a version that was rolled
                    ' back above is never committed.
                    If CInt(srv.ConnectionContext.ExecuteScalar("SELECT @@TRANCOUNT")) > 0 Then
                        srv.ConnectionContext.CommitTransaction()
                        WriteLogServer("Commit Transaction" & "v" & arrBuiltVersion(i))
                    End If

                End If

                ' Runs after the branch for these versions, 5.5.0726 included. A failure rolls
                ' back only when a transaction is still open on the SMO connection.
                Select Case arrBuiltVersion(i)
                    Case "4.0.1319", "4.5.0515", "5.1.1215", "5.5.0726"
                        If UpdateUserXML(arrBuiltVersion(i)) = False Then
                            If CInt(srv.ConnectionContext.ExecuteScalar("SELECT @@TRANCOUNT")) > 0 Then srv.ConnectionContext.RollBackTransaction()
                            WriteLogServer("User XML Update failed")
                            ShowUpdateLog()
                        End If
                End Select

                ' Val reads only the leading number: "11.5" gives 11.5, "10.7" gives 10.7 and
                ' "5.7.1025" gives 5.7. So the eForm updater runs for 11.0 and every later
                ' version.
                If Val(arrBuiltVersion(i)) >= 11 Then
                    If EformUpdater(arrBuiltVersion(i)) = False Then
                        If CInt(srv.ConnectionContext.ExecuteScalar("SELECT @@TRANCOUNT")) > 0 Then srv.ConnectionContext.RollBackTransaction()
                        WriteLogServer("eForm Update failed v:" & arrBuiltVersion(i))
                        ShowUpdateLog()
                    End If
                End If
            Next
            ' Reached only when no exception escaped any version's steps. Failures caught and
            ' logged inside a branch still end in True.
            Return True
        Catch ex As Exception
            ' Any uncaught error aborts the remaining versions. The versions already committed
            ' stay applied.
            WriteLogServer("Error in DBUpdate Proc:" & vbCrLf & ex.ToString)
            Return False
        End Try
    End Function


End Module
