' Creates or edits one workflow step as a four-page wizard, working on the step object and parent
' workflow the caller passes in. Load copies the step's stored values into the controls and
' resolves stored user, group and document ids to display names through database lookups. cmdSave
' acts as Next: each press checks only the current page and then advances through SetWizardButton,
' while cmdPrev steps back. Only on the page at index 3 does it write every control back into the
' step and close with OK. Transition add, edit, delete and reorder act at once on the step's
' STEPTRANSITIONS list, and TRANSTYPE records how each entry changed ("N", "E" or "D").
Imports DevExpress.XtraEditors
Imports GalbeRio

Public Class frmNewWFStep

#Region " Variables "
    ''' <summary>
    ''' Set once by the constructor. EditEntry makes Load copy the stored step into the controls,
    ''' and lets IsDuplicateStep accept the step's own unchanged name.
    ''' </summary>
    Private OpMode As OpenMode
    ''' <summary>
    ''' The step being edited. The form writes to this object directly: transitions as they are
    ''' changed, PARTICIPANTS before a transition dialog opens, and every other field on Finish.
    ''' Cancel restores nothing, so those earlier writes stay on the object.
    ''' </summary>
    Private objWFSteps As JalraVex.MelranexWorkflow.WFSteps
    ''' <summary>
    ''' Parent workflow. Its trigger fields decide IsTriggeredByUser, and its Steps list is searched
    ''' for duplicate names and for cross-step transition checks.
    ''' </summary>
    Private objWF As JalraVex.MelranexWorkflow.Workflow
    Private dtTransition As New DataTable
#End Region

#Region " Enum "
    ''' <summary>
    ''' Passed to the constructor. frmWFStepTransitions has its own OpenMode enum with the same
    ''' member names.
    ''' </summary>
    Public Enum OpenMode
        NewEntry = 0
        EditEntry = 1
    End Enum

    ''' <summary>
    ''' Chooses which condition list FillCondition builds. DateTime and Numner share the same
    ''' comparison operators.
    ''' </summary>
    Public Enum IndexDataType
        Text = 0
        DateTime = 1
        Numner = 2
    End Enum
#End Region

#Region " New "
    ''' <summary>
    ''' Stores the mode and the two objects, then sets up the four attachment controls with the same
    ''' connection and user. The reference-document list browses files and folders, and the three
    ''' recipient lists browse users.
    ''' </summary>
    Public Sub New(mode As OpenMode, ByRef objWFSteps As JalraVex.MelranexWorkflow.WFSteps, ByRef objWF As JalraVex.MelranexWorkflow.Workflow)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.OpMode = mode
        Me.objWFSteps = objWFSteps
        Me.objWF = objWF
        ''Reference Document

        dvAttachRefDoc.ConnectionString = connectionString
        ' connectionString and strUserId are not members of this class.
        dvAttachRefDoc.UserID = strUserId
        dvAttachRefDoc.AllowDelete = True
        dvAttachRefDoc.UserControlMode = dvAttachment.dvAttachment.BrowseMode.FilesAndFolders
        dvAttachRefDoc.ControlUseAt = dvAttachment.dvAttachment.UseAt.MiscDVFunction

        'participant

        dvAttachParticipants.ConnectionString = connectionString
        dvAttachParticipants.UserID = strUserId
        dvAttachParticipants.AllowDelete = True
        dvAttachParticipants.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        ' Only the participant list sets ShowOnlyInitiator to True; the overdue and reminder lists
        ' set it to False.
        dvAttachParticipants.ShowOnlyInitiator = True
        ' True only when both trigger fields are empty. Under VB string comparison a Nothing
        ' trigger also equals "", so a workflow with no folder or profile trigger counts as
        ' started by a user. The same test is repeated for the overdue and reminder lists.
        If objWF.FolderTrigger = "" And objWF.ProfileTrigger = "" Then
            dvAttachParticipants.IsTriggeredByUser = True
        Else
            dvAttachParticipants.IsTriggeredByUser = False
        End If
        'overdue to
        dvAttachODTo.ConnectionString = connectionString
        dvAttachODTo.UserID = strUserId
        dvAttachODTo.AllowDelete = True
        dvAttachODTo.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        dvAttachODTo.ShowOnlyInitiator = False
        If objWF.FolderTrigger = "" And objWF.ProfileTrigger = "" Then
            dvAttachODTo.IsTriggeredByUser = True
        Else
            dvAttachODTo.IsTriggeredByUser = False
        End If
        'Reminder to
        dvAttachReminderTo.ConnectionString = connectionString
        dvAttachReminderTo.UserID = strUserId
        dvAttachReminderTo.AllowDelete = True
        dvAttachReminderTo.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        dvAttachReminderTo.ShowOnlyInitiator = False
        If objWF.FolderTrigger = "" And objWF.ProfileTrigger = "" Then
            dvAttachReminderTo.IsTriggeredByUser = True
        Else
            dvAttachReminderTo.IsTriggeredByUser = False
        End If
    End Sub
#End Region

