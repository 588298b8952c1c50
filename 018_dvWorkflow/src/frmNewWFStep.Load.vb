' Loads the workflow-step editor form: it fills the index and transition pickers and the
' transition grid, then, in edit mode, copies every field of the step object objWFSteps into the
' controls. The pickers are filled first so the stored ids assigned to them afterwards match a
' bound row. Participant, overdue and reminder recipient lists are stored as comma-separated ids
' whose two-letter prefix picks how the display name is found. Each routine catches its own
' exceptions and logs them to the client or server log chosen by _controlUseAt, so a failing step
' does not stop the form from opening.
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Views.Grid
Imports JalraVex
Imports GalbeRio

Partial Public Class frmNewWFStep
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declare Variables"

#End Region

#Region "Form Load Events"
    ''' <summary>
    ''' Shows a wait dialog, fills the lookups and grid, then sets the title and fills the fields
    ''' for the current OpMode; the dialog is disposed in Finally even if loading fails.
    ''' </summary>
    Private Sub frmNewWFStep_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim osplash As DevExpress.Utils.WaitDialogForm = Nothing
        Dim tmpStr As String = Nothing

        Try
            osplash = New DevExpress.Utils.WaitDialogForm("", My.Resources.App_PleaseWait, New Size(150, 50))
            osplash.Show()

            ' Makes every tab page the selected page once before the fields on those pages are
            ' filled, then returns to the first page so the form opens on it.
            For Each tbPag As DevExpress.XtraTab.XtraTabPage In tcMain.TabPages
                tcMain.SelectedTabPage = tbPag
            Next
            tcMain.SelectedTabPageIndex = 0

            LoadApplicationIcon(Me)
            ' Order matters here: lkpIndex, lkpAutoTransTo and lkpAutoTransElse must have their
            ' data sources before edit mode assigns their EditValue, or the stored ids would have
            ' no row to show.
            FillIndexes()
            FillTranstions()
            FillTranstionsLookup()
            FillTranstionsLookupElse()
            ' NewEntry only sets the title; EditEntry also loads the stored step, so any field
            ' added to the step object needs a line in the EditEntry branch.
            Select Case OpMode
                Case frmNewWFStep.OpenMode.NewEntry
                    Me.Text = String.Format(My.Resources.CreateWF, My.Resources.StepName)
                Case frmNewWFStep.OpenMode.EditEntry
                    Me.Text = String.Format(My.Resources.WFEditStep, objWFSteps.STEPNAME)
                    txtStepName.Text = objWFSteps.STEPNAME
                    txtInstructions.Text = objWFSteps.STEPINSTRUCTIONS
                    If objWFSteps.REFDOCIDS <> "" Then
                        Dim sdocid As String
                        ' REFDOCIDS is a comma list of file ids; each id is looked up for its path
                        ' name, and the name is shown while the id is kept as the list item's
                        ' value.
                        For Each sdocid In objWFSteps.REFDOCIDS.Split(",").ToList
                            ' Replace doubles each single quote so the id stays inside the SQL
                            ' string literal.
                            tmpStr = objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH(FILEID,'X') AS FILENAME FROM CONTAINER WHERE FILEID='" & sdocid.Replace("'", "''") & "'", False)
                            ' A result of "-1" is taken as no match, and that document is left out
                            ' of the list.
                            If tmpStr <> "-1" Then dvAttachRefDoc.AddListItem(tmpStr, sdocid, "")
                        Next
                    End If
                    If objWFSteps.PARTICIPANTS <> "" Then
                        Dim sPart As String
                        ' Each participant id is resolved by its prefix: UR reads the user's full
                        ' name, GR the group name, WR uses GetWFUserGroupName and PR uses
                        ' GetUserFromUserIndex. For "UR12,GR3" the list gets the user name with
                        ' value "UR12" and the group name with value "GR3".
                        For Each sPart In objWFSteps.PARTICIPANTS.Split(",").ToList
                            If sPart.StartsWith("UR") Then
                                tmpStr = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & sPart.Replace("'", "''") & "'", False)
                            ElseIf sPart.StartsWith("GR") Then
                                tmpStr = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & sPart.Replace("'", "''") & "'", False)
                            ElseIf sPart.StartsWith("WR") Then
                                tmpStr = GetWFUserGroupName(sPart)
                            ElseIf sPart.StartsWith("PR") Then
                                tmpStr = GetUserFromUserIndex(sPart)
                                ' A PR id whose user lookup returns an empty string is not added
                                ' to the list.
                                If tmpStr = "" Then Continue For
                            End If
                            dvAttachParticipants.AddListItem(tmpStr, sPart, "")
                        Next
                    End If
                    chkAllowEditParticipants.Checked = objWFSteps.ALLOWEDITPARTICIPANTS
                    chkAllowEditDueDt.Checked = objWFSteps.ALLOWEDITDUEDATE
                    spinDueBy.EditValue = objWFSteps.DUEBY
                    chkPreventDelegate.Checked = objWFSteps.PREVENTDELEGATE
                    tmDue.EditValue = objWFSteps.DUETIME
                    tmAfterdue.EditValue = objWFSteps.AFTERDUETIME
                    tmBeforedue.EditValue = objWFSteps.BEFOREDUETIME
                    tmNoAction.EditValue = objWFSteps.NOACTIONDUETIME
                    chkEnableAutomaicTransition.Checked = objWFSteps.ENABLEAUTOTRANSITION
                    rdAutoTransFlg.SelectedIndex = objWFSteps.AUTOTRANSFLG
                    spinAutoTransDays.EditValue = objWFSteps.AUTOTRANSDAYS
                    lkpIndex.EditValue = objWFSteps.AUTOTRANSINDEXES
                    ' The condition is copied into an Integer first so the combo's EditValue
                    ' receives an Integer rather than the property's own type.
                    Dim intCondition As Integer = objWFSteps.AUTOTRANSINDEXCONDITION
                    cmbCondition.EditValue = intCondition
                    txtIndexValue.Text = objWFSteps.AUTOTRANSINDEXVAL
                    rdAutoTransMode.SelectedIndex = objWFSteps.AUTOTRANSMODE
                    ' Works only because FillTranstionsLookup already bound lkpAutoTransTo, whose
                    ' ValueMember is TRANSID.
                    lkpAutoTransTo.EditValue = objWFSteps.AUTOTRANSTO
                    spinODDays.EditValue = objWFSteps.OVERDUEACTIONDAYS
                    ' A Nothing or empty else-transition maps to "", the TRANSID of the "Stay on
                    ' this step" row FillTranstionsLookupElse puts first; VB compares Nothing
                    ' equal to "", so the Nothing case gives the same result.
                    If objWFSteps.AUTOTRANSELSE Is Nothing Or objWFSteps.AUTOTRANSELSE = "" Then
                        lkpAutoTransElse.EditValue = ""
                    Else
                        lkpAutoTransElse.EditValue = objWFSteps.AUTOTRANSELSE
                    End If
                    chkEnableOVerdue.Checked = objWFSteps.ENABLEOVERDUENOTIFICATION
                    If objWFSteps.OVERDUENOTIFYTO <> "" Then
                        Dim sODMail As String
                        ' Overdue recipients use the same comma list and prefix rules as the
                        ' participants, and land in dvAttachODTo.
                        For Each sODMail In objWFSteps.OVERDUENOTIFYTO.Split(",").ToList
                            If sODMail.StartsWith("UR") Then
                                tmpStr = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & sODMail.Replace("'", "''") & "'", False)
                            ElseIf sODMail.StartsWith("GR") Then
                                tmpStr = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & sODMail.Replace("'", "''") & "'", False)
                            ElseIf sODMail.StartsWith("WR") Then
                                tmpStr = GetWFUserGroupName(sODMail)
                            ElseIf sODMail.StartsWith("PR") Then
                                tmpStr = GetUserFromUserIndex(sODMail)
                                If tmpStr = "" Then Continue For
                            End If
                            dvAttachODTo.AddListItem(tmpStr, sODMail, "")
                        Next
                    End If
                    txtODSubject.Text = objWFSteps.OVERDUESUBJECT
                    txtODMessage.Text = objWFSteps.OVERDUEMESSAGE

                    chkBlockNotification.Checked = objWFSteps.BLOCKNOTIFICATION
                    chkEnableNotification.Checked = objWFSteps.ENABLENOTIFICATION
                    spinRemindBefore.EditValue = objWFSteps.REMINDBEFORE
                    cmbRemindUnit.SelectedIndex = objWFSteps.REMINDUNIT
                    ' A reminder count of zero means reminders are off, so both spins are zeroed
                    ' and the checkbox cleared; a step with count 3 and days 2 instead shows 2 and
                    ' 3 and checks the box.
                    If objWFSteps.DUEREMINDERNOOFTIMES = 0 Then
                        spinNoOfDays.EditValue = 0
                        spinNoOfTimes.EditValue = 0
                        chkSendReminder.Checked = False
                    Else
                        spinNoOfDays.EditValue = objWFSteps.DUEREMINDERNOOFDAYS
                        spinNoOfTimes.EditValue = objWFSteps.DUEREMINDERNOOFTIMES
                        chkSendReminder.Checked = True
                    End If


                    If objWFSteps.REMINDERTO <> "" Then
                        Dim sRMail As String
                        ' Reminder recipients follow the same prefix rules and fill
                        ' dvAttachReminderTo.
                        For Each sRMail In objWFSteps.REMINDERTO.Split(",").ToList
                            If sRMail.StartsWith("UR") Then
                                tmpStr = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & sRMail.Replace("'", "''") & "'", False)
                            ElseIf sRMail.StartsWith("GR") Then
                                tmpStr = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & sRMail.Replace("'", "''") & "'", False)
                            ElseIf sRMail.StartsWith("WR") Then
                                tmpStr = GetWFUserGroupName(sRMail)
                            ElseIf sRMail.StartsWith("PR") Then
                                tmpStr = GetUserFromUserIndex(sRMail)
                                If tmpStr = "" Then Continue For
                            End If
                            dvAttachReminderTo.AddListItem(tmpStr, sRMail, "")
                        Next
                    End If
                    txtRemiderSubject.Text = objWFSteps.REMINDERSUBJECT
                    txtReminderMessage.Text = objWFSteps.REMINDERMESSAGE
            End Select

            ' When the workflow is designed in the designer, the button for adding a step
            ' transition here is disabled; this runs in both open modes.
            If objWF.USEDESIGNER = True Then
                Me.btnNewStepTrans.Enabled = False

            End If
        Catch ex As Exception
            ' A _controlUseAt value other than Client or Server leaves the exception unlogged.
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        Finally
            If osplash IsNot Nothing Then osplash.Dispose()
            ' Runs whether or not loading succeeded, after the wait dialog is gone.
            OptimizeMemory()
        End Try
    End Sub

