' Loads the profiles available for a file or folder into the lkpProfile lookup, and keeps the
' property grid in step with whichever profile is selected. GetLookupData calls the GETALL stored
' procedure, binds the rows to the lookup, picks a default profile and loads its grid rows through
' getGridPropDefault or getGridPropVal. Changing the lookup value runs
' lkpProfile_EditValueChanged, which reloads the grid or restores the saved rows of the original
' profile, then raises ProfileChanged. The shared flag blnfirelkpprofilechng gates that reload, so
' code that sets EditValue itself clears the flag first and sets it again afterwards. The grid
' handlers shorten long cell values, format date and required-field text, and reopen the value
' editor as focus moves.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports JalraVex
Imports System.Globalization
Imports GalbeRio.ModMain
Imports DevExpress.XtraEditors.Controls

Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl
    ' Defined Variable to get Email data
    'Orginal function of this is to check Profile is Live or not
    'purpose of this is to change the binding of Profile table when the user selects different property value
    'Initialy It is set to True when the user select any other property entry it is set to false

#Region " GET PROPERTY VALUES"
    'proGetAlreadyFilled :changed for new folder profile 

#End Region
    ''' <summary>
    ''' Replaces the caller's table reference with a fresh copy of dtorg_profileproperty, so later
    ''' edits to dttemp leave the saved original rows untouched, and points strProfId and the lookup
    ''' back at strorgprofid.
    ''' </summary>
    Private Sub Get_org_Values(ByRef dttemp As DataTable)
        Try
            dttemp = dtorg_profileproperty.Copy()
            strProfId = strorgprofid
            ' With the flag cleared, setting EditValue does not reload the grid or raise
            ' ProfileChanged. The change handler still clears arrDepUserGrpFilled and updates the
            ' tooltip. This method is itself called from that handler, so the flag also keeps it
            ' from re-entering.
            blnfirelkpprofilechng = False
            lkpProfile.EditValue = strProfId
            blnfirelkpprofilechng = True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Appends the profile with id PF0001 as one non-default row. dtprofile must already have the
    ''' PROFILEID, PROFILENAME, DEFAULTPROFILE, PROFILEDESC and ISLIVE columns; otherwise the
    ''' exception is logged. If that profile is not found, the table is left unchanged.
    ''' </summary>
    Private Sub AddGeneralProfile(ByRef dtprofile As DataTable)
        Try
            Dim dtgeneral As DataTable = ObjDB.cmdDataTable("SELECT PF.PROFILEID ,PF.PROFILENAME , PF.PROFILEDESC , PF.ISLIVE FROM PROFILE PF WHERE PF.PROFILEID ='PF0001'")
            If dtgeneral.Rows.Count > 0 Then
                Dim drgeneral As DataRow = dtprofile.NewRow
                drgeneral("PROFILEID") = dtgeneral.Rows(0)("PROFILEID").ToString
                drgeneral("PROFILENAME") = dtgeneral.Rows(0)("PROFILENAME").ToString
                drgeneral("DEFAULTPROFILE") = False
                drgeneral("PROFILEDESC") = dtgeneral.Rows(0)("PROFILEDESC").ToString
                drgeneral("ISLIVE") = dtgeneral.Rows(0)("ISLIVE").ToString
                dtprofile.Rows.Add(drgeneral)
                ' AcceptChanges marks the added row as unchanged, so it is not treated as a
                ' pending edit.
                dtprofile.AcceptChanges()
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when the default profile of the template linked to the folder has at least one
    ''' property mapped to BASLOC. An id starting with FD is read as a folder id. An id starting
    ''' with FL is a file id, whose folder is looked up through CONTAINER first.
    ''' </summary>
    Public Function IsDefaultDynamicProfile(ByVal strfid As String) As Boolean
        Try
            Dim StrQuery As String = ""
            If strfid.StartsWith("FD") Then
                ' Single quotes in the id are doubled, so the id stays inside one SQL string
                ' literal.
                StrQuery = "Select  PROFILEID, MAPPEDTO FROM PROFILEPROPMAPPING WHERE MAPPEDTO='BASLOC' AND PROFILEID IN (SELECT PT.PROFILEID FROM PROFILETEMPLATE PT  WHERE PT.PROFTEMPID = (SELECT PROFILEID FROM FOLDERSTRUCTURE" & vbCrLf & " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE FOLDERID ='" & strfid.Replace("'", "''") & "') And DEFAULTPROFILE=1)"
            ElseIf strfid.StartsWith("FL") Then
                StrQuery = "Select PROFILEID, MAPPEDTO FROM PROFILEPROPMAPPING WHERE MAPPEDTO='BASLOC' AND PROFILEID IN  (SELECT PT.PROFILEID  FROM PROFILETEMPLATE PT  WHERE PT.PROFTEMPID = (SELECT PROFILEID FROM FOLDERSTRUCTURE" & vbCrLf & " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE FOLDERID = (SELECT FOLDERID FROM CONTAINER WHERE FILEID ='" & strfid.Replace("'", "''") & "')) And DEFAULTPROFILE=1)"
            End If

            Dim dtcheck As New DataTable
            dtcheck = ObjDB.cmdDataTable(StrQuery)

            If dtcheck.Rows.Count > 0 Then
                IsDefaultDynamicProfile = True
            Else
                IsDefaultDynamicProfile = False
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            ' Any failure, including a failed query, is reported as False.
            IsDefaultDynamicProfile = False
        End Try
    End Function
#Region " fill Lookup Values as per User and FolderId"
    ''' <summary>
    ''' strfid may be a full path; only its last segment is used, so "C:\docs\FD0012" becomes
    ''' "FD0012". When blninternal is True, only the lookup is rebound: no profile is selected and
    ''' the grid is not loaded.
    ''' </summary>
    Public Sub GetLookupData(ByVal strfid As String, Optional ByVal blnpropval As Boolean = False, Optional ByVal blninternal As Boolean = False)
        Dim dtprofile As DataTable = Nothing
        Try
            If strfid Is Nothing Then Exit Sub
            If strfid.ToString.Trim = "" Then Exit Sub
            strFlFldrId = IO.Path.GetFileName(strfid)
            blnFillpropVal = blnpropval
            ' arrParam1 and arrValue1 are shared with IsProfileExistsInFolder, so they are cleared
            ' before the parameters are built and again after the call.
            arrParam1.Clear()
            arrValue1.Clear()
            If strFlFldrId.Trim <> "" Then
                If blnfolderprof Then
                    ' INTID is 2 when blnfolderprof is set. Otherwise it is 20 when
                    ' _FillAllAvailableProfiles is set, and 10 when it is not. FID and UID are the
                    ' same in both cases.
                    arrParam1.Add("INTID") : arrValue1.Add(2)
                    arrParam1.Add("FID") : arrValue1.Add(IO.Path.GetFileName(strFlFldrId))
                    arrParam1.Add("UID") : arrValue1.Add(strUserID)
                Else
                    arrParam1.Add("INTID")
                    If _FillAllAvailableProfiles Then
                        arrValue1.Add(20)
                    Else
                        arrValue1.Add(10)
                    End If
                    arrParam1.Add("FID") : arrValue1.Add(IO.Path.GetFileName(strFlFldrId))
                    arrParam1.Add("UID") : arrValue1.Add(strUserID)
                End If
                dtprofile = New DataTable
                dtprofile = ObjDB.storeProcedureDataTable("GETALL", arrParam1, arrValue1)
                ' If the procedure returns no profiles, the profile with id PF0001 is added, so
                ' the lookup is only empty when that profile is missing too.
                If dtprofile.Rows.Count = 0 Then
                    AddGeneralProfile(dtprofile)
                End If
                arrParam1.Clear()
                arrValue1.Clear()
            End If
            ' dtprofile stays Nothing when the path ends in a separator and GetFileName returns an
            ' empty string. In that case the lookup binding is left as it was.
            If Not dtprofile Is Nothing Then
                clear_lkpProfile(strUserID, ConString)
                ' The sort applies to the default view, which the lookup displays. dtprofile.Rows
                ' keeps the order returned by the procedure.
                dtprofile.DefaultView.Sort = "PROFILENAME"
                lkpProfile.Properties.DataSource = dtprofile
                lkpProfile.Properties.Columns.Add(New LookUpColumnInfo(dtprofile.Columns("PROFILEID").ToString))
                lkpProfile.Properties.Columns.Add(New LookUpColumnInfo(dtprofile.Columns("PROFILENAME").ToString))
                lkpProfile.Properties.DisplayMember = dtprofile.Columns("PROFILENAME").ToString
                lkpProfile.Properties.ValueMember = dtprofile.Columns("PROFILEID").ToString
                lkpProfile.Properties.Columns(0).Caption = My.Resources.lkpProfile_Col0_Cap
                lkpProfile.Properties.Columns("PROFILENAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                lkpProfile.Properties.Columns(1).Caption = My.Resources.lkpProfile_Col1_Cap
                lkpProfile.Properties.Columns(dtprofile.Columns("PROFILEID").ToString).Visible = False
                If dtprofile.Rows.Count > 0 Then
                    Dim intRowCount As Integer = dtprofile.Rows.Count
                    ' The dropdown shows one row per profile, up to 7. For example, 3 profiles
                    ' give 3 rows and 12 profiles give 7.
                    If intRowCount < 7 Then
                        lkpProfile.Properties.DropDownRows = intRowCount
                    Else
                        lkpProfile.Properties.DropDownRows = 7
                    End If
                End If
                _DynamicFillingMode = FillingMode.Manual
            End If
            If Not blninternal Then
                ' With blnpropval, getGridPropVal is called and no default profile is chosen here.
                If blnFillpropVal Then
                    getGridPropVal()
                Else
                    If dtprofile.Rows.Count > 0 Then
                        ' Picks the rows marked DEFAULTPROFILE "True" that have a non-empty id,
                        ' and uses the first of them. Its ISLIVE value sets blnIsLive_Profile,
                        ' which gvProfile_CustomColumnDisplayText reads when formatting dates.
                        Dim drDefault = From dr In dtprofile.AsEnumerable() Where dr("DEFAULTPROFILE") = "True" And dr("PROFILEID") <> "" Select dr
                        If drDefault.Count > 0 Then
                            strProfId = drDefault.First()("PROFILEID")
                            blnIsLive_Profile = drDefault.First()("ISLIVE")
                        Else
                            ' With no default row, the first row in procedure order is used, not
                            ' the first by name. blnIsLive_Profile then keeps its previous value.
                            strProfId = dtprofile.Rows(0)("PROFILEID").ToString
                        End If
                    Else
                        ' Reached only when neither GETALL nor the PF0001 lookup returned a row.
                        strProfId = "PF0001"
                    End If
                    ' The lookup shows the chosen profile only when blnShowlkpProfile is set. The
                    ' grid is loaded for it either way.
                    If blnShowlkpProfile And strProfId <> "" Then
                        lkpProfile.EditValue = strProfId
                    End If
                    If strProfId <> "" Then
                        getGridPropDefault(strProfId)
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
#End Region
#Region " IsProfileExistsInFolder Check Profile Exists in Folder Or not"
    ''' <summary>
    ''' Checks whether strpfid is among the profiles offered for a folder. Before any file or folder
    ''' id is known, it checks instead against every profile that has a property mapped to BASLOC.
    ''' On an exception nothing is assigned, so the function returns False.
    ''' </summary>
    Public Function IsProfileExistsInFolder(ByVal strpfid As String, ByVal strfldid As String) As Boolean
        Try
            If strFlFldrId = "" Then
                'For newly created form 'Add New doc No Pop Up'
                Dim strquery As String = "SELECT DISTINCT PROFILENAME,PM.PROFILEID ,PR.PROFILEDESC, PR.ISLIVE, 'False' AS DEFAULTPROFILE FROM PROFILE PR INNER JOIN PROFILEPROPMAPPING PM ON PM.PROFILEID =PR.PROFILEID WHERE PM.MAPPEDTO ='BASLOC'"
                Dim dtprofile As DataTable = ObjDB.cmdDataTable(strquery)
                If dtprofile.Rows.Count > 0 Then
                    If dtprofile.Select("PROFILEID='" & strpfid & "'").Length > 0 Then
                        IsProfileExistsInFolder = True
                    Else
                        IsProfileExistsInFolder = False
                    End If
                Else
                    IsProfileExistsInFolder = False
                End If
            Else
                arrParam1.Clear()
                arrValue1.Clear()
                ' This is the same GETALL call that GetLookupData makes with INTID 20. It uses
                ' strfldid when that is given, and otherwise the id saved by the last
                ' GetLookupData call.
                arrParam1.Add("INTID") : arrValue1.Add(20)
                arrParam1.Add("FID")
                If strfldid = "" Then
                    If strFlFldrId <> "" Then
                        arrValue1.Add(IO.Path.GetFileName(strFlFldrId))
                    Else
                        IsProfileExistsInFolder = False
                        Exit Function
                    End If
                Else
                    arrValue1.Add(IO.Path.GetFileName(strfldid))
                End If
                arrParam1.Add("UID") : arrValue1.Add(strUserID)
                Dim dtprofile As New DataTable
                dtprofile = ObjDB.storeProcedureDataTable("GETALL", arrParam1, arrValue1)
                If dtprofile.Rows.Count > 0 Then
                    If dtprofile.Select("PROFILEID='" & strpfid & "'").Length > 0 Then
                        IsProfileExistsInFolder = True
                    Else
                        IsProfileExistsInFolder = False
                    End If
                Else
                    IsProfileExistsInFolder = False
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function
#End Region
    Private Sub lkpProfile_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lkpProfile.EditValueChanged
        Dim tempdt As DataTable
        Try
            ' arrDepUserGrpFilled is cleared on every change, including changes made while
            ' blnfirelkpprofilechng is off.
            arrDepUserGrpFilled.Clear()
            If blnfirelkpprofilechng Then
                If Not dslkp Is Nothing Then
                    dslkp.Dispose()
                End If
                dslkp = New DataSet
                ' Both branches reload the grid and raise ProfileChanged. Reselecting the original
                ' profile while blnFillpropVal is set takes a different path in each. With blnds,
                ' the saved rows are restored locally through Get_org_Values. Without it,
                ' getGridPropVal is called.
                If blnds Then
                    If blnFillpropVal Then
                        If strorgprofid = lkpProfile.EditValue Then
                            Get_org_Values(dtProp)
                            ' The restored copy may lack a KEY column. If so, KEY is added and
                            ' numbered on from uniquekey: with uniquekey at 5 and three rows, the
                            ' keys become 6, 7 and 8, and uniquekey ends at 8.
                            If Not dtProp.Columns.Contains("KEY") Then
                                Dim dc As DataColumn = New DataColumn("KEY", Type.GetType("System.Int32"))
                                dtProp.Columns.Add(dc)
                                For Each dr As Object In dtProp.Rows
                                    dr.Item("KEY") = uniquekey + 1
                                    uniquekey = uniquekey + 1
                                Next
                                dtProp.AcceptChanges()
                            End If
                            setPropGridColumns(dtProp)
                        Else
                            getGridPropDefault(lkpProfile.EditValue)
                        End If
                    Else
                        getGridPropDefault(lkpProfile.EditValue)
                    End If

                    If Not lkpProfile.EditValue Is Nothing Then strProfId = lkpProfile.EditValue.ToString()
                    If Not lkpProfile.EditValue Is Nothing Then RaiseEvent ProfileChanged(lkpProfile.EditValue)
                Else
                    If blnFillpropVal Then
                        If strorgprofid = lkpProfile.EditValue Then
                            getGridPropVal()
                        Else
                            getGridPropDefault(lkpProfile.EditValue)
                        End If
                    Else
                        ' A cleared lookup, whose value is DBNull, does not reload the grid in
                        ' this branch.
                        If Not lkpProfile.EditValue Is DBNull.Value Then
                            getGridPropDefault(lkpProfile.EditValue)
                        End If
                    End If

                    If Not lkpProfile.EditValue Is Nothing Then strProfId = lkpProfile.EditValue.ToString()
                    If Not lkpProfile.EditValue Is Nothing Then RaiseEvent ProfileChanged(lkpProfile.EditValue)
                End If
            End If
            ' The tooltip is taken from the bound profile table. When the flag is off, strProfId
            ' was already set by the caller, as in Get_org_Values.
            tempdt = DirectCast(lkpProfile.Properties.DataSource, DataTable)
            If Not (strProfId Is Nothing) And Not (tempdt Is Nothing) Then
                Dim dtrow() As DataRow = tempdt.Select("PROFILEID='" & strProfId & "'")
                If dtrow.Length > 0 Then lkpProfile.ToolTip = dtrow(0)("PROFILENAME")
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    Private Sub gvProfile_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvProfile.CellValueChanged
        Try
            If Not e.Value.ToString = "" Then
                ' Values of up to 255 characters pass through unchanged. A 300-character entry is
                ' written back as its first 255 characters, and this call returns without
                ' reporting the long value.
                If e.Value.ToString.Length <= 255 Then

                Else
                    gvProfile.SetRowCellValue(e.RowHandle, e.Column, e.Value.ToString.Substring(0, 255))
                    Exit Sub
                End If
            End If
            ' The event carries e.Value of this call; a cell cut to 255 characters raises it from
            ' the nested call with the cut value.
            RaiseEvent PropValChanged(e.RowHandle, e.Column, e.Value)
            ' Focus moves to the edited row after listeners have handled the change.
            gvProfile.FocusedRowHandle = e.RowHandle
            ' if any other event is fired in container for displaying the history details
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub gvProfile_CustomColumnDisplayText(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs) Handles gvProfile.CustomColumnDisplayText
        Dim strprofdatatype As String
        Try
            If e.Column Is gvProfile.Columns("PROPERTYVALUE") Then
                ' Only PROPERTYVALUE cells whose row has DATATYPE DATE are reformatted. Any other
                ' value keeps the grid's own text.
                strprofdatatype = gvProfile.GetListSourceRowCellValue(e.ListSourceRowIndex, gvProfile.Columns("DATATYPE"))
                ' While dsEmailData holds any table, date values keep their default text.
                If strprofdatatype.ToUpper(Cl_En) = "DATE" And Not dsEmailData.Tables.Count = 0 Then Exit Sub
                If strprofdatatype.ToUpper(Cl_En) = "DATE" And Not blnIsLive_Profile Then
                    If (Not IsDBNull(gvProfile.GetListSourceRowCellValue(e.ListSourceRowIndex, e.Column)) AndAlso gvProfile.GetListSourceRowCellValue(e.ListSourceRowIndex, e.Column).ToString <> "") Then
                        ' Assigning to a Date fails for text that is not a date; the Catch logs
                        ' it, and the cell keeps its default text.
                        Dim teststrdate As Date = gvProfile.GetListSourceRowCellValue(e.ListSourceRowIndex, e.Column)
                    Else
                        Exit Sub
                    End If
                    ' For a non-live profile, a non-empty date is shown as a short date in the
                    ' current culture.
                    e.DisplayText = FormatDateTime(e.Value, DateFormat.ShortDate)
                End If
            End If
            If e.Column Is gvProfile.Columns("REQUIREDFIELD") Then
                ' Only the text "True" shows App_Yes; every other value shows App_No.
                If CStr(gvProfile.GetListSourceRowCellValue(e.ListSourceRowIndex, gvProfile.Columns("REQUIREDFIELD"))) = "True" Then
                    e.DisplayText = My.Resources.App_Yes
                Else
                    e.DisplayText = My.Resources.App_No
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''Added to display the error message properly.
    ''If valdiation of column fails, 'EasyView.EditorGridLookUpEdit.ValidateEditor' event in 'gcProfile_Propery' gets fired.
    ''But gvProfile_FocusedRowChanged event also gets fired when the message box is shown. For this 'blnValidationFailed' is added
    ''And the error message is displayed again when the user clicks on the column even if validation is failed.
    Private Sub gvProfile_FocusedRowChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gvProfile.FocusedRowChanged
        Try
            ' The editor opens on its own only when the value column is focused, the row handle is
            ' not 0, editing is allowed and no validation failure is pending.
            If gvProfile.FocusedColumn Is gvProfile.Columns("PROPERTYVALUE") And gvProfile.FocusedRowHandle <> 0 And blnAllowEdit = True And blnValidationFailed = False Then
                gvProfile.ShowEditor()
            End If
            ' The failure flag holds back only one automatic reopen. It is reset here so the next
            ' focus change behaves normally.
            If blnValidationFailed = True Then
                blnValidationFailed = False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
End Class
