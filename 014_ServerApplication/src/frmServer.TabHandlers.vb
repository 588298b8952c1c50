' Handles the server manager's tab pages: choosing audit trail filters, switching the database,
' moving the repository folder, and loading and editing the lists behind the other pages.
' tcServer_SelectedPageChanged is the entry point: as a page opens it calls that page's Fill
' method, which queries through the shared objDB and binds the result with ShowList. Most New,
' Edit and Delete handlers open a modal dialog or run an update and then call the same Fill method
' again. Connection details, the repository location, the theme and the optimization interval live
' under the local machine Server registry key, while the stamp, Office and signing options live in
' the SERVERSETTINGS table. Changing the database replaces objDB, and a repository move runs in a
' fixed order: read the tempdb collation, stop the services, detach, copy, attach, restart, and
' after a successful move apply the collation read before it.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Data.OleDb
Imports DevExpress.XtraEditors
Imports DevExpress.DXperience.Demos
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Controls
Imports System.Threading
Imports DevExpress
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Columns
Imports GalbeRio.ModMain
Imports GalbeRio.MainModule
Imports System.Security.Cryptography
Imports System.Security.AccessControl
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.ServiceProcess
Imports DevExpress.XtraPrinting
Imports MelraNexApp.MelraNexApp
Imports System.Security.Principal
Imports Microsoft.Win32.TaskScheduler
Imports System.Net.Mail
Imports DevExpress.XtraGrid.Columns
Imports Winist = Microsoft.Win32
Imports System.Net.Sockets
Imports System.Net.NetworkInformation
Imports System.Configuration
Imports DevExpress.Utils
Imports JalraVex

