' Fills the scan-settings form from one stored settings row and builds a live preview of the
' automatic file name. Picking an entry in the lookup runs the change handler, which finds the row
' by key and copies each column into a control. setProfileSettings does the same work for a row
' passed in directly. Both set the shared fields drLkpup, strDefFileNm, iflnmcntr and
' strFlSepOption, and both hold blnscansetting_loaded at False until the load finishes. The
' file-name preview joins a prefix, free text and a suffix, and setdate turns the date-format
' combo index into a timestamp. AddComboItems fills the scan mode, paper size, quality and file
' format lists, and a row's stored values can only select entries that are already in those lists.
Imports GalbeRio

Partial Public Class frmScanSettings
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Runs when the user picks another settings entry and does nothing while the lookup has no
    ''' selection (ItemIndex -1). Any exception, including one from a missing row, is logged and
    ''' shown only when show_error is set.
    ''' </summary>
    Private Sub lkpscansettings_EditValueChanged(sender As Object, e As EventArgs) Handles lkpscansettings.EditValueChanged
        Try


            If lkpscansettings.ItemIndex <> -1 Then
                ' This flag is cleared before any control changes and set True only at the very
                ' end, so it stays False if any step throws.
                blnscansetting_loaded = False
                ' Rows.Find searches by the table's primary key, so dtscanSetting must have one.
                ' If no row matches, readrow is Nothing and the first column read throws into the
                ' Catch.
                Dim readrow As DataRow = dtscanSetting.Rows.Find(lkpscansettings.EditValue)

                ' The separator selection is cleared before the row's own value is applied further
                ' down.
                rdgFlSep.SelectedIndex = -1

                ' drLkpup now holds the row being loaded, and the separator checks below read
                ' FILE_SEPTR back from it.
                drLkpup = readrow
                'filename algo fields
                cmbPrefix.SelectedIndex = -1
                txtFlNmText.Text = ""
                cmbSuffix.SelectedIndex = -1
                cmbDateFormat.SelectedIndex = -1
                spnAutoIncr.EditValue = 0
                txtFlNmPreview.Text = ""
                'filename algo fields END

                cmbscanmode.SelectedItem = readrow("SCANMODE")
                ' Each combo is selected by matching the stored text to a list item added in
                ' AddComboItems.
                cmbquality.SelectedItem = readrow("QUALITY")
                cmbpapersize.SelectedItem = readrow("PAPERSIZE")
                cmbfileformat.SelectedItem = readrow("FILEFORMAT")

                'scanefeeder
                If readrow("FEEDER") = 1 Then
                    rdgFeeder.SelectedIndex = 0
                Else
                    rdgFeeder.SelectedIndex = 1
                End If
                'scanefeeder

                If readrow("SKIPBLANKPAGETHRESH") = "-1" Then
                    chkSkipBlnkPg.Checked = False
                Else
                    chkSkipBlnkPg.Checked = True
                    spnblnkpg.EditValue = readrow("SKIPBLANKPAGETHRESH")
                End If

                If readrow("AUTODESKEW") = True Then
                    chkautodeskew.Checked = True
                Else
                    chkautodeskew.Checked = False
                End If

                If readrow("DUPLEXSCANNING") = True Then
                    chkduplex.Checked = True
                Else
                    chkduplex.Checked = False
                End If

                ' DEF_FILE_NAME has three states: "-1" means automatic naming is off, "0" means
                ' the default Document-n naming, and anything else is a pattern of four parts
                ' joined by "<".
                If readrow("DEF_FILE_NAME") <> "-1" AndAlso readrow("DEF_FILE_NAME") <> "0" Then
                    ChkAutoFile.Checked = True

                    ' The parts are the prefix index, free text, suffix index and date-format
                    ' index. For example, "1<Scan<0<2" selects prefix 1, text Scan, suffix 0 and
                    ' date format 2. A pattern with fewer than four parts throws on the missing
                    ' index.
                    Dim arrfile() As String = readrow("DEF_FILE_NAME").ToString.Split("<")
                    ' A part of "-1" leaves the matching combo with no selection.
                    If arrfile(0) <> "-1" Then
                        cmbPrefix.SelectedIndex = CInt(arrfile(0))
                    Else
                        cmbPrefix.SelectedIndex = -1
                    End If

                    txtFlNmText.Text = arrfile(1)

                    If arrfile(2) <> "-1" Then
                        cmbSuffix.SelectedIndex = CInt(arrfile(2))
                    Else
                        cmbSuffix.SelectedIndex = -1
                    End If

                    If arrfile(3) <> "-1" Then
                        cmbDateFormat.SelectedIndex = CInt(arrfile(3))
                    Else
                        cmbDateFormat.SelectedIndex = -1
                    End If

                    ' The raw pattern is kept in strDefFileNm; the two other branches reset it to
                    ' an empty string.
                    strDefFileNm = readrow("DEF_FILE_NAME")
                ElseIf readrow("DEF_FILE_NAME") = "0" Then
                    ChkAutoFile.Checked = True
                    strDefFileNm = ""
                    txtFlNmPreview.Text = "Document-1, Document-2, Document-3 ..."
                Else
                    ' With automatic naming off, every file-name control and its label is disabled
                    ' and emptied.
                    ChkAutoFile.Checked = False
                    strDefFileNm = ""
                    cmbPrefix.Enabled = False
                    cmbSuffix.Enabled = False
                    txtFlNmText.Enabled = False
                    cmbDateFormat.Enabled = False
                    spnAutoIncr.Enabled = False
                    lblPrefx.Enabled = False
                    lblsuffix.Enabled = False
                    lblText.Enabled = False
                    lblDatefrmt.Enabled = False
                    lblCntrVal.Enabled = False
                    txtFlNmPreview.Text = ""
                    cmbPrefix.SelectedIndex = -1
                    txtFlNmText.Text = ""
                    cmbSuffix.SelectedIndex = -1
                    cmbDateFormat.SelectedIndex = -1
                    spnAutoIncr.EditValue = 0
                End If

                ' Any earlier error state of the preview is reset for the newly loaded row.
                lblError.Visible = False
                txtFlNmPreview.ForeColor = Color.Black

                ' A counter of -1 means none is stored, so iflnmcntr falls back to 1 while
                ' spnAutoIncr keeps the 0 set above. Otherwise the preview is rebuilt here, after
                ' the prefix, suffix and date combos are set, because settextpreview reads them
                ' and the counter.
                If readrow("FILE_NAME_COUNTER") <> -1 Then
                    iflnmcntr = CInt(readrow("FILE_NAME_COUNTER"))
                    spnAutoIncr.EditValue = iflnmcntr
                    If readrow("DEF_FILE_NAME") = "0" Then
                        txtFlNmPreview.Text = "Document-1, Document-2, Document-3 ..."
                    Else
                        settextpreview()
                    End If
                Else
                    iflnmcntr = 1
                End If

                ' A THRESHOLD of -1 means no threshold; the check box and spin edit are set
                ' together.
                If readrow("THRESHOLD") <> -1 Then
                    chkThreshold.Checked = True
                    spnthreshold.EditValue = readrow("THRESHOLD")
                Else
                    chkThreshold.Checked = False
                    spnthreshold.EditValue = 0
                End If

                ' Both the brightness and contrast tests write chkBrit_Contr, so the box ends up
                ' following only the CONTRAST test.
                If readrow("BRIGHTNESS") <> -1 Then
                    chkBrit_Contr.Checked = True
                    spnbrightness.EditValue = readrow("BRIGHTNESS")
                Else
                    chkBrit_Contr.Checked = False
                    spnbrightness.EditValue = 0
                End If

                If readrow("CONTRAST") <> -1 Then
                    chkBrit_Contr.Checked = True
                    spncontrast.EditValue = readrow("CONTRAST")
                Else
                    chkBrit_Contr.Checked = False
                    spncontrast.EditValue = 0
                End If

                ' FILE_SEPTR holds the separator option index, with -1 for none, and OPTION holds
                ' that option's extra value as text.
                If readrow("FILE_SEPTR") <> -1 Then
                    chkfilesep.Checked = True
                    strFlSepOption = CStr(readrow("OPTION"))
                    rdgFlSep.SelectedIndex = readrow("FILE_SEPTR")

                    ' In edit mode, when separator option 0 is chosen, only the blank-page count
                    ' spin edit is enabled.
                    If blnedit = True Then
                        If rdgFlSep.SelectedIndex = 0 Then
                            spnBatBlnkPg.Enabled = True
                            spnPgs.Enabled = False
                            popBarcode.Enabled = False
                            popADR.Enabled = False
                        End If
                    End If

                    ' For option 0 the option text is read as an integer page value. The fallback
                    ' of 99 is used only when the row's FILE_SEPTR differs from the index the
                    ' radio group actually shows.
                    If rdgFlSep.SelectedIndex = 0 Then
                        If strFlSepOption <> "" Then
                            If drLkpup("FILE_SEPTR") = rdgFlSep.SelectedIndex Then
                                spnBatBlnkPg.EditValue = CInt(strFlSepOption)
                            Else
                                spnBatBlnkPg.EditValue = 99
                            End If
                        End If
                    End If

                Else
                    ' With no separator, the check box is cleared, intFlSepr is set to -1 and the
                    ' option text is emptied.
                    chkfilesep.Checked = False
                    intFlSepr = -1
                    rdgFlSep.SelectedIndex = -99
                    strFlSepOption = ""
                End If

                If readrow("PROG_INDICATOR") = True Then
                    chkHdIndi.Checked = True
                Else
                    chkHdIndi.Checked = False
                End If

                If readrow("NEGATE") = True Then
                    chkNeg.Checked = True
                Else
                    chkNeg.Checked = False
                End If

                If readrow("OCR") = True Then
                    chkOCR.Checked = True
                Else
                    chkOCR.Checked = False
                End If

                ' Only a LOCKED value of 1 counts as locked.
                If readrow("LOCKED") = 1 Then
                    chkLocked.Checked = True
                Else
                    chkLocked.Checked = False
                End If

                ' The owner id is read as text so it can be compared with strUserId.
                strownerScan_Setting = readrow("OWNER").ToString()

                ' VB And binds tighter than Or, so Edit is enabled when the row is unlocked, or
                ' when it is locked and the current user owns it or is an admin. Delete always
                ' needs ownership or admin rights, whether or not the row is locked. For example,
                ' an unlocked row owned by someone else allows Edit but not Delete.
                If (chkLocked.Checked And (strUserId = strownerScan_Setting Or blnIsAdmin = True) Or chkLocked.Checked = False) Then
                    btnEdit.Enabled = True
                    If strUserId = strownerScan_Setting Or blnIsAdmin = True Then
                        btnDelete.Enabled = True
                    Else
                        btnDelete.Enabled = False
                    End If
                Else
                    btnEdit.Enabled = False
                    btnDelete.Enabled = False
                End If

                blnscansetting_loaded = True
            End If
        Catch ex As Exception
            ' Errors are always written to the log; the message box appears only when show_error
            ' is True.
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads a row given by the caller, as the lookup handler does, with these differences: the
    ''' pattern parts go straight through CInt; default naming also clears the pattern fields; with
    ''' naming off, pnlPreview is moved instead of the controls being disabled; threshold,
    ''' brightness and contrast set only the spin edits; and separator option 3 is handled.
    ''' </summary>
    Private Sub setProfileSettings(ByVal drw As DataRow)
        Try
            blnscansetting_loaded = False
            drLkpup = drw
            'filename algo fields
            cmbPrefix.SelectedIndex = -1
            txtFlNmText.Text = ""
            cmbSuffix.SelectedIndex = -1
            cmbDateFormat.SelectedIndex = -1
            spnAutoIncr.EditValue = 0
            txtFlNmPreview.Text = ""
            'filename algo fields END

            cmbscanmode.SelectedItem = drw("SCANMODE")
            cmbquality.SelectedItem = drw("QUALITY")
            cmbpapersize.SelectedItem = drw("PAPERSIZE")
            cmbfileformat.SelectedItem = drw("FILEFORMAT")

            'scanefeeder
            If drw("FEEDER") = 1 Then
                rdgFeeder.SelectedIndex = 0
            Else
                rdgFeeder.SelectedIndex = 1
            End If
            'scanefeeder
            Const strDefFileVal = "0"
            If drw("SKIPBLANKPAGETHRESH") = "-1" Then
                chkSkipBlnkPg.Checked = False
            Else
                chkSkipBlnkPg.Checked = True
                spnblnkpg.EditValue = drw("SKIPBLANKPAGETHRESH")
            End If

            If drw("AUTODESKEW") = True Then
                chkautodeskew.Checked = True
            Else
                chkautodeskew.Checked = False
            End If

            If drw("DUPLEXSCANNING") = True Then
                chkduplex.Checked = True
            Else
                chkduplex.Checked = False
            End If

            If (drw("DEF_FILE_NAME") <> "-1" AndAlso drw("DEF_FILE_NAME") <> strDefFileVal) Then
                ChkAutoFile.Checked = True

                Dim arrfile() As String = drw("DEF_FILE_NAME").ToString.Split("<")


                ' CInt("-1") gives -1, so an unset part clears the combo here just as the explicit
                ' check does in the lookup handler.
                cmbPrefix.SelectedIndex = CInt(arrfile(0))

                txtFlNmText.Text = arrfile(1)


                cmbSuffix.SelectedIndex = CInt(arrfile(2))

                cmbDateFormat.SelectedIndex = CInt(arrfile(3))

                strDefFileNm = drw("DEF_FILE_NAME")
            Else
                If drw("DEF_FILE_NAME") = strDefFileVal Then
                    ChkAutoFile.Checked = True
                    strDefFileNm = ""
                    txtFlNmPreview.Text = "Document-1, Document-2, Document-3 ..."
                    cmbPrefix.SelectedIndex = -1
                    txtFlNmText.Text = ""
                    cmbSuffix.SelectedIndex = -1
                    cmbDateFormat.SelectedIndex = -1
                    spnAutoIncr.EditValue = 0
                Else
                    ChkAutoFile.Checked = False
                    strDefFileNm = ""
                    ' With naming off, the preview panel is moved to a fixed position, and the
                    ' pattern controls are emptied but left enabled.
                    pnlPreview.Location = New Point(4, 143)
                    txtFlNmPreview.Text = ""
                    cmbPrefix.SelectedIndex = -1
                    txtFlNmText.Text = ""
                    cmbSuffix.SelectedIndex = -1
                    cmbDateFormat.SelectedIndex = -1
                    spnAutoIncr.EditValue = 0
                End If


            End If

            lblError.Visible = False
            txtFlNmPreview.ForeColor = Color.Black

            ' A stored counter feeds the preview, and the pattern combos are already set at this
            ' point; -1 falls back to a counter of 1.
            If drw("FILE_NAME_COUNTER") <> -1 Then
                iflnmcntr = CInt(drw("FILE_NAME_COUNTER"))
                spnAutoIncr.EditValue = iflnmcntr
                If drw("DEF_FILE_NAME") = strDefFileVal Then
                    txtFlNmPreview.Text = "Document-1, Document-2, Document-3 ..."
                Else
                    settextpreview()
                End If
            Else
                iflnmcntr = 1
            End If

            ' Only the spin edits are set here; the threshold and brightness/contrast check boxes
            ' keep whatever state they had before.
            If drw("THRESHOLD") <> -1 Then
                spnthreshold.EditValue = drw("THRESHOLD")
            Else
                spnthreshold.EditValue = 0
            End If

            If drw("BRIGHTNESS") <> -1 Then
                spnbrightness.EditValue = drw("BRIGHTNESS")
            Else
                spnbrightness.EditValue = 0
            End If

            If drw("CONTRAST") <> -1 Then
                spncontrast.EditValue = drw("CONTRAST")
            Else
                spncontrast.EditValue = 0
            End If

            If drw("FILE_SEPTR") <> -1 Then
                chkfilesep.Checked = True
                strFlSepOption = CStr(drw("OPTION"))
                rdgFlSep.SelectedIndex = drw("FILE_SEPTR")
                If blnedit = True Then
                    If rdgFlSep.SelectedIndex = 0 Then
                        spnBatBlnkPg.Enabled = True
                        spnPgs.Enabled = False
                        popBarcode.Enabled = False
                        popADR.Enabled = False
                    End If
                End If


                If rdgFlSep.SelectedIndex = 0 Then
                    If strFlSepOption <> "" Then
                        If drLkpup("FILE_SEPTR") = rdgFlSep.SelectedIndex Then
                            spnBatBlnkPg.EditValue = CInt(strFlSepOption)
                        Else
                            spnBatBlnkPg.EditValue = 99
                        End If
                    End If
                End If


                ' For option 3 the option text holds values joined by "<", and the second one goes
                ' to SpnADR; for example, "10<75" sets 75. The fallback branch writes 80 to
                ' spnBatBlnkPg rather than SpnADR.
                If rdgFlSep.SelectedIndex = 3 Then
                    If strFlSepOption <> "" Then
                        If drLkpup("FILE_SEPTR") = rdgFlSep.SelectedIndex Then
                            Dim arrpaper() As String = strFlSepOption.Split("<")
                            SpnADR.EditValue = CInt(arrpaper(1))
                        Else
                            spnBatBlnkPg.EditValue = 80
                        End If
                    End If
                End If
            Else
                chkfilesep.Checked = False
                intFlSepr = -1
                ' A selected index of -1 leaves no separator option chosen.
                rdgFlSep.SelectedIndex = -1
                strFlSepOption = ""
            End If

            If drw("PROG_INDICATOR") = True Then
                chkHdIndi.Checked = True
            Else
                chkHdIndi.Checked = False
            End If

            If drw("NEGATE") = True Then
                chkNeg.Checked = True
            Else
                chkNeg.Checked = False
            End If

            If drw("OCR") = True Then
                chkOCR.Checked = True
            Else
                chkOCR.Checked = False
            End If

            If drw("LOCKED") = 1 Then
                chkLocked.Checked = True
            Else
                chkLocked.Checked = False
            End If
            strownerScan_Setting = drw("OWNER").ToString()

            If (chkLocked.Checked And (strUserId = strownerScan_Setting Or blnIsAdmin = True) Or chkLocked.Checked = False) Then
                btnEdit.Enabled = True
                If strUserId = strownerScan_Setting Or blnIsAdmin = True Then
                    btnDelete.Enabled = True
                Else
                    btnDelete.Enabled = False
                End If
            Else
                btnEdit.Enabled = False
                btnDelete.Enabled = False
            End If

            blnscansetting_loaded = True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Turns the date-format combo index into a timestamp of the current local time. Index -1 or
    ''' any index above 10 falls to Case Else, which gives the same result as index 0. If formatting
    ''' throws, the error is logged and the function returns Nothing.
    ''' </summary>
    Private Function setdate() As String
        Try

            Select Case cmbDateFormat.SelectedIndex
                Case 0
                    setdate = Date.Now.ToString("MM-dd-yy")
                Case 1
                    setdate = Date.Now.ToString("dd-MMM-yy")
                Case 2
                    setdate = Date.Now.ToString("yy-MM-dd")
                Case 3
                    setdate = Date.Now.ToString("MM-dd-yyyy")

                ' Cases 4 to 9 add the time on a 12-hour clock with AM/PM. The h format gives no
                ' leading zero while hh pads to two digits, so 2:05:09 PM shows as 2.05.09 PM or
                ' 02.05.09 PM.
                Case 4
                    setdate = Date.Now.ToString("MM-dd-yy_h.mm.ss tt")
                Case 5
                    setdate = Date.Now.ToString("dd-MMM-yy_hh.mm.ss tt")
                Case 6
                    setdate = Date.Now.ToString("yy-MM-dd_h.mm.ss tt")
                Case 7
                    setdate = Date.Now.ToString("MM-dd-yyyy_hh.mm.ss tt")
                Case 8
                    setdate = Date.Now.ToString("yyyy-MM-dd_hh.mm.ss tt")
                Case 9
                    setdate = Date.Now.ToString("yyyy-MM-dd_h.mm.ss tt")
                ' Only case 10 uses the 24-hour HH, so the same moment gives 14.05.09 with no
                ' AM/PM.
                Case 10
                    setdate = Date.Now.ToString("yyyy-MM-dd_HH.mm.ss")

                Case Else
                    setdate = Date.Now.ToString("MM-dd-yy")
            End Select

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds the sample file name from the prefix combo, the free text and the suffix combo. It
    ''' stores the format string in strCustomFlNmFrmt and shows the result in txtFlNmPreview. It
    ''' reads iflnmcntr, so the counter must be set before calling it.
    ''' </summary>
    Private Sub settextpreview()
        Try

            ' If a combo index matches no branch, such as -1, the variable stays Nothing. VB
            ' string comparison treats Nothing as equal to "", and String.Format prints it as
            ' empty, so that side counts as unset.
            Dim strPrefix, strsuffix As String
            If cmbPrefix.SelectedIndex = 0 Then
                'PREFIX ITEM LIST - 1.NOT SET, 2.CURRENT DATE, 3.COUNTER, 4.USER, 5.COMPUTER
                strPrefix = ""

            ElseIf cmbPrefix.SelectedIndex = 1 Then
                'PREFIX ITEM LIST - 1.NOT SET, 2.CURRENT DATE, 3.COUNTER, 4.USER, 5.COMPUTER
                strPrefix = setdate()

            ElseIf cmbPrefix.SelectedIndex = 2 Then
                'PREFIX ITEM LIST - 1.NOT SET, 2.CURRENT DATE, 3.COUNTER, 4.USER, 5.COMPUTER
                strPrefix = CStr(iflnmcntr)

            ElseIf cmbPrefix.SelectedIndex = 3 Then
                'PREFIX ITEM LIST - 1.NOT SET, 2.CURRENT DATE, 3.COUNTER, 4.USER, 5.COMPUTER
                strPrefix = strUserName

            ElseIf cmbPrefix.SelectedIndex = 4 Then
                'PREFIX ITEM LIST - 1.NOT SET, 2.CURRENT DATE, 3.COUNTER, 4.USER, 5.COMPUTER
                strPrefix = System.Environment.MachineName.ToString()

            End If

            ' The suffix list has no "not set" entry, so here index 0 is the date, while in the
            ' prefix list index 0 means no prefix.
            If cmbSuffix.SelectedIndex = 0 Then
                'SUFFIX ITEM LIST - 1.CURRENT DATE, 2.COUNTER, 3.USER, 4.COMPUTER
                strsuffix = setdate()


            ElseIf cmbSuffix.SelectedIndex = 1 Then
                'SUFFIX ITEM LIST - 1.CURRENT DATE, 2.COUNTER, 3.USER, 4.COMPUTER
                Dim strCntr As String = iflnmcntr.ToString
                ' The counter suffix is padded to at least four digits, and a counter of four or
                ' more digits gets one extra leading zero: 7 becomes 0007 and 1234 becomes 01234.
                If strCntr.Length < 4 Then
                    strsuffix = strCntr.PadLeft(4, "0")
                Else
                    strsuffix = strCntr.PadLeft(strCntr.Length + 1, "0")
                End If

            ElseIf cmbSuffix.SelectedIndex = 2 Then
                'SUFFIX ITEM LIST - 1.CURRENT DATE, 2.COUNTER, 3.USER, 4.COMPUTER
                strsuffix = strUserName

            ElseIf cmbSuffix.SelectedIndex = 3 Then
                'SUFFIX ITEM LIST - 1.CURRENT DATE, 2.COUNTER, 3.USER, 4.COMPUTER
                strsuffix = System.Environment.MachineName.ToString()

            End If

            ' An underscore joins the text to a side only when that side is non-empty. For
            ' example, prefix counter 5, text Scan and a counter suffix give 5_Scan_0005, while no
            ' prefix gives Scan_0005.
            If strPrefix <> "" AndAlso strsuffix <> "" Then
                strCustomFlNmFrmt = "{0}_" & RemoveUnreadablechrs(txtFlNmText.Text) & "_{1}"
            ElseIf strPrefix = "" AndAlso strsuffix <> "" Then
                strCustomFlNmFrmt = "{0}" & RemoveUnreadablechrs(txtFlNmText.Text) & "_{1}"
            ElseIf strsuffix = "" AndAlso strPrefix <> "" Then
                strCustomFlNmFrmt = "{0}_" & RemoveUnreadablechrs(txtFlNmText.Text) & "{1}"
            ElseIf strPrefix = "" AndAlso strsuffix = "" Then
                strCustomFlNmFrmt = "{0}" & RemoveUnreadablechrs(txtFlNmText.Text) & "{1}"
            End If

            txtFlNmPreview.Text = String.Format(strCustomFlNmFrmt, strPrefix, strsuffix)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Fills the four fixed choice lists and selects the first entry of each. Item order sets the
    ''' indexes, and the loaders select by item text, so stored SCANMODE, PAPERSIZE, QUALITY and
    ''' FILEFORMAT values must equal these strings. Items are appended, so a second call would list
    ''' each entry twice.
    ''' </summary>
    Private Sub AddComboItems()
        Try
            cmbscanmode.Properties.Items.Add(My.Resources.Resources.Scanner_ScanMode_BW)
            cmbscanmode.Properties.Items.Add(My.Resources.Resources.Scanner_ScanMode_Gray)
            cmbscanmode.Properties.Items.Add(My.Resources.Resources.Scanner_ScanMode_Color)
            cmbscanmode.SelectedIndex = 0

            cmbpapersize.Properties.Items.Add(My.Resources.Resources.Scanner_PaperSize_A4)
            cmbpapersize.Properties.Items.Add(My.Resources.Resources.Scanner_PaperSize_B5)
            cmbpapersize.Properties.Items.Add(My.Resources.Resources.Scanner_PaperSize_US_ltr)
            cmbpapersize.Properties.Items.Add(My.Resources.Resources.Scanner_PaperSize_US_legal)
            cmbpapersize.Properties.Items.Add(My.Resources.Resources.Scanner_PaperSize_A5)
            cmbpapersize.Properties.Items.Add(My.Resources.Resources.Scanner_PaperSize_B4)
            cmbpapersize.Properties.Items.Add(My.Resources.Resources.Scanner_PaperSize_B6)
            cmbpapersize.Properties.Items.Add(My.Resources.Resources.Scanner_PaperSize_US_Ledger)
            cmbpapersize.Properties.Items.Add(My.Resources.Resources.Scanner_PaperSize_US_Exec)
            cmbpapersize.Properties.Items.Add(My.Resources.Resources.Scanner_PaperSize_A3)
            cmbpapersize.Properties.Items.Add(My.Resources.Resources.Scanner_PaperSize_Auto)
            cmbpapersize.Properties.Items.Add(My.Resources.Resources.Scanner_PaperSize_A0)
            cmbpapersize.Properties.Items.Add(My.Resources.Resources.Scanner_PaperSize_A1)
            cmbpapersize.Properties.Items.Add(My.Resources.Resources.Scanner_PaperSize_A2)
            cmbpapersize.SelectedIndex = 0

            cmbquality.Properties.Items.Add(My.Resources.Resources.Scanner_Quality_Fast)
            cmbquality.Properties.Items.Add(My.Resources.Resources.Scanner_Quality_Normal)
            cmbquality.Properties.Items.Add(My.Resources.Resources.Scanner_Quality_Good)
            cmbquality.Properties.Items.Add(My.Resources.Resources.Scanner_Quality_Better)
            cmbquality.Properties.Items.Add(My.Resources.Resources.Scanner_Quality_Best)
            cmbquality.SelectedIndex = 0

            ' Unlike the other three lists, the file format names are literal text rather than
            ' resource strings, so stored FILEFORMAT values must match this exact wording.
            cmbfileformat.Properties.Items.Add("TIFF - Black & White (*.tif)")
            cmbfileformat.Properties.Items.Add("TIFF- LZW (*.tif)")
            cmbfileformat.Properties.Items.Add("PDF File (*.pdf)")
            cmbfileformat.Properties.Items.Add("JPEG (*.jpg)")
            cmbfileformat.Properties.Items.Add("Windows Bitmap File (*.bmp)")
            cmbfileformat.Properties.Items.Add("Portable Network Graphics (*.png)")

            cmbfileformat.SelectedIndex = 0
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

End Class