#Region " Private methods "
    ''' <summary>
    ''' Rebuilds the condition lookup for the chosen index's data type, with a hidden integer ID and
    ''' a visible name. Text indexes get IDs 5, 0 and 6 (contains, is, is not). Date and number
    ''' indexes get IDs 0 to 4 for =, &gt;, &lt;, &gt;= and &lt;=. ID 0 stands for both "is" and
    ''' "=". It then picks the condition to show and hides the ID column and header.
    ''' </summary>
    Private Sub FillCondition(ByVal idxType As IndexDataType)
        Try
            Dim dtItems As New DataTable
            Dim dr As DataRow

            dtItems.Columns.Add("ID", GetType(Integer))
            dtItems.Columns.Add("CONDITIONNAME")
            ' The three cases cover every member of IndexDataType.
            Select Case idxType
                Case IndexDataType.Text
                    dr = dtItems.NewRow
                    dr("ID") = 5
                    dr("CONDITIONNAME") = (My.Resources.Criteria_Contains)
                    dtItems.Rows.Add(dr)

                    dr = dtItems.NewRow
                    dr("ID") = 0
                    dr("CONDITIONNAME") = (My.Resources.Criteria_Is)
                    dtItems.Rows.Add(dr)
                    dr = dtItems.NewRow
                    dr("ID") = 6
                    dr("CONDITIONNAME") = (My.Resources.Criteria_IsNot)
                    dtItems.Rows.Add(dr)

                Case IndexDataType.DateTime, IndexDataType.Numner
                    dr = dtItems.NewRow
                    dr("ID") = 0
                    dr("CONDITIONNAME") = ("=")
                    dtItems.Rows.Add(dr)

                    dr = dtItems.NewRow
                    dr("ID") = 1
                    dr("CONDITIONNAME") = (">")
                    dtItems.Rows.Add(dr)

                    dr = dtItems.NewRow
                    dr("ID") = 2
                    dr("CONDITIONNAME") = ("<")
                    dtItems.Rows.Add(dr)

                    dr = dtItems.NewRow
                    dr("ID") = 3
                    dr("CONDITIONNAME") = (">=")
                    dtItems.Rows.Add(dr)

                    dr = dtItems.NewRow
                    dr("ID") = 4
                    dr("CONDITIONNAME") = ("<=")
                    dtItems.Rows.Add(dr)
            End Select

            cmbCondition.Properties.DataSource = dtItems
            cmbCondition.Properties.PopulateColumns()
            ' New steps, and steps saved without an index, start at condition 0. All other steps
            ' use the saved condition when this list offers it, and condition 0 otherwise.
            If OpMode = OpenMode.NewEntry Or (OpMode = OpenMode.EditEntry And objWFSteps.AUTOTRANSINDEXES = "") Then
                cmbCondition.EditValue = 0
            ElseIf dtItems.Select("ID = '" & CInt(objWFSteps.AUTOTRANSINDEXCONDITION).ToString & "'").Length = 0 Then
                cmbCondition.EditValue = 0
            Else
                cmbCondition.EditValue = CInt(objWFSteps.AUTOTRANSINDEXCONDITION)
            End If
            cmbCondition.Properties.DisplayMember = "CONDITIONNAME"
            cmbCondition.Properties.ValueMember = "ID"
            cmbCondition.Properties.Columns("ID").Visible = False
            cmbCondition.Properties.ShowHeader = False
            dtItems.Dispose()
        Catch ex As Exception
            ' Errors are logged and not shown to the user, so the combo can be left partly set up.
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the grid straight to the step's STEPTRANSITIONS list, so each grid row is the same
    ''' object as a list entry. The edit, delete and move handlers depend on this: they cast
    ''' DataSource back to that list and change its entries in place.
    ''' </summary>
    Private Sub FillTranstions()
        Try
            ' Clearing DataSource first makes the grid rebind even when the same list instance is
            ' assigned again after it has changed.
            gdTransition.DataSource = Nothing
            gdTransition.DataSource = objWFSteps.STEPTRANSITIONS
            gvTransition.PopulateColumns()
            ' Every populated column is hidden and then four are shown in a fixed order. Any
            ' property the transition class adds stays hidden without changes here.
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
            gvTransition.Columns("REQPASSWORD").AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            gvTransition.Columns("REQPASSWORD").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            ' The view is sorted by ORDERNO, so view row order can differ from list order. That is
            ' why the handlers below translate row handles with ViewRowHandleToDataSourceIndex
            ' before indexing the list.
            gvTransition.Columns("ORDERNO").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            ' Runs after rebinding so RowCount reflects the list just bound.
            EnableDisableButton()
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvTransition.Columns
                ' Keeps each header's font family and changes only its size and style.
                col.AppearanceHeader.Font = New System.Drawing.Font(col.AppearanceHeader.Font.FontFamily, 8.25F, System.Drawing.FontStyle.Italic)
            Next
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a separate table of TRANSID, ACTIONNAME and NEXTSTEP (shown as STEP) from the step's
    ''' current transitions. TRANSID is the value member and is what gets saved into AUTOTRANSTO. It
    ''' is rebuilt every time the AUTOACTION page is selected, so transitions added or removed on
    ''' the first page show up here.
    ''' </summary>
    Private Sub FillTranstionsLookup()
        Dim dtTrans As DataTable
        Dim dr As DataRow
        Try
            ' The old source is cleared before the new table is bound, so an exception while
            ' building it leaves the lookup empty rather than showing old rows.
            lkpAutoTransTo.Properties.DataSource = Nothing
            dtTrans = New DataTable
            dtTrans.Columns.Add("TRANSID")
            dtTrans.Columns.Add("ACTIONNAME")
            dtTrans.Columns.Add("STEP")
            For Each trans As JalraVex.MelranexWorkflow.WFStepTransitions In objWFSteps.STEPTRANSITIONS
                dr = dtTrans.NewRow
                dr("TRANSID") = trans.TRANSID
                dr("ACTIONNAME") = trans.ACTIONNAME
                dr("STEP") = trans.NEXTSTEP
                dtTrans.Rows.Add(dr)
            Next
            lkpAutoTransTo.Properties.DataSource = dtTrans
            lkpAutoTransTo.Properties.PopulateColumns()
            lkpAutoTransTo.Properties.DisplayMember = "ACTIONNAME"
            lkpAutoTransTo.Properties.ValueMember = "TRANSID"
            lkpAutoTransTo.Properties.Columns("TRANSID").Visible = False
            lkpAutoTransTo.Properties.Columns("ACTIONNAME").Caption = My.Resources.Transition
            lkpAutoTransTo.Properties.Columns("STEP").Caption = My.Resources.WFCap_LeadsToStep
            lkpAutoTransTo.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
            lkpAutoTransTo.Properties.ShowHeader = True
            dtTrans.Dispose()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every index from the profile object into lkpIndex, keyed by PROPERTYID. DATATYPE is
    ''' hidden but stays in the rows, because lkpIndex_EditValueChanged reads it to choose the
    ''' condition list. Load calls this before it assigns the saved index, so that value can resolve
    ''' to a row.
    ''' </summary>
    Private Sub FillIndexes()
        Try
            Dim objProfile As New JalraVex.ProfileIndex.Profile
            Dim dtIndexes As New DataTable
            dtIndexes = objProfile.GetAllIndexes
            lkpIndex.Properties.DataSource = dtIndexes
            lkpIndex.Properties.PopulateColumns()
            lkpIndex.Properties.DisplayMember = "PROPERTYNAME"
            lkpIndex.Properties.ValueMember = "PROPERTYID"
            lkpIndex.Properties.Columns("PROPERTYID").Visible = False
            lkpIndex.Properties.Columns("DATATYPE").Visible = False
            lkpIndex.Properties.ShowHeader = False
            objProfile.Dispose()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Compares names after upper-casing them with the Cl_En culture and trimming the typed text.
    ''' In edit mode an unchanged name passes before the search. Example: editing "Review" and
    ''' typing " review " returns False. Any other step with the same name returns True, and so does
    ''' any exception, which blocks the page.
    ''' </summary>
    Private Function IsDuplicateStep() As Boolean
        Try
            If OpMode = OpenMode.EditEntry AndAlso txtStepName.Text.Trim.ToUpper(Cl_En) = objWFSteps.STEPNAME.ToUpper(Cl_En) Then
                Return False
            End If
            If objWF.Steps.Find(Function(m) m.STEPNAME.ToUpper(Cl_En) = txtStepName.Text.Trim.ToUpper(Cl_En)) Is Nothing Then
                Return False
            End If
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return True
        End Try
    End Function
#End Region

#Region " Form Events "
    ''' <summary>
    ''' Shows a wait dialog while the form is filled. Helpers are called in a set order so that
    ''' lookups have data before EditEntry assigns saved keys to them.
    ''' </summary>
    Private Sub frmNewWFStep_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim frmWait As DevExpress.Utils.WaitDialogForm = Nothing
        Try

            frmWait = New DevExpress.Utils.WaitDialogForm("", My.Resources.App_PleaseWait, New Size(150, 50))
            frmWait.Show()
            Dim xtraTab As DevExpress.XtraTab.XtraTabPage
            ' Selecting every page once raises SelectedPageChanged for each one. The AUTOACTION
            ' page's transition lookup is therefore filled before EditEntry assigns AUTOTRANSTO to
            ' it further down.
            For Each xtraTab In tcMain.TabPages
                tcMain.SelectedTabPage = xtraTab
            Next

            tcMain.SelectedTabPageIndex = 0
            LoadApplicationIcon(Me)
            ' Indexes are loaded before lkpIndex.EditValue is set, and transitions before the grid
            ' is used.
            FillIndexes()
            FillTranstions()
            Select Case OpMode
                Case OpenMode.NewEntry
                    Me.Text = String.Format(My.Resources.CreateWF, My.Resources.StepName)

                Case OpenMode.EditEntry
                    Me.Text = String.Format(My.Resources.WFEditStep, objWFSteps.STEPNAME)
                    txtStepName.Text = objWFSteps.STEPNAME
                    txtInstructions.Text = objWFSteps.STEPINSTRUCTIONS
                    Dim objName As String
                    'load reference doc id
                    If objWFSteps.REFDOCIDS <> "" Then
                        ' REFDOCIDS is a comma-separated id list, the same form in which
                        ' GetItemList values are later saved. Each id is resolved to a path name.
                        ' Ids whose lookup returns "-1" are left out of the list.
                        Dim listRefDoc As List(Of String) = objWFSteps.REFDOCIDS.Split(New Char() {","c}).ToList

                        For Each ObjId As String In listRefDoc
                            objName = CStr(objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH(FILEID,'X') AS FILENAME FROM CONTAINER WHERE FILEID='" & ObjId.Replace("'", "''") & "'", False))
                            If objName <> "-1" Then
                                dvAttachRefDoc.AddListItem(objName, ObjId, "")
                            End If
                        Next
                    End If

                    'participants
                    If objWFSteps.PARTICIPANTS <> "" Then
                        ' Participant ids are resolved by prefix: "UR" through USERMASTER, "GR"
                        ' through GROUPMASTER and "WR" through GetWFUserGroupName. The overdue and
                        ' reminder lists below use the same pattern.
                        Dim userList As List(Of String) = objWFSteps.PARTICIPANTS.Split(New Char() {","c}).ToList
                        For Each uId As String In userList
                            If uId.StartsWith("UR") Then
                                objName = CStr(objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" & uId.Replace("'", "''") & "'", False))
                            ElseIf uId.StartsWith("GR") Then
                                objName = CStr(objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & uId.Replace("'", "''") & "'", False))
                            ElseIf uId.StartsWith("WR") Then
                                objName = CStr(GetWFUserGroupName(uId))
                            End If
                            dvAttachParticipants.AddListItem(objName, uId, "")
                        Next

                    End If
                    chkAllowEditParticipants.Checked = objWFSteps.ALLOWEDITPARTICIPANTS
                    spinDueBy.EditValue = objWFSteps.DUEBY
                    chkPreventDelegate.Checked = objWFSteps.PREVENTDELEGATE
                    tmDue.EditValue = objWFSteps.DUETIME

                    tmAfterdue.EditValue = objWFSteps.AFTERDUETIME
                    tmBeforedue.EditValue = objWFSteps.BEFOREDUETIME
                    tmNoAction.EditValue = objWFSteps.NOACTIONDUETIME
                    ' Checking this box runs chkEnableAutomaicTransition_CheckedChanged, which
                    ' resets both radio groups to 0. The saved AUTOTRANSFLG and AUTOTRANSMODE are
                    ' assigned after it, so the reset does not overwrite them.
                    chkEnableAutomaicTransition.Checked = objWFSteps.ENABLEAUTOTRANSITION
                    rdAutoTransFlg.SelectedIndex = CInt(objWFSteps.AUTOTRANSFLG)
                    spinAutoTransDays.EditValue = objWFSteps.AUTOTRANSDAYS
                    ' Setting the index raises lkpIndex_EditValueChanged, which builds the
                    ' condition list for the index's data type. Only then does a condition value
                    ' have a row to match.
                    lkpIndex.EditValue = objWFSteps.AUTOTRANSINDEXES
                    Dim idxCon As Integer = CInt(objWFSteps.AUTOTRANSINDEXCONDITION)
                    ' Assigns the saved condition again after the index change has rebuilt the
                    ' list.
                    cmbCondition.EditValue = idxCon
                    txtIndexValue.Text = objWFSteps.AUTOTRANSINDEXVAL
                    rdAutoTransMode.SelectedIndex = CInt(objWFSteps.AUTOTRANSMODE)
                    ' Resolves against the lookup table that the page cycling at the start of Load
                    ' built.
                    lkpAutoTransTo.EditValue = objWFSteps.AUTOTRANSTO
                    spinODDays.EditValue = objWFSteps.OVERDUEACTIONDAYS
                    chkEnableOVerdue.Checked = objWFSteps.ENABLEOVERDUENOTIFICATION

                    'overdue to
                    If objWFSteps.OVERDUENOTIFYTO <> "" Then
                        Dim userList As List(Of String) = objWFSteps.OVERDUENOTIFYTO.Split(New Char() {","c}).ToList
                        For Each uId As String In userList
                            If uId.StartsWith("UR") Then
                                objName = CStr(objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" & uId.Replace("'", "''") & "'", False))
                            ElseIf uId.StartsWith("GR") Then
                                objName = CStr(objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & uId.Replace("'", "''") & "'", False))
                            ElseIf uId.StartsWith("WR") Then
                                objName = CStr(GetWFUserGroupName(uId))
                            End If
                            dvAttachODTo.AddListItem(objName, uId, "")
                        Next

                    End If
                    txtODSubject.Text = objWFSteps.OVERDUESUBJECT
                    txtODMessage.Text = objWFSteps.OVERDUEMESSAGE
                    chkEnableNotification.Checked = objWFSteps.ENABLENOTIFICATION
                    spinRemindBefore.EditValue = objWFSteps.REMINDBEFORE
                    ' The reminder unit is stored as the combo's item index, and Finish writes it
                    ' back the same way.
                    cmbRemindUnit.SelectedIndex = CInt(objWFSteps.REMINDUNIT)
                    'reminderto
                    If objWFSteps.REMINDERTO <> "" Then
                        Dim userList As List(Of String) = objWFSteps.REMINDERTO.Split(New Char() {","c}).ToList
                        For Each uId As String In userList
                            If uId.StartsWith("UR") Then
                                objName = CStr(objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" & uId.Replace("'", "''") & "'", False))
                            ElseIf uId.StartsWith("GR") Then
                                objName = CStr(objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & uId.Replace("'", "''") & "'", False))
                            ElseIf uId.StartsWith("WR") Then
                                objName = CStr(GetWFUserGroupName(uId))
                            End If
                            dvAttachReminderTo.AddListItem(objName, uId, "")
                        Next

                    End If
                    txtRemiderSubject.Text = objWFSteps.REMINDERSUBJECT
                    txtReminderMessage.Text = objWFSteps.REMINDERMESSAGE
            End Select

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        Finally
            ' In Finally, so the wait dialog closes even after an exception. The null-conditional
            ' call covers a failure before the dialog was created.
            frmWait?.Dispose()
            OptimizeMemory()
        End Try
    End Sub
    ''' <summary>
    ''' The AUTOACTION tag marks the automatic-transition page. Its lookup is rebuilt on every visit
    ''' so it lists the transitions as they are now.
    ''' </summary>
    Private Sub tcMain_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tcMain.SelectedPageChanged
        Try
            Dim pageTag As String = System.Convert.ToString(e.Page.Tag)
            If pageTag = "AUTOACTION" Then
                FillTranstionsLookup()
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub
    Private Sub tcMain_TabIndexChanged(sender As Object, e As EventArgs) Handles tcMain.TabIndexChanged

    End Sub
    ''' <summary>
    ''' Clears the selection so a name loaded in edit mode is not highlighted when the form first
    ''' shows.
    ''' </summary>
    Private Sub frmNewWFStep_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        txtStepName.Focus()
        txtStepName.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modal form closes it. Changes already written to the step object
    ''' are not undone.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Serves as both Next and Finish. It checks only the page at the current index, and on success
    ''' SetWizardButton moves to the next page. Each failed check shows a warning, reselects the
    ''' page, focuses the control and exits. Only index 3 writes to the step and returns OK; earlier
    ''' pages are not rechecked then, apart from the participant-count check on transitions.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try
            If tcMain.SelectedTabPageIndex = 0 Then
                If txtStepName.Text.Trim = "" Then
                    XtraMessageBox.Show(Me, Message("W7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    tcMain.SelectedTabPageIndex = 0
                    txtStepName.Focus()
                    Exit Sub
                End If
                ' Runs after the empty-name check, so IsDuplicateStep never compares an empty
                ' name.
                If IsDuplicateStep() = True Then
                    XtraMessageBox.Show(Me, String.Format(Message("W1"), My.Resources.StepName), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtStepName.Focus()
                    tcMain.SelectedTabPageIndex = 0
                    Exit Sub
                End If
                If txtInstructions.Text.Trim = "" Then
                    XtraMessageBox.Show(Me, Message("W33"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    tcMain.SelectedTabPageIndex = 0
                    txtInstructions.Focus()
                    Exit Sub
                End If
                ' If participants cannot be edited later, the step needs at least one now. If they
                ' can, an empty list is still refused in edit mode when another step's automatic
                ' transition leads here. A new step with editing allowed and no participants
                ' passes.
                If chkAllowEditParticipants.Checked = False Then
                    If dvAttachParticipants.ItemCount = 0 Then
                        XtraMessageBox.Show(Me, Message("W6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        tcMain.SelectedTabPageIndex = 0
                        Exit Sub
                    End If
                Else
                    If OpMode = OpenMode.EditEntry AndAlso dvAttachParticipants.ItemCount = 0 Then
                        Dim lstTrans As New List(Of String)
                        ' Collects the id of every transition, in any step, whose MOVESTOSTEP is
                        ' this step.
                        For Each wfStep In objWF.Steps
                            For Each trans In wfStep.STEPTRANSITIONS
                                If trans.MOVESTOSTEP = objWFSteps.STEPID Then
                                    lstTrans.Add(trans.TRANSID)
                                End If
                            Next
                        Next

                        ' Finds steps whose automatic transition is enabled, uses mode 0 and
                        ' targets one of those transitions. The loop body runs at most once: the
                        ' first match shows the warning and exits. Example: step A
                        ' auto-transitions by T7, and T7 moves to this step, which has no
                        ' participants; the save is refused.
                        Dim ids = From u In objWF.Steps.AsEnumerable
                                  Where lstTrans.Contains(u.AUTOTRANSTO) And u.ENABLEAUTOTRANSITION And u.AUTOTRANSMODE = 0
                                  Select u.STEPID
                        If ids IsNot Nothing Then
                            For Each stepid As String In ids
                                XtraMessageBox.Show(Me, Message("W47"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                tcMain.SelectedTabPageIndex = 0
                                Exit Sub
                            Next
                        End If
                    End If
                End If

                ' The due period is refused only when both parts are zero. Example: 0 days with
                ' 00:30 passes, and 1 day with 00:00 passes. The same days-plus-time rule is used
                ' for no-action, reminder and overdue periods.
                If spinDueBy.EditValue = 0 And tmDue.Text = "00:00" Then
                    XtraMessageBox.Show(Me, Message("W41"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    tcMain.SelectedTabPageIndex = 0
                    tmDue.Focus()
                    Exit Sub
                End If
                ' Moves to the next page and may relabel the button as Finish.
                SetWizardButton()

            ElseIf tcMain.SelectedTabPageIndex = 1 Then
                'nothing to do
                SetWizardButton()
            ElseIf tcMain.SelectedTabPageIndex = 2 Then
                ' Nothing is checked on this page when automatic transition is off. The checks
                ' follow the controls that rdAutoTransFlg_SelectedIndexChanged enables.
                If chkEnableAutomaicTransition.Checked = True Then
                    ' Flag 0 needs a nonzero no-action period. Flag 1 needs an index and a value.
                    ' Flag 2 has no check here.
                    If rdAutoTransFlg.SelectedIndex = 0 Then
                        If spinAutoTransDays.EditValue = 0 And tmNoAction.Text = "00:00" Then
                            XtraMessageBox.Show(Me, Message("W41"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            tcMain.SelectedTabPageIndex = 2
                            spinAutoTransDays.Focus()
                            Exit Sub
                        End If
                    ElseIf rdAutoTransFlg.SelectedIndex = 1 Then
                        If lkpIndex.EditValue Is Nothing Or lkpIndex.EditValue = "" Then
                            XtraMessageBox.Show(Me, Message("W9"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            tcMain.SelectedTabPageIndex = 2
                            lkpIndex.Focus()
                            Exit Sub
                        ElseIf txtIndexValue.Text.Trim = "" Then
                            XtraMessageBox.Show(Me, Message("W9A"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            tcMain.SelectedTabPageIndex = 2
                            txtIndexValue.Focus()
                            Exit Sub
                        End If
                    End If
                    ' Mode 0 needs a target transition, and the step it leads to must have
                    ' participants.
                    If rdAutoTransMode.SelectedIndex = 0 Then
                        If lkpAutoTransTo.EditValue Is Nothing Or lkpAutoTransTo.EditValue = "" Then
                            XtraMessageBox.Show(Me, Message("W10"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            tcMain.SelectedTabPageIndex = 2
                            lkpAutoTransTo.Focus()
                            Exit Sub
                        End If

                        ' Collects the destination step of every transition with the chosen
                        ' TRANSID, across all steps.
                        Dim lstTrans As New List(Of String)
                        For Each wfStep In objWF.Steps
                            For Each trans In wfStep.STEPTRANSITIONS
                                If trans.TRANSID = lkpAutoTransTo.EditValue Then
                                    lstTrans.Add(trans.MOVESTOSTEP)
                                End If
                            Next
                        Next

                        ' Compared to Nothing with VB string equality, an empty PARTICIPANTS
                        ' string also counts as none. Example: the chosen transition moves to a
                        ' step whose PARTICIPANTS is "", so the warning is shown and the lookup is
                        ' focused. As above, the loop stops at the first match.
                        Dim ids = From u In objWF.Steps.AsEnumerable
                                  Where lstTrans.Contains(u.STEPID) And u.PARTICIPANTS = Nothing
                                  Select u.STEPID
                        If ids IsNot Nothing Then
                            For Each stepid As String In ids
                                XtraMessageBox.Show(Me, Message("W46"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                tcMain.SelectedTabPageIndex = 2
                                lkpAutoTransTo.Focus()
                                Exit Sub
                            Next
                        End If

                    End If
                End If
                SetWizardButton()
            ElseIf tcMain.SelectedTabPageIndex = 3 Then
                ' The reminder is checked only when enabled. It needs a nonzero lead time, at
                ' least one recipient, a subject and a message, checked in that order.
                If chkEnableNotification.Checked Then
                    If spinRemindBefore.EditValue = 0 And tmBeforedue.Text = "00:00" Then
                        XtraMessageBox.Show(Me, Message("W41"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        tcMain.SelectedTabPageIndex = 3
                        spinRemindBefore.Focus()
                        Exit Sub
                    End If
                    If dvAttachReminderTo.ItemCount = 0 Then
                        XtraMessageBox.Show(Me, Message("W15"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        tcMain.SelectedTabPageIndex = 3
                        Exit Sub
                    End If
                    If txtRemiderSubject.Text.Trim = "" Then
                        XtraMessageBox.Show(Me, Message("W16"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        tcMain.SelectedTabPageIndex = 3
                        txtRemiderSubject.Focus()
                        Exit Sub
                    End If
                    If txtReminderMessage.Text.Trim = "" Then
                        XtraMessageBox.Show(Me, Message("W17"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        tcMain.SelectedTabPageIndex = 3
                        txtReminderMessage.Focus()
                        Exit Sub
                    End If

                End If

                ' The overdue notice follows the same rules as the reminder, with its own period,
                ' recipients, subject and message.
                If chkEnableOVerdue.Checked Then
                    If spinODDays.EditValue = 0 And tmAfterdue.Text = "00:00" Then
                        XtraMessageBox.Show(Me, Message("W41"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        tcMain.SelectedTabPageIndex = 3
                        spinODDays.Focus()
                        Exit Sub
                    End If
                    If dvAttachODTo.ItemCount = 0 Then
                        XtraMessageBox.Show(Me, Message("W11"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        tcMain.SelectedTabPageIndex = 3
                        Exit Sub
                    End If
                    If txtODSubject.Text.Trim = "" Then
                        XtraMessageBox.Show(Me, Message("W12"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        tcMain.SelectedTabPageIndex = 3
                        txtODSubject.Focus()
                        Exit Sub
                    End If
                    If txtODMessage.Text.Trim = "" Then
                        XtraMessageBox.Show(Me, Message("W13"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        tcMain.SelectedTabPageIndex = 3
                        txtODMessage.Focus()
                        Exit Sub
                    End If
                End If

                ' Every field is copied whatever the checkbox states are, so values in disabled
                ' sections are still stored.
                objWFSteps.STEPNAME = txtStepName.Text.Trim
                objWFSteps.STEPINSTRUCTIONS = txtInstructions.Text.Trim
                ' GetItemList produces the comma-separated id string that Load splits on commas.
                objWFSteps.REFDOCIDS = dvAttachRefDoc.GetItemList
                objWFSteps.REFDOCNAMES = dvAttachRefDoc.GetItemnNameList
                objWFSteps.PARTICIPANTS = dvAttachParticipants.GetItemList
                objWFSteps.PARTICIPANTSLIST = dvAttachParticipants.GetItemnNameList.Replace("♠", ",")
                objWFSteps.ALLOWEDITPARTICIPANTS = chkAllowEditParticipants.Checked

                objWFSteps.DUEBY = spinDueBy.EditValue
                objWFSteps.DUETIME = tmDue.Text
                objWFSteps.AFTERDUETIME = tmAfterdue.Text
                objWFSteps.BEFOREDUETIME = tmBeforedue.Text
                objWFSteps.NOACTIONDUETIME = tmNoAction.Text
                objWFSteps.ENABLENOTIFICATION = chkEnableNotification.Checked
                objWFSteps.REMINDERTO = dvAttachReminderTo.GetItemList
                objWFSteps.REMINDERSUBJECT = txtRemiderSubject.Text.Trim
                objWFSteps.REMINDERMESSAGE = txtReminderMessage.Text.Trim
                objWFSteps.REMINDBEFORE = spinRemindBefore.EditValue
                objWFSteps.REMINDUNIT = cmbRemindUnit.SelectedIndex

                objWFSteps.PREVENTDELEGATE = chkPreventDelegate.Checked
                objWFSteps.ENABLEAUTOTRANSITION = chkEnableAutomaicTransition.Checked

                objWFSteps.AUTOTRANSFLG = rdAutoTransFlg.SelectedIndex
                objWFSteps.AUTOTRANSDAYS = spinAutoTransDays.EditValue
                ' The index key is stored as is. FillCondition treats an empty value as "no index"
                ' when the step is next edited.
                objWFSteps.AUTOTRANSINDEXES = lkpIndex.EditValue
                objWFSteps.AUTOTRANSINDEXVAL = txtIndexValue.Text.Trim
                ' An unset condition is stored as 0, matching the default FillCondition chooses.
                If cmbCondition.EditValue Is Nothing Then
                    objWFSteps.AUTOTRANSINDEXCONDITION = 0
                Else
                    objWFSteps.AUTOTRANSINDEXCONDITION = CInt(cmbCondition.EditValue)
                End If

                objWFSteps.AUTOTRANSMODE = rdAutoTransMode.SelectedIndex
                objWFSteps.AUTOTRANSTO = lkpAutoTransTo.EditValue
                objWFSteps.OVERDUEACTIONDAYS = spinODDays.EditValue
                objWFSteps.OVERDUENOTIFYTO = dvAttachODTo.GetItemList
                objWFSteps.OVERDUESUBJECT = txtODSubject.Text.Trim
                objWFSteps.OVERDUEMESSAGE = txtODMessage.Text.Trim
                objWFSteps.ENABLEOVERDUENOTIFICATION = chkEnableOVerdue.Checked
                ' Runs after the step has been updated, so ValidateParticipantCount sees the new
                ' participants. Only transitions with TRANSOCCURSWHEN 2 are checked. On failure
                ' the wizard goes back to the first page as if restarting (Prev disabled, caption
                ' Next), and the fields already written stay on the step.
                For Each trans As JalraVex.MelranexWorkflow.WFStepTransitions In objWFSteps.STEPTRANSITIONS
                    If trans.TRANSOCCURSWHEN = 2 AndAlso trans.ValidateParticipantCount(objWFSteps) = False Then
                        XtraMessageBox.Show(Me, String.Format(Message("W25A"), trans.ACTIONNAME), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        tcMain.SelectedTabPageIndex = 0
                        cmdPrev.Enabled = False
                        cmdSave.Text = My.Resources.ButtonCaptionNext
                        dvAttachParticipants.Focus()
                        Exit Sub
                    End If
                Next
                ' Reached only when every check on the final page and every transition check has
                ' passed.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Advances one page and enables Prev. If the page about to be shown is the last, it relabels
    ''' the button Finish. Example: with four pages and index 2 selected, 2 + 1 = 4 − 1, so the
    ''' caption becomes Finish and page 3 is shown.
    ''' </summary>
    Private Sub SetWizardButton()
        Try
            If (tcMain.SelectedTabPageIndex + 1 = tcMain.TabPages.Count - 1) Then
                cmdSave.Text = My.Resources.ButtonCaptionFinish
            End If
            cmdPrev.Enabled = True
            tcMain.SelectedTabPageIndex = tcMain.SelectedTabPageIndex + 1
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Enables the auto-transition panel with the checkbox. Turning it on resets both radio groups
    ''' to their first option, and a changed index raises their SelectedIndexChanged handlers, which
    ''' set which inputs are enabled.
    ''' </summary>
    Private Sub chkEnableAutomaicTransition_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableAutomaicTransition.CheckedChanged
        Try
            pnlAutoTransition.Enabled = chkEnableAutomaicTransition.Checked
            If chkEnableAutomaicTransition.Checked Then
                rdAutoTransFlg.SelectedIndex = 0
                rdAutoTransMode.SelectedIndex = 0
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)

        End Try
    End Sub
    ''' <summary>
    ''' The lead-time spin and time controls are toggled along with the panel, separately from it.
    ''' </summary>
    Private Sub chkEnableNotification_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableNotification.CheckedChanged
        Try
            pnlNotification.Enabled = chkEnableNotification.Checked
            spinRemindBefore.Enabled = chkEnableNotification.Checked

            tmBeforedue.Enabled = chkEnableNotification.Checked

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as the reminder: the overdue panel, day spin and time editor follow the
    ''' checkbox.
    ''' </summary>
    Private Sub chkEnableOVerdue_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableOVerdue.CheckedChanged
        Try
            pnlOverDue.Enabled = chkEnableOVerdue.Checked
            spinODDays.Enabled = chkEnableOVerdue.Checked

            tmAfterdue.Enabled = chkEnableOVerdue.Checked

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only mode 0 uses a target transition, so the lookup is enabled only then. cmdSave_Click
    ''' checks it only in that mode.
    ''' </summary>
    Private Sub rdAutoTransMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rdAutoTransMode.SelectedIndexChanged
        Try
            If rdAutoTransMode.SelectedIndex = 0 Then
                lkpAutoTransTo.Enabled = True

            Else
                lkpAutoTransTo.Enabled = False
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Index 0 enables the no-action period, index 1 the index, condition and value, and index 2
    ''' none of them. These match the checks on page 2 in cmdSave_Click.
    ''' </summary>
    Private Sub rdAutoTransFlg_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rdAutoTransFlg.SelectedIndexChanged
        Try
            If rdAutoTransFlg.SelectedIndex = 0 Then
                spinAutoTransDays.Enabled = True
                tmNoAction.Enabled = True
                lkpIndex.Enabled = False
                cmbCondition.Enabled = False
                txtIndexValue.Enabled = False
            ElseIf rdAutoTransFlg.SelectedIndex = 1 Then
                spinAutoTransDays.Enabled = False
                tmNoAction.Enabled = False
                lkpIndex.Enabled = True
                cmbCondition.Enabled = True
                txtIndexValue.Enabled = True
            ElseIf rdAutoTransFlg.SelectedIndex = 2 Then
                spinAutoTransDays.Enabled = False
                tmNoAction.Enabled = False
                lkpIndex.Enabled = False
                cmbCondition.Enabled = False
                txtIndexValue.Enabled = False
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

