' Keeps lookup-type profile properties in step with the properties they depend on. When a lookup
' editor in the grid closes, the handler checks the chosen value against the row's edit mask and
' then passes the property id and value to FillDepenPropVal. FillDepenPropVal finds every rule in
' dtExt_prop whose DEPENDENTON list mentions that id, fills the rule's query template with current
' values, and loads the result into dslkp as the lookup table of each target property. It then
' recurses into those targets. ClearDepenPropVals walks the same rules to blank dependent values,
' and FindRowPropID maps a property id to a grid row. The ByRef ArrayList passed through the
' recursion records the property ids already handled in one cascade.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Popup
Imports DevExpress.Utils.Win
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors.ViewInfo
Imports System.Globalization
Imports GalbeRio.ModMain

Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl

#Region "Variable Deceleration"
#End Region

#Region "Rare Used Functions"
    ''' <summary>
    ''' Declares no return value and works only through side effects on dtProp, dslkp,
    ''' arrDepUserGrpFilled and the grid. proval is the newly chosen value for STRPROPID, and an
    ''' empty proval means the value was cleared.
    ''' </summary>
    Private Function FillDepenPropVal(ByVal STRPROPID As String, ByVal proval As String, ByRef arrpropfilled As ArrayList)

        Try

            ' The LIKE pattern is a substring match, so rules whose DEPENDENTON text merely
            ' contains STRPROPID inside a longer id are returned as well. Only exact list entries
            ' are substituted below.
            Dim arrDep As DataRow() = dtExt_prop.Select("DEPENDENTON LIKE '%" & STRPROPID & "%'")
            Dim i_ext As Integer
            For i_ext = 0 To arrDep.Length - 1
                Dim dr_ext As DataRow = arrDep(i_ext)
                ' Once STRPROPID is in arrpropfilled, none of its rules run again in the same
                ' cascade.
                If dr_ext("DEPENDENTON").ToString().Contains(STRPROPID) And Not arrpropfilled.Contains(STRPROPID) Then
                    ' DEPENDENTON is a comma-separated list of property ids, and each id appears
                    ' in the QUERY template as {id}. Entries are split on "," without trimming.
                    Dim arr() As String = dr_ext("DEPENDENTON").ToString.Split(",")

                    Dim strde As String = dr_ext("QUERY")
                    For Each str As String In arr
                        If str = STRPROPID And proval IsNot "" Then
                            Dim val As String = proval
                            strde = strde.Replace("{" & str & "}", val.Replace("'", "''"))
                        Else
                            ' Every other dependency takes its current PropertyValue from the
                            ' exact-match row in dtProp.
                            Dim arr_rowde As DataRow() = dtProp.Select("PROPERTYID='" & str & "'")
                            If arr_rowde.Count > 0 Then
                                Dim strval As String = arr_rowde(0)("PropertyValue").ToString()
                                If strval <> "" Then
                                    strde = strde.Replace("{" & str & "}", strval.Replace("'", "''"))
                                End If
                            End If
                        End If

                    Next

                    ' PROPERTYIDS lists the target properties this rule fills. The first target
                    ' gets the query result itself, and each later target i gets a copy of that
                    ' result and reads column i.
                    Dim arrp As String() = dr_ext("PROPERTYIDS").ToString.Split(",")
                    If Not strde.Contains("{") AndAlso Not strde.Contains("}") Then
                        For i = 0 To arrp.Count - 1
                            If arrp(i).ToString() <> "" Then
                                If i = 0 Then
                                    Dim arrname As New ArrayList
                                    Dim arrvalue As New ArrayList
                                    arrname.Add("QUERY")
                                    arrvalue.Add(strde)
                                    Dim dt As New DataTable(arrp(0))
                                    ' The new DataTable is replaced by the result of the GETVALUES
                                    ' stored procedure, called with the filled query as its QUERY
                                    ' parameter. It is renamed to the target id because dslkp
                                    ' holds lookup tables keyed by property id.
                                    dt = ObjDB.storeProcedureDataTable("GETVALUES", arrname, arrvalue, Nothing)
                                    dt.TableName = arrp(0)
                                    ' A DataSet cannot hold two tables with the same name, so any
                                    ' earlier lookup table for this target is removed first.
                                    If dslkp.Tables.Contains(arrp(0)) Then
                                        dslkp.Tables.Remove(arrp(0))
                                        dslkp.AcceptChanges()
                                    End If
                                    dslkp.Tables.Add(dt)
                                    dslkp.AcceptChanges()
                                    ' If the target has no row in dtProp, its lookup table is
                                    ' still replaced, but no value is set and no cascade follows.
                                    Dim arr_row As DataRow() = dtProp.Select("PROPERTYID='" & arrp(0) & "'")
                                    If arr_row.Count > 0 Then
                                        Dim strdatatype As String = arr_row(0)("DATATYPE")
                                        ' For date targets, each first-column value goes through
                                        ' ConvertISODate and is stored as a short date string in
                                        ' the current culture. A result equal to Nothing, which is
                                        ' the default DateTime, blanks the cell.
                                        If strdatatype.ToUpper(Cl_En) = "DATE" Then
                                            For Each drd As DataRow In dslkp.Tables(arrp(0)).Rows
                                                Dim datevalue As DateTime = ConvertISODate(drd(0).ToString())
                                                If datevalue <> Nothing Then
                                                    drd(0) = datevalue.Date.ToShortDateString()
                                                Else
                                                    drd(0) = Nothing
                                                End If

                                            Next
                                        End If
                                        ' For user/group targets, the UID, UIMG and UNAME columns
                                        ' are added when missing and the target is recorded in
                                        ' arrDepUserGrpFilled. Each row is then filled: ids
                                        ' starting with UR take FULLNAME from USERMASTER, ids
                                        ' starting with GR take GROUPNAME from GROUPMASTER, and
                                        ' both get the same image resource. Any other id leaves
                                        ' the columns unset.
                                        If strdatatype.ToUpperInvariant = "USERGROUP" Then
                                            If Not dslkp.Tables(arrp(0)).Columns.Contains("UID") Then
                                                dslkp.Tables(arrp(0)).Columns.Add("UID", Type.GetType("System.String"))
                                            End If
                                            If Not dslkp.Tables(arrp(0)).Columns.Contains("UIMG") Then
                                                dslkp.Tables(arrp(0)).Columns.Add("UIMG", Type.GetType("System.Byte[]"))
                                            End If
                                            If Not dslkp.Tables(arrp(0)).Columns.Contains("UNAME") Then
                                                dslkp.Tables(arrp(0)).Columns.Add("UNAME", Type.GetType("System.String"))
                                            End If
                                            If Not arrDepUserGrpFilled.Contains(arrp(0)) Then
                                                arrDepUserGrpFilled.Add(arrp(0))
                                            End If
                                            For Each dr As DataRow In dslkp.Tables(arrp(0)).Rows
                                                ' i is 0 in this branch, so the id is read from the
                                                ' first column.
                                                Dim usergroupid As String = dr(i).ToString()
                                                Dim ic As New System.Drawing.ImageConverter
                                                If usergroupid <> "" Then
                                                    If usergroupid.StartsWith("UR") Then
                                                        dr("UID") = usergroupid
                                                        dr("UIMG") = ic.ConvertTo(My.Resources.user, GetType(Byte()))
                                                        dr("UNAME") = ObjDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & usergroupid.Replace("'", "''") & "'", False)
                                                        dslkp.Tables(arrp(0)).AcceptChanges()
                                                    ElseIf usergroupid.StartsWith("GR") Then
                                                        dr("UID") = usergroupid
                                                        dr("UIMG") = ic.ConvertTo(My.Resources.user, GetType(Byte()))
                                                        dr("UNAME") = ObjDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & usergroupid.Replace("'", "''") & "'", False)
                                                        dslkp.Tables(arrp(0)).AcceptChanges()
                                                    End If
                                                End If


                                            Next
                                            ' Redraws the grid row showing this property so its
                                            ' cell picks up the new display data. No redraw
                                            ' happens when the id is not found (-1).
                                            Dim NrowIndex As Integer = FindRowPropID(arrp(0))
                                            If NrowIndex <> -1 Then
                                                gvProfile.RefreshRowCell(NrowIndex, gvProfile.Columns("PROPERTYVALUE"))
                                            End If

                                        End If
                                        ' Exactly one result row means the value is chosen
                                        ' automatically: the target takes it and its own
                                        ' dependents are filled with it. For example, a single row
                                        ' "A1" sets the target to A1 and calls
                                        ' FillDepenPropVal(target, "A1"). With zero or several
                                        ' rows, the target is blanked and its dependents are
                                        ' cascaded with an empty value. The call is skipped when
                                        ' the target is the changed property itself.
                                        If dslkp.Tables(arrp(0)).Rows.Count = 1 Then
                                            arr_row(0)("PROPERTYVALUE") = dslkp.Tables(arrp(0)).Rows(0)(0)
                                            If STRPROPID <> arrp(0).ToString() Then
                                                FillDepenPropVal(arrp(0).ToString(), dslkp.Tables(arrp(0)).Rows(0)(0).ToString(), arrpropfilled)
                                            End If
                                            arrpropfilled.Add(arrp(0))
                                        Else
                                            arr_row(0)("PROPERTYVALUE") = ""
                                            If STRPROPID <> arrp(0).ToString() Then
                                                FillDepenPropVal(arrp(0).ToString(), "", arrpropfilled)
                                            End If
                                            arrpropfilled.Add(arrp(0))
                                        End If

                                    End If
                                Else
                                    ' Relies on the table for arrp(0) having been added to dslkp
                                    ' in the i = 0 pass. The copy shares that query result under
                                    ' this target's id.
                                    Dim dt As New DataTable(arrp(i))
                                    dt = dslkp.Tables(arrp(0)).Copy()
                                    dt.TableName = arrp(i)
                                    If dslkp.Tables.Contains(arrp(i)) Then
                                        dslkp.Tables.Remove(arrp(i))
                                        dslkp.AcceptChanges()
                                    End If
                                    dslkp.Tables.Add(dt)
                                    dslkp.AcceptChanges()
                                    Dim arr_row As DataRow() = dtProp.Select("PROPERTYID='" & arrp(i) & "'")
                                    If arr_row.Count > 0 Then
                                        Dim strdatatype As String = arr_row(0)("DATATYPE")
                                        If strdatatype.ToUpper(Cl_En) = "DATE" Then
                                            For Each drd As DataRow In dslkp.Tables(arrp(i)).Rows
                                                Dim datevalue As DateTime = ConvertISODate(drd(i).ToString())
                                                If datevalue <> Nothing Then
                                                    drd(i) = datevalue.Date.ToShortDateString()
                                                End If

                                            Next
                                        End If
                                        If strdatatype.ToUpperInvariant = "USERGROUP" Then
                                            If Not dslkp.Tables(arrp(i)).Columns.Contains("UID") Then
                                                dslkp.Tables(arrp(i)).Columns.Add("UID", Type.GetType("System.String"))
                                            End If
                                            If Not dslkp.Tables(arrp(i)).Columns.Contains("UIMG") Then
                                                dslkp.Tables(arrp(i)).Columns.Add("UIMG", Type.GetType("System.Byte[]"))
                                            End If
                                            If Not dslkp.Tables(arrp(i)).Columns.Contains("UNAME") Then
                                                dslkp.Tables(arrp(i)).Columns.Add("UNAME", Type.GetType("System.String"))
                                            End If
                                            If Not arrDepUserGrpFilled.Contains(arrp(i)) Then
                                                arrDepUserGrpFilled.Add(arrp(i))
                                            End If
                                            For Each dr As DataRow In dslkp.Tables(arrp(i)).Rows
                                                Dim usergroupid As String = dr(i).ToString()
                                                Dim ic As New System.Drawing.ImageConverter
                                                If usergroupid <> "" Then
                                                    If usergroupid.StartsWith("UR") Then
                                                        dr("UID") = usergroupid
                                                        dr("UIMG") = ic.ConvertTo(My.Resources.user, GetType(Byte()))
                                                        dr("UNAME") = ObjDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & usergroupid.Replace("'", "''") & "'", False)
                                                        dslkp.Tables(arrp(i)).AcceptChanges()
                                                    ElseIf usergroupid.StartsWith("GR") Then
                                                        dr("UID") = usergroupid
                                                        dr("UIMG") = ic.ConvertTo(My.Resources.user, GetType(Byte()))
                                                        dr("UNAME") = ObjDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & usergroupid.Replace("'", "''") & "'", False)
                                                        dslkp.Tables(arrp(i)).AcceptChanges()
                                                    End If
                                                End If


                                            Next
                                            Dim NrowIndex As Integer = FindRowPropID(arrp(i))
                                            If NrowIndex <> -1 Then
                                                gvProfile.RefreshRowCell(NrowIndex, gvProfile.Columns("PROPERTYVALUE"))
                                            End If
                                        End If
                                        If dslkp.Tables(arrp(i)).Rows.Count = 1 Then
                                            arr_row(0)("PROPERTYVALUE") = dslkp.Tables(arrp(i)).Rows(0)(i)
                                            If STRPROPID <> arrp(i).ToString() Then
                                                FillDepenPropVal(arrp(i).ToString(), dslkp.Tables(arrp(i)).Rows(0)(i).ToString(), arrpropfilled)
                                            End If

                                            arrpropfilled.Add(arrp(i))
                                        Else
                                            arr_row(0)("PROPERTYVALUE") = ""
                                            If STRPROPID <> arrp(i).ToString() Then
                                                FillDepenPropVal(arrp(i).ToString(), "", arrpropfilled)
                                            End If
                                            arrpropfilled.Add(arrp(i))
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        ' After all targets are handled, the changed property's own row takes
                        ' proval, and the grid's current row is committed.
                        Dim arr_check As DataRow() = dtProp.Select("PROPERTYID='" & STRPROPID & "'")
                        If arr_check.Count = 1 Then
                            arr_check(0)("PROPERTYVALUE") = proval
                            gvProfile.UpdateCurrentRow()
                        End If
                    ElseIf proval = "" Then
                        For i = 0 To arrp.Count - 1
                            If arrp(i).ToString() <> "" Then
                                Dim arr_row As DataRow() = dtProp.Select("PROPERTYID='" & arrp(i) & "'")
                                If arr_row.Count = 1 Then
                                    arr_row(0)("PROPERTYVALUE") = DBNull.Value
                                    gvProfile.UpdateCurrentRow()
                                    If Not dslkp.Tables.Contains(arrp(i)) Then
                                        Dim dt As New DataTable(arrp(i))
                                        Dim col(2) As DataColumn
                                        col(0) = New DataColumn("P1")
                                        col(1) = New DataColumn("P2")
                                        dt.Columns.AddRange(col)
                                        If dslkp.Tables.Contains(arrp(i)) Then
                                            dslkp.Tables.Remove(arrp(i))
                                            dslkp.AcceptChanges()
                                        End If
                                        dslkp.Tables.Add(dt)
                                    End If
                                    ' Clearing the rows and then inserting one all-DBNull row at
                                    ' index 0 leaves the lookup list with exactly one empty entry.
                                    dslkp.Tables(arrp(i)).Rows.Clear()
                                    Dim nr As DataRow = dslkp.Tables(arrp(i)).NewRow
                                    For Each dc As DataColumn In dslkp.Tables(arrp(i)).Columns
                                        nr(dc) = DBNull.Value
                                    Next
                                    dslkp.Tables(arrp(i)).Rows.InsertAt(nr, 0)
                                    dslkp.Tables(arrp(i)).AcceptChanges()
                                End If

                            End If
                        Next
                    End If


                End If
            Next

        Catch ex As Exception
            ' Errors are logged, and shown only when show_error is set. Changes already made to
            ' dtProp and dslkp before the failure stay in place.
            WriteLog(ex.ToString())
            If show_error Then
                MsgBox(ex.ToString())
            End If
        End Try

    End Function
    ''' <summary>
    ''' Scans rows 0 to RowCount-1 in order, comparing each row's PROPERTYID text with STRPROPID.
    ''' Returns the first matching index, or -1 when none matches. If an exception is caught, the
    ''' function ends without a Return, so it yields the Integer default 0.
    ''' </summary>
    Private Function FindRowPropID(ByVal STRPROPID As String) As Integer
        Dim iRow As Integer
        Dim bnewrow As Boolean = False
        Try
            iRow = 0
            While iRow < gvProfile.RowCount
                If gvProfile.GetRowCellValue(iRow, "PROPERTYID").ToString() = STRPROPID Then
                    bnewrow = True
                    Exit While
                End If
                iRow += 1
            End While
            If bnewrow = False Then
                iRow = -1
            End If


            Return iRow

        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then
                MsgBox(ex.ToString())
            End If

        End Try
    End Function
    ''' <summary>
    ''' Clears depth-first. Each target of every rule that mentions strpropid is blanked and then
    ''' has its own dependents cleared, and strpropid itself is blanked last. When dtProp holds
    ''' several rows for one id, all but the first are removed before blanking. Declares no return
    ''' value.
    ''' </summary>
    Private Function ClearDepenPropVals(ByVal strpropid As String, ByRef arrpropclear As ArrayList)
        Try
            Dim arrDep As DataRow() = dtExt_prop.Select("DEPENDENTON LIKE '%" & strpropid & "%'")
            Dim i_ext As Integer
            For i_ext = 0 To arrDep.Length - 1
                Dim arrp As String() = arrDep(i_ext)("PROPERTYIDS").ToString.Split(",")

                For Each ext_drows In arrp


                    If Not arrpropclear.Contains(ext_drows) Then
                        Dim arr_row As DataRow() = dtProp.Select("PROPERTYID='" & ext_drows & "'")
                        If arr_row.Count > 0 Then
                            If arr_row.Count = 1 Then
                                arr_row(0)("PROPERTYVALUE") = ""
                                dtProp.AcceptChanges()
                            Else
                                ' Removes the extra rows from the end of the match list back to
                                ' index 1, keeping the first row as the one that is blanked.
                                For Index = arr_row.Count - 1 To 1 Step -1
                                    dtProp.Rows.Remove(arr_row(Index))
                                Next
                                arr_row(0)("PROPERTYVALUE") = ""
                                dtProp.AcceptChanges()
                            End If
                            arrpropclear.Add(ext_drows)
                            ClearDepenPropVals(ext_drows, arrpropclear)
                        End If

                    End If


                Next
            Next
            ' The starting property is cleared only if no cycle through the rules has already
            ' cleared it.
            If Not arrpropclear.Contains(strpropid) Then
                Dim arr_row As DataRow() = dtProp.Select("PROPERTYID='" & strpropid & "'")
                If arr_row.Count > 0 Then
                    If arr_row.Count = 1 Then
                        arr_row(0)("PROPERTYVALUE") = ""
                        dtProp.AcceptChanges()
                    Else
                        For Index = arr_row.Count - 1 To 1 Step -1
                            dtProp.Rows.Remove(arr_row(Index))
                        Next
                        arr_row(0)("PROPERTYVALUE") = ""
                        dtProp.AcceptChanges()
                    End If
                    arrpropclear.Add(strpropid)

                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then
                MsgBox(ex.ToString())
            End If

        End Try
    End Function
