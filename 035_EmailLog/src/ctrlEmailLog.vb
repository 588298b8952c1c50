' Shows one of two email logs in a DevExpress grid and lets the user purge entries older than a
' chosen date. IsUsedFor picks the log: the template send log comes from ET_GETEMAILLOG for the
' current user, and the failed-alert queue comes from GET_EMAILALERTQUEUELOG with SENDSTATUS FAIL.
' ConString, and also IsAdmin and Userid, must be set before Load, because Load builds the
' database object once and then fills the grid. Focusing a row fills the attachment, message and
' error boxes from that row's hidden columns. A purge deletes rows and reloads the grid. IsUsedAt
' only decides whether errors go to WriteLog or WriteLogServer.
Imports DevExpress.XtraGrid.Views.Base
Imports GalbeRio.ModMain
Public Class ctrlEmailLog
    ''' <summary>
    ''' Left empty, Load creates no database object and the grid is never filled.
    ''' </summary>
    Private _ConString As String = ""
#Region "Properties"
    ''' <summary>
    ''' When true, a template-log purge deletes rows of every user and the USERNAME column is shown.
    ''' </summary>
    Private blnisadmin As Boolean
    ''' <summary>
    ''' Sent as USERID to ET_GETEMAILLOG, and limits a non-admin purge to that user's rows.
    ''' </summary>
    Private strUserId As String
    ''' <summary>
    ''' Selects which log is loaded, how a focused row is shown, and which table a purge deletes
    ''' from.
    ''' </summary>
    Enum UsedFor
        EmailTemplate
        FailedEmails
    End Enum
    ''' <summary>
    ''' Only chooses the logging routine used in every catch block.
    ''' </summary>
    Enum UsedAt
        Client
        Server
    End Enum
    Property ConString As String
        Get
            Return _ConString
        End Get
        Set(ByVal value As String)
            _ConString = value
        End Set
    End Property
    Property IsAdmin As Boolean
        Get
            Return blnisadmin
        End Get
        Set(ByVal value As Boolean)
            blnisadmin = value
        End Set
    End Property
    Property Userid As String
        Get
            Return strUserId
        End Get
        Set(ByVal value As String)
            strUserId = value
        End Set
    End Property
    ''' <summary>
    ''' Template log is the default when the host sets nothing.
    ''' </summary>
    Private _IsUsedFor As UsedFor = UsedFor.EmailTemplate
    Property IsUsedFor As UsedFor
        Get
            Return _IsUsedFor
        End Get
        Set(ByVal value As UsedFor)
            _IsUsedFor = value
        End Set
    End Property
    ''' <summary>
    ''' Client logging is the default.
    ''' </summary>
    Private _IsUsedAt As UsedAt = UsedAt.Client
    Property IsUsedAT As UsedAt
        Get
            Return _IsUsedAt
        End Get
        Set(ByVal value As UsedAt)
            _IsUsedAt = value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Created once in Load, and only if ConString is not empty; while it is Nothing, every handler
    ''' that queries fails into its catch block.
    ''' </summary>
    Dim ObjDB As DBOperation.clsSQLDBOperation
    ''' <summary>
    ''' Holds the last result set bound to the grid and is replaced on each reload.
    ''' </summary>
    Dim dtEmailLog As New DataTable
    ''' <summary>
    ''' Deletes log rows sent before the chosen day after a Yes/No confirmation, then clears the
    ''' detail boxes and reloads the current log.
    ''' </summary>
    Private Sub btnPurgeEmail_Click(sender As Object, e As EventArgs) Handles btnPurgeEmail.Click
        Try
            ' Exit Sub still runs the Finally block, so even with no date the detail boxes are
            ' cleared and the grid reloads.
            If dtPurgeEmail.Text = "" Then
                Exit Sub
            End If
            ' No is the default button, so pressing Enter does not purge.
            If (DevExpress.XtraEditors.XtraMessageBox.Show(My.Resources.Resources.Msg1, strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = DialogResult.Yes) Then
                Dim _strpurgedate As DateTime = New DateTime()
                If (_IsUsedFor = UsedFor.EmailTemplate) Then
                    _strpurgedate = dtPurgeEmail.DateTime
                    Try
                        If blnisadmin Then
                            ' Both sides are cut to a bare date before comparing, so whole days
                            ' count: with the 15th chosen, a row sent on the 14th at 23:59 is
                            ' deleted and one sent on the 15th at 00:01 is kept. The value is
                            ' built as MM-dd-yyyy to match style 101 (month first).
                            ObjDB.cmdExecuteNonQuery("DELETE FROM ET_EMAILTEMPLATE_LOG WHERE CAST(CONVERT(DATE,SENTDATE,101) AS DATETIME)<CAST(CONVERT(DATE,'" & _strpurgedate.ToString("MM-dd-yyyy 00:00:00") & "',101) AS DATETIME)")
                        Else
                            ' Non-admins delete only their own rows; single quotes in the user id
                            ' are doubled to keep the literal intact.
                            ObjDB.cmdExecuteNonQuery("DELETE FROM ET_EMAILTEMPLATE_LOG WHERE CAST(CONVERT(DATE,SENTDATE,101) AS DATETIME)<CAST(CONVERT(DATE,'" & _strpurgedate.ToString("MM-dd-yyyy 00:00:00") & "',101) AS DATETIME) AND USERID='" & Replace(strUserId, "'", "''") & "'")
                        End If
                    Catch ex As Exception
                        ' This inner catch adds a "Date Issues:" prefix, and the outer catch is
                        ' then skipped.
                        If _IsUsedAt = UsedAt.Client Then
                            WriteLog("Date Issues:" & ex.ToString)
                        Else
                            WriteLogServer("Date Issues:" & ex.ToString)
                        End If
                        If show_error = True Then
                            MessageBox.Show(ex.ToString)
                        End If
                    End Try

                Else
                    ' The failed-email purge compares SRDATETIME the same day-only way but has no
                    ' user filter, whatever IsAdmin is.
                    Dim purgedate As String = dtPurgeEmail.DateTime.ToString("MM-dd-yyyy 00:00:00")
                    ObjDB.cmdExecuteNonQuery($"DELETE FROM EMAILALERTQUEUE WHERE CAST(CONVERT(DATE,SRDATETIME,101) AS DATETIME)<CAST(CONVERT(DATE,'{purgedate}',101) AS DATETIME)")
                End If
            End If

        Catch ex As Exception
            If _IsUsedAt = UsedAt.Client Then
                WriteLog(ex.ToString)
            Else
                WriteLogServer(ex.ToString)
            End If
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
            ' Runs whether the purge ran, was declined or failed, so the date box and detail boxes
            ' are always reset and the grid is reloaded from the database.
            dtPurgeEmail.Text = ""
            txtAttachments.Text = ""
            txtAttachments.ToolTip = ""
            rcMessage.HtmlText = ""
            meError.Text = ""
            If _IsUsedFor = UsedFor.EmailTemplate Then
                getemaillog()
            Else
                getfailedemaillog()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills the attachment list, message body and error text from the newly focused row; which
    ''' columns are read depends on IsUsedFor.
    ''' </summary>
    Private Sub gvEmailLog_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gvEmailLog.FocusedRowChanged
        Try
            ' The grid has no source before the first load, and this event can fire during
            ' binding.
            If gdEmailLog.DataSource Is Nothing Then Exit Sub

            If _IsUsedFor = UsedFor.EmailTemplate Then
                'shows the attachments
                Dim strfileid As String = gvEmailLog.GetRowCellValue(e.FocusedRowHandle, gvEmailLog.Columns("FILEID")).ToString
                Dim strfiles As String = ObjDB.cmdExecuteScalar("SELECT  DBO.SHARE_GETDOCNAMELIST('" & strfileid.Replace("'", "''") & "',',')", False)
                If Not String.IsNullOrEmpty(strfiles) Then
                    ' Each path is reduced to the text after its last backslash, e.g.
                    ' "a\b\x.pdf,c\y.doc" becomes "x.pdf, y.doc".
                    Dim strarr() As String = strfiles.Split(",")
                    For i As Integer = 0 To strarr.Count - 1
                        If i = 0 Then
                            strfiles = strarr(i)
                            strfiles = strfiles.Split("\").Last
                        Else
                            strfiles = strfiles & ", " & strarr(i).Split("\").Last
                        End If
                    Next
                    txtAttachments.Text = strfiles
                    ' The tooltip repeats the list so a long one can be read in full.
                    txtAttachments.ToolTip = strfiles
                Else
                    txtAttachments.Text = ""
                    txtAttachments.ToolTip = ""
                    meError.Text = ""
                    rcMessage.HtmlText = ""
                End If

                ' MESSAGE is a hidden column rendered as HTML in the rich editor.
                rcMessage.HtmlText = gvEmailLog.GetRowCellValue(e.FocusedRowHandle, "MESSAGE").ToString
                meError.Text = gvEmailLog.GetRowCellValue(e.FocusedRowHandle, "ERRMSG").ToString
            ElseIf _IsUsedFor = UsedFor.FailedEmails Then
                ' The failed queue keeps attachment ids in ATTACHFILEID, and its names list is
                ' shown as returned, with the full paths.
                Dim arrFiles As String = gvEmailLog.GetRowCellValue(e.FocusedRowHandle, gvEmailLog.Columns("ATTACHFILEID")).ToString()

                Dim strfiles As String = ObjDB.cmdExecuteScalar("SELECT DBO.SHARE_GETDOCNAMELIST('" & arrFiles.Replace("'", "''") & "',',')", False)

                If Not String.IsNullOrEmpty(strfiles) Then
                    txtAttachments.Text = strfiles
                Else
                    txtAttachments.Text = ""
                End If
                txtAttachments.ToolTip = txtAttachments.Text

                ' The failed-email body comes from the hidden EMAILBODY column.
                rcMessage.HtmlText = gvEmailLog.GetRowCellValue(e.FocusedRowHandle, "EMAILBODY").ToString
                meError.Text = gvEmailLog.GetRowCellValue(e.FocusedRowHandle, "ERRMSG").ToString
            End If
        Catch ex As Exception
            If _IsUsedAt = UsedAt.Client Then
                WriteLog(ex.ToString)
            Else
                WriteLogServer(ex.ToString)
            End If
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Loads failed queue entries and sets up the grid's columns for that result shape.
    ''' </summary>
    Private Sub getfailedemaillog()
        Try
            Dim Param As New ArrayList
            Dim ParamVal As New ArrayList
            Param.Add("SENDSTATUS")
            ParamVal.Add("FAIL")
            dtEmailLog = ObjDB.storeProcedureDataTable("GET_EMAILALERTQUEUELOG", Param, ParamVal)
            ' Unbinding, dropping the focus and clearing the columns before rebinding lets the
            ' grid rebuild its columns from this table's schema, so none are left over from the
            ' other log.
            gdEmailLog.DataSource = Nothing
            gvEmailLog.FocusedRowHandle = DevExpress.XtraGrid.GridControl.InvalidRowHandle
            Me.gvEmailLog.Columns.Clear()
            gdEmailLog.DataSource = dtEmailLog

            ' Each name must match a column returned by the procedure; a missing one yields
            ' Nothing, the access throws, and the rest of the setup is skipped after logging.
            Me.gvEmailLog.Columns("EMAILALERTID").Visible = False
            Me.gvEmailLog.Columns("SRDATETIME").VisibleIndex = 0
            Me.gvEmailLog.Columns("EMAILTO").VisibleIndex = 1
            Me.gvEmailLog.Columns("EMAILSUBJECT").VisibleIndex = 2
            Me.gvEmailLog.Columns("EMAILBCC").VisibleIndex = 3
            Me.gvEmailLog.Columns("EMAILCC").Visible = True
            ' Index 8 puts the sender after the other visible columns.
            Me.gvEmailLog.Columns("EMAILFROM").VisibleIndex = 8

            gvEmailLog.Columns("SRDATETIME").OptionsColumn.AllowEdit = False
            gvEmailLog.Columns("EMAILTO").OptionsColumn.AllowEdit = False
            gvEmailLog.Columns("EMAILSUBJECT").OptionsColumn.AllowEdit = False
            gvEmailLog.Columns("EMAILBCC").OptionsColumn.AllowEdit = False
            gvEmailLog.Columns("EMAILCC").OptionsColumn.AllowEdit = False
            gvEmailLog.Columns("EMAILFROM").OptionsColumn.AllowEdit = False

            ' These columns stay in the table even when hidden; the row handler reads EMAILBODY,
            ' ATTACHFILEID and ERRMSG from them.
            Me.gvEmailLog.Columns("EMAILBODY").Visible = False
            Me.gvEmailLog.Columns("SENDSTATUS").Visible = False
            Me.gvEmailLog.Columns("SRNO").Visible = False
            Me.gvEmailLog.Columns("ATTACHFILEID").Visible = False
            Me.gvEmailLog.Columns("ERRMSG").Visible = False
            Me.gvEmailLog.Columns("SHOWATTACHMENT").Visible = False

            'rename column heading with nevigation
            Me.gvEmailLog.Columns("EMAILFROM").Caption = My.Resources.Resources.EmailFrom
            Me.gvEmailLog.Columns("EMAILTO").Caption = My.Resources.Resources._To
            Me.gvEmailLog.Columns("EMAILBCC").Caption = My.Resources.Resources.BCC
            Me.gvEmailLog.Columns("EMAILCC").Caption = My.Resources.Resources.CC
            Me.gvEmailLog.Columns("EMAILSUBJECT").Caption = My.Resources.Resources.Subject
            Me.gvEmailLog.Columns("SRDATETIME").Caption = My.Resources.Resources.SentDate

            'Set column width
            Me.gvEmailLog.Columns("SRDATETIME").Width = 120
            Me.gvEmailLog.Columns("EMAILSUBJECT").Width = 120
            Me.gvEmailLog.Columns("EMAILTO").Width = 140
            Me.gvEmailLog.Columns("EMAILBCC").Width = 140
            Me.gvEmailLog.Columns("EMAILFROM").Width = 140
            Me.gvEmailLog.Columns("EMAILCC").Width = 140

            'FOR DATE FORMAATING
            Me.gvEmailLog.Columns("SRDATETIME").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
            ' "g" shows a short date and short time in the current culture.
            Me.gvEmailLog.Columns("SRDATETIME").DisplayFormat.FormatString = "g"
        Catch ex As Exception
            If _IsUsedAt = UsedAt.Client Then
                WriteLog(ex.ToString)
            Else
                WriteLogServer(ex.ToString)
            End If
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Loads the template send log for strUserId and sets up captions, visibility, order, widths
    ''' and date format.
    ''' </summary>
    Private Sub getemaillog()
        Try
            ' The inner and outer catch blocks log the same way, so an error during column setup
            ' is reported once and stops the remaining setup.
            Try
                Dim Param As New ArrayList
                Dim ParamVal As New ArrayList
                Param.Add("USERID")
                ' The user id is sent even for admins; whether admins see all users depends on the
                ' procedure.
                ParamVal.Add(strUserId)
                dtEmailLog = ObjDB.storeProcedureDataTable("ET_GETEMAILLOG", Param, ParamVal)

                gdEmailLog.DataSource = Nothing
                gvEmailLog.FocusedRowHandle = DevExpress.XtraGrid.GridControl.InvalidRowHandle

                Me.gvEmailLog.Columns.Clear()
                gdEmailLog.DataSource = dtEmailLog

                'rename column heading with nevigation
                Me.gvEmailLog.Columns("SENTDATE").Caption = My.Resources.Resources.SentDate
                Me.gvEmailLog.Columns("SUBJECT").Caption = My.Resources.Resources.Subject
                Me.gvEmailLog.Columns("TO").Caption = My.Resources.Resources._To
                Me.gvEmailLog.Columns("MESSAGE").Caption = My.Resources.Resources.Message
                Me.gvEmailLog.Columns("ERRMSG").Caption = My.Resources.Resources._Error
                Me.gvEmailLog.Columns("FROMEMAIL").Caption = My.Resources.Resources.FromEmail
                Me.gvEmailLog.Columns("USERNAME").Caption = My.Resources.Resources.User
                Me.gvEmailLog.Columns("FROMNAME").Caption = My.Resources.Resources.FromName
                Me.gvEmailLog.Columns("EMAILTEMPLATENAME").Caption = My.Resources.Resources.EmailTemp
                Me.gvEmailLog.Columns("BCC").Caption = My.Resources.Resources.BCC

                'hide columns

                Me.gvEmailLog.Columns("SENDSTATUS").Visible = False
                Me.gvEmailLog.Columns("MESSAGE").Visible = False
                Me.gvEmailLog.Columns("ERRMSG").Visible = False
                Me.gvEmailLog.Columns("SENTDATE").Visible = False
                Me.gvEmailLog.Columns("EMAILTEMPLATEID").Visible = False
                Me.gvEmailLog.Columns("LOGID").Visible = False
                Me.gvEmailLog.Columns("USERID").Visible = False
                Me.gvEmailLog.Columns("FILEID").Visible = False
                Me.gvEmailLog.Columns("SENDSTATUS").Visible = False
                Me.gvEmailLog.Columns("SENTDATE").OptionsColumn.AllowEdit = False
                Me.gvEmailLog.Columns("SUBJECT").OptionsColumn.AllowEdit = False
                Me.gvEmailLog.Columns("TO").OptionsColumn.AllowEdit = False
                Me.gvEmailLog.Columns("BCC").OptionsColumn.AllowEdit = False
                Me.gvEmailLog.Columns("MESSAGE").OptionsColumn.AllowEdit = False
                Me.gvEmailLog.Columns("ERRMSG").OptionsColumn.AllowEdit = False
                Me.gvEmailLog.Columns("FROMNAME").OptionsColumn.AllowEdit = False
                Me.gvEmailLog.Columns("FROMEMAIL").OptionsColumn.AllowEdit = False
                Me.gvEmailLog.Columns("EMAILTEMPLATENAME").OptionsColumn.AllowEdit = False
                Me.gvEmailLog.Columns("USERNAME").OptionsColumn.AllowEdit = False

                Me.gvEmailLog.Columns("SENTDATE").VisibleIndex = 0
                Me.gvEmailLog.Columns("TO").VisibleIndex = 1
                Me.gvEmailLog.Columns("SUBJECT").VisibleIndex = 2
                Me.gvEmailLog.Columns("BCC").VisibleIndex = 3
                Me.gvEmailLog.Columns("FROMNAME").VisibleIndex = 4
                Me.gvEmailLog.Columns("FROMEMAIL").VisibleIndex = 5
                Me.gvEmailLog.Columns("EMAILTEMPLATENAME").VisibleIndex = 6
                ' Only admins see whose email it was; an index of -1 hides the column.
                If blnisadmin = True Then
                    Me.gvEmailLog.Columns("USERNAME").VisibleIndex = 7
                Else
                    Me.gvEmailLog.Columns("USERNAME").VisibleIndex = -1
                End If

                'FOR DATE FORMAATING
                Me.gvEmailLog.Columns("SENTDATE").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
                Me.gvEmailLog.Columns("SENTDATE").DisplayFormat.FormatString = "g"

                'Set column width
                Me.gvEmailLog.Columns("SENTDATE").Width = 120
                Me.gvEmailLog.Columns("SUBJECT").Width = 100
                Me.gvEmailLog.Columns("TO").Width = 140
                Me.gvEmailLog.Columns("BCC").Width = 140
                Me.gvEmailLog.Columns("FROMNAME").Width = 100
                Me.gvEmailLog.Columns("FROMEMAIL").Width = 140
                Me.gvEmailLog.Columns("EMAILTEMPLATENAME").Width = 100
                ' Clears the purge date after each load so an old date is not reused by accident.
                dtPurgeEmail.Text = ""
            Catch ex As Exception
                If _IsUsedAt = UsedAt.Client Then
                    WriteLog(ex.ToString)
                Else
                    WriteLogServer(ex.ToString)
                End If
                If show_error = True Then
                    MessageBox.Show(ex.ToString)
                End If
            End Try
        Catch ex As Exception
            If _IsUsedAt = UsedAt.Client Then
                WriteLog(ex.ToString)
            Else
                WriteLogServer(ex.ToString)
            End If
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Any edit enables the purge button, including clearing the date; the click handler ignores an
    ''' empty date.
    ''' </summary>
    Private Sub dtPurgeEmail_EditValueChanged(sender As Object, e As EventArgs) Handles dtPurgeEmail.EditValueChanged
        btnPurgeEmail.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds the database object on first load and fills the grid for the selected mode.
    ''' </summary>
    Private Sub ctrlEmailLog_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            If Not ConString = "" Then
                ' The existing object is kept on later loads, so changing ConString afterwards has
                ' no effect.
                If ObjDB Is Nothing Then ObjDB = New DBOperation.clsSQLDBOperation(_ConString)
            End If

            ' Without a connection string the grid stays empty and no error is raised.
            If ObjDB IsNot Nothing Then

                If _IsUsedFor = UsedFor.EmailTemplate Then
                    getemaillog()
                ElseIf _IsUsedFor = UsedFor.FailedEmails Then
                    getfailedemaillog()
                End If
            End If

        Catch ex As Exception
            If _IsUsedAt = UsedAt.Client Then
                WriteLog(ex.ToString)
            Else
                WriteLogServer(ex.ToString)
            End If
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
End Class
