' Shows a grid of signature-log entries, each with file name, location, signer, sign time, certify
' method, reason and a link that opens the stored certificate. The constructor's view mode decides
' the path: single-file mode loads that file's log at once, while the other modes first fill a
' user picker and wait for the View button, which gathers the checked users and runs the filtered
' query. Both query methods rebuild the shared dsEvents, bind its first table to the grid and then
' call FormatGridColumns, so the captions, preview row and read-only settings are applied after
' each load. Every handler catches its own exceptions and writes them to the client or server log
' chosen by ControlUseAtMain, so failures never reach the user as a message.
Imports DevExpress.XtraGrid
Imports DevExpress.Data
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain
Imports MelraNexApp
Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Partial Public Class frmSingatureLog

    ''' <summary>
    ''' Holds the last query built by either fill method; it is rebuilt from scratch on every load.
    ''' </summary>
    Dim sqlStr As String
    ''' <summary>
    ''' Fixed at construction; read once in the Load handler to choose between the single-file and
    ''' filtered views.
    ''' </summary>
    Dim mode As ViewMode
    ''' <summary>
    ''' Only used by the single-file query, which matches it against S.FILEID.
    ''' </summary>
    Dim FileID As String
    ''' <summary>
    ''' Replaced with a new DataSet on every load; the grid is bound to its first table, so the rows
    ''' shown always come from the latest query.
    ''' </summary>
    Dim dsEvents As DataSet
    ''' <summary>
    ''' The user names checked at the last View click; FillLogForAllFile builds its WHERE clause
    ''' from this list, so a purge-triggered reload reuses the previous selection.
    ''' </summary>
    Dim auditUserName As New ArrayList
    ''' <summary>
    ''' One repository hyperlink editor, shared as the CERTIFICATE column editor by both fill
    ''' methods; its Click event opens the certificate for the focused row.
    ''' </summary>
    Private WithEvents hplCertID As New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit

    Public Sub New(ByVal mode As ViewMode, Optional ByVal FileID As String = "")

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.FileID = FileID
        Me.mode = mode
        ' The popup handler is attached here in code rather than through a Handles clause; it
        ' hooks item drawing each time the user list opens.
        AddHandler chkUser.Popup, AddressOf chkUser_Popup
    End Sub

    Private Sub CmdClose_Click(sender As System.Object, e As System.EventArgs) Handles CmdClose.Click
        Me.Close()
    End Sub

    Private Sub frmSingatureLog_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try

            ' If ControlUseAtMain is neither value, no icon is loaded and the title and msgTitle
            ' stay unchanged.
            If ControlUseAtMain = UseAt.Client Then
                newImage = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(mainModule), "AppIconClient.ico"))
                Me.Text = GalbeRio.ModMain.strDVTitleClient & " - " & Me.Text
                ' msgTitle is reused later as the caption of the date-range message in
                ' cmdView_Click.
                msgTitle = GalbeRio.ModMain.strDVTitleClient
            ElseIf ControlUseAtMain = UseAt.server Then
                newImage = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(mainModule), "AppIcon.ico"))
                Me.Text = GalbeRio.ModMain.strDVTitleServer & " - " & Me.Text
                msgTitle = GalbeRio.ModMain.strDVTitleServer
            End If
            Me.Icon = newImage
            ' With no border and a transparent back colour, the certificate link cells blend into
            ' the grid rows.
            hplCertID.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            hplCertID.Appearance.BackColor = Color.Transparent

            Select Case mode
                Case ViewMode.SingleFile
                    ' A single file needs no user or date filters, so both filter panels are
                    ' hidden and the grid is filled right away.
                    Me.pnlSpaceser.Visible = False
                    Me.pnShowaudit.Visible = False
                    FillLogForSelectedFile()
                Case ViewMode.MultiFiles, ViewMode.AllFiles
                    ' For many or all files only the picker is filled; the grid stays empty until
                    ' cmdView_Click runs the query.
                    FillUsers()
            End Select

        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub FillUsers()
        Dim dtUsers As New DataTable
        Try
            Me.chkUser.Properties.SeparatorChar = ";"c
            ' USERID and DELFLAG are joined into one value that becomes the picker's ValueMember;
            ' both user tables are merged, so one list covers internal and external users.
            dtUsers = objDB.cmdDataTable("SELECT USERNAME,USERID+DELFLAG DELFLAG  FROM USERMASTER ORDER BY USERNAME")
            dtUsers.Merge(objDB.cmdDataTable("SELECT USERNAME,USERID+DELFLAG DELFLAG  FROM EXTERNALUSER ORDER BY USERNAME"))
            Me.chkUser.Properties.DataSource = dtUsers
            Me.chkUser.Properties.DisplayMember = "USERNAME"
            Me.chkUser.Properties.ValueMember = "DELFLAG"
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        Finally
            dtUsers.Dispose()
        End Try

    End Sub
    Private Sub FillLogForSelectedFile()
        Try

            ' For a live file (FILEDELETED = 0) the name and path come from DBO.NAMEPATH on the
            ' FILEID; for a deleted file they come from the stored FILEPATH. USERNAME joins the
            ' internal and external names with ISNULL, so whichever table holds the user supplies
            ' the name. A CERTIFY of '-1' gives an empty EVENT, 0 to 2 give the resource texts,
            ' and any other value gives NULL.
            sqlStr = "SELECT " & _
                            "CASE FILEDELETED WHEN 0 THEN DBO.GETFILENAME(DBO.NAMEPATH(FILEID, 'X')) ELSE DBO.GETFILENAME(FILEPATH) " & _
                            "END FILEFOLDERNAME, " & _
                            "CASE FILEDELETED WHEN 0 THEN DBO.NAMEPATH(FILEID, 'X') ELSE FILEPATH " & _
                            "END AS FILEPATH, ISNULL(U.USERNAME,'')+ISNULL(EU.USERNAME,'') USERNAME, S.SIGN_TIME," & _
                            "CASE S.CERTIFY WHEN '-1' THEN '' WHEN '0' THEN '" & My.Resources.CertifyMethod0 & "'WHEN '1' THEN '" & My.Resources.CertifyMethod1 & "'WHEN '2' THEN '" & My.Resources.CertifyMethod2 & "' END EVENT" & _
                            ",S.CRID,S.REASON, " & _
                            "'" & My.Resources.Certificate & "' AS CERTIFICATE " & _
                   "FROM  SIGNATURE_LOG S " & _
                   "LEFT OUTER JOIN USERMASTER U ON (U.USERID =S.USERID) " & _
                   "LEFT OUTER JOIN EXTERNALUSER EU ON (EU.USERID =S.USERID) " & _
                   "WHERE S.FILEID= '" & Replace(FileID, "'", "''") & "' ORDER BY S.SIGN_TIME DESC"

            dsEvents = New DataSet
            objDB.cmdDataset(sqlStr, dsEvents, "GENERAL")

            gdEvents.DataSource = dsEvents.Tables(0)
            ' The location is hidden here because every row belongs to the same file.
            gvEvents.Columns("FILEPATH").Visible = False
            gvEvents.Columns("CERTIFICATE").ColumnEdit = hplCertID
            ' Rows are ordered newest first; since all share one file, the first row's name is
            ' added to the title. With no rows the title stays as it is.
            If dsEvents.Tables(0).Rows.Count > 0 Then Me.Text &= " - " & dsEvents.Tables(0).Rows(0).Item("FILEFOLDERNAME")
            FormatGridColumns()
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Private Sub FillLogForAllFile()
        Try
            Dim cond As String = ""
            Dim str As String = ""
            ' An empty or Nothing list falls back to LIKE '%%', which matches any non-null name in
            ' either table, so only rows whose user exists in neither table are left out.
            If auditUserName IsNot Nothing Then
                If auditUserName.Count > 0 Then
                    For i As Integer = 0 To auditUserName.Count - 1
                        If i = auditUserName.Count - 1 Then
                            ' Each name is quoted with its single quotes doubled and separated by
                            ' commas; for example ann and o'neil give 'ann','o''neil', used in
                            ' both IN lists.
                            str &= "'" & Replace(auditUserName(i).ToString, "'", "''") & "'"
                        Else
                            str &= "'" & Replace(auditUserName(i).ToString, "'", "''") & "',"

                        End If
                    Next
                    cond = " (U.USERNAME IN(" & str & ") OR EU.USERNAME IN(" & str & ")) "
                Else
                    str = ""
                    cond = " (U.USERNAME LIKE '%" & str & "%' OR EU.USERNAME LIKE '%" & str & "%') "
                End If
            Else
                str = ""
                cond = " (U.USERNAME LIKE '%" & str & "%' OR EU.USERNAME LIKE '%" & str & "%') "
            End If

            sqlStr = "SELECT " & _
                           "CASE FILEDELETED WHEN 0 THEN DBO.GETFILENAME(DBO.NAMEPATH(FILEID, 'X')) ELSE DBO.GETFILENAME(FILEPATH) " & _
                           "END FILEFOLDERNAME, " & _
                           "CASE FILEDELETED WHEN 0 THEN DBO.NAMEPATH(FILEID, 'X') ELSE FILEPATH " & _
                           "END AS FILEPATH, ISNULL(U.USERNAME,'')+ISNULL(EU.USERNAME,'') USERNAME, S.SIGN_TIME," & _
                           "CASE S.CERTIFY WHEN '-1' THEN '' WHEN '0' THEN '" & My.Resources.CertifyMethod0 & "'WHEN '1' THEN '" & My.Resources.CertifyMethod1 & "'WHEN '2' THEN '" & My.Resources.CertifyMethod2 & "' END EVENT" & _
                           ",S.CRID,S.REASON, " & _
                           "'" & My.Resources.Certificate & "' AS CERTIFICATE " & _
                  "FROM  SIGNATURE_LOG S " & _
                  "LEFT OUTER JOIN USERMASTER U ON (U.USERID =S.USERID) " & _
                  "LEFT OUTER JOIN EXTERNALUSER EU ON (EU.USERID =S.USERID) " & _
                  "WHERE " & cond & ""

            ' The date filter is added only while chkFrom is checked; otherwise signatures from
            ' any date are returned.
            If chkFrom.Checked Then
                ' The end date gets 23:59:59 so signatures on the last chosen day are included,
                ' for example yyyy-MM-ddT00:00:00 to yyyy-MM-ddT23:59:59.
                sqlStr &= " AND (S.SIGN_TIME BETWEEN '" & Format(dtpTrailFrom.EditValue, "yyyy-MM-dd") & "T00:00:00' AND '" & Format((dtpTrailto.EditValue), "yyyy-MM-dd") & "T23:59:59')"
            End If
            sqlStr &= " ORDER BY S.SIGN_TIME DESC"

            dsEvents = New DataSet
            objDB.cmdDataset(sqlStr, dsEvents, "GENERAL")

            gdEvents.DataSource = dsEvents.Tables(0)
            gvEvents.Columns("CERTIFICATE").ColumnEdit = hplCertID
            FormatGridColumns()


        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Private Sub FormatGridColumns()
        Try
            ' Format "g" shows SIGN_TIME as a short date and short time in the current culture.
            gvEvents.Columns("SIGN_TIME").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
            gvEvents.Columns("SIGN_TIME").DisplayFormat.FormatString = "g"
            gvEvents.Columns("SIGN_TIME").SortOrder = ColumnSortOrder.Descending
            gvEvents.Columns("FILEFOLDERNAME").Caption = My.Resources.Grid_Cap_Fname
            gvEvents.Columns("USERNAME").Caption = My.Resources.clsGrid_UserName
            gvEvents.Columns("SIGN_TIME").Caption = My.Resources.DateAndTime
            gvEvents.Columns("EVENT").Caption = My.Resources.Grid_Cap_CertifyMethod
            gvEvents.Columns("REASON").Caption = My.Resources.clsGrid_Cap_Reason
            gvEvents.Columns("FILEPATH").Caption = My.Resources.clsGrid_Cap_Location
            gvEvents.Columns("CERTIFICATE").Caption = My.Resources.Certificate
            gvEvents.Columns("CERTIFICATE").OptionsColumn.ShowCaption = False
            gvEvents.Columns("FILEPATH").Width = 200
            gvEvents.Columns("CRID").Visible = False
            ' REASON is moved out of the columns and drawn as a preview line under each row;
            ' AutoCalcPreviewLineCount lets long reasons take several lines.
            gvEvents.OptionsView.ShowPreview = True
            gvEvents.OptionsView.AutoCalcPreviewLineCount = True
            gvEvents.PreviewFieldName = "REASON"
            gvEvents.Columns("REASON").VisibleIndex = -1
            ' All columns are made read-only first, and then CERTIFICATE alone is made editable
            ' again, because the hyperlink editor needs an editable cell to raise its Click.
            For intCounter As Int16 = 0 To gvEvents.Columns.Count - 1
                gvEvents.Columns(intCounter).OptionsColumn.AllowEdit = False

            Next
            gvEvents.Columns("CERTIFICATE").OptionsColumn.AllowEdit = True
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub cmdView_Click(sender As System.Object, e As System.EventArgs) Handles cmdView.Click
        Try
            If chkFrom.Checked Then
                ' A reversed range is refused: the message is shown, both pickers are reset to
                ' today and the query is not run.
                If dtpTrailFrom.DateTime > dtpTrailto.DateTime Then
                    XtraMessageBox.Show(My.Resources.M1, msgTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    dtpTrailto.DateTime = Date.Today
                    dtpTrailFrom.DateTime = Date.Today
                    Return
                End If
            End If

            ' The list is rebuilt from the picker on each click, so unchecked users from an
            ' earlier search are dropped.
            auditUserName.Clear()
            For i As Integer = 0 To chkUser.Properties.Items.Count - 1
                ' Only fully checked items count; the item text is what the query compares with
                ' USERNAME.
                If chkUser.Properties.Items.Item(i).CheckState = System.Windows.Forms.CheckState.Checked Then
                    auditUserName.Add(chkUser.Properties.Items.Item(i).ToString)
                End If

            Next

            FillLogForAllFile()

        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub


    Private Sub chkFrom_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkFrom.CheckedChanged
        Try
            ' Each toggle resets both dates to today, so turning the filter back on never reuses a
            ' stale range.
            dtpTrailFrom.DateTime = Date.Today
            dtpTrailto.DateTime = Date.Today
            dtpTrailFrom.Enabled = chkFrom.Checked
            dtpTrailto.Enabled = chkFrom.Checked
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub chkUser_Popup(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The open list draws its items through listBox_DrawItem; removed first so a list
            ' opened again does not get it twice.
            Dim listBox As DevExpress.XtraEditors.CheckedListBoxControl = GetPopupListBox(sender)
            If listBox Is Nothing Then Return
            RemoveHandler listBox.DrawItem, AddressOf listBox_DrawItem
            AddHandler listBox.DrawItem, AddressOf listBox_DrawItem
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub listBox_DrawItem(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.ListBoxDrawItemEventArgs)
        Try

            ' An item whose text ends in "0" is drawn in red; other items keep their default
            ' colour.
            If e.Item.ToString().EndsWith("0") Then
                e.Appearance.ForeColor = Color.Red

            End If
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Private Sub gvEvents_RowStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs)
        Try
            ' The row's DELFLAG value is read as text, and a value ending in "0" turns the whole
            ' row red, matching how the picker colours its items.
            Dim s As String = gvEvents.GetRowCellValue(e.RowHandle, "DELFLAG").ToString()
            If s.EndsWith("0") Then
                e.Appearance.ForeColor = Color.Red

            End If
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub lnkPurgeAudit_OpenLink(sender As System.Object, e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles lnkPurgeAudit.OpenLink
        Try
            Dim oPurge As New frmPurgeAudit
            ' Cancel closes the purge dialog with the grid unchanged.
            If oPurge.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            ' Pending messages are processed so the form repaints after the dialog closes, and
            ' then the log is reloaded with the last user selection and the current date filter.
            Application.DoEvents()
            FillLogForAllFile()
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub hplCertID_Click(sender As Object, e As EventArgs) Handles hplCertID.Click
        Try
            ' The sender is the in-place link editor, whose parent is the grid control; its main
            ' view gives the focused row, which is the row that was clicked.
            Dim focusedView As DevExpress.XtraGrid.Views.Grid.GridView = CType(CType(sender, DevExpress.XtraEditors.HyperLinkEdit).Parent, GridControl).MainView
            ' The focused row's CRID (hidden in the grid) selects the stored certificate bytes;
            ' quotes are doubled as in the other queries.
            Dim oDt As DataTable = objDB.cmdDataTable("SELECT  CRTFILE FROM CERTIFICATES WHERE CRID='" & Replace(Convert.ToString(focusedView.GetFocusedRowCellValue("CRID")), "'", "''") & "'")
            If oDt.Rows.Count > 0 Then
                Dim oFile() As Byte = oDt.Rows(0).Item(0)
                ' The bytes are loaded as an X509Certificate2 and shown in the standard Windows
                ' certificate dialog, owned by this form; when no CERTIFICATES row matches,
                ' nothing is shown.
                X509Certificate2UI.DisplayCertificate(New X509Certificate2(oFile), Me.Handle)
            End If

            oDt.Dispose()
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

End Class
