' Sets up and drives the first steps of an email job setup form. The Load handler builds the
' folder list, the profile lookup and the attachment icon view, and when Mode is not 0 it fills
' every page from an EmailJobConfig read with GetDetails. On the rule page, folders are added and
' removed through btnAddFolder and btnDeleteRow, and the schedule combos' change handlers enable
' later controls step by step. btnNext validates that page, loads the chosen profile's property
' names and moves to the template tab, and btnPrevious returns to the rule tab. dtFolder and dtDoc
' are shared tables bound to the grids, and every handler logs its exceptions to the client or
' server log picked by MainModule._controlUseAt instead of rethrowing them.
Imports System.Windows.Forms
Imports Microsoft.Win32.TaskScheduler

Imports DBOperation
Imports GalbeRio.ModMain

Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Layout
Imports DevExpress.XtraGrid.Views.Layout.ViewInfo
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraLayout.Utils
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.Utils
Imports System.Drawing
Imports System.Security.Principal
Imports JalraVex


Partial Public Class obveFen


    ''' <summary>
    ''' Builds and binds the tables before the edit branch writes into them, because the folder loop
    ''' below adds rows straight into the bound dtFolder and then sets editor values on controls
    ''' that must already have their data sources.
    ''' </summary>
    Private Sub obveFen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            Dim dtProjectProfile As DataTable
            ' dvUsers receives its connection, user and browse mode here, so the AddListItem calls
            ' later in this method run on a control that is already set up.
            dvUsers.ConnectionString = ConnectionString
            dvUsers.UserID = strUserID
            dvUsers.AllowDelete = True
            dvUsers.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
            dvUsers.ShowLinkButton = True

            ' Adds one empty entry per image in imglstMain, so IconArrayMain gets one slot per
            ' icon; with 12 images it gains 12 entries.
            For i As Int16 = 0 To imglstMain.Images.Count - 1
                IconArrayMain.Add("")
            Next

            ' The wait dialog stays up while any database reads run and is closed both after a
            ' normal load and in the Catch block.
            connWait = New DevExpress.Utils.WaitDialogForm("", My.Resources.App_PleaseWait, New Size(170, 50))
            connWait.Show()

            emailjobconfig = New EmailJobConfig.EmailJobConfig

            ' dtFolder holds one row per chosen folder: FOLDERNAME is shown with a blank caption,
            ' while FOLDERID stays hidden but travels with each row.
            dtFolder.Columns.Add("FOLDERNAME")
            dtFolder.Columns.Add("FOLDERID")
            gdFolderList.DataSource = dtFolder
            gvFolderList.Columns("FOLDERNAME").Caption = " "
            gvFolderList.Columns("FOLDERID").Visible = False
            dtFolder.NewRow()

            ' The profile lookup shows PROFILENAME but stores PROFILEID as its EditValue, which is
            ' the value the edit branch assigns from ProfileId and the value btnNext uses to query
            ' the profile's properties.
            dtProjectProfile = emailjobconfig.getAllProfile()
            cmbRuleProfile.Properties.DataSource = dtProjectProfile
            cmbRuleProfile.Properties.PopulateColumns()
            cmbRuleProfile.Properties.Columns("PROFILEID").Visible = False
            cmbRuleProfile.Properties.ShowHeader = False
            cmbRuleProfile.Properties.ValueMember = "PROFILEID"
            cmbRuleProfile.Properties.DisplayMember = "PROFILENAME"

            ' ICON and SRNO are typed Int32 and the other columns are strings; SRNO is the only
            ' column the card view displays.
            dtDoc.Columns.Add("ICON", System.Type.GetType("System.Int32"))
            dtDoc.Columns.Add("FILENAME")
            dtDoc.Columns.Add("FILENAMEPATH")
            dtDoc.Columns.Add("FILEPATH")

            dtDoc.Columns.Add("SRNO", System.Type.GetType("System.Int32"))

            ' PopulateColumns creates one view column per dtDoc column in table order, so indexes
            ' 0 to 3 hidden below are ICON, FILENAME, FILENAMEPATH and FILEPATH, and SRNO is drawn
            ' through imgflagVgd using the images in imglstMain.
            gdIcon.DataSource = dtDoc
            layoutIcon.PopulateColumns(dtDoc)
            imgflagVgd.SmallImages = imglstMain

            gdIcon.RepositoryItems.Add(imgflagVgd)
            layoutIcon.OptionsSelection.MultiSelect = True
            layoutIcon.CardHorzInterval = 0
            layoutIcon.CardVertInterval = 0
            layoutIcon.Appearance.ViewBackground.BackColor = pnlTemplate.BackColor
            layoutIcon.Appearance.Card.BackColor = pnlTemplate.BackColor
            layoutIcon.TemplateCard.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
            layoutIcon.OptionsView.ViewMode = LayoutViewMode.MultiRow
            imgflagVgd.BorderStyle = BorderStyles.NoBorder
            ' The card size, the SRNO field's MinSize and MaxSize, and CardMinSize are all 100 by
            ' 17, and the field uses custom size constraints, so each file entry is a fixed strip;
            ' change these values together.
            layoutIconCard.Size = New System.Drawing.Size(100, 17)
            layoutIcon.Columns("SRNO").LayoutViewField.TextVisible = False
            CType(layoutIcon.Columns("SRNO").LayoutViewField, DevExpress.XtraLayout.LayoutControlItem).AllowHotTrack = True
            layoutIcon.Columns("SRNO").LayoutViewField.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
            CType(layoutIcon.Columns("SRNO").LayoutViewField, DevExpress.XtraLayout.LayoutControlItem).MinSize = New Size(100, 17)
            CType(layoutIcon.Columns("SRNO").LayoutViewField, DevExpress.XtraLayout.LayoutControlItem).MaxSize = New Size(100, 17)
            layoutIcon.OptionsBehavior.Editable = False
            layoutIcon.Columns("SRNO").OptionsColumn.AllowSort = DefaultBoolean.False
            layoutIcon.Columns("SRNO").OptionsFilter.AllowFilter = True
            layoutIcon.Columns("SRNO").OptionsFilter.AllowAutoFilter = True
            layoutIcon.Columns("SRNO").OptionsColumn.AllowFocus = True
            layoutIcon.Columns("SRNO").ColumnEdit = imgflagVgd
            CType(layoutIcon.Columns("SRNO").LayoutViewField, DevExpress.XtraLayout.LayoutControlItem).SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
            layoutIcon.OptionsFilter.AllowFilterEditor = False

            ' Hides every field except SRNO, so each card shows only the image-combo entry.
            layoutIcon.Columns(1).Visible = False
            layoutIcon.Columns(2).Visible = False
            layoutIcon.Columns(3).Visible = False
            layoutIcon.Columns(0).Visible = False

            layoutIcon.OptionsBehavior.ScrollVisibility = ScrollVisibility.Auto
            layoutIcon.CardMinSize = New Size(100, 17)
            ' Sets the partial-wrap threshold to the 100-pixel card width.
            layoutIcon.OptionsView.PartialCardWrapThreshold = layoutIcon.CardMinSize.Width


            txtJobName.Select()
            Dim wi As WindowsIdentity = WindowsIdentity.GetCurrent()


            ' Mode 0 starts a new job, so nothing is read back and delete stays disabled while
            ' dtFolder is empty; setSchedule is true only until the end of this method.
            If Mode = 0 Then
                btnDeleteRow.Enabled = False
                setSchedule = True
            Else
                ' Any other Mode edits the job identified by cId, so controls that a new job
                ' unlocks one by one through the change handlers are enabled at once, because
                ' their values are filled in below.
                cmbApplyToFolder.Enabled = True
                cmbInterval.Enabled = True
                cmbRuleIndex.Enabled = True
                cmbRuleProfile.Enabled = True
                tmTime.Enabled = True
                cmbAmPm.Enabled = True
                cmbSendEmail.Enabled = True
                spCount.Enabled = True
                btnNext.Enabled = False
                btnNext.Enabled = True
                grpSetschedule.Enabled = True

                Dim dsEmailJobConfig As New DataSet

                Dim hstViewerInput As New ArrayList
                Dim hstViewerInputValue As New ArrayList
                hstViewerInput.Add("MODE")
                hstViewerInputValue.Add(1)
                hstViewerInput.Add("JOBID")
                hstViewerInputValue.Add(cId)

                Dim dr As Data.DataRow
                ' GetDetails fills the emailjobconfig properties read below; jName keeps the
                ' loaded name so btnNext accepts the job keeping its own name in its duplicate
                ' check.
                emailjobconfig.GetDetails(cId)
                previousTaskname = emailjobconfig.JobName
                txtJobName.Text = emailjobconfig.JobName
                jName = emailjobconfig.JobName

                Dim arrFoldersIDs As List(Of String) = emailjobconfig.FolderId
                ' dtFolder has no rows before this loop, so Rows(i) is always the row just added.
                For i As Int32 = 0 To arrFoldersIDs.Count - 1
                    dr = dtFolder.NewRow()
                    dtFolder.Rows.Add(dr)
                    dtFolder.Rows(i)("FOLDERID") = arrFoldersIDs.Item(i).Trim()
                    Dim folderNameLength As Integer
                    Dim indexLastSlash As Integer
                    Dim strLastFolderID As String
                    ' Takes the text after the last backslash, e.g. "A\B\C12" gives length 7 and
                    ' last slash index 3, so Substring(4, 3) is "C12"; an ID with no backslash
                    ' gives index -1 and keeps the whole string.
                    folderNameLength = arrFoldersIDs.Item(i).Trim().Length
                    indexLastSlash = arrFoldersIDs.Item(i).LastIndexOf("\")
                    strLastFolderID = arrFoldersIDs.Item(i).Trim().Substring(indexLastSlash + 1, folderNameLength - indexLastSlash - 1)
                    ' The name is resolved by the database function NAMEPATH with 'N', and single
                    ' quotes are doubled so the value sits inside the SQL string literal.
                    dtFolder.Rows(i)("FOLDERNAME") = objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH('" & Replace(strLastFolderID, "'", "''") & "','N')", False)
                Next

                ' Setting these SelectedIndex values can raise the SelectedIndexChanged handlers
                ' below, which only enable controls this branch has already enabled.
                cmbApplyToFolder.SelectedIndex = emailjobconfig.Applyto
                cmbRuleProfile.EditValue = emailjobconfig.ProfileId

                cmbRuleIndex.EditValue = emailjobconfig.PropertyId
                cmbSendEmail.SelectedIndex = emailjobconfig.SendEmailDuration
                spCount.Text = emailjobconfig.SendEmailTime
                cmbInterval.SelectedIndex = emailjobconfig.SendEmailInterval
                Dim strapproverName As String = ""
                ' UserGroupIDs is a comma-separated list; IDs starting with "UR" are looked up in
                ' USERMASTER and those starting with "GR" in GROUPMASTER, while any other entry,
                ' including the single empty item an empty string splits into, is skipped.
                Dim listUserGroupId As List(Of String) = emailjobconfig.UserGroupIDs.Split(",").ToList
                For Each strUserorGroupId As String In listUserGroupId
                    If strUserorGroupId.StartsWith("UR") Then
                        strapproverName = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & Replace(strUserorGroupId, "'", "''") & "'", False)
                        dvUsers.AddListItem(strapproverName, strUserorGroupId, "")
                    ElseIf strUserorGroupId.StartsWith("GR") Then
                        strapproverName = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & Replace(strUserorGroupId, "'", "''") & "'", False)
                        dvUsers.AddListItem(strapproverName, strUserorGroupId, "")
                    End If
                Next
                chkIsConsolidateEmail.Checked = emailjobconfig.IsConsolidatedEmail
                tmTime.Time = emailjobconfig.EmailResendTime
                cmbAmPm.SelectedIndex = emailjobconfig.TimeFormat
                ckbAdditional.Checked = emailjobconfig.Addcriteria
                ' The criteria fields are filled only when the flag is set; the IS/IS NOT combo
                ' takes index 1 when Addisnotis is True and index 0 otherwise.
                If emailjobconfig.Addcriteria = True Then
                    ckbAdditional.Enabled = True
                    txtAddValue.EditValue = emailjobconfig.Addvalue.ToString()
                    lkpAddIndexes.EditValue = emailjobconfig.Addindexname
                    cmbISorISnot.SelectedIndex = IIf(emailjobconfig.Addisnotis = True, 1, 0)
                End If

                chkExtraAdditionalCriteria.Checked = emailjobconfig.AddExtracriteria
                If emailjobconfig.AddExtracriteria = True Then
                    chkExtraAdditionalCriteria.Enabled = True
                    txtExtraAddValue.EditValue = emailjobconfig.AddExtravalue.ToString()
                    lkpExtraAddIndexes.EditValue = emailjobconfig.AddExtraindexname
                    cmbExtraISorISnot.SelectedIndex = IIf(emailjobconfig.AddExtraisnotis = True, 1, 0)
                End If


                ' QualifyExact True selects index 1 and False selects index 0; the run-at choice
                ' is then read back from the combo.
                cmbExactlyUpto.SelectedIndex = IIf(emailjobconfig.QualifyExact = True, 1, 0)
                cmbRunat.SelectedIndex = emailjobconfig.Runjob
                cmbRunat.Enabled = True

                ' Run-at index 0 hides no picker but disables both day pickers, index 1 shows the
                ' weekday combo, and any other index shows the month-day combo.
                If cmbRunat.SelectedIndex = 0 Then
                    lblOn.Enabled = False
                    cmbWeekDay.Enabled = False
                    cmbMonthDay.Enabled = False
                ElseIf cmbRunat.SelectedIndex = 1 Then
                    lblOn.Enabled = True
                    cmbWeekDay.Enabled = True
                    cmbWeekDay.Visible = True
                    cmbMonthDay.Visible = False
                    cmbMonthDay.Enabled = False

                    cmbWeekDay.SelectedIndex = emailjobconfig.Weekday
                Else
                    lblOn.Enabled = True
                    cmbWeekDay.Enabled = False
                    cmbWeekDay.Visible = False
                    cmbMonthDay.Visible = True
                    cmbMonthDay.Enabled = True

                    ' Monthday is stored 1-based and the combo is 0-based, so day 15 selects index
                    ' 14.
                    cmbMonthDay.SelectedIndex = emailjobconfig.Monthday - 1
                End If
                txtFromEmail.Text = emailjobconfig.FromEmail.ToString
                txtFromName.Text = emailjobconfig.FromName.ToString
                txtTo.Text = emailjobconfig.EmailTo.ToString
                txtCc.Text = emailjobconfig.EmailCC.ToString
                txtBcc.Text = emailjobconfig.EmailBcc.ToString
                txtSubject.Text = emailjobconfig.Subject.ToString
                rcMessage.HtmlText = emailjobconfig.EmailBody.ToString()

                ' AttachmentFileNamePath and listId are read with the same index, so they are
                ' expected to line up; entries whose ID contains DYNAMICFILEFOLDERID only tick
                ' chkAttachments, and the rest are passed to AddDocs.
                For i As Integer = 0 To emailjobconfig.AttachmentFileNamePath.Count - 1
                    If emailjobconfig.listId(i).Contains("DYNAMICFILEFOLDERID") Then
                        chkAttachments.Checked = True
                    Else
                        AddDocs(emailjobconfig.AttachmentFileNamePath(i), emailjobconfig.listId(i), True)
                    End If
                Next
            End If

            connWait.Close()
            connWait.Dispose()

            ' Both flags are cleared once loading succeeds; the Catch path leaves them as they
            ' were.
            blnLoad = False
            setSchedule = False

        Catch ex As Exception
            ' Only the Client and Server values of _controlUseAt log the error; any other value
            ' leaves it unrecorded.
            If MainModule._controlUseAt = MainModule.UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf MainModule._controlUseAt = MainModule.UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            connWait.Close()
            connWait.Dispose()

        End Try
    End Sub

    ''' <summary>
    ''' Checks the rule page in this order: duplicate name, at least one folder, a non-empty name,
    ''' then a value when additional criteria is ticked; the first failure raises
    ''' DisplayErrorMessage with its code and stays on the page.
    ''' </summary>
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        Dim hProcessISL As New IntPtr(0)

        Try

            ' Names are compared in upper case, so "Job" and "JOB" clash. A clash is rejected only
            ' when the entered name differs from jName, and that comparison ignores case.
            ' This check runs before the empty-name check.
            If CInt(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM EMAILJOBCONFIGURATION WHERE UPPER(JOBNAME)='" & Replace(Trim(txtJobName.Text.Trim()).ToUpper, "'", "''") & "'", False)) > 0 And Not String.Equals(jName, txtJobName.Text.Trim(), StringComparison.OrdinalIgnoreCase) Then
                RaiseEvent DisplayErrorMessage("AES14")
                Exit Sub
            End If

            If dtFolder.Rows.Count = 0 Then
                RaiseEvent DisplayErrorMessage("AES15")
                Exit Sub
            ElseIf txtJobName.Text = "" Then
                RaiseEvent DisplayErrorMessage("AES1")
                Exit Sub
            ElseIf ckbAdditional.Checked = True And txtAddValue.Text = "" Then
                RaiseEvent DisplayErrorMessage("AES19")
                Exit Sub
            End If

            Dim result1 As IntPtr = IntPtr.Zero
            Dim PropData As DataTable
            ' Property names of the selected profile come back in PP.SEQUENCE order, and the
            ' profile ID has its single quotes doubled for the SQL literal.
            PropData = objDB.cmdDataTable("SELECT P.PROPERTYNAME FROM PROPERTIES AS P, PROFILEPROPERTIES AS PP WHERE P.PROPERTYID=PP.PROPERTYID AND PP.PROFILEID='" & Replace(Convert.ToString(cmbRuleProfile.EditValue), "'", "''") & "' ORDER BY PP.SEQUENCE ASC")

            ' The list is cleared on each click so that going Next, Previous and Next again does
            ' not duplicate entries; "File Folder Name" is always appended as the last item.
            lbProperties.Items.Clear()
            For intCount As Integer = 0 To PropData.Rows.Count - 1
                lbProperties.Items.Add(PropData.Rows(intCount)("PROPERTYNAME").ToString)
            Next
            lbProperties.Items.Add("File Folder Name")

            ' A new job takes its default sender from the SMTPUSERNAME server setting, while an
            ' edited job keeps the address loaded in Load.
            If Mode = 0 Then
                txtFromEmail.Text = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='SMTPUSERNAME'", False)
            End If
            ' The tab changes only after every check has passed and the property list is built.
            tpEmailSetup.SelectedTabPage = tpTemplateConfig
            txtFromName.Select()

        Catch ex As Exception
            If MainModule._controlUseAt = MainModule.UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf MainModule._controlUseAt = MainModule.UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Returns to the rule tab and keeps every value already entered.
    ''' </summary>
    Private Sub btnPrevious_Click(sender As Object, e As EventArgs) Handles btnPrevious.Click
        Try
            tpEmailSetup.SelectedTabPage = tpRuleConfig

        Catch ex As Exception
            If MainModule._controlUseAt = MainModule.UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf MainModule._controlUseAt = MainModule.UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Opens the vault picker and adds the first selected folder to dtFolder unless a folder with
    ''' the same name is already listed.
    ''' </summary>
    Private Sub btnAddFolder_Click(sender As Object, e As EventArgs) Handles btnAddFolder.Click
        Dim ofrmVault As OpenVault.frmOpenvault = Nothing
        Try

            If MainModule._controlUseAt = MainModule.UseAt.Client Then
                ' Both calls pass the same arguments and differ only in the call-from value that
                ' matches _controlUseAt.
                ofrmVault = New OpenVault.frmOpenvault(strUserID, "QSEARCH", "", False, "*.msg", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.Client)

            ElseIf MainModule._controlUseAt = MainModule.UseAt.Server Then
                ofrmVault = New OpenVault.frmOpenvault(strUserID, "QSEARCH", "", False, "*.msg", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.Server)

            End If


            If ofrmVault.ShowDialog = Windows.Forms.DialogResult.OK Then

                ''here again added folder and checking with name this is short cut folder name or not

                If ofrmVault.arrIDPath(0) = "DV" Then
                    ' When the first ID path is "DV", only the main node name is recorded and no
                    ' row is added to dtFolder.
                    folderName = openVaultMainNodeName
                    folderId = ""

                Else
                    ''added to folder name not to dv2 like this
                    folderName = ofrmVault.arrNamePath(0)
                    ' Drops everything up to and including the first backslash, e.g.
                    ' "Root\Sub\Leaf" has its first slash at index 4 and length 13, so
                    ' Substring(5, 8) gives "Sub\Leaf".
                    folderName = folderName.Substring(folderName.IndexOf("\") + 1, folderName.Length - folderName.IndexOf("\") - 1)


                    ' Only the first entry of the picker's ID and name paths is used.
                    folderId = ofrmVault.arrIDPath(0)
                    Dim drNew As DataRow
                    drNew = dtFolder.NewRow
                    drNew("FOLDERNAME") = folderName
                    drNew("FOLDERID") = folderId

                    ' Duplicates are detected by comparing the new name with column 0
                    ' (FOLDERNAME), not by folder ID; on a match the method exits, and the Finally
                    ' block still disposes the dialog.
                    For i As Integer = 0 To dtFolder.Rows.Count - 1
                        If dtFolder.Rows(i)(0).ToString() = folderName Then
                            RaiseEvent DisplayErrorMessage("AES9")
                            Exit Sub
                        End If
                    Next
                    dtFolder.Rows.Add(drNew)
                End If

                ' The delete button tracks whether dtFolder has any rows after the add.
                If dtFolder.Rows.Count = 0 Then
                    btnDeleteRow.Enabled = False

                Else
                    btnDeleteRow.Enabled = True
                End If
                cmbApplyToFolder.Enabled = True

            End If
            ' Both modes enable Next once the rule index combo is enabled.
            If Mode = 0 Then
                If cmbRuleIndex.Enabled = True Then
                    btnNext.Enabled = True
                End If
            Else

                If cmbRuleIndex.Enabled = True Then
                    btnNext.Enabled = True
                End If
            End If

        Catch ex As Exception
            If MainModule._controlUseAt = MainModule.UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf MainModule._controlUseAt = MainModule.UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        Finally
            ' The dialog is disposed on every exit path, including the early exit for a duplicate
            ' name.
            If ofrmVault IsNot Nothing Then
                ofrmVault.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Removes the focused folder row; when the last row goes, delete and Next are disabled until
    ''' another folder is added.
    ''' </summary>
    Private Sub btnDeleteRow_Click(sender As Object, e As EventArgs) Handles btnDeleteRow.Click
        Try

            Dim projcount As Integer = dtFolder.Rows.Count
            If projcount = 0 Then


            Else
                Dim dr As Data.DataRow
                ' The row to remove is the one focused in gvFolderList, not a multi-selection.
                dr = gvFolderList.GetFocusedDataRow

                dtFolder.Rows.Remove(dr)
                ' AcceptChanges commits the removal so the row does not remain in the table as a
                ' deleted row.
                dtFolder.AcceptChanges()

                ' projcount is the count taken before removal, so it reaches 0 exactly when the
                ' removed row was the last one.
                projcount -= 1
                If projcount = 0 Then
                    btnDeleteRow.Enabled = False
                    btnNext.Enabled = False
                End If

            End If


        Catch ex As Exception
            If MainModule._controlUseAt = MainModule.UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf MainModule._controlUseAt = MainModule.UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Both branches enable the profile combo once an apply-to choice is made.
    ''' </summary>
    Private Sub cmbApplyToFolder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbApplyToFolder.SelectedIndexChanged
        Try
            If Mode = 0 Then
                cmbRuleProfile.Enabled = True
            Else
                cmbRuleProfile.Enabled = True
            End If

        Catch ex As Exception
            If MainModule._controlUseAt = MainModule.UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf MainModule._controlUseAt = MainModule.UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Picking a send-email option enables the count and interval inputs in both modes.
    ''' </summary>
    Private Sub cmbSendEmail_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSendEmail.SelectedIndexChanged
        Try
            If Mode = 0 Then
                spCount.Enabled = True
                cmbInterval.Enabled = True
            Else
                spCount.Enabled = True
                cmbInterval.Enabled = True
            End If

        Catch ex As Exception
            If MainModule._controlUseAt = MainModule.UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf MainModule._controlUseAt = MainModule.UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' For a new job, choosing an interval unlocks the run-at combo and the schedule group, and
    ''' Next follows whether any folder is listed; when editing, only the schedule group is enabled.
    ''' </summary>
    Private Sub cmbInterval_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbInterval.SelectedIndexChanged
        Try

            If Mode = 0 Then
                cmbRunat.Enabled = True
                grpSetschedule.Enabled = True
                ' Next is enabled only when at least one folder row exists, e.g. 0 rows keeps it
                ' disabled.
                If dtFolder.Rows.Count > 0 Then
                    btnNext.Enabled = True
                Else
                    btnNext.Enabled = False
                End If
            Else

                grpSetschedule.Enabled = True
            End If
        Catch ex As Exception
            If MainModule._controlUseAt = MainModule.UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf MainModule._controlUseAt = MainModule.UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

End Class
