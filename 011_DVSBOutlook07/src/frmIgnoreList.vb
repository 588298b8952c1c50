''' <summary>
''' Lets the user maintain a list of ignored email addresses, stored in the OUTLOOK_IGNORELIST table
''' and shown in a grid. The load handler reads the current user id from the registry, and FillData
''' then binds the cached shared table, or queries the table when there is no cached table or a
''' refresh is requested. Add and Edit open frmNewEmail and reload the list after it returns OK.
''' Delete removes the row from the database, then from the grid and the shared table. Edit and
''' Delete first check that the user has rights to the focused row.
''' </summary>
Public Class frmIgnoreList
    ''' <summary>
    ''' Once an add or edit succeeds, this flag is set and never cleared, so every later FillData
    ''' call in this form queries the database again.
    ''' </summary>
    Dim blnRefreshIgnoreList As Boolean = False
    Private Sub btnAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnAdd.Click
        Try
            Dim objNewEmail As New frmNewEmail
            If objNewEmail.ShowDialog() = DialogResult.OK Then
                ' The shared cached rows are dropped before the reload, and FillData then replaces
                ' the module-level table through its ByRef parameter.
                DVSBOutlook07.ModMain.dtIgnoreList.Rows.Clear()
                DVSBOutlook07.ModMain.dtIgnoreList.AcceptChanges()
                blnRefreshIgnoreList = True
                FillData(DVSBOutlook07.ModMain.dtIgnoreList)
            End If

        Catch ex As Exception
            ' Each handler logs the exception, and shows it to the user only when show_error is
            ' on.
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MsgBox(ex.ToString)
            Else
                Return
            End If
        End Try
    End Sub

    Private Sub btnEdit_Click(sender As System.Object, e As System.EventArgs) Handles btnEdit.Click
        Try
            If gvIgnoreList.RowCount = 0 Or gvIgnoreList.SelectedRowsCount = 0 Then
                Exit Sub
            End If
            ' And binds tighter than Or, so this reads as (VISIBILITY = 1 And USERID = current
            ' user) Or admin. An admin may edit any row, and other users only their own rows with
            ' VISIBILITY 1.
            If gvIgnoreList.GetRowCellValue(gvIgnoreList.FocusedRowHandle, "VISIBILITY") = 1 And gvIgnoreList.GetRowCellValue(gvIgnoreList.FocusedRowHandle, "USERID") = DVImport.MainModule.strUserId Or DVImport.MainModule.blnIsAdmin = True Then
                ' The focused row's key, name, address and visibility are passed to the dialog,
                ' along with a final argument of 1.
                Dim objNewEmail As New frmNewEmail(gvIgnoreList.GetRowCellValue(gvIgnoreList.FocusedRowHandle, "KEYID"), gvIgnoreList.GetRowCellValue(gvIgnoreList.FocusedRowHandle, "EMAILNAME"), gvIgnoreList.GetRowCellValue(gvIgnoreList.FocusedRowHandle, "EMAILID"), gvIgnoreList.GetRowCellValue(gvIgnoreList.FocusedRowHandle, "VISIBILITY"), 1)
                If objNewEmail.ShowDialog() = DialogResult.OK Then
                    DVSBOutlook07.ModMain.dtIgnoreList.Rows.Clear()
                    DVSBOutlook07.ModMain.dtIgnoreList.AcceptChanges()
                    blnRefreshIgnoreList = True
                    FillData(DVSBOutlook07.ModMain.dtIgnoreList)
                End If
            Else
                Windows.Forms.MessageBox.Show("You do not have sufficient privileges to perform the requested operation.", GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MsgBox(ex.ToString)
            Else
                Return
            End If
        End Try
    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        Try
            If gvIgnoreList.RowCount = 0 Or gvIgnoreList.SelectedRowsCount = 0 Then
                Exit Sub
            End If

            ' The same precedence applies: (VISIBILITY nonzero And own row) Or admin. CBool treats
            ' any nonzero value as True, so the row is blocked unless it passes that test.
            If Not (CBool(gvIgnoreList.GetRowCellValue(gvIgnoreList.FocusedRowHandle, "VISIBILITY")) And gvIgnoreList.GetRowCellValue(gvIgnoreList.FocusedRowHandle, "USERID") = DVImport.MainModule.strUserId Or DVImport.MainModule.blnIsAdmin = True) Then
                Windows.Forms.MessageBox.Show("You do not have sufficient privileges to perform the requested operation.", GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If Windows.Forms.MessageBox.Show("Are sure that you want to remove the email from ignore list?", GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' The database row goes first. If this call throws, the catch block runs and the
                ' grid is left unchanged.
                DVImport.MainModule.objDB.cmdExecuteNonQuery("DELETE FROM OUTLOOK_IGNORELIST WHERE KEYID=" & gvIgnoreList.GetRowCellValue(gvIgnoreList.FocusedRowHandle, "KEYID"), Nothing, Nothing, Nothing, Nothing)
                gvIgnoreList.DeleteRow(gvIgnoreList.FocusedRowHandle)
                gdIgnoreList.Update()
                dtIgnoreList.AcceptChanges()
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MsgBox(ex.ToString)
            Else
                Return
            End If
        End Try
    End Sub

    Private Sub frmIgnoreList_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Using regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB", False)
                ' The registry value must be read before FillData, because the query filters on
                ' this user id.
                DVSBOutlook07.ModMain.struserid = regKey.GetValue("SYSLG")
            End Using
            FillData(DVSBOutlook07.ModMain.dtIgnoreList)
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MsgBox(ex.ToString)
            Else
                Return
            End If
        End Try
    End Sub

    Private Sub FillData(ByRef dt As DataTable)
        Try
            ' Without a refresh request, an existing cached table is bound as it is, and no query
            ' runs.
            If dt Is Nothing Or blnRefreshIgnoreList = True Then
                ' The query returns the user's own rows plus every row with VISIBILITY 0. Quotes
                ' are doubled for SQL, so an id such as O'Neil becomes O''Neil.
                dt = DVImport.MainModule.objDB.cmdDataTable("SELECT KEYID, USERID,EMAILNAME, EMAILID, VISIBILITY  FROM OUTLOOK_IGNORELIST WHERE (USERID='" & Replace(DVSBOutlook07.ModMain.struserid, "'", "''") & "') OR VISIBILITY=0 ORDER BY EMAILNAME")
            End If
            ' A freshly queried table also reaches the caller's variable, because dt is passed
            ' ByRef.
            gdIgnoreList.DataSource = dt

            gvIgnoreList.Columns("KEYID").Visible = False
            gvIgnoreList.Columns("USERID").Visible = False
            gvIgnoreList.Columns("EMAILNAME").Caption = "Name"
            ' In the query, only rows with VISIBILITY 0 are listed for every user, which matches
            ' the caption "Private" for this column.
            gvIgnoreList.Columns("VISIBILITY").Caption = "Private"
            gvIgnoreList.Columns("EMAILID").Caption = "Email"
            gvIgnoreList.Columns("EMAILNAME").Width = 50
            gvIgnoreList.Columns("VISIBILITY").Width = 30
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MsgBox(ex.ToString)
            Else
                Return
            End If
        End Try
    End Sub


End Class
