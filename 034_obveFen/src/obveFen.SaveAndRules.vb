' Validates and saves an email job configuration from this control's fields, rebuilds its
' attachment list, and then raises events to recreate the job's scheduled task. On save, the
' address and body rules are checked first. The job's stored attachment rows are then deleted,
' emailjobconfig is filled from the controls and dtDoc and saved, and only after that is
' ObjWindowScheduler filled and the scheduler events raised. Picking a rule profile loads its date
' properties into cmbRuleIndex, then enables or resets the scheduling controls depending on
' whether any properties exist and whether the job is being added or edited. AddDocs and
' GetIconIDX keep dtDoc, the imgflagVgd items and the shared icon list aligned, with iconCounter
' numbering rows across calls.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Base
Imports Microsoft.Win32.TaskScheduler
Imports DevExpress.XtraEditors
Imports System.ComponentModel
Imports GalbeRio
Imports DevExpress.XtraRichEdit
Imports System.IO
Imports OpenVault.BL
Imports DevExpress.Utils


Partial Public Class obveFen
    Inherits System.Windows.Forms.UserControl

#Region "Events"
    ''' <summary>
    ''' Validation runs before anything is written or the wait dialog is shown, so any rejected
    ''' input leaves the database and the schedule untouched. Each failed check raises one error
    ''' code and exits.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try

            If String.IsNullOrEmpty(txtFromEmail.Text) Then
                RaiseEvent DisplayErrorMessage("AES2")
                Exit Sub
            ElseIf txtFromEmail.Text.Contains(",") Or txtFromEmail.Text.Contains(";") Then
                RaiseEvent DisplayErrorMessage("AES18")
                Exit Sub

            End If

            If Not validateEmail(txtFromEmail.Text.Trim) Then
                RaiseEvent DisplayErrorMessage("AES13")
                Exit Sub
            ElseIf String.IsNullOrEmpty(txtTo.Text) Then
                RaiseEvent DisplayErrorMessage("AES12")
                Exit Sub
            ElseIf Not validateEmail(txtTo.Text.Trim) Then
                RaiseEvent DisplayErrorMessage("AES12")
                Exit Sub
            ElseIf Not txtCc.Text.Trim = "" AndAlso Not validateEmail(txtCc.Text.Trim) Then
                RaiseEvent DisplayErrorMessage("AES10")
                Exit Sub
            ElseIf Not txtBcc.Text.Trim = "" AndAlso Not validateEmail(txtBcc.Text.Trim) Then
                RaiseEvent DisplayErrorMessage("AES11")
                Exit Sub
            End If
            If chkIsConsolidateEmail.Checked Then
                    ' For consolidated emails, an angle bracket in any header field rejects the
                    ' save.
                    If txtFromName.Text.Trim.ToString.Contains("<") OrElse txtFromName.Text.Trim.ToString.Contains(">") OrElse txtFromEmail.Text.Trim.ToString.Contains("<") OrElse txtFromEmail.Text.Trim.ToString.Contains(">") _
                    OrElse txtTo.Text.Trim.ToString.Contains("<") OrElse txtTo.Text.Trim.ToString.Contains(">") OrElse txtCc.Text.Trim.ToString.Contains("<") OrElse txtCc.Text.Trim.ToString.Contains(">") _
                    OrElse txtBcc.Text.Trim.ToString.Contains("<") OrElse txtBcc.Text.Trim.ToString.Contains(">") OrElse txtSubject.Text.Trim.ToString.Contains("<") OrElse txtSubject.Text.Trim.ToString.Contains(">") _
                    OrElse txtFromName.Text.Trim.ToString.Contains("<") OrElse txtFromName.Text.Trim.ToString.Contains(">") Then

                        RaiseEvent DisplayErrorMessage("AES23")
                        Exit Sub
                End If
                If emailjobconfig.EmailBody IsNot Nothing Then
                    ' A consolidated email needs the encoded opening RepeatText marker in its
                    ' body, because that marks the part repeated per item.
                    If Not emailjobconfig.EmailBody.Contains("&lt; RepeatText &gt;") Then
                        RaiseEvent DisplayErrorMessage("AES99")
                        Exit Sub
                    End If
                End If
            Else
                If emailjobconfig.EmailBody IsNot Nothing Then
                    ' A non-consolidated email is rejected only when the body holds both the
                    ' opening and the closing RepeatText markers. A body with just one of them is
                    ' accepted.
                    If emailjobconfig.EmailBody.Contains("&lt; RepeatText &gt;") Then
                        If emailjobconfig.EmailBody.Contains("&lt; /RepeatText &gt;") Then
                            RaiseEvent DisplayErrorMessage("AES98")
                            Exit Sub
                        End If
                    End If
                End If

            End If
            ' Stored attachments for this job are removed unconditionally. The list is rebuilt
            ' from dtDoc into AttachmentFileNamePath and written by SaveJob further down.
            objDB.cmdExecuteNonQuery("DELETE FROM EMAILJOBATTACHMENTS WHERE JOBID='" & SqlText(emailjobconfig.JobId) & "'", Nothing, Nothing, Nothing, Nothing)

            Dim isAttachmentAdded As Boolean
            If chkAttachments.Checked Then
                Dim imgID As String
                ' The grid's FILEPATH column is scanned for the dynamic placeholder. If no row
                ' matches, AddDocs adds exactly one placeholder row, so checking the box always
                ' yields a dynamic attachment.
                For i As Int16 = 0 To layoutIcon.RowCount - 1
                    imgID = Me.layoutIcon.GetRowCellValue(i, "FILEPATH").ToString

                    If imgID = "<<Filename>>" Or imgID = "DYNAMICFILEFOLDERID" Then
                        isAttachmentAdded = True

                    End If
                Next
                If isAttachmentAdded = False Then
                    AddDocs("<<Filename>>", "DYNAMICFILEFOLDERID")
                End If

            End If
            ' The wait dialog is opened only after validation passes. The Catch block closes it if
            ' an exception occurs before the normal close.
            connWait = New DevExpress.Utils.WaitDialogForm("", "Please Wait...", New System.Drawing.Size(170, 50))
            connWait.Show()
            ' Email Job value assignment
            emailjobconfig.JobName = txtJobName.Text.Trim
            emailjobconfig.FolderId = New List(Of String)
            For r As Int32 = 0 To dtFolder.Rows.Count - 1
                emailjobconfig.FolderId.Add(dtFolder.Rows(r).Item("FOLDERID").ToString)
            Next
            emailjobconfig.Applyto = cmbApplyToFolder.SelectedIndex
            emailjobconfig.ProfileId = cmbRuleProfile.EditValue
            emailjobconfig.PropertyId = cmbRuleIndex.EditValue
            emailjobconfig.IsEnable = True
            emailjobconfig.SendEmailDuration = cmbSendEmail.SelectedIndex
            emailjobconfig.SendEmailTime = spCount.Text
            emailjobconfig.SendEmailInterval = cmbInterval.SelectedIndex
            emailjobconfig.EmailResendTime = tmTime.Text
            emailjobconfig.TimeFormat = cmbAmPm.SelectedIndex

            ' The IIf turns the checkbox state into a plain Boolean for the two criteria flags.
            emailjobconfig.Addcriteria = IIf(ckbAdditional.Checked = True, True, False)
            emailjobconfig.AddExtracriteria = IIf(chkExtraAdditionalCriteria.Checked = True, True, False)

            If ckbAdditional.Checked = True Then
                emailjobconfig.Addindexname = lkpAddIndexes.EditValue
                ' Selected index 0 maps to False and any other index to True, so the combo's item
                ' order defines the meaning of the flag.
                emailjobconfig.Addisnotis = If(cmbISorISnot.SelectedIndex = 0, False, True)
                emailjobconfig.Addvalue = txtAddValue.Text.Trim
            Else
                ' With the criteria unchecked, the name and value are cleared and the is/is-not
                ' flag is set to True, whatever the combo shows.
                emailjobconfig.Addindexname = DBNull.Value.ToString
                emailjobconfig.Addisnotis = True
                emailjobconfig.Addvalue = DBNull.Value.ToString
            End If

            If chkExtraAdditionalCriteria.Checked = True Then
                emailjobconfig.AddExtraindexname = lkpExtraAddIndexes.EditValue
                emailjobconfig.AddExtraisnotis = If(cmbExtraISorISnot.SelectedIndex = 0, False, True)
                emailjobconfig.AddExtravalue = txtExtraAddValue.Text.Trim
            Else
                emailjobconfig.AddExtraindexname = DBNull.Value.ToString
                emailjobconfig.AddExtraisnotis = True
                emailjobconfig.AddExtravalue = DBNull.Value.ToString
            End If

            emailjobconfig.QualifyExact = If(cmbExactlyUpto.SelectedIndex = 0, False, True)

            emailjobconfig.Runjob = cmbRunat.SelectedIndex
            ' -99 marks the day field that does not apply. Index 0 uses neither, index 1 uses the
            ' weekday index, and any other index uses a one-based month day: a month-day index of
            ' 0 stores 1, and index 14 stores 15.
            If cmbRunat.SelectedIndex = 0 Then
                emailjobconfig.Weekday = -99
                emailjobconfig.Monthday = -99
            ElseIf cmbRunat.SelectedIndex = 1 Then
                emailjobconfig.Weekday = cmbWeekDay.SelectedIndex
                emailjobconfig.Monthday = -99
            Else
                emailjobconfig.Weekday = -99
                emailjobconfig.Monthday = cmbMonthDay.SelectedIndex + 1
            End If

            emailjobconfig.FromEmail = txtFromEmail.Text.Trim
            emailjobconfig.FromName = txtFromName.Text.Trim
            emailjobconfig.EmailTo = txtTo.Text.Trim
            emailjobconfig.EmailCC = txtCc.Text.Trim
            emailjobconfig.EmailBcc = txtBcc.Text.Trim
            emailjobconfig.Subject = txtSubject.Text.Trim

            emailjobconfig.EmailBody = emailjobconfig.EmailBody

            emailjobconfig.AttachmentFileNamePath = New List(Of String)

            ' A new job has no last run date. When editing, the stored date is read as text in
            ' format 101 (mm/dd/yyyy), and a scalar result of "-1" is treated as no date.
            If Mode = EmailFileOpenMode.ADD Then
                emailjobconfig.Lastrundate = DBNull.Value.ToString
            Else
                If objDB.cmdExecuteScalar("SELECT CAST(CONVERT(NVARCHAR,LASTRUNDATE,101)AS NVARCHAR) FROM EMAILJOBCONFIGURATION WHERE JOBID= '" & SqlText(cId) & "'", False).ToString = "-1" Then
                    emailjobconfig.Lastrundate = DBNull.Value.ToString
                Else
                    emailjobconfig.Lastrundate = objDB.cmdExecuteScalar("SELECT CAST(CONVERT(NVARCHAR,LASTRUNDATE,101)AS NVARCHAR) FROM EMAILJOBCONFIGURATION WHERE JOBID= '" & SqlText(cId) & "'", False)
                    WriteLogServer(emailjobconfig.Lastrundate)
                End If
            End If
            WriteLogServer(emailjobconfig.Lastrundate)
            emailjobconfig.UserGroupIDs = dvUsers.GetItemList

            ' Email Attachments value assignment
            emailjobconfig.IsConsolidatedEmail = chkIsConsolidateEmail.Checked

            For i As Int32 = 0 To dtDoc.Rows.Count - 1
                emailjobconfig.AttachmentFileNamePath.Add(dtDoc.Rows(i).Item("FILEPATH").ToString)
            Next

            ' A new job is owned by the current user. An edited job keeps the owner held in
            ' emailjobconfig.Username.
            If Mode = EmailFileOpenMode.ADD Then
                emailjobconfig.JobOwner = strUserID
            Else
                emailjobconfig.JobOwner = emailjobconfig.Username
            End If

            ' SaveJob runs before the scheduler fields are filled, so ObjWindowScheduler receives
            ' whatever JobId the job holds after saving.
            emailjobconfig.SaveJob(Mode, Nothing)

            'Scheduler Part
            ObjWindowScheduler.TaskName = txtJobName.Text.Trim
            ObjWindowScheduler.JobId = emailjobconfig.JobId
            ObjWindowScheduler.JobName = txtJobName.Text.Trim
            ObjWindowScheduler.RunJob = cmbRunat.SelectedIndex
            ObjWindowScheduler.TimeFormat = cmbAmPm.SelectedIndex
            ObjWindowScheduler.WeekDay = cmbWeekDay.SelectedIndex
            ' The scheduler receives the raw zero-based month-day index, unlike
            ' emailjobconfig.Monthday, which was stored with one added.
            ObjWindowScheduler.MonthDay = cmbMonthDay.SelectedIndex
            ObjWindowScheduler.SendEmailInterval = cmbInterval.SelectedIndex
            ObjWindowScheduler.EmailResendTime = tmTime.Text.Trim
            ' Both flags are False when adding and True when editing.
            ObjWindowScheduler.blnCreateSchedule = If(Mode = EmailFileOpenMode.ADD, False, True)


            ObjWindowScheduler.OpenMode = If(Mode = EmailFileOpenMode.ADD, False, True)
            ' When editing, the task under the previous name is deleted before the new one is
            ' created, so a renamed job does not keep its old task alongside the new one.
            If Mode = EmailFileOpenMode.EDIT Then
                RaiseEvent DeleteScheduler(previousTaskname)
            End If
            RaiseEvent CreateScheduler()

            connWait.Close()
            connWait.Dispose()
            RaiseEvent DisplayErrorMessage("AES5") 'SAVED SUCCESSFULLY
            RaiseEvent CloseForm()
        Catch ex As Exception
            ' Failures are logged to the client or server log according to where the control runs,
            ' and then the save-failed message is shown.
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If connWait IsNot Nothing AndAlso Not connWait.IsDisposed Then
                connWait.Close()
                connWait.Dispose()
            End If
            RaiseEvent DisplayErrorMessage("AES21") 'COULD NOT SAVE
        End Try
    End Sub
    ''' <summary>
    ''' Loads the date properties for the profile's display text into cmbRuleIndex. RowCount is used
    ''' only as a flag: 1 means the profile has no properties, and then every scheduling control is
    ''' disabled.
    ''' </summary>
    Private Sub cmbRuleProfile_EditValueChanged(sender As Object, e As EventArgs) Handles cmbRuleProfile.EditValueChanged
        Dim dtDate As New DataTable
        Try
            dtDate = emailjobconfig.getDateProperties(cmbRuleProfile.Text)

            cmbRuleIndex.Properties.DataSource = dtDate
            Dim RowCount As Int32 = 0
            If dtDate.Rows.Count = 0 Then
                RaiseEvent DisplayErrorMessage("AES4") 'NO RULE FOUND
                cmbRuleIndex.Enabled = False

                RowCount = 1
            Else
                cmbRuleIndex.Enabled = True
                cmbRuleIndex.Properties.PopulateColumns()
                cmbRuleIndex.Properties.Columns("PROPERTYID").Visible = False
                cmbRuleIndex.Properties.DisplayMember = "PROPERTYNAME"
                cmbRuleIndex.Properties.ValueMember = "PROPERTYID"

                ' Next is enabled only when at least one folder is already selected.
                If dtFolder.Rows.Count > 0 Then
                    btnNext.Enabled = True
                End If
            End If

            ' In add mode, an empty profile also clears every schedule selection to -1. Otherwise
            ' the first property is preselected and each schedule combo defaults to index 0.
            If Mode = EmailFileOpenMode.ADD Then
                If RowCount = 1 Then
                    cmbSendEmail.SelectedIndex = -1
                    cmbInterval.SelectedIndex = -1
                    cmbExactlyUpto.SelectedIndex = -1
                    cmbRunat.SelectedIndex = -1
                    cmbMonthDay.SelectedIndex = -1
                    cmbWeekDay.SelectedIndex = -1
                    cmbAmPm.SelectedIndex = -1
                    tmTime.Text = ""
                    cmbRuleIndex.Enabled = False
                    btnNext.Enabled = False
                    cmbRunat.Enabled = False
                    cmbSendEmail.Enabled = False
                    cmbInterval.Enabled = False
                    cmbExactlyUpto.Enabled = False
                    spCount.Enabled = False
                    ckbAdditional.Checked = False
                    ckbAdditional.Enabled = False
                    chkExtraAdditionalCriteria.Checked = False
                    chkExtraAdditionalCriteria.Enabled = False
                    cmbMonthDay.Enabled = False
                    cmbWeekDay.Enabled = False
                    tmTime.Enabled = False
                    cmbAmPm.Enabled = False
                Else
                    cmbRuleIndex.Enabled = True
                    ' Setting EditValue raises cmbRuleIndex_EditValueChanged when the value
                    ' changes, and that handler enables cmbSendEmail, which this branch leaves
                    ' untouched.
                    cmbRuleIndex.EditValue = dtDate.Rows(0).Item("PROPERTYID").ToString
                    cmbSendEmail.SelectedIndex = 0
                    cmbInterval.SelectedIndex = 0
                    cmbExactlyUpto.SelectedIndex = 0
                    cmbRunat.SelectedIndex = 0
                    cmbAmPm.SelectedIndex = 0

                    spCount.Enabled = True
                    cmbRunat.Enabled = True
                    cmbInterval.Enabled = True
                    cmbExactlyUpto.Enabled = True
                    ckbAdditional.Checked = False
                    ckbAdditional.Enabled = True
                    chkExtraAdditionalCriteria.Checked = False
                    chkExtraAdditionalCriteria.Enabled = True
                    cmbMonthDay.SelectedIndex = -1
                    cmbWeekDay.SelectedIndex = -1
                End If

                ' With the qualify combo at index 0, Run-at is forced to index 0 and made
                ' read-only. In add mode with properties, that combo was just set to 0, so Run-at
                ' is always locked there.
                If cmbExactlyUpto.SelectedIndex = 0 Then
                    cmbRunat.SelectedIndex = 0
                    cmbRunat.Properties.ReadOnly = True
                Else
                    cmbRunat.Properties.ReadOnly = False
                End If
            Else
                If RowCount = 1 Then
                    btnNext.Enabled = False
                    cmbRuleIndex.Enabled = False
                    cmbRunat.Enabled = False
                    cmbSendEmail.Enabled = False
                    cmbInterval.Enabled = False
                    cmbExactlyUpto.Enabled = False
                    spCount.Enabled = False
                    ckbAdditional.Checked = False
                    ckbAdditional.Enabled = False
                    chkExtraAdditionalCriteria.Checked = False
                    chkExtraAdditionalCriteria.Enabled = False
                    cmbMonthDay.Enabled = False
                    cmbWeekDay.Enabled = False
                    tmTime.Enabled = False
                    cmbAmPm.Enabled = False
                Else
                    cmbRuleIndex.Enabled = True
                    cmbRuleIndex.EditValue = dtDate.Rows(0).Item("PROPERTYID").ToString
                    spCount.Enabled = True
                    cmbRunat.Enabled = True
                    cmbInterval.Enabled = True
                    cmbExactlyUpto.Enabled = True
                    cmbSendEmail.Enabled = True
                    ckbAdditional.Checked = False
                    ckbAdditional.Enabled = True
                    chkExtraAdditionalCriteria.Checked = False
                    chkExtraAdditionalCriteria.Enabled = True
                    cmbRunat.Enabled = True
                    ' The weekday and month-day pickers are re-enabled only when the stored Run-at
                    ' choice is not index 0, which uses neither.
                    If cmbRunat.SelectedIndex <> 0 Then
                        cmbWeekDay.Enabled = True
                        cmbMonthDay.Enabled = True
                    End If

                    tmTime.Enabled = True
                    cmbAmPm.Enabled = True

                End If

                If cmbExactlyUpto.SelectedIndex = 0 Then
                    cmbRunat.SelectedIndex = 0
                    cmbRunat.Properties.ReadOnly = True
                Else
                    cmbRunat.Properties.ReadOnly = False
                End If
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        Finally
            dtDate.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Reacts to a property being chosen. Add mode unlocks the send, qualify and
    ''' additional-criteria controls, while edit mode unlocks send and Next.
    ''' </summary>
    Private Sub cmbRuleIndex_EditValueChanged(sender As Object, e As EventArgs) Handles cmbRuleIndex.EditValueChanged
        Try
            If Mode = EmailFileOpenMode.ADD Then
                cmbSendEmail.Enabled = True
                cmbExactlyUpto.Enabled = True
                ckbAdditional.Enabled = True
            Else
                cmbSendEmail.Enabled = True
                btnNext.Enabled = True
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Private Sub rtxtBody_DragDrop(sender As Object, e As DragEventArgs)
    End Sub
    Private Sub rtxtBody_DragEnter(sender As Object, e As DragEventArgs)
        Try
            ' Every drag entering the body is given the Move effect, without checking the data
            ' format.
            e.Effect = DragDropEffects.Move
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
#End Region
#Region "Methods"
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, for example it's
    ''' becomes it''s.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function
    ''' <summary>
    ''' Adds one attachment row to dtDoc and a matching ImageComboBoxItem to imgflagVgd, both keyed
    ''' by the SRNO taken from iconCounter. The grid can then show each row's name and icon by
    ''' number.
    ''' </summary>
    Private Sub AddDocs(ByVal Filename As String, ByVal folderId As String, Optional added As Boolean = False)
        Dim row As DataRow
        Dim alreadyAdded As New ArrayList

        Try
            Dim _Extn As String
            Dim DocType As Int16 = 0
            ' The last path segment of folderId decides the icon. A segment starting with FL is a
            ' file, and its icon comes from the filename extension and the CONTAINER document
            ' type. Any other segment is a folder, and its icon key is AUM plus the folder's
            ' ICONID. For example, root\sub\FL12 looks up FILEID FL12.
            If Not folderId = "DYNAMICFILEFOLDERID" Then
                If folderId.Substring(folderId.LastIndexOf("\") + 1).ToString.StartsWith("FL") Then
                    If InStr(Filename, ".") > 0 Then
                        _Extn = Filename.Substring(Filename.LastIndexOf("."))
                    Else
                        ' A filename without a dot falls back to the same default key that
                        ' GetIconIDX uses for a blank extension.
                        _Extn = "Dirgh"
                    End If

                    DocType = objDB.cmdExecuteScalar("SELECT DOCUMENTTYPE FROM CONTAINER WHERE FILEID='" & SqlText(folderId.Substring(folderId.LastIndexOf("\") + 1)) & "'", False)
                Else
                    _Extn = "AUM" & objDB.cmdExecuteScalar("SELECT ICONID FROM FOLDERSTRUCTURE WHERE FOLDERID='" & SqlText(folderId.Substring(folderId.LastIndexOf("\") + 1)) & "'", False)
                End If

                ' The display path is trimmed of the main node prefix and of everything up to the
                ' first ">", so FILENAMEPATH holds only the remaining part.
                If Filename.StartsWith(openVaultMainNodeName & "\") Then
                    Filename = Filename.Substring(openVaultMainNodeName.Length + 1)
                End If
                If Filename.Contains(">") Then
                    Filename = Filename.Substring(Filename.IndexOf(">") + 1)
                End If
                row = dtDoc.NewRow
                row.Item("FILENAME") = Path.GetFileName(Filename)
                row.Item("FILENAMEPATH") = Filename
                row.Item("FILEPATH") = folderId
                row.Item("SRNO") = iconCounter
                row.Item("ICON") = GetIconIDX(_Extn, 0, DocType, False)
                dtDoc.Rows.Add(row)
                ' iconCounter advances after every added row, so SRNO values stay unique across
                ' calls for the life of the control.
                iconCounter = iconCounter + 1
                Dim sch2 As New DevExpress.XtraEditors.Controls.ImageComboBoxItem(row.Item("FILENAME").ToString(), CInt(row.Item("SRNO")), row.Item("ICON"))
                imgflagVgd.Items.Add(sch2)
                If added = True Then
                    alreadyAdded.Add(Path.GetFileName(Filename))
                End If
                If layoutIcon.FocusedRowHandle >= 0 Then
                    layoutIcon.SelectRow(layoutIcon.FocusedRowHandle)
                End If
            Else
                ' The dynamic placeholder row is added only when no row's FILENAME matches
                ' "<<FILENAME>>", ignoring case.
                Dim IsfilePresent As Boolean = False
                For i As Int32 = 0 To dtDoc.Rows.Count - 1
                    If String.Equals(dtDoc.Rows(i).Item("FILENAME").ToString, "<<FILENAME>>", StringComparison.OrdinalIgnoreCase) Then
                        IsfilePresent = True
                    End If
                Next
                If Not IsfilePresent Then
                    row = dtDoc.NewRow
                    row.Item("FILENAME") = "<<Filename>>"
                    row.Item("FILENAMEPATH") = "<<FILENAME>>"
                    row.Item("FILEPATH") = folderId
                    row.Item("SRNO") = iconCounter
                    ' The placeholder row uses icon index 0 and stores the literal placeholder in
                    ' both name columns.
                    row.Item("ICON") = 0
                    dtDoc.Rows.Add(row)
                    iconCounter = iconCounter + 1
                    Dim sch2 As New DevExpress.XtraEditors.Controls.ImageComboBoxItem(row.Item("FILENAME").ToString(), CInt(row.Item("SRNO")), row.Item("ICON"))
                    imgflagVgd.Items.Add(sch2)
                    If added = True Then
                        alreadyAdded.Add(Path.GetFileName(Filename))
                    End If
                    If layoutIcon.FocusedRowHandle >= 0 Then
                        layoutIcon.SelectRow(layoutIcon.FocusedRowHandle)
                    End If
                End If
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns the index of an icon in imglstMain for an extension and mode, adding the icon on
    ''' first use. IconArrayMain and imglstMain are appended together, so a key's list index equals
    ''' its image index.
    ''' </summary>
    Private Function GetIconIDX(ByVal ext As String, ByVal chkmode As Integer, ByVal DocType As Int16, ByVal blnIsLink As Boolean) As Integer
        Dim icondef As String
        Dim index As Integer = -1
        Try
            If ext.Trim = "" Then ext = "Dirgh"
            icondef = ext
            ' Mode 0 uses the bare extension, 1 appends Me and 2 appends Others. For links, N, M
            ' or O is then appended and the mode is shifted to 3, 4 or 5. For example, .pdf in
            ' mode 1 as a link gives .pdfMeM and mode 4.
            If chkmode = 0 Then
            ElseIf chkmode = 1 Then
                icondef = ext & "Me"
            ElseIf chkmode = 2 Then
                icondef = ext & "Others"
            End If

            If blnIsLink Then
                If chkmode = 0 Then
                    icondef = icondef & "N"
                    chkmode = 3
                ElseIf chkmode = 1 Then
                    icondef = icondef & "M"
                    chkmode = 4
                ElseIf chkmode = 2 Then
                    icondef = icondef & "O"
                    chkmode = 5
                End If
            End If
            index = IconArrayMain.IndexOf(icondef)
            If index = -1 Then
                ' The icon image is built from the plain extension and the shifted mode, while the
                ' lookup key also carries the suffixes.
                imglstMain.Images.Add(GetDefaultIcon(ext, chkmode, True))
                IconArrayMain.Add(icondef)
                index = IconArrayMain.IndexOf(icondef)
            End If
            Return index
        Catch ex As Exception
            ' After an exception the function returns without a value, so the caller receives 0.
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function

#End Region
End Class
