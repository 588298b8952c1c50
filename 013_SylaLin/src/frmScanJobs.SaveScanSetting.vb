' Saves the scan-job settings shown on the form and keeps the form's in-memory tables in step with
' the database. Save_ScanSetting reads the controls into a new row of dtscanSetting. At the same
' time it fills a list of parameter names and a matching list of values, position by position. It
' then calls ADDSCANSETTING when scanid is "-1", or UPDATESCANSETTING otherwise, and afterwards
' updates the lookup, the barcode tables and the button states. setDTBarcode reads the "list<flag"
' option string written for barcode separation and turns it back into checked rows of dtBarcode
' and the popBarcode text.
#Region " Imports "

Imports System.Data
Imports System.Data.SqlClient
Imports System.Object
Imports System.Convert
Imports System.Collections
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraSpellChecker
Imports DBOperation
Imports MelraNexApp
Imports DVImport.MainModule
Imports GalbeRio.ModMain


#End Region

Partial Public Class frmScanJobs
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Function"

    ''' <summary>
    ''' Builds one DataRow and two parallel ArrayLists from the form, then saves them. The Nth name
    ''' in ArrScanSettinf is paired with the Nth entry added to Arrayval, so both lists hold 43
    ''' entries in the same order. Any new setting must be added at the same position in both lists.
    ''' </summary>
    Private Sub Save_ScanSetting()
        Try
            Dim ArrScanSettinf As New ArrayList
            Dim Arrayval As New ArrayList
            Dim dr As DataRow
            Dim strDefname As String

            dr = dtscanSetting.NewRow
            ArrScanSettinf.Add("SID")
            ArrScanSettinf.Add("SNM")
            ArrScanSettinf.Add("SMD")
            ArrScanSettinf.Add("SQU")
            ArrScanSettinf.Add("SPR") ''cmbpapersize
            ArrScanSettinf.Add("SFL")
            ArrScanSettinf.Add("SDR")
            ArrScanSettinf.Add("SKP")
            ArrScanSettinf.Add("SAD") ''chkautodeskew
            ArrScanSettinf.Add("SDPLX") ''chkduplex
            ArrScanSettinf.Add("STHR") ''spnthreshold
            ArrScanSettinf.Add("SBRI") ''spnbrightness
            ArrScanSettinf.Add("SCONT") ''spncontrast
            ArrScanSettinf.Add("SPI") ''chkHdIndi
            ArrScanSettinf.Add("SRBRD")
            ArrScanSettinf.Add("SRWBRD")
            ArrScanSettinf.Add("SNEG") ''chkneg
            ArrScanSettinf.Add("SOCR")
            ArrScanSettinf.Add("SFLSEP") ''   chkfilesep,rdgflsep
            ArrScanSettinf.Add("SOPT") ''       ""      ""
            ArrScanSettinf.Add("SDEF")
            ArrScanSettinf.Add("SFLNMCNTR") ''spnautoincr
            ArrScanSettinf.Add("SLCK") ''chklocked 1=on 0=off
            ArrScanSettinf.Add("SOWNER") ''owner
            ArrScanSettinf.Add("SCANFROM") '-''''scanfrom  scanner/folder
            ArrScanSettinf.Add("FOLDERPATH") '''folderpath
            ArrScanSettinf.Add("DELSRCFILE") '''Delsrcfile
            ArrScanSettinf.Add("NEWDOCPERFILE") '''Newdocperfile
            ArrScanSettinf.Add("FILLING_MANUAL") '''filling manual
            ArrScanSettinf.Add("FILLING_PROFILE") '''filling profile
            ArrScanSettinf.Add("EDGEFILLUP") '''edge fillup
            ArrScanSettinf.Add("EDGEFILLUP_SETTING") '''edge fillup setting
            ArrScanSettinf.Add("POST_AUTODESKEW") '''Post Scan Autodeskew
            ArrScanSettinf.Add("SCANUI")
            ArrScanSettinf.Add("FILETYPE")
            ArrScanSettinf.Add("SCANNER")
            ArrScanSettinf.Add("BARCODENAME")  '''barcode
            ArrScanSettinf.Add("BARCODE_DTYPE")  '''barcode
            ArrScanSettinf.Add("BARCODE_RULE")   '''barcode_rule
            ArrScanSettinf.Add("PROFID")  '''barcode
            ArrScanSettinf.Add("PROPIDS")  '''barcode
            ArrScanSettinf.Add("BARCODE_VALUE")  '''barcode
            ArrScanSettinf.Add("BARCODE_PASSON")  '''barcode

            ' A scanid of "-1" marks a job that has not been saved yet. Its ID comes from
            ' GETMAXNO, while an existing job keeps the ID selected in lkpscanjobs.
            If scanid = "-1" Then
                dr("SCAN_SETTING_ID") = GETMAXNO("SCANSETTING", "SC", 6)
                dr("SCANSETTINGNAME") = txtscanjobs.Text.Trim
            Else
                dr("SCAN_SETTING_ID") = lkpscanjobs.EditValue
                dr("SCANSETTINGNAME") = txtscanjobs.Text.Trim
            End If

            ' Index 0 of rdgScanjobs is the scanner source, as the SCANFROM block further down
            ' shows. A folder source stores empty mode and quality and takes the file format from
            ' lblfsfileformat instead of the combo.
            If rdgScanjobs.SelectedIndex = 0 Then
                dr("SCANMODE") = cmbscanmode.SelectedItem
                dr("QUALITY") = cmbquality.SelectedItem
                dr("FILEFORMAT") = cmbfileformat.SelectedItem
            Else
                dr("SCANMODE") = ""
                dr("QUALITY") = ""
                dr("FILEFORMAT") = lblfsfileformat.Text
            End If
            dr("PAPERSIZE") = cmbpapersize.SelectedItem
            If rdgFeeder.SelectedIndex = 0 Then
                dr("FEEDER") = "1"
            Else
                dr("FEEDER") = "0"
            End If

            ' The scanner and folder sources each have their own skip-blank controls. -1 is stored
            ' when the chosen source's checkbox is off, so a real threshold and "disabled" never
            ' share a value.
            If rdgScanjobs.SelectedIndex = 0 Then
                If chkSkipBlnkPg.Checked = True Then
                    dr("SKIPBLANKPAGETHRESH") = spnblnkpg.EditValue
                Else
                    dr("SKIPBLANKPAGETHRESH") = -1
                End If
            Else
                If chkskipbankpage_folder.Checked = True Then
                    dr("SKIPBLANKPAGETHRESH") = spnblnpage_folder.EditValue
                Else
                    dr("SKIPBLANKPAGETHRESH") = -1
                End If
            End If


            If chkautodeskew.Checked = True Then
                dr("AUTODESKEW") = "1"
            Else
                dr("AUTODESKEW") = "0"
            End If
            If chkduplex.Checked = True Then
                dr("DUPLEXSCANNING") = "1"
            Else
                dr("DUPLEXSCANNING") = "0"
            End If
            ' Threshold, brightness and contrast use -1 to mean "not applied". Brightness and
            ' contrast share one checkbox, so they are always both real values or both -1.
            If chkThreshold.Checked = True Then
                dr("THRESHOLD") = spnthreshold.EditValue
            Else
                dr("THRESHOLD") = -1
            End If

            If chkBrit_Contr.Checked = True Then
                dr("BRIGHTNESS") = spnbrightness.EditValue
                dr("CONTRAST") = spncontrast.EditValue
            Else
                dr("BRIGHTNESS") = -1
                dr("CONTRAST") = -1
            End If
            If chkHdIndi.Checked = True Then
                dr("PROG_INDICATOR") = "1"
            Else
                dr("PROG_INDICATOR") = "0"
            End If

            If chkNeg.Checked = True Then
                dr("NEGATE") = "1"
            Else
                dr("NEGATE") = "0"
            End If

            If chkOCR.Checked = True Then
                dr("OCR") = "1"
            Else
                dr("OCR") = "0"
            End If

            ' Advanced barcode mode stores separator type 4. OPTION is built as four "♠"-separated
            ' fields: separator barcode, chkSepBarcd flag, chkSkipBrcd flag and selected barcodes.
            ' The flags come out as "True" or "False" through CStr. With no separator barcode
            ' chosen, it falls back to -1/-1, as if separation were off.
            If blnshowbarcode And chkAdvBarcd.Checked = True Then
                dr("FILE_SEPTR") = 4
                intFlSepr = dr("FILE_SEPTR")
                If Not lkpbarcodeSep.EditValue Is Nothing Then
                    dr("OPTION") = setBarcode_Advanced(lkpbarcodeSep.Text.ToString) + "♠" + CStr(chkSepBarcd.Checked) + "♠" + CStr(chkSkipBrcd.Checked) + "♠" + setBarcode_Advanced(chkcmbBarcodes.Text.ToString)
                Else
                    dr("FILE_SEPTR") = -1
                    intFlSepr = dr("FILE_SEPTR")
                    dr("OPTION") = -1
                End If
            Else
                ' Classic separation stores the radio index 0–3 as FILE_SEPTR, and OPTION depends
                ' on it. Index 0 stores the blank-page count and index 1 the page count. Index 2
                ' stores the barcode list plus "<TRUE" or "<FALSE", the form setDTBarcode splits
                ' again; for example "QR,CODE39<TRUE". Index 3 stores strADRIDSelection. Only
                ' index 2 also refreshes strFlSepOption.
                If chkfilesep.Checked = True Then
                    dr("FILE_SEPTR") = rdgFlSep.SelectedIndex
                    intFlSepr = dr("FILE_SEPTR")
                    If rdgFlSep.SelectedIndex = 0 Then
                        dr("OPTION") = spnBatBlnkPg.EditValue
                    ElseIf rdgFlSep.SelectedIndex = 1 Then
                        dr("OPTION") = spnPgs.EditValue
                    ElseIf rdgFlSep.SelectedIndex = 2 Then
                        If chkSkipBarcodeSep.Checked = True Then
                            dr("OPTION") = setBarcode(Convert.ToString(popBarcode.EditValue)) + "<TRUE"
                        Else
                            dr("OPTION") = setBarcode(Convert.ToString(popBarcode.EditValue)) + "<FALSE"
                        End If
                        strFlSepOption = dr("OPTION")
                    ElseIf rdgFlSep.SelectedIndex = 3 Then
                        dr("OPTION") = strADRIDSelection
                    End If
                Else
                    dr("FILE_SEPTR") = -1
                    intFlSepr = dr("FILE_SEPTR")
                    dr("OPTION") = -1
                End If
            End If

            ' An automatic file name is saved only for manual filling with ChkAutoFile on. The
            ' value joins prefix index, cleaned text, suffix index and date-format index with "<".
            ' For example, prefix 1, text "Inv", suffix 0 and date format 2 give "1<Inv<0<2".
            ' Every other case stores the string "-1" in both columns.
            If rdgFilling.SelectedIndex = 0 Then
                If ChkAutoFile.Checked = True Then


                    strDefname = cmbPrefix.SelectedIndex & "<"
                    strDefname = strDefname & RemoveUnreadablechrs(txtFlNmText.Text) & "<"
                    strDefname = strDefname & cmbSuffix.SelectedIndex & "<"
                    strDefname = strDefname & cmbDateFormat.SelectedIndex


                    dr("DEF_FILE_NAME") = strDefname
                    dr("FILE_NAME_COUNTER") = spnAutoIncr.EditValue
                Else
                    dr("DEF_FILE_NAME") = "-1"
                    dr("FILE_NAME_COUNTER") = "-1"
                End If
            Else
                dr("DEF_FILE_NAME") = "-1"
                dr("FILE_NAME_COUNTER") = "-1"
            End If

            If chkLocked.Checked = True Then
                dr("LOCKED") = 1
            Else
                dr("LOCKED") = 0
            End If

            ' A new job belongs to the current user. An update keeps the owner already recorded in
            ' strownerScan_Setting, so editing never moves ownership.
            If scanid = "-1" Then
                dr("OWNER") = strUserId
            Else
                dr("OWNER") = strownerScan_Setting
            End If

            ' These first 24 values line up with SID through SOWNER. RMV_BLK_BRDR and RMV_WHT_BRDR
            ' are not assigned in this method, so they go out as the new row holds them.
            Arrayval.Add(dr("SCAN_SETTING_ID"))
            Arrayval.Add(dr("SCANSETTINGNAME"))
            Arrayval.Add(dr("SCANMODE"))
            Arrayval.Add(dr("QUALITY"))
            Arrayval.Add(dr("PAPERSIZE"))
            Arrayval.Add(dr("FILEFORMAT"))

            Arrayval.Add(dr("FEEDER"))
            Arrayval.Add(dr("SKIPBLANKPAGETHRESH"))
            Arrayval.Add(dr("AUTODESKEW"))
            Arrayval.Add(dr("DUPLEXSCANNING"))
            Arrayval.Add(dr("THRESHOLD"))
            Arrayval.Add(dr("BRIGHTNESS"))
            Arrayval.Add(dr("CONTRAST"))
            Arrayval.Add(dr("PROG_INDICATOR"))
            Arrayval.Add(dr("RMV_BLK_BRDR"))
            Arrayval.Add(dr("RMV_WHT_BRDR"))
            Arrayval.Add(dr("NEGATE"))
            Arrayval.Add(dr("OCR"))
            Arrayval.Add(dr("FILE_SEPTR"))
            Arrayval.Add(dr("OPTION"))
            Arrayval.Add(dr("DEF_FILE_NAME"))
            Arrayval.Add(dr("FILE_NAME_COUNTER"))
            Arrayval.Add(dr("LOCKED"))
            Arrayval.Add(dr("OWNER"))

            ' From here on, each value is written both to Arrayval and to dr. This keeps the saved
            ' parameters and the cached row the same. A scanner source clears the folder path and
            ' the two folder-only flags.
            If rdgScanjobs.SelectedIndex = 0 Then
                Arrayval.Add("SCANNER")
                dr("SCANFROM") = "SCANNER"
                Arrayval.Add(DBNull.Value)
                dr("FOLDERPATH") = DBNull.Value
                Arrayval.Add(False)
                dr("DELSRCFILE") = False
                Arrayval.Add(False)
                dr("NEWDOCPERFILE") = False
            Else
                Arrayval.Add("FOLDER")
                dr("SCANFROM") = "FOLDER"
                Arrayval.Add(lblfolderpath.Text.Trim)
                dr("FOLDERPATH") = lblfolderpath.Text.Trim
                Arrayval.Add(chkDelSrcFiles.Checked)
                dr("DELSRCFILE") = chkDelSrcFiles.Checked
                Arrayval.Add(chkNewDocFile.Checked)
                dr("NEWDOCPERFILE") = chkNewDocFile.Checked
            End If
            ' Manual filling (index 0) sends no profile. Profile filling sends the lookup's
            ' EditValue as the profile.
            If rdgFilling.SelectedIndex = 0 Then
                Arrayval.Add(True)
                dr("FILLING_MANUAL") = True
                Arrayval.Add(DBNull.Value)
                dr("FILLING_PROFILE") = DBNull.Value
            Else
                Arrayval.Add(False)
                dr("FILLING_MANUAL") = False
                Arrayval.Add(lkpProfile.EditValue)
                dr("FILLING_PROFILE") = lkpProfile.EditValue
            End If
            Arrayval.Add(chkEdgeFillup.Checked)
            dr("EDGEFILLUP") = chkEdgeFillup.Checked
            If chkEdgeFillup.Checked = True Then
                ' The edge-fill setting is a comma list of left, right, top and bottom margins
                ' followed by the colour's A, R, G and B bytes. For example, margins 5,5,10,10
                ' with opaque white give "5,5,10,10,255,255,255,255". The same string is built
                ' twice, once for the parameter and once for the row.
                Arrayval.Add(spnLeft.EditValue.ToString & "," & spnRight.EditValue.ToString & "," & spnTop.EditValue.ToString & "," & spnbottom.EditValue.ToString & "," & CType(clrEdgeFillup.EditValue, Color).A & "," & CType(clrEdgeFillup.EditValue, Color).R & "," & CType(clrEdgeFillup.EditValue, Color).G & "," & CType(clrEdgeFillup.EditValue, Color).B)
                dr("EDGEFILLUP_SETTING") = spnLeft.EditValue.ToString & "," & spnRight.EditValue.ToString & "," & spnTop.EditValue.ToString & "," & spnbottom.EditValue.ToString & "," & CType(clrEdgeFillup.EditValue, Color).A & "," & CType(clrEdgeFillup.EditValue, Color).R & "," & CType(clrEdgeFillup.EditValue, Color).G & "," & CType(clrEdgeFillup.EditValue, Color).B
            Else
                Arrayval.Add(DBNull.Value)
                dr("EDGEFILLUP_SETTING") = DBNull.Value
            End If
            Arrayval.Add(ChkDeskew.Checked)
            dr("POST_AUTODESKEW") = ChkDeskew.Checked
            Arrayval.Add(chkScanUI.Checked)
            dr("SCANUI") = chkScanUI.Checked

            ' FILETYPE is added before SCANNER to match the name order. A scanner label of
            ' "Default" is saved as an empty string. A folder source saves every checked file-type
            ' description followed by a comma, so "PDF" and "TIF" become "PDF,TIF,".
            If rdgScanjobs.SelectedIndex = 0 Then
                dr("FILETYPE") = DBNull.Value
                If lblScanner.Text = "Default" Then
                    dr("SCANNER") = ""
                Else
                    dr("SCANNER") = lblScanner.Text
                End If
                Arrayval.Add(DBNull.Value)
                If lblScanner.Text = "Default" Then
                    Arrayval.Add("")
                Else
                    Arrayval.Add(lblScanner.Text)
                End If
            Else
                Dim strfiletypes As String = ""
                Dim bvar As CheckedListBoxItem
                For Each bvar In cklstFileTypes.Items
                    If bvar.CheckState = System.Windows.Forms.CheckState.Checked Then
                        strfiletypes = strfiletypes & bvar.Description & ","
                    End If
                Next
                dr("FILETYPE") = strfiletypes
                dr("SCANNER") = DBNull.Value
                Arrayval.Add(strfiletypes)
                Arrayval.Add(DBNull.Value)
            End If

            ' Advanced barcode mode joins the barcode rows stored under the current scanid with
            ' "♠", one list each for name, data type and rule, in the same row order. For a new
            ' job these are the rows still keyed "-1". If no rows match, the three strings stay
            ' Nothing.
            If blnshowbarcode And chkAdvBarcd.Checked = True Then
                Dim drBarcode_Setting() As DataRow = dtscan_barcode.Select("SCAN_SETTING_ID='" + scanid + "'")

                Dim strmainBarcodeAssign As String
                Dim strmainDataType As String
                Dim strmainRule As String
                For i As Integer = 0 To drBarcode_Setting.Count - 1
                    If i = 0 Then
                        strmainBarcodeAssign = drBarcode_Setting(i)("BARCODENAME")
                        strmainDataType = drBarcode_Setting(i)("DATATYPE")
                        strmainRule = drBarcode_Setting(i)("RULE")
                    Else
                        strmainBarcodeAssign = strmainBarcodeAssign + "♠" & drBarcode_Setting(i)("BARCODENAME")
                        strmainDataType = strmainDataType + "♠" & drBarcode_Setting(i)("DATATYPE")
                        strmainRule = strmainRule + "♠" & drBarcode_Setting(i)("RULE")
                    End If
                Next
                Arrayval.Add(strmainBarcodeAssign)   '''barcodeName
                Arrayval.Add(strmainDataType)   ''barcode datatype
                Arrayval.Add(strmainRule)   '' rule for barcode
                ' The profile is sent only when the lookup has a non-empty value; otherwise DBNull
                ' is sent.
                If Not lkpProfileBarcode.EditValue Is Nothing AndAlso lkpProfileBarcode.EditValue.ToString <> "" Then
                    Arrayval.Add(lkpProfileBarcode.EditValue) 'selected profile
                Else
                    Arrayval.Add(DBNull.Value) 'selected profile
                End If

                Dim strProperty As String = ""
                Dim strBarvalue As String = ""
                Dim strpassonvalue As String = ""
                ' Only profile rows with a non-empty BARVAL are kept. Property IDs, barcode values
                ' and pass-on values are joined with "♠" so that the same position in each list
                ' belongs to one row. For example, rows (P1,"A","x"), (P2,"",…) and (P3,"B","")
                ' give "P1♠P3", "A♠B" and "x♠".
                For i As Integer = 0 To dtprofbarcd.Rows.Count - 1
                    If Not dtprofbarcd.Rows(i).Item("BARVAL").ToString = "" Then
                        If strProperty = "" Then
                            strProperty = dtprofbarcd.Rows(i).Item("PROPID").ToString
                            strBarvalue = dtprofbarcd.Rows(i).Item("BARVAL").ToString
                            strpassonvalue = dtprofbarcd.Rows(i).Item("PASSONVAL").ToString
                        Else
                            strProperty = strProperty + "♠" + dtprofbarcd.Rows(i).Item("PROPID").ToString
                            strBarvalue = strBarvalue + "♠" + dtprofbarcd.Rows(i).Item("BARVAL").ToString
                            strpassonvalue = strpassonvalue + "♠" + dtprofbarcd.Rows(i).Item("PASSONVAL").ToString
                        End If
                    End If
                Next
                Arrayval.Add(strProperty) 'selected property ids
                Arrayval.Add(strBarvalue) 'selected profile barval
                Arrayval.Add(strpassonvalue)
            Else
                ' Outside advanced barcode mode, all seven barcode parameters are still added as
                ' DBNull so the value list stays aligned with the name list.
                Arrayval.Add(DBNull.Value) '''barcodeName
                Arrayval.Add(DBNull.Value) ''barcode datatype
                Arrayval.Add(DBNull.Value) '' rule for barcode
                Arrayval.Add(DBNull.Value) 'selected profile
                Arrayval.Add(DBNull.Value) 'selected property ids
                Arrayval.Add(DBNull.Value) 'selected profile barval
                Arrayval.Add(DBNull.Value)
            End If

            ' After an insert, scanid takes the new ID. The barcode and barcode-map rows saved
            ' earlier under the placeholder "-1" are moved to that ID. AcceptChanges keeps the
            ' relabelling from appearing as pending edits. The lookup then replaces the name
            ' textbox.
            If scanid = "-1" Then
                objdb.storeProcedureNonQuery("ADDSCANSETTING", ArrScanSettinf, Arrayval)
                scanid = dr("SCAN_SETTING_ID")
                dtscanSetting.Rows.Add(dr)
                Dim drbarcode As DataRow()
                drbarcode = dtscan_barcode.Select("SCAN_SETTING_ID='-1'")
                For Each row As DataRow In drbarcode
                    row("SCAN_SETTING_ID") = scanid
                    dtscan_barcode.AcceptChanges()
                Next
                Dim dRmap As DataRow()
                dRmap = dtscan_barcodemap.Select("SCANSETTINGID='-1'")
                Dim map As DataRow
                For Each map In dRmap
                    map("SCANSETTINGID") = scanid
                    dtscan_barcodemap.AcceptChanges()
                Next
                lkpscanjobs.Visible = True
                lkpscanjobs.EditValue = scanid
                txtscanjobs.Visible = False
            Else
                ' An update replaces the cached row. The old row is found by its key (column 0,
                ' SCAN_SETTING_ID), removed and committed before the new row is added. This needs
                ' a primary key on dtscanSetting, and it avoids a duplicate-key clash on Add.
                ' drLkpup is pointed at the new row.
                objdb.storeProcedureNonQuery("UPDATESCANSETTING", ArrScanSettinf, Arrayval)
                dtscanSetting.Rows.Remove(dtscanSetting.Rows.Find(dr(0)))
                dtscanSetting.AcceptChanges()
                dtscanSetting.Rows.Add(dr)
                drLkpup = dtscanSetting.Rows.Find(dr(0))
                lkpscanjobs.Visible = True
                lkpscanjobs.EditValue = scanid
                txtscanjobs.Visible = False
            End If

            ' With automatic naming off, the naming controls are reset, so a later edit does not
            ' show stale values.
            If ChkAutoFile.Checked = False Then
                cmbPrefix.SelectedIndex = -1
                txtFlNmText.Text = ""
                cmbSuffix.SelectedIndex = -1
                cmbDateFormat.SelectedIndex = -1
                spnAutoIncr.EditValue = 0
            End If


            ' After saving, the form goes back to view mode. Edit is allowed when the job is
            ' unlocked, or when the user is its owner or an admin. Delete is enabled only for the
            ' owner or an admin; in the unlocked, non-owner case it is left as Disable_All set it.
            Disable_All()
            btnClose.Enabled = True
            If (chkLocked.Checked = True And (strUserId = strownerScan_Setting Or blnIsAdmin = True)) Or chkLocked.Checked = False Then
                btneditjob.Enabled = True
                If strUserId = strownerScan_Setting Or blnIsAdmin = True Then
                    btndeljob.Enabled = True
                End If
            Else
                btneditjob.Enabled = False
                btndeljob.Enabled = False
            End If
            btnaddjob.Enabled = True
        Catch ex As Exception
            ' Any exception is logged locally and not rethrown. A failure partway through can
            ' leave the tables, scanid and controls partly updated.
            WriteLogError(LogLocation.Local, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reverses the OPTION format that Save_ScanSetting writes for barcode separation. Text before
    ''' "&lt;" is the comma list of barcodes, and text after it sets chkSkipBarcodeSep. CType
    ''' accepts "TRUE" or "FALSE" in any case. A string without "&lt;" leaves the checkbox off.
    ''' </summary>
    Private Sub setDTBarcode(ByVal strfl As String)
        Try
            Dim dr As DataRow
            Dim strfls() As String
            Dim str As String
            Dim strfl1 As String
            If strfl.Contains("<") Then
                strfl1 = strfl.Split("<")(0)
                chkSkipBarcodeSep.Checked = CType(strfl.Split("<")(1), Boolean)
            Else
                strfl1 = strfl
                chkSkipBarcodeSep.Checked = False
            End If

            ' Each dtBarcode row's column 0 is set from setBarcode for its column 2 value. The
            ' rows that come out True have their column 2 values joined with commas for the popup
            ' text and tooltip. str starts as Nothing, which VB treats as equal to "", so the
            ' first match needs no leading comma.
            strfls = strfl1.Split(",")
            For Each dr In dtBarcode.Rows
                dr(0) = setBarcode(strfls, dr(2))
                If dr(0) = True Then
                    If str = "" Then
                        str = dr(2)
                    Else
                        str = str + "," & dr(2)
                    End If
                End If
            Next
            ' Committing the check-column changes keeps dtBarcode from reporting them as unsaved
            ' edits.
            dtBarcode.AcceptChanges()
            popBarcode.EditValue = str
            popBarcode.ToolTip = str
        Catch ex As Exception
            WriteLogError(LogLocation.Local, ex)
        End Try

    End Sub

#End Region

End Class