Partial Public Class frmServer

    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Folder picker opened by the audit Browse button; its chosen path arrays are read only after
    ''' it returns OK.
    ''' </summary>
    Dim objopenvault As OpenVault.frmOpenvault
    ''' <summary>
    ''' The audit location. strFileId is Nothing until Browse is used and "" when the root node is
    ''' picked, and it is passed to frmAuditNew as the folder filter.
    ''' </summary>
    Dim strfilename, strFileId As String
    ''' <summary>
    ''' Wait dialog shown while a repository move runs; it is disposed on every exit from the move's
    ''' second Try.
    ''' </summary>
    Dim connWait As WaitDialogForm
    ''' <summary>
    ''' tempdb collation read before a repository move; "" means it was not read, and changeColation
    ''' then leaves the collation as it is.
    ''' </summary>
    Public preCollation As String
    ''' <summary>
    ''' The repository database's collation after the move, compared with preCollation.
    ''' </summary>
    Public postCollation As String

#Region "Audit Trail"

    ''' <summary>
    ''' Builds the two checked lists of the Audit Trail page: events as (name, EventID) rows from
    ''' localized resources, and users from USERMASTER and EXTERNALUSER. The IDs set here are the
    ''' values btnAuditQuery_Click collects from the checked event items. Errors are logged, and
    ''' shown only when Show_Error is set.
    ''' </summary>
    Private Sub filluser()
        Dim dttblEvents As DataTable
        Dim dttblUsers As New DataTable
        Try
            dttblEvents = New DataTable
            dttblEvents.Columns.Add("EventName", Type.GetType("System.String")) 'Events Name
            dttblEvents.Columns.Add("EventID", Type.GetType("System.Int32")) 'Events id

            ' auditValues is not declared in this method and is reassigned for each optional group
            ' below, so after the method it holds the last group that was added.
            auditValues = {My.Resources.frmAudit_Events_Items1, My.Resources.frmAudit_Events_Items2, My.Resources.frmAudit_Events_Items3, My.Resources.frmAudit_Events_Items4,
               My.Resources.frmAudit_Events_Items5, My.Resources.frmAudit_Events_Items6, My.Resources.frmAudit_Events_Items7, My.Resources.frmAudit_Events_Items8,
               My.Resources.frmAudit_Events_Items9, My.Resources.frmAudit_Events_Items10, My.Resources.frmAudit_Events_Items11, My.Resources.frmAudit_Events_Items12,
               My.Resources.frmAudit_Events_Items13, My.Resources.frmAudit_Events_Items14, My.Resources.frmAudit_Events_Items15, My.Resources.frmAudit_Events_Items16,
               My.Resources.frmAudit_Events_Items17, My.Resources.frmAudit_Events_Items18, My.Resources.frmAudit_Events_Items19, My.Resources.frmAudit_Events_Items20,
              My.Resources.frmAudit_Events_Items21, My.Resources.frmAudit_Events_Items22}

            Dim dr As DataRow
            Dim i As Integer = 1
            For Each strAudit As String In auditValues
                ' Position decides the ID: the first item gets EventID 2 and each later item one
                ' more. Item 18 is skipped without a row, but i still advances, so items 19 to 22
                ' keep IDs 20 to 23. Inserting or removing an entry in this list shifts every
                ' later ID.
                If i = 18 Then i += 1 : Continue For
                dr = dttblEvents.NewRow()
                dr("EventName") = strAudit
                dr("EventID") = (i + 1)
                dttblEvents.Rows.Add(dr)
                i += 1
            Next

            ' Optional events use fixed IDs outside the 2 to 23 range. ShowShareLink adds 24, 25
            ' is always added, ShowWorkFlow adds 26 to 28, ShowSharedSpace adds 29, Enterprise
            ' adds 201 to 203, and Retention adds 124 to 135.
            If ShowShareLink Then
                dr = dttblEvents.NewRow()
                dr("EventName") = My.Resources.frmAudit_Events_Items35
                dr("EventID") = 24
                dttblEvents.Rows.Add(dr)
            End If

            dr = dttblEvents.NewRow()
            dr("EventName") = My.Resources.frmAudit_Events_Items36
            dr("EventID") = 25
            dttblEvents.Rows.Add(dr)

            If ShowWorkFlow Then
                ' Setting i to 25 makes the three workflow items 26, 27 and 28.
                i = 25
                auditValues = {My.Resources.frmAudit_Events_Items37, My.Resources.frmAudit_Events_Items38, My.Resources.frmAudit_Events_Items39}

                For Each strAudit As String In auditValues
                    dr = dttblEvents.NewRow()
                    dr("EventName") = strAudit
                    dr("EventID") = (i + 1)
                    dttblEvents.Rows.Add(dr)
                    i += 1
                Next
            End If

            If ShowSharedSpace Then
                dr = dttblEvents.NewRow()
                dr("EventName") = My.Resources.frmAudit_Events_Items40
                dr("EventID") = 29
                dttblEvents.Rows.Add(dr)
            End If

            If blnEnterpriseEdition Then
                i = 200
                auditValues = {My.Resources.frmAudit_Events_Items41, My.Resources.frmAudit_Events_Items42, My.Resources.frmAudit_Events_Items43}

                For Each strAudit As String In auditValues
                    dr = dttblEvents.NewRow()
                    dr("EventName") = strAudit
                    dr("EventID") = (i + 1)
                    dttblEvents.Rows.Add(dr)
                    i += 1
                Next
            End If

            If ShowRetetion Then
                i = 123
                auditValues = {My.Resources.frmAudit_Events_Items23, My.Resources.frmAudit_Events_Items24, My.Resources.frmAudit_Events_Items25, My.Resources.frmAudit_Events_Items26,
               My.Resources.frmAudit_Events_Items27, My.Resources.frmAudit_Events_Items28, My.Resources.frmAudit_Events_Items29, My.Resources.frmAudit_Events_Items30,
               My.Resources.frmAudit_Events_Items31, My.Resources.frmAudit_Events_Items32, My.Resources.frmAudit_Events_Items33, My.Resources.frmAudit_Events_Items34}


                For Each strAudit As String In auditValues
                    dr = dttblEvents.NewRow()
                    dr("EventName") = strAudit
                    dr("EventID") = (i + 1)
                    dttblEvents.Rows.Add(dr)
                    i += 1
                Next
            End If

            ' With SeparatorChar ';' the control joins the checked items with ';' in its edit
            ' value and text.
            Me.chkAudit.Properties.SeparatorChar = ";"c
            Me.chkAudit.Properties.DataSource = dttblEvents
            Me.chkAudit.Properties.DisplayMember = "EventName"
            Me.chkAudit.Properties.ValueMember = "EventID"

            ' USERID+DELFLAG joins the two strings, so each user item's value carries the delete
            ' flag as its last character; for example USERID "UR0001" with DELFLAG '1' gives
            ' "UR00011". No DELFLAG filter is applied, so users that DeleteUser flagged '0' stay
            ' in this list with a value ending in "0".
            dttblUsers = objDB.cmdDataTable("SELECT USERNAME,USERID+DELFLAG DELFLAG  FROM USERMASTER ORDER BY USERNAME")
            ' Merge appends the external users after the internal ones. Each group is sorted by
            ' name on its own, not the combined list.
            dttblUsers.Merge(objDB.cmdDataTable("SELECT USERNAME,USERID+DELFLAG DELFLAG  FROM EXTERNALUSER ORDER BY USERNAME"))

            ' ValueMember is the joined column from the query, so the user values are not plain
            ' user IDs.
            Me.chkUser.Properties.DataSource = dttblUsers
            Me.chkUser.Properties.DisplayMember = "USERNAME"
            Me.chkUser.Properties.ValueMember = "DELFLAG"
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        Finally
            dttblUsers.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Narrows the audit query to one vault folder. The first entry of the dialog's ID path decides
    ''' whether a folder or the whole vault was chosen, and Cancel keeps the previous choice.
    ''' </summary>
    Private Sub btnAuditBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAuditBrowse.Click
        Try
            objopenvault = New OpenVault.frmOpenvault(strUserId, "QSEARCH", "", False, "*.msg", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.frmQueueSearch)
            If objopenvault.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' When the root node is chosen, strFileId stays empty and the root node name is
                ' shown instead of a folder name.
                If objopenvault.arrIDPath(0) = "DV" Then
                    strfilename = openVaultMainNodeName
                    strFileId = ""
                    txtDocsLocation.Text = openVaultMainNodeName
                Else
                    strfilename = objopenvault.arrNamePath(0)
                    strFileId = objopenvault.arrIDPath(0)
                    txtDocsLocation.Text = strfilename
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Event Performed on Click of Query Button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnAuditQuery_Click(sender As System.Object, e As System.EventArgs) Handles btnAuditQuery.Click
        ' Despite the names, UserDate is the lower bound taken from dtpTrailFrom and AuditDate is
        ' the upper bound taken from dtpTrailto.
        Dim UserDate, AuditDate As DateTime
        Dim lstAuditEvents As New ArrayList
        Dim lstUsers As New ArrayList
        Try
            ' An empty date picker becomes Date.MinValue, which is passed on as an open bound. The
            ' order check below runs only when both dates are set.
            If dtpTrailFrom.EditValue = Nothing Then
                UserDate = Date.MinValue
            Else
                UserDate = dtpTrailFrom.EditValue
            End If
            If dtpTrailto.EditValue = Nothing Then
                AuditDate = Date.MinValue
            Else
                AuditDate = dtpTrailto.EditValue
            End If

            ' The order check reads the pickers' DateTime properties rather than the variables.
            ' For example, From set to the 12th and To set to the 10th shows AT2 and runs no
            ' query.
            If Not (UserDate = Date.MinValue Or AuditDate = Date.MinValue) Then
                ' On an inverted range, both pickers are reset to today and no query is run.
                If dtpTrailFrom.DateTime > dtpTrailto.DateTime Then
                    MessageBox.Show(Message("AT2"), strDVTitleServer, MessageBoxButtons.OK)
                    dtpTrailto.DateTime = Date.Today
                    dtpTrailFrom.DateTime = Date.Today
                    Exit Sub
                End If
            End If

            lstAuditEvents.Clear()
            lstUsers.Clear()
            Dim i As Integer

            For i = 0 To chkAudit.Properties.Items.Count - 1
                If chkAudit.Properties.Items.Item(i).CheckState = CheckState.Checked Then
                    ' Events are passed by their EventID value, not by the text shown.
                    lstAuditEvents.Add(CType(chkAudit.Properties.Items.Item(i), DevExpress.XtraEditors.Controls.ListBoxItem).Value)
                End If
            Next

            ' Users are collected from the checked item's ToString text, while events take the
            ' item's Value.
            For i = 0 To chkUser.Properties.Items.Count - 1
                If chkUser.Properties.Items.Item(i).CheckState = CheckState.Checked Then
                    lstUsers.Add(chkUser.Properties.Items.Item(i).ToString)
                End If
            Next

            ' Empty lists and MinValue dates are passed on as they are.
            Dim objTrail As frmAuditNew = New frmAuditNew(UserDate, AuditDate, lstUsers, lstAuditEvents, strFileId)
            objTrail.ShowDialog()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
#End Region

#Region "dataBase Change Option"
    ''' <summary>
    ''' Switches the server manager to another SQL Server database chosen in frmDBChange. The
    ''' instance, database name and two stored credentials are reloaded from the Server registry
    ''' key, a new connection string is built and objDB is replaced, so every later query of this
    ''' form goes to the new database.
    ''' </summary>
    Private Sub btnDatabse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDatabse.Click
        Try
            Dim objchangeDatabase As New frmDBChange
            If objchangeDatabase.ShowDialog = Windows.Forms.DialogResult.OK Then

                ' The values are read back from the registry after the dialog, so the new
                ' connection uses whatever frmDBChange saved there. A missing key throws, and the
                ' exception is logged below.
                sqlInstanceName = CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SQLInstanceName"), String)
                DBName = CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DBName"), String)
                DVsa = CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBSa"), String)
                ' The stored account values are kept encrypted in the registry and are decrypted
                ' here before they are used.
                DVsa = DecryptString(DVsa, "", False)
                SApwd = CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SAPwd"), String)
                SApwd = DecryptString(SApwd, "", False)
                txtDatabase.Text = sqlInstanceName & "\" & DBName

                ' With this flag False, DefaultSetting hides the document location group.
                blnSQLhandleByUS = False

                connectionString = GetSQLConnectionStringBuilder(sqlInstanceName, "DVSBSA", DVsa, DBName, "True", "True", Nothing, Nothing, Nothing)
                ' The UI thread pauses for one second before the new connection object is created.
                Threading.Thread.Sleep(1000)
                objDB = New DBOperation.clsSQLDBOperation(connectionString)
            End If
            ' This runs on Cancel too, so the summary labels are always refreshed from the current
            ' values.
            Call DefaultSetting()
            ' The dialog is disposed after DefaultSetting, on OK and on Cancel; an exception
            ' earlier in the Try skips this line.
            objchangeDatabase.Dispose()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
#End Region

#Region "Location Change"
    ''' <summary>
    ''' Target folder of a repository move. After a successful move it holds the new folder that is
    ''' written to DocsLocation.
    ''' </summary>
    Dim docsPath As String
    ''' <summary>
    ''' True when the chosen target's "DVSB Data" folder already existed at the time it was picked.
    ''' </summary>
    Dim blnDocsExists As Boolean
    ''' <summary>Repository folder read from the registry when the Repository tab is filled.</summary>
    Dim RepoLocation As String

    ''' <summary>
    ''' Moves the repository ("DVSB Data" with its database files) from strdocs into newPath: the
    ''' services stop, the database is detached, the folder is copied and the database attached
    ''' from the new place, which docsPath then holds. chkCopyEroor (copy done), blnDBExists
    ''' (attached) and blnMoverepositoryMessage (moved) tell cmdRepLocation_Click how to go on.
    ''' </summary>
    Private Sub moverepository(ByVal newPath As String, ByVal docsExists As Boolean)
        ' Trailing backslashes are trimmed first, so "D:\Store\" and "D:\Store" both give
        ' "D:\Store\DVSB Data".
        Dim target As String = newPath.TrimEnd("\"c) & "\DVSB Data"
        blnMoverepositoryMessage = False
        Try
            ' Services are stopped and the database detached before copying, because SQL Server
            ' keeps the files of an attached database open.
            Stop_Service(Service.All, False)
            dbDetach(False)
            ' The exception flag is reset before each copy attempt.
            blnCopyRepException = False
            ' chkCopyEroor holds the negation of copyDirectory's result. When that makes it False
            ' the method returns before attaching: docsPath keeps the caller's value and
            ' blnMoverepositoryMessage stays False.
            chkCopyEroor = Not copyDirectory(strdocs, target)
            If Not chkCopyEroor Then Exit Sub
            ' The database is attached from the copied folder under the name MAIN, and docsPath
            ' and the success flag are set only when that attach succeeds.
            blnDBExists = dbAtach(sqlInstanceName, SApwd, target, "MAIN", dbUserName)
            If blnDBExists Then
                docsPath = target
                blnMoverepositoryMessage = True
            End If
        Catch ex As Exception
            ' Any exception clears chkCopyEroor, which sends the caller to one of its paths that
            ' attach the old location again.
            chkCopyEroor = False
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>Attaches the database again from the repository at strPath (the old one after a failed move).</summary>
    Private Sub Docsdbattach(ByVal strPath As String)
        ' A failed attach is only logged here; the caller still restarts the services afterwards.
        If Not dbAtach(sqlInstanceName, SApwd, strPath, "MAIN", dbUserName) Then WriteLogServer("Database not attached from " & strPath)
    End Sub

    ''' <summary>
    ''' After a move, gives the database the server collation read before it (preCollation) when
    ''' the two differ. False when that fails.
    ''' </summary>
    Private Function changeColation() As Boolean
        ' objDB gets a new connection before the query, because the database has been detached and
        ' attached again in the meantime. DB_NAME() then refers to the repository database.
        Try
            objDB = New DBOperation.clsSQLDBOperation(connectionString)
            postCollation = CStr(objDB.cmdExecuteScalar("SELECT DATABASEPROPERTYEX(DB_NAME(), 'Collation') SQLCollation", False))
            ' An empty preCollation (Logoff mode, or not read) or a collation equal to the current
            ' one returns True without any change.
            If preCollation = "" OrElse preCollation = postCollation Then Return True
            ' The database name is wrapped in QUOTENAME and the collation arrives as the
            ' @COLLATION parameter. The statement is built as text and run with EXEC, because
            ' ALTER DATABASE ... COLLATE does not accept a variable.
            objDB.cmdExecuteNonQuery("DECLARE @S NVARCHAR(400) = N'ALTER DATABASE ' + QUOTENAME(DB_NAME()) + N' COLLATE ' + @COLLATION; EXEC (@S)", New ArrayList From {"COLLATION"}, New ArrayList From {preCollation})
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This event is performed After Click on Docs Location path
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdRepLocation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRepLocation.Click
        Try
            Dim dlgfolder As New FolderBrowserDialog
            ' Both collations are cleared at the start, so changeColation never applies a value
            ' left over from an earlier move.
            preCollation = ""
            postCollation = ""

            blnDocsExists = False
            ' These registry values are read before the dialog opens. strdocs, the current
            ' repository folder, is both the copy source and the location that is attached again
            ' when the move fails.
            sqlinstance = CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SQLInstanceName"), String)
            dbpswd = CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SAPwd"), String)
            databasename = CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DBName"), String)
            strdocs = CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DocsLocation"), String)
            sqlinstancebyus = CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("InstallDBbyUs"), Boolean)

            Try
                ' Cancel reaches the Exit Sub in the Else branch below and changes nothing.
                If dlgfolder.ShowDialog = Windows.Forms.DialogResult.OK Then
                    docsPath = dlgfolder.SelectedPath

                    ' FolderBrowserDialog returns a trailing "\" only for a drive root such as
                    ' "D:\", so both branches build the same "<folder>\DVSB Data" path without
                    ' doubling the separator.
                    If docsPath.ToString.EndsWith("\") Then
                        ' The move is refused if the target already holds a document folder (SE30)
                        ' or is the current repository (SE18).
                        If Directory.Exists(docsPath & "DVSB Data\" & documentFolderName) Then
                            XtraMessageBox.Show(Message("SE30"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        If strdocs = docsPath & "DVSB Data" Then
                            XtraMessageBox.Show(Message("SE18"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                    Else
                        If Directory.Exists(docsPath & "\DVSB Data\" & documentFolderName) Then
                            XtraMessageBox.Show(Message("SE30"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        If strdocs = docsPath & "\DVSB Data" Then
                            XtraMessageBox.Show(Message("SE18"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                    End If

                    ' Paths longer than 52 characters are shown right-to-left in the text box, and
                    ' shorter ones left-to-right.
                    If docsPath.ToString.Length > 52 Then
                        txtDocsLocation1.RightToLeft = RightToLeft.Yes
                    Else
                        txtDocsLocation1.RightToLeft = RightToLeft.No
                    End If
                    ' UNC paths are rejected before GetDriveType, because its argument is the
                    ' first two characters, which only form a drive such as "D:" for local paths.
                    If docsPath.StartsWith("\\") Then
                        XtraMessageBox.Show(Message("SE1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtDocsLocation1.Text = ""
                        Exit Sub
                    End If
                    Dim driveType As String
                    ' For "D:\Store" the argument is "D:". A selection shorter than two characters
                    ' makes Substring throw, and the Catch below logs it and leaves.
                    driveType = MainModule.GetDriveType(docsPath.Substring(0, 2))
                    ' Only drive type codes "2" and "3" are accepted. Code "4" gets the same
                    ' message as a UNC path, and any other code gets SE2.
                    If driveType = "3" OrElse driveType = "2" Then
                        If InStr(docsPath, "DVSB Data") > 0 Then
                            ' Selecting a folder inside an existing "DVSB Data" folder cuts the
                            ' path back to its parent. For example, "D:\Store\DVSB Data\x" becomes
                            ' "D:\Store", and "D:\DVSB Data" becomes "D:", which the next lines
                            ' turn back into "D:\".
                            docsPath = docsPath.Substring(0, docsPath.IndexOf("DVSB Data") - 1)
                            If docsPath.EndsWith(":") Then
                                docsPath = docsPath & "\"
                            End If
                        End If

                        ' The text box gets the parent folder and docsPath gets the full "DVSB
                        ' Data" path under it. For example "D:\Store" gives "D:\Store\DVSB Data",
                        ' and "D:\" gives "D:\DVSB Data".
                        txtDocsLocation1.Text = docsPath.Trim
                        If docsPath.EndsWith("\") Then
                            docsPath = txtDocsLocation1.Text.ToString() & "DVSB Data"
                        Else
                            docsPath = txtDocsLocation1.Text.ToString() & "\DVSB Data"
                        End If

                        ' blnDocsExists is set to True only here; it was reset to False at the
                        ' start of the click.
                        Dim objdinfo As New DirectoryInfo(docsPath)
                        If objdinfo.Exists Then
                            blnDocsExists = True
                        End If
                    ElseIf driveType = "4" Then
                        XtraMessageBox.Show(Message("SE1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtDocsLocation1.Text = ""
                        Exit Sub
                    Else
                        XtraMessageBox.Show(Message("SE2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtDocsLocation1.Text = ""
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
                Exit Sub
            End Try

            Try
                If txtDocsLocation1.Text.Trim = "" Then
                    XtraMessageBox.Show(Message("SE21"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                ' The tempdb collation is read before the move, while objDB still points at the
                ' current database, so it is available to changeColation afterwards. It is not
                ' read when strConnectMode is 3.
                If strConnectMode <> ConnMode.Logoff Then preCollation = objDB.cmdExecuteScalar("SELECT DATABASEPROPERTYEX('tempdb', 'Collation') SQLCollation", False)

                ' The same-location check runs again on the text box value. For example, with
                ' strdocs "D:\Store\DVSB Data" and the box holding "D:\Store", SE18 is shown and
                ' nothing moves.
                If txtDocsLocation1.Text.ToString.EndsWith("\") Then
                    If strdocs = txtDocsLocation1.Text.Trim & "DVSB Data" Then
                        XtraMessageBox.Show(Message("SE18"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                Else
                    If strdocs = txtDocsLocation1.Text.Trim & "\DVSB Data" Then
                        XtraMessageBox.Show(Message("SE18"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                End If

                If txtDocsLocation1.Text.Trim = "" Then
                    XtraMessageBox.Show(Message("SE21"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                ' The wait dialog stays open while moverepository stops the services, detaches,
                ' copies and attaches.
                connWait = New WaitDialogForm("", My.Resources.WaitDlgMsg2, New Size(275, 50), Me)
                connWait.Show()
                ' Both branches make the same call, and blnDocsExists is passed through unchanged.
                If blnDocsExists = False Then
                    moverepository(docsPath, blnDocsExists)
                ElseIf blnDocsExists = True Then
                    moverepository(docsPath, blnDocsExists)
                End If
                ' The flags read here are not assigned in this form. When blnDBExists is False, or
                ' chkCopyEroor is False, the database is attached again from the old location
                ' strdocs and the method leaves. Those paths never write DocsLocation to the
                ' registry.
                If blnDBExists = False Then
                    ' Attach errors are logged here so that the services are still started
                    ' afterwards.
                    Try
                        Docsdbattach(strdocs)
                    Catch ex As Exception
                        WriteLogServer(ex.ToString)
                        If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
                    End Try
                    ' Services are started again before leaving, so a failed move does not leave
                    ' them stopped.
                    Start_Service(Service.All)
                    If connWait IsNot Nothing Then connWait.Dispose()
                    txtDocsLocation1.Text = ""
                    Exit Sub
                Else
                    If chkCopyEroor = False Then
                        Try
                            Docsdbattach(strdocs)
                        Catch ex As Exception
                            WriteLogServer(ex.ToString)
                            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
                        End Try
                        Start_Service(Service.All)
                        If connWait IsNot Nothing Then connWait.Dispose()
                        txtDocsLocation1.Text = ""
                        Start_Service(Service.All)
                        Exit Sub
                    End If
                End If
                ' blnMoverepositoryMessage is True only when moverepository attached the database
                ' from the new folder.
                If blnMoverepositoryMessage Then
                    ' DocsLocation in the registry changes only on this path, after the move has
                    ' passed both checks above.
                    Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("DocsLocation", docsPath)
                    Start_Service(Service.All)
                    connWait.Dispose()
                    ' ER10 is shown before changeColation runs, so a collation failure is only
                    ' written to the log and never shown.
                    XtraMessageBox.Show(Message("ER10"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' changeColation connects through connectionString, which still names the same
                    ' database, now attached from the new folder.
                    If changeColation() = False Then
                        WriteLogServer("ERROR WHILE CHANGE COLLATION")
                    End If
                Else
                    Start_Service(Service.All)
                    If connWait IsNot Nothing Then connWait.Dispose()
                    txtDocsLocation1.Text = ""
                End If

            Catch ex As Exception
                WriteLogServer(ex.ToString)
                If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
                ' Services are started here as well, so an exception during the move does not skip
                ' the restart.
                Start_Service(Service.All)
                ' ER2 is shown for any exception that reaches this Catch, after the services have
                ' been started.
                XtraMessageBox.Show(Message("ER2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Finally
                ' This Finally also runs on the Exit Sub paths inside this Try, so the wait dialog
                ' is closed and DefaultSetting and RefreshIcon run after every outcome past the folder
                ' checks.
                If connWait IsNot Nothing Then connWait.Dispose()
                Call DefaultSetting()
                Call RefreshIcon()
            End Try

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' This Function used to load Default setting which are 
    ''' Location of Repositroy
    ''' Database Server Name
    ''' Database Instance Nam
    ''' ''' </summary>
    ''' <remarks></remarks>
    Private Sub DefaultSetting()
        Try
            ' The location is read on every call, so the boxes show the value that
            ' cmdRepLocation_Click last wrote.
            RepoLocation = CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DocsLocation"), String)
            ' The location box is read-only; it changes only through cmdRepLocation_Click.
            txtDocsLocation1.Properties.ReadOnly = True
            ' The stored location ends in "\DVSB Data", and only its parent is shown. For example,
            ' "D:\Store\DVSB Data" is shown as "D:\Store". A value without "\" makes Substring
            ' throw, and that is logged.
            txtDocsLocation1.Text = RepoLocation.Substring(0, RepoLocation.LastIndexOf("\"))
            ' txtRepository shows the full stored path, including "DVSB Data".
            txtRepository.Text = RepoLocation
            ' sqlVersion returns "" when the connection is closed, which leaves this label empty.
            lblP12.Text = sqlVersion()
            ' "SERVER\INST" is split into server "SERVER" and instance "INST". A name without "\"
            ' is shown as both server and instance.
            If sqlInstanceName.Contains("\") Then
                ' Only the first two pieces are used; a name such as "A\B\C" shows "A" as server
                ' and "B" as instance.
                Dim Values As String() = sqlInstanceName.Split(New Char() {"\"c})
                lblDatabaseServer_summary.Text = Values(0).ToString
                lbldbInstaceName.Text = Values(1).ToString
                lblDatabase_summary.Text = DBName
            Else
                lblDatabaseServer_summary.Text = sqlInstanceName
                lbldbInstaceName.Text = sqlInstanceName
                lblDatabase_summary.Text = DBName
            End If
            ' blnSQLhandleByUS is set to False by btnDatabse_Click. This method hides gcDocLoc but
            ' never shows it again.
            If blnSQLhandleByUS = False Then
                ' The export group takes the hidden group's position so the layout leaves no gap.
                gcDocLoc.Visible = False
                gcExport.Location = gcDocLoc.Location
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' This Function Used to Check Version of SQL server
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function sqlVersion() As String
        Try
            ' Returns only the text before the first "-" of @@VERSION. The result is empty when
            ' the connection is closed or the query fails.
            If objDB.sqlcon.State = ConnectionState.Open Then
                ' Split returns the whole text when there is no dash. Text of the form "<product>
                ' (<level>) - <build>" gives "<product> (<level>) ", trailing space included.
                Return CStr(objDB.cmdExecuteScalar("SELECT @@VERSION", False)).Split("-"c)(0)
            Else
                Return ""
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
            Return ""
        End Try

    End Function


#End Region

#Region "Others, full-text search, help and proxy"
    ''' <summary>
    ''' A tab's settings as it is opened: the Proxy Setting tab hosts ucProxySettings (built once),
    ''' the Others tab shows the stored options, User Connections the users logged in, Users the users, Profiles/Indexes
    ''' the profiles and indexes, Services (once its grid is filled) the services' states, and each other page that a
    ''' tree node fills, as that node does (a parent node's page as its first child does).
    ''' </summary>
    Private Sub tcServer_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tcServer.SelectedPageChanged
        Try
            ' The Controls.Count test means the proxy control is created and docked only on the
            ' first visit; later visits keep it along with its values.
            If e.Page Is tpProxySetting AndAlso tpProxySetting.Controls.Count = 0 Then
                tpProxySetting.Controls.Add(New ucProxySettings With {.Dock = DockStyle.Fill})
            ElseIf e.Page Is tpOthers Then
                ' The Others page and the list pages in these branches are read from the database
                ' again on every visit, so changes made elsewhere show up.
                LoadOtherSettings()
            ElseIf e.Page Is tpClient Then
                FillConnectedClients()
            ElseIf e.Page Is tpUsers Then
                FillUsers()
            ElseIf e.Page Is tpProfile Then
                FillProfile()
                FillProperties()
            ElseIf e.Page Is tpService AndAlso gcServices.DataSource IsNot Nothing Then
                service_status()
            Else
                ' Pages are matched by Tag. CStr of a Nothing Tag gives "", which matches no Case,
                ' so nothing happens.
                Select Case CStr(e.Page.Tag)
                    Case "OCR" : Display_OCR()
                    Case "GROUPS" : FillGroups()
                    ' The AD control only receives the current connection string, so it follows a
                    ' database switch.
                    Case "AD" : AdConfigUserControl1.ConnectionString = connectionString
                    ' One loader serves both pages; the Boolean selects the advanced-import list
                    ' when the page is tpAdvancedImport.
                    Case "WF", "ADVANCEDIMPORT" : FillWatchFolders(e.Page Is tpAdvancedImport)
                    Case "AUDITTRAIL" : filluser()
                    Case "LICENCE" : Licensekey("S")
                    Case "REPOSITORY" : DefaultSetting()
                    ' On both e-mail pages the alert flags are refreshed before the settings are
                    ' loaded.
                    Case "EMAILALERT" : EmailSetup.EmailSetup_AlertModule.RefreshEmailAlertFlags() : EmailAlert1.LoadEmailAlertSettings()
                    Case "EMAILSETUP" : EmailSetup.EmailSetup_AlertModule.RefreshEmailAlertFlags() : EmailSetup1.LoadEmailAlertSettings()
                    Case "BR" : defaultSettingBackup()
                    Case "FS" : FillDocTypes() : ShowFullTextStatus()
                    Case "EX" : FillDataExport()
                    Case "EXTERNALUSER" : FillExternalUsers()
                    Case "EMAILCAPTURE" : FillEmailCapture()
                    Case "AUTOEMAILSETUP" : FillEmailJobs()
                    Case "EMAILLOGTAB" : FillEmailLog()
                    Case "CONCURRENT" : FillConcurrentUsers()
                    Case "DIGITALCERTIFICATE" : FillDigitalCertificate()
                    ' True loads the valid certificates; False loads the expired and revoked ones.
                    Case "DIGITALCERT_CURRENT", "DIGITALCERT_EXPIRED" : FillCertificates(e.Page Is tpDigitalCert_Current)
                    Case "USERLOG" : DvUserLog.FillConnectionLog()
                    Case "EFORMS" : FillEForms()
                    Case "USERDEFAULTS"
                        ' The user defaults control is set up only while blnShowUserDefaults is
                        ' False. ConnectionString and connectionString are the same field, because
                        ' Visual Basic names are not case-sensitive.
                        If Not blnShowUserDefaults Then
                            DvUserDefaults1.ControlUseAt = dvUserDefaults.dvUserDefaults.UseAt.Server
                            DvUserDefaults1.ConnectionString = ConnectionString
                            DvUserDefaults1.InitiateUserDefault()
                            blnShowUserDefaults = True
                        End If
                End Select
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>A SERVERSETTINGS value as the clients read it ("" when not set).</summary>
    Private Function ServerSetting(ByVal tag As String) As String
        ' The connection is opened first, because the command runs directly on objDB.sqlcon rather
        ' than through objDB's helpers.
        objDB.OpenConnection()
        Using cmd As New SqlCommand("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME=@TAGNAME", objDB.sqlcon)
            cmd.Parameters.AddWithValue("@TAGNAME", tag)
            ' ExecuteScalar returns Nothing when no row matches and DBNull when TAGVAL is NULL,
            ' and both become "". With duplicate tags, the first row read wins.
            Dim v As Object = cmd.ExecuteScalar()
            Return If(v Is Nothing OrElse IsDBNull(v), "", CStr(v))
        End Using
    End Function

    ''' <summary>
    ''' DELETE and INSERT run as one batch, so a tag has exactly one row after each save. The value
    ''' is stored exactly as given, which is why callers upper-case their Boolean text.
    ''' </summary>
    Private Sub SaveServerSetting(ByVal tag As String, ByVal value As String)
        objDB.cmdExecuteNonQuery("DELETE FROM SERVERSETTINGS WHERE TAGNAME=@TAGNAME; INSERT INTO SERVERSETTINGS (TAGNAME, TAGVAL) VALUES (@TAGNAME, @TAGVAL)", New ArrayList From {"TAGNAME", "TAGVAL"}, New ArrayList From {tag, value})
    End Sub

    ''' <summary>
    ''' Values under this current-user key name programs that Windows starts at logon. chkStartup
    ''' reads and writes the value named strDVTitleServer.
    ''' </summary>
    Private Const StartupKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"

    ''' <summary>The Others tab's options, loaded without running their change handlers.</summary>
    Private Sub LoadOtherSettings()
        ' LockEvents keeps these check boxes from raising CheckedChanged while values load;
        ' otherwise setting Checked would run the handlers that write the same values back to
        ' SERVERSETTINGS and the Run key.
        For Each c As DevExpress.XtraEditors.CheckEdit In {chkAutoDocStamp, chkMsOfficeSaveLocal, chkMsofficeSaveOverride, chkStartup}
            c.Properties.LockEvents()
        Next
        Try
            ' The comparison ignores case and surrounding spaces, so "true" and " TRUE " both
            ' check the box, while "" leaves it off.
            chkAutoDocStamp.Checked = ServerSetting("ENABLEAUTOSTAMP").Trim.ToUpperInvariant = "TRUE"
            txtAutomaticStamp.Text = ServerSetting("AUTOSTAMPIDFORMULA")
            ' Val returns 0 for "" and for text that does not start with a number, so an unset
            ' position selects the first item; "2" selects the third.
            cmbPositionOptions.SelectedIndex = CInt(Val(ServerSetting("AUTOSTAMPPOSITION")))
            cmbPageOptions.SelectedIndex = CInt(Val(ServerSetting("AUTOSTAMPPAGES")))
            ' When no font size is stored, the spin editor keeps its current value.
            If ServerSetting("AUTOSTAMPFONT") <> "" Then spnFontSize.EditValue = Val(ServerSetting("AUTOSTAMPFONT"))
            ' Called directly because the locked events would not run it, so the stamp controls
            ' match the loaded check state.
            chkAutoDocStamp_CheckedChanged(chkAutoDocStamp, EventArgs.Empty)
            ' This setting is stored inverted: the box is checked unless the stored value is
            ' "TRUE", so an unset setting shows it checked.
            chkMsOfficeSaveLocal.Checked = ServerSetting("MSOFFICERMVLOCALSAVE").Trim.ToUpperInvariant <> "TRUE"
            chkMsofficeSaveOverride.Checked = ServerSetting("MSOFFICESAVEOVERRIDE").Trim.ToUpperInvariant = "TRUE"
            ' OpenSubKey returns Nothing when the key does not exist, which leaves the box
            ' unchecked.
            Dim run As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(StartupKey)
            chkStartup.Checked = run IsNot Nothing AndAlso run.GetValue(strDVTitleServer) IsNot Nothing
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        Finally
            ' Events are unlocked in Finally, so a failed load does not leave the check boxes
            ' silent.
            For Each c As DevExpress.XtraEditors.CheckEdit In {chkAutoDocStamp, chkMsOfficeSaveLocal, chkMsofficeSaveOverride, chkStartup}
                c.Properties.UnLockEvents()
            Next
        End Try
    End Sub

    ''' <summary>The stamp's options are open only while automatic stamping is on.</summary>
    Private Sub chkAutoDocStamp_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoDocStamp.CheckedChanged
        ' Runs on user clicks and from LoadOtherSettings; the five stamp controls follow the check
        ' box.
        For Each c As Control In {txtAutomaticStamp, btnAutomaticStamp, cmbPositionOptions, cmbPageOptions, spnFontSize}
            c.Enabled = chkAutoDocStamp.Checked
        Next
    End Sub

    ''' <summary>Saves the automatic stamp where the import, scan and Office clients read it.</summary>
    Private Sub btnStampSave_Click(sender As Object, e As EventArgs) Handles btnStampSave.Click
        Try
            ' "True".ToUpperInvariant gives "TRUE", the form LoadOtherSettings tests for. The five
            ' saves are separate statements, so a failure part way through keeps the earlier ones.
            SaveServerSetting("ENABLEAUTOSTAMP", chkAutoDocStamp.Checked.ToString.ToUpperInvariant)
            SaveServerSetting("AUTOSTAMPIDFORMULA", txtAutomaticStamp.Text)
            ' Indexes are saved as text, for example 2 as "2", and are read back with Val.
            SaveServerSetting("AUTOSTAMPPOSITION", CStr(cmbPositionOptions.SelectedIndex))
            SaveServerSetting("AUTOSTAMPPAGES", CStr(cmbPageOptions.SelectedIndex))
            SaveServerSetting("AUTOSTAMPFONT", CStr(spnFontSize.Value))
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Cancel drops unsaved stamp edits by reloading the stored values.
    ''' </summary>
    Private Sub btnStampCancel_Click(sender As Object, e As EventArgs) Handles btnStampCancel.Click
        LoadOtherSettings()
    End Sub

    Private Sub chkMsOffice_CheckedChanged(sender As Object, e As EventArgs) Handles chkMsOfficeSaveLocal.CheckedChanged, chkMsofficeSaveOverride.CheckedChanged
        Try
            If sender Is chkMsOfficeSaveLocal Then
                ' Saved inverted to match the inverted read in LoadOtherSettings: checked stores
                ' "FALSE" and unchecked stores "TRUE".
                SaveServerSetting("MSOFFICERMVLOCALSAVE", (Not chkMsOfficeSaveLocal.Checked).ToString.ToUpperInvariant)
            Else
                SaveServerSetting("MSOFFICESAVEOVERRIDE", chkMsofficeSaveOverride.Checked.ToString.ToUpperInvariant)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>Start with Windows: the Server Manager in the user's Run key.</summary>
    Private Sub chkStartup_CheckedChanged(sender As Object, e As EventArgs) Handles chkStartup.CheckedChanged
        Try
            ' CreateSubKey opens the key for writing, or creates it when it is absent.
            Dim run As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(StartupKey)
            ' The executable path is quoted so that a path with spaces is read as one command.
            ' DeleteValue with False does not throw when the value is absent.
            If chkStartup.Checked Then run.SetValue(strDVTitleServer, """" & Application.ExecutablePath & """") Else run.DeleteValue(strDVTitleServer, False)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The purge dialog is modal, owned by this form and disposed when it closes.
    ''' </summary>
    Private Sub btnFilePurge_Click(sender As Object, e As EventArgs) Handles btnFilePurge.Click
        Using f As New frmPurgeFiles
            f.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Optimize every: the interval (daily, weekly, monthly as 1, 7 or 30 days) from today, stored where
    ''' ProcessOptimizationAlert reads it, and the optimization alert put on that due date.
    ''' </summary>
    Private Sub cmbOptInterval_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbOptInterval.SelectedIndexChanged
        Try
            ' SelectedIndex -1 means nothing is chosen, and nothing is written.
            If cmbOptInterval.SelectedIndex < 0 Then Exit Sub
            Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True)
            ' Index 0, 1 and 2 map to "1", "7" and "30" days; weekly (index 1) writes "7".
            key.SetValue("optimizeDays", CStr({1, 7, 30}(cmbOptInterval.SelectedIndex)))
            ' The count starts from today, stored in month/day/year order. OpenSubKey with True
            ' opens the key writable; a missing key gives Nothing, and SetValue then throws into
            ' the Catch.
            key.SetValue("optimize", Format(Date.Today, "MM/dd/yyyy"))
            ' Whether the alert row OP00000001 already exists decides between updating and
            ' inserting the alert.
            Dim exists As Boolean = CInt(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM EMAILALERTFREQUENCY WHERE EMAILALERTID='OP00000001'", True)) > 0
            ProcessOptimizationAlert(If(exists, AlertOperation.Update, AlertOperation.Insert))
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>Themes: a row picked with the mouse or Enter is taken and the list closes.</summary>
    Private Sub gvThemes_MouseUp(sender As Object, e As MouseEventArgs) Handles gvThemes.MouseUp
        ' Handles below zero are not data rows, so nothing is picked when no row is focused.
        If gvThemes.FocusedRowHandle < 0 Then Exit Sub
        popUpConThemes.EditValue = gvThemes.GetFocusedRowCellValue("SkinName")
        ' Closing the popup raises popUpConThemes_Closed, which applies the theme.
        popUpConThemes.ClosePopup()
    End Sub

    Private Sub gvThemes_KeyDown(sender As Object, e As KeyEventArgs) Handles gvThemes.KeyDown
        ' Enter reuses the mouse handler, which does not read its event arguments, so Nothing is
        ' passed.
        If e.KeyCode = Keys.Enter Then gvThemes_MouseUp(sender, Nothing)
    End Sub

    ''' <summary>The chosen theme is applied and kept where the start reads it (the Server key's Skin).</summary>
    Private Sub popUpConThemes_Closed(sender As Object, e As DevExpress.XtraEditors.Controls.ClosedEventArgs) Handles popUpConThemes.Closed
        Try
            ' Quotes are doubled for the filter literal, so "It's" becomes 'It''s', and the shown
            ' name is mapped to ActualSkinName through dtskin. An empty or unmatched value gives
            ' no rows, and nothing changes.
            Dim rows As DataRow() = dtskin.Select("SkinName = '" & CStr(popUpConThemes.EditValue).Replace("'", "''") & "'")
            If rows.Length = 0 Then Exit Sub
            strskinname = CStr(rows(0)("ActualSkinName"))
            ' Skin is written to the registry before SetThreadSkin applies it.
            Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("Skin", strskinname)
            SetThreadSkin()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>User Connections: the users logged in now, with their computers.</summary>
    Private Sub FillConnectedClients()
        Try
            ' LOGIN = 1 marks users who are logged in; the label counts the grid's rows after
            ' binding.
            gdUserList.DataSource = objDB.cmdDataTable("SELECT USERID, USERNAME, COMPUTERNAME FROM USERMASTER WHERE LOGIN = 1 ORDER BY USERNAME")
            lblConnectedUserCntAns.Text = CStr(gvUserList.RowCount)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Refresh reads the list from the database again; nothing is cached.
    ''' </summary>
    Private Sub btnRefreshUser_Click(sender As Object, e As EventArgs) Handles btnRefreshUser.Click
        FillConnectedClients()
    End Sub

    ''' <summary>Ends the chosen user's connection: the login flag goes off, as when the services stop.</summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Try
            If gvUserList.FocusedRowHandle < 0 Then Exit Sub
            ' Only the login flag changes and the user row stays. The list is reloaded after the
            ' Try, so it refreshes even when the update failed.
            objDB.cmdExecuteNonQuery("UPDATE USERMASTER SET LOGIN = 0 WHERE USERID = @USERID", New ArrayList From {"USERID"}, New ArrayList From {CStr(gvUserList.GetFocusedRowCellValue("USERID"))})
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
        FillConnectedClients()
    End Sub

    ''' <summary>
    ''' Reload reads the full-text document types again.
    ''' </summary>
    Private Sub cmdReload_Click(sender As Object, e As EventArgs) Handles cmdReload.Click
        FillDocTypes()
    End Sub

    ''' <summary>Online help opens the page of setup's "Server Help" shortcut (fmrser); the other help links open what they hold.</summary>
    Private Sub lnkHelp_OpenLink(sender As Object, e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles lnkOnlineHelp.OpenLink, lnkClientConn.OpenLink, lnkFullText.OpenLink, lnkIndexingTrouble.OpenLink, lnkOpenSupportticket.OpenLink, lnkOthersRes.OpenLink, lnkWhatsnew.OpenLink
        ' e.Handled = True stops the link editor from opening its own text. All seven links
        ' handled here start the same fixed help address.
        e.Handled = True
        Try
            Process.Start("http://www.help-portal.example/redir/sb/OnlineHelp-SB.html")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
    End Sub
#End Region

#Region "Tab lists"
    ''' <summary>
    ''' Binds a list to a grid and shows only the named columns, in that order, with their captions.
    ''' </summary>
    Private Sub ShowList(ByVal gd As DevExpress.XtraGrid.GridControl, ByVal gv As DevExpress.XtraGrid.Views.Grid.GridView, ByVal dt As DataTable, ByVal cols As String(), ByVal caps As String())
        ' PopulateColumns rebuilds the columns from dt, so settings from an earlier bind are lost
        ' and are applied again below.
        gd.DataSource = dt
        gv.PopulateColumns()
        ' Grids start read-only. Callers that need a tick or link column turn editing back on for
        ' those columns afterwards.
        gv.OptionsBehavior.Editable = False
        gv.OptionsView.ShowGroupPanel = False
        ' All columns are hidden first, so only the named ones show. Hidden ID columns stay in the
        ' data for GetFocusedRowCellValue.
        For Each gc As GridColumn In gv.Columns
            gc.Visible = False
        Next
        ' cols and caps are paired by position and must have the same length. A name missing from
        ' dt leaves gv.Columns(name) as Nothing, and the exception reaches the caller's Catch.
        For i As Integer = 0 To cols.Length - 1
            gv.Columns(cols(i)).Caption = caps(i)
            gv.Columns(cols(i)).VisibleIndex = i
        Next
        ' Grids that do not share their width among the columns get each column as wide as its caption and values.
        If Not gv.OptionsView.ColumnAutoWidth Then gv.BestFitColumns()
    End Sub

    ''' <summary>
    ''' Active users (DELFLAG '1') with the names of their groups in GROUPS; USERTYPE 0 are named
    ''' users, 1 concurrent ones, AUTHENTICATION 1 those who sign in through Active Directory.
    ''' </summary>
    Private Function UserTable() As DataTable
        ' GROUPS starts as an empty NVARCHAR(4000) column, so it is writable and can be filled in
        ' memory below.
        Dim dt As DataTable = objDB.cmdDataTable("SELECT USERID,USERNAME,FULLNAME,EMAIL,AUTHENTICATION,ACTIVE,READONLYUSER,USERTYPE,CAST('' AS NVARCHAR(4000)) GROUPS FROM USERMASTER WHERE DELFLAG='1' ORDER BY USERNAME")
        Dim dtGroups As DataTable = objDB.cmdDataTable("SELECT UG.USERID,G.GROUPNAME FROM USERGROUP UG,GROUPMASTER G WHERE UG.GROUPID=G.GROUPID ORDER BY G.GROUPNAME")
        ' Each user's group names are joined with ", ", so groups "Admins" and "Sales" give
        ' "Admins, Sales", and a user with no group keeps "". Quotes in USERID are doubled for the
        ' filter.
        For Each dr As DataRow In dt.Rows
            dr("GROUPS") = String.Join(", ", dtGroups.Select("USERID='" & dr("USERID").ToString.Replace("'", "''") & "'").Select(Function(g) g("GROUPNAME").ToString))
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Filters and sorts a copy of the shared user table, so the two grids fed from one UserTable
    ''' call do not affect each other; the label shows the filtered count.
    ''' </summary>
    Private Sub ShowUsers(ByVal gd As DevExpress.XtraGrid.GridControl, ByVal gv As DevExpress.XtraGrid.Views.Grid.GridView, ByVal dt As DataTable, ByVal filter As String, ByVal lblCount As DevExpress.XtraEditors.LabelControl)
        Dim dtShow As DataTable = New DataView(dt, filter, "USERNAME", DataViewRowState.CurrentRows).ToTable
        ShowList(gd, gv, dtShow, {"USERNAME", "FULLNAME", "EMAIL", "GROUPS", "AUTHENTICATION", "ACTIVE", "READONLYUSER"},
                 {My.Resources.frmServer_gvUsers_Col_USERNAME_Cap, My.Resources.frmServer_gvUsers_Col_FULLNAME_Cap, My.Resources.frmServer_gvUsers_Col_EMAIL_Cap, My.Resources.frmServer_gvUsers_Col_GROUPS_Cap,
                  My.Resources.frmServer_gvUsers_Col_AUTHENTICATION_Cap, My.Resources.frmServer_gvUsers_Col_ACTIVE_Cap, My.Resources.frmServer_gvUsers_Col_READONLY_Cap})
        lblCount.Text = dtShow.Rows.Count
    End Sub

    ''' <summary>Users page (all named users) and AD Users page of Users/Groups.</summary>
    Private Sub FillUsers()
        Try
            Dim dt As DataTable = UserTable()
            ' One query feeds both grids; the AD list is the subset of named users with
            ' AUTHENTICATION 1.
            ShowUsers(gdUsers, gvUsers, dt, "USERTYPE=0", lblNormalUserCntAns)
            ShowUsers(gdADUsers, gvADUsers, dt, "USERTYPE=0 AND AUTHENTICATION=1", lblNormalADUserCntAns)
            ' Edit and Delete depend only on the named-users grid, not on the AD grid.
            cmdEditUser.Enabled = gvUsers.RowCount > 0
            cmdDeleteUser.Enabled = gvUsers.RowCount > 0
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>Concurrent users and those of them signing in through Active Directory.</summary>
    Private Sub FillConcurrentUsers()
        Try
            Dim dt As DataTable = UserTable()
            ShowUsers(gdConcUser, gvConcUser, dt, "USERTYPE=1", lblConcUserCntAns)
            ShowUsers(gdConcADUser, gvConcADUser, dt, "USERTYPE=1 AND AUTHENTICATION=1", lblConcADUserCntAns)
            btnConcEdit.Enabled = gvConcUser.RowCount > 0
            btnConcDelete.Enabled = gvConcUser.RowCount > 0
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the groups by name; GROUPID stays hidden for the edit and delete handlers.
    ''' </summary>
    Private Sub FillGroups()
        Try
            ShowList(gdGroup, gvGroup, objDB.cmdDataTable("SELECT GROUPID,GROUPNAME,GROUPDESC FROM GROUPMASTER ORDER BY GROUPNAME"),
                     {"GROUPNAME", "GROUPDESC"}, {My.Resources.Cap_Name, My.Resources.Cap_Desc})
            cmdEditGroup.Enabled = gvGroup.RowCount > 0
            cmdDeleteGroup.Enabled = gvGroup.RowCount > 0
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Lists external users whose DELFLAG is '1'; the count label takes the grid's row count.
    ''' </summary>
    Private Sub FillExternalUsers()
        Try
            ShowList(gdExtUser, gvExtUser, objDB.cmdDataTable("SELECT USERID,USERNAME,FULLNAME,EMAIL,ACTIVE FROM EXTERNALUSER WHERE DELFLAG='1' ORDER BY USERNAME"),
                     {"USERNAME", "FULLNAME", "EMAIL", "ACTIVE"},
                     {My.Resources.frmServer_gvUsers_Col_USERNAME_Cap, My.Resources.frmServer_gvUsers_Col_FULLNAME_Cap, My.Resources.frmServer_gvUsers_Col_EMAIL_Cap, My.Resources.frmServer_gvUsers_Col_ACTIVE_Cap})
            lblExtUserCntAns.Text = gvExtUser.RowCount
            btnExditExtUser.Enabled = gvExtUser.RowCount > 0
            btnDelExtUser.Enabled = gvExtUser.RowCount > 0
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

#Region "Users, groups and external users"
    ''' <summary>
    ''' Opens the user dialog, new (USERID "") or for the user given; openFor 1 makes a concurrent user. The
    ''' licence's limits (the trial's 10 named and 5 read-only users) go to the dialog, which refuses a user
    ''' past them. The lists are filled again after a save.
    ''' </summary>
    Private Sub OpenUser(ByVal uid As String, ByVal openFor As Integer)
        Try
            ' 1S opens the dialog for a new user and 2S edits the given one; openFor decides which
            ' list is filled again.
            Using frm As New FrmDVnewuser(If(uid = "", 1S, 2S), uid, openFor)
                frm.DvUserControl1.NamedUser = strNoOfUsers
                frm.DvUserControl1.ReadonllyUser = strNoOfUsers_ReadOnly
                frm.DvUserControl1.blnTrail = blnTrail
                ' The lists are filled again only when the dialog returns OK; Cancel leaves them
                ' as they were.
                If frm.ShowDialog(Me) = DialogResult.OK Then
                    If openFor = 1 Then FillConcurrentUsers() Else FillUsers()
                End If
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same licence limits and refresh rule as OpenUser, for users picked from Active Directory.
    ''' </summary>
    Private Sub OpenADUser(ByVal openFor As Integer)
        Try
            Using frm As New FrmADUser(openFor)
                frm.AdUserControl1.NamedUser = strNoOfUsers
                frm.AdUserControl1.ReadonllyUser = strNoOfUsers_ReadOnly
                frm.AdUserControl1.blnTrail = blnTrail
                If frm.ShowDialog(Me) = DialogResult.OK Then
                    If openFor = 1 Then FillConcurrentUsers() Else FillUsers()
                End If
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>Takes the user off the lists (DELFLAG '0') and out of its groups; the administrator stays.</summary>
    Private Sub DeleteUser(ByVal gv As DevExpress.XtraGrid.Views.Grid.GridView, ByVal openFor As Integer)
        Try
            If gv.FocusedRowHandle < 0 Then Exit Sub
            Dim uid As String = CStr(gv.GetFocusedRowCellValue("USERID"))
            ' This check comes before the confirmation, so the administrator UR0001 is never
            ' flagged deleted here.
            If uid = "UR0001" Then
                XtraMessageBox.Show(Message("GU3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If XtraMessageBox.Show(Message("GU1"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            ' The user row is kept with DELFLAG '0', so UserTable no longer lists it, while its
            ' group links are removed outright.
            objDB.cmdExecuteNonQuery("UPDATE USERMASTER SET DELFLAG='0' WHERE USERID=@UID", New ArrayList From {"UID"}, New ArrayList From {uid})
            objDB.cmdExecuteNonQuery("DELETE FROM USERGROUP WHERE USERID=@UID", New ArrayList From {"UID"}, New ArrayList From {uid})
            If openFor = 1 Then FillConcurrentUsers() Else FillUsers()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub cmdAddUser_Click(sender As Object, e As EventArgs) Handles cmdAddUser.Click
        OpenUser("", 0)
    End Sub

    ''' <summary>
    ''' Handles both the button and the grid's double-click; OnRow drops double-clicks that land
    ''' outside the rows.
    ''' </summary>
    Private Sub cmdEditUser_Click(sender As Object, e As EventArgs) Handles cmdEditUser.Click, gdUsers.DoubleClick
        If gvUsers.FocusedRowHandle >= 0 AndAlso OnRow(sender, e) Then OpenUser(CStr(gvUsers.GetFocusedRowCellValue("USERID")), 0)
    End Sub

    ''' <summary>
    ''' Whether an Edit button's handler goes on: always for the button; for its grid's double-click only on a row
    ''' cell or the row indicator, and not with the right button (as the archive policies' list).
    ''' </summary>
    Friend Shared Function OnRow(ByVal sender As Object, ByVal e As EventArgs) As Boolean
        ' A GridControl sender is replaced by its main view. A button sender is no grid view, so
        ' TryCast gives Nothing and the method returns True.
        Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = TryCast(If(TypeOf sender Is DevExpress.XtraGrid.GridControl, CType(sender, DevExpress.XtraGrid.GridControl).MainView, sender), DevExpress.XtraGrid.Views.Grid.GridView)
        If gv Is Nothing Then Return True
        Dim m As DevExpress.Utils.DXMouseEventArgs = DevExpress.Utils.DXMouseEventArgs.GetMouseArgs(e)
        ' The hit test is compared by its enum name. A double-click on a column header gives
        ' "Column", so the method returns False.
        Dim hit As String = gv.CalcHitInfo(m.Location).HitTest.ToString
        Return m.Button <> MouseButtons.Right AndAlso (hit = "RowCell" OrElse hit = "RowIndicator")
    End Function

    Private Sub cmdDeleteUser_Click(sender As Object, e As EventArgs) Handles cmdDeleteUser.Click
        DeleteUser(gvUsers, 0)
    End Sub

    Private Sub gdUsers_Click(sender As Object, e As EventArgs) Handles gdUsers.Click
        ' A click enables Edit and Delete only while a row is focused.
        cmdEditUser.Enabled = gvUsers.FocusedRowHandle >= 0
        cmdDeleteUser.Enabled = gvUsers.FocusedRowHandle >= 0
    End Sub

    ''' <summary>Users who may not sign in (ACTIVE off) are drawn grey.</summary>
    Private Sub gvUsers_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvUsers.CustomDrawCell, gvConcUser.CustomDrawCell
        ' Serves both the named and the concurrent grids by reading ACTIVE through the sender's
        ' view; a NULL ACTIVE keeps the default colour.
        Dim active As Object = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView).GetRowCellValue(e.RowHandle, "ACTIVE")
        If active IsNot Nothing AndAlso Not IsDBNull(active) AndAlso Not CBool(active) Then e.Appearance.ForeColor = Color.Gray
    End Sub

    ''' <summary>The audit trail's user list is read again when it opens, so that new users are in it.</summary>
    Private Sub chkUser_Popup(sender As Object, e As EventArgs) Handles chkUser.Popup
        ' The lists are filled here only while the user list has no data source, for example when
        ' its popup opens before the Audit Trail page has been shown.
        If chkUser.Properties.DataSource Is Nothing Then filluser()
    End Sub

    Private Sub cmdAddADUsers_Click(sender As Object, e As EventArgs) Handles cmdAddADUsers.Click
        OpenADUser(0)
    End Sub

    Private Sub tcUsers_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tcUsers.SelectedPageChanged
        ' Created is False while the form is still being built, so tab changes during setup do not
        ' query the database.
        If Created Then FillUsers()
    End Sub

    Private Sub OpenGroup(ByVal gid As String)
        Try
            ' Same convention as users: 1S with "" makes a new group, and 2S edits the group with
            ' the given ID.
            Using frm As New FrmGroups(If(gid = "", 1S, 2S), gid)
                If frm.ShowDialog(Me) = DialogResult.OK Then FillGroups()
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub cmdAddGroup_Click(sender As Object, e As EventArgs) Handles cmdAddGroup.Click
        OpenGroup("")
    End Sub

    Private Sub cmdEditGroup_Click(sender As Object, e As EventArgs) Handles cmdEditGroup.Click, gdGroup.DoubleClick
        If gvGroup.FocusedRowHandle >= 0 AndAlso OnRow(sender, e) Then OpenGroup(CStr(gvGroup.GetFocusedRowCellValue("GROUPID")))
    End Sub

    ''' <summary>Deletes the group and its memberships; the administrators' group GR0001 stays.</summary>
    Private Sub cmdDeleteGroup_Click(sender As Object, e As EventArgs) Handles cmdDeleteGroup.Click
        Try
            If gvGroup.FocusedRowHandle < 0 Then Exit Sub
            Dim gid As String = CStr(gvGroup.GetFocusedRowCellValue("GROUPID"))
            ' Checked before the confirmation, so GR0001 is never deleted here.
            If gid = "GR0001" Then
                XtraMessageBox.Show(Message("GU4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If XtraMessageBox.Show(Message("GU2"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            ' Memberships are deleted first, then the group row; unlike users, groups are removed
            ' rather than flagged.
            objDB.cmdExecuteNonQuery("DELETE FROM USERGROUP WHERE GROUPID=@GID", New ArrayList From {"GID"}, New ArrayList From {gid})
            objDB.cmdExecuteNonQuery("DELETE FROM GROUPMASTER WHERE GROUPID=@GID", New ArrayList From {"GID"}, New ArrayList From {gid})
            FillGroups()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>A new external user is refused past the licence's external users (5 in the trial).</summary>
    Private Sub btnNewExtUser_Click(sender As Object, e As EventArgs) Handles btnNewExtUser.Click
        Try
            ' Only active external users are counted. With a limit of 5 and 5 active users, GU18
            ' is shown and the dialog does not open.
            If CInt(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM EXTERNALUSER WHERE DELFLAG='1'", False)) >= strNoOfUsers_External Then
                XtraMessageBox.Show(Message("GU18"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Using frm As New FrmExternalUser(1, strUserId)
                If frm.ShowDialog(Me) = DialogResult.OK Then FillExternalUsers()
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnExditExtUser_Click(sender As Object, e As EventArgs) Handles btnExditExtUser.Click, gdExtUser.DoubleClick
        Try
            ' Leaves when no row is focused or the double-click is off the rows.
            If gvExtUser.FocusedRowHandle < 0 OrElse Not OnRow(sender, e) Then Exit Sub
            Using frm As New FrmExternalUser(2, strUserId, CStr(gvExtUser.GetFocusedRowCellValue("USERID")))
                If frm.ShowDialog(Me) = DialogResult.OK Then FillExternalUsers()
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnDelExtUser_Click(sender As Object, e As EventArgs) Handles btnDelExtUser.Click
        Try
            If gvExtUser.FocusedRowHandle < 0 Then Exit Sub
            If XtraMessageBox.Show(Message("EU2"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            ' DELFLAG '0' hides the user from FillExternalUsers and from the licence count in
            ' btnNewExtUser_Click, but keeps the row.
            objDB.cmdExecuteNonQuery("UPDATE EXTERNALUSER SET DELFLAG='0' WHERE USERID=@UID", New ArrayList From {"UID"}, New ArrayList From {CStr(gvExtUser.GetFocusedRowCellValue("USERID"))})
            FillExternalUsers()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' openFor 1 marks the user as concurrent and refills the concurrent lists.
    ''' </summary>
    Private Sub btnConcNew_Click(sender As Object, e As EventArgs) Handles btnConcNew.Click
        OpenUser("", 1)
    End Sub

    Private Sub btnConcEdit_Click(sender As Object, e As EventArgs) Handles btnConcEdit.Click, gdConcUser.DoubleClick
        If gvConcUser.FocusedRowHandle >= 0 AndAlso OnRow(sender, e) Then OpenUser(CStr(gvConcUser.GetFocusedRowCellValue("USERID")), 1)
    End Sub

    Private Sub btnConcDelete_Click(sender As Object, e As EventArgs) Handles btnConcDelete.Click
        DeleteUser(gvConcUser, 1)
    End Sub

    Private Sub btnConcActAdd_Click(sender As Object, e As EventArgs) Handles btnConcActAdd.Click
        OpenADUser(1)
    End Sub

    ''' <summary>
    ''' Same Created guard as tcUsers_SelectedPageChanged.
    ''' </summary>
    Private Sub tpConcAllUser_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tpConcAllUser.SelectedPageChanged
        If Created Then FillConcurrentUsers()
    End Sub
#End Region

    ''' <summary>
    ''' The watch folders (advanced = False) or the advanced imports (True): WATCHFOLDER rows set up
    ''' on this server (LOCAL_GLOBALWATCHFOLDER 1), told apart by ADVANCEDIMPORT.
    ''' </summary>
    Private Sub FillWatchFolders(ByVal advanced As Boolean)
        Try
            ' ISNULL makes rows without ADVANCEDIMPORT count as 0, that is, as plain watch
            ' folders. The Boolean is written into the filter as True or False, for example
            ' "ADVANCEDIMPORT=False".
            Dim dt As DataTable = New DataView(objDB.cmdDataTable("SELECT WFID,FOLDERNAME,FOLDERPATH,CHECKMINUTES,ISNULL(ADVANCEDIMPORT,0) ADVANCEDIMPORT FROM WATCHFOLDER WHERE LOCAL_GLOBALWATCHFOLDER=1 ORDER BY FOLDERNAME"),
                                               "ADVANCEDIMPORT=" & advanced, "", DataViewRowState.CurrentRows).ToTable
            Dim cols As String() = {"FOLDERNAME", "FOLDERPATH", "CHECKMINUTES"}
            Dim caps As String() = {My.Resources.Cap_Name, My.Resources.Cap_Location, My.Resources.Cap_Chkmins}
            ' Both grids show the same three columns; only the grid and its buttons differ.
            If advanced Then
                ShowList(gdAdvancedImport, gvAdvancedImport, dt, cols, caps)
                btnEditAdvImp.Enabled = dt.Rows.Count > 0
                btnDelAdvImp.Enabled = dt.Rows.Count > 0
            Else
                ShowList(gdSWF, gvSWF, dt, cols, caps)
                cmdEditWatchFolder.Enabled = dt.Rows.Count > 0
                cmdDelWatchFolder.Enabled = dt.Rows.Count > 0
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

#Region "Watch folders, advanced imports and e-mail capture"
    ''' <summary>Opens the wizard, new (wfid "") or for the watch folder given; advanced for an advanced import.</summary>
    Private Sub OpenWatchFolder(ByVal wfid As String, ByVal advanced As Boolean)
        Try
            ' The wizard has one constructor for a new entry and another that takes the WFID.
            Using frm As frmWatchFolderWizard = If(wfid = "", New frmWatchFolderWizard(advanced), New frmWatchFolderWizard(wfid, advanced))
                If frm.ShowDialog(Me) = DialogResult.OK Then FillWatchFolders(advanced)
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>Deletes the watch folder with its users, index values and index mapping.</summary>
    Private Sub DeleteWatchFolder(ByVal gv As DevExpress.XtraGrid.Views.Grid.GridView, ByVal advanced As Boolean)
        Try
            If gv.FocusedRowHandle < 0 Then Exit Sub
            If XtraMessageBox.Show(Message("WF1"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            ' One parameter list is reused for all four statements. The child tables are cleared
            ' before the WATCHFOLDER row, and table names come from the fixed list.
            Dim id As New ArrayList From {CInt(gv.GetFocusedRowCellValue("WFID"))}
            For Each t As String In {"WATCHFOLDERSECURITY", "WATCHFOLDERPROPERTY", "WATCHFOLDERPROP_MAPPING", "WATCHFOLDER"}
                objDB.cmdExecuteNonQuery("DELETE FROM " & t & " WHERE WFID=@ID", New ArrayList From {"ID"}, id)
            Next
            FillWatchFolders(advanced)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub cmdNewWatchFolder_Click(sender As Object, e As EventArgs) Handles cmdNewWatchFolder.Click
        OpenWatchFolder("", False)
    End Sub

    ''' <summary>
    ''' This handles the view's double-click directly, so OnRow receives a GridView sender.
    ''' </summary>
    Private Sub cmdEditWatchFolder_Click(sender As Object, e As EventArgs) Handles cmdEditWatchFolder.Click, gvSWF.DoubleClick
        If gvSWF.FocusedRowHandle >= 0 AndAlso OnRow(sender, e) Then OpenWatchFolder(CStr(gvSWF.GetFocusedRowCellValue("WFID")), False)
    End Sub

    Private Sub cmdDelWatchFolder_Click(sender As Object, e As EventArgs) Handles cmdDelWatchFolder.Click
        DeleteWatchFolder(gvSWF, False)
    End Sub

    Private Sub btnNewAdvImp_Click(sender As Object, e As EventArgs) Handles btnNewAdvImp.Click
        OpenWatchFolder("", True)
    End Sub

    Private Sub btnEditAdvImp_Click(sender As Object, e As EventArgs) Handles btnEditAdvImp.Click, gvAdvancedImport.DoubleClick
        If gvAdvancedImport.FocusedRowHandle >= 0 AndAlso OnRow(sender, e) Then OpenWatchFolder(CStr(gvAdvancedImport.GetFocusedRowCellValue("WFID")), True)
    End Sub

    Private Sub btnDelAdvImp_Click(sender As Object, e As EventArgs) Handles btnDelAdvImp.Click
        DeleteWatchFolder(gvAdvancedImport, True)
    End Sub

    ''' <summary>The e-mail capture job dialog, new or for the job given; the list is read again when it closes.</summary>
    Private Sub OpenEmailCapture(ByVal mode As FileOpenMode, ByVal id As Integer)
        Try
            Using frm As New frmEmailCapture(mode, id)
                frm.ShowDialog(Me)
            End Using
            ' The list is read again whatever the dialog returned; an exception before this line
            ' skips it.
            FillEmailCapture()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the capture dialog for a new job, in ADD mode with ID 0.
    ''' </summary>
    Private Sub btnEmailSave_Click(sender As Object, e As EventArgs) Handles btnEmailSave.Click
        OpenEmailCapture(FileOpenMode.ADD, 0)
    End Sub

    Private Sub btnEmailEdit_Click(sender As Object, e As EventArgs) Handles btnEmailEdit.Click, gvEmailCapture.DoubleClick
        If gvEmailCapture.FocusedRowHandle >= 0 AndAlso OnRow(sender, e) Then OpenEmailCapture(FileOpenMode.EDIT, CInt(gvEmailCapture.GetFocusedRowCellValue("EMAILCAPTUREID")))
    End Sub

    Private Sub btnEmailDelete_Click(sender As Object, e As EventArgs) Handles btnEmailDelete.Click
        Try
            If gvEmailCapture.FocusedRowHandle < 0 Then Exit Sub
            If XtraMessageBox.Show(Message("EM16"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            ' The removal itself is left to UPDATE_EMAILCAPTURE, called with INTID 3 and the job's
            ' ID.
            objDB.storeProcedureNonQuery("UPDATE_EMAILCAPTURE", New ArrayList From {"INTID", "EMAILCAPTUREID"}, New ArrayList From {3, CInt(gvEmailCapture.GetFocusedRowCellValue("EMAILCAPTUREID"))})
            FillEmailCapture()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub gvEmailCapture_MouseUp(sender As Object, e As MouseEventArgs) Handles gvEmailCapture.MouseUp
        Dim hi As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = gvEmailCapture.CalcHitInfo(e.Location)
        ' A click with any mouse button on a row focuses that row first, so Edit, Delete and Copy
        ' act on the row under the pointer.
        If hi.InRow Then gvEmailCapture.FocusedRowHandle = hi.RowHandle
    End Sub
#End Region

    Private Sub FillEmailCapture()
        Try
            ShowList(gdEmailCapture, gvEmailCapture, objDB.cmdDataTable("SELECT EMAILCAPTUREID,CAPTURENAME,DESCRIPTION,PROTOCOLTYPE,ISENABLE FROM EMAILCAPTURE ORDER BY CAPTURENAME"),
                     {"CAPTURENAME", "DESCRIPTION", "PROTOCOLTYPE", "ISENABLE"},
                     {My.Resources.frmServer_gvemailCapture_Name, My.Resources.frmServer_gvemailCapture_Description, My.Resources.frmServer_gvemailCapture_Type, My.Resources.frmServer_gvEmailCapture_Enabled})
            ' Copy, like Edit and Delete, needs at least one job.
            btnEmailEdit.Enabled = gvEmailCapture.RowCount > 0
            btnEmailDelete.Enabled = gvEmailCapture.RowCount > 0
            btnCopyJob.Enabled = gvEmailCapture.RowCount > 0
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>The e-mail reminder jobs (GET_EMAILCONFIGURATION mode 0).</summary>
    Private Sub FillEmailJobs()
        Try
            ShowList(gdEmailSetupConfig, gvAutoEmailConfig, objDB.storeProcedureDataTable("GET_EMAILCONFIGURATION", New ArrayList From {"MODE"}, New ArrayList From {0}),
                     {"JOBNAME", "ISENABLE", "USERNAME", "LASTRUNDATE"},
                     {My.Resources.frmAutoEmail_JobName, My.Resources.frmAutoEmail_enabled, My.Resources.frmAutoEmail_Owner, My.Resources.frmAutoEmail_LastRunDate})
            ' Edit and Delete stay disabled while there are no jobs.
            btnEditRule.Enabled = gvAutoEmailConfig.RowCount > 0
            btnDeleteRule.Enabled = gvAutoEmailConfig.RowCount > 0
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnNewRule_Click(sender As Object, e As EventArgs) Handles btnNewRule.Click
        OpenEmailJob(obveFen.EmailFileOpenMode.ADD, 0)
    End Sub

    Private Sub btnEditRule_Click(sender As Object, e As EventArgs) Handles btnEditRule.Click, gvAutoEmailConfig.DoubleClick
        ' Leaves when no row is focused or the double-click is off the rows.
        If gvAutoEmailConfig.FocusedRowHandle < 0 OrElse Not OnRow(sender, e) Then Exit Sub
        OpenEmailJob(obveFen.EmailFileOpenMode.EDIT, CInt(gvAutoEmailConfig.GetFocusedRowCellValue("JOBID")))
    End Sub

    Private Sub OpenEmailJob(ByVal mode As obveFen.EmailFileOpenMode, ByVal jobId As Integer)
        Try
            Using f As New frmAutoEmail(mode, jobId)
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
        ' The list is refilled outside the Try, so it is read again even after a dialog error.
        FillEmailJobs()
    End Sub

    ''' <summary>The job's row, its attachments and its task, under the name frmAutoEmail registers it.</summary>
    Private Sub btnDeleteRule_Click(sender As Object, e As EventArgs) Handles btnDeleteRule.Click
        Try
            If gvAutoEmailConfig.FocusedRowHandle < 0 Then Exit Sub
            If XtraMessageBox.Show(Message("AES20"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
            ' Attachments are deleted before the job, in one batch.
            objDB.cmdExecuteNonQuery("DELETE FROM EMAILJOBATTACHMENTS WHERE JOBID=@JOBID; DELETE FROM EMAILJOBCONFIGURATION WHERE JOBID=@JOBID",
                                     New ArrayList From {"JOBID"}, New ArrayList From {CInt(gvAutoEmailConfig.GetFocusedRowCellValue("JOBID"))})
            ' The task name comes from the grid row that is still focused after the database
            ' delete, because the grid is refilled only at the end. DeleteTask with True would
            ' throw for a missing task, and the GetTask check prevents that.
            Using ts As New TaskService
                Dim task As String = "Melranex Email Job - " & gvAutoEmailConfig.GetFocusedRowCellValue("JOBNAME").ToString
                If ts.GetTask(task) IsNot Nothing Then ts.RootFolder.DeleteTask(task, True)
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
        FillEmailJobs()
    End Sub

    Private Sub gvAutoEmailConfig_MouseUp(sender As Object, e As MouseEventArgs) Handles gvAutoEmailConfig.MouseUp
        ' After a click, Edit and Delete follow whether a row is focused.
        btnEditRule.Enabled = gvAutoEmailConfig.FocusedRowHandle >= 0
        btnDeleteRule.Enabled = btnEditRule.Enabled
    End Sub

    ''' <summary>The e-mails that could not be sent (GET_EMAILALERTQUEUELOG 'FAIL'), newest first.</summary>
    Private Sub FillEmailLog()
        Try
            ' dtEmailLog is a form field, replaced on each load and bound to the grid.
            dtEmailLog = objDB.storeProcedureDataTable("GET_EMAILALERTQUEUELOG", New ArrayList From {"SENDSTATUS"}, New ArrayList From {"FAIL"})
            ShowList(gdEmailLog, gvEmailLog, dtEmailLog, {"SRDATETIME", "EMAILTO", "EMAILSUBJECT", "EMAILCC", "EMAILBCC", "EMAILFROM"},
                     {My.Resources.frmAutoEmail_Date, My.Resources.frmAutoEmail_To, My.Resources.frmAutoEmail_Subject, My.Resources.frmAutoEmail_Cc, My.Resources.frmAutoEmail_Bcc, My.Resources.Prop_FromEmail})
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>Purges the failed e-mails queued before the chosen day, as 035's e-mail log does.</summary>
    Private Sub btnPurgeEmail_Click(sender As Object, e As EventArgs) Handles btnPurgeEmail.Click
        Try
            ' Nothing runs until a day has been chosen.
            If dtPurgeEmail.Text = "" Then Exit Sub
            If XtraMessageBox.Show(Message("EL1"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                ' The bound is midnight of the chosen day, so that day's failures are kept;
                ' choosing the 10th removes failures up to the end of the 9th.
                objDB.cmdExecuteNonQuery("DELETE FROM EMAILALERTQUEUE WHERE SENDSTATUS='FAIL' AND SRDATETIME<@DAY", New ArrayList From {"DAY"}, New ArrayList From {dtPurgeEmail.DateTime.Date})
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        Finally
            ' The picker is cleared and the log reloaded after every attempt, including refused or
            ' failed ones.
            dtPurgeEmail.Text = ""
            FillEmailLog()
        End Try
    End Sub

    Private Sub dtPurgeEmail_EditValueChanged(sender As Object, e As EventArgs) Handles dtPurgeEmail.EditValueChanged
        ' Any change of the picker enables purging; an empty picker is still stopped at the start
        ' of the click.
        btnPurgeEmail.Enabled = True
    End Sub

    Private Sub FillDataExport()
        Try
            Dim dt As DataTable = objDB.cmdDataTable("SELECT JOBID,JOBNAME,SOURCE,EXPORTTO,LASTFILEMODTIME FROM EXP_DATAEXPORTJOBS ORDER BY JOBNAME")
            ' TASK is an expression column holding the schedule button's caption as a constant,
            ' with quotes doubled for the expression literal, so every row shows the same text.
            dt.Columns.Add("TASK", GetType(String), "'" & cmdSetExpSchedule.Text.Replace("'", "''") & "'")
            ShowList(gdDataExport, gvDataExport, dt,
                     {"JOBNAME", "SOURCE", "EXPORTTO", "LASTFILEMODTIME", "TASK"}, {My.Resources.GridCap_JobName, My.Resources.Grid_Cap_FileFrom, My.Resources.Cap_Location, My.Resources.GridCap_Last_Run, " "})
            ' Only TASK accepts input, so the grid takes clicks in that column while the job data
            ' stays read-only.
            gvDataExport.OptionsBehavior.Editable = True
            For Each gc As GridColumn In gvDataExport.Columns
                gc.OptionsColumn.AllowEdit = gc.FieldName = "TASK"
            Next
            ' Only Edit is toggled by the row count here.
            btnEditDataExport.Enabled = gvDataExport.RowCount > 0
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the export dialog for a new job, with ID 0.
    ''' </summary>
    Private Sub btnNewDataExport_Click(sender As Object, e As EventArgs) Handles btnNewDataExport.Click
        OpenDataExport(frmDataExportEntry.OpenMode.NewEntry, 0)
    End Sub

    Private Sub btnEditDataExport_Click(sender As Object, e As EventArgs) Handles btnEditDataExport.Click, gdDataExport.DoubleClick
        If gvDataExport.FocusedRowHandle < 0 OrElse Not OnRow(sender, e) Then Exit Sub
        OpenDataExport(frmDataExportEntry.OpenMode.EditEntry, CInt(gvDataExport.GetFocusedRowCellValue("JOBID")))
    End Sub

    Private Sub OpenDataExport(ByVal mode As frmDataExportEntry.OpenMode, ByVal jobId As Integer)
        Try
            Using f As New frmDataExportEntry(mode, jobId)
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
        ' The list is refilled whatever the dialog returned.
        FillDataExport()
    End Sub

    ''' <summary>The source as the export dialog shows it: the vault root or the folder's path.</summary>
    Private Sub gvDataExport_CustomColumnDisplayText(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs) Handles gvDataExport.CustomColumnDisplayText
        If e.Column.FieldName <> "SOURCE" OrElse e.Value Is Nothing OrElse e.Value Is DBNull.Value Then Exit Sub
        ' "DV" stands for the vault root. Any other value shows the root name followed by the
        ' second piece of GetPath's text split at ">" (Chr(62)), so text "A>B" shows "<root>\B".
        e.DisplayText = If(e.Value.ToString = "DV", openVaultMainNodeName, openVaultMainNodeName & "\" & GetPath(e.Value.ToString, "N").Split(Chr(62))(1))
    End Sub

    ''' <summary>The focused job's daily task (again), or its removal; the task is named as the export dialog names it.</summary>
    Private Sub cmdSetExpSchedule_Click(sender As Object, e As EventArgs) Handles cmdSetExpSchedule.Click, cmdDeleteExpSchedule.Click
        Try
            If gvDataExport.FocusedRowHandle < 0 Then Exit Sub
            ' The job name is trimmed, so spaces around JOBNAME do not change the task name.
            Dim task As String = DataExportJobPrefix & gvDataExport.GetFocusedRowCellValue("JOBNAME").ToString.Trim
            Using ts As New TaskService
                ' Both buttons delete an existing task first. Only the schedule button creates it
                ' again, so Delete leaves no task.
                If ts.GetTask(task) IsNot Nothing Then ts.RootFolder.DeleteTask(task, True)
            End Using
            If sender Is cmdSetExpSchedule Then CreateDataExportDailyTrigger(CInt(gvDataExport.GetFocusedRowCellValue("JOBID")), task)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>Runs the focused job now, as its task does.</summary>
    Private Sub cmdExport_Click(sender As Object, e As EventArgs) Handles cmdExport.Click
        Try
            If gvDataExport.FocusedRowHandle < 0 Then Exit Sub
            ' dvExport.exe in the application folder receives the JOBID as its only argument.
            Process.Start(Application.StartupPath & "\dvExport.exe", gvDataExport.GetFocusedRowCellValue("JOBID").ToString)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub cmdExportLocation_Click(sender As Object, e As EventArgs) Handles cmdExportLocation.Click, cmdScheExpLocation.Click
        Using f As New FolderBrowserDialog
            If f.ShowDialog = DialogResult.OK Then
                ' One folder dialog serves both buttons; the sender decides which text box gets
                ' the folder.
                If sender Is cmdExportLocation Then txtExportLocation.Text = f.SelectedPath Else txtScheExport.Text = f.SelectedPath
            End If
        End Using
    End Sub

    Private Sub btnOpenTaskSchd_Click(sender As Object, e As EventArgs) Handles btnOpenTaskSchd.Click
        Try
            ' taskschd.msc opens the Windows Task Scheduler console.
            Process.Start("taskschd.msc")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The users' certificates as frmCertificateConfig lists them: the valid ones (STATUS 0) with a
    ''' tick column for revoking and a link to view each, or the others. The rows of UR0000 are the
    ''' certificate authority's own and are left out.
    ''' </summary>
    Private Sub FillCertificates(ByVal current As Boolean)
        Try
            ' STATUS 0 goes to the current list, and any other status to the expired and revoked
            ' list.
            Dim dt As DataTable = New DataView(objDB.cmdDataTable("SELECT CRID,C.USERID,U.USERNAME,CRTNO,EXPIRY,COMMONNAME,EMAIL_ADD,STATUS,CRTFILE FROM CERTIFICATES C,USERMASTER U WHERE C.USERID=U.USERID AND C.USERID<>'UR0000' ORDER BY U.USERNAME"),
                                               If(current, "STATUS=0", "STATUS<>0"), "", DataViewRowState.CurrentRows).ToTable
            Dim caps As String() = {My.Resources.frmServer_gvUsers_Col_USERNAME_Cap, My.Resources.Digicert_commonname, My.Resources.Digicert_expiry}
            If current Then
                ' SELECT and CRT exist only in memory; every row starts unticked, with the same
                ' link text.
                dt.Columns.Add("SELECT", GetType(Boolean))
                dt.Columns.Add("CRT", GetType(String))
                For Each dr As DataRow In dt.Rows
                    dr("SELECT") = False
                    dr("CRT") = My.Resources.Digicert_cert
                Next
                ShowList(gdDigCert_Current, gvDigCert_Current, dt, {"SELECT", "USERNAME", "COMMONNAME", "EXPIRY", "CRT"}, {" ", caps(0), caps(1), caps(2), " "})
                gvDigCert_Current.OptionsBehavior.Editable = True
                For Each gc As GridColumn In gvDigCert_Current.Columns
                    ' Only the tick and link columns accept input.
                    gc.OptionsColumn.AllowEdit = gc.FieldName = "SELECT" OrElse gc.FieldName = "CRT"
                Next
                ' CRT uses the hyperlink editor, whose Click shows the focused row's certificate.
                gvDigCert_Current.Columns("CRT").ColumnEdit = rephypDigCert
                btnRevokeCert.Enabled = dt.Rows.Count > 0
            Else
                ShowList(gdDigCert_ExpRvk, gvDigCert_ExpRvk, dt, {"USERNAME", "COMMONNAME", "EXPIRY"}, caps)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnnewcertificate_Click(sender As Object, e As EventArgs) Handles btnnewcertificate.Click, btnAddUserCert.Click
        Try
            Using f As New frmAddDigCert
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
        ' Both views are refreshed after the dialog closes, because a new certificate changes both
        ' the list and the count.
        FillCertificates(True)
        FillDigitalCertificate()
    End Sub

    ''' <summary>Marks the ticked certificates revoked (STATUS 2), as frmCertificateConfig's revoke does in the database.</summary>
    Private Sub btnRevokeCert_Click(sender As Object, e As EventArgs) Handles btnRevokeCert.Click
        Try
            If gdDigCert_Current.DataSource Is Nothing Then Exit Sub
            ' Rows are found through the in-memory tick column, which FillCertificates resets to
            ' unticked on every refill.
            Dim rows As DataRow() = CType(gdDigCert_Current.DataSource, DataTable).Select("SELECT=True")
            If rows.Length = 0 OrElse XtraMessageBox.Show(Message("SG12"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
            For Each dr As DataRow In rows
                ' One UPDATE runs per ticked row; a failure stops the loop with the earlier rows
                ' already revoked.
                objDB.cmdExecuteNonQuery("UPDATE CERTIFICATES SET STATUS=2 WHERE CRID=@CRID", New ArrayList From {"CRID"}, New ArrayList From {dr("CRID")})
            Next
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
        ' The refill moves revoked rows to the expired and revoked list and updates the count.
        FillCertificates(True)
        FillDigitalCertificate()
    End Sub

    Private Sub rephypDigCert_Click(sender As Object, e As EventArgs) Handles rephypDigCert.Click
        ' CRTFILE is a hidden column but is still in the focused row.
        ShowCertificate(gvDigCert_Current.GetFocusedRowCellValue("CRTFILE"))
    End Sub

    Private Sub hypViewCert_Click(sender As Object, e As EventArgs) Handles hypViewCert.Click
        ' Reads the certificate authority's valid certificate file; when there is no row the
        ' result is Nothing, which ShowCertificate ignores.
        ShowCertificate(objDB.cmdExecuteScalar("SELECT CRTFILE FROM CERTIFICATES WHERE USERID='UR0000' AND STATUS=0", True))
    End Sub

    Private Sub ShowCertificate(ByVal crt As Object)
        Try
            ' Only a Byte() value is shown; Nothing or DBNull does nothing.
            If TypeOf crt Is Byte() Then X509Certificates.X509Certificate2UI.DisplayCertificate(New X509Certificates.X509Certificate2(CType(crt, Byte())))
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>Installs the company's certificates from DVCERTS, as setup does.</summary>
    Private Sub hypAddcompca_OpenLink(sender As Object, e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles hypAddcompca.OpenLink
        ' Handled stops the link from opening its own text.
        e.Handled = True
        InstallCerts(False)
        FillDigitalCertificate()
    End Sub

    ''' <summary>Saves the root certificate of DVCERTS where the user chooses.</summary>
    Private Sub btnGetRootCA_Click(sender As Object, e As EventArgs) Handles btnGetRootCA.Click
        Try
            Using f As New SaveFileDialog With {.FileName = "ca.crt", .Filter = "*.crt|*.crt"}
                ' A file already at the chosen place is overwritten.
                If f.ShowDialog = DialogResult.OK Then File.Copy(Application.StartupPath & "\DVCERTS\ca.crt", f.FileName, True)
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The company certificate authority (the valid UR0000 row that signs the users' certificates) and
    ''' how many valid user certificates there are, on the Digital Signatures page.
    ''' </summary>
    Private Sub FillDigitalCertificate()
        Try
            Dim dt As DataTable = objDB.cmdDataTable("SELECT COMMONNAME,EMAIL_ADD,EXPIRY FROM CERTIFICATES WHERE USERID='UR0000' AND STATUS=0")
            ' With no valid UR0000 row, the labels keep their previous text.
            If dt.Rows.Count > 0 Then
                lblIssuedto.Text = dt.Rows(0)("COMMONNAME").ToString
                lblEmail.Text = dt.Rows(0)("EMAIL_ADD").ToString
                ' The expiry is shown in the current culture's short date format, or as "" when it
                ' is NULL.
                lblValidTill.Text = If(dt.Rows(0)("EXPIRY") Is DBNull.Value, "", CDate(dt.Rows(0)("EXPIRY")).ToShortDateString)
                lblStatus.Text = My.Resources.Digicert_Status1
            End If
            ' The count leaves out UR0000 and includes only certificates with a matching user.
            lblNoofcerts.Text = CStr(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM CERTIFICATES C,USERMASTER U WHERE C.USERID=U.USERID AND STATUS=0 AND C.USERID<>'UR0000'", False))
            ' ServerSetting is queried twice here; a non-numeric value makes CInt throw into the
            ' Catch.
            If ServerSetting("SIGNINGINTERFACE") <> "" Then rdgSigningInterface.EditValue = CInt(ServerSetting("SIGNINGINTERFACE"))
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub FillEForms()
        Try
            ShowList(gdEForms, gvEForms, objDB.cmdDataTable("SELECT FORMID,FORMNAME,FORMDESC FROM EFORM_MASTER ORDER BY FORMNAME"),
                     {"FORMNAME", "FORMDESC"}, {My.Resources.Cap_Name, My.Resources.Cap_Desc})
            ' Edit and Delete stay disabled while there are no forms.
            btnEditEForm.Enabled = gvEForms.RowCount > 0
            btnDeleteEForm.Enabled = gvEForms.RowCount > 0
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnAddEForm_Click(sender As Object, e As EventArgs) Handles btnAddEForm.Click
        OpenEForm(frmEForms.OpenMode.NewMode, "")
    End Sub

    Private Sub btnEditEForm_Click(sender As Object, e As EventArgs) Handles btnEditEForm.Click, gvEForms.DoubleClick
        If gvEForms.FocusedRowHandle < 0 OrElse Not OnRow(sender, e) Then Exit Sub
        OpenEForm(frmEForms.OpenMode.EditMode, gvEForms.GetFocusedRowCellValue("FORMID").ToString)
    End Sub

    Private Sub OpenEForm(ByVal mode As frmEForms.OpenMode, ByVal formId As String)
        Try
            Using f As New frmEForms(mode, formId)
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
        ' The list is refilled whatever the dialog returned.
        FillEForms()
    End Sub

    Private Sub btnDeleteEForm_Click(sender As Object, e As EventArgs) Handles btnDeleteEForm.Click
        Try
            If gvEForms.FocusedRowHandle < 0 Then Exit Sub
            If XtraMessageBox.Show(Message("EF1"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
            ' Versions are deleted before the form, in one batch.
            objDB.cmdExecuteNonQuery("DELETE FROM EFORM_VERSIONS WHERE FORMID=@FORMID; DELETE FROM EFORM_MASTER WHERE FORMID=@FORMID",
                                     New ArrayList From {"FORMID"}, New ArrayList From {gvEForms.GetFocusedRowCellValue("FORMID").ToString})
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
        FillEForms()
    End Sub

    Private Sub gvEForms_MouseUp(sender As Object, e As MouseEventArgs) Handles gvEForms.MouseUp
        ' After a click, Edit and Delete follow whether a row is focused.
        btnEditEForm.Enabled = gvEForms.FocusedRowHandle >= 0
        btnDeleteEForm.Enabled = btnEditEForm.Enabled
    End Sub

    ''' <summary>The repository database's full-text search state (IsFullTextEnabled) beside the button that turns it the other way.</summary>
    Private Sub ShowFullTextStatus()
        Try
            ' IsFullTextEnabled returns 1 when full-text search is on; Tag keeps that state for
            ' cmdEnableDisable_Click.
            Dim enabled As Boolean = CInt(objDB.cmdExecuteScalar("SELECT DATABASEPROPERTYEX(DB_NAME(), 'IsFullTextEnabled')", True)) = 1
            lblEnableDisable.Text = If(enabled, My.Resources.Full_Text_Lbl_Enable1, My.Resources.Full_Text_Lbl_Disable1)
            cmdEnableDisable.Text = If(enabled, My.Resources.Full_Text_Lbl_Enable2, My.Resources.Full_Text_Lbl_Disable2)
            cmdEnableDisable.Tag = enabled
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub cmdEnableDisable_Click(sender As Object, e As EventArgs) Handles cmdEnableDisable.Click
        Try
            ' The action is the opposite of the state in Tag: "disable" when it is on, otherwise
            ' "enable". It is passed as a parameter to sp_fulltext_database.
            objDB.cmdExecuteNonQuery("EXEC sp_fulltext_database @action", New ArrayList From {"action"}, New ArrayList From {If(CBool(cmdEnableDisable.Tag), "disable", "enable")})
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
        ' The state is read back from the database after the attempt, so the labels show the
        ' actual state even when the change failed.
        ShowFullTextStatus()
    End Sub

    ''' <summary>Rebuilds the repository's full-text catalogs.</summary>
    Private Sub cmdRebuild_Click(sender As Object, e As EventArgs) Handles cmdRebuild.Click
        Try
            WaitCursor()
            ' Each catalog name is bracket-quoted with "]" doubled, so "a]b" becomes [a]]b].
            For Each dr As DataRow In objDB.cmdDataTable("SELECT name FROM sys.fulltext_catalogs").Rows
                objDB.cmdExecuteNonQuery("ALTER FULLTEXT CATALOG [" & CStr(dr(0)).Replace("]", "]]") & "] REBUILD")
            Next
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        Finally
            ' The cursor is restored in Finally, even when a rebuild fails.
            DefaultCursorSB()
        End Try
    End Sub

    ''' <summary>The document types the SQL Server full-text search has filters for.</summary>
    Private Sub FillDocTypes()
        Try
            ' The list comes from the sys.fulltext_document_types view, so it shows the filters
            ' installed on this SQL Server.
            ShowList(gdDocType, gvDocType, objDB.cmdDataTable("SELECT DOCUMENT_TYPE,MANUFACTURER,PATH FROM SYS.FULLTEXT_DOCUMENT_TYPES ORDER BY DOCUMENT_TYPE"),
                     {"DOCUMENT_TYPE", "MANUFACTURER", "PATH"},
                     {My.Resources.frmServer_gdDocType_Col_DOCUMENT_TYPE_Cap, My.Resources.frmServer_gdDocType_Col_MANUFACTURER_Cap, My.Resources.frmServer_gdDocType_Col_PATH_Cap})
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
#End Region

End Class

Partial Class frmServer
    ''' <summary>Copy: the focused e-mail capture job opens in its dialog with its values, to be saved as a new job.</summary>
    Private Sub btnCopyJob_Click(sender As Object, e As EventArgs) Handles btnCopyJob.Click
        ' Nothing opens without a focused row; COPY opens the dialog with the source job's values.
        If gvEmailCapture.FocusedRowHandle >= 0 Then OpenEmailCapture(FileOpenMode.COPY, CInt(gvEmailCapture.GetFocusedRowCellValue("EMAILCAPTUREID")))
    End Sub
End Class
