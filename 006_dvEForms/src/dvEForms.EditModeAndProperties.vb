' Loads a saved eForm into the designer's editors, sets defaults for a new form, prepares the
' version-notes grid, and keeps the property navigation bar in step with the chosen profile. The
' ConnectionString setter creates objDB, which every database read here needs; FormID then names
' the form that fillDetailsInEditMode reads through a stored procedure. versionDisplay must run
' before fillDetailsInEditMode, because it adds the columns that the version-history rows are
' written into; without them that last step throws and is only logged. The field definitions are
' split into dtMaster (HEADER rows) and dtChild (all others), and the profile handler later
' removes from dtChild the rows that belong to the previous profile's properties. Errors are
' logged to the client or server log according to ControlUseAt, and shown only when show_error is
' set.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports GalbeRio.ModMain


Partial Public Class dvEForms
    Inherits System.Windows.Forms.UserControl
#Region " Fill Details in  Edit Mode "

    ''' <summary>
    ''' Loads the saved form named by _FormID into every editor. Table 0 row 0 holds the form and
    ''' table 1 holds its version history. Any exception is logged and ends the load, so every step after
    ''' the failing one is skipped, including the version history.
    ''' </summary>
    Private Sub fillDetailsInEditMode()
        Try
            Dim ds As New DataSet
            Dim spNames As New ArrayList, spValues As New ArrayList
            spNames.Add("FORMID")
            spValues.Add(_FormID)

            ' The procedure takes the single FORMID parameter. Table 0 must have at least one row,
            ' and table 1 must exist. If row 0 is missing, the next line throws and the outer
            ' Catch ends the load with nothing filled.
            ds = objDB.storeProcedureDataset("EFORM_DATADETAILS", spNames, spValues, Nothing, Nothing, Nothing, Nothing)


            txtFname.Text = ds.Tables(0).Rows(0).Item("FORMNAME")
            memoDesc.Text = ds.Tables(0).Rows(0).Item("FORMDESC")
            lkpProfile.EditValue = ds.Tables(0).Rows(0).Item("ASSIGNEDPROFILE")
            ' A CATEGORY of 0 means the form has no category, so the lookup is cleared rather than
            ' pointed at a key that does not exist.
            If ds.Tables(0).Rows(0).Item("CATEGORY") = 0 Then
                lkpCategory.EditValue = Nothing
            Else
                lkpCategory.EditValue = ds.Tables(0).Rows(0).Item("CATEGORY")
            End If
            lblVersion.Text = ds.Tables(0).Rows(0).Item("VERSIONNO").ToString

            ' These fields hold the loaded version's ID, number and notes for other members of the
            ' class; they are strings even when the columns are numeric.
            versionID = ds.Tables(0).Rows(0).Item("VERSIONID").ToString
            previousVersionNo = ds.Tables(0).Rows(0).Item("VERSIONNO").ToString
            previousVersionNotes = ds.Tables(0).Rows(0).Item("VERSIONNOTES").ToString
            ' A true PUBLISHMODE selects the second radio item (index 1), and false selects the
            ' first.
            If ds.Tables(0).Rows(0).Item("PUBLISHMODE") Then
                rdgPublishMode.SelectedIndex = 1
            Else
                rdgPublishMode.SelectedIndex = 0
            End If


            txtFormTitle.Text = ds.Tables(0).Rows(0).Item("FORMTITLE")
            ' An empty title is stored as DBNull in the editor so that it holds no value instead
            ' of an empty string; the footer below is handled the same way.
            If txtFormTitle.Text = "" Then txtFormTitle.EditValue = DBNull.Value
            txtFooter.Text = ds.Tables(0).Rows(0).Item("FOOTER")
            If txtFooter.Text = "" Then txtFooter.EditValue = DBNull.Value
            counterValue = ds.Tables(0).Rows(0).Item("COUNTERCURRENTPOSSITION")
            counterStartsFrom = ds.Tables(0).Rows(0).Item("COUNTERSTARTSFROM")
            dtmOldDate = ds.Tables(0).Rows(0).Item("CREATEDDATE")

            ' DBNull.ToString gives an empty string, so a form without a logo skips the Byte()
            ' cast, which would otherwise fail.
            If ds.Tables(0).Rows(0).Item("FORMLOGO").ToString <> "" Then
                Dim arrImage As Byte() = DirectCast(ds.Tables(0).Rows(0).Item("FORMLOGO"), Byte())
                Dim ms As New IO.MemoryStream(arrImage)
                picLogo.Image = System.Drawing.Image.FromStream(ms)
            End If


            ' A DBNull template gives Nothing here. Only the WORD and EXCEL branches below use it.
            Dim arrtemplate As Byte() = TryCast(ds.Tables(0).Rows(0).Item("DOCTEMPLATE"), Byte())

            docSelectType = ds.Tables(0).Rows(0).Item("DOCTYPE").ToString
            ' DOCTYPE decides which editor shows the template: WORD goes to the rich-edit control
            ' and EXCEL to the spreadsheet. Any other value loads nothing and captions the next
            ' button as Skip instead of Next.
            If docSelectType = "WORD" Then
                Dim oInit As New DevExpress.XtraRichEdit.RichEditDocumentServer
                Dim obj As New IO.MemoryStream(arrtemplate)
                RichEditControl1.LoadDocument(obj, DevExpress.XtraRichEdit.DocumentFormat.OpenXml)
                oInit.Dispose()
                SpreadsheetControl1.Visible = False
                RichEditControl1.Visible = True
                btnNext2.Text = My.Resources.NextCaption
            ElseIf docSelectType = "EXCEL" Then
                SpreadsheetControl1.LoadDocument(arrtemplate, DevExpress.Spreadsheet.DocumentFormat.OpenXml)
                SpreadsheetControl1.Visible = True
                RichEditControl1.Visible = False
                btnNext2.Text = My.Resources.NextCaption
            Else
                btnNext2.Text = My.Resources.Skip
            End If
            ' IIf maps each stored boolean to a radio index, with True giving 1 and False giving
            ' 0; PROMPTFORLOCATION below follows the same mapping.
            rbnDocumentSaveType.SelectedIndex = IIf(ds.Tables(0).Rows(0).Item("SAVEDOCAS"), 1, 0)
            chkSaveOriginal.Checked = ds.Tables(0).Rows(0).Item("SAVEORGINAL")
            chkAllowExtUser.Checked = ds.Tables(0).Rows(0).Item("ALLOWEXTUSER")
            chkPublicLink.Checked = ds.Tables(0).Rows(0).Item("CREATEPUBLICLINK")
            rbnSaveDestFolder.SelectedIndex = IIf(ds.Tables(0).Rows(0).Item("PROMPTFORLOCATION"), 1, 0)
            ' The folder path is parsed only for a fixed destination (index 0). DESTFOLDER holds
            ' two parts separated by "♠". The last "\" segment of the first part is turned into a
            ' display name by the NAMEPATH function, and the second part is appended. For example,
            ' "A\B\C♠Docs" shows NAMEPATH("C") followed by "\Docs". Without a "♠", First and Last
            ' return the same whole string.
            If rbnSaveDestFolder.SelectedIndex = 0 Then
                dynamicFolderpath = ds.Tables(0).Rows(0).Item("DESTFOLDER").ToString
                Dim strLastFolder As String = ds.Tables(0).Rows(0).Item("DESTFOLDER").ToString.Split("♠").First.ToString
                Dim strFirstFolder As String = ds.Tables(0).Rows(0).Item("DESTFOLDER").ToString.Split("♠").Last.ToString
                strLastFolder = strLastFolder.Split("\").Last.ToString

                If strLastFolder.Trim.ToString <> "" Then
                    strLastFolder = objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH('" & strLastFolder.Replace("'", "''") & "','X')", False)
                    btnDestFolder.Text = strLastFolder & "\" & strFirstFolder
                Else
                    btnDestFolder.Text = ""
                End If
            End If
            txtOrgFileName.Text = ds.Tables(0).Rows(0).Item("FILENAME")
            chkCreateNewVersion.Checked = ds.Tables(0).Rows(0).Item("CREATEVERSION")

            DvAttachment1.ClearAttachment()
            ' USERSECURITY is a comma list of IDs. Those starting with UR are looked up as user
            ' names and GR as group names. Any other prefix, WR included, is still added with an
            ' empty name. Empty entries are skipped, so "UR1,,GR2," yields two list items.
            For Each strUsers As String In ds.Tables(0).Rows(0).Item("USERSECURITY").Split(",")
                Dim strName As String = ""
                If strUsers = "" Then Continue For
                If strUsers.StartsWith("UR") Then
                    strName = objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" & strUsers.Replace("'", "''") & "'", False)
                ElseIf strUsers.StartsWith("GR") Then
                    strName = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & strUsers.Replace("'", "''") & "'", False)
                ElseIf strUsers.StartsWith("WR") Then
                End If
                DvAttachment1.AddListItem(strName, strUsers, "")
            Next

            dvAttachTo.ClearAttachment()
            ' Fills the notification list from USERNOTIFICATION, using the same prefix rules as
            ' the security list above.
            For Each strUsers As String In ds.Tables(0).Rows(0).Item("USERNOTIFICATION").Split(",")
                Dim strName As String = ""
                If strUsers = "" Then Continue For
                If strUsers.StartsWith("UR") Then
                    strName = objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" & strUsers.Replace("'", "''") & "'", False)
                ElseIf strUsers.StartsWith("GR") Then
                    strName = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & strUsers.Replace("'", "''") & "'", False)
                ElseIf strUsers.StartsWith("WR") Then
                End If
                dvAttachTo.AddListItem(strName, strUsers, "")
            Next

            ' Both field tables are cleared first so that loading again does not duplicate headers
            ' or fields.
            dtChild.Rows.Clear()
            dtMaster.Rows.Clear()
            Dim dtDetails As DataTable = Nothing
            ' A failed deserialization is logged and leaves an empty table, so the field tables
            ' stay empty and the version history still loads.
            Try
                dtDetails = deserializeTable(ds.Tables(0).Rows(0).Item("TABLEDETAIL"))
            Catch ex As Exception
                If ControlUseAt = UseAt.Client Then
                    WriteLogError(LogLocation.Client, ex)
                ElseIf ControlUseAt = UseAt.Server Then
                    WriteLogError(LogLocation.Server, ex)
                End If
                If show_error Then
                    MessageBox.Show(ex.ToString)
                End If
                dtDetails = New DataTable
            End Try
            ' First pass: only HEADER rows go to dtMaster, and only their ID and NAME are copied.
            For i As Integer = 0 To dtDetails.Rows.Count - 1
                If dtDetails.Rows(i)("TYPE").ToString = "HEADER" Then
                    Dim dr As DataRow = dtMaster.NewRow
                    dr("ID") = dtDetails.Rows(i)("ID").ToString
                    dr("NAME") = dtDetails.Rows(i)("NAME").ToString
                    dtMaster.Rows.Add(dr)
                End If
            Next
            ' Second pass: each TABLE row's VALUE is grid XML whose final row carries two flags in
            ' its first cell, such as "True,False", giving Edittable "True" and showColHeader
            ' "False". That flag row is removed, and VALUE is replaced by a MyItem object. A grid
            ' with no rows makes Rows(-1) throw, which ends the load through the outer Catch.
            For i As Integer = 0 To dtDetails.Rows.Count - 1
                If dtDetails.Rows(i)("TYPE") = "TABLE" Then
                    Dim myItem As New CustomEditor.MyItem
                    Dim dtGrid As DataTable = deserializeXML(dtDetails.Rows(i)("VALUE").ToString)
                    myItem.Edittable = dtGrid.Rows(dtGrid.Rows.Count - 1)(0).ToString.Split(",").First
                    myItem.showColHeader = dtGrid.Rows(dtGrid.Rows.Count - 1)(0).ToString.Split(",").Last
                    dtGrid.Rows.RemoveAt(dtGrid.Rows.Count - 1)
                    dtGrid.AcceptChanges()
                    myItem.dtGrid = dtGrid
                    dtDetails.Rows(i)("VALUE") = myItem
                End If
            Next
            ' Third pass: every non-HEADER row is copied to dtChild. It runs after the TABLE
            ' conversion so that those rows carry the MyItem and not the raw XML.
            For i As Integer = 0 To dtDetails.Rows.Count - 1
                If Not dtDetails.Rows(i)("TYPE") = "HEADER" Then
                    dtChild.ImportRow(dtDetails.Rows(i))
                End If
            Next
            dtMaster.AcceptChanges()
            dtChild.AcceptChanges()
            ' The create-new-version option is hidden once an existing form has been loaded.
            chkCreateNewVersion.Visible = False

            ' Each master row is expanded so that its child fields show. BeginUpdate and EndUpdate
            ' batch the repaint, and UpdateGridHeight then fits the grid to the expanded rows.
            GridView2.BeginUpdate()
            For i As Int16 = 0 To GridView2.RowCount - 1
                GridView2.ExpandMasterRow(i)
            Next
            GridView2.EndUpdate()
            UpdateGridHeight()
            dtVersionNotes.Rows.Clear()


            ' Copies the version history from table 1. This needs the columns that versionDisplay
            ' added to dtVersionNotes.
            For i As Integer = 0 To ds.Tables(1).Rows.Count - 1
                Dim dr As DataRow = dtVersionNotes.NewRow
                dr("VERSIONID") = ds.Tables(1).Rows(i)("VERSIONID").ToString
                dr("VERSIONNO") = ds.Tables(1).Rows(i)("VERSIONNO").ToString
                dr("VERSIONNOTE") = ds.Tables(1).Rows(i)("VERSIONNOTES").ToString
                dr("DATE") = ds.Tables(1).Rows(i)("VERSIONDATE")
                dtVersionNotes.Rows.Add(dr)
            Next
            dtVersionNotes.AcceptChanges()
        Catch ex As Exception
            ' If ControlUseAt is neither Client nor Server, the error is not logged at all and can
            ' only appear through show_error.
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub


#End Region
#Region "Fill Fields"

    ''' <summary>
    ''' Sets the defaults for a new form: save-as index 1, keep the original, allow external users,
    ''' and use a fixed destination folder (index 0). Unlike the other handlers, it always logs to
    ''' the server log.
    ''' </summary>
    Private Sub fillfields()
        Try
            rbnDocumentSaveType.SelectedIndex = 1
            chkSaveOriginal.Checked = True
            chkAllowExtUser.Checked = True
            rbnSaveDestFolder.SelectedIndex = 0
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
#End Region
#Region " Version Display "

    ''' <summary>
    ''' Adds the four columns that fillDetailsInEditMode fills, binds the table to the grid, and
    ''' then captions, locks and sizes the grid columns. VERSIONID stays hidden but remains in the
    ''' data.
    ''' </summary>
    Private Sub versionDisplay(ByVal id As String)
        Try
            dtVersionNotes.Columns.Add("VERSIONID")
            dtVersionNotes.Columns.Add("VERSIONNO")
            dtVersionNotes.Columns.Add("VERSIONNOTE")
            dtVersionNotes.Columns.Add("DATE")

            ' Binding happens after the columns are added, so the grid creates columns with these
            ' names for the lines below to address.
            gdVersionNotes.DataSource = dtVersionNotes
            gvVersionNotes.Columns("VERSIONNO").Caption = My.Resources.VersionNo
            gvVersionNotes.Columns("VERSIONNOTE").Caption = My.Resources.VersionNotes
            gvVersionNotes.Columns("DATE").Caption = My.Resources.VersionDate
            gvVersionNotes.Columns("VERSIONID").OptionsColumn.AllowEdit = False
            gvVersionNotes.Columns("VERSIONNO").OptionsColumn.AllowEdit = False
            gvVersionNotes.Columns("VERSIONNOTE").OptionsColumn.AllowEdit = False
            gvVersionNotes.Columns("DATE").OptionsColumn.AllowEdit = False

            gvVersionNotes.Columns("VERSIONID").Visible = False
            gvVersionNotes.Columns("VERSIONNO").Width = 40
            gvVersionNotes.Columns("VERSIONNOTE").Width = 190
            gvVersionNotes.Columns("DATE").Width = 100


            If id = "" Then
                Return
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Properties"

    Public Property UserID() As String
        Get
            Return _UserID
        End Get
        Set(ByVal Value As String)
            _UserID = Value
        End Set
    End Property


    ''' <summary>
    ''' Setting the connection string rebuilds objDB and then reloads the profile list into
    ''' dtProfiles. An empty string leaves any existing connection unchanged and skips the reload.
    ''' If OpenConnection fails after closing the old connection, objDB stays Nothing and the reload
    ''' is skipped.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return _ConString
        End Get
        Set(ByVal Value As String)
            _ConString = Value
            OpenConnection(Value)

            If Not Value = "" AndAlso Not objDB Is Nothing Then
                dtProfiles = objDB.cmdDataTable("SELECT PROFILEID, PROFILENAME FROM PROFILE")
            End If
        End Set
    End Property


    ''' <summary>
    ''' fillDetailsInEditMode passes this value as the FORMID parameter, so it must be set before
    ''' that load runs.
    ''' </summary>
    Public Property FormID() As String
        Get
            Return _FormID
        End Get
        Set(ByVal Value As String)
            _FormID = Value
        End Set
    End Property


    Public Property Mode() As FormOpenMode
        Get
            Return _Mode
        End Get
        Set(ByVal Value As FormOpenMode)
            _Mode = Value
        End Set
    End Property


    ''' <summary>
    ''' Keeps the control's value and the module-level value equal, so logging here and in Module1
    ''' goes to the same location.
    ''' </summary>
    Public Property ControlUseAt() As UseAt
        Get
            Return _controlUseAt
        End Get
        Set(ByVal value As UseAt)
            _controlUseAt = value
            ' The property dialogs log by the module's controlUseAt.
            Module1.controlUseAt = value
        End Set
    End Property
