' A user control that lists the users currently connected to the database and shows a login
' history log, letting an operator disconnect a user's sessions and purge old log entries. Setting
' ConnectionString creates the objDB connection, and every data method relies on it, so it must be
' set before FillConnectedUsers, FillConnectionLog or any button is used. FillConnectedUsers fills
' the connected-user grid, and btnDelete removes one entry from it. btnDeleteUserLog deletes older
' log rows and then reloads the log grid through FillConnectionLog. Errors are logged and
' optionally shown, never rethrown.
#Region "Imports"
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Base
#End Region

Public Class DVUserLog

#Region "Declaration"
    ''' <summary>
    ''' Replaced on every FillConnectionLog call. Its row count decides whether the purge button may
    ''' be enabled, so the button stays disabled until a log with rows has been loaded.
    ''' </summary>
    Public dtUserLog As New DataTable()

    Private _ConnectionString As String = ""
    ''' <summary>
    ''' Multiplier for the base column widths in both grids; for example 1.5 turns the 100-pixel
    ''' USERNAME width into 150. BestFitColumns runs afterwards and resizes columns to their
    ''' content.
    ''' </summary>
    Private _scaleFactor As Single = 1
#End Region

#Region "Properties"
    ''' <summary>
    ''' scale factor of DPI setting (normal =1) 
    ''' </summary>
    Public Property ScaleFactor As Single
        Get
            Return _scaleFactor
        End Get
        Set
            _scaleFactor = Value
        End Set
    End Property

    ''' <summary>
    ''' Both accessors go through the shared DVUserModule value. Besides the icon, this value
    ''' selects the log location used in OpenConnection and CloseConnection.
    ''' </summary>
    Public Property ControlUseAt() As DVUserModule.UseAt
        Get
            Return DVUserModule._controlUseAt
        End Get
        Set(Value As DVUserModule.UseAt)
            ' This writes the module-level value, so every instance of the control shares it.
            ' Values other than Client and Server leave the icon unchanged.
            _controlUseAt = Value
            If _controlUseAt = UseAt.Client Then
                newImage = New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(DVUserModule), "AppIconClient.ico"))
            ElseIf _controlUseAt = UseAt.Server Then
                newImage = New Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(DVUserModule), "AppIcon.ico"))
            End If
        End Set
    End Property

    Public Property ConnectionString() As String
        Get
            Return _ConnectionString
        End Get
        Set(value As String)
            _ConnectionString = value
            ' Assigning the property connects at once. An empty string is stored, but the existing
            ' connection is kept.
            OpenConnection(value)
        End Set
    End Property
#End Region

#Region "Open & Close Connection"

    ''' <summary>
    ''' Closes any previous objDB before creating a new one, so only one connection is held at a
    ''' time. If the constructor throws, objDB stays Nothing and later data calls fail inside their
    ''' own handlers.
    ''' </summary>
    Private Sub OpenConnection(ByVal ConnectionString As String)
        Try
            If ConnectionString <> "" Then
                CloseConnection()
                objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            End If
        Catch ex As Exception
            ' The log location follows ControlUseAt. Values other than Client and Server write nothing.
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Resetting objDB to Nothing after closing makes a repeated call a no-op.
    ''' </summary>
    Private Sub CloseConnection()
        Try
            If Not objDB Is Nothing Then
                objDB.closeConnection()
                objDB = Nothing
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

#End Region