#End Region
    ''' <summary>
    ''' Shared by all three lookup repository editors. On a row with a MASKID, a non-empty value is
    ''' checked by VALIDATEMASK using the row's EDITMASK, MASKTYPE and SAMPLE with defaultculture,
    ''' and a failure marks the column with STRERRORSTRING. When dependency rules exist, the cascade
    ''' runs. Otherwise the editor closes and focus moves on, but only when no column error is set.
    ''' </summary>
    Private Sub repLkpupEdit_Closed(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ClosedEventArgs) Handles replkpedit_static.Closed, repLkpupEdit.Closed, repLkpupEdit_UG.Closed
        Dim arrpropfilled As New ArrayList()
        Try
            ' Closed events that arrive while the grid does not have focus are ignored.
            If Not gdProfile.IsFocused Then Exit Sub
            Dim repedit As GridLookUpEdit = sender
            If gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "MASKID") IsNot DBNull.Value Then
                If Convert.ToString(repedit.EditValue) <> "" Then
                    If VALIDATEMASK(CStr(repedit.EditValue), gvProfile.GetFocusedRowCellValue("EDITMASK").ToString(), defaultculture, gvProfile.GetFocusedRowCellValue("MASKTYPE").ToString(), gvProfile.GetFocusedRowCellValue("SAMPLE").ToString()) Then
                        gvProfile.ClearColumnErrors()
                    Else
                        gvProfile.SetColumnError(gvProfile.FocusedColumn, STRERRORSTRING)
                    End If
                Else
                    gvProfile.ClearColumnErrors()
                End If
            End If
            If dtExt_prop.Rows.Count > 0 Then
                Dim strpropid As String = gvProfile.GetFocusedRowCellValue("PROPERTYID")
                ' A fresh arrpropfilled is created for each close, so every selection starts a new
                ' cascade.
                FillDepenPropVal(strpropid, Convert.ToString(repedit.EditValue), arrpropfilled)
                gvProfile.CloseEditor()
                ' Reads the cell after CloseEditor, so listeners receive the value as it stands
                ' once the editor has closed and the cascade has run.
                RaiseEvent PropValChanged(gvProfile.FocusedRowHandle, gvProfile.FocusedColumn, gvProfile.GetFocusedRowCellValue("PROPERTYVALUE"))

            End If
            ' Focus advances only when no dependency rules are loaded. With rules present, the
            ' focus stays on the edited row.
            If dtExt_prop.Rows.Count = 0 Then
                If Not gvProfile.HasColumnErrors Then
                    gvProfile.CloseEditor()
                    ' iFocusRow is taken as the current row. Focus moves to the next row, or the
                    ' handle is set to -1 when the current row is the last one.
                    If iFocusRow < gvProfile.RowCount - 1 Then
                        gvProfile.FocusedRowHandle = iFocusRow + 1
                    Else
                        gvProfile.FocusedRowHandle = -1
                    End If

                End If
            End If

        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then
                MsgBox(ex.ToString())
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Tab commits the popup's selection and closes the editor. Enter closes the editor and moves
    ''' down one row, unless the focus is already on the last row. Space opens the popup of the
    ''' active lookup editor.
    ''' </summary>
    Private Sub repLkpupEdit_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles replkpedit_static.KeyDown, repLkpupEdit.KeyDown, repLkpupEdit_UG.KeyDown
        Try
            If e.KeyData = Keys.Tab Then
                ' When the active editor is not a GridLookUpEdit, Tab only closes the editor.
                Dim repedit As GridLookUpEdit = TryCast(gvProfile.ActiveEditor, GridLookUpEdit)

                If repedit Is Nothing Then
                    gvProfile.CloseEditor()
                    Exit Sub
                End If


                If repedit.IsPopupOpen Then

                    ' With the popup open, the value committed is the popup window's Text.
                    Dim popupform As PopupGridLookUpEditForm = TryCast(TryCast(repedit, IPopupControl).PopupWindow, PopupGridLookUpEditForm)
                    ' Rows flagged UNIQUEVAL "True" pass the typed text to UniqueVal. A True
                    ' result blanks the value and shows the Err_Uniqueval message; any other row
                    ' or result commits the popup text.
                    If gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "UNIQUEVAL") IsNot DBNull.Value AndAlso repedit.Text IsNot DBNull.Value Then
                        If gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "UNIQUEVAL").ToString() = "True" Then
                            If UniqueVal(gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "PROPERTYID"), repedit.Text, False) Then
                                repedit.EditValue = ""
                                XtraMessageBox.Show(My.Resources.Resources.Err_Uniqueval, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Else
                                repedit.EditValue = popupform.Text
                            End If

                        Else
                            repedit.EditValue = popupform.Text
                        End If
                    Else
                        repedit.EditValue = popupform.Text
                    End If
                End If
                gvProfile.CloseEditor()
            ElseIf e.KeyData = Keys.Enter Then

                gvProfile.CloseEditor()
                ' On the last row, Enter only closes the editor.
                If gvProfile.FocusedRowHandle < gvProfile.RowCount - 1 Then
                    gvProfile.FocusedRowHandle += 1
                End If
            ElseIf e.KeyData = Keys.Space Then
                Dim repedit As GridLookUpEdit = TryCast(gvProfile.ActiveEditor, GridLookUpEdit)
                If repedit IsNot Nothing Then

                    ' e.Handled is not set, so the space key also continues on to the editor.
                    repedit.ShowPopup()
                End If


            End If
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then
                MsgBox(ex.ToString())
            End If

        End Try
    End Sub

End Class
