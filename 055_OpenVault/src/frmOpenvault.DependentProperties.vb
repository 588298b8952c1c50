' Recomputes the properties that depend on a changed profile property. FillDepenPropVal finds the
' rules in dtExt_prop that name the changed property. For each rule it fills the rule's SQL
' template with current values and runs it through the GETVALUES stored procedure. The result is
' stored in the dslkp DataSet as the lookup table for each dependent property, the dependent's
' value is set in the grid's DataTable, and the call recurses on that dependent so changes cascade
' down a chain. The ByRef arrpropfilled list is shared across the recursion and records properties
' already handled, and FindRowPropID turns a property ID into a gvProfile row index so a cell can
' be repainted.
Imports System.Data.SqlClient
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports JalraVex
Imports System.Data.OleDb
Imports GalbeRio.ModMain
Imports DBOperation.ModMain
Imports ProfileProperty.ModuleProfile
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraVerticalGrid.Rows
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraVerticalGrid
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraVerticalGrid.ViewInfo
Imports DevExpress.XtraTabbedMdi
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid
Imports System.Drawing
Imports DevExpress.XtraGrid.Drawing
Imports System.Drawing.Drawing2D
Imports DevExpress.Data.Helpers
Imports DevExpress.Skins
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Drawing
Imports System.Text.RegularExpressions
Imports DvSaveFile
Partial Public Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Dependent Date Type Property"
    ''' <summary>
    ''' STRPROPID is the property that changed and proval its new value. arrpropfilled collects
    ''' property IDs as they are filled and is passed unchanged into every recursive call. The work
    ''' is done through side effects on dslkp, gdProfile's DataTable and gvProfile.
    ''' </summary>
    Private Function FillDepenPropVal(ByVal STRPROPID As String, ByVal proval As String, ByRef arrpropfilled As ArrayList)

        Try
            Dim dtpropgriddata As DataTable = CType(gdProfile.DataSource, DataTable)
            Dim drDepData As DataRow()
            ' LIKE with surrounding wildcards is a substring match, so candidate rows are only a
            ' superset. The comma split below compares whole IDs when substituting values.
            drDepData = dtExt_prop.Select("DEPENDENTON LIKE '%" & STRPROPID & "%'") ''Row
            Dim drdep As DataRow  ''single row

            For Each drdep In drDepData
                ' Once STRPROPID has been added to arrpropfilled, later calls for it do nothing,
                ' which stops a cycle of dependencies from recursing forever.
                If (drdep("DEPENDENTON").ToString.Contains(STRPROPID) And Not arrpropfilled.Contains(STRPROPID)) Then
                    Dim arrDep() As String = drdep("DEPENDENTON").ToString.Split(",")
                    Dim retQuery As String = drdep("QUERY")

                    For Each depPro As String In arrDep
                        ' The changed property uses the new value passed in, not the older one
                        ' still in the grid. Single quotes are doubled so the value stays inside a
                        ' SQL literal, e.g. a value O'Neil becomes O''Neil in place of {DATE}.
                        If (depPro = STRPROPID And Not proval Is "") Then
                            Dim retvals As String = proval
                            retQuery = retQuery.Replace("{" & depPro & "}", retvals.Replace("'", "''"))
                        Else
                            ''ex {DATE}
                            Dim dr() As DataRow = dtpropgriddata.Select("PROPERTYID='" & depPro & "'")
                            ' Other placeholders take the grid's current PropertyValue. An empty
                            ' or missing value leaves its {ID} placeholder in the query, which
                            ' blocks the query from running below.
                            If (dr.Count > 0) Then
                                Dim retvals As String = dr(0).Item("PropertyValue").ToString
                                If (retvals <> "") Then
                                    retQuery = retQuery.Replace("{" & depPro & "}", retvals.Replace("'", "''"))
                                End If
                            End If
                        End If
                    Next
                    ' PROPERTYIDS lists the dependents filled from this one query result. The
                    ' first ID runs the query, and each later ID copies that result.
                    Dim splitPropID As String() = drdep("PROPERTYIDS").ToString.Split(",")
                    ' The query runs only when every placeholder was replaced. For example, in
                    ' WHERE D='{DATE}' AND C='{CODE}' with CODE empty, {CODE} stays and no query
                    ' is sent. When placeholders remain and proval is not empty, this rule changes
                    ' nothing.
                    If (Not retQuery.Contains("{") AndAlso Not retQuery.Contains("}")) Then ''dep value is validated
                        For i As Integer = 0 To splitPropID.Count - 1
                            If (Not (splitPropID(i).ToString = "")) Then
                                If (i = 0) Then
                                    Dim al As New ArrayList()
                                    Dim alval As New ArrayList()
                                    al.Add("QUERY")
                                    alval.Add(retQuery)
                                    Dim dt As New DataTable(splitPropID(0))
                                    ' The finished SQL text goes to GETVALUES as its QUERY
                                    ' parameter. The returned table replaces dt, so its name is
                                    ' set again on the next line.
                                    dt = objDB.storeProcedureDataTable("GETVALUES", al, alval, Nothing)
                                    dt.TableName = splitPropID(0)
                                    ' A DataSet cannot hold two tables with the same name, so the
                                    ' old lookup for this property is removed before the fresh one
                                    ' is added.
                                    If dslkp.Tables.Contains(splitPropID(0)) Then
                                        dslkp.Tables.Remove(splitPropID(0))
                                        dslkp.AcceptChanges()
                                    End If
                                    dslkp.Tables.Add(dt)
                                    dslkp.AcceptChanges()
                                    Dim drs() As DataRow = dtpropgriddata.Select("PROPERTYID='" & splitPropID(0) & "'")
                                    If (drs.Count > 0) Then
                                        Dim DataType As String = drs(0).Item("DATATYPE")
                                        ' For a DATE property, column 0 is turned into short date
                                        ' strings. Values that ConvertISODate returns as the
                                        ' default Date (Nothing) are blanked.
                                        If (DataType.ToUpper(Cl_En) = "DATE") Then ''dependent propy is date type
                                            For Each drval As DataRow In dslkp.Tables(splitPropID(0)).Rows
                                                Dim p As Date = ConvertISODate(drval(0).ToString())
                                                If p <> Nothing Then
                                                    drval(0) = p.Date.ToShortDateString
                                                Else
                                                    drval(0) = Nothing
                                                End If
                                            Next
                                        End If
                                        ' For a USERGROUP property, display columns are added
                                        ' once. IDs starting with UR get a user icon and the
                                        ' FULLNAME from USERMASTER, IDs starting with GR get a
                                        ' group icon and the GROUPNAME from GROUPMASTER, and any
                                        ' other value is left with these columns empty.
                                        If (DataType.ToUpperInvariant = "USERGROUP") Then
                                            ''User group 
                                            If (Not dslkp.Tables(splitPropID(0)).Columns.Contains("UID")) Then

                                                dslkp.Tables(splitPropID(0)).Columns.Add("UID", Type.GetType("System.String"))

                                            End If
                                            If (Not dslkp.Tables(splitPropID(0)).Columns.Contains("UIMG")) Then
                                                dslkp.Tables(splitPropID(0)).Columns.Add("UIMG", Type.GetType("System.Byte[]"))
                                            End If
                                            If (Not dslkp.Tables(splitPropID(0)).Columns.Contains("UNAME")) Then
                                                dslkp.Tables(splitPropID(0)).Columns.Add("UNAME", Type.GetType("System.String"))
                                            End If
                                            ' Records which property IDs have lookup tables that
                                            ' carry the UID/UIMG/UNAME display columns.
                                            If (Not arrDepUserGrpFilled.Contains(splitPropID(0))) Then
                                                arrDepUserGrpFilled.Add(splitPropID(0))
                                            End If
                                            For Each drval As DataRow In dslkp.Tables(splitPropID(0)).Rows
                                                ' Here i is always 0, so the first result column
                                                ' holds the user or group ID.
                                                Dim valuserid As String = drval(i).ToString
                                                Dim imgconvert = New System.Drawing.ImageConverter
                                                If (Not (valuserid = "") AndAlso valuserid.StartsWith("UR")) Then
                                                    drval("UID") = valuserid
                                                    drval("UIMG") = My.Resources.user
                                                    drval("UNAME") = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & valuserid.Replace("'", "''") & "'", False)
                                                    dslkp.Tables(splitPropID(0)).AcceptChanges()
                                                ElseIf (Not (valuserid = "") AndAlso valuserid.StartsWith("GR")) Then
                                                    drval("UID") = valuserid
                                                    drval("UIMG") = My.Resources.group_1
                                                    drval("UNAME") = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & valuserid.Replace("'", "''") & "'", False)
                                                    dslkp.Tables(splitPropID(0)).AcceptChanges()
                                                End If

                                            Next
                                            ' Repaints the value cell so the grid shows the
                                            ' rebuilt lookup. The row may not be visible, giving
                                            ' -1.
                                            Dim gvroindx As Integer = FindRowPropID(splitPropID(0))  ''find current property row ind
                                            If (Not gvroindx = -1) Then
                                                gvProfile.RefreshRowCell(gvroindx, gvProfile.Columns("PROPERTYVALUE"))
                                            End If
                                        End If
                                        ' A single-row result is chosen automatically and cascades
                                        ' to its own dependents with that value. Zero or several
                                        ' rows clear the dependent and cascade with an empty
                                        ' value, e.g. three matching dates leave the user to pick
                                        ' one.
                                        If (dslkp.Tables(splitPropID(0)).Rows.Count = 1) Then
                                            drs(0).Item("PROPERTYVALUE") = dslkp.Tables(splitPropID(0)).Rows(0)(0)
                                            ' The dependent is not re-entered when it is the
                                            ' changed property itself.
                                            If (Not STRPROPID = splitPropID(0).ToString) Then
                                                FillDepenPropVal(splitPropID(0).ToString, dslkp.Tables(splitPropID(0)).Rows(0)(0).ToString, arrpropfilled)
                                            End If
                                            ' The ID is added only after the recursive call
                                            ' returns.
                                            arrpropfilled.Add(splitPropID(0))
                                        Else
                                            drs(0).Item("PROPERTYVALUE") = ""
                                            If (Not STRPROPID = splitPropID(0).ToString) Then
                                                FillDepenPropVal(splitPropID(0).ToString, "", arrpropfilled)
                                            End If
                                            arrpropfilled.Add(splitPropID(0))
                                        End If
                                    End If
                                Else
                                    ' Later dependents share the first dependent's result. Each
                                    ' gets its own copy under its own name and reads column i, so
                                    ' with PROPERTYIDS "A,B" property B takes its values from
                                    ' column 1.
                                    Dim dt As New DataTable(splitPropID(i))
                                    dt = dslkp.Tables(splitPropID(0)).Copy
                                    dt.TableName = splitPropID(i)
                                    If dslkp.Tables.Contains(splitPropID(i)) Then
                                        dslkp.Tables.Remove(splitPropID(i))
                                        dslkp.AcceptChanges()
                                    End If

                                    dslkp.Tables.Add(dt)
                                    dslkp.AcceptChanges()
                                    Dim drs() As DataRow = dtpropgriddata.Select("PROPERTYID='" & splitPropID(i) & "'")
                                    If (drs.Count > 0) Then
                                        Dim DataType As String = drs(0).Item("DATATYPE")
                                        If (DataType.ToUpper(Cl_En) = "DATE") Then ''dependent propy is date type
                                            For Each drval As DataRow In dslkp.Tables(splitPropID(i)).Rows
                                                ' Unlike the first dependent, values that do not
                                                ' parse as dates are kept as they are here.
                                                Dim p As Date = ConvertISODate(drval(i).ToString())
                                                If p <> Nothing Then
                                                    drval(i) = p.Date.ToShortDateString
                                                End If
                                            Next
                                        End If
                                        If (DataType.ToUpperInvariant = "USERGROUP") Then
                                            ''User group 
                                            If (Not dslkp.Tables(splitPropID(i)).Columns.Contains("UID")) Then
                                                dslkp.Tables(splitPropID(i)).Columns.Add("UID", Type.GetType("System.String"))
                                            End If
                                            If (Not dslkp.Tables(splitPropID(i)).Columns.Contains("UIMG")) Then
                                                dslkp.Tables(splitPropID(i)).Columns.Add("UIMG", Type.GetType("System.Byte[]"))
                                            End If
                                            If (Not dslkp.Tables(splitPropID(i)).Columns.Contains("UNAME")) Then
                                                dslkp.Tables(splitPropID(i)).Columns.Add("UNAME", Type.GetType("System.String"))
                                            End If
                                            If (Not arrDepUserGrpFilled.Contains(splitPropID(i))) Then
                                                arrDepUserGrpFilled.Add(splitPropID(i))
                                            End If
                                            For Each drval As DataRow In dslkp.Tables(splitPropID(i)).Rows
                                                ' The ID is read from column i, matching the column
                                                ' this dependent takes its values from.
                                                Dim valuserid As String = drval(i).ToString
                                                Dim imgconvert = New System.Drawing.ImageConverter
                                                If (Not (valuserid = "") AndAlso valuserid.StartsWith("UR")) Then
                                                    drval("UID") = valuserid
                                                    drval("UIMG") = My.Resources.user
                                                    drval("UNAME") = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & valuserid.Replace("'", "''") & "'", False)
                                                    dslkp.Tables(splitPropID(i)).AcceptChanges()
                                                ElseIf (Not (valuserid = "") AndAlso valuserid.StartsWith("GR")) Then
                                                    drval("UID") = valuserid
                                                    drval("UIMG") = My.Resources.group_1
                                                    drval("UNAME") = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & valuserid.Replace("'", "''") & "'", False)
                                                    dslkp.Tables(splitPropID(i)).AcceptChanges()
                                                End If
                                            Next

                                            Dim gvroindx As Integer = FindRowPropID(splitPropID(i))  ''find current property row ind
                                            If (Not gvroindx = -1) Then
                                                gvProfile.RefreshRowCell(gvroindx, gvProfile.Columns("PROPERTYVALUE"))
                                            End If

                                        End If
                                        ' The same single-row and multi-row rule as for the first
                                        ' dependent applies, but using column i of the copied
                                        ' table.
                                        If (dslkp.Tables(splitPropID(i)).Rows.Count = 1) Then
                                            drs(0).Item("PROPERTYVALUE") = dslkp.Tables(splitPropID(i)).Rows(0)(i)
                                            If (Not STRPROPID = splitPropID(i).ToString) Then
                                                FillDepenPropVal(splitPropID(i).ToString, dslkp.Tables(splitPropID(i)).Rows(0)(i).ToString, arrpropfilled)
                                            End If
                                            arrpropfilled.Add(splitPropID(i))
                                        Else
                                            drs(0).Item("PROPERTYVALUE") = ""
                                            If (Not STRPROPID = splitPropID(i).ToString) Then
                                                FillDepenPropVal(splitPropID(i).ToString, "", arrpropfilled)
                                            End If
                                            arrpropfilled.Add(splitPropID(i))
                                        End If
                                    End If

                                End If
                            End If
                        Next
                        ' After all dependents are refreshed, the changed property's own row gets
                        ' proval, and the grid's pending row edit is committed.
                        Dim drd() As DataRow = dtpropgriddata.Select("PROPERTYID='" & STRPROPID & "'")
                        If (drd.Count = 1) Then
                            drd(0).Item("PROPERTYVALUE") = proval 'value set
                            gvProfile.UpdateCurrentRow()
                        End If
                    ElseIf (proval = "") Then
                        For i As Integer = 0 To splitPropID.Count - 1
                            If (Not (splitPropID(i).ToString = "")) Then
                                Dim drd() As DataRow = dtpropgriddata.Select("PROPERTYID='" & splitPropID(i) & "'")
                                If (drd.Count = 1) Then
                                    drd(0).Item("PROPERTYVALUE") = DBNull.Value 'value set
                                    gvProfile.UpdateCurrentRow()
                                    If (Not dslkp.Tables.Contains(splitPropID(i))) Then
                                        Dim dt As New DataTable(splitPropID(i))
                                        Dim dtcol(2) As System.Data.DataColumn
                                        dtcol(0) = New DataColumn("P1")
                                        dtcol(1) = New DataColumn("P2")
                                        dt.Columns.AddRange(dtcol)
                                        If dslkp.Tables.Contains(splitPropID(i)) Then
                                            dslkp.Tables.Remove(splitPropID(i))
                                            dslkp.AcceptChanges()
                                        End If

                                        dslkp.Tables.Add(dt)
                                    End If

                                    ' Any rows from an earlier query are dropped before the blank
                                    ' row is added.
                                    dslkp.Tables(splitPropID(i)).Rows.Clear()
                                    Dim drn As DataRow = dslkp.Tables(splitPropID(i)).NewRow
                                    For Each dc As DataColumn In dslkp.Tables(splitPropID(i)).Columns
                                        drn(dc) = DBNull.Value
                                    Next
                                    dslkp.Tables(splitPropID(i)).Rows.InsertAt(drn, 0)
                                    ' Accepting changes leaves the blank row unmarked as added,
                                    ' like the queried lookups above.
                                    dslkp.Tables(splitPropID(i)).AcceptChanges()
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        Catch ex As Exception
            ' Any error is logged and shown only when show_error is set. Tables and values changed
            ' before the error stay as they are.
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Scans gvProfile rows 0 to RowCount-1 for the first whose PROPERTYID equals STRPROPID and
    ''' returns that index, or -1 if none matches. If an exception is caught, it logs the error and
    ''' returns 0, the Integer default.
    ''' </summary>
    Private Function FindRowPropID(ByVal STRPROPID As String) As Integer
        Try
            Dim i As Integer = 0
            Dim foundflag As Boolean = False
            While (i < gvProfile.RowCount) '' find row indx
                Dim gvmstPropID As String = gvProfile.GetRowCellValue(i, "PROPERTYID").ToString
                If (gvmstPropID = STRPROPID) Then
                    foundflag = True
                    Exit While
                End If
                i = i + 1
            End While
            ' Without this reset, i would equal RowCount after a full scan and be mistaken for a
            ' valid row.
            If foundflag = False Then ''if row not found
                i = -1
            End If
            Return i
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Function


#End Region
End Class
