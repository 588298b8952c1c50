' Checks property values typed into the profile grid and supports the lookup grids that list a
' property's fixed values. UniqueVal searches the file and folder property tables in the database
' and in-memory tables for a value already in use. VALIDATEMASK picks a date, numeric or regex
' check; a failing check leaves its message in STRERRORSTRING, which gvProfile_ValidateRow then
' attaches as a column error. GVLOOKUP_MouseMove stores the hovered row in focused_row, and
' GVLOOKUP_CustomDrawCell reads it to draw icons on that row only. Filldslkpstatic builds the
' lookup table and its leading rows, whose marker values the draw handler tests for.
Imports System.Globalization
Imports DevExpress.XtraGrid.Views.Base
Imports System.Text.RegularExpressions
Imports System.Drawing
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Grid
Imports GalbeRio
Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns True when strpropval is already held for strpropid somewhere, and False when it is
    ''' unused or empty. Each later source is searched only while nothing has been found. On an
    ''' exception it logs and ends without a Return, so the Boolean result is False.
    ''' </summary>
    Private Function UniqueVal(ByVal strpropid As String, ByVal strpropval As String, ByVal blnchkinternal As Boolean) As Boolean
        Try
            Dim intcountrow As Integer
            If strpropval = "" Then
                intcountrow = 0
            Else
                ' With blnFillpropVal set, rows of the current item are excluded; the id is the
                ' last path segment of strFlFldrId, so "a\b\123" gives "123".
                If blnFillpropVal Then
                    ' Single quotes are doubled so each value stays inside its SQL literal; IF
                    ' EXISTS yields 1 or 0, not a count.
                    intcountrow = ObjDB.cmdExecuteScalar("IF EXISTS (SELECT FILEID FROM FILEPROPERTIES WHERE PROPERTYID='" & strpropid.Replace("'", "''") & "' AND PROPERTYVALUE ='" & strpropval.Replace("'", "''") & "' AND FILEID<>'" & System.IO.Path.GetFileName(strFlFldrId).Replace("'", "''") & "') SELECT 1 ELSE SELECT 0", False)
                    If intcountrow = 0 Then
                        intcountrow = ObjDB.cmdExecuteScalar("IF EXISTS (SELECT FOLDERID FROM FOLDERPROPERTIES WHERE PROPERTYID='" & strpropid.Replace("'", "''") & "' AND PROPERTYVALUE ='" & strpropval.Replace("'", "''") & "' AND FOLDERID<>'" & System.IO.Path.GetFileName(strFlFldrId).Replace("'", "''") & "') SELECT 1 ELSE SELECT 0", False)
                    End If
                Else
                    ' Without the exclusion, any file or folder row holding the value counts, and
                    ' the dataset's PROPERTIES rows are checked as well.
                    intcountrow = ObjDB.cmdExecuteScalar("IF EXISTS (SELECT FILEID FROM FILEPROPERTIES WHERE PROPERTYID='" & strpropid.Replace("'", "''") & "' AND PROPERTYVALUE ='" & strpropval.Replace("'", "''") & "') SELECT 1 ELSE SELECT 0", False)
                    If intcountrow = 0 Then
                        intcountrow = ObjDB.cmdExecuteScalar("IF EXISTS (SELECT FOLDERID FROM FOLDERPROPERTIES WHERE PROPERTYID='" & strpropid.Replace("'", "''") & "' AND PROPERTYVALUE ='" & strpropval.Replace("'", "''") & "') SELECT 1 ELSE SELECT 0", False)
                    End If
                    ' The Tables.Count guard keeps the lookup of the PROPERTIES table from running
                    ' on a dataset that has no tables.
                    If dsFl_Prof.Tables.Count > 0 Then
                        If intcountrow = 0 And dsFl_Prof.Tables("PROPERTIES").Rows.Count > 0 Then
                            intcountrow = (From n As DataRow In dsFl_Prof.Tables("PROPERTIES") Where n("PROPERTYID") = strpropid And n("PROPERTYVALUE").ToString = strpropval Select n).Count
                        End If
                    End If
                End If
                ' dtProp is searched last, only when the caller asks for it.
                If intcountrow = 0 And blnchkinternal = True Then
                    intcountrow = (From n As DataRow In dtProp Where n("PROPERTYID") = strpropid And n("PROPERTYVALUE").ToString = strpropval Select n).Count
                End If
            End If
            If intcountrow = 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Compares MASKTYPE in upper case under Cl_En. NUMERIC_MASK always passes. Any other type, or
    ''' an exception, reaches the end with no Return, so the result is Nothing, which the caller's
    ''' If treats as False.
    ''' </summary>
    Private Function VALIDATEMASK(ByVal STRVAL As String, ByVal MASK As String, ByVal CULTURE As CultureInfo, ByVal MASKTYPE As String, ByVal STRSAMPLE As String)
        Try
            If MASKTYPE.ToUpper(Cl_En) = "DATETIME" Then
                If validatedatetimemask(STRVAL, MASK, CULTURE, STRSAMPLE) Then
                    Return True
                Else
                    Return False
                End If
            ElseIf MASKTYPE.ToUpper(Cl_En) = "NUMERIC" Then
                If validatenumericemask(STRVAL, MASK, CULTURE, STRSAMPLE) Then
                    Return True
                Else
                    Return False
                End If
            ElseIf MASKTYPE.ToUpper(Cl_En) = "REGEX" Then
                If validateregexmask(STRVAL, MASK, CULTURE, STRSAMPLE) Then
                    Return True
                Else
                    Return False
                End If
            ElseIf MASKTYPE.ToUpper(Cl_En) = "NUMERIC_MASK" Then
                Return True
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString())
            End If
        End Try
    End Function
    ''' <summary>
    ''' Passes only when strval parses under culture and the parsed date, formatted back with mask,
    ''' equals strval character for character. Input that parses but is written differently, such as
    ''' without leading zeros, therefore fails.
    ''' </summary>
    Private Function validatedatetimemask(ByVal strval As String, ByVal mask As String, ByVal culture As CultureInfo, ByVal STRSAMPLE As String) As Boolean
        Try
            Dim dtValue As Date
            If Date.TryParse(strval, culture, System.Globalization.DateTimeStyles.None, dtValue) Then
                If dtValue.ToString(mask, culture) = strval Then
                    Return True
                Else
                    ' The row's sample text is preferred. Otherwise the reformatted value shows
                    ' the user the expected shape of their own input.
                    If STRSAMPLE <> "" Then
                        STRERRORSTRING = "Correct format is:" & STRSAMPLE
                    Else
                        STRERRORSTRING = "Correct format is:" & dtValue.ToString(mask, culture)
                    End If
                    Return False
                End If
            Else
                ' Input that cannot be parsed cannot be reformatted, so only the sample or a
                ' generic message is possible.
                If STRSAMPLE <> "" Then
                    STRERRORSTRING = "Correct format is:" & STRSAMPLE
                Else
                    STRERRORSTRING = "Incorrect format"
                End If
                Return False
            End If
        Catch ex As Exception
            ' ToString can throw for an invalid mask; this path reports the same message as a
            ' parse failure.
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            If STRSAMPLE <> "" Then
                STRERRORSTRING = "Correct format is:" & STRSAMPLE
            Else
                STRERRORSTRING = "Incorrect format"
            End If
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Uses the same round-trip rule as the date check. NumberStyles.Any accepts signs, separators
    ''' and currency symbols while parsing, but the formatted result must still match exactly. For
    ''' example, with mask "0.00" and "." as the decimal separator, "3.5" parses to 3.5 and formats
    ''' as "3.50", so it fails with "Correct format is:3.50" when there is no sample, while "3.50"
    ''' passes.
    ''' </summary>
    Private Function validatenumericemask(ByVal strval As String, ByVal mask As String, ByVal culture As CultureInfo, ByVal STRSAMPLE As String) As Boolean
        Try
            Dim decValue As Decimal
            If Decimal.TryParse(strval, System.Globalization.NumberStyles.Any, culture, decValue) Then
                If decValue.ToString(mask, culture) = strval Then
                    Return True
                Else
                    If STRSAMPLE = "" Then
                        STRERRORSTRING = "Correct format is:" & decValue.ToString(mask, culture)
                    Else
                        STRERRORSTRING = "Correct format is:" & STRSAMPLE
                    End If
                    Return False
                End If
            Else
                If STRSAMPLE <> "" Then
                    STRERRORSTRING = "Correct format is:" & STRSAMPLE
                Else
                    STRERRORSTRING = "Incorrect format"
                End If
                Return False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            ' Here the message always uses STRSAMPLE, even when it is empty.
            STRERRORSTRING = "Correct format is:" & STRSAMPLE
            Return False
        End Try

    End Function
    ''' <summary>
    ''' IsMatch succeeds when the pattern matches anywhere in strval unless the mask is anchored, so
    ''' the pattern \d+ accepts "ab12".
    ''' </summary>
    Private Function validateregexmask(ByVal strval As String, ByVal mask As String, ByVal culture As CultureInfo, ByVal STRSAMPLE As String) As String
        Try
            Dim rgxpattern As New Regex(mask)
            If rgxpattern.IsMatch(strval) Then
                Return True
            Else
                If STRSAMPLE <> "" Then
                    STRERRORSTRING = "Correct format is:" & STRSAMPLE
                Else
                    STRERRORSTRING = "Incorrect format"
                End If
                Return False
            End If
        Catch ex As Exception
            ' An invalid pattern throws from the Regex constructor and is reported the same way as
            ' a mismatch.
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            If STRSAMPLE <> "" Then
                STRERRORSTRING = "Correct format is:" & STRSAMPLE
            Else
                STRERRORSTRING = "Incorrect format"
            End If
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Runs the check only when the focused row has a MASKID. The value comes from e.RowHandle,
    ''' while the mask, type and sample come from the focused row. An empty value is always accepted
    ''' and clears any column errors. Setting e.Valid to False keeps the grid on the row until the
    ''' value is corrected.
    ''' </summary>
    Private Sub gvProfile_ValidateRow(ByVal sender As Object, ByVal e As ValidateRowEventArgs) Handles gvProfile.ValidateRow
        Try
            If gvProfile.GetRowCellValue(gvProfile.FocusedRowHandle, "MASKID") IsNot DBNull.Value Then
                If gvProfile.GetRowCellValue(e.RowHandle, "PROPERTYVALUE").ToString = "" Then
                    e.Valid = True
                    gvProfile.ClearColumnErrors()
                Else
                    ' VALIDATEMASK must run before SetColumnError, because the validators write
                    ' the STRERRORSTRING it displays.
                    If VALIDATEMASK(gvProfile.GetRowCellValue(e.RowHandle, "PROPERTYVALUE").ToString, gvProfile.GetFocusedRowCellValue("EDITMASK").ToString, defaultculture, gvProfile.GetFocusedRowCellValue("MASKTYPE").ToString, gvProfile.GetFocusedRowCellValue("SAMPLE").ToString()) Then
                        e.Valid = True
                        gvProfile.ClearColumnErrors()
                    Else
                        e.Valid = False
                        gvProfile.SetColumnError(gvProfile.FocusedColumn, STRERRORSTRING)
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

    ''' <summary>
    ''' Draws 10-pixel icons, scaled by ScaleFactor, only on the hovered row; other rows draw
    ''' normally. The icon is offset by the same margin on both axes. For a cell 20 high at
    ''' ScaleFactor 1, extra is (20 - 10) / 2 = 5, so the icon is drawn at (X+5, Y+5) with size 10
    ''' by 10.
    ''' </summary>
    Private Sub GVLOOKUP_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
        Try

            Dim extra As Double = (e.Bounds.Height - (10 * ScaleFactor)) / 2
            If e.Column.FieldName = "Delete" Then
                If focused_row = e.RowHandle Then
                    Using bmp As Bitmap = My.Resources.cross_2_10x10
                        e.Graphics.DrawImage(bmp, New Rectangle(e.Bounds.X + extra, e.Bounds.Y + extra, (10 * ScaleFactor), (10 * ScaleFactor)))
                    End Using
                Else
                    e.DefaultDraw()
                End If
            End If
            If e.Column.FieldName = "Edit" Then
                If focused_row = e.RowHandle Then
                    Dim subFocusedView As DevExpress.XtraGrid.Views.Grid.GridView = TryCast(sender, DevExpress.XtraGrid.Views.Grid.GridView)
                    ' Lookup tables built by Filldslkpstatic have a P2 column. Their add-new row,
                    ' marked in P2, and their blank row get no pencil.
                    If subFocusedView.Columns.Contains(subFocusedView.Columns("P2")) Then
                        If subFocusedView.GetRowCellValue(e.RowHandle, "P2").ToString <> "-♠♠♠" AndAlso subFocusedView.GetRowCellValue(e.RowHandle, "P2").ToString.Trim <> "" Then
                            Using bmp As Bitmap = My.Resources.pencil_grey_10x10_new
                                e.Graphics.DrawImage(bmp, New Rectangle(e.Bounds.X + extra, e.Bounds.Y + extra, (10 * ScaleFactor), (10 * ScaleFactor)))
                            End Using
                        Else
                            e.DefaultDraw()
                        End If
                    Else
                        ' Grids without P2 instead test PROPERTYVALUE, skipping the pencil on rows
                        ' showing the AddNew text or a blank value.
                        If subFocusedView.Columns.Contains(subFocusedView.Columns("PROPERTYVALUE")) Then
                            If subFocusedView.GetRowCellValue(e.RowHandle, "PROPERTYVALUE").ToString <> My.Resources.AddNew AndAlso subFocusedView.GetRowCellValue(e.RowHandle, "PROPERTYVALUE").ToString.Trim <> "" Then
                                Using bmp As Bitmap = My.Resources.pencil_grey_10x10_new
                                    e.Graphics.DrawImage(bmp, New Rectangle(e.Bounds.X + extra, e.Bounds.Y + extra, (10 * ScaleFactor), (10 * ScaleFactor)))
                                End Using
                            Else
                                e.DefaultDraw()
                            End If
                        Else
                            e.DefaultDraw()
                        End If
                    End If

                Else
                    e.DefaultDraw()
                End If
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Records the row handle under the pointer, which decides the row on which
    ''' GVLOOKUP_CustomDrawCell draws its icons.
    ''' </summary>
    Private Sub GVLOOKUP_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Try
            Dim hInfo As New GridHitInfo()
            hInfo = TryCast(sender, GridView).CalcHitInfo(New Point(e.X, e.Y))
            focused_row = hInfo.RowHandle
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Loads strpropid's fixed values into a table named after strpropid, with each value copied to
    ''' both P2 and P1, sorted. It then inserts two rows at index 0.
    ''' </summary>
    Private Sub Filldslkpstatic(ByVal strpropid As String)
        Dim strSQLQuery As String = "SELECT PID, PROPERTYVALUE P2,PROPERTYVALUE P1  FROM PROPERTYVALUE WHERE PROPERTYID ='" & strpropid.Replace("'", "''") & "' ORDER BY PROPERTYVALUE"
        ObjDB.cmdDataset(strSQLQuery, dslkpstatic, strpropid)
        ' The empty Edit column gives the grid a cell in which GVLOOKUP_CustomDrawCell draws the
        ' pencil.
        If Not dslkpstatic.Tables.Item(strpropid).Columns.Contains("Edit") Then
            dslkpstatic.Tables.Item(strpropid).Columns.Add("Edit")
        End If
        Dim newrow As DataRow
        newrow = dslkpstatic.Tables.Item(strpropid).NewRow()
        newrow("PID") = "-9"
        newrow("P1") = My.Resources.AddNew
        ' GVLOOKUP_CustomDrawCell tests for this P2 marker to leave the add-new row without a
        ' pencil.
        newrow("P2") = "-♠♠♠"
        dslkpstatic.Tables.Item(strpropid).Rows.InsertAt(newrow, 0)
        Dim newrow1 As DataRow
        newrow1 = dslkpstatic.Tables.Item(strpropid).NewRow()
        newrow1("PID") = "-8"
        newrow1("P1") = ""
        newrow1("P2") = ""
        ' Inserting at index 0 after the add-new row pushes that row to index 1, so the final
        ' order is the blank row, the add-new row, then the sorted values.
        dslkpstatic.Tables.Item(strpropid).Rows.InsertAt(newrow1, 0)
        If Not dslkpstatic.Tables.Item(strpropid).Columns.Contains("Edit") Then
            dslkpstatic.Tables.Item(strpropid).Columns.Add("Edit")
        End If
        ' Marks the inserted rows as unchanged, so they are not treated as pending additions to
        ' the table.
        dslkpstatic.Tables.Item(strpropid).AcceptChanges()
    End Sub
End Class