#End Region

#Region "Fill Methods"
    ''' <summary>
    ''' Binds the transition grid to the step's STEPTRANSITIONS, hides every generated column, then
    ''' shows four of them in a fixed order with localized captions.
    ''' </summary>
    Private Sub FillTranstions()
        Try
            ' Clearing the data source first makes the grid rebind when the same collection object
            ' is assigned again.
            gdTransition.DataSource = Nothing
            gdTransition.DataSource = objWFSteps.STEPTRANSITIONS
            gvTransition.PopulateColumns()
            ' Hiding all columns and resetting VisibleIndex to -1 means any extra property of the
            ' transition type stays out of view; only the four named below are shown.
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvTransition.Columns
                col.Visible = False
                col.VisibleIndex = -1
            Next
            gvTransition.Columns("ACTIONNAME").Visible = True
            gvTransition.Columns("NEXTSTEP").Visible = True
            gvTransition.Columns("TRANSOCCURSWHEN").Visible = True
            gvTransition.Columns("REQPASSWORD").Visible = True

            gvTransition.Columns("ACTIONNAME").VisibleIndex = 0
            gvTransition.Columns("NEXTSTEP").VisibleIndex = 1
            gvTransition.Columns("TRANSOCCURSWHEN").VisibleIndex = 2
            gvTransition.Columns("REQPASSWORD").VisibleIndex = 3

            gvTransition.Columns("ACTIONNAME").Caption = My.Resources.WFCap_ActionName
            gvTransition.Columns("NEXTSTEP").Caption = My.Resources.WFCap_NextStep
            gvTransition.Columns("TRANSOCCURSWHEN").Caption = My.Resources.WFCap_AllowedBy
            gvTransition.Columns("REQPASSWORD").Caption = My.Resources.WFCap_ReqPwd
            ' Cell and header of the password column are both centred so the header lines up with
            ' the values beneath it.
            gvTransition.Columns("REQPASSWORD").AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            gvTransition.Columns("REQPASSWORD").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center

            ' ORDERNO stays hidden but still sorts the rows ascending, so transitions list in
            ' their stored order.
            gvTransition.Columns("ORDERNO").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

            ' EnableDisableButton is called once the grid is bound and laid out.
            EnableDisableButton()
            ' Header fonts are rebuilt from each column's own font family at 8.25 points italic.
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvTransition.Columns
                col.AppearanceHeader.Font = New System.Drawing.Font(col.AppearanceHeader.Font.FontFamily, 8.25!, System.Drawing.FontStyle.Italic)
            Next
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Builds a three-column table, TRANSID, ACTIONNAME and STEP, with one row per transition and
    ''' binds it to lkpAutoTransTo; the popup shows the action and the step it leads to, while the
    ''' value kept is TRANSID.
    ''' </summary>
    Private Sub FillTranstionsLookup()
        Try
            lkpAutoTransTo.Properties.DataSource = Nothing
            Dim dSource As New DataTable
            dSource.Columns.Add("TRANSID")
            dSource.Columns.Add("ACTIONNAME")
            dSource.Columns.Add("STEP")
            For Each trns As MelranexWorkflow.WFStepTransitions In objWFSteps.STEPTRANSITIONS
                Dim dRow As DataRow = dSource.NewRow
                dRow("TRANSID") = trns.TRANSID
                dRow("ACTIONNAME") = trns.ACTIONNAME
                dRow("STEP") = trns.NEXTSTEP
                dSource.Rows.Add(dRow)
            Next
            lkpAutoTransTo.Properties.DataSource = dSource
            lkpAutoTransTo.Properties.PopulateColumns()
            lkpAutoTransTo.Properties.DisplayMember = "ACTIONNAME"
            lkpAutoTransTo.Properties.ValueMember = "TRANSID"

            ' TRANSID is the value member but hidden, so users pick by action name.
            lkpAutoTransTo.Properties.Columns("TRANSID").Visible = False
            lkpAutoTransTo.Properties.Columns("ACTIONNAME").Caption = My.Resources.Transition
            lkpAutoTransTo.Properties.Columns("STEP").Caption = My.Resources.WFCap_LeadsToStep
            lkpAutoTransTo.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
            lkpAutoTransTo.Properties.ShowHeader = True
            dSource.Dispose()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same as FillTranstionsLookup but with an extra first row whose TRANSID is "", labelled "Stay
    ''' on this step", so the else-transition can be left unset.
    ''' </summary>
    Private Sub FillTranstionsLookupElse()
        Try
            lkpAutoTransElse.Properties.DataSource = Nothing
            Dim dSource As New DataTable
            dSource.Columns.Add("TRANSID")
            dSource.Columns.Add("ACTIONNAME")
            dSource.Columns.Add("STEP")
            Dim dRow As DataRow = dSource.NewRow
            dRow("TRANSID") = ""
            dRow("ACTIONNAME") = "Stay on this step"
            dRow("STEP") = "None"
            ' The table is still empty here, so InsertAt position 0 makes this the first row; the
            ' transitions follow in collection order.
            dSource.Rows.InsertAt(dRow, 0)
            For Each trns As MelranexWorkflow.WFStepTransitions In objWFSteps.STEPTRANSITIONS
                dRow = dSource.NewRow
                dRow("TRANSID") = trns.TRANSID
                dRow("ACTIONNAME") = trns.ACTIONNAME
                dRow("STEP") = trns.NEXTSTEP
                dSource.Rows.Add(dRow)
            Next
            lkpAutoTransElse.Properties.DataSource = dSource
            lkpAutoTransElse.Properties.PopulateColumns()
            lkpAutoTransElse.Properties.DisplayMember = "ACTIONNAME"
            lkpAutoTransElse.Properties.ValueMember = "TRANSID"

            lkpAutoTransElse.Properties.Columns("TRANSID").Visible = False
            lkpAutoTransElse.Properties.Columns("ACTIONNAME").Caption = My.Resources.Transition
            lkpAutoTransElse.Properties.Columns("STEP").Caption = My.Resources.WFCap_LeadsToStep
            lkpAutoTransElse.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
            lkpAutoTransElse.Properties.ShowHeader = True
            dSource.Dispose()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills lkpIndex with every index from the profile's GetAllIndexes table, showing PROPERTYNAME
    ''' and storing PROPERTYID, the value the load code assigns from AUTOTRANSINDEXES.
    ''' </summary>
    Private Sub FillIndexes()
        Try
            Dim objProfile As New JalraVex.ProfileIndex.Profile
            Dim dt As New DataTable
            dt = objProfile.GetAllIndexes
            lkpIndex.Properties.DataSource = dt
            lkpIndex.Properties.PopulateColumns()
            lkpIndex.Properties.DisplayMember = "PROPERTYNAME"
            lkpIndex.Properties.ValueMember = "PROPERTYID"
            ' PROPERTYID and DATATYPE stay in the data source but are hidden, and the header is
            ' turned off, so the popup lists names only.
            lkpIndex.Properties.Columns("PROPERTYID").Visible = False
            lkpIndex.Properties.Columns("DATATYPE").Visible = False
            lkpIndex.Properties.ShowHeader = False
            objProfile.Dispose()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub

#End Region
End Class
