' Lets the user point the server at a different SQL Server database: pick an instance, verify
' credentials, choose a database, then confirm. The verify link connects to master and fills the
' database lookup. Choosing a database runs chkEmpty_DB, which sets the shared
' blnGotoDBempyfuncion flag when both required tables exist. btnOk_Click then checks version,
' filestream, full-text and sysadmin rights, runs an embedded login script and writes the settings
' to the machine registry. The global connectionString and the connWait dialog field are shared
' between these handlers, and each handler overwrites them.
Imports DevExpress.LookAndFeel
Imports System.IO
Imports Microsoft.VisualBasic.Logging
Imports Microsoft.Win32
Imports Microsoft.SqlServer
Imports SQLINSTANCES
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports Microsoft.SqlServer.Management.Smo
Imports System.Text.RegularExpressions
Imports System.Reflection
Imports GalbeRio

Public Class frmDBChange

    ''' <summary>
    ''' Always set to False in btnOk_Click before it is written to the registry, because this form
    ''' only attaches an existing database.
    ''' </summary>
    Dim blnInstallDBbyUs As Boolean
    ''' <summary>
    ''' saPwd, sqlInstanceName and DBName are filled only in btnOk_Click, just before they are
    ''' written to the registry.
    ''' </summary>
    Dim saPwd As String
    Dim sqlInstanceName As String
    Dim DBName As String
    Private dbAdminpwd As String
    Private objsqlInstance As SQLInfoEnumerator

    ''' <summary>
    ''' Clears and locks the database lookup first, so after a new instance is chosen the user must
    ''' run the verify link again before a database can be picked.
    ''' </summary>
    Private Sub hlGetInstance_OpenLink(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles hlGetInstance.OpenLink
        Try

            ledatabase.EditValue = ""
            ledatabase.Properties.ReadOnly = True
            lblDB.Enabled = False
            Dim frmsql As frmSQLInstancesOnNetwork = New frmSQLInstancesOnNetwork

            ' The first column of the focused row holds the instance text. If the dialog is
            ' cancelled or no row is focused, the current instance name is kept.
            If frmsql.ShowDialog() = DialogResult.OK Then
                If frmsql.gvinstances.FocusedRowHandle >= 0 Then
                    txtInstanceName.Text = frmsql.gvinstances.GetRowCellValue(frmsql.gvinstances.FocusedRowHandle, frmsql.gvinstances.Columns(0).FieldName)
                End If
            End If
            frmsql.Dispose()


        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Shared wait dialog used by both btnOk_Click and lnkVerify_OpenLink; each creates a new one
    ''' and disposes it when done.
    ''' </summary>
    Dim connWait As WaitDialogForm
    ''' <summary>
    ''' Only tests the credentials against master and reports the result. It changes no form state.
    ''' </summary>
    Private Sub hlSAValidate_OpenLink(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles hlSAValidate.OpenLink
        Dim sqlcon As SqlConnection
        Try


            ' Assigns the shared connectionString rather than a local, so any later code reading
            ' it sees this master connection.
            connectionString = GetSQLConnectionStringBuilder(txtInstanceName.Text.Trim, txtDBUser.Text.Trim, txtpwd.Text.Trim, "master", "True", "True", Nothing, Nothing, Nothing)
            sqlcon = New SqlConnection(connectionString)

            Try
                sqlcon.Open()
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                ' Failures are classified by matching resource text inside the exception message.
                ' A network error shows SE11, a failed login shows SE12 with the user name, and
                ' anything else shows SE13. The Finally block still closes the connection after
                ' Exit Sub.
                If ex.Message.Contains(My.Resources.Err_NetworkRelated) Then
                    XtraMessageBox.Show(Message("SE11"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Sub
                ElseIf ex.Message.Contains(My.Resources.Err_LoginFailed) Then
                    XtraMessageBox.Show(String.Format(Message("SE12"), txtDBUser.Text.Trim))
                    Exit Sub
                Else
                    XtraMessageBox.Show(Message("SE13"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Sub
                End If
            End Try
            If (sqlcon.State = ConnectionState.Open) Then
                XtraMessageBox.Show(Message("SE14"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If

        Finally
            sqlcon.Close()
            sqlcon.Dispose()
        End Try
    End Sub

    Private Sub frmDBChange_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            Me.Text = (strDVTitleServer)
            lblExistInstance.Text = My.Resources.frmdbchng_lblExistInstance
            ' Resetting the flag means the first OK click always re-checks the selected database.
            blnGotoDBempyfuncion = False

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the chosen database holds both user tables CONTAINER and
    ''' FOLDERSTRUCTURE. An empty selection returns the default False without changing the flag.
    ''' </summary>
    Function chkEmpty_DB() As Boolean

        Dim dsresults As New DataSet
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim sdr As SqlDataAdapter

        Try
            If ledatabase.EditValue.ToString.Trim = "" Then Exit Function
            ' True only once the database picked last has both tables; btnOk_Click calls
            ' chkEmpty_DB again only while this is False.
            blnGotoDBempyfuncion = False

            connectionString = GetSQLConnectionStringBuilder(txtInstanceName.Text.Trim, txtDBUser.Text.Trim, txtpwd.Text.Trim, ledatabase.EditValue.ToString.Trim, "True", "True", Nothing, Nothing, Nothing)
            cn = New SqlConnection(connectionString)
            Try
                cn.Open()
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                If show_error Then
                    MessageBox.Show(ex.ToString)
                End If

                chkEmpty_DB = False
                Exit Function
            End Try
            If cn.State = ConnectionState.Open Then

                ' XTYPE 'U' limits the match to user tables. The two names are ORed, so a database
                ' that has both returns 2 rows.
                cmd = New SqlCommand("SELECT * FROM DBO.SYSOBJECTS WHERE XTYPE = 'U' AND (NAME='CONTAINER' OR NAME='FOLDERSTRUCTURE')")
                cmd.Connection = cn
                sdr = New SqlDataAdapter(cmd)
                sdr.Fill(dsresults)

                ' Example: a database with CONTAINER but no FOLDERSTRUCTURE returns 1 row, so CR3
                ' is shown and the result is False.
                If dsresults.Tables(0).Rows.Count <> 2 Then
                    XtraMessageBox.Show(Message("CR3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    chkEmpty_DB = False
                    Exit Function
                End If

                blnGotoDBempyfuncion = True
                chkEmpty_DB = True
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If

        Finally
            If Not cn Is Nothing Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End If
        End Try

    End Function

    ''' <summary>
    ''' Each new selection is validated straight away, so btnOk_Click can skip the check when the
    ''' flag is already True.
    ''' </summary>
    Private Sub ledatabase_EditValueChanged_1(sender As Object, e As EventArgs) Handles ledatabase.EditValueChanged
        Try
            chkEmpty_DB()

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order, and each failure stops before anything is changed: database,
    ''' instance and password present; table check; version; filestream; full-text; sysadmin. Only
    ''' then are the script and registry writes done.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try
            If ledatabase.EditValue.ToString.Trim = "" Then
                XtraMessageBox.Show(Message("SE28"), strDVTitleServer, MessageBoxButtons.OK)
                Exit Sub
            End If
            If txtInstanceName.Text.Trim = "" Then
                XtraMessageBox.Show(Message("SE9"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Exit Sub
            End If
            If txtpwd.Text.Trim = "" Then
                XtraMessageBox.Show(Message("SE7"), strDVTitleServer, MessageBoxButtons.OK)
                Exit Sub
            End If
            If blnGotoDBempyfuncion = False Then
                If chkEmpty_DB() = False Then
                    Exit Sub
                End If
            End If
            Dim flag As Integer
            Dim DBVersion As Integer
            DBVersion = getDBVersion(txtInstanceName.Text.Trim, txtpwd.Text.Trim, txtDBUser.Text.Trim)
            ' Versions of 9 or below show SE35 and stop. The filestream and full-text checks run
            ' only above that.
            If DBVersion > 9 Then

                ' For a named instance such as HOST\INST, the part after the backslash ("INST") is
                ' passed on. A default instance with no backslash skips enableFileStream but is
                ' still checked.
                If txtInstanceName.Text.ToString.Contains("\") Then
                    enableFileStream(txtInstanceName.Text.ToString.Split("\"c)(1).ToString)
                End If

                flag = chkFileStreamStatus(txtInstanceName.Text.Trim, txtpwd.Text.Trim, ledatabase.EditValue.ToString.Trim, txtDBUser.Text.Trim)
                ' Flag 1 stops with SE29, 2 only logs and continues, and 3 logs and stops without
                ' a message. Any other value continues.
                If flag = 1 Then
                    XtraMessageBox.Show(Message("SE29"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Sub

                ElseIf flag = 2 Then
                    WriteLogServer("DB CHANGE - Selected database already contains Melranex filestream. Melranex will automatically attached the existing filestream")
                ElseIf flag = 3 Then
                    WriteLogServer("error while configure filestream please re try")
                    Exit Sub

                End If

                If chkFullTextStatus(txtInstanceName.Text.Trim, txtpwd.Text.Trim, txtDBUser.Text.Trim) = False Then
                    XtraMessageBox.Show(Message("SE34"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Sub
                End If
            Else
                XtraMessageBox.Show(Message("SE35"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Exit Sub
            End If
            Dim sysadminUser As Boolean = checkSysAdminUser(txtInstanceName.Text.Trim, txtpwd.Text.Trim, ledatabase.EditValue.ToString.Trim, txtDBUser.Text.Trim)
            If sysadminUser = False Then


                XtraMessageBox.Show("The specified Database User is not a member of the sysadmin role and cannot be used for auto configuration.",
                                    strDVTitleServer,
                        MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Exit Sub
            End If
            ' Reconnects to master with the same credentials, because the script runs at server
            ' level through SMO.
            connectionString = GetSQLConnectionStringBuilder(txtInstanceName.Text.Trim, txtDBUser.Text.Trim, txtpwd.Text.Trim, "master", "True", "True", Nothing, Nothing, Nothing)
            Dim cn As New SqlConnection(connectionString)
            cn.Open()
            ' SMO's ServerConnection.ExecuteNonQuery accepts a script split into batches by GO
            ' separators, which a plain SqlCommand would reject.
            Dim smoServer As New Microsoft.SqlServer.Management.Smo.Server(New Microsoft.SqlServer.Management.Common.ServerConnection(cn))
            connWait = New WaitDialogForm("", My.Resources.App_PleaseWait, New Size(150, 50), Me)
            connWait.Show()
            ' The Type overload resolves the resource name within that type's namespace, so the
            ' .sql file must be embedded under the form's namespace.
            Dim sr As New StreamReader(Assembly.GetExecutingAssembly.GetManifestResourceStream(Me.GetType, "CREATEMELRANEXLOGIN.sql"))
            Dim fileContent As String
            fileContent = sr.ReadToEnd
            sr.Close()
            sr.Dispose()
            ' The word boundaries replace only the standalone token, so an identifier like DVSBSa
            ' in the script is left untouched.
            fileContent = Regex.Replace(fileContent, "\bDVSB\b", ledatabase.EditValue.ToString.Trim)

            ' Single quotes are doubled so the password stays inside a T-SQL string literal. For
            ' example, ab'c becomes ab''c.
            Dim pwd = txtpwd.Text.Trim.Replace("'", "''")
            fileContent = fileContent.Replace("SCRIPT_PASSWORD_PLACEHOLDER", pwd)

            smoServer.ConnectionContext.ExecuteNonQuery(fileContent)
            cn.Close()

            ' The wait dialog is closed before the registry writes. The Catch block disposes it
            ' only if a failure happens earlier.
            connWait.Dispose()
            blnInstallDBbyUs = False
            ''DV SA Password
            saPwd = txtpwd.Text.Trim

            DVsa = txtpwd.Text.Trim
            sqlInstanceName = txtInstanceName.Text
            DBName = ledatabase.EditValue.ToString.Trim

            ' CreateSubKey opens the key if it exists or creates it, so repeated calls update the
            ' same key. If any write throws, the Catch block logs it and DialogResult is not set
            ' to OK.
            Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("InstallDBbyUs", blnInstallDBbyUs)
            Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("SAPwd", EncryptString(Trim(saPwd), "1m22vvv5"))
            Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("DVSBSa", EncryptString(Trim(saPwd), "1m22vvv5"))
            Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("SQLInstanceName", sqlInstanceName)
            Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("DBName", DBName)
            Registry.LocalMachine.CreateSubKey("Software\Melranex\DVSB\Server").SetValue("DBUser", txtDBUser.Text.Trim)
            ' Setting DialogResult on a modal form closes it and returns OK to the caller.
            Me.DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If

            If connWait IsNot Nothing Then
                connWait.Dispose()
            End If
        End Try
    End Sub


    Private Sub lnkVerify_OpenLink(sender As Object, e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles lnkVerify.OpenLink
        Dim sqlConn As SqlConnection
        ' An empty password silently does nothing, and the database lookup stays locked.
        If txtpwd.Text.Trim = "" Then
            Exit Sub
        End If
        Try
            connWait = New WaitDialogForm("", My.Resources.App_VerifyConn, New Size(200, 50), Me)
            connWait.Show()

            Try

                connectionString = GetSQLConnectionStringBuilder(txtInstanceName.Text.Trim, txtDBUser.Text.Trim, txtpwd.Text.Trim, "master", "True", "True", Nothing, Nothing, Nothing)
                sqlConn = New SqlConnection(connectionString)
                Try
                    sqlConn.Open()
                Catch ex As Exception
                    WriteLogServer(ex.ToString)
                    ' Unlike hlSAValidate_OpenLink, every failure clears the password, and the
                    ' catch-all case reuses SE11. Exit Sub still runs both Finally blocks, closing
                    ' the connection and disposing the wait dialog.
                    If ex.Message.Contains(My.Resources.Err_NetworkRelated) Then
                        txtpwd.Text = ""
                        XtraMessageBox.Show(Message("SE11"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        Exit Sub
                    ElseIf ex.Message.Contains(My.Resources.Err_LoginFailed) Then
                        txtpwd.Text = ""
                        XtraMessageBox.Show(String.Format(Message("SE12"), txtDBUser.Text.Trim))
                        Exit Sub
                    Else
                        txtpwd.Text = ""
                        XtraMessageBox.Show(Message("SE11"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

                        Exit Sub

                    End If

                End Try
                Dim dtdbs As New DataTable
                Dim sdr As SqlDataAdapter
                ' Lists every database on the instance, including system databases. The table
                ' check in chkEmpty_DB is what rejects unsuitable ones.
                sdr = New SqlDataAdapter("SELECT name FROM sys.databases", sqlConn)
                sdr.Fill(dtdbs)

                ledatabase.Properties.DataSource = dtdbs

                ledatabase.Properties.PopulateViewColumns()
                gvleDatabase.Columns(0).Caption = My.Resources.Cap_Database
                ' Editor events are locked while the value and the display/value members are
                ' reset, so the lookup is reconfigured as one step before it becomes editable.
                ledatabase.Properties.LockEvents()
                ledatabase.EditValue = "name"
                ledatabase.Properties.DisplayMember = "name"
                ledatabase.Properties.ValueMember = "name"
                ledatabase.Properties.ReadOnly = False
                ledatabase.Properties.UnLockEvents()

                lblDB.Enabled = True
                ' OK becomes usable only after a successful listing. Its own checks still guard
                ' against an empty selection.
                btnOk.Enabled = True
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                If show_error Then
                    MessageBox.Show(ex.ToString)
                End If

            Finally
                sqlConn.Close()
                sqlConn.Dispose()
            End Try

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If

        Finally
            connWait.Dispose()
        End Try
    End Sub
End Class
