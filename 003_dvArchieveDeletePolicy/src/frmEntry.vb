' Creates or edits one archive/delete policy, held in the single objArc instance. The constructor
' fixes the open mode and record ID. Load fills the profile lists, hides the optional panels and,
' in edit mode, reads the stored record and pushes its fields into the controls in an order that
' the change handlers depend on. Selection handlers cascade: a profile choice loads date indexes
' and common static indexes, an additional-index choice loads its values, and type, delete option
' and based-on choices toggle panels. Save validates in sequence, checks the name against the
' ARCHIVE table, copies the controls into objArc and inserts or updates it; most handlers log
' exceptions rather than rethrow them.
Imports System.IO
Imports DevExpress.XtraEditors
Imports GalbeRio

''' <summary>
''' ' Form to add Archive and edit Archive
''' </summary>
''' <remarks></remarks>
Public Class frmEntry

#Region "Declaration"

    ''' <summary>
    ''' Decides the window title, whether Load reads a stored record, and whether Save calls
    ''' SaveArchive with Insert or Update.
    ''' </summary>
    Public Enum OpenMode
        NewEntry
        EditEntry
    End Enum
    ''' <summary>
    ''' Display text shown when the location Tag is empty; the Tag holds the stored location value
    ''' and the Text only its readable path.
    ''' </summary>
    Private rootNodeName As String = "Entire Repository"
    ''' <summary>
    ''' Set once in the constructor and read by Load, Save and IsDuplicate.
    ''' </summary>
    Dim mOpMode As OpenMode
    ''' <summary>
    ''' One instance serves both loading and saving; its AID selects the record for
    ''' GetArchiveDetails, and Save writes every field back into this same object before passing it
    ''' to SaveArchive.
    ''' </summary>
    Private objArc As JalraVex.ArchiveDelete = New JalraVex.ArchiveDelete
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Prepares the form on the screen in the required mode - either a new policy or editing an existing one
    ''' </summary>
    ''' <param name="opmode">Values can be NewEntry/EditEntry</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal opmode As OpenMode, Optional ByVal AID As Integer = 0)

        InitializeComponent()
        mOpMode = opmode
        ' AID defaults to 0, which is what a NewEntry form carries.
        objArc.AID = AID

    End Sub

