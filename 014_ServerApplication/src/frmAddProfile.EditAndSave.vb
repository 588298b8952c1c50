' Lets the user build a profile by moving index properties between two grids: available ones,
' bound to dsProperty, and assigned ones, held in dtProp. Adding copies grid rows into dtProp and
' deletes them from the available view. Removing copies them back, refuses indexes still used by
' the file-name mapping in dtprofMap, and drops the external rules in dt_exttable that covered
' them, queuing those rules in delete_ExtRules. External rules are edited through frmDynamicIndex,
' after which each assigned row is linked again to its rule. Save_Data reads dtProp, dt_exttable
' and dtprofMap together, and EnableDisableBtn is rerun after each move so the four transfer
' buttons match the row counts.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports GalbeRio.ModMain
Partial Public Class frmAddProfile
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Binds the available grid to the first table of dsProperty and lays out its columns: the id
    ''' and flag columns are hidden and captions come from resources. Only the name column can be
    ''' sorted, and only the flag-free columns are locked against moving.
    ''' </summary>
    Private Sub AvailPropGrid_Setup()
        Try
            ' Rebinding regenerates the view's columns, so every column setting below must come
            ' after this line.
            gdAvailProp.DataSource = dsProperty.Tables(0)
            ' A VisibleIndex of -1 hides the column but keeps its value, which AddProperty still
            ' reads with GetRowCellValue.
            gvAvailProp.Columns("PROPERTYID").VisibleIndex = -1
            gvAvailProp.Columns("PROPERTYFLAG").VisibleIndex = -1
            gvAvailProp.Columns("PROPERTYNAME").Caption = My.Resources.Cap_Index
            gvAvailProp.Columns("PROPERTYDESC").Caption = My.Resources.Cap_Desc
            gvAvailProp.Columns("DATATYPE").Caption = My.Resources.Cap_Type
            gvAvailProp.Columns("INHERITED").Caption = My.Resources.Field_inherited
            gvAvailProp.Columns("INHERITED").ColumnEdit = chkInherited
            gvAvailProp.Columns("PROPERTYNAME").Width = 100
            gvAvailProp.Columns("PROPERTYDESC").Width = 130
            gvAvailProp.Columns("DATATYPE").Width = 50
            gvAvailProp.Columns("INHERITED").Width = 40
            gvAvailProp.Columns("PROPERTYNAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            gvAvailProp.Columns("PROPERTYNAME").OptionsColumn.AllowMove = False
            gvAvailProp.Columns("PROPERTYDESC").OptionsColumn.AllowMove = False
            gvAvailProp.Columns("DATATYPE").OptionsColumn.AllowMove = False
            gvAvailProp.Columns("PROPERTYNAME").OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.True
            gvAvailProp.Columns("PROPERTYDESC").OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
            gvAvailProp.Columns("DATATYPE").OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
            gvAvailProp.Columns("INHERITED").OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
            gvAvailProp.Columns("INHERITED").OptionsColumn.AllowMove = False
            ' The sort is set again after MoveFirst so that the list shows in name order once
            ' binding and focus have settled.
            gvAvailProp.MoveFirst()
            gvAvailProp.Columns("PROPERTYNAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
        Catch ex As Exception
            ' Errors are written to the server log, shown only when show_error is True, and not
            ' rethrown, so the form stays open.
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>Add while properties are left to assign, Remove while some are assigned.</summary>
    Private Sub EnableDisableBtn()
        cmdAdd.Enabled = gvAvailProp.RowCount > 0
        cmdAddAll.Enabled = gvAvailProp.RowCount > 0
        cmdRemove.Enabled = gvAssgProp.RowCount > 0
        cmdRemoveAll.Enabled = gvAssgProp.RowCount > 0
    End Sub

    ''' <summary>
    ''' Moves only the selected available rows, then resets the buttons and puts focus on the first
    ''' row of both grids.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Try
            AddProperty(0)
            EnableDisableBtn()
            gvAvailProp.MoveFirst()
            gvAssgProp.MoveFirst()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Mode 0 moves the selected available rows into dtProp and mode 1 moves them all. Each new
    ''' assigned row starts with Required False, a default of one space and the first image of
    ''' ImageService.
    ''' </summary>
    Private Sub AddProperty(ByVal intAddMode As Short)
        Try

            If intAddMode = 0 Then

                If gvAvailProp.SelectedRowsCount > 0 Then
                    ' GetSelectedRows gives view row handles, which are used both to read the
                    ' cells and, later, to delete the same rows.
                    intPropSelectRows = gvAvailProp.GetSelectedRows()
                    For intLoop = 0 To gvAvailProp.SelectedRowsCount - 1
                        drowProp = dtProp.NewRow()
                        drowProp("PROPERTYID") = gvAvailProp.GetRowCellValue(intPropSelectRows(intLoop), "PROPERTYID")
                        drowProp("PROPERTY NAME") = gvAvailProp.GetRowCellValue(intPropSelectRows(intLoop), "PROPERTYNAME")
                        drowProp("DESCRIPTION") = gvAvailProp.GetRowCellValue(intPropSelectRows(intLoop), "PROPERTYDESC")
                        drowProp("DATA TYPE") = gvAvailProp.GetRowCellValue(intPropSelectRows(intLoop), "DATATYPE")
                        drowProp("INHERITED") = gvAvailProp.GetRowCellValue(intPropSelectRows(intLoop), "INHERITED")
                        drowProp("PROPERTYFLAG") = gvAvailProp.GetRowCellValue(intPropSelectRows(intLoop), "PROPERTYFLAG")
                        drowProp("REQUIRED FIELD") = False
                        drowProp("DEFAULT VALUE") = " "
                        ' The first image marks an index with no external rule; OpenExtRule
                        ' switches it to the second image when an independent rule covers the
                        ' index.
                        drowProp("EDITFIELD") = ImageService.Images(0)
                        dtProp.Rows.Add(drowProp)
                    Next
                    ' AcceptChanges marks the new rows Unchanged, so dtProp holds no pending Added
                    ' state before it is saved or edited.
                    dtProp.AcceptChanges()

                    ' Deleting from the highest handle down keeps the lower handles valid. For
                    ' example, with handles 4, 1 and 2 sorted to 1, 2, 4, deleting 4 first leaves
                    ' rows 1 and 2 where they were.
                    Array.Sort(intPropSelectRows)
                    For intDelLoop As Integer = intPropSelectRows.Length - 1 To 0 Step -1
                        gvAvailProp.DeleteRow(intPropSelectRows(intDelLoop))
                    Next

                    gvAvailProp.RefreshData()
                    gvAssgProp.RefreshData()
                End If
            Else
                ' Mode 1 reads by visible index from 0 to DataRowCount - 1, so every data row is
                ' copied in the grid's current order.
                If gvAvailProp.DataRowCount > 0 Then
                    For intLoop = 0 To gvAvailProp.DataRowCount - 1
                        drowProp = dtProp.NewRow()
                        drowProp("PROPERTYID") = gvAvailProp.GetRowCellValue(intLoop, "PROPERTYID")
                        drowProp("PROPERTY NAME") = gvAvailProp.GetRowCellValue(intLoop, "PROPERTYNAME")
                        drowProp("DESCRIPTION") = gvAvailProp.GetRowCellValue(intLoop, "PROPERTYDESC")
                        drowProp("DATA TYPE") = gvAvailProp.GetRowCellValue(intLoop, "DATATYPE")
                        drowProp("INHERITED") = gvAvailProp.GetRowCellValue(intLoop, "INHERITED")
                        drowProp("PROPERTYFLAG") = gvAvailProp.GetRowCellValue(intLoop, "PROPERTYFLAG")
                        drowProp("REQUIRED FIELD") = False
                        drowProp("DEFAULT VALUE") = " "
                        drowProp("EDITFIELD") = ImageService.Images(0)
                        dtProp.Rows.Add(drowProp)
                    Next

                    ' The To bound is evaluated once, so the loop runs the original row count of
                    ' times and each pass deletes the current first row, emptying the grid.
                    For intLoop = 0 To gvAvailProp.RowCount - 1
                        gvAvailProp.DeleteRow(0)
                    Next
                End If

                gvAvailProp.RefreshData()
                gvAssgProp.RefreshData()
                gvAssgProp.MoveFirst()

            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns Cancel to the caller, so nothing from this form is saved.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Moves every available property into dtProp at once.
    ''' </summary>
    Private Sub cmdAddAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddAll.Click
        Try
            AddProperty(1)
            EnableDisableBtn()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected assigned rows back to the available list, then resets focus and the
    ''' buttons.
    ''' </summary>
    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        Try
            RemoveProperty(0)
            gvAssgProp.MoveFirst()
            gvAvailProp.MoveFirst()
            EnableDisableBtn()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Mode 0 moves the selected assigned rows back and mode 1 clears them all. Either mode stops
    ''' with a warning before changing anything if an affected index appears in the FORMAT text of
    ''' the file-name mapping.
    ''' </summary>
    Private Sub RemoveProperty(ByVal intRemoveMode As Short)
        Try
            If intRemoveMode = 0 Then

                If gvAssgProp.SelectedRowsCount > 0 Then
                    For Each intChkRow As Integer In gvAssgProp.GetSelectedRows()
                        Dim proprowid As String = gvAssgProp.GetRowCellValue(intChkRow, gvAssgProp.Columns("PROPERTYID")).ToString()
                        ' Each selected row's PROPERTYID is matched against the FORMAT column of
                        ' dtprofMap; any hit shows DP0004 and leaves both lists unchanged.
                        Dim count As Integer = dtprofMap.Select("FORMAT LIKE '%" & proprowid & "%'").Count
                        If count > 0 Then
                            XtraMessageBox.Show(Message("DP0004"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If
                    Next

                    ' The handles are sorted once and reused for copying, rule removal and
                    ' deletion, so all three steps act on the same rows.
                    Dim intSelRows() As Integer = gvAssgProp.GetSelectedRows()
                    Array.Sort(intSelRows)

                    For intRowLoop As Integer = 0 To gvAssgProp.SelectedRowsCount - 1
                        ' AddNewRow focuses the new row, so FocusedRowHandle is where each value
                        ' is written; moving focus inside this loop would send the values to the
                        ' wrong row.
                        gvAvailProp.AddNewRow()
                        gvAvailProp.SetRowCellValue(gvAvailProp.FocusedRowHandle, "PROPERTYID", gvAssgProp.GetRowCellValue(intSelRows(intRowLoop), gvAssgProp.Columns("PROPERTYID")))
                        gvAvailProp.SetRowCellValue(gvAvailProp.FocusedRowHandle, "PROPERTYNAME", gvAssgProp.GetRowCellValue(intSelRows(intRowLoop), gvAssgProp.Columns("PROPERTY NAME")))
                        gvAvailProp.SetRowCellValue(gvAvailProp.FocusedRowHandle, "PROPERTYDESC", gvAssgProp.GetRowCellValue(intSelRows(intRowLoop), gvAssgProp.Columns("DESCRIPTION")))
                        gvAvailProp.SetRowCellValue(gvAvailProp.FocusedRowHandle, "DATATYPE", gvAssgProp.GetRowCellValue(intSelRows(intRowLoop), gvAssgProp.Columns("DATA TYPE")))
                        gvAvailProp.SetRowCellValue(gvAvailProp.FocusedRowHandle, "INHERITED", gvAssgProp.GetRowCellValue(intSelRows(intRowLoop), gvAssgProp.Columns("INHERITED")))
                        gvAvailProp.SetRowCellValue(gvAvailProp.FocusedRowHandle, "PROPERTYFLAG", gvAssgProp.GetRowCellValue(intSelRows(intRowLoop), gvAssgProp.Columns("PROPERTYFLAG")))
                    Next
                    ' This reads the selected rows, so it must run before the assigned rows are
                    ' deleted below. Only the first matching rule row per property is removed and queued.
                    For Each intRuleRow As Integer In intSelRows
                        Dim delete_extrule() As DataRow = dt_exttable.Select("',' + PROPERTYIDS + ',' LIKE '%," & gvAssgProp.GetRowCellValue(intRuleRow, "PROPERTYID") & ",%'")
                        If delete_extrule.Length > 0 Then
                            dt_exttable.Rows.Remove(delete_extrule(0))
                            delete_ExtRules.Add(gvAssgProp.GetRowCellValue(intRuleRow, "EXTERNALID"))
                        End If
                    Next

                    ' Deleting in descending handle order, as AddProperty does, keeps each
                    ' remaining handle pointing at its original row.
                    For intRowLoop As Integer = intSelRows.Length - 1 To 0 Step -1
                        gvAssgProp.DeleteRow(intSelRows(intRowLoop))
                    Next

                    ' The deletions are committed at once, so dtProp keeps no Deleted rows, which
                    ' Save_Data and cmdUp_Click would otherwise still count.
                    dtProp.AcceptChanges()
                    gvAssgProp.RefreshData()
                End If
            Else
                ' Remove all checks each dtProp row, not only the visible ones, against the
                ' mapping before removing anything.
                If gvAssgProp.RowCount > 0 Then
                    For Each drow As DataRow In dtProp.Rows
                        Dim proprowid As String = drow("PROPERTYID").ToString()
                        Dim count As Integer = dtprofMap.Select("FORMAT LIKE '%" & proprowid & "%'").Count
                        If count > 0 Then
                            XtraMessageBox.Show(Message("DP0005"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If
                    Next

                    ' Each pass queues and removes the current first rule; the bound is fixed at
                    ' the start, so the table ends empty and every rule ID is in delete_ExtRules.
                    For intRowLoop As Integer = 0 To dt_exttable.Rows.Count - 1
                        delete_ExtRules.Add(dt_exttable.Rows(0).Item("ID"))
                        dt_exttable.Rows.Remove(dt_exttable.Rows(0))
                    Next

                    ' Clearing dtProp empties the assigned grid, so the available list is reloaded
                    ' from the PROPERTIES table in full instead of rebuilt row by row.
                    dtProp.Rows.Clear()
                    gvAssgProp.RefreshData()
                    dtProp.AcceptChanges()

                    Dim strProperties As String = "SELECT PROPERTYID,PROPERTYNAME,PROPERTYDESC,DATATYPE,INHERITED,PROPERTYFLAG FROM PROPERTIES"
                    dsProperty = objDB.cmdDataset(strProperties)
                    ' Rebinding to a fresh dataset drops any deletions made in the old dsProperty
                    ' table.
                    gdAvailProp.DataSource = dsProperty.Tables(0)
                End If
                gvAvailProp.RefreshData()
                gvAssgProp.RefreshData()
                gvAvailProp.MoveFirst()
            End If


        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Clears the assigned list through RemoveProperty mode 1, then resets the buttons.
    ''' </summary>
    Private Sub cmdRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveAll.Click
        Try
            RemoveProperty(1)
            EnableDisableBtn()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Both the Save and the Create Profile buttons run the same save.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click, cmdCreateProfile.Click
        Save_Data()
    End Sub

    ''' <summary>
    ''' Saves the profile through the procedures the web manager uses for the same form: ADDPROFILE
    ''' for a new one, UPDATEPROFILE and ADDUPDATEPROFILEPROPMAP for an existing one. The assigned
    ''' indexes go as lists joined and ended with strProfile_Sep, one entry a grid row: ids, default
    ''' values, required flags and the order; the external rules of dt_exttable likewise.
    ''' </summary>
    Private Sub Save_Data()
        Try
            ' PostEditor and UpdateCurrentRow push a cell still being edited into dtProp, so the
            ' lists built below include it.
            gvAssgProp.PostEditor()
            gvAssgProp.UpdateCurrentRow()
            ' The checks run in order: a name, at least one assigned index, then a name unique
            ' regardless of case; each failure shows its message and saves nothing.
            If txtProfile.Text.Trim = "" Then
                XtraMessageBox.Show(Message("PF1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtProfile.Focus()
                Exit Sub
            End If
            If gvAssgProp.RowCount = 0 Then
                XtraMessageBox.Show(Message("PF2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' The database is only queried when the name differs, ignoring case, from
            ' org_profname, so renaming a profile to itself does not count as a duplicate. Single
            ' quotes are doubled and the literal is N-prefixed for Unicode names.
            If txtProfile.Text.Trim.ToUpper <> org_profname.ToUpper AndAlso
                CInt(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM PROFILE WHERE UPPER(PROFILENAME)=N'" & Replace(txtProfile.Text.Trim.ToUpper, "'", "''") & "'", False)) > 0 Then
                XtraMessageBox.Show(Message("PF3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtProfile.Focus()
                Exit Sub
            End If

            ' Each list ends every entry with sep. For example, two assigned rows with ids 7 and 3
            ' give ids = 7 sep 3 sep and seqs = 1 sep 2 sep.
            Dim sep As String = strProfile_Sep
            Dim ids, vals, reqs, seqs, news As String
            ids = "" : vals = "" : reqs = "" : seqs = "" : news = ""
            Dim current As New ArrayList
            ' The rows are read in grid order, so the sequence sent is the order set by the up and
            ' down buttons.
            For i As Integer = 0 To gvAssgProp.RowCount - 1
                Dim pid As String = CStr(gvAssgProp.GetRowCellValue(i, "PROPERTYID"))
                Dim defVal As Object = gvAssgProp.GetRowCellValue(i, "DEFAULT VALUE")
                Dim strVal As String = ""
                If defVal IsNot Nothing AndAlso Not IsDBNull(defVal) Then
                    ' A date default is always sent as MM/dd/yyyy, whether the cell holds a Date
                    ' or the index type is DATE and the text parses as one. Anything else is
                    ' trimmed, so the one-space default of a new row is sent as an empty entry.
                    strVal = If(TypeOf defVal Is Date OrElse (CStr(gvAssgProp.GetRowCellValue(i, "DATA TYPE") & "").ToUpper(Cl_En) = "DATE" AndAlso IsDate(defVal)), Format(CDate(defVal), "MM/dd/yyyy"), defVal.ToString.Trim)
                End If
                Dim req As Object = gvAssgProp.GetRowCellValue(i, "REQUIRED FIELD")
                current.Add(pid)
                ids &= pid & sep
                vals &= strVal & sep
                ' A missing or null Required value counts as 0.
                reqs &= If(req IsNot Nothing AndAlso Not IsDBNull(req) AndAlso CBool(req), "1", "0") & sep
                seqs &= CStr(i + 1) & sep
                ' PRNNEW is 1 for indexes that were not in arrOld, the ones assigned since the
                ' form opened, and 0 for those it already had.
                news &= If(arrOld IsNot Nothing AndAlso arrOld.Contains(pid), "0", "1") & sep
            Next

            Dim extType, extProps, extDepends, extQuery, extLookup, extDsn, extCols, extIds, extRelation As String
            extType = "" : extProps = "" : extDepends = "" : extQuery = "" : extLookup = "" : extDsn = "" : extCols = "" : extIds = "" : extRelation = ""
            ' Each list gets one entry per external rule, in table order, so the nth entry of
            ' every list belongs to the same rule.
            For Each r As DataRow In dt_exttable.Rows
                extType &= r("INDEXTYPE").ToString.Trim & sep
                extProps &= r("PROPERTYIDS").ToString.Trim & sep
                extDepends &= r("DEPENDENTON").ToString.Trim & sep
                extQuery &= r("QUERY").ToString.Trim & sep
                extLookup &= r("LOOKUP").ToString.Trim & sep
                extDsn &= r("DSNNAME").ToString.Trim & sep
                extCols &= r("COLUMN_LIST").ToString.Trim & sep
                extIds &= r("ID").ToString.Trim & sep
                ' A rule with INDEXRELATION True, a dependent rule in OpenExtRule, is sent as 1
                ' and an independent one as 0.
                extRelation &= If(r("INDEXRELATION").ToString.Trim.ToUpper = "TRUE", "1", "0") & sep
            Next
            Dim hasExt As Boolean = dt_exttable.Rows.Count > 0

            ' The filename mapping rows, and the ones removed since the form opened.
            Dim mapTo, mapFormat, mapFormatName, mapIds, mapLocked, mapRemoved As String
            mapTo = "" : mapFormat = "" : mapFormatName = "" : mapIds = "" : mapLocked = "" : mapRemoved = ""
            Dim keptMaps As New ArrayList
            ' Each mapping row adds its fields to the lists and its MAPID to keptMaps, which is
            ' used next to find removed mappings.
            For Each r As DataRow In dtprofMap.Rows
                mapTo &= r("MAPPEDTO").ToString & sep
                mapFormat &= r("FORMAT").ToString & sep
                mapFormatName &= r("FORMATNAME").ToString & sep
                mapIds &= r("MAPID").ToString & sep
                mapLocked &= If(r("LOCKED").ToString.ToUpper = "TRUE", "1", "0") & sep
                keptMaps.Add(r("MAPID").ToString)
            Next
            ' Any map id from arrOldMapid that is no longer in dtprofMap is listed in mapRemoved.
            If arrOldMapid IsNot Nothing Then
                For Each m As Object In arrOldMapid
                    If Not keptMaps.Contains(m.ToString) Then mapRemoved &= m.ToString & sep
                Next
            End If
            ' The mapping lists are sent when there are rows, or when only removals remain, so
            ' emptying the mapping still reaches the database.
            Dim hasMap As Boolean = dtprofMap.Rows.Count > 0 OrElse mapRemoved <> ""

            Dim names As New ArrayList
            Dim values As New ArrayList
            ' Mode 0 creates the profile with ADDPROFILE and PFID -1. Parameter names and values
            ' are paired by position in the two ArrayLists, so both lists must keep the same
            ' order.
            If intSaveMode = 0 Then
                names.AddRange({"PFID", "PFNAME", "PFDESC", "PRID", "PRVAL", "PRREQ", "PRSEQ", "ISEXTERNAL", "EXPROID", "EXDEPENDENTON", "EXQUERY", "EXLOOKUP", "DSNNAME", "COLNAME",
                                "MAPPEDTO", "FORMAT", "FORMATNAME", "MAPID", "LOCKED", "MAPIDREMOVE", "ISLIVEPROF", "INDEXRELATION"})
                ' With no rules, ISEXTERNAL is an empty string and the other rule lists are
                ' DBNull. With no mapping, the mapping lists are DBNull. A new profile is always
                ' sent with ISLIVEPROF False.
                values.AddRange({"-1", txtProfile.Text.Trim, txtDescr.Text.Trim, ids, vals, reqs, seqs,
                                 If(hasExt, extType, ""), NullIf(hasExt, extProps), NullIf(hasExt, extDepends), NullIf(hasExt, extQuery), NullIf(hasExt, extLookup), NullIf(hasExt, extDsn), NullIf(hasExt, extCols),
                                 NullIf(hasMap, mapTo), NullIf(hasMap, mapFormat), NullIf(hasMap, mapFormatName), NullIf(hasMap, mapIds), NullIf(hasMap, mapLocked), NullIf(mapRemoved <> "", mapRemoved),
                                 False, If(hasExt, extRelation, CObj(False))})
                objDB.storeProcedureNonQuery("ADDPROFILE", names, values)
                PropAdded = True
            Else
                ' Ids in arrOld but no longer assigned are listed in removed so that UPDATEPROFILE
                ' can drop them.
                Dim removed As String = ""
                If arrOld IsNot Nothing Then
                    For Each p As Object In arrOld
                        If Not current.Contains(p) Then removed &= p.ToString & sep
                    Next
                End If
                ' When nothing was removed, a lone separator is sent instead of an empty string.
                If removed = "" Then removed = sep
                names.AddRange({"PFID", "PFNAME", "PFDESC", "PRNID", "PRNVAL", "PRNREQ", "PRNSEQ", "PRNNEW", "BLNFLUP", "PRDID",
                                "ISEXTERNAL", "EXPROID", "EXDEPENDENTON", "EXQUERY", "EXLOOKUP", "DSNNAME", "COLNAME", "EXTIDS", "ISLIVEPROF", "INDEXRELATION"})
                values.AddRange({strProfID, txtProfile.Text.Trim, txtDescr.Text.Trim, ids, vals, reqs, seqs, news, "0", removed,
                                 If(hasExt, extType, ""), NullIf(hasExt, extProps), NullIf(hasExt, extDepends), NullIf(hasExt, extQuery), NullIf(hasExt, extLookup), NullIf(hasExt, extDsn), NullIf(hasExt, extCols), NullIf(hasExt, extIds),
                                 blnisliveprofile, extRelation})
                objDB.storeProcedureNonQuery("UPDATEPROFILE", names, values)
                ' The mapping is saved in a separate call. When only removals remain, the row
                ' lists go as DBNull and just MAPIDREMOVE carries ids.
                If hasMap Then
                    objDB.storeProcedureNonQuery("ADDUPDATEPROFILEPROPMAP", New ArrayList From {"PROFILEID", "MAPPEDTO", "FORMAT", "FORMATNAME", "MAPID", "LOCKED", "MAPIDREMOVE"},
                                                 New ArrayList From {strProfID, NullIf(dtprofMap.Rows.Count > 0, mapTo), NullIf(dtprofMap.Rows.Count > 0, mapFormat), NullIf(dtprofMap.Rows.Count > 0, mapFormatName),
                                                                     NullIf(dtprofMap.Rows.Count > 0, mapIds), NullIf(dtprofMap.Rows.Count > 0, mapLocked), NullIf(mapRemoved <> "", mapRemoved)})
                End If
            End If
            ' The saved name is kept in STRPROFNM_final and the form closes with OK only after the
            ' stored procedure calls return; an exception skips this and leaves the form open.
            STRPROFNM_final = txtProfile.Text.Trim
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a string into a parameter value: the string itself when hasValue is True, otherwise
    ''' DBNull.Value; NullIf(False, "x") gives DBNull.
    ''' </summary>
    Private Shared Function NullIf(ByVal hasValue As Boolean, ByVal value As String) As Object
        Return If(hasValue, CObj(value), DBNull.Value)
    End Function

    ''' <summary>
    ''' The file-name mapping of the profile (frmPropFlnmMapping), over the indexes now assigned, each given as
    ''' "id♠name♠description♠data type"; the dialog writes its rows into dtprofMap, which Save_Data stores.
    ''' </summary>
    Private Sub btnprofmap_Click(sender As Object, e As EventArgs) Handles btnprofmap.Click
        Try
            Dim arrProp As New ArrayList
            For i As Integer = 0 To gvAssgProp.RowCount - 1
                arrProp.Add(gvAssgProp.GetRowCellValue(i, "PROPERTYID").ToString & "♠" & gvAssgProp.GetRowCellValue(i, "PROPERTY NAME").ToString & "♠" &
                            gvAssgProp.GetRowCellValue(i, "DESCRIPTION").ToString & "♠" & gvAssgProp.GetRowCellValue(i, "DATA TYPE").ToString)
            Next
            ' dtprofMap is passed to the dialog, which writes its rows there; the Using block
            ' disposes the dialog once it closes.
            Using frm As New frmPropFlnmMapping(strProfID, arrProp, dtprofMap)
                frm.ShowDialog(Me)
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>Moves the focused assigned index one place up or down; the order is the indexes' sequence on saving.</summary>
    Private Sub cmdUp_Click(sender As Object, e As EventArgs) Handles cmdUp.Click, cmdDown.Click
        ' The focused row handle is used directly as the dtProp row index; Down from the last row
        ' or Up from the first falls outside the table and does nothing.
        Dim i As Integer = gvAssgProp.FocusedRowHandle
        Dim j As Integer = If(sender Is cmdUp, i - 1, i + 1)
        If i < 0 OrElse j < 0 OrElse j >= dtProp.Rows.Count Then Exit Sub
        ' Swapping ItemArrays exchanges every column value, including EXTERNALID and the image.
        ' For example, focus on row 2 with Up swaps rows 2 and 1, and focus follows to row 1.
        Dim row As Object() = dtProp.Rows(i).ItemArray
        dtProp.Rows(i).ItemArray = dtProp.Rows(j).ItemArray
        dtProp.Rows(j).ItemArray = row
        gvAssgProp.FocusedRowHandle = j
    End Sub

    ''' <summary>
    ''' The transfer buttons are re-evaluated whenever either grid gets focus.
    ''' </summary>
    Private Sub gdAvailProp_GotFocus(sender As Object, e As EventArgs) Handles gdAvailProp.GotFocus, gdAssgProp.GotFocus, gvAssgProp.GotFocus
        EnableDisableBtn()
    End Sub
End Class

Partial Public Class frmAddProfile
    ''' <summary>New external rule from the drop-down menu: independent (a lookup) or dependent (a query).</summary>
    Private Sub barIndependent_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles barIndependent.ItemClick, barDependent.ItemClick
        ' An empty id tells OpenExtRule to create a new rule; the independent item passes True and
        ' the dependent item False.
        OpenExtRule(e.Item Is barIndependent, "")
    End Sub

    ''' <summary>Edits the rule of the focused index, named by its EXTERNALID.</summary>
    Private Sub btnEditIndex_Click(sender As Object, e As EventArgs) Handles btnEditIndex.Click, lkpEditRule.Click
        ' Appending an empty string turns a null EXTERNALID into an empty string, so an index with
        ' no rule leaves the handler here.
        Dim id As String = CStr(gvAssgProp.GetFocusedRowCellValue("EXTERNALID") & "")
        If id = "" Then Exit Sub
        Dim r() As DataRow = dt_exttable.Select("ID='" & id.Replace("'", "''") & "'")
        ' The rule opens in the mode it was made with: independent unless its INDEXRELATION is the
        ' text True.
        If r.Length > 0 Then OpenExtRule(r(0)("INDEXRELATION").ToString <> "True", id)
    End Sub

    ''' <summary>frmDynamicIndex edits dt_exttable in place; its results make or update the rule row, and the
    ''' assigned indexes show which rule fills them.</summary>
    Private Sub OpenExtRule(ByVal independent As Boolean, ByVal id As String)
        ' Runs frmDynamicIndex to create a rule (mode 1, empty id) or edit one (mode 2), stores
        ' its results in dt_exttable, and links every assigned index to its rule again.
        Try
            gvAssgProp.PostEditor()
            ' A rule needs assigned indexes to choose from, so nothing opens while dtProp is
            ' empty.
            If dtProp.Rows.Count = 0 Then Exit Sub
            ' The rule table is given its columns the first time a rule is made, all of them
            ' string columns, so the values below are stored as text.
            If dt_exttable.Columns.Count = 0 Then
                For Each c As String In {"ID", "PROFILEID", "PROPERTYIDS", "DEPENDENTON", "QUERY", "LOOKUP", "INDEXTYPE", "DSNNAME", "COLUMN_LIST", "INDEXRELATION"}
                    dt_exttable.Columns.Add(c)
                Next
            End If
            Using f As New frmDynamicIndex(dtProp, independent, dt_exttable, If(id = "", 1, 2), id)
                f.indexType = independent
                ' Cancelling the dialog leaves the sub here, so neither the rule table nor the
                ' links change.
                If f.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                Dim row As DataRow
                If id = "" Then
                    ' New rules get ids counted up from cntExtRuleId and carry the current
                    ' strProfID.
                    cntExtRuleId += 1
                    row = dt_exttable.NewRow
                    row("ID") = CStr(cntExtRuleId)
                    row("PROFILEID") = strProfID
                    dt_exttable.Rows.Add(row)
                Else
                    row = dt_exttable.Select("ID='" & id.Replace("'", "''") & "'")(0)
                End If
                row("PROPERTYIDS") = f.dvIndexID
                row("DEPENDENTON") = f.dependentOn
                row("QUERY") = f.extQuery
                row("LOOKUP") = f.lookUpField
                row("INDEXTYPE") = "1"
                row("DSNNAME") = f.dsnName
                row("COLUMN_LIST") = f.columnList
                ' Independent rules store False and dependent ones True; btnEditIndex_Click and
                ' Save_Data read this value back.
                row("INDEXRELATION") = If(independent, "False", "True")
            End Using
            ' Every index first loses its link and gets the first image again, so an index dropped
            ' from a rule is shown as unlinked.
            For Each p As DataRow In dtProp.Rows
                p("EXTERNALID") = "" : p("EDITFIELD") = ImageService.Images(0)
                For Each r As DataRow In dt_exttable.Rows
                    ' PROPERTYIDS is a comma-separated list matched by whole id. For example, 4,9
                    ' covers properties 4 and 9 but not 49; only the first matching rule is
                    ' linked.
                    If r("PROPERTYIDS").ToString.Split(","c).Contains(p("PROPERTYID").ToString) Then
                        p("EXTERNALID") = r("ID").ToString
                        ' A dependent rule fills DEPENDSON with the index it depends on, and an
                        ' independent rule changes the image instead.
                        If r("INDEXRELATION").ToString = "True" Then p("DEPENDSON") = r("DEPENDENTON").ToString Else p("EDITFIELD") = ImageService.Images(1)
                        Exit For
                    End If
                Next
            Next
            gvAssgProp.RefreshData()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
End Class

Partial Public Class frmAddProfile
    ''' <summary>The New rule button opens its menu (independent, dependent).</summary>
    Private Sub drpNewRule_Click(sender As Object, e As EventArgs) Handles drpNewRule.Click
        drpNewRule.ShowDropDown()
    End Sub

    ''' <summary>A ticked or cleared Required box goes into the row at once.</summary>
    Private Sub chkreqfield_CheckedChanged(sender As Object, e As EventArgs) Handles chkreqfield.CheckedChanged
        gvAssgProp.PostEditor()
    End Sub

    ''' <summary>A default value is entered with its index's editor: a date for a Date index, a number for a Numeric one.</summary>
    Private Sub gvAssgProp_CustomRowCellEdit(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvAssgProp.CustomRowCellEdit
        ' Only DEFAULT VALUE cells of data rows are handled; other types keep the column's own
        ' editor.
        If e.Column Is Nothing OrElse e.Column.FieldName <> "DEFAULT VALUE" OrElse e.RowHandle < 0 Then Exit Sub
        Select Case CStr(gvAssgProp.GetRowCellValue(e.RowHandle, "DATA TYPE") & "").ToUpper(Cl_En)
            Case "DATE"
                ' Each editor is created once, on first need, and added to the grid's repository
                ' items, then reused for every row of its type.
                If rpiDate Is Nothing Then rpiDate = New RepositoryItemDateEdit : gdAssgProp.RepositoryItems.Add(rpiDate)
                e.RepositoryItem = rpiDate
            Case "NUMERIC"
                If rpiSpnNum Is Nothing Then rpiSpnNum = New RepositoryItemSpinEdit : gdAssgProp.RepositoryItems.Add(rpiSpnNum)
                e.RepositoryItem = rpiSpnNum
        End Select
    End Sub

    ''' <summary>A list (Static) index's default value is one of its values (PROPERTYVALUE).</summary>
    Private Sub gvAssgProp_CustomRowCellEditForEditing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvAssgProp.CustomRowCellEditForEditing
        If e.Column Is Nothing OrElse e.Column.FieldName <> "DEFAULT VALUE" OrElse e.RowHandle < 0 Then Exit Sub
        If CStr(gvAssgProp.GetRowCellValue(e.RowHandle, "DATA TYPE") & "").ToUpper(Cl_En) <> "STATIC" Then Exit Sub
        If rpiCombo1 Is Nothing Then rpiCombo1 = New RepositoryItemComboBox : gdAssgProp.RepositoryItems.Add(rpiCombo1)
        ' The list is cleared and filled again each time editing starts, so it always holds the
        ' values of the row being edited.
        rpiCombo1.Items.Clear()
        ' The row's PROPERTYID is the value for @P0, and the values come back sorted.
        For Each r As DataRow In ParamTable("SELECT PROPERTYVALUE FROM PROPERTYVALUE WHERE PROPERTYID=@P0 ORDER BY PROPERTYVALUE", gvAssgProp.GetRowCellValue(e.RowHandle, "PROPERTYID")).Rows
            rpiCombo1.Items.Add(r(0).ToString)
        Next
        e.RepositoryItem = rpiCombo1
    End Sub

    ''' <summary>A Date index's default value shows as its date.</summary>
    Private Sub gvAssgProp_CustomColumnDisplayText(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs) Handles gvAssgProp.CustomColumnDisplayText
        If e.Column.FieldName <> "DEFAULT VALUE" OrElse e.ListSourceRowIndex < 0 OrElse Not IsDate(e.Value) Then Exit Sub
        ' ListSourceRowIndex is the data-source index, so it addresses the same dtProp row even
        ' while the view is sorted.
        If dtProp.Rows(e.ListSourceRowIndex)("DATA TYPE").ToString.ToUpper(Cl_En) = "DATE" Then e.DisplayText = CDate(e.Value).ToShortDateString
    End Sub

    ''' <summary>A changed cell (default value, Required, depends on) goes into its row of dtProp, which Save reads.</summary>
    Private Sub gvAssgProp_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvAssgProp.CellValueChanged
        Dim row As DataRowView = TryCast(gvAssgProp.GetRow(e.RowHandle), DataRowView)
        ' EndEdit commits the pending edit on the DataRowView, so the new value is in dtProp
        ' before another row is read or saved.
        If row IsNot Nothing Then row.EndEdit()
    End Sub

    ''' <summary>The index chosen in Depends On goes into the row at once, as the Required box does.</summary>
    Private Sub lkpDependsOn_EditValueChanged(sender As Object, e As EventArgs) Handles lkpDependsOn.EditValueChanged
        gvAssgProp.PostEditor()
    End Sub
End Class