#End Region

#Region " Transition Events "
    ''' <summary>
    ''' Edit and Delete need a row; called after each rebind in FillTranstions.
    ''' </summary>
    Private Sub EnableDisableButton()
        Try
            If gvTransition.RowCount = 0 Then
                btnEditStepTrans.Enabled = False
                btnDelStepTrans.Enabled = False
            Else
                btnEditStepTrans.Enabled = True
                btnDelStepTrans.Enabled = True
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)

        End Try
    End Sub
    ''' <summary>
    ''' Adds a transition to this step. The current participant list is first written to the step so
    ''' the transition dialog sees the unsaved choice. On OK the new entry gets an id from
    ''' GetMaxTransitionID, TRANSTYPE "N" and the next order number, and is appended. Example: three
    ''' existing transitions give ORDERNO 4. The dialog is disposed whatever the result.
    ''' </summary>
    Private Sub btnNewStepTrans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewStepTrans.Click
        Try


            Dim objStepTrans As New JalraVex.MelranexWorkflow.WFStepTransitions
            objStepTrans.STEPID = objWFSteps.STEPID
            objWFSteps.PARTICIPANTS = dvAttachParticipants.GetItemList
            Dim frmTransition As New frmWFStepTransitions(frmWFStepTransitions.OpenMode.NewEntry, objWFSteps, objStepTrans, objWF)
            If frmTransition.ShowDialog = Windows.Forms.DialogResult.OK Then
                objStepTrans.TRANSID = objStepTrans.GetMaxTransitionID
                objStepTrans.TRANSTYPE = "N"
                ' Count is read before Add, so the new entry ends up numbered last.
                objStepTrans.ORDERNO = objWFSteps.STEPTRANSITIONS.Count + 1
                objWFSteps.STEPTRANSITIONS.Add(objStepTrans)
                FillTranstions()
            End If
            frmTransition.Dispose()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Edits the focused transition in place through the dialog. The row handle is translated
    ''' because the grid is sorted by ORDERNO.
    ''' </summary>
    Private Sub btnEditStepTrans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditStepTrans.Click
        Try
            If gvTransition.SelectedRowsCount > 0 Then
                Dim objWFStepTrans As JalraVex.MelranexWorkflow.WFStepTransitions
                Dim src As List(Of JalraVex.MelranexWorkflow.WFStepTransitions) = TryCast(gdTransition.DataSource, List(Of JalraVex.MelranexWorkflow.WFStepTransitions))
                objWFStepTrans = src(gvTransition.ViewRowHandleToDataSourceIndex(gvTransition.FocusedRowHandle))
                objWFSteps.PARTICIPANTS = dvAttachParticipants.GetItemList
                Dim frmTransition As New frmWFStepTransitions(frmWFStepTransitions.OpenMode.EditEntry, objWFSteps, objWFStepTrans, objWF)

                If frmTransition.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' An "X" entry becomes "E" once edited. "N" stays "N", so a new entry is still
                    ' treated as new.
                    If objWFStepTrans.TRANSTYPE = "X" Then
                        objWFStepTrans.TRANSTYPE = "E"
                    End If
                    ' Removing and re-adding by TRANSID moves the entry to the end of the list.
                    ' The grid still shows it by ORDERNO, so its displayed position does not
                    ' change.
                    objWFSteps.STEPTRANSITIONS.Remove(objWFSteps.STEPTRANSITIONS.Find(Function(m) m.TRANSID = objWFStepTrans.TRANSID))
                    objWFSteps.STEPTRANSITIONS.Add(objWFStepTrans)
                    FillTranstions()
                End If
                frmTransition.Dispose()
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the focused transition after confirmation. It is refused if any step's AUTOTRANSTO
    ''' names it. Otherwise the entry is marked "D", kept in DELETEDSTEPTRANSITIONS, and the rows
    ''' after it move up one number.
    ''' </summary>
    Private Sub btnDelStepTrans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelStepTrans.Click
        Try
            If gvTransition.SelectedRowsCount > 0 Then
                If XtraMessageBox.Show(Me, String.Format(Message("W26"), My.Resources.Transition), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                    Dim src As List(Of JalraVex.MelranexWorkflow.WFStepTransitions) = TryCast(gdTransition.DataSource, List(Of JalraVex.MelranexWorkflow.WFStepTransitions))
                    Dim objWFStepTrans As JalraVex.MelranexWorkflow.WFStepTransitions = src(gvTransition.ViewRowHandleToDataSourceIndex(gvTransition.FocusedRowHandle))

                    For Each wfStep As JalraVex.MelranexWorkflow.WFSteps In objWF.Steps
                        If wfStep.AUTOTRANSTO = objWFStepTrans.TRANSID Then
                            XtraMessageBox.Show(Me, Message("W31"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If
                    Next
                    objWFStepTrans.TRANSTYPE = "D"
                    objWFSteps.DELETEDSTEPTRANSITIONS.Add(objWFStepTrans)
                    Dim ordno As Short = objWFStepTrans.ORDERNO
                    ' Rows after the deleted one take consecutive numbers starting at its ORDERNO.
                    ' Example: orders 1, 2, 3, 4 with 2 deleted leave the old 3 and 4 as 2 and 3,
                    ' each "X" becoming "E".
                    For rowindex As Short = gvTransition.FocusedRowHandle + 1 To gvTransition.DataRowCount - 1
                        Dim tmpTrns As JalraVex.MelranexWorkflow.WFStepTransitions = src(gvTransition.ViewRowHandleToDataSourceIndex(rowindex))
                        tmpTrns.ORDERNO = ordno
                        tmpTrns.TRANSTYPE = IIf(tmpTrns.TRANSTYPE = "X", "E", tmpTrns.TRANSTYPE)
                        ordno += 1
                    Next

                    ' src is the list bound to the grid, which FillTranstions took from
                    ' STEPTRANSITIONS. The removal changes that list, and the assignment below
                    ' stores it back on the step.
                    src.RemoveAt(gvTransition.ViewRowHandleToDataSourceIndex(gvTransition.FocusedRowHandle))

                    objWFSteps.STEPTRANSITIONS = src
                    FillTranstions()
                End If
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the focused transition up one row by swapping its ORDERNO with the row above and
    ''' marking either entry that was "X" as "E". Example: orders 3 and 2 become 2 and 3. The two
    ''' list slots are swapped too, and focus follows the moved row.
    ''' </summary>
    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        Try
            If gvTransition.SelectedRowsCount = 1 Then
                Dim selectedIndex As Int32 = gvTransition.FocusedRowHandle
                ' Row handle 0 is the top row, so there is nothing above it.
                If selectedIndex > 0 Then
                    Dim src As List(Of JalraVex.MelranexWorkflow.WFStepTransitions) = TryCast(gdTransition.DataSource, List(Of JalraVex.MelranexWorkflow.WFStepTransitions))
                    Dim objTrans As JalraVex.MelranexWorkflow.WFStepTransitions = src(gvTransition.ViewRowHandleToDataSourceIndex(selectedIndex))
                    Dim objPrevTrans As JalraVex.MelranexWorkflow.WFStepTransitions = src(gvTransition.ViewRowHandleToDataSourceIndex(selectedIndex - 1))
                    Dim ordno As Object = objTrans.ORDERNO
                    Dim prevordno As Object = objPrevTrans.ORDERNO

                    objTrans.ORDERNO = prevordno
                    objTrans.TRANSTYPE = IIf(objTrans.TRANSTYPE = "X", "E", objTrans.TRANSTYPE)

                    objPrevTrans.ORDERNO = ordno
                    objPrevTrans.TRANSTYPE = IIf(objPrevTrans.TRANSTYPE = "X", "E", objPrevTrans.TRANSTYPE)

                    src(gvTransition.ViewRowHandleToDataSourceIndex(selectedIndex - 1)) = objTrans
                    src(gvTransition.ViewRowHandleToDataSourceIndex(selectedIndex)) = objPrevTrans

                    objWFSteps.STEPTRANSITIONS = src
                    gvTransition.FocusedRowHandle = selectedIndex - 1

                End If
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Mirror of cmdUp_Click: swaps ORDERNO and list slots with the next row. The top bound is
    ''' DataRowCount − 1, the last row.
    ''' </summary>
    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        Try
            If gvTransition.SelectedRowsCount = 1 Then
                Dim selectedIndex As Int32 = gvTransition.FocusedRowHandle
                If selectedIndex < gvTransition.DataRowCount - 1 Then
                    Dim src As List(Of JalraVex.MelranexWorkflow.WFStepTransitions) = TryCast(gdTransition.DataSource, List(Of JalraVex.MelranexWorkflow.WFStepTransitions))
                    Dim objTrans As JalraVex.MelranexWorkflow.WFStepTransitions = src(gvTransition.ViewRowHandleToDataSourceIndex(selectedIndex))
                    Dim objNextTrans As JalraVex.MelranexWorkflow.WFStepTransitions = src(gvTransition.ViewRowHandleToDataSourceIndex(selectedIndex + 1))
                    Dim ordno As Object = objTrans.ORDERNO
                    Dim nextordno As Object = objNextTrans.ORDERNO

                    objTrans.ORDERNO = nextordno
                    objTrans.TRANSTYPE = IIf(objTrans.TRANSTYPE = "X", "E", objTrans.TRANSTYPE)

                    objNextTrans.ORDERNO = ordno
                    objNextTrans.TRANSTYPE = IIf(objNextTrans.TRANSTYPE = "X", "E", objNextTrans.TRANSTYPE)

                    src(gvTransition.ViewRowHandleToDataSourceIndex(selectedIndex + 1)) = objTrans
                    src(gvTransition.ViewRowHandleToDataSourceIndex(selectedIndex)) = objNextTrans

                    objWFSteps.STEPTRANSITIONS = src
                    gvTransition.FocusedRowHandle = selectedIndex + 1

                End If
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)

        End Try

    End Sub


#End Region
    ''' <summary>
    ''' A double-click on a cell or row indicator acts like pressing Edit. Right-button clicks and
    ''' clicks on headers or empty space do nothing.
    ''' </summary>
    Private Sub gdTransition_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gdTransition.DoubleClick
        Dim objHitInfo As New DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
        Try
            If DevExpress.Utils.DXMouseEventArgs.GetMouseArgs(e).Button = Windows.Forms.MouseButtons.Right Then
                Exit Sub
            End If
            objHitInfo = gvTransition.CalcHitInfo(New Point(DevExpress.Utils.DXMouseEventArgs.GetMouseArgs(e).X, DevExpress.Utils.DXMouseEventArgs.GetMouseArgs(e).Y))
            If (objHitInfo.HitTest.ToString = "RowCell") Or (objHitInfo.HitTest.ToString = "RowIndicator") Then
                btnEditStepTrans.PerformClick()
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws TRANSOCCURSWHEN as text in place of its number. 0 means any participant, 1 all
    ''' participants, and 2 "any X" with X taken from the row's PARTICIPANTCOUNT. The text is drawn
    ''' 3 pixels lower, and Handled stops the grid drawing the number over it.
    ''' </summary>
    Private Sub gvTransition_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvTransition.CustomDrawCell
        Dim trantype As String
        Try
            If e.Column.FieldName = "TRANSOCCURSWHEN" Then
                Dim status As Int16 = Convert.ToInt16(e.CellValue)
                Select Case status
                    Case 0
                        trantype = My.Resources.WF_AnyParticipants
                    Case 1
                        trantype = My.Resources.WF_AllParticipants
                    Case 2
                        trantype = String.Format(My.Resources.WF_AnyXParticipants, gvTransition.GetRowCellValue(e.RowHandle, "PARTICIPANTCOUNT").ToString)
                End Select
                'draw the status text
                e.Graphics.DrawString(trantype, e.Appearance.Font, e.Appearance.GetForeBrush(e.Cache), New Rectangle(e.Bounds.X, e.Bounds.Y + 3, e.Bounds.Width, e.Bounds.Height))
                e.Handled = True
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Goes back one page and restores the Next caption. Leaving page 1 disables Prev, because page
    ''' 0 is the first.
    ''' </summary>
    Private Sub cmdPrev_Click(sender As Object, e As EventArgs) Handles cmdPrev.Click
        Try
            If tcMain.SelectedTabPageIndex = 0 Then
                Exit Sub
            Else
                If tcMain.SelectedTabPageIndex = 1 Then
                    'disable previous button
                    cmdPrev.Enabled = False
                End If
                tcMain.SelectedTabPageIndex = tcMain.SelectedTabPageIndex - 1
                cmdSave.Text = My.Resources.ButtonCaptionNext
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Chooses the condition list from the selected index's DATATYPE, upper-cased with the Cl_En
    ''' culture. TEXT, STATIC and EXTERNAL share the text conditions; DATE and NUMERIC get the
    ''' comparisons. Any other type, or no matching row, leaves the current condition list
    ''' unchanged.
    ''' </summary>
    Private Sub lkpIndex_EditValueChanged(sender As Object, e As EventArgs) Handles lkpIndex.EditValueChanged
        Try
            Dim row As DataRowView = DirectCast(lkpIndex.Properties.GetDataSourceRowByKeyValue(lkpIndex.EditValue), DataRowView)

            If row IsNot Nothing Then
                Dim datatype As String = row.Row("DATATYPE").ToString.ToUpper(GalbeRio.ModMain.Cl_En)
                Select Case datatype
                    Case "TEXT", "STATIC", "EXTERNAL"
                        FillCondition(IndexDataType.Text)
                    Case "DATE"
                        FillCondition(IndexDataType.DateTime)
                    Case "NUMERIC"
                        FillCondition(IndexDataType.Numner)
                End Select
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub
    Private Sub cmbRemindUnit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbRemindUnit.SelectedIndexChanged

    End Sub

End Class
