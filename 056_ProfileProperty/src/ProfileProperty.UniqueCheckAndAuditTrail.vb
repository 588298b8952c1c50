' Checks grid values flagged as unique and builds the audit text for a profile's properties. The
' two check functions walk gvProfile row by row and stop at the first non-empty value whose
' UNIQUEVAL is "True". SetAuditTrail compares dtProp with a copy of the dtorg_profileproperty
' snapshot. When the profile id is unchanged it writes one line per changed, added or removed KEY.
' When the profile has changed it writes a header line followed by every current property.
' Raise_AuditEvent_EditCabinetFolder sends that text out through the AuditTrailProfileProperty
' event, and only when the text is not empty.
Imports System.Data.OleDb
Imports System.Math
Imports System.Globalization
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports System.Linq
Imports DevExpress.XtraEditors.ViewInfo
Imports JalraVex
Imports GalbeRio
Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Returns True only when no unique-flagged value in the grid is already taken according to
    ''' UniqueVal. On the first value that is taken, it can show a message, focuses that row's
    ''' PROPERTYVALUE cell and returns False. Rows after it are not checked.
    ''' </summary>
    Public Function checkuniqueField(Optional ByVal blnShowmsg As Boolean = True) As Boolean

        Try
            For i As Integer = 0 To gvProfile.RowCount - 1
                ' A DBNull cell gives "" from ToString, so rows with no value are skipped and
                ' never reach UniqueVal.
                If gvProfile.GetRowCellValue(i, "PROPERTYVALUE").ToString <> "" Then
                    If gvProfile.GetRowCellValue(i, "UNIQUEVAL") IsNot DBNull.Value Then
                        ' The flag is compared as text, so it must read exactly "True", the string
                        ' that Boolean.ToString gives for True.
                        If gvProfile.GetRowCellValue(i, "UNIQUEVAL").ToString = "True" Then
                            Dim blnExists As Boolean
                            ' A date value goes through CDate and then String_to_Date before the
                            ' lookup. A value that CDate cannot parse throws and ends in the Catch
                            ' below.
                            If gvProfile.GetRowCellValue(i, "DATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                                Dim strDate As String = String_to_Date(CDate(gvProfile.GetRowCellValue(i, "PROPERTYVALUE")))
                                blnExists = UniqueVal(gvProfile.GetRowCellValue(i, "PROPERTYID").ToString, strDate, False)
                            Else
                                blnExists = UniqueVal(gvProfile.GetRowCellValue(i, "PROPERTYID").ToString, gvProfile.GetRowCellValue(i, "PROPERTYVALUE").ToString, False)
                            End If
                            If blnExists Then
                                If blnShowmsg Then
                                    XtraMessageBox.Show(My.Resources.Err_Uniqueval, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If
                                ' Moving the focus puts the user on the cell that holds the taken
                                ' value.
                                gvProfile.FocusedRowHandle = i
                                gvProfile.FocusedColumn = gvProfile.Columns("PROPERTYVALUE")
                                Return False
                            End If
                        End If
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
            ' The Catch has no Return, so the Function ends with the Boolean default, False. Any
            ' error therefore counts as a failed check.
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns False when any unique-flagged row has a value at all. Unlike checkuniqueField, it
    ''' does not ask UniqueVal and does not move the focus, so the mere presence of such a value
    ''' blocks the caller.
    ''' </summary>
    Public Function checkuniqueFieldhasValue(Optional ByVal blnShowmsg As Boolean = True) As Boolean

        Try
            For i As Integer = 0 To gvProfile.RowCount - 1
                If gvProfile.GetRowCellValue(i, "PROPERTYVALUE").ToString <> "" Then
                    If gvProfile.GetRowCellValue(i, "UNIQUEVAL") IsNot DBNull.Value Then
                        If gvProfile.GetRowCellValue(i, "UNIQUEVAL").ToString = "True" Then
                            If blnShowmsg Then
                                XtraMessageBox.Show(My.Resources.Err_UniquevalMulti, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                            Return False
                        End If
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds one audit line per difference, joined with vbNewLine. Auditlog_entry1 always gets the
    ''' value from dtorg_profileproperty before the value from dtProp. Any exception returns
    ''' the lines built up to that point.
    ''' </summary>
    Public Function SetAuditTrail() As String
        Dim dt As DataTable = New DataTable
        Dim auditStr As String = ""
        ' sourcekeylist holds the KEYs of dtProp, and destkeylist holds the KEYs of the snapshot
        ' copy. The removed and added lists are filled from their differences.
        Dim sourcekeylist = New ArrayList()
        Dim destkeylist = New ArrayList()
        Dim removedkeylist = New ArrayList()
        Dim addedkeylist = New ArrayList()
        Try
            ' With no snapshot the result is "", so Raise_AuditEvent_EditCabinetFolder raises no
            ' event.
            If dtorg_profileproperty Is Nothing Then
                Return auditStr
            End If
            dt = dtorg_profileproperty.Copy
            ' An unchanged profile id gets a diff of its properties. A changed id takes the Else
            ' branch, which lists every current property under a header.
            If strProfId = strorgprofid Then


                For i As Integer = 0 To dtProp.Rows.Count - 1
                    sourcekeylist.Add(dtProp.Rows(i).Item("KEY"))
                Next
                For i As Integer = 0 To dt.Rows.Count - 1
                    destkeylist.Add(dt.Rows(i).Item("KEY"))
                Next

                ' Both lists must be sorted because ArrayList.BinarySearch needs sorted input.
                ' Example: dtProp KEYs {3,1,5} and copy KEYs {1,4,3} sort to {1,3,5} and {1,3,4}.
                ' This gives removedkeylist {5} and addedkeylist {4}.
                destkeylist.Sort()
                sourcekeylist.Sort()


                ' removedkeylist holds the KEYs found in dtProp that the copy lacks. A negative
                ' BinarySearch result means the KEY was not found.
                For i As Integer = 0 To sourcekeylist.Count - 1
                    If destkeylist.BinarySearch(sourcekeylist(i)) < 0 Then
                        removedkeylist.Add(sourcekeylist(i))
                    End If
                Next

                ' addedkeylist holds the KEYs found in the copy that dtProp lacks.
                For j As Integer = 0 To destkeylist.Count - 1
                    If sourcekeylist.BinarySearch(destkeylist(j)) < 0 Then
                        addedkeylist.Add(destkeylist(j))
                    End If
                Next

                ' Only KEYs present in both tables are compared here. The comparison ignores case
                ' after ToUpper with Cl_En, so a change in case alone writes no line.
                For Each row As DataRow In dtProp.Rows
                    ' The KEY is concatenated into the filter without quotes. A KEY that is
                    ' missing from the copy gives an empty array and is skipped here, because
                    ' removedkeylist covers it.
                    Dim datarow = dt.Select("KEY=" & row.Item("KEY"))
                    If datarow.Count > 0 AndAlso datarow(0).Item("PROPERTYVALUE").ToString.ToUpper(Cl_En) <> row.Item("PROPERTYVALUE").ToString.ToUpper(Cl_En) Then

                        ' The name is looked up in dtProp by the copy's PROPERTYID. If dtProp
                        ' lacks that property, the index throws and the trail stops there.
                        Dim propname As String = dtProp.Select("PROPERTYID='" + datarow(0).Item("PROPERTYID").ToString + "'")(0).Item("PROPERTYNAME").ToString
                        Dim propvalue As String = ""
                        ' The branch is chosen by the DATATYPE of the dtProp row, not of the copy.
                        Select Case row.Item("DATATYPE").ToString.ToUpper(Cl_En)
                            Case "DATE"
                                Dim val1 As String = ""
                                Dim val2 As String = ""
                                ' Both sides are formatted as short dates, and a line is written
                                ' only if the formatted texts differ. For example, two stored
                                ' strings for the same day that still differ in their raw text
                                ' leave propvalue empty.
                                If datarow(0).Item("PROPERTYVALUE").ToString <> "" And row.Item("PROPERTYVALUE").ToString <> "" Then

                                    Try
                                        val1 = FormatDateTime(row.Item("PROPERTYVALUE"), DateFormat.ShortDate)
                                    Catch ex As Exception
                                        val1 = row.Item("PROPERTYVALUE").ToString
                                    End Try

                                    ' The copy's value is formatted directly first, then passed
                                    ' through formatdate, and as a last resort kept as raw text. A
                                    ' bad date therefore never aborts the trail.
                                    Try
                                        val2 = FormatDateTime(datarow(0).Item("PROPERTYVALUE"), DateFormat.ShortDate)
                                    Catch ex As Exception
                                        Try
                                            val2 = FormatDateTime(formatdate(datarow(0).Item("PROPERTYVALUE").ToString), DateFormat.ShortDate)
                                        Catch ex2 As Exception
                                            val2 = datarow(0).Item("PROPERTYVALUE").ToString
                                        End Try

                                    End Try

                                    If val1 <> val2 Then propvalue = String.Format(My.Resources.Auditlog_entry1, propname, val2, val1)

                                ElseIf datarow(0).Item("PROPERTYVALUE").ToString = "" And row.Item("PROPERTYVALUE").ToString <> "" Then

                                    ' Only the new value exists, so strnone stands in the
                                    ' old-value slot of Auditlog_entry1.
                                    Try
                                        val1 = FormatDateTime(row.Item("PROPERTYVALUE"), DateFormat.ShortDate)
                                    Catch ex As Exception
                                        val1 = row.Item("PROPERTYVALUE").ToString
                                    End Try
                                    propvalue = String.Format(My.Resources.Auditlog_entry1, propname, My.Resources.strnone, val1)
                                ElseIf datarow(0).Item("PROPERTYVALUE").ToString <> "" And row.Item("PROPERTYVALUE").ToString = "" Then

                                    ' Only the old value exists, so it fills the old-value slot
                                    ' and strnone fills the new one. The copy's value falls back
                                    ' through formatdate and then to raw text.
                                    Try
                                        val2 = FormatDateTime(datarow(0).Item("PROPERTYVALUE"), DateFormat.ShortDate)
                                    Catch ex As Exception
                                        Try
                                            val2 = FormatDateTime(formatdate(datarow(0).Item("PROPERTYVALUE").ToString), DateFormat.ShortDate)
                                        Catch ex2 As Exception
                                            Try
                                                val2 = FormatDateTime(formatdate(datarow(0).Item("PROPERTYVALUE").ToString), DateFormat.ShortDate)
                                            Catch ex4 As Exception
                                                val2 = datarow(0).Item("PROPERTYVALUE").ToString
                                            End Try
                                        End Try
                                    End Try

                                    propvalue = String.Format(My.Resources.Auditlog_entry1, propname, val2, My.Resources.strnone)
                                End If
                            Case "USERGROUP"

                                ' USERGROUP values are UIDs. They are turned into UNAME through
                                ' the dslkp table whose name is the PROPERTYID. If either UID is
                                ' missing from that table, propvalue stays empty.
                                If datarow(0).Item("PROPERTYVALUE").ToString <> "" And row.Item("PROPERTYVALUE").ToString <> "" Then
                                    Dim oldrow = dslkp.Tables(row.Item("PROPERTYID").ToString).Select("UID='" + datarow(0).Item("PROPERTYVALUE").ToString + "'")
                                    Dim newrow = dslkp.Tables(row.Item("PROPERTYID").ToString).Select("UID='" + row.Item("PROPERTYVALUE").ToString + "'")
                                    If newrow.Count > 0 And oldrow.Count > 0 Then
                                        Dim val1 = oldrow(0).Item("UNAME").ToString
                                        Dim val2 = newrow(0).Item("UNAME").ToString
                                        propvalue = String.Format(My.Resources.Auditlog_entry1, propname, val1, val2)
                                    End If
                                ElseIf datarow(0).Item("PROPERTYVALUE").ToString = "" And row.Item("PROPERTYVALUE").ToString <> "" Then
                                    ' Only the new UID is set. If it is not found in the lookup,
                                    ' no text is written for this row.
                                    Dim newrow = dslkp.Tables(row.Item("PROPERTYID").ToString).Select("UID='" + row.Item("PROPERTYVALUE").ToString + "'")
                                    If newrow.Count > 0 Then
                                        Dim val1 = newrow(0).Item("UNAME").ToString
                                        propvalue = String.Format(My.Resources.Auditlog_entry1, propname, My.Resources.strnone, val1)
                                    End If
                                ElseIf datarow(0).Item("PROPERTYVALUE").ToString <> "" And row.Item("PROPERTYVALUE").ToString = "" Then
                                    Dim oldrow = dslkp.Tables(row.Item("PROPERTYID").ToString).Select("UID='" + datarow(0).Item("PROPERTYVALUE").ToString + "'")
                                    If oldrow.Count > 0 Then
                                        Dim val1 = oldrow(0).Item("UNAME").ToString
                                        propvalue = String.Format(My.Resources.Auditlog_entry1, propname, val1, My.Resources.strnone)
                                    End If
                                End If

                            Case Else

                                ' Other data types are written as their raw strings, old value
                                ' first. Case is kept here even though the comparison ignored it.
                                If datarow(0).Item("PROPERTYVALUE").ToString <> "" And row.Item("PROPERTYVALUE").ToString <> "" Then
                                    propvalue = String.Format(My.Resources.Auditlog_entry1, propname, datarow(0).Item("PROPERTYVALUE").ToString, row.Item("PROPERTYVALUE").ToString)
                                ElseIf datarow(0).Item("PROPERTYVALUE").ToString = "" And row.Item("PROPERTYVALUE").ToString <> "" Then
                                    propvalue = String.Format(My.Resources.Auditlog_entry1, propname, My.Resources.strnone, row.Item("PROPERTYVALUE").ToString)
                                ElseIf datarow(0).Item("PROPERTYVALUE").ToString <> "" And row.Item("PROPERTYVALUE").ToString = "" Then
                                    propvalue = String.Format(My.Resources.Auditlog_entry1, propname, datarow(0).Item("PROPERTYVALUE").ToString, My.Resources.strnone)
                                End If
                        End Select
                        ' Lines are joined with vbNewLine and only the first one has no separator.
                        ' An empty propvalue is still appended after the separator.
                        If auditStr = "" Then
                            auditStr = auditStr & propvalue

                        Else
                            auditStr = auditStr & vbNewLine & propvalue
                        End If
                    End If

                Next
                ' Added KEYs are read from the copy and written with Auditlog_entry2, which takes
                ' the property name and a single value.
                If addedkeylist.Count > 0 Then

                    For i As Integer = 0 To addedkeylist.Count - 1
                        Dim datarow = dt.Select("KEY=" & addedkeylist(i))
                        If datarow.Count > 0 Then
                            ' Here the name comes from the copy, not from dtProp, because dtProp
                            ' has no row for this KEY.
                            Dim propname As String = dt.Select("PROPERTYID='" + datarow(0).Item("PROPERTYID").ToString + "'")(0).Item("PROPERTYNAME").ToString
                            Dim propvalue As String = ""
                            ' An empty value is written as strnone, whatever the data type.
                            If datarow(0).Item("PROPERTYVALUE").ToString = "" Then
                                propvalue = String.Format(My.Resources.Auditlog_entry2, propname, My.Resources.strnone)
                            Else
                                Select Case datarow(0).Item("DATATYPE").ToString.ToUpper(Cl_En)
                                    Case "DATE"
                                        Dim val As String
                                        Try
                                            val = FormatDateTime(datarow(0).Item("PROPERTYVALUE"), DateFormat.ShortDate)
                                        Catch ex As Exception
                                            Try
                                                val = FormatDateTime(formatdate(datarow(0).Item("PROPERTYVALUE").ToString), DateFormat.ShortDate)
                                            Catch ex2 As Exception
                                                val = datarow(0).Item("PROPERTYVALUE").ToString
                                            End Try
                                        End Try
                                        propvalue = String.Format(My.Resources.Auditlog_entry2, propname, val)
                                    Case "USERGROUP"
                                        ' The lookup row is indexed without a count check. A UID
                                        ' missing from dslkp throws, and the outer Catch returns
                                        ' only the lines built before it.
                                        Dim val = dslkp.Tables(datarow(0).Item("PROPERTYID").ToString).Select("UID='" + datarow(0).Item("PROPERTYVALUE").ToString + "'")(0).Item("UNAME").ToString
                                        propvalue = String.Format(My.Resources.Auditlog_entry2, propname, val)
                                    Case Else
                                        propvalue = String.Format(My.Resources.Auditlog_entry2, propname, datarow(0).Item("PROPERTYVALUE").ToString)
                                End Select

                            End If
                            If auditStr = "" Then
                                auditStr = auditStr & propvalue
                            Else
                                auditStr = auditStr & vbNewLine & propvalue
                            End If

                        End If
                    Next
                End If

                ' Removed KEYs are read from dtProp and written with Auditlog_entry3.
                If removedkeylist.Count > 0 Then

                    For i As Integer = 0 To removedkeylist.Count - 1
                        Dim datarow = dtProp.Select("KEY=" & removedkeylist(i))
                        If datarow.Count > 0 Then
                            Dim propname As String = dtProp.Select("PROPERTYID='" + datarow(0).Item("PROPERTYID").ToString + "'")(0).Item("PROPERTYNAME").ToString
                            Dim propvalue As String = ""
                            If datarow(0).Item("PROPERTYVALUE").ToString = "" Then
                                propvalue = String.Format(My.Resources.Auditlog_entry3, propname, My.Resources.strnone)
                            Else
                                Select Case datarow(0).Item("DATATYPE").ToString.ToUpper(Cl_En)
                                    Case "DATE"
                                        Dim val As String
                                        Try
                                            ' The value is passed as a string, which
                                            ' FormatDateTime converts itself. Unlike the added
                                            ' path, there is no formatdate retry, and a failure
                                            ' keeps the raw text.
                                            val = FormatDateTime(datarow(0).Item("PROPERTYVALUE").ToString, DateFormat.ShortDate)
                                        Catch ex As Exception
                                            val = datarow(0).Item("PROPERTYVALUE").ToString
                                        End Try
                                        propvalue = String.Format(My.Resources.Auditlog_entry3, propname, val)
                                    Case "USERGROUP"
                                        ' As in the added path, an unknown UID throws and cuts the
                                        ' trail short at this point.
                                        Dim val = dslkp.Tables(datarow(0).Item("PROPERTYID").ToString).Select("UID='" + datarow(0).Item("PROPERTYVALUE").ToString + "'")(0).Item("UNAME").ToString
                                        propvalue = String.Format(My.Resources.Auditlog_entry3, propname, val)
                                    Case Else
                                        propvalue = String.Format(My.Resources.Auditlog_entry3, propname, datarow(0).Item("PROPERTYVALUE").ToString)

                                End Select
                            End If

                            If auditStr = "" Then
                                auditStr = auditStr & propvalue
                            Else
                                auditStr = auditStr & vbNewLine & propvalue
                            End If

                        End If
                    Next

                End If

            Else
                ' Both names come from the lkpProfile data source. A PROFILEID missing from it
                ' throws, and the method then returns "".
                Dim dstprofilename = CType(lkpProfile.Properties.DataSource, DataTable).Select("PROFILEID='" + strorgprofid + "'")(0).Item("PROFILENAME").ToString
                Dim orgprofilename = CType(lkpProfile.Properties.DataSource, DataTable).Select("PROFILEID='" + strProfId + "'")(0).Item("PROFILENAME").ToString

                ' The header fills Auditlog_entry4 with the name for strorgprofid first and the
                ' name for strProfId second. After it, each dtProp row adds one line.
                auditStr = String.Format(My.Resources.Auditlog_entry4, dstprofilename, orgprofilename)
                For Each row As DataRow In dtProp.Rows
                    ' The filter uses the row's own PROPERTYID, so it matches at least that row.
                    ' The name is taken from the first row with that id.
                    If dtProp.Select("PROPERTYID='" + row.Item("PROPERTYID").ToString + "'").Count > 0 Then
                        Dim propname As String = dtProp.Select("PROPERTYID='" + row.Item("PROPERTYID").ToString + "'")(0).Item("PROPERTYNAME").ToString
                        Dim propvalue As String = ""
                        If row.Item("PROPERTYVALUE").ToString = "" Then
                            ' The current values are listed with Auditlog_entry3, the same
                            ' template the same-profile path uses for removed KEYs.
                            propvalue = String.Format(My.Resources.Auditlog_entry3, propname, My.Resources.strnone)
                        Else
                            Select Case row.Item("DATATYPE").ToString.ToUpper(Cl_En)
                                Case "DATE"
                                    Dim val As String
                                    Try
                                        val = FormatDateTime(row.Item("PROPERTYVALUE").ToString, DateFormat.ShortDate)
                                    Catch ex As Exception
                                        val = row.Item("PROPERTYVALUE").ToString
                                    End Try
                                    propvalue = String.Format(My.Resources.Auditlog_entry3, propname, val)
                                Case "USERGROUP"
                                    ' The UID is indexed without a count check. A missing lookup
                                    ' row throws and ends the listing.
                                    Dim val = dslkp.Tables(row.Item("PROPERTYID").ToString).Select("UID='" + row.Item("PROPERTYVALUE").ToString + "'")(0).Item("UNAME").ToString
                                    propvalue = String.Format(My.Resources.Auditlog_entry3, propname, val)
                                Case Else
                                    propvalue = String.Format(My.Resources.Auditlog_entry3, propname, row.Item("PROPERTYVALUE").ToString)

                            End Select
                        End If

                        If auditStr = "" Then
                            auditStr = auditStr & propvalue
                        Else
                            auditStr = auditStr & vbNewLine & propvalue
                        End If

                    End If
                Next

            End If
            ' On success the result is the joined lines. It is "" only when the same-profile
            ' comparison found nothing to write.
            Return auditStr
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return auditStr
        End Try
    End Function

    ''' <summary>
    ''' Declared without a return type, so it returns Object, and since nothing is returned the
    ''' caller always gets Nothing. The audit text leaves only through the event.
    ''' </summary>
    Public Function Raise_AuditEvent_EditCabinetFolder()
        Try
            Dim strAuditvalue = SetAuditTrail()
            ' An empty trail raises no event, so listeners never receive blank audit entries.
            If strAuditvalue <> "" Then
                Dim e As New Audit_Event_Args
                ' Path.GetFileName keeps only the part after the last path separator. For example,
                ' "a\b\c" becomes "c".
                e.fid = IO.Path.GetFileName(strFlFldrId)
                e.AuditLog = strAuditvalue
                RaiseEvent AuditTrailProfileProperty(e)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

End Class