#Region "User :  UserList & UserLog "

    Private Sub chkUser_Properties_Popup(sender As Object, e As EventArgs)
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Try
            ' Values are read by column position, so the result of CONNECTEDUSERS must keep USERID
            ' at index 5 and the computer name at index 1. With no focused row, Id is Nothing and
            ' StartsWith throws, which the Catch logs.
            Dim Id As String = CType(gvUserList.GetRowCellValue(gvUserList.FocusedRowHandle, gvUserList.Columns(5)), String)
            Dim CompName As String = gvUserList.GetRowCellValue(gvUserList.FocusedRowHandle, gvUserList.Columns(1)).ToString()
            Dim LocalCompName As String = My.Computer.Name
            ' The prefix "UR" selects USERMASTER and "EU" selects EXTERNALUSER. If that table's
            ' LOGIN is "1", the operator must confirm. Any other prefix skips the confirmation and
            ' the flag reset, but its sessions are still killed.
            If Id.StartsWith("UR") Then
                If objDB.cmdExecuteScalar("SELECT LOGIN FROM USERMASTER WHERE USERID='" & Replace(Id, "'", "''") & "'", False) = "1" Then
                    If XtraMessageBox.Show(Message("UL6"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
                End If
            ElseIf Id.StartsWith("EU") Then
                If objDB.cmdExecuteScalar("SELECT LOGIN FROM EXTERNALUSER WHERE USERID='" & Replace(Id, "'", "''") & "'", False) = "1" Then
                    If XtraMessageBox.Show(Message("UL6"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
                End If
            End If
            ' Compared without regard to case. A row from this machine is refused, because the
            ' kill below would also hit sessions opened from here, including this control's own.
            ' The check comes after the confirmation prompt.
            If String.Compare(LocalCompName, CompName, True) = 0 Then
                XtraMessageBox.Show(Message("GU31"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Concatenates one "KILL n; " per session in DBName whose HOSTNAME matches; sessions
            ' 53 and 61 give "KILL 53; KILL 61; ". If nothing matches, @SQL stays NULL and EXEC
            ' runs nothing. Single quotes are doubled so the names stay inside their literals.
            objDB.cmdExecuteNonQuery("DECLARE @SQL VARCHAR(8000) SELECT @SQL=COALESCE(@SQL,'')+'KILL '+CAST(SPID AS VARCHAR(10))+ '; ' FROM SYS.SYSPROCESSES WHERE DBID=DB_ID('" &
                                            Replace(DBName, "'", "''") & "') AND HOSTNAME='" & Replace(CompName, "'", "''") & "' EXEC(@SQL)  ", Nothing, Nothing, Nothing, Nothing)
            If Id.StartsWith("UR") Then
                objDB.cmdExecuteNonQuery("UPDATE USERMASTER SET LOGIN='0' WHERE USERID='" & Replace(Id, "'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
            ElseIf Id.StartsWith("EU") Then
                objDB.cmdExecuteNonQuery("UPDATE EXTERNALUSER SET LOGIN='0' WHERE USERID='" & Replace(Id, "'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
            End If
            ' Only the grid row is removed; no reload follows. The count label and the button
            ' state are updated from the remaining rows.
            gvUserList.DeleteRow(gvUserList.FocusedRowHandle)
            lblConnectedUserCntAns.Text = CType(gvUserList.RowCount, String)
            If gvUserList.RowCount > 0 Then
                btnDelete.Enabled = True
            Else
                btnDelete.Enabled = False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If Show_Error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub

    Private Sub btnRefreshUser_Click(sender As Object, e As EventArgs) Handles btnRefreshUser.Click
        Try
            FillConnectedUsers()
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If Show_Error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub

    Private Sub btnDeleteUserLog_Click(sender As Object, e As EventArgs) Handles btnDeleteUserLog.Click
        Dim dt As New DataTable()
        Try
            ' Button2 makes No the default answer. Only Yes runs the delete.
            If XtraMessageBox.Show(Message("GN5"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                ' Deletes rows strictly older than the chosen moment; picking 14:30 keeps rows
                ' stamped 14:30:00 and later. The quoted colons force ':' whatever the culture's
                ' time separator is.
                objDB.cmdExecuteNonQuery("DELETE FROM USERLOGMASTER WHERE  TIME <'" & Format(dtUserLogEdit.DateTime, "yyyy-MM-dd HH':'mm':'ss") & "'", Nothing, Nothing, Nothing, Nothing)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If Show_Error Then
                MessageBox.Show(ex.ToString())
            End If
        Finally
            ' The Finally runs on Yes, No or an error alike. It clears the date, disables the
            ' button and reloads the log, so the grid always reflects the table.
            dtUserLogEdit.Text = ""
            dt.Dispose()
            btnDeleteUserLog.Enabled = False
            FillConnectionLog()
        End Try
    End Sub

    ''' <summary>
    ''' The purge button needs both a loaded log with rows and a non-empty date. Clearing the text
    ''' in btnDeleteUserLog's Finally therefore disables it again.
    ''' </summary>
    Private Sub dtUserLogEdit_EditValueChanged(sender As Object, e As EventArgs) Handles dtUserLogEdit.EditValueChanged
        Try
            If dtUserLog.Rows.Count = 0 Then
                btnDeleteUserLog.Enabled = False
            ElseIf String.IsNullOrEmpty(dtUserLogEdit.Text) Then
                btnDeleteUserLog.Enabled = False
            Else
                btnDeleteUserLog.Enabled = True
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If Show_Error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads the CONNECTEDUSERS result and binds its first table. Columns are addressed by field
    ''' name, so a missing field throws and skips the remaining setup, including the count label.
    ''' </summary>
    Public Sub FillConnectedUsers()
        Try
            tpClient.Show()
            Dim DsUser As DataSet = objDB.cmdDataset("CONNECTEDUSERS")
            gdUserList.DataSource = DsUser.Tables(0)
            gvUserList.Columns("USERNAME").Caption = My.Resources.Resources.frmServer_gvUserList_Col0_Cap
            gvUserList.Columns("FULLNAME").Caption = My.Resources.Resources.frmServer_gvUsers_Col_FULLNAME_Cap
            gvUserList.Columns("COMPUTERNAME").Caption = My.Resources.Resources.frmServer_gvUserList_Col1_Cap
            gvUserList.Columns("IPADDRESS").Caption = My.Resources.Resources.frmServer_gvUserList_Col2_Cap
            gvUserList.Columns("LOGINTIME").Caption = My.Resources.Resources.frmServer_gvUserList_Col3_Cap
            ' Hides USERID but keeps it in Columns, where btnDelete still reads it by index.
            gvUserList.Columns("USERID").VisibleIndex = -1
            gvUserList.Columns("USERTYPEENUM").Caption = My.Resources.Resources.frmServer_gvUserList_Col5_Cap
            gvUserList.Columns("LOGINTIME").DisplayFormat.FormatType = FormatType.DateTime
            'Set the column width according to Dpi settings 
            gvUserList.Columns("USERNAME").Width = 100 * _scaleFactor
            gvUserList.Columns("FULLNAME").Width = 135 * _scaleFactor
            gvUserList.Columns("COMPUTERNAME").Width = 70 * _scaleFactor
            gvUserList.Columns("IPADDRESS").Width = 80 * _scaleFactor
            gvUserList.Columns("LOGINTIME").Width = 120 * _scaleFactor
            gvUserList.Columns("USERTYPEENUM").Width = 50 * _scaleFactor

            ' "g" shows short date plus short time in the current culture.
            gvUserList.Columns("LOGINTIME").DisplayFormat.FormatString = "g"
            lblConnectedUserCntAns.Text = CType(gvUserList.RowCount, String)
            If gvUserList.RowCount > 0 Then
                btnDelete.Enabled = True
            Else
                btnDelete.Enabled = False
            End If

            gvUserList.BestFitColumns()
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If Show_Error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Calls GETUSERLOGMASTER with empty parameter lists and replaces dtUserLog with the result.
    ''' </summary>
    Public Sub FillConnectionLog()
        Try
            tpUserLog.Show()
            Dim ar As New ArrayList
            Dim ar1 As New ArrayList
            dtUserLog = objDB.storeProcedureDataTable("GETUSERLOGMASTER", ar, ar1, Nothing)
            ' Unbinding, resetting focus and clearing the columns before rebinding makes the grid
            ' regenerate its columns from the new table rather than keep stale ones.
            ' Integer.MinValue is the grid's invalid row handle, so no row is focused during the
            ' swap.
            gdUserLog.DataSource = Nothing
            gvUserLog.FocusedRowHandle = Integer.MinValue   '-2147483648
            gvUserLog.Columns.Clear()
            gdUserLog.DataSource = dtUserLog
            gvUserLog.Columns("USERNAME").Caption = My.Resources.Resources.frmUserLog_UserName
            gvUserLog.Columns("FULLNAME").Caption = My.Resources.Resources.frmUserLog_FullName
            gvUserLog.Columns("HOSTNAME").Caption = My.Resources.Resources.frmUsrLog_HostName
            gvUserLog.Columns("IPADDRESS").Caption = My.Resources.Resources.frmServer_gvUserList_Col2_Cap
            gvUserLog.Columns("TIME").Caption = My.Resources.Resources.frmUserLog_Time
            gvUserLog.Columns("RESULT").Caption = My.Resources.Resources.frmUserLog_Result
            gvUserLog.Columns("USERTYPE").Caption = My.Resources.Resources.UserType
            gvUserLog.Columns("USERNAME").OptionsColumn.AllowEdit = False
            gvUserLog.Columns("FULLNAME").OptionsColumn.AllowEdit = False
            gvUserLog.Columns("HOSTNAME").OptionsColumn.AllowEdit = False
            gvUserLog.Columns("IPADDRESS").OptionsColumn.AllowEdit = False
            gvUserLog.Columns("TIME").OptionsColumn.AllowEdit = False
            gvUserLog.Columns("RESULT").OptionsColumn.AllowEdit = False
            gvUserLog.Columns("USERTYPE").OptionsColumn.AllowEdit = False

            ' Fixes the display order independent of the column order the procedure returns.
            gvUserLog.Columns("USERNAME").VisibleIndex = 0
            gvUserLog.Columns("FULLNAME").VisibleIndex = 1
            gvUserLog.Columns("HOSTNAME").VisibleIndex = 2
            gvUserLog.Columns("IPADDRESS").VisibleIndex = 3
            gvUserLog.Columns("TIME").VisibleIndex = 4
            gvUserLog.Columns("RESULT").VisibleIndex = 5
            gvUserLog.Columns("USERTYPE").VisibleIndex = 6
            'Set the column width according to Dpi settings
            gvUserLog.Columns("USERNAME").Width = 100 * _scaleFactor
            gvUserLog.Columns("FULLNAME").Width = 135 * _scaleFactor
            gvUserLog.Columns("HOSTNAME").Width = 70 * _scaleFactor
            gvUserLog.Columns("IPADDRESS").Width = 80 * _scaleFactor
            gvUserLog.Columns("TIME").Width = 120 * _scaleFactor
            gvUserLog.Columns("RESULT").Width = 50 * _scaleFactor
            gvUserLog.Columns("USERTYPE").Width = 50 * _scaleFactor

            gvUserLog.Columns("TIME").DisplayFormat.FormatType = FormatType.DateTime
            gvUserLog.Columns("TIME").DisplayFormat.FormatString = "g"
            gvUserLog.BestFitColumns()
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If Show_Error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Colours a row red only when RESULT equals "Failed" exactly, which is case-sensitive.
    ''' Convert.ToString turns DBNull or Nothing into an empty string, so such rows keep the default
    ''' colour. Errors here go to WriteLog rather than WriteLogServer.
    ''' </summary>
    Private Sub gvUserLog_RowStyle(ByVal sender As Object, ByVal e As RowStyleEventArgs) Handles gvUserLog.RowStyle
        Try
            If Convert.ToString(Me.gvUserLog.GetRowCellValue(e.RowHandle, "RESULT")) = "Failed" Then
                e.Appearance.ForeColor = Color.Red
            End If
        Catch ex As Exception
            WriteLog(ex.ToString())
            If GalbeRio.ModMain.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

#End Region
End Class