#End Region

#Region "Open/ Close Connection"

    ''' <summary>
    ''' The old connection is closed before a new one is created, so objDB never points to two
    ''' connections at once. An empty string does nothing.
    ''' </summary>
    Private Sub OpenConnection(ByVal ConnectionString As String)
        Try
            If Not ConnectionString = "" Then
                CloseConnection()
                objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            End If
        Catch Exp As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, Exp)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, Exp)
            End If
            If show_error Then
                MessageBox.Show(Exp.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' objDB is set to Nothing after closing so that later checks for Nothing skip database work
    ''' instead of using a closed connection.
    ''' </summary>
    Private Sub CloseConnection()
        Try
            If Not objDB Is Nothing Then
                objDB.closeConnection()
                objDB = Nothing
            End If
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Rebuilds both property link groups for the newly selected profile, in SEQUENCE order. Each
    ''' item's Tag holds DATATYPE and REQUIREDFIELD joined by "♠", and its Name is "nbi" plus the
    ''' cleaned property name plus "11". Clicking an item goes to showMessage.
    ''' </summary>
    Private Sub lkpProfile_EditValueChanged(sender As Object, e As EventArgs) Handles lkpProfile.EditValueChanged
        Try
            nbInsertProp.ItemLinks.Clear()
            nbiInsertProp2.ItemLinks.Clear()
            Dim dtProperties As New DataTable()
            If Not objDB Is Nothing Then
                dtProperties = objDB.cmdDataTable("SELECT P.PROPERTYNAME, P.DATATYPE,PP.REQUIREDFIELD FROM PROPERTIES P INNER JOIN PROFILEPROPERTIES PP ON P.PROPERTYID = PP.PROPERTYID WHERE PP.PROFILEID = '" & Convert.ToString(CType(sender, LookUpEdit).EditValue).Replace("'", "''") & "' ORDER BY PP.SEQUENCE")


                For iRow As Integer = 0 To dtProperties.Rows.Count - 1
                    Dim navBarItem As DevExpress.XtraNavBar.NavBarItem
                    navBarItem = Me.NavBarControl1.Items.Add()
                    navBarItem.Caption = dtProperties.Rows(iRow).Item("PROPERTYNAME").ToString
                    navBarItem.Tag = dtProperties.Rows(iRow).Item("DATATYPE").ToString & "♠" & dtProperties.Rows(iRow).Item("REQUIREDFIELD").ToString
                    navBarItem.Name = "nbi" & RemoveSpecialChars(dtProperties.Rows(iRow).Item("PROPERTYNAME").ToString.Replace(" ", "")) & "11"

                    nbiInsertProp2.ItemLinks.Add(navBarItem)
                    AddHandler navBarItem.LinkClicked, AddressOf Me.showMessage
                Next
                nbiInsertProp2.Expanded = True
                ' On the first selection previousProfile is empty, so no fields are removed.
                If Not previousProfile = "" Then
                    dtProperties = objDB.cmdDataTable("SELECT PROPERTYNAME, DATATYPE,P.PROPERTYID FROM PROPERTIES P INNER JOIN PROFILEPROPERTIES PP ON P.PROPERTYID = PP.PROPERTYID WHERE PP.PROFILEID = '" & previousProfile.Replace("'", "''") & "'")

                    For iRow As Integer = 0 To dtProperties.Rows.Count - 1
                        ' Rows are matched on both PROPERTYID and TYPE equal to DATATYPE. Exit For
                        ' after Remove matters because removal shifts the rows while the loop
                        ' bound stays fixed; it also means only the first matching row per
                        ' property is removed.
                        For iChild As Integer = 0 To dtChild.Rows.Count - 1
                            If dtChild.Rows(iChild).Item("PROPERTYID").ToString = dtProperties.Rows(iRow).Item("PROPERTYID").ToString And dtChild.Rows(iChild).Item("TYPE").ToString = dtProperties.Rows(iRow).Item("DATATYPE").ToString Then
                                dtChild.Rows.Remove(dtChild.Rows(iChild))
                                Exit For
                            End If
                        Next
                    Next
                End If
                previousProfile = Convert.ToString(CType(sender, LookUpEdit).EditValue)
            End If

            ' When objDB is set, previousProfile already holds the new profile here, so this pass
            ' runs only for a previous profile that differs from the newly selected one.
            If Not previousProfile = "" AndAlso Not previousProfile = Convert.ToString(CType(sender, LookUpEdit).EditValue) Then
                dtProperties = objDB.cmdDataTable("SELECT PROPERTYNAME, DATATYPE,P.PROPERTYID FROM PROPERTIES P INNER JOIN PROFILEPROPERTIES PP ON P.PROPERTYID = PP.PROPERTYID WHERE PP.PROFILEID = '" & previousProfile.Replace("'", "''") & "'")
                For iRow As Integer = 0 To dtProperties.Rows.Count - 1
                    For iChild As Integer = 0 To dtChild.Rows.Count - 1
                        If dtChild.Rows(iChild).Item("PROPERTYID").ToString = dtProperties.Rows(iRow).Item("PROPERTYID").ToString And dtChild.Rows(iChild).Item("TYPE").ToString = dtProperties.Rows(iRow).Item("DATATYPE").ToString Then
                            dtChild.Rows.Remove(dtChild.Rows(iChild))
                            Exit For
                        End If
                    Next
                Next

            End If

            ' previousProfile is also set here for the case where objDB is Nothing and the block
            ' above was skipped.
            previousProfile = Convert.ToString(CType(sender, LookUpEdit).EditValue)


        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' While blnIsFormOpened is set, one click is absorbed and the flag is cleared. Otherwise the
    ''' property form opens for the clicked link, and the grid is re-expanded and resized to show
    ''' what it added.
    ''' </summary>
    Private Sub showMessage(ByVal sender As System.Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs)
        Try
            If Me.blnIsFormOpened Then
                Me.blnIsFormOpened = False
                Exit Sub
            End If


            openPropertyForm(e.Link)

            For i As Int16 = 0 To GridView2.RowCount - 1
                GridView2.ExpandMasterRow(i)
            Next

            UpdateGridHeight()


        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' This handler only absorbs one click while blnIsFormOpened is set and clears the flag.
    ''' Otherwise it does nothing.
    ''' </summary>
    Private Sub nbiDocNotes_LinkClicked(sender As Object, e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles nbiDocNotes.LinkClicked
        Try
            If blnIsFormOpened Then
                blnIsFormOpened = False
                Exit Sub
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
