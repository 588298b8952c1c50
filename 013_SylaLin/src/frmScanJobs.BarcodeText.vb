' Translates between comma-separated barcode-type names and the comma-separated code strings
' stored for them, and restores the form's barcode selection controls from a saved setting. The
' two string-returning functions turn names such as "Code 39" into codes such as "32". "QR Code",
' "Data Matrix" and "PDF417" stay as text, and any unknown name becomes "0". The Boolean
' setBarcode applies the same table to one name and tests the result against a list of codes.
' setDTBarcode_Advanced calls it once per data-table row to decide which rows each control
' selects, and every method catches and logs its own exceptions instead of rethrowing.
Imports GalbeRio

Partial Public Class frmScanJobs
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Expects either a plain code list or four fields joined by "♠": codes for lkpbarcodeSep, the
    ''' chkSepBarcd flag, the chkSkipBrcd flag, and codes for chkcmbBarcodes. Any exception,
    ''' including a failed Boolean conversion or a missing data source, is logged and leaves the
    ''' controls as far as they had been set.
    ''' </summary>
    Private Sub setDTBarcode_Advanced(ByVal strfl As String)
        Dim strbrcdval As String() = Nothing
        Dim strtmpbrcd As String = Nothing
        Dim strtmpbrcdvalue As String = Nothing
        Dim strbcd As String
        Dim strbcdvalue As String = Nothing
        Try

            ' Field order is fixed by position, so a saved string must keep the four fields in
            ' this order.
            If strfl.Contains("♠") = True Then
                ' The text fields are converted implicitly to Boolean, so they must read as values
                ' such as "True" or "False".
                chkSepBarcd.Checked = strfl.Split("♠")(1)
                chkSkipBrcd.Checked = strfl.Split("♠")(2)
                strbcd = strfl.Split("♠")(0)
                strbcdvalue = strfl.Split("♠")(3)
            Else
                ' Without the separator the whole string is the first code list, strbcdvalue stays
                ' Nothing, and chkSkipBrcd is left unchanged.
                strbcd = strfl
                chkSepBarcd.Checked = False
            End If

            ' Split entries are not trimmed, so a list written as "32, 4096" would only match
            ' "32"; the string-building functions below join without spaces.
            strbrcdval = strbcd.Split(",")

            ' The lookup's data table must already be bound; its row order defines the indexes
            ' written back below.
            Dim dtbrcd As DataTable = DirectCast(lkpbarcodeSep.Properties.DataSource, DataTable)
            Dim dtbrcdirection As DataTable
            'setting barcodeSep look up
            For k As Integer = 0 To dtbrcd.Rows.Count - 1
                ' Each row's BARNAME is a display name that setBarcode maps to a code and looks
                ' for in the saved list.
                Dim dr As DataRow = dtbrcd.Rows(k)
                Dim bl As Boolean = setBarcode(strbrcdval, dr("BARNAME"))
                If bl = True Then
                    ' strtmpbrcd starts as Nothing, which VB string comparison treats as equal to
                    ' "", so the first match takes this branch.
                    If strtmpbrcd = "" Then
                        strtmpbrcd = dr("BARNAME")
                        ' The row index, not the code, is collected. Example: rows "Code 39",
                        ' "Code 93", "Code 128" with saved "32,4096" give "0,2" here and "Code
                        ' 39,Code 128" as the name list.
                        strtmpbrcdvalue = k
                    Else
                        strtmpbrcd = strtmpbrcd & "," & dr("BARNAME")
                        strtmpbrcdvalue = strtmpbrcdvalue & "," & k
                    End If
                End If
            Next
            ' If no row matched, strtmpbrcdvalue is still Nothing and the lookup gets no value.
            lkpbarcodeSep.EditValue = strtmpbrcdvalue
            lkpbarcodeSep.ToolTip = strtmpbrcd
            ' Both accumulators are cleared so the second pass does not append to the first pass's
            ' names and indexes.
            strtmpbrcd = ""
            strtmpbrcdvalue = ""
            '''''''''''''''''''''''''setting barcodeDirection look Up'''''''''''''''''

            strbrcdval = strbcdvalue.Split(",")
            ' The fourth field is reused as the code list here, and the same row-index matching
            ' runs against the checked combo's own data table.
            dtbrcdirection = DirectCast(chkcmbBarcodes.Properties.DataSource, DataTable)

            For k As Integer = 0 To dtbrcdirection.Rows.Count - 1
                Dim dr As DataRow = dtbrcdirection.Rows(k)
                Dim bl As Boolean = setBarcode(strbrcdval, dr("BARNAME"))
                If bl = True Then
                    If strtmpbrcd = "" Then
                        strtmpbrcd = dr("BARNAME")
                        strtmpbrcdvalue = k
                    Else
                        strtmpbrcd = strtmpbrcd & "," & dr("BARNAME")
                        strtmpbrcdvalue = strtmpbrcdvalue & "," & k
                    End If
                End If
            Next
            ' Text, edit value and tooltip are set together so the displayed names, the checked
            ' indexes and the hover text agree; with no match, all become empty.
            chkcmbBarcodes.Text = strtmpbrcd
            chkcmbBarcodes.SetEditValue(strtmpbrcdvalue)
            chkcmbBarcodes.ToolTip = strtmpbrcd
        Catch ex As Exception
            ' Logging to file is the only error handling; no failure reaches the caller.
            WriteLogError(LogLocation.File, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when the code for the display name strbrcd appears in strbrcdarr. For example,
    ''' "EAN 13" maps to "32768" and is found in {"1","32768"}.
    ''' </summary>
    Private Function setBarcode(strbrcdarr As String(), strbrcd As String) As Boolean
        ' Assigning Nothing to a Boolean result gives False, which is also what is returned if an
        ' exception is caught.
        setBarcode = Nothing
        Dim strBarcode As String
        Try
            ' The name must match exactly, with no trimming and case-sensitive, unlike the string
            ' overload, which trims each entry.
            If strbrcd = "Code 39" Then
                ' Numbers assigned to the String variable become their decimal text, so the later
                ' lookup compares strings such as "32".
                strBarcode = 32
            ElseIf strbrcd = "Code 93" Then
                strBarcode = 16384
            ElseIf strbrcd = "Industrial 2 of 5" Then
                strBarcode = 1
            ElseIf strbrcd = "Inverted 2 of 5" Then
                strBarcode = 2
            ElseIf strbrcd = "Interleaved 2 of 5" Then
                strBarcode = 4
            ElseIf strbrcd = "Iata 2 of 5" Then
                strBarcode = 8
            ElseIf strbrcd = "Matrix 2 of 5" Then
                strBarcode = 16
            ElseIf strbrcd = "Codabar" Then
                strBarcode = 64
            ElseIf strbrcd = "Bcd Matrix" Then
                strBarcode = 128
            ElseIf strbrcd = "DataLogic 2 of 5" Then
                strBarcode = 256
            ElseIf strbrcd = "Code 128" Then
                strBarcode = 4096
            ElseIf strbrcd = "EAN 8" Then
                strBarcode = 131072
            ElseIf strbrcd = "EAN 13" Then
                strBarcode = 32768
            ElseIf strbrcd = "UPC Version A" Then
                strBarcode = 65536
            ElseIf strbrcd = "UPC Version B" Then
                strBarcode = 262144
            ElseIf strbrcd = "ADD 2" Then
                strBarcode = 1048576
            ElseIf strbrcd = "ADD 5" Then
                strBarcode = 524288
            ElseIf strbrcd = "QR Code" Then
                ' These three types keep their names as codes, so saved lists can mix numbers and
                ' names, e.g. "4096,QR Code".
                strBarcode = "QR Code"
            ElseIf strbrcd = "Data Matrix" Then
                strBarcode = "Data Matrix"
            ElseIf strbrcd = "PDF417" Then
                strBarcode = "PDF417"
            Else
                ' Unknown names map to "0", so such a row counts as selected whenever the saved
                ' list contains "0".
                strBarcode = 0
            End If

            ' Array Contains is an exact element match through LINQ, so "32" does not match an
            ' element "32 " or " 32".
            If strbrcdarr.Contains(strBarcode) Then setBarcode = True Else setBarcode = False
        Catch ex As Exception
            WriteLogError(LogLocation.File, ex)
        End Try
        Return setBarcode
    End Function
    ''' <summary>
    ''' Converts a comma-separated list of display names into the matching comma-separated codes,
    ''' keeping input order and duplicates. Example: "Code 39, QR Code,Foo" gives "32,QR Code,0". On
    ''' an exception the result is Nothing.
    ''' </summary>
    Private Function setBarcode(strbrcd As String) As String
        setBarcode = Nothing
        Dim strbrconfig As String
        Dim arrBarcode As String()
        ' Starting from "" lets each branch test for the first entry and avoid a leading comma.
        strbrconfig = ""
        Try

            ' An empty input still yields one empty entry, which falls to the unknown branch and
            ' produces "0".
            arrBarcode = strbrcd.Split(",")

            For j As Integer = 0 To arrBarcode.Length - 1
                '*************************BARCODE******************************
                If arrBarcode(j).Trim = "Code 39" Then
                    If strbrconfig = "" Then
                        ' A number assigned to the String result is stored as its decimal text,
                        ' e.g. "32".
                        strbrconfig = 32
                    Else
                        strbrconfig = strbrconfig & "," & 32
                    End If
                ElseIf arrBarcode(j).Trim = "Code 93" Then
                    If strbrconfig = "" Then
                        strbrconfig = 16384
                    Else
                        strbrconfig = strbrconfig & "," & 16384
                    End If
                ElseIf arrBarcode(j).Trim = "Industrial 2 of 5" Then
                    If strbrconfig = "" Then
                        strbrconfig = 1
                    Else
                        strbrconfig = strbrconfig & "," & 1
                    End If
                ElseIf arrBarcode(j).Trim = "Inverted 2 of 5" Then
                    If strbrconfig = "" Then
                        strbrconfig = 2
                    Else
                        strbrconfig = strbrconfig & "," & 2
                    End If
                ElseIf arrBarcode(j).Trim = "Interleaved 2 of 5" Then
                    If strbrconfig = "" Then
                        strbrconfig = 4
                    Else
                        strbrconfig = strbrconfig & "," & 4
                    End If
                ElseIf arrBarcode(j).Trim = "Iata 2 of 5" Then
                    If strbrconfig = "" Then
                        strbrconfig = 8
                    Else
                        strbrconfig = strbrconfig & "," & 8
                    End If
                ElseIf arrBarcode(j).Trim = "Matrix 2 of 5" Then
                    If strbrconfig = "" Then
                        strbrconfig = 16
                    Else
                        strbrconfig = strbrconfig & "," & 16
                    End If
                ElseIf arrBarcode(j).Trim = "Codabar" Then
                    If strbrconfig = "" Then
                        strbrconfig = 64
                    Else
                        strbrconfig = strbrconfig & "," & 64
                    End If
                ElseIf arrBarcode(j).Trim = "Bcd Matrix" Then
                    If strbrconfig = "" Then
                        strbrconfig = 128
                    Else
                        strbrconfig = strbrconfig & "," & 128
                    End If
                ElseIf arrBarcode(j).Trim = "DataLogic 2 of 5" Then
                    If strbrconfig = "" Then
                        strbrconfig = 256
                    Else
                        strbrconfig = strbrconfig & "," & 256
                    End If
                ElseIf arrBarcode(j).Trim = "Code 128" Then
                    If strbrconfig = "" Then
                        strbrconfig = 4096
                    Else
                        strbrconfig = strbrconfig & "," & 4096
                    End If
                ElseIf arrBarcode(j).Trim = "EAN 8" Then
                    If strbrconfig = "" Then
                        strbrconfig = 131072
                    Else
                        strbrconfig = strbrconfig & "," & 131072
                    End If
                ElseIf arrBarcode(j).Trim = "EAN 13" Then
                    If strbrconfig = "" Then
                        strbrconfig = 32768
                    Else
                        strbrconfig = strbrconfig & "," & 32768
                    End If
                ElseIf arrBarcode(j).Trim = "UPC Version A" Then
                    If strbrconfig = "" Then
                        strbrconfig = 65536
                    Else
                        strbrconfig = strbrconfig & "," & 65536
                    End If
                ElseIf arrBarcode(j).Trim = "UPC Version B" Then
                    If strbrconfig = "" Then
                        strbrconfig = 262144
                    Else
                        strbrconfig = strbrconfig & "," & 262144
                    End If
                ElseIf arrBarcode(j).Trim = "ADD 2" Then
                    If strbrconfig = "" Then
                        strbrconfig = 1048576
                    Else
                        strbrconfig = strbrconfig & "," & 1048576
                    End If
                ElseIf arrBarcode(j).Trim = "ADD 5" Then
                    If strbrconfig = "" Then
                        strbrconfig = 524288
                    Else
                        strbrconfig = strbrconfig & "," & 524288
                    End If
                ElseIf arrBarcode(j).Trim = "QR Code" Then
                    If strbrconfig = "" Then
                        strbrconfig = "QR Code"
                    Else
                        ' Text codes are joined with + rather than &; both operands are strings
                        ' here, so the result is the same concatenation.
                        strbrconfig = strbrconfig + "," + "QR Code"
                    End If
                ElseIf arrBarcode(j).Trim = "Data Matrix" Then
                    If strbrconfig = "" Then
                        strbrconfig = "Data Matrix"
                    Else
                        strbrconfig = strbrconfig + "," + "Data Matrix"
                    End If
                ElseIf arrBarcode(j).Trim = "PDF417" Then
                    If strbrconfig = "" Then
                        strbrconfig = "PDF417"
                    Else
                        strbrconfig = strbrconfig + "," + "PDF417"
                    End If
                Else
                    ' Every entry contributes a code, so the output always has as many
                    ' comma-separated items as the input.
                    If strbrconfig = "" Then
                        strbrconfig = 0
                    Else
                        strbrconfig = strbrconfig & "," & 0
                    End If
                End If

            Next
            ' The joined list uses bare commas, which is the form setDTBarcode_Advanced splits and
            ' matches without trimming.
            setBarcode = strbrconfig
        Catch ex As Exception
            WriteLogError(LogLocation.File, ex)
        End Try
        Return setBarcode
    End Function
    ''' <summary>
    ''' Produces the same output for the same input as the single-argument setBarcode: each trimmed
    ''' display name becomes its code, unknown names become "0", and entries are joined with commas.
    ''' Example: "Code 128,EAN 13" gives "4096,32768".
    ''' </summary>
    Private Function setBarcode_Advanced(ByVal strbrcd As String) As String
        setBarcode_Advanced = Nothing
        Dim strbrconfig As String
        Dim arrBarcode As String()
        strbrconfig = ""
        Try

            ' As in the other overload, an empty string produces the single code "0".
            arrBarcode = strbrcd.Split(",")

            For j As Integer = 0 To arrBarcode.Length - 1
                '*************************BARCODE******************************
                If arrBarcode(j).Trim = "Code 39" Then
                    If strbrconfig = "" Then
                        strbrconfig = 32
                    Else
                        strbrconfig = strbrconfig & "," & 32
                    End If
                ElseIf arrBarcode(j).Trim = "Code 93" Then
                    If strbrconfig = "" Then
                        strbrconfig = 16384
                    Else
                        strbrconfig = strbrconfig & "," & 16384
                    End If
                ElseIf arrBarcode(j).Trim = "Industrial 2 of 5" Then
                    If strbrconfig = "" Then
                        strbrconfig = 1
                    Else
                        strbrconfig = strbrconfig & "," & 1
                    End If
                ElseIf arrBarcode(j).Trim = "Inverted 2 of 5" Then
                    If strbrconfig = "" Then
                        strbrconfig = 2
                    Else
                        strbrconfig = strbrconfig & "," & 2
                    End If
                ElseIf arrBarcode(j).Trim = "Interleaved 2 of 5" Then
                    If strbrconfig = "" Then
                        strbrconfig = 4
                    Else
                        strbrconfig = strbrconfig & "," & 4
                    End If
                ElseIf arrBarcode(j).Trim = "Iata 2 of 5" Then
                    If strbrconfig = "" Then
                        strbrconfig = 8
                    Else
                        strbrconfig = strbrconfig & "," & 8
                    End If
                ElseIf arrBarcode(j).Trim = "Matrix 2 of 5" Then
                    If strbrconfig = "" Then
                        strbrconfig = 16
                    Else
                        strbrconfig = strbrconfig & "," & 16
                    End If
                ElseIf arrBarcode(j).Trim = "Codabar" Then
                    If strbrconfig = "" Then
                        strbrconfig = 64
                    Else
                        strbrconfig = strbrconfig & "," & 64
                    End If
                ElseIf arrBarcode(j).Trim = "Bcd Matrix" Then
                    If strbrconfig = "" Then
                        strbrconfig = 128
                    Else
                        strbrconfig = strbrconfig & "," & 128
                    End If
                ElseIf arrBarcode(j).Trim = "DataLogic 2 of 5" Then
                    If strbrconfig = "" Then
                        strbrconfig = 256
                    Else
                        strbrconfig = strbrconfig & "," & 256
                    End If
                ElseIf arrBarcode(j).Trim = "Code 128" Then
                    If strbrconfig = "" Then
                        strbrconfig = 4096
                    Else
                        strbrconfig = strbrconfig & "," & 4096
                    End If
                ElseIf arrBarcode(j).Trim = "EAN 8" Then
                    If strbrconfig = "" Then
                        strbrconfig = 131072
                    Else
                        strbrconfig = strbrconfig & "," & 131072
                    End If
                ElseIf arrBarcode(j).Trim = "EAN 13" Then
                    If strbrconfig = "" Then
                        strbrconfig = 32768
                    Else
                        strbrconfig = strbrconfig & "," & 32768
                    End If
                ElseIf arrBarcode(j).Trim = "UPC Version A" Then
                    If strbrconfig = "" Then
                        strbrconfig = 65536
                    Else
                        strbrconfig = strbrconfig & "," & 65536
                    End If
                ElseIf arrBarcode(j).Trim = "UPC Version B" Then
                    If strbrconfig = "" Then
                        strbrconfig = 262144
                    Else
                        strbrconfig = strbrconfig & "," & 262144
                    End If
                ElseIf arrBarcode(j).Trim = "ADD 2" Then
                    If strbrconfig = "" Then
                        strbrconfig = 1048576
                    Else
                        strbrconfig = strbrconfig & "," & 1048576
                    End If
                ElseIf arrBarcode(j).Trim = "ADD 5" Then
                    If strbrconfig = "" Then
                        strbrconfig = 524288
                    Else
                        strbrconfig = strbrconfig & "," & 524288
                    End If
                ElseIf arrBarcode(j).Trim = "QR Code" Then
                    If strbrconfig = "" Then
                        strbrconfig = "QR Code"
                    Else
                        strbrconfig = strbrconfig + "," + "QR Code"
                    End If
                ElseIf arrBarcode(j).Trim = "Data Matrix" Then
                    If strbrconfig = "" Then
                        strbrconfig = "Data Matrix"
                    Else
                        strbrconfig = strbrconfig + "," + "Data Matrix"
                    End If
                ElseIf arrBarcode(j).Trim = "PDF417" Then
                    If strbrconfig = "" Then
                        strbrconfig = "PDF417"
                    Else
                        strbrconfig = strbrconfig + "," + "PDF417"
                    End If
                Else
                    ' The unknown-name fallback keeps positions aligned with the input list.
                    If strbrconfig = "" Then
                        strbrconfig = 0
                    Else
                        strbrconfig = strbrconfig & "," & 0
                    End If
                End If

            Next
            ' Nothing is returned instead if splitting or concatenation throws, because the
            ' assignment is then skipped.
            setBarcode_Advanced = strbrconfig
        Catch ex As Exception
            WriteLogError(LogLocation.File, ex)
        End Try
        Return setBarcode_Advanced
    End Function
End Class
