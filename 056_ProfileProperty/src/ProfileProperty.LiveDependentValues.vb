' Fills dependent property values from database lookups when a profile property changes, and
' parses fixed-position date strings. FillDependProVal_LIVE finds every extension-property row
' whose DEPENDENTON list mentions the changed property id and fills that row's QUERY template with
' current values. It runs the finished query through the GETVALUES stored procedure and stores the
' result in dslkp as a lookup table named after each target property id. It then sets each
' target's PROPERTYVALUE in dtprop and refreshes its grid cell, and calls itself for each target
' so that properties further down the chain refresh as well. The ByRef arrpropfilled_live list is
' shared by every level of that recursion.
Imports System.Data
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Skins
Imports System.Windows
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.Data
Imports GalbeRio

Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reads fixed positions: characters 0–3 are the year, 5–6 the month and 8–9 the day. Any
    ''' single-character separator is accepted, and anything after position 9 is ignored. The
    ''' substrings reach the Date constructor through implicit conversion to Integer.
    ''' </summary>
    Private Function ConvertISODate(ByVal str As String) As Date
        Try
            Dim yy = str.Substring(0, 4)
            Dim MM = str.Substring(5, 2)
            Dim dd = str.Substring(8, 2)
            Return New Date(yy, MM, dd)
        Catch ex As Exception

            ' A string shorter than ten characters, a non-numeric part or an impossible month or
            ' day all end here. Nothing for a Date gives Date.MinValue, not a null.
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Declares no return value. All its work lands on dslkp, dtprop, arrDepUserGrpFilled, the grid
    ''' and arrpropfilled_live. strproval is the new value of strpropid, and dtprop supplies the
    ''' current values of every other property named in a query.
    ''' </summary>
    Private Function FillDependProVal_LIVE(ByVal strpropid As String, ByVal strproval As String, ByRef arrpropfilled_live As ArrayList, ByRef dtprop As DataTable)

        Dim selrows As DataRow()
        Try
            ' Used live
            selrows = dtExt_prop.Select("DEPENDENTON LIKE '%" & strpropid & "%'")
            ' The LIKE filter matches substrings, so an id such as P1 also selects rows that
            ' depend on P10. The exact per-token comparison happens in the loop at 385.
            For Each row As DataRow In selrows
                ' The changed property is skipped once it is in arrpropfilled_live. A property
                ' already filled earlier in this chain does not trigger its dependents again.
                If row("DEPENDENTON").ToString().Contains(strpropid) And Not arrpropfilled_live.Contains(strpropid) Then
                    ' DEPENDENTON is a comma-separated list of property ids, and each id appears
                    ' in QUERY as a placeholder written as the id in curly braces.
                    Dim arr As String() = row("DEPENDENTON").ToString().Split(",")
                    Dim strQuery As String = row("QUERY")
                    For Each str As String In arr
                        ' The changed property takes the value passed in, not the one stored in
                        ' dtprop, because dtprop may not hold the new value yet.
                        If str = strpropid And strproval IsNot "" Then
                            Dim rpstrval As String = strproval ' added for case when paranted property value is containing single inverted comma.
                            ' Single quotes are doubled for SQL text. A value A'B becomes A''B
                            ' inside the query.
                            strQuery = strQuery.Replace("{" & str & "}", rpstrval.Replace("'", "''"))
                        Else
                            ' Every other parent id takes its current value from dtprop. An id
                            ' with no row there leaves its placeholder in place.
                            Dim selrows_1 As DataRow() = dtprop.Select("PROPERTYID='" & str & "'")
                            If selrows_1.Count > 0 Then
                                Dim strval As String
                                strval = selrows_1(0)("PROPERTYVALUE").ToString()
                                ' An empty parent value is not substituted. Its placeholder then
                                ' stays in the query and stops the query from running at 403.
                                If strval <> "" Then
                                    Dim rpstrval As String = strval.Replace("'", "''") ' added for case when paranted property value is containing single inverted comma.
                                    strQuery = strQuery.Replace("{" & str & "}", rpstrval)
                                End If
                            End If
                        End If
                    Next
                    ' Stays an empty table when the first id in PROPERTYIDS is blank. Later ids
                    ' then see zero rows and change nothing.
                    Dim dtresult As New System.Data.DataTable
                    ' Targets map to result columns by position. With PROPERTYIDS "P5,P6", P5
                    ' reads column 0 and P6 reads column 1 of the returned rows.
                    Dim arrPropIDs As String() = row("PROPERTYIDS").ToString().Split(",")
                    ' The query runs only when no brace is left, so one unfilled parent holds back
                    ' every target of this row.
                    If Not strQuery.Contains("{") AndAlso Not strQuery.Contains("}") Then
                        For i As Integer = 0 To arrPropIDs.Count - 1
                            ' Blank entries, such as the one after a trailing comma in "P5,P6,",
                            ' are skipped.
                            If arrPropIDs(i).ToString() <> "" Then
                                ' The query runs only once, for the first target. Later targets
                                ' reuse that result and a copy of its lookup table.
                                If i = 0 Then
                                    Dim arP As New ArrayList
                                    Dim arV As New ArrayList
                                    arP.Add("QUERY")
                                    arV.Add(strQuery)
                                    ' The whole query text goes to the GETVALUES procedure as its
                                    ' QUERY parameter. The returned table becomes the first
                                    ' target's lookup list.
                                    dtresult = ObjDB.storeProcedureDataTable("GETVALUES", arP, arV)
                                    dtresult.TableName = arrPropIDs(0)
                                    ' An older lookup table with the same name is removed first,
                                    ' because a DataSet cannot hold two tables with one name.
                                    If dslkp.Tables.Contains(arrPropIDs(0)) = True Then
                                        dslkp.Tables.Remove(arrPropIDs(0))
                                        dslkp.AcceptChanges()
                                    End If
                                    dslkp.Tables.Add(dtresult)
                                    dslkp.AcceptChanges()
                                    ' Finds the target property's row. A target that is not in
                                    ' dtprop is skipped and is still marked as filled at 526.
                                    Dim selrows_1 As DataRow() = dtprop.Select("PROPERTYID='" & arrPropIDs(i) & "'")
                                    If selrows_1.Count > 0 Then
                                        ' An empty result leaves the target's value untouched.
                                        If dtresult.Rows.Count > 0 Then
                                            Dim str_datyp As String = selrows_1(0)("DATATYPE")
                                            ' An empty value is filled from the first result row,
                                            ' unless the target is a live master property. Master
                                            ' values stay as entered.
                                            If selrows_1(0)("PROPERTYVALUE").ToString() = "" And Not GetLiveMasterPropIDs.Contains(arrPropIDs(i)) Then
                                                ' User/group properties also need id, icon and
                                                ' display-name columns in their lookup table, for
                                                ' the grid editor.
                                                If str_datyp.ToUpperInvariant = "USERGROUP" Then
                                                    If dtresult.Rows(0)(i).ToString() <> "" Then
                                                        ' Columns are added only when missing, so repeated
                                                        ' fills reuse the same lookup table.
                                                        If Not dslkp.Tables(arrPropIDs(0)).Columns.Contains("UID") Then
                                                            dslkp.Tables(arrPropIDs(0)).Columns.Add("UID", System.Type.GetType("System.String"))
                                                        End If
                                                        If Not dslkp.Tables(arrPropIDs(0)).Columns.Contains("UIMG") Then
                                                            dslkp.Tables(arrPropIDs(0)).Columns.Add("UIMG", System.Type.GetType("System.Byte[]"))
                                                        End If
                                                        If Not dslkp.Tables(arrPropIDs(0)).Columns.Contains("UNAME") Then
                                                            dslkp.Tables(arrPropIDs(0)).Columns.Add("UNAME", System.Type.GetType("System.String"))
                                                        End If
                                                        ' Records that this lookup table now carries UID,
                                                        ' UIMG and UNAME, each id listed once.
                                                        If Not arrDepUserGrpFilled.Contains(arrPropIDs(0)) Then arrDepUserGrpFilled.Add(arrPropIDs(0))
                                                        ' Every lookup row gets the same id, taken from
                                                        ' column i of the first result row, not from its own
                                                        ' row.
                                                        For Each rpArr As DataRow In dslkp.Tables(arrPropIDs(0)).Rows
                                                            Dim str_uid = dtresult.Rows(0)(i).ToString()
                                                            Dim Icon As New System.Drawing.ImageConverter
                                                            If str_uid <> "" Then
                                                                ' The prefix chooses the name source. UR ids read
                                                                ' FULLNAME from USERMASTER and GR ids read GROUPNAME
                                                                ' from GROUPMASTER. Any other prefix leaves those
                                                                ' columns empty but still sets the property value.
                                                                If str_uid.StartsWith("UR") Then
                                                                    rpArr("UID") = str_uid
                                                                    rpArr("UIMG") = CType(Icon.ConvertTo(My.Resources.user, GetType(Byte())), Byte())
                                                                    rpArr("UNAME") = ObjDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & str_uid.Replace("'", "''") & "'")
                                                                    dslkp.Tables(arrPropIDs(0)).AcceptChanges()
                                                                ElseIf str_uid.StartsWith("GR") Then
                                                                    rpArr("UID") = str_uid
                                                                    rpArr("UIMG") = CType(Icon.ConvertTo(My.Resources.user, GetType(Byte())), Byte())
                                                                    rpArr("UNAME") = ObjDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & str_uid.Replace("'", "''") & "'")
                                                                    dslkp.Tables(arrPropIDs(0)).AcceptChanges()
                                                                End If
                                                                selrows_1(0)("PROPERTYVALUE") = dtresult.Rows(0)(i).ToString()
                                                            End If
                                                        Next
                                                        ' Redraws only the grid cell of the target. A row
                                                        ' index of -1 means there is nothing to refresh.
                                                        Dim irow As Integer = FindRowPropID(arrPropIDs(0))
                                                        If irow <> -1 Then
                                                            gvProfile.RefreshRowCell(irow, gvProfile.Columns("PROPERTYVALUE"))
                                                        End If
                                                    Else
                                                        ' An empty first-row value is still assigned, so the
                                                        ' property stays empty.
                                                        selrows_1(0)("PROPERTYVALUE") = dtresult.Rows(0)(i).ToString()
                                                    End If
                                                Else
                                                    selrows_1(0)("PROPERTYVALUE") = dtresult.Rows(0)(i).ToString()
                                                End If

                                            ElseIf selrows_1(0)("PROPERTYVALUE").ToString() = "" And GetLiveMasterPropIDs.Contains(arrPropIDs(i)).ToString() Then
                                                selrows_1(0)("PROPERTYVALUE") = ""
                                            Else
                                                ' A non-empty value is kept only if some result row
                                                ' holds it in the first column. The filter is built
                                                ' to search for it.
                                                Dim strColnm = dtresult.Columns(0).ColumnName
                                                Dim strquery1 As String
                                                ' String columns compare against a quoted literal
                                                ' with doubled quotes, dates against an
                                                ' invariant-culture literal between # signs, and
                                                ' other types against the bare value.
                                                If dtresult.Columns(0).DataType = System.Type.GetType("System.String") Then
                                                    strquery1 = strColnm + "= " + "'" + selrows_1(0)("PROPERTYVALUE").ToString().Replace("'", "''") + "'"
                                                ElseIf dtresult.Columns(0).DataType = System.Type.GetType("System.DateTime") Then
                                                    strquery1 = strColnm + "= " + "#" + Convert.ToDateTime(selrows_1(0)("PROPERTYVALUE")).ToString(System.Globalization.CultureInfo.InvariantCulture) + "#"
                                                Else
                                                    strquery1 = strColnm + "=" + selrows_1(0)("PROPERTYVALUE").ToString().Replace("'", "''")
                                                End If
                                                Dim rowsSel() As DataRow = dtresult.Select(strquery1)
                                                ' If the results hold "X" and "Y" and the current
                                                ' value is "Z", no row matches and the value becomes
                                                ' the first row's entry, "X". A current "Y" is kept.
                                                If rowsSel.Count = 0 Then
                                                    If str_datyp.ToUpperInvariant = "USERGROUP" Then
                                                        If dtresult.Rows(0)(i).ToString() <> "" Then
                                                            If Not dslkp.Tables(arrPropIDs(0)).Columns.Contains("UID") Then
                                                                dslkp.Tables(arrPropIDs(0)).Columns.Add("UID", System.Type.GetType("System.String"))
                                                            End If
                                                            If Not dslkp.Tables(arrPropIDs(0)).Columns.Contains("UIMG") Then
                                                                dslkp.Tables(arrPropIDs(0)).Columns.Add("UIMG", System.Type.GetType("System.Byte[]"))
                                                            End If
                                                            If Not dslkp.Tables(arrPropIDs(0)).Columns.Contains("UNAME") Then
                                                                dslkp.Tables(arrPropIDs(0)).Columns.Add("UNAME", System.Type.GetType("System.String"))
                                                            End If
                                                            If Not arrDepUserGrpFilled.Contains(arrPropIDs(0)) Then arrDepUserGrpFilled.Add(arrPropIDs(0))
                                                            For Each rpArr As DataRow In dslkp.Tables(arrPropIDs(0)).Rows
                                                                Dim str_uid = dtresult.Rows(0)(i).ToString()
                                                                Dim Icon As New System.Drawing.ImageConverter
                                                                If str_uid <> "" Then
                                                                    If str_uid.StartsWith("UR") Then
                                                                        rpArr("UID") = str_uid
                                                                        rpArr("UIMG") = CType(Icon.ConvertTo(My.Resources.user, GetType(Byte())), Byte())
                                                                        rpArr("UNAME") = ObjDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & str_uid.Replace("'", "''") & "'")
                                                                        dslkp.Tables(arrPropIDs(0)).AcceptChanges()
                                                                    ElseIf str_uid.StartsWith("GR") Then
                                                                        rpArr("UID") = str_uid
                                                                        rpArr("UIMG") = CType(Icon.ConvertTo(My.Resources.user, GetType(Byte())), Byte())
                                                                        rpArr("UNAME") = ObjDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & str_uid.Replace("'", "''") & "'")
                                                                        dslkp.Tables(arrPropIDs(0)).AcceptChanges()
                                                                    End If
                                                                    selrows_1(0)("PROPERTYVALUE") = dtresult.Rows(0)(i).ToString()
                                                                End If
                                                            Next
                                                            Dim irow As Integer = FindRowPropID(arrPropIDs(0))
                                                            If irow <> -1 Then
                                                                gvProfile.RefreshRowCell(irow, gvProfile.Columns("PROPERTYVALUE"))
                                                            End If
                                                        Else
                                                            selrows_1(0)("PROPERTYVALUE") = dtresult.Rows(0)(i).ToString()
                                                        End If
                                                    Else
                                                        selrows_1(0)("PROPERTYVALUE") = dtresult.Rows(0)(i).ToString()
                                                    End If
                                                End If
                                            End If

                                            ' Cascades to properties that depend on this target,
                                            ' passing its new value. The changed property itself
                                            ' is not recursed into.
                                            If strpropid <> arrPropIDs(0).ToString() Then
                                                FillDependProVal_LIVE(arrPropIDs(i).ToString(), selrows_1(0)("PROPERTYVALUE").ToString(), arrpropfilled_live, dtprop)
                                            End If
                                        End If
                                        ' Marks this target as filled even when the query returned
                                        ' no rows, unlike later targets, which are marked only
                                        ' after a fill.
                                        arrpropfilled_live.Add(arrPropIDs(i))
                                    End If
                                    ' Commits the value changes in dtprop so that later change
                                    ' tracking starts from here.
                                    dtprop.AcceptChanges()
                                Else
                                    ' Later targets act only when the shared query returned rows.
                                    If dtresult.Rows.Count > 0 Then
                                        Dim dt As New DataTable(arrPropIDs(i))
                                        ' Copies the first target's lookup table, including any
                                        ' UID columns added above, so each target owns its own
                                        ' list under its own name.
                                        dt = dslkp.Tables(arrPropIDs(0)).Copy()
                                        dt.TableName = arrPropIDs(i)
                                        If dslkp.Tables.Contains(arrPropIDs(i)) = True Then
                                            dslkp.Tables.Remove(arrPropIDs(i))
                                            dslkp.AcceptChanges()
                                        End If
                                        dslkp.Tables.Add(dt)
                                        dslkp.AcceptChanges()
                                        ' Same rules as the first target, but they read column i
                                        ' of the result and work on this target's own lookup
                                        ' table.
                                        Dim selrows_1 As DataRow() = dtprop.Select("PROPERTYID='" & arrPropIDs(i) & "'")
                                        If selrows_1.Count > 0 Then
                                            Dim str_datyp As String = selrows_1(0)("DATATYPE")
                                            ' An empty, non-master value is taken from column i of
                                            ' the first result row.
                                            If selrows_1(0)("PROPERTYVALUE").ToString() = "" And Not GetLiveMasterPropIDs.Contains(arrPropIDs(i)) Then
                                                If str_datyp.ToUpperInvariant = "USERGROUP" Then
                                                    If dtresult.Rows(0)(i).ToString() <> "" Then
                                                        If Not dslkp.Tables(arrPropIDs(i)).Columns.Contains("UID") Then
                                                            dslkp.Tables(arrPropIDs(i)).Columns.Add("UID", System.Type.GetType("System.String"))
                                                        End If
                                                        If Not dslkp.Tables(arrPropIDs(i)).Columns.Contains("UIMG") Then
                                                            dslkp.Tables(arrPropIDs(i)).Columns.Add("UIMG", System.Type.GetType("System.Byte[]"))
                                                        End If
                                                        If Not dslkp.Tables(arrPropIDs(i)).Columns.Contains("UNAME") Then
                                                            dslkp.Tables(arrPropIDs(i)).Columns.Add("UNAME", System.Type.GetType("System.String"))
                                                        End If
                                                        If Not arrDepUserGrpFilled.Contains(arrPropIDs(i)) Then arrDepUserGrpFilled.Add(arrPropIDs(i))
                                                        ' As for the first target, every row of this lookup
                                                        ' copy gets the same id from the first result row.
                                                        For Each rpArr As DataRow In dslkp.Tables(arrPropIDs(i)).Rows
                                                            Dim str_uid = dtresult.Rows(0)(i).ToString()
                                                            Dim Icon As New System.Drawing.ImageConverter
                                                            If str_uid <> "" Then
                                                                If str_uid.StartsWith("UR") Then
                                                                    rpArr("UID") = str_uid
                                                                    rpArr("UIMG") = CType(Icon.ConvertTo(My.Resources.user, GetType(Byte())), Byte())
                                                                    rpArr("UNAME") = ObjDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & str_uid.Replace("'", "''") & "'")
                                                                    dslkp.Tables(arrPropIDs(i)).AcceptChanges()
                                                                ElseIf str_uid.StartsWith("GR") Then
                                                                    rpArr("UID") = str_uid
                                                                    rpArr("UIMG") = CType(Icon.ConvertTo(My.Resources.user, GetType(Byte())), Byte())
                                                                    rpArr("UNAME") = ObjDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & str_uid.Replace("'", "''") & "'")
                                                                    dslkp.Tables(arrPropIDs(i)).AcceptChanges()
                                                                End If
                                                                selrows_1(0)("PROPERTYVALUE") = dtresult.Rows(0)(i).ToString()
                                                            End If
                                                        Next
                                                        ' Refreshes the grid cell for this target rather
                                                        ' than the first one.
                                                        Dim irow As Integer = FindRowPropID(arrPropIDs(i))
                                                        If irow <> -1 Then
                                                            gvProfile.RefreshRowCell(irow, gvProfile.Columns("PROPERTYVALUE"))
                                                        End If
                                                    Else
                                                        selrows_1(0)("PROPERTYVALUE") = dtresult.Rows(0)(i).ToString()
                                                    End If
                                                Else
                                                    selrows_1(0)("PROPERTYVALUE") = dtresult.Rows(0)(i).ToString()
                                                End If
                                            ElseIf selrows_1(0)("PROPERTYVALUE").ToString() = "" And GetLiveMasterPropIDs.Contains(arrPropIDs(i)).ToString() Then
                                                selrows_1(0)("PROPERTYVALUE") = ""
                                            Else
                                                ' The existing value is matched against column i,
                                                ' the column that belongs to this target.
                                                Dim strColnm = dtresult.Columns(i).ColumnName
                                                Dim strquery1 As String
                                                If dtresult.Columns(i).DataType = System.Type.GetType("System.String") Then
                                                    strquery1 = strColnm + "= " + "'" + selrows_1(0)("PROPERTYVALUE").ToString().Replace("'", "''") + "'"
                                                ElseIf dtresult.Columns(i).DataType = System.Type.GetType("System.DateTime") Then
                                                    strquery1 = strColnm + "= " + "#" + Convert.ToDateTime(selrows_1(0)("PROPERTYVALUE")).ToString(System.Globalization.CultureInfo.InvariantCulture) + "#"
                                                Else
                                                    strquery1 = strColnm + "= " + selrows_1(0)("PROPERTYVALUE").ToString().Replace("'", "''")
                                                End If
                                                Dim rowSels() As DataRow = dtresult.Select(strquery1)
                                                ' No match in column i replaces the value with the
                                                ' first row's entry for this target.
                                                If rowSels.Count = 0 Then
                                                    If str_datyp.ToUpperInvariant = "USERGROUP" Then
                                                        If dtresult.Rows(0)(i).ToString() <> "" Then
                                                            If Not dslkp.Tables(arrPropIDs(i)).Columns.Contains("UID") Then
                                                                dslkp.Tables(arrPropIDs(i)).Columns.Add("UID", System.Type.GetType("System.String"))
                                                            End If
                                                            If Not dslkp.Tables(arrPropIDs(i)).Columns.Contains("UIMG") Then
                                                                dslkp.Tables(arrPropIDs(i)).Columns.Add("UIMG", System.Type.GetType("System.Byte[]"))
                                                            End If
                                                            If Not dslkp.Tables(arrPropIDs(i)).Columns.Contains("UNAME") Then
                                                                dslkp.Tables(arrPropIDs(i)).Columns.Add("UNAME", System.Type.GetType("System.String"))
                                                            End If
                                                            If Not arrDepUserGrpFilled.Contains(arrPropIDs(i)) Then arrDepUserGrpFilled.Add(arrPropIDs(i))
                                                            For Each rpArr As DataRow In dslkp.Tables(arrPropIDs(i)).Rows
                                                                Dim str_uid = dtresult.Rows(0)(i).ToString()
                                                                Dim Icon As New System.Drawing.ImageConverter
                                                                If str_uid <> "" Then
                                                                    If str_uid.StartsWith("UR") Then
                                                                        rpArr("UID") = str_uid
                                                                        rpArr("UIMG") = CType(Icon.ConvertTo(My.Resources.user, GetType(Byte())), Byte())
                                                                        rpArr("UNAME") = ObjDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & str_uid.Replace("'", "''") & "'")
                                                                        dslkp.Tables(arrPropIDs(i)).AcceptChanges()
                                                                    ElseIf str_uid.StartsWith("GR") Then
                                                                        rpArr("UID") = str_uid
                                                                        rpArr("UIMG") = CType(Icon.ConvertTo(My.Resources.user, GetType(Byte())), Byte())
                                                                        rpArr("UNAME") = ObjDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & str_uid.Replace("'", "''") & "'")
                                                                        dslkp.Tables(arrPropIDs(i)).AcceptChanges()
                                                                    End If
                                                                    selrows_1(0)("PROPERTYVALUE") = dtresult.Rows(0)(i).ToString()
                                                                End If
                                                            Next
                                                            Dim irow As Integer = FindRowPropID(arrPropIDs(i))
                                                            If irow <> -1 Then
                                                                gvProfile.RefreshRowCell(irow, gvProfile.Columns("PROPERTYVALUE"))
                                                            End If
                                                        Else
                                                            selrows_1(0)("PROPERTYVALUE") = dtresult.Rows(0)(i).ToString()
                                                        End If
                                                    Else
                                                        selrows_1(0)("PROPERTYVALUE") = dtresult.Rows(0)(i).ToString()
                                                    End If
                                                End If
                                            End If

                                            ' Recursion runs before the target is marked in
                                            ' arrpropfilled_live. The nested call therefore still
                                            ' processes its dependents.
                                            If strpropid <> arrPropIDs(i).ToString() Then
                                                FillDependProVal_LIVE(arrPropIDs(i).ToString(), selrows_1(0)("PROPERTYVALUE").ToString(), arrpropfilled_live, dtprop)
                                            End If
                                            ' Added only after a successful fill. Duplicates are
                                            ' possible, because the list is not checked before
                                            ' adding.
                                            arrpropfilled_live.Add(arrPropIDs(i))
                                        End If
                                        ' Commits the value change in dtprop for this target.
                                        dtprop.AcceptChanges()
                                    End If
                                End If
                            End If
                        Next

                    End If
                End If
            Next
        Catch ex As Exception
            ' Any failure ends the whole cascade. Lookup tables and values already changed stay as
            ' they are, and the caller receives no signal.
            WriteLog(ex.ToString())
            If show_error Then
                ' Shows the full exception text to the user only when show_error is on.
                MsgBox(ex.ToString())
            End If
        End Try
    End Function

End Class
