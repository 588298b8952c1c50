' Shows the filename templates returned by a stored procedure and lets the user add, edit or
' delete one for a chosen profile. Choosing a profile in the lookup reloads dtIndex with that
' profile's properties and rebuilds a menu of placeholder items. Every menu item, and every fixed
' date, time and filename button, appends text to the filename box through Menuclick. On save,
' property-name placeholders are rewritten to property IDs by ConvertFileNameToID. The ID form is
' then checked for duplicates within the profile and sent to a save procedure, and the grid is
' reloaded. SMode, set by Add or Edit and cleared by Cancel, decides whether Save inserts or
' updates.
Imports System.Reflection
Imports DevExpress.XtraEditors
Imports JalraVex.ProfileIndex
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Base
Imports GalbeRio

''' <summary>
''' The form runs in two modes. In browse mode the grid is enabled, the entry panel is disabled and
''' Close is in front. In entry mode, set by Add or Edit, the grid is locked, so the focused row
''' stays the one being edited, and Cancel is in front.
''' </summary>
Public Class frmFilenameTemplate
    ''' <summary>
    ''' Preselected in the profile lookup when the form loads.
    ''' </summary>
    Dim ProfileID As String
    ''' <summary>
    ''' Sent to the fetch and save procedures, and compared with a row's CREATEDBY to decide who may
    ''' edit or delete it.
    ''' </summary>
    Dim UserID As String
    ''' <summary>
    ''' Holds PROPERTYNAME, PROPERTYID and DATATYPE rows for the profile last chosen in the lookup.
    ''' PopulateDynamicFields fills it and ConvertFileNameToID reads it, so conversion always uses
    ''' the currently selected profile.
    ''' </summary>
    Dim dtIndex As New DataTable
    ''' <summary>
    ''' The enum values themselves are not sent to the database. Save maps Add to INTID 0 and Edit
    ''' to INTID 1.
    ''' </summary>
    Enum SaveMode
        None = 0
        Add = 1
        Edit = 2
    End Enum
    ''' <summary>
    ''' Set by btnAdd and btnEdit and reset to None by Cancel. Save runs a duplicate check and fills
    ''' INTID and FILETEMPLATEID only for Add or Edit.
    ''' </summary>
    Private SMode As SaveMode

    Public Sub New(ByVal ProfileID As String, ByVal UserID As String)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.ProfileID = ProfileID
        Me.UserID = UserID
    End Sub

    ''' <summary>
    ''' The order matters here. FillProfile binds the lookup's data source before EditValue is set
    ''' to ProfileID. That change raises EditValueChanged, which builds the placeholder menu for the
    ''' starting profile.
    ''' </summary>
    Private Sub frmFilenameTemplate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The Type overload qualifies the resource name with mainModule's namespace, so the
            ' icon must be embedded under that namespace.
            newImage = New Icon(Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(mainModule), "AppIconClient.ico"))
            Me.Icon = newImage
            ' Starts in browse mode: entry is disabled and Save is off until Add or Edit is
            ' pressed.
            Me.pnlEntry.Enabled = False
            FillFilenameTemplate()
            FillProfile()
            lkpProfile.EditValue = ProfileID
            btnSave.Enabled = False
            btnClose.BringToFront()
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Calls FNT_GETDATA with INTID 1 and this user, then binds the result. Column setup is redone
    ''' on every reload because PopulateColumns recreates all columns from the new data source. If
    ''' the procedure omits any named column, Columns returns Nothing and the next setting throws.
    ''' The exception is logged and the grid is left partly configured.
    ''' </summary>
    Private Sub FillFilenameTemplate()
        Try
            Dim lstKeysCom As ArrayList = New ArrayList
            Dim lstValuesCom As ArrayList = New ArrayList
            lstKeysCom.Add("INTID")
            lstValuesCom.Add(1)
            lstKeysCom.Add("USERID")
            lstValuesCom.Add(UserID)
            lstKeysCom.Add("PROFILEID")
            ' The profile is passed as a database null, so this list does not follow the lookup's
            ' selection.
            lstValuesCom.Add(DBNull.Value)

            Dim dtFilemenate As DataTable = objDB.storeProcedureDataTable("FNT_GETDATA", lstKeysCom, lstValuesCom, Nothing)
            gdFileTemplate.DataSource = dtFilemenate
            gvFileTemplate.PopulateColumns()
            gvFileTemplate.OptionsBehavior.Editable = False
            ' Hidden columns stay in the bound data. FocusedRowChanged, Edit, Save and Delete
            ' still read PROFILEID, CREATEDBY and FILETEMPLATEID from them.
            gvFileTemplate.Columns("FILETEMPLATEID").Visible = False
            gvFileTemplate.Columns("CREATED").Visible = False
            gvFileTemplate.Columns("CREATEDBY").Visible = False
            gvFileTemplate.Columns("TEMPLATETYPE").Visible = False
            gvFileTemplate.Columns("PROFILEID").Visible = False
            gvFileTemplate.Columns("FILENAMEIDVALUE").Visible = False
            gvFileTemplate.Columns("FILENAME").Caption = "Name"
            gvFileTemplate.Columns("PUBLICPRIVATE").Caption = "Public?"
            gvFileTemplate.Columns("PROFILENAME").Caption = "Profile"
            gvFileTemplate.Columns("FULLNAME").Caption = "Created By"

            gvFileTemplate.Columns("FILENAME").VisibleIndex = 0
            gvFileTemplate.Columns("PROFILENAME").VisibleIndex = 1
            gvFileTemplate.Columns("PUBLICPRIVATE").VisibleIndex = 2
            gvFileTemplate.Columns("FULLNAME").VisibleIndex = 3

            gvFileTemplate.Columns("FILENAME").Width = 270
            gvFileTemplate.Columns("PROFILENAME").Width = 100
            gvFileTemplate.Columns("PUBLICPRIVATE").Width = 50
            gvFileTemplate.Columns("FULLNAME").Width = 110
            ' With no rows there is nothing to edit or delete, so only Add stays usable.
            If dtFilemenate.Rows.Count = 0 Then
                btnDelete.Enabled = False
                btnEdit.Enabled = False
            Else
                btnDelete.Enabled = True
                btnEdit.Enabled = True
            End If

        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Binds every profile to the lookup, storing PROFILEID as the value and showing only
    ''' PROFILENAME. The columns are added rather than replaced, so this is meant to run once, from
    ''' Load. The profile object is disposed after binding, but the returned table stays bound to
    ''' the lookup.
    ''' </summary>
    Private Sub FillProfile()
        Try
            Dim objProfile As New JalraVex.ProfileIndex.Profile
            Dim dtProfiles As New DataTable
            dtProfiles = objProfile.GetAllProfiles
            lkpProfile.Properties.DataSource = dtProfiles
            lkpProfile.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("PROFILEID"))
            lkpProfile.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("PROFILENAME"))
            lkpProfile.Properties.DisplayMember = "PROFILENAME"
            lkpProfile.Properties.ValueMember = "PROFILEID"
            lkpProfile.Properties.Columns("PROFILEID").Visible = False
            lkpProfile.Properties.ShowHeader = False
            objProfile.Dispose()
        Catch ex As Exception
            WriteLogError(, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the placeholder menu from the properties linked to the given profile, sorted by
    ''' name. Apostrophes in the ID are doubled before it is placed in the SQL literal. A Date
    ''' property gets a submenu with five buttons; any other property gets one button. For example,
    ''' a Date property "Due" yields a submenu "&lt;&lt;Due&gt;&gt;" holding "&lt;&lt;Due:
    ''' Date&gt;&gt;", "&lt;&lt;Due: DD&gt;&gt;", "&lt;&lt;Due: MM&gt;&gt;", "&lt;&lt;Due:
    ''' MMM&gt;&gt;" and "&lt;&lt;Due: YYYY&gt;&gt;".
    ''' </summary>
    Private Sub PopulateDynamicFields(ByVal ProfileID As String)
        Try

            dtIndex = objDB.cmdDataTable("SELECT PR.PROPERTYNAME,PR.PROPERTYID,PR.DATATYPE " _
                & "FROM PROPERTIES PR, PROFILEPROPERTIES PP " _
                & "WHERE PP.PROFILEID IN ('" & ProfileID.Replace("'", "''") & "') AND PP.PROPERTYID = " _
                & "PR.PROPERTYID ORDER BY PR.PROPERTYNAME")
            ' Old links are cleared first, so switching profiles does not stack one profile's
            ' items on another's.
            tbstIndex.ItemLinks.Clear()
            ' A Short counter means more than 32767 property rows overflows the loop bound. The
            ' exception is caught and logged, leaving the menu partly built.
            Dim ColCnt As Short
            For ColCnt = 0 To dtIndex.Rows.Count - 1
                If dtIndex.Rows(ColCnt)("DATATYPE").ToString = "Date" Then
                    ' The submenu itself inserts nothing. Only its child buttons are wired to the
                    ' click handler.
                    Dim tbstITem As New BarSubItem(BarManager1, "<<" & dtIndex.Rows(ColCnt)("PROPERTYNAME").ToString & ">>")
                    tbstITem.Tag = dtIndex.Rows(ColCnt)("PROPERTYID").ToString
                    tbstIndex.AddItem(tbstITem)
                    Dim barItem As New BarButtonItem(BarManager1, "<<" & dtIndex.Rows(ColCnt)("PROPERTYNAME").ToString & ": Date>>")
                    barItem.Tag = dtIndex.Rows(ColCnt)("PROPERTYID").ToString & ": Date"
                    tbstITem.AddItem(barItem)
                    AddHandler barItem.ItemClick, AddressOf barbtnitem_itemclick

                    Dim barItemDD As New BarButtonItem(BarManager1, "<<" & dtIndex.Rows(ColCnt)("PROPERTYNAME").ToString & ": DD>>")
                    barItemDD.Tag = dtIndex.Rows(ColCnt)("PROPERTYID").ToString & ": DD"
                    tbstITem.AddItem(barItemDD)
                    AddHandler barItemDD.ItemClick, AddressOf barbtnitem_itemclick

                    Dim barItemMM As New BarButtonItem(BarManager1, "<<" & dtIndex.Rows(ColCnt)("PROPERTYNAME").ToString & ": MM>>")
                    barItemMM.Tag = dtIndex.Rows(ColCnt)("PROPERTYID").ToString & ":MM"
                    tbstITem.AddItem(barItemMM)
                    AddHandler barItemMM.ItemClick, AddressOf barbtnitem_itemclick

                    Dim barItemMMM As New BarButtonItem(BarManager1, "<<" & dtIndex.Rows(ColCnt)("PROPERTYNAME").ToString & ": MMM>>")
                    barItemMMM.Tag = dtIndex.Rows(ColCnt)("PROPERTYID").ToString & ": MMM"
                    tbstITem.AddItem(barItemMMM)
                    AddHandler barItemMMM.ItemClick, AddressOf barbtnitem_itemclick

                    Dim barItemYYYY As New BarButtonItem(BarManager1, "<<" & dtIndex.Rows(ColCnt)("PROPERTYNAME").ToString & ": YYYY>>")
                    barItemYYYY.Tag = dtIndex.Rows(ColCnt)("PROPERTYID").ToString & ": YYYY"
                    tbstITem.AddItem(barItemYYYY)
                    AddHandler barItemYYYY.ItemClick, AddressOf barbtnitem_itemclick


                Else
                    ' A non-date property inserts a single "<<Name>>" placeholder.
                    Dim barItem As New BarButtonItem(BarManager1, "<<" & dtIndex.Rows(ColCnt)("PROPERTYNAME").ToString & ">>")
                    barItem.Tag = dtIndex.Rows(ColCnt)("PROPERTYID").ToString
                    tbstIndex.AddItem(barItem)
                    AddHandler barItem.ItemClick, AddressOf barbtnitem_itemclick
                End If

            Next
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Appends the clicked item's caption, not its Tag. The filename box therefore holds readable
    ''' property names until Save converts them.
    ''' </summary>
    Private Sub barbtnitem_itemclick(ByVal sender As Object, ByVal e As ItemClickEventArgs)
        Try
            Menuclick(e.Item.Caption)
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every insert funnels through here. Text is always appended at the end of the box, whatever
    ''' the caret position.
    ''' </summary>
    Private Sub Menuclick(ByVal str As String)
        Try
            txtFileName.Text = txtFileName.Text & str
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Changing the profile rebuilds the menu and clears the filename. Placeholders from the
    ''' previous profile would not be found in the new dtIndex and would be saved unconverted. A
    ''' cleared lookup (Nothing) leaves both the menu and the text unchanged.
    ''' </summary>
    Private Sub lkpProfile_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lkpProfile.EditValueChanged
        Try
            If lkpProfile.EditValue IsNot Nothing Then
                PopulateDynamicFields(lkpProfile.EditValue)
                txtFileName.Text = ""
            End If
        Catch ex As Exception
            WriteLogError(, ex)
        End Try

    End Sub

    ''' <summary>
    ''' The fixed date and time tokens below belong to no property, so ConvertFileNameToID leaves
    ''' them as typed. The one exception is a profile property with the same name, such as "DD":
    ''' that token would be rewritten to the property's ID.
    ''' </summary>
    Private Sub popbtnDDMMYYYY_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnDDMMYYYY.ItemClick
        Try
            Menuclick("<<DDMMYYYY>>")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub popbtnMMDDYYYY_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnMMDDYYYY.ItemClick
        Try
            Menuclick("<<MMDDYYYY>>")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub popbtnYYYYMMDD_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnYYYYMMDD.ItemClick
        Try
            Menuclick("<<YYYYMMDD>>")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub popbtnDD_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnDD.ItemClick
        Try
            Menuclick("<<DD>>")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub popbtnDDD_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnDDD.ItemClick
        Try
            Menuclick("<<DDD>>")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub popbtnMM_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnMM.ItemClick
        Try
            Menuclick("<<MM>>")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub popbtnMMM_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnMMM.ItemClick
        Try
            Menuclick("<<MMM>>")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub popbtnYY_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnYY.ItemClick
        Try
            Menuclick("<<YY>>")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub popbtnYYYY_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnYYYY.ItemClick
        Try
            Menuclick("<<YYYY>>")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub popbtnHHmmss_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnHHmmss.ItemClick
        Try
            Menuclick("<<HHmmss>>")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub popbtnhhmmsstt_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnhhmmsstt.ItemClick
        Try
            Menuclick("<<hhmmsstt>>")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub popbtnHH_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnHH.ItemClick
        Try
            Menuclick("<<HH>>")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub popbtnhh1_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnhh1.ItemClick
        Try
            Menuclick("<<hh>>")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub popbtnmm1_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnmm1.ItemClick
        Try
            Menuclick("<<mm>>")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub popbtnss_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnss.ItemClick
        Try
            Menuclick("<<ss>>")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub popbtntt_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtntt.ItemClick
        Try
            Menuclick("<<tt>>")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The folder separator is inserted as a plain backslash, with no angle brackets.
    ''' </summary>
    Private Sub tbtnfolderseptr_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnfolderseptr.ItemClick
        Try
            Menuclick("\")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a token for the source file's name. Like the date tokens, it passes through
    ''' conversion unchanged unless a property is named FILENAME.
    ''' </summary>
    Private Sub tbtnOriginalflnm_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnOriginalflnm.ItemClick
        Try
            Menuclick("<<FILENAME>>")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the focused row into the entry controls. The lookup must be set before the text.
    ''' Setting EditValue raises EditValueChanged, which clears txtFileName, so setting the text
    ''' first would lose it. A null PUBLICPRIVATE cell would fail the Boolean assignment; that
    ''' failure is logged.
    ''' </summary>
    Private Sub gvFileTemplate_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gvFileTemplate.FocusedRowChanged
        Try
            lkpProfile.EditValue = gvFileTemplate.GetRowCellValue(gvFileTemplate.FocusedRowHandle, "PROFILEID")
            txtFileName.Text = gvFileTemplate.GetRowCellValue(gvFileTemplate.FocusedRowHandle, "FILENAME")
            chkPublic.Checked = gvFileTemplate.GetRowCellValue(gvFileTemplate.FocusedRowHandle, "PUBLICPRIVATE")
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the currently selected profile and starts with an empty, private template. The grid is
    ''' locked so the focused row cannot change while entering. Edit and Delete are turned off, but
    ''' Add stays enabled.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            SMode = SaveMode.Add
            Me.pnlEntry.Enabled = True
            Me.gdFileTemplate.Enabled = False
            txtFileName.Text = ""
            chkPublic.Checked = False
            Me.btnSave.Enabled = True
            Me.btnEdit.Enabled = False
            Me.btnDelete.Enabled = False
            btnCancel.BringToFront()
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same permission rule as Delete. A private template can be edited only by its
    ''' creator. A public one can be edited by its creator or by a user holding the SETTEMPLATE
    ''' application right.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Try
            If gvFileTemplate.RowCount = 0 Then
                Return
            ElseIf gvFileTemplate.SelectedRowsCount = 0 Or gvFileTemplate.FocusedRowHandle < 0 Then
                XtraMessageBox.Show("Please select record.", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            If Convert.ToBoolean(gvFileTemplate.GetRowCellValue(gvFileTemplate.FocusedRowHandle, "PUBLICPRIVATE")) = True Then
                If gvFileTemplate.GetRowCellValue(gvFileTemplate.FocusedRowHandle, "CREATEDBY") <> UserID Then
                    If Not Applicationright(APPRIGHT.SETTEMPLATE, UserID) Then
                        XtraMessageBox.Show("You do not have sufficient privileges to perform the requested operation.", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return
                    End If
                End If
            Else
                If gvFileTemplate.GetRowCellValue(gvFileTemplate.FocusedRowHandle, "CREATEDBY") <> UserID Then
                    XtraMessageBox.Show("You do not have sufficient privileges to perform the requested operation.", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End If
            End If
            SMode = SaveMode.Edit
            ' The entry may still hold the dialog's profile or an Add's cleared name, so it is
            ' filled from the focused row that Save updates.
            gvFileTemplate_FocusedRowChanged(gvFileTemplate, Nothing)
            Me.pnlEntry.Enabled = True
            Me.gdFileTemplate.Enabled = False
            Me.btnSave.Enabled = True
            Me.btnAdd.Enabled = False
            Me.btnDelete.Enabled = False
            btnCancel.BringToFront()
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Returns to browse mode without saving. The entry controls keep whatever text they had but
    ''' are disabled. Edit and Delete are re-enabled only if the grid has rows.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            SMode = SaveMode.None
            Me.pnlEntry.Enabled = False
            Me.gdFileTemplate.Enabled = True
            Me.btnSave.Enabled = False
            Me.btnAdd.Enabled = True
            If gvFileTemplate.RowCount = 0 Then
                Me.btnDelete.Enabled = False
                Me.btnEdit.Enabled = False
            Else
                Me.btnDelete.Enabled = True
                Me.btnEdit.Enabled = True
            End If
            btnClose.BringToFront()
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Checks the profile first, then the filename. Either failure shows a message and leaves the
    ''' form in entry mode.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            If lkpProfile.EditValue Is Nothing Or lkpProfile.EditValue = "" Then
                XtraMessageBox.Show("Please select profile.", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            If txtFileName.Text.Trim = "" Then
                XtraMessageBox.Show("Please enter filename.", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            ' Converted before the duplicate check, so templates are compared by property ID
            ' rather than by display name. For example, if "Invoice No" has PROPERTYID 7, then
            ' "<<Invoice No>>_<<YYYY>>" becomes "<<7>>_<<YYYY>>".
            Dim strFLIDValue As String = ConvertFileNameToID(txtFileName.Text)

            If SMode = SaveMode.Add Then 'Add/Edit
                ' For Add, any template in the same profile with the same ID form counts as a
                ' duplicate.
                If objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FILENAMETEMPLATE WHERE PROFILEID='" & CStr(lkpProfile.EditValue).Replace("'", "''") & "' AND FILENAMEIDVALUE = '" & strFLIDValue.Replace("'", "''") & "'") > 0 Then
                    XtraMessageBox.Show("Filename template with the same value already exists.", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If
            ElseIf SMode = SaveMode.Edit Then
                ' For Edit, the edited row's own FILETEMPLATEID is excluded, so saving a template
                ' unchanged does not match itself. The focused row is still the edited one because
                ' the grid is locked during entry.
                If objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FILENAMETEMPLATE WHERE PROFILEID='" & CStr(lkpProfile.EditValue).Replace("'", "''") & "' AND FILETEMPLATEID <> " & gvFileTemplate.GetRowCellValue(gvFileTemplate.FocusedRowHandle, "FILETEMPLATEID") & " AND FilenameIdValue = '" & strFLIDValue.Replace("'", "''") & "'") > 0 Then
                    XtraMessageBox.Show("Filename template with the same value already exists.", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End If
            End If

            Dim lstKeys As ArrayList = New ArrayList
            Dim lstValues As ArrayList = New ArrayList

            ' Add sends INTID 0 with a null template ID; Edit sends INTID 1 with the focused row's
            ' ID. SaveMode.None adds neither key.
            Select Case SMode
                Case SaveMode.Add
                    lstKeys.Add("INTID")
                    lstValues.Add(0)
                    lstKeys.Add("FILETEMPLATEID")
                    lstValues.Add(DBNull.Value)
                Case SaveMode.Edit
                    lstKeys.Add("INTID")
                    lstValues.Add(1)
                    lstKeys.Add("FILETEMPLATEID")
                    lstValues.Add(gvFileTemplate.GetRowCellValue(gvFileTemplate.FocusedRowHandle, "FILETEMPLATEID"))
            End Select

            lstKeys.Add("USERID")
            lstValues.Add(UserID)
            lstKeys.Add("TEMPLATETYPE")
            lstValues.Add(2)
            lstKeys.Add("PROFILEID")
            lstValues.Add(lkpProfile.EditValue)
            ' Both forms are stored: the readable text with property names, and the ID form used
            ' for duplicate checks.
            lstKeys.Add("FILENAME")
            lstValues.Add(txtFileName.Text)
            lstKeys.Add("FILENAMEIDVALUE")
            lstValues.Add(strFLIDValue)
            lstKeys.Add("PUBLICPRIVATE")
            lstValues.Add(chkPublic.Checked)
            ' If the procedure throws, the exception is logged and the form stays in entry mode.
            ' Otherwise the form returns to browse mode and reloads the grid.
            objDB.storeProcedureNonQuery("FNT_SAVEDATA", lstKeys, lstValues)
            Me.pnlEntry.Enabled = False
            Me.gdFileTemplate.Enabled = True
            Me.btnSave.Enabled = False
            Me.btnEdit.Enabled = True
            Me.btnDelete.Enabled = True
            Me.btnAdd.Enabled = True
            btnClose.BringToFront()
            FillFilenameTemplate()
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites each "&lt;&lt;PropertyName...&gt;&gt;" placeholder for the current dtIndex
    ''' properties into "&lt;&lt;PropertyID...&gt;&gt;". Date properties also cover their ": Date",
    ''' ": DD", ": MM", ": MMM" and ": YYYY" forms. String.Replace is case-sensitive, so a name
    ''' typed in different case stays unconverted. Text outside known placeholders is returned
    ''' unchanged. On an error the method logs it and returns an empty string.
    ''' </summary>
    Private Function ConvertFileNameToID(ByVal strFilename As String) As String
        Try
            Dim ColCnt As Short
            For ColCnt = 0 To dtIndex.Rows.Count - 1
                If dtIndex.Rows(ColCnt)("DATATYPE").ToString = "Date" Then
                    strFilename = strFilename.Replace("<<" & dtIndex.Rows(ColCnt)("PROPERTYNAME").ToString & ": DD>>", "<<" & dtIndex.Rows(ColCnt)("PROPERTYID").ToString & ": DD>>")
                    strFilename = strFilename.Replace("<<" & dtIndex.Rows(ColCnt)("PROPERTYNAME").ToString & ": MM>>", "<<" & dtIndex.Rows(ColCnt)("PROPERTYID").ToString & ": MM>>")
                    strFilename = strFilename.Replace("<<" & dtIndex.Rows(ColCnt)("PROPERTYNAME").ToString & ": MMM>>", "<<" & dtIndex.Rows(ColCnt)("PROPERTYID").ToString & ": MMM>>")
                    strFilename = strFilename.Replace("<<" & dtIndex.Rows(ColCnt)("PROPERTYNAME").ToString & ": YYYY>>", "<<" & dtIndex.Rows(ColCnt)("PROPERTYID").ToString & ": YYYY>>")
                    strFilename = strFilename.Replace("<<" & dtIndex.Rows(ColCnt)("PROPERTYNAME").ToString & ": Date>>", "<<" & dtIndex.Rows(ColCnt)("PROPERTYID").ToString & ": Date>>")
                    strFilename = strFilename.Replace("<<" & dtIndex.Rows(ColCnt)("PROPERTYNAME").ToString & ">>", "<<" & dtIndex.Rows(ColCnt)("PROPERTYID").ToString & ">>")
                Else
                    strFilename = strFilename.Replace("<<" & dtIndex.Rows(ColCnt)("PROPERTYNAME").ToString & ">>", "<<" & dtIndex.Rows(ColCnt)("PROPERTYID").ToString & ">>")

                End If
            Next
            Return strFilename
        Catch ex As Exception
            WriteLogError(, ex)
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Setting DialogResult closes the form when it was shown with ShowDialog, and tells the caller
    ''' it was cancelled.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            WriteLogError(, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same selection and permission checks as Edit. After a confirmed delete, the grid is
    ''' reloaded, which also updates the Edit and Delete buttons for the new row count.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            If gvFileTemplate.RowCount = 0 Then
                Return
            ElseIf gvFileTemplate.SelectedRowsCount = 0 Or gvFileTemplate.FocusedRowHandle < 0 Then
                XtraMessageBox.Show("Please select record.", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If Convert.ToBoolean(gvFileTemplate.GetRowCellValue(gvFileTemplate.FocusedRowHandle, "PUBLICPRIVATE")) = True Then
                If gvFileTemplate.GetRowCellValue(gvFileTemplate.FocusedRowHandle, "CREATEDBY") <> UserID Then
                    If Not Applicationright(APPRIGHT.SETTEMPLATE, UserID) Then
                        XtraMessageBox.Show("You do not have sufficient privileges to perform the requested operation.", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                End If
            Else
                If gvFileTemplate.GetRowCellValue(gvFileTemplate.FocusedRowHandle, "CREATEDBY") <> UserID Then
                    XtraMessageBox.Show("You do not have sufficient privileges to perform the requested operation.", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
            End If
            ' Any answer other than Yes leaves the template in place.
            If XtraMessageBox.Show("Are you sure you want to delete selected template?", strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Dim lstkeys As New ArrayList
                Dim lstvalues As New ArrayList
                lstkeys.Add("FILETEMPLATEID")
                lstvalues.Add(gvFileTemplate.GetRowCellValue(gvFileTemplate.FocusedRowHandle, "FILETEMPLATEID"))
                objDB.storeProcedureNonQuery("FNT_DELETE", lstkeys, lstvalues)
                FillFilenameTemplate()
            End If
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub
End Class