#End Region
    ''' <summary>
    ''' ' Form to add Archive and edit Archive
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub frmEntry_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Any exception here is logged and the form stays open with whatever fields were filled
        ' before the failure.
        Try
            LoadApplicationIcon(Me)

            'Fill profiles
            Call FillProfile()
            ' These panels start hidden; the type, delete-option and based-on change handlers show
            ' them as selections are made.
            pnlPerdelete.Visible = False
            pnlDelRecyclebin.Visible = False
            pnlBaseOnProfile.Visible = False
            pnlBaseOnSysDate.Visible = False
            cmbType.SelectedIndex = -1
            cmbDurationUnit.SelectedIndex = -1
            cmbBaseOn.SelectedIndex = -1
            pnlAddIndex.Visible = False
            ' Code Used for Editing Policy
            Select Case mOpMode
                Case OpenMode.NewEntry
                    Me.Text = String.Format(My.Resources.CreateArc)
                    txtDocsLocation.Tag = ""
                    txtDocsLocation.Text = rootNodeName
                Case OpenMode.EditEntry
                    ' Title For Editing Policy
                    Me.Text = String.Format(My.Resources.EditArc)

                    ' Retrieve  values and fill these fields
                    objArc.GetArchiveDetails(objArc.AID)

                    txtPolicyName.Text = objArc.POLICYNAME
                    ' Setting SelectedIndex raises cmbType_SelectedIndexChanged, which for index 0
                    ' disables the delete option and resets it to -1, so the type must be assigned
                    ' before the delete option.
                    cmbType.SelectedIndex = objArc.POLICYTYPE
                    ' Type 0 has no delete option, so the option is left cleared instead of taking
                    ' the stored value.
                    If cmbType.SelectedIndex = 0 Then
                        rdDeleteOption.SelectedIndex = -1
                    Else
                        rdDeleteOption.SelectedIndex = objArc.DELETEOPTION
                    End If
                    spDuration.Text = objArc.DURATION
                    cmbDurationUnit.SelectedIndex = objArc.DURATIONUNIT
                    ' This raises cmbBaseOn_SelectedIndexChanged, which clears lkpProfile and
                    ' chkCmbProfile, so the profile values below must be assigned after this line
                    ' or they would be wiped.
                    cmbBaseOn.SelectedIndex = objArc.BASEDON
                    ' BASEDON is -1 when the policy was saved with delete option 2, and then no
                    ' profile fields are restored.
                    If cmbBaseOn.SelectedIndex <> -1 Then
                        If cmbBaseOn.SelectedIndex = 2 Then ' Profile index
                            ' Assigning the profile raises lkpProfile_EditValueChanged, which
                            ' loads the date-index list that the next line selects from and resets
                            ' the additional index to the blank row.
                            lkpProfile.EditValue = objArc.PROFILEID
                            lkpIndex.EditValue = objArc.INDEXID
                        Else
                            ' APPLIEDTO is stored without spaces; for example "3,7" becomes "3, 7"
                            ' here, and Save strips the spaces again.
                            chkCmbProfile.SetEditValue(objArc.APPLIEDTO.Replace(",", ", "))
                        End If
                    End If

                    ' An empty stored location means the whole repository, shown with
                    ' rootNodeName.
                    If objArc.LOCATION Is Nothing Or objArc.LOCATION = "" Then
                        txtDocsLocation.Tag = ""
                        txtDocsLocation.Text = rootNodeName
                    Else
                        txtDocsLocation.Tag = objArc.LOCATION
                        txtDocsLocation.Text = GetNamePath(objArc.LOCATION, "N")
                        ' A path result of "FALSE" is shown as "Location Deleted" with Tag
                        ' "FALSE", which Save rejects with message A12 unless delete option 2 is
                        ' chosen.
                        If txtDocsLocation.Text = "FALSE" Then
                            txtDocsLocation.Text = "Location Deleted"
                            txtDocsLocation.Tag = "FALSE"
                        Else
                            txtDocsLocation.Text = txtDocsLocation.Text
                        End If
                    End If

                    ' Assigned after the profile fields because the profile change resets this
                    ' editor to "-1"; the assignment raises lkpAddIndex_EditValueChanged, which
                    ' binds the value list that the check below casts to a DataTable.
                    lkpAddIndex.EditValue = objArc.ADDINDEXID
                    If objArc.ADDINDEXVALUE Is Nothing Or objArc.ADDINDEXVALUE = "" Then
                        lkpAddIndexValue.EditValue = Nothing
                    Else
                        ' Add the stored static index value to the drop down when it is not one of its rows.
                        If Not CType(lkpAddIndexValue.Properties.DataSource, DataTable).AsEnumerable.Any(Function(row) row.Field(Of String)("P1") _
                                                                = objArc.ADDINDEXVALUE) Then
                            ' Both P1 (value) and P2 (display) take the stored text; for example a
                            ' stored "Closed" missing from the list becomes a row with P1 and P2
                            ' both "Closed", so the value below can be selected.
                            Dim newrow As DataRow = CType(lkpAddIndexValue.Properties.DataSource, DataTable).NewRow
                            newrow("P1") = objArc.ADDINDEXVALUE
                            newrow("P2") = objArc.ADDINDEXVALUE
                            CType(lkpAddIndexValue.Properties.DataSource, DataTable).Rows.Add(newrow)
                        End If
                        lkpAddIndexValue.EditValue = objArc.ADDINDEXVALUE
                    End If
            End Select

            txtPolicyName.Focus()
        Catch ex As Exception
            If _controlUseAt = UseAt.Desktop Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If

        Finally
            ' Runs whether loading succeeded or failed.
            OptimizeMemory()
        End Try

    End Sub

    ''' <summary>
    ''' Fetch Profiles and Fill in Profile combo box
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FillProfile()
        ' One profile table is bound to both editors: the checked combo for choosing several
        ' profiles and the lookup for choosing one, each showing PROFILENAME and keeping PROFILEID
        ' as the value.
        Try
            Dim objProfile As New JalraVex.ProfileIndex.Profile()
            Dim dtProfiles As New DataTable


            dtProfiles = objProfile.GetAllProfiles()
            chkCmbProfile.Properties.DataSource = dtProfiles
            chkCmbProfile.Properties.DisplayMember = "PROFILENAME"
            chkCmbProfile.Properties.ValueMember = "PROFILEID"
            lkpProfile.Properties.DataSource = dtProfiles
            lkpProfile.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("PROFILEID"))
            lkpProfile.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("PROFILENAME"))
            lkpProfile.Properties.DisplayMember = "PROFILENAME"
            lkpProfile.Properties.ValueMember = "PROFILEID"
            ' The ID column stays in the lookup so it can serve as ValueMember, but it is hidden
            ' from the drop-down.
            lkpProfile.Properties.Columns("PROFILEID").Visible = False
            lkpProfile.Properties.ShowHeader = False
            objProfile.Dispose()
        Catch ex As Exception
            If _controlUseAt = UseAt.Desktop Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If

        End Try
    End Sub

    ''' <summary>
    '''  Save  Policy details
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Stays False unless SaveArchive reports success, so the dialog only closes with OK on a
        ' real save.
        Dim blnSaved As Boolean
        Try

            ' Checks run in a fixed order; the first failure shows its message, focuses that
            ' control and leaves without saving anything.
            If txtPolicyName.Text.Trim = "" Then
                XtraMessageBox.Show(Me, CStr(Message("A2")), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtPolicyName.Focus()
                Exit Sub
            End If

            If cmbType.SelectedIndex = -1 Then
                XtraMessageBox.Show(Me, CStr(Message("A5")), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                cmbType.Focus()
                Exit Sub
            End If


            ' A delete option is only required for type 1; type 0 keeps it at -1.
            If cmbType.SelectedIndex = 1 Then
                If rdDeleteOption.SelectedIndex = -1 Then
                    XtraMessageBox.Show(Me, CStr(Message("A6")), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    rdDeleteOption.Focus()
                    Exit Sub
                End If
            End If
            If cmbDurationUnit.SelectedIndex = -1 Then
                XtraMessageBox.Show(Me, CStr(Message("A7")), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                cmbDurationUnit.Focus()
                Exit Sub
            End If
            ' The location, basis, profile and additional-index checks apply unless delete option
            ' 2 is chosen, for which those controls are hidden and Save stores blanks.
            If rdDeleteOption.SelectedIndex <> 2 Then
                If txtDocsLocation.Tag = "FALSE" Then
                    XtraMessageBox.Show(Me, CStr(Message("A12")), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtDocsLocation.Focus()
                    Exit Sub
                End If

                If cmbBaseOn.SelectedIndex = -1 Then
                    XtraMessageBox.Show(Me, CStr(Message("A10")), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    cmbBaseOn.Focus()
                    Exit Sub
                End If
                ' Basis index 2 needs both a single profile and one of its date indexes; any other
                ' basis needs at least one checked profile.
                If cmbBaseOn.SelectedIndex = 2 Then
                    If lkpProfile.Text = "" OrElse lkpProfile.EditValue Is Nothing Then
                        XtraMessageBox.Show(Me, CStr(Message("A3")), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        lkpProfile.Focus()
                        Exit Sub
                    End If

                    If lkpIndex.Text = "" OrElse lkpIndex.EditValue Is Nothing Then
                        XtraMessageBox.Show(Me, CStr(Message("A3")), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        lkpIndex.Focus()
                        Exit Sub
                    End If
                Else
                    If chkCmbProfile.Text = "" OrElse chkCmbProfile.EditValue Is Nothing Then
                        XtraMessageBox.Show(Me, CStr(Message("A9")), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        chkCmbProfile.Focus()
                        Exit Sub
                    End If
                End If
                ' "-1" is the blank row added by FillAdditionalIndex, so a value is only demanded
                ' once a real additional index is picked.
                If lkpAddIndex.EditValue IsNot Nothing And lkpAddIndex.EditValue <> "-1" Then
                    If lkpAddIndexValue.Text = "" OrElse lkpAddIndexValue.EditValue Is Nothing Then
                        XtraMessageBox.Show(Me, CStr(Message("A11")), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        lkpAddIndexValue.Focus()
                        Exit Sub
                    End If
                End If
            End If
            ' Runs after the field checks; IsDuplicate also returns True when its query fails,
            ' which blocks the save with the duplicate message.
            If IsDuplicate() Then
                XtraMessageBox.Show(Me, CStr(Message("A1")), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtPolicyName.Focus()
                Exit Sub
            Else

                objArc.POLICYNAME = txtPolicyName.Text.Trim
                objArc.POLICYTYPE = cmbType.SelectedIndex
                objArc.DELETEOPTION = rdDeleteOption.SelectedIndex
                ' Convert.ToInt16 throws OverflowException for values outside -32768 to 32767; the
                ' Catch below logs it and nothing is saved.
                objArc.DURATION = Convert.ToInt16(spDuration.Value)
                objArc.DURATIONUNIT = cmbDurationUnit.SelectedIndex
                ' With delete option 2 all selection fields are blanked and BASEDON set to -1,
                ' which Load later uses to skip restoring them.
                If rdDeleteOption.SelectedIndex <> 2 Then
                    objArc.BASEDON = cmbBaseOn.SelectedIndex
                    If cmbBaseOn.SelectedIndex = 2 Then
                        objArc.PROFILEID = CStr(lkpProfile.EditValue)
                        objArc.INDEXID = CStr(lkpIndex.EditValue)
                        objArc.APPLIEDTO = ""
                    Else
                        objArc.PROFILEID = ""
                        objArc.INDEXID = ""
                        ' Removes the spaces the checked combo puts after commas, for example "3,
                        ' 7" becomes "3,7".
                        objArc.APPLIEDTO = chkCmbProfile.EditValue.ToString().Replace(" ", "")
                    End If
                    ' Nothing, "-1" (blank row) and "" all mean no additional index, and both ID
                    ' and value are stored empty.
                    If lkpAddIndex.EditValue Is Nothing Or lkpAddIndex.EditValue = "-1" Or lkpAddIndex.EditValue = "" Then
                        objArc.ADDINDEXID = ""
                        objArc.ADDINDEXVALUE = ""
                    Else
                        objArc.ADDINDEXID = CStr(lkpAddIndex.EditValue)
                        objArc.ADDINDEXVALUE = CStr(lkpAddIndexValue.EditValue)
                    End If
                Else
                    objArc.BASEDON = -1
                    objArc.PROFILEID = ""
                    objArc.INDEXID = ""
                    objArc.APPLIEDTO = ""
                    objArc.ADDINDEXID = ""
                    objArc.ADDINDEXVALUE = ""
                End If
                objArc.MODIFIEDBY = _UserId
                ' An empty Tag stores the whole-repository location.
                objArc.LOCATION = CStr(txtDocsLocation.Tag)
                Select Case mOpMode
                    Case OpenMode.NewEntry
                        ' objArc is passed to its own SaveArchive call along with the mode.
                        blnSaved = objArc.SaveArchive(JalraVex.SaveMode.Insert, objArc)
                    Case OpenMode.EditEntry
                        blnSaved = objArc.SaveArchive(JalraVex.SaveMode.Update, objArc)
                End Select

                If blnSaved Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Desktop Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If

        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Cancel Saving  Policy details
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Setting DialogResult closes the modal form without touching objArc.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Check whether policy name is duplicate.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsDuplicate() As Boolean

        Try

            ' When editing, keeping the loaded name (ignoring case and surrounding spaces,
            ' compared with Cl_En) is not a duplicate, so the record does not collide with itself;
            ' for example stored "Yearly" and typed " yearly " both become "YEARLY".
            If mOpMode = OpenMode.EditEntry Then
                If ((txtPolicyName.Text.Trim.ToUpper(Cl_En) = objArc.POLICYNAME.ToUpper(Cl_En))) Then
                    IsDuplicate = False
                    Exit Function
                End If
            End If

            ' Counts rows whose upper-cased name equals the typed name; single quotes are doubled
            ' inside the N'' literal, so A'B is written as A''B.
            If objDB.cmdExecuteScalar("SELECT COUNT(*) FROM ARCHIVE WHERE UPPER(POLICYNAME) = N'" & _
                                      txtPolicyName.Text.Trim.ToUpper.Replace("'", "''") & "'", False) > 0 Then
                IsDuplicate = True
                Exit Function
            End If

            IsDuplicate = False    'No duplicate

        Catch ex As Exception
            If _controlUseAt = UseAt.Desktop Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If

            ' A failed lookup counts as a duplicate so that Save does not proceed.
            IsDuplicate = True
        End Try

    End Function

    ''' <summary>
    ''' fetch index from db in index combo box based on profile selected
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>

    Private Sub lkpProfile_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lkpProfile.EditValueChanged
        ' Rebinds the date-index list for the chosen profile, then refreshes the additional-index
        ' list for that single profile.
        Try
            Dim objProfile As New JalraVex.ProfileIndex.Profile()
            Dim dtIndexes As New DataTable

            dtIndexes = objProfile.GetAllDateIndexesByProfileID(CStr(lkpProfile.EditValue))
            lkpIndex.Properties.DataSource = dtIndexes
            ' Columns are cleared before being added because this handler runs on every profile
            ' change and would otherwise accumulate duplicate columns.
            lkpIndex.Properties.Columns.Clear()

            lkpIndex.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("PROPERTYID"))
            lkpIndex.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("PROPERTYNAME"))
            lkpIndex.Properties.DisplayMember = "PROPERTYNAME"
            lkpIndex.Properties.ValueMember = "PROPERTYID"
            lkpIndex.Properties.Columns("PROPERTYID").Visible = False
            lkpIndex.Properties.ShowHeader = False
            objProfile.Dispose()

            ' Passes a one-element array, so the static indexes are those of this profile alone.
            FillAdditionalIndex({CStr(lkpProfile.EditValue)})

        Catch ex As Exception
            If _controlUseAt = UseAt.Desktop Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Based On date or target index , show and hide profile based on combo box selected
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbBaseOn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbBaseOn.SelectedIndexChanged
        Try
            ' Basis index 2 shows the single profile and date-index panel; every other basis shows
            ' the checked-profile panel.
            If cmbBaseOn.SelectedIndex = 2 Then 'profile index
                pnlBaseOnProfile.Visible = True
                pnlBaseOnSysDate.Visible = False
            Else
                pnlBaseOnProfile.Visible = False
                pnlBaseOnSysDate.Visible = True
            End If
            pnlAddIndex.Visible = True
            lblLocation.Visible = True
            txtDocsLocation.Visible = True
            ' Delete option 2 overrides the basis choice and hides all selection and location
            ' controls.
            If rdDeleteOption.SelectedIndex = 2 Then
                pnlBaseOnProfile.Visible = False
                pnlBaseOnSysDate.Visible = False
                pnlAddIndex.Visible = False
                txtDocsLocation.Visible = False
                lblLocation.Visible = False
            End If
            ' Any basis change drops the profile choices and additional-index lists, so selections
            ' from the previous basis are not carried over; Load relies on this order when
            ' restoring values.
            lkpAddIndex.Properties.DataSource = Nothing
            lkpAddIndexValue.Properties.DataSource = Nothing
            lkpProfile.EditValue = Nothing
            chkCmbProfile.SetEditValue("")
        Catch ex As Exception
            If _controlUseAt = UseAt.Desktop Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Show or hide panel based on rad option selected
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rdDeleteOption_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdDeleteOption.SelectedIndexChanged
        Try
            ' Every control is made visible first and then hidden per option, so switching back
            ' from option 2 restores them.
            cmbBaseOn.Visible = True
            lblbaseon.Visible = True
            pnlAddIndex.Visible = True
            lblLocation.Visible = True
            txtDocsLocation.Visible = True
            If cmbBaseOn.SelectedIndex = 2 Then 'profile index
                pnlBaseOnProfile.Visible = True
                pnlBaseOnSysDate.Visible = False
            Else
                pnlBaseOnProfile.Visible = False
                pnlBaseOnSysDate.Visible = True
            End If
            pnlDbNote.Visible = True
            ' No selection is treated like option 0: neither option panel is shown and the first
            ' duration label is used.
            If rdDeleteOption.SelectedIndex = 0 Or rdDeleteOption.SelectedIndex = -1 Then
                'Archive
                pnlPerdelete.Visible = False
                pnlDelRecyclebin.Visible = False
                lblDuration.Text = My.Resources.lb1
            ElseIf rdDeleteOption.SelectedIndex = 1 Then
                'Per purge
                pnlPerdelete.Visible = True
                pnlDelRecyclebin.Visible = False
                lblDuration.Text = My.Resources.lb1
            ElseIf rdDeleteOption.SelectedIndex = 2 Then
                'Recycle bin
                pnlPerdelete.Visible = False
                ' Option 2 shows its own panel and the second duration label and hides the basis,
                ' profile, note, additional-index and location controls, matching what Save skips.
                pnlDelRecyclebin.Visible = True
                lblDuration.Text = My.Resources.lb2
                cmbBaseOn.Visible = False
                lblbaseon.Visible = False
                pnlBaseOnProfile.Visible = False
                pnlBaseOnSysDate.Visible = False
                pnlDbNote.Visible = False
                pnlAddIndex.Visible = False
                txtDocsLocation.Visible = False
                lblLocation.Visible = False
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Desktop Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try



    End Sub

    ''' <summary>
    ''' Show pnlPerdelete if option is selected
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbType.SelectedIndexChanged
        Try
            ' Type 0 or no type disables the delete option and resets it to -1, which in turn
            ' raises rdDeleteOption_SelectedIndexChanged.
            If cmbType.SelectedIndex = 0 Or cmbType.SelectedIndex = -1 Then
                rdDeleteOption.Enabled = False
                rdDeleteOption.SelectedIndex = -1

                pnlPerdelete.Visible = False
                pnlDelRecyclebin.Visible = False
                lblDuration.Text = My.Resources.lb1
            Else
                rdDeleteOption.Enabled = True
                ' For other types the panels follow the delete option already selected, so
                ' switching type keeps a previous option's layout.
                If rdDeleteOption.SelectedIndex = 1 Then
                    pnlPerdelete.Visible = True
                    pnlDelRecyclebin.Visible = False
                    lblDuration.Text = My.Resources.lb1
                ElseIf rdDeleteOption.SelectedIndex = 2 Then
                    pnlPerdelete.Visible = False
                    pnlDelRecyclebin.Visible = True
                    lblDuration.Text = My.Resources.lb2
                    pnlAddIndex.Visible = False
                    txtDocsLocation.Visible = False
                    lblLocation.Visible = False
                Else
                    pnlPerdelete.Visible = False
                    pnlDelRecyclebin.Visible = False
                    lblDuration.Text = My.Resources.lb1
                End If
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Desktop Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The ellipsis button opens the OpenVault.frmOpenvault picker to choose a location; the delete
    ''' button resets it to the whole repository.
    ''' </summary>
    Private Sub txtDocsLocation_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtDocsLocation.ButtonClick
        Try
            If e.Button.Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis Then
                Dim ofrm As OpenVault.frmOpenvault
                If _controlUseAt = UseAt.Desktop Then
                    ofrm = New OpenVault.frmOpenvault(_UserId, "QSEARCH", "", False, "*.msg", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.Desktop)
                Else
                    ofrm = New OpenVault.frmOpenvault(_UserId, "QSEARCH", "", False, "*.msg", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.Site)
                End If
                If ofrm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' An ID path of "DV" is taken as the root, so the Tag is cleared rather than
                    ' given a folder ID.
                    If ofrm.arrIDPath(0) = "DV" Then
                        txtDocsLocation.Tag = ""
                        txtDocsLocation.Text = rootNodeName
                    Else
                        ' The Tag keeps only the last segment of the ID path; for example
                        ' "DV\10\25" gives "25".
                        txtDocsLocation.Tag = Path.GetFileName(ofrm.arrIDPath(0))
                        Dim s() As String = ofrm.arrNamePath(0).ToString().Split("\")

                        ' The first name segment is dropped; for example "Repo\Finance\Reports"
                        ' shows "Finance\Reports". A single-segment name leaves the Text unchanged
                        ' while the Tag is updated.
                        If (s.Length > 1) Then
                            Dim strLoc As String = String.Join("\", s.Skip(1))
                            txtDocsLocation.Text = strLoc
                        End If

                    End If
                End If
            ElseIf e.Button.Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Delete Then
                txtDocsLocation.Tag = ""
                txtDocsLocation.Text = rootNodeName
            End If

        Catch ex As Exception
            ' Unlike the other handlers, this one writes through WriteLog and may show the
            ' exception text when show_error is set.
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

#Region "Additional Index"
    Private Sub chkCmbProfile_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkCmbProfile.EditValueChanged
        Try
            ' For example "3, 7" becomes {"3","7"}; an empty edit value splits into one empty
            ' string, so the query gets a single empty ID.
            Dim arrProfileID As String() = chkCmbProfile.EditValue.ToString().Replace(" ", "").Split(",")
            FillAdditionalIndex(arrProfileID)
        Catch ex As Exception
            If _controlUseAt = UseAt.Desktop Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Loads the static indexes common to all the given profiles and binds them to lkpAddIndex with
    ''' a leading blank row.
    ''' </summary>
    Private Sub FillAdditionalIndex(ByVal arrProfileIDs As String())
        Try
            Dim objProfile As New JalraVex.ProfileIndex.Profile()
            Dim dtStaticIndex As New DataTable

            ' Each ID is quoted and joined, and the count is passed with them; for example
            ' {"3","7"} is sent as "'3','7'" with count 2.
            dtStaticIndex = objProfile.GetCommonStaticIndexesByProfiles(String.Join(",", arrProfileIDs.Select(Function(arrProfileID) ("'" & arrProfileID & "'"))), arrProfileIDs.Count)

            'adding a blank row
            Dim dr As DataRow = dtStaticIndex.NewRow()
            dr("PROPERTYID") = "-1"
            dr("PROPERTYNAME") = ""

            ' The blank row with PROPERTYID "-1" goes first so the drop-down can offer no
            ' additional index; Save and its checks treat "-1" as none.
            dtStaticIndex.Rows.InsertAt(dr, 0)
            ' Marks the inserted row as unchanged so the table holds no pending additions.
            dtStaticIndex.AcceptChanges()

            lkpAddIndex.Properties.DataSource = dtStaticIndex
            lkpAddIndex.Properties.Columns.Clear()

            lkpAddIndex.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("PROPERTYID"))
            lkpAddIndex.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("PROPERTYNAME"))
            lkpAddIndex.Properties.DisplayMember = "PROPERTYNAME"
            lkpAddIndex.Properties.ValueMember = "PROPERTYID"
            lkpAddIndex.Properties.Columns("PROPERTYID").Visible = False
            lkpAddIndex.Properties.ShowHeader = False
            ' Resetting to the blank row on every refresh clears any earlier pick, and raises
            ' lkpAddIndex_EditValueChanged for "-1".
            lkpAddIndex.EditValue = "-1"
            objProfile.Dispose()

        Catch ex As Exception
            If _controlUseAt = UseAt.Desktop Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the value list for the chosen additional index; P1 is the stored value (hidden) and
    ''' P2 the displayed text, and Load adds missing stored values to this same table.
    ''' </summary>
    Private Sub lkpAddIndex_EditValueChanged(sender As Object, e As EventArgs) Handles lkpAddIndex.EditValueChanged
        Try
            Dim objProfile As New JalraVex.ProfileIndex.Profile()
            Dim dtIndexValue As New DataTable

            dtIndexValue = objProfile.GetStaticIndexValueByID(lkpAddIndex.EditValue)
            lkpAddIndexValue.Properties.DataSource = dtIndexValue
            lkpAddIndexValue.Properties.Columns.Clear()

            lkpAddIndexValue.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("P1"))
            lkpAddIndexValue.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("P2"))
            lkpAddIndexValue.Properties.DisplayMember = "P2"
            lkpAddIndexValue.Properties.ValueMember = "P1"
            ' P1 stays as the ValueMember but is hidden from the drop-down, so users see only the
            ' P2 text.
            lkpAddIndexValue.Properties.Columns("P1").Visible = False
            lkpAddIndexValue.Properties.ShowHeader = False
            objProfile.Dispose()

        Catch ex As Exception
            If _controlUseAt = UseAt.Desktop Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
#End Region

End Class
