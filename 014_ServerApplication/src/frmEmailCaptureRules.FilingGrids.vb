' Supplies the in-place editors and display text for the filing property grids of both emails and
' attachments. When a PROPERTYVALUE cell is edited, the row's DATATYPE picks the editor: a lookup
' list for TEXT, DATE and STATIC, a combo filled by a stored query for EXTERNAL, a shared spin
' edit for NUMERIC, and read-only text for USERGROUP. All three handlers serve gvEmail_filing and
' gvAttachment_Filing, and they check sender to choose the matching form-level repository fields.
' Lookup data is shared between calls: the first table of dsEmailData gains rows for TEXT values
' it does not yet hold, and dslkpstatic keeps one table per STATIC property ID, so each property's
' values are loaded only once. Edited values are cut to 255 characters, and REQUIREDFIELD is shown
' as a resource yes/no string.
Imports System.Collections
Imports System.ComponentModel

Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Imports DVSendEmail
Partial Public Class frmEmailCaptureRules
    Inherits XtraForm

    ''' <summary>
    ''' The grid raises this event whenever it needs an editor for a cell, so the repository items
    ''' below are rebuilt on each request rather than once. Cells outside PROPERTYVALUE keep the
    ''' grid's default editor.
    ''' </summary>
    Private Sub gvAttachment_Filing_CustomRowCellEdit(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvEmail_filing.CustomRowCellEdit,
       gvAttachment_Filing.CustomRowCellEdit
        Try

            Dim view As GridView
            Dim strPropertyID As String
            Dim COLS As Object

            Dim objrow As DataRow


            If e.Column Is CType(sender, GridView).Columns("PROPERTYVALUE") Then
                view = CType(sender, GridView)
                ' The property ID names the cached table for STATIC rows and selects the stored
                ' query for EXTERNAL rows.
                strPropertyID = view.GetRowCellValue(e.RowHandle, view.Columns("PROPERTYID"))
                ' Each DATATYPE test is a separate If, but one value can equal only one of the
                ' literals, so at most one editor is assigned. A DBNull DATATYPE gives an empty
                ' string from ToString, so no branch matches and the default editor stays.
                If view.GetRowCellValue(e.RowHandle, view.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "TEXT" Then
                    '.......Add a LookUpEdit to Grid
                    If sender Is Me.gvAttachment_Filing Then
                        ' A new item is created on every call, so the lookup columns added below
                        ' start from an empty collection instead of piling onto an earlier
                        ' instance.
                        repLkpupEdit_Attach = New RepositoryItemLookUpEdit
                    Else
                        repLkpupEdit_email = New RepositoryItemLookUpEdit
                    End If
                    ' COLS is typed Object, so every member call in the With block is late-bound
                    ' and resolved at run time.
                    COLS = IIf(sender Is Me.gvAttachment_Filing, repLkpupEdit_Attach, repLkpupEdit_email)

                    With COLS
                        'Check record exist in DSDATALIST
                        If dsEmailData.Tables(0).Select("EMAIL='" & Replace(e.CellValue & "", "'", "''") & "'").Count = 0 Then
                            objrow = dsEmailData.Tables(0).NewRow
                            ' PID -99 marks rows that come from cell values rather than from
                            ' loaded data.
                            objrow("PID") = -99
                            objrow("EMAIL") = e.CellValue
                            objrow("EMAIL_REG") = e.CellValue
                            dsEmailData.Tables(0).Rows.Add(objrow)
                        End If
                        .DataSource = dsEmailData.Tables(0)
                        .Columns.Add(New LookUpColumnInfo(dsEmailData.Tables(0).Columns("EMAIL").ToString))
                        .Columns.Add(New LookUpColumnInfo(dsEmailData.Tables(0).Columns("EMAIL_REG").ToString))
                        .Columns.Add(New LookUpColumnInfo(dsEmailData.Tables(0).Columns("PID").ToString))
                        .PopulateColumns()

                        .Columns("EMAIL_REG").Caption = "EMAILCRITERIA"
                        .Columns("EMAIL").Visible = False

                        .Columns("PID").Visible = False
                        .Columns("EMAIL_REG").Visible = True

                        ' The list shows EMAIL_REG, captioned EMAILCRITERIA, and stores EMAIL in
                        ' the cell. For rows added above, both columns hold the same raw value.
                        .DisplayMember = dsEmailData.Tables(0).Columns("EMAIL_REG").ToString
                        .ValueMember = dsEmailData.Tables(0).Columns("EMAIL").ToString
                        ' The Standard style lets the user type text that is not in the list. Such
                        ' entries go to the ProcessNewValue handler attached below.
                        .TextEditStyle = TextEditStyles.Standard
                        .ImmediatePopup = False
                        .AutoHeight = False
                        .CaseSensitiveSearch = False
                        ' The drop-down height is the row count, capped at 7. For example, 4 rows
                        ' gives 4 and 12 rows gives 7.
                        If dsEmailData.Tables(0).Rows.Count < 7 Then
                            .DropDownRows = dsEmailData.Tables(0).Rows.Count
                        Else
                            .DropDownRows = 7
                        End If
                        .HotTrackItems = True
                        .NullText = " "
                        .ReadOnly = False
                        .ShowFooter = False
                        .ShowHeader = False
                        .SortColumnIndex = 3
                    End With
                    ' The handler is attached to the item just created for the grid that raised
                    ' the event, and that item becomes the cell's editor.
                    If sender Is Me.gvAttachment_Filing Then
                        AddHandler repLkpupEdit_Attach.ProcessNewValue, AddressOf repLkpupEditAttach_ProcessNewValue
                        e.RepositoryItem = repLkpupEdit_Attach
                    Else
                        AddHandler repLkpupEdit_email.ProcessNewValue, AddressOf repLkpupEditEmail_ProcessNewValue
                        e.RepositoryItem = repLkpupEdit_email
                    End If
                End If

                If view.GetRowCellValue(e.RowHandle, view.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "DATE" Then
                    'Chuyển sang dùng repositorylookupedit theo yêu cần của user
                    Dim repLkpupEdit As New RepositoryItemLookUpEdit
                    ' DATE rows get a fixed two-row list: a blank choice and the <<Receive Date>>
                    ' token. The token is stored in the cell, and the profileproperty_date
                    ' resource text is what the user sees.
                    Dim dtlookup As New DataTable
                    dtlookup.Columns.Add("EMAIL", Type.GetType("System.String"))
                    dtlookup.Columns.Add("EMAIL_REG", Type.GetType("System.String"))
                    Dim dtrow As DataRow = dtlookup.NewRow
                    dtrow("EMAIL") = ""
                    dtrow("EMAIL_REG") = ""
                    dtlookup.Rows.Add(dtrow)
                    dtrow = dtlookup.NewRow
                    dtrow("EMAIL") = "<<Receive Date>>"
                    dtrow("EMAIL_REG") = My.Resources.profileproperty_date
                    dtlookup.Rows.Add(dtrow)
                    With repLkpupEdit
                        .DataSource = dtlookup
                        .Columns.Add(New LookUpColumnInfo(dtlookup.Columns("EMAIL").ToString))
                        .Columns.Add(New LookUpColumnInfo(dtlookup.Columns("EMAIL_REG").ToString))

                        .PopulateColumns()

                        .Columns("EMAIL").Visible = False

                        .Columns("EMAIL_REG").Visible = True

                        .DisplayMember = dtlookup.Columns("EMAIL_REG").ToString
                        .ValueMember = dtlookup.Columns("EMAIL").ToString
                        ' DisableTextEditor allows picking only, not typing. With two rows, the
                        ' height rule below gives 2.
                        .TextEditStyle = TextEditStyles.DisableTextEditor
                        .ImmediatePopup = True
                        .AutoHeight = False
                        .CaseSensitiveSearch = False
                        If dtlookup.Rows.Count < 7 Then
                            .DropDownRows = dtlookup.Rows.Count
                        Else
                            .DropDownRows = 7
                        End If
                        .HotTrackItems = True
                        .NullText = " "
                        .ReadOnly = False
                        .ShowFooter = False
                        .ShowHeader = False

                    End With
                    e.RepositoryItem = repLkpupEdit
                End If

                If view.GetRowCellValue(e.RowHandle, view.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "STATIC" Then
                    'Add a LookUpEdit to Grid
                    If sender Is Me.gvAttachment_Filing Then
                        repLkpupEdit_Attach_Static = New RepositoryItemLookUpEdit
                    Else
                        repLkpupEdit_email_Static = New RepositoryItemLookUpEdit
                    End If


                    ' The table for a property ID is loaded only on first use. Later edits of any
                    ' row with that ID reuse the cached rows.
                    If (Not dslkpstatic.Tables.Contains(strPropertyID)) Then
                        ' PROPERTYVALUE is selected twice, as P1 (stored value) and P2 (shown
                        ' text), and the rows are ordered by value. The quote doubling protects
                        ' the literal, as in the TEXT branch.
                        Dim strSQL As String = "SELECT PID, PROPERTYVALUE P1, PROPERTYVALUE P2 FROM PROPERTYVALUE WHERE PROPERTYID ='" & Replace(strPropertyID, "'", "''") & "' ORDER BY PROPERTYVALUE"

                        objDB.cmdDataset(strSQL, dslkpstatic, strPropertyID)
                        ' A blank row with PID "-8" is inserted at position 0, so every freshly
                        ' loaded list begins with an empty choice the user can pick to clear the
                        ' cell.
                        Dim blankrow As DataRow = dslkpstatic.Tables(strPropertyID).NewRow()
                        blankrow("PID") = "-8"
                        blankrow("P1") = ""
                        blankrow("P2") = ""
                        dslkpstatic.Tables(strPropertyID).Rows.InsertAt(blankrow, 0)
                    End If

                    If dslkpstatic.Tables(strPropertyID).Rows.Count > 0 Then
                        COLS = IIf(sender Is Me.gvAttachment_Filing, repLkpupEdit_Attach_Static, repLkpupEdit_email_Static)
                        With COLS
                            .DataSource = dslkpstatic.Tables(strPropertyID)
                            ' Column 0 is PID, 1 is P1 and 2 is P2. P1 is the value member and P2
                            ' is displayed, while PID and P1 are hidden.
                            .Columns.Add(New LookUpColumnInfo(dslkpstatic.Tables(strPropertyID).Columns(1).ToString))
                            .Columns.Add(New LookUpColumnInfo(dslkpstatic.Tables(strPropertyID).Columns(2).ToString))
                            .Columns.Add(New LookUpColumnInfo(dslkpstatic.Tables(strPropertyID).Columns(0).ToString))

                            .Columns(0).Caption = "PID"
                            .Columns(dslkpstatic.Tables(strPropertyID).Columns(0).ToString).Visible = False
                            .Columns(dslkpstatic.Tables(strPropertyID).Columns(1).ToString).Visible = False
                            .DisplayMember = dslkpstatic.Tables(strPropertyID).Columns(2).ToString
                            .ValueMember = dslkpstatic.Tables(strPropertyID).Columns(1).ToString
                            .TextEditStyle = TextEditStyles.DisableTextEditor
                            .ImmediatePopup = False
                            .AutoHeight = False
                            .CaseSensitiveSearch = False
                            ' Unlike the TEXT branch, fewer than 7 rows gives a fixed height of 5.
                            ' For example, 3 rows gives 5 and 10 rows gives 7.
                            If dslkpstatic.Tables(strPropertyID).Rows.Count < 7 Then
                                .DropDownRows = 5
                            Else
                                .DropDownRows = 7
                            End If

                            .HotTrackItems = True
                            .NullText = " "
                            .ReadOnly = False
                            .ShowFooter = False
                            .ShowHeader = False
                            .SortColumnIndex = 3

                        End With
                    End If

                    ' This assignment runs even when the row-count check above was skipped. In
                    ' that case the cell gets the new item with no data source set.
                    If sender Is Me.gvAttachment_Filing Then
                        e.RepositoryItem = repLkpupEdit_Attach_Static
                    Else
                        e.RepositoryItem = repLkpupEdit_email_Static
                    End If
                End If

                If view.GetRowCellValue(e.RowHandle, view.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "EXTERNAL" Then

                    ' EXTERNAL rows get a new combo on each request, starting with a blank item.
                    ' Sorted keeps the items in order whatever order the query returns them in.
                    repcmbedit_Ext = New RepositoryItemComboBox
                    repcmbedit_Ext.Items.Add("")
                    With repcmbedit_Ext
                        .HotTrackItems = True
                        .ImmediatePopup = True
                        .AutoComplete = True
                        .Sorted = True
                        .TextEditStyle = TextEditStyles.DisableTextEditor
                        .NullText = ""
                        e.RepositoryItem = repcmbedit_Ext
                        ' The property's SQL text is read from EXTERNAL_PROPERTIES and passed as
                        ' the QUERY parameter to the GETVALUES procedure. The first column of each
                        ' returned row becomes one combo item.
                        Dim strQuery As String = objDB.cmdExecuteScalar("SELECT QUERY FROM EXTERNAL_PROPERTIES WHERE PROPERTYID='" & Replace(strPropertyID, "'", "''") & "'", False)
                        Dim arr As ArrayList = New ArrayList
                        Dim arr1 As ArrayList = New ArrayList

                        arr.Add("QUERY")
                        arr1.Add(strQuery)
                        dslkpstatic_Ext = objDB.storeProcedureDataset("GETVALUES", arr, arr1, strPropertyID, Nothing, Nothing, Nothing)
                        If dslkpstatic_Ext.Tables(strPropertyID).Rows.Count > 0 Then
                            For Each dr As DataRow In dslkpstatic_Ext.Tables(strPropertyID).Rows
                                repcmbedit_Ext.Items.Add(dr(0))
                            Next
                        End If
                        ' The result table is emptied once its values are copied, so
                        ' dslkpstatic_Ext keeps no rows between calls. Unlike STATIC rows, nothing
                        ' is cached here, and the query runs on every request.
                        dslkpstatic_Ext.Tables(strPropertyID).Clear()

                    End With
                End If

                If view.GetRowCellValue(e.RowHandle, view.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "NUMERIC" Then
                    ' NUMERIC rows share the single form-level spin edit, which is not rebuilt
                    ' here.
                    e.RepositoryItem = repspnedit
                End If
                If view.GetRowCellValue(e.RowHandle, view.Columns("DATATYPE")).ToString.ToUpper(Cl_En) = "USERGROUP" Then
                    ' USERGROUP values are shown but cannot be edited in place.
                    Dim RepsitoryText As New RepositoryItemTextEdit

                    RepsitoryText.ReadOnly = True
                    e.RepositoryItem = RepsitoryText
                End If

            End If
        Catch ex As Exception
            ' Errors are always logged. A message box appears only when show_error is set, and the
            ' cell keeps whatever editor had been assigned before the failure.
            GalbeRio.ModMain.WriteLogServer(ex.ToString())
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString(), MsgBoxStyle.OkOnly)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Limits any non-empty edited value to 255 characters; for example, 300 characters keep the
    ''' first 255. Writing the cut value raises CellValueChanged again, but that pass sees exactly
    ''' 255 characters and stops.
    ''' </summary>
    Private Sub gvAttachment_Filing_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvEmail_filing.CellValueChanged,
    gvAttachment_Filing.CellValueChanged
        Try
            Dim view As GridView = CType(sender, GridView)
            If e.Value.ToString() <> "" Then

                If e.Value.ToString.Length > 255 Then
                    view.SetRowCellValue(e.RowHandle, e.Column, e.Value.ToString.Substring(0, 255))
                End If

            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString())
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString(), MsgBoxStyle.OkOnly)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Changes the display text only, so the values held in the underlying rows stay as they are.
    ''' </summary>
    Private Sub gvAttachment_Filing_CustomColumnDisplayText(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs) Handles gvEmail_filing.CustomColumnDisplayText,
        gvAttachment_Filing.CustomColumnDisplayText
        Try
            Dim allFields As GridView = CType(sender, GridView)
            If e.Column Is allFields.Columns("PROPERTYVALUE") Then
                Dim sType As String = allFields.GetListSourceRowCellValue(e.ListSourceRowIndex, allFields.Columns("DATATYPE"))
                ' For DATE rows the PROPERTYVALUE cell keeps the grid's default text, and the
                ' REQUIREDFIELD check below is skipped for that column event.
                If sType.ToUpper(Cl_En) = "DATE" Then

                    Exit Sub

                End If

                If sType.ToUpper(Cl_En) = "DATE" Then

                End If
            End If

            ' REQUIREDFIELD is shown as a resource yes/no string. Only a value whose text is
            ' exactly "True" counts as yes, and anything else shows the no text.
            If e.Column Is allFields.Columns("REQUIREDFIELD") Then
                Dim sType As String = allFields.GetListSourceRowCellValue(e.ListSourceRowIndex, allFields.Columns("REQUIREDFIELD"))
                If sType = "True" Then
                    e.DisplayText = My.Resources.App_Yes

                Else
                    e.DisplayText = My.Resources.App_No

                End If

            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString())
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString(), MsgBoxStyle.OkOnly)
            End If
        End Try
    End Sub


End Class
