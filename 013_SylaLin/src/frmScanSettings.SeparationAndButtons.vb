' Handlers in this part of frmScanSettings drive the file-separation area of the scan-setting
' editor and its Cancel, Save and popup OK buttons. chkfilesep turns separation on or off, and
' rdgFlSep picks one of four modes by index. Each mode enables its own controls and, when the
' loaded profile (drLkpup) used the same mode, restores the stored strFlSepOption. That option is
' a comma list, with an optional "<" suffix for barcode and ADR modes, which
' popADR_QueryResultValue also builds. Every handler catches its own exceptions, logs them with
' WriteLog and shows them only when show_error is set.
#Region "Imports"

Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.ButtonEdit
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.ComboBoxEdit
Imports DevExpress.XtraEditors.CheckedListBoxControl
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraSpellChecker
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraSplashScreen
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraGrid
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraPrinting
Imports System.Data
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Card
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Columns.GridColumn
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraTreeList.Columns
Imports System.Runtime.InteropServices
Imports GdPicture14
Imports DevExpress.Utils
Imports DevExpress.XtraSpellChecker.Parser
Imports DevExpress.XtraBars
Imports DVImport.ModImportExport
Imports System.Windows
Imports dvFilenameTemplate
Imports dvFilenameTemplateListing
Imports System.Data.SqlClient
Imports GdPicture.NET.Pdf
Imports GalbeRio
Imports GalbeRio.ModCommon
Imports DVImport
Imports DVSbIpc
Imports GdPicture.NET.ImageProcessing.ImageIO

#End Region

Partial Public Class frmScanSettings
    Inherits XtraForm

    ''' <summary>
    ''' Turns file separation on or off and sets the radio group and mode controls to match; the
    ''' radio group's own handler then sets the detail state for each mode.
    ''' </summary>
    Private Sub chkfilesep_CheckedChanged(sender As Object, e As EventArgs) Handles chkfilesep.CheckedChanged
        Try
            If blnscansetting_loaded = True Then
                ' Once the form is loaded, separation is refused for any file format at index 3 or
                ' above, while lower indexes allow it.
                If cmbfileformat.SelectedIndex > 2 And chkfilesep.Checked = True Then
                    XtraMessageBox.Show(Message("A318"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Unchecking here raises CheckedChanged again, so the re-entrant call runs the
                    ' disabling branch below before this call exits.
                    chkfilesep.Checked = False
                    cmbfileformat.Focus()
                    Exit Sub
                End If
            End If
            If chkfilesep.Checked = True Then
                If blnedit = True Then
                    rdgFlSep.Enabled = True
                    ' Picks the first mode when nothing is selected after load, or when there are
                    ' no saved settings and scanid is "-1".
                    If (blnscansetting_loaded = True AndAlso rdgFlSep.SelectedIndex < 0) OrElse (dtscanSetting.Rows.Count = 0 And scanid = "-1") Then
                        rdgFlSep.SelectedIndex = 0
                        spnBatBlnkPg.Enabled = True
                        ' Setting SelectedIndex above has already run
                        ' rdgFlSep_SelectedIndexChanged, so this 99 overrides whatever that
                        ' handler restored.
                        spnBatBlnkPg.EditValue = 99

                        spnPgs.Enabled = False
                        popBarcode.Enabled = False
                        popADR.Enabled = False
                    End If
                End If


            Else
                rdgFlSep.Enabled = False

                ' -99 leaves the group with no selected item, so re-checking the box later meets
                ' the SelectedIndex < 0 test and falls back to the first mode.
                rdgFlSep.EditValue = -99
                spnBatBlnkPg.Enabled = False
                spnPgs.Enabled = False
                popADR.Enabled = False
                SpnADR.Enabled = False
                lbladr.Enabled = False
                popBarcode.Enabled = False

            End If


        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString())
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Enables only the controls of the chosen separation mode and, when the profile's FILE_SEPTR
    ''' equals the new index, loads the saved strFlSepOption into that mode's control. Indexes 0 and
    ''' 1 use spin edits, 2 uses the barcode popup and 3 uses the ADR popup.
    ''' </summary>
    Private Sub rdgFlSep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rdgFlSep.SelectedIndexChanged
        Try

            ' The enabling below happens only while editing (blnedit), but stored values are
            ' restored even when just viewing a profile.
            If rdgFlSep.SelectedIndex = 0 Then

                If blnedit Then
                    spnBatBlnkPg.Enabled = True
                    lblpercent1.Enabled = True
                    spnPgs.Enabled = False
                    lblFlSepPgs.Enabled = False
                    popBarcode.Enabled = False
                    chkSkipBarcodeSep.Enabled = False
                    popADR.Enabled = False
                    lbladr.Enabled = False
                    HlinkAdd.Enabled = False
                    SpnADR.Enabled = False
                    ' Choosing this mode always ticks chkSkipBlnkPg.
                    chkSkipBlnkPg.Checked = True
                End If
                ' Example: if the profile has FILE_SEPTR 0 and option "95", spnBatBlnkPg shows 95.
                ' If the profile used another mode, it gets the default 99.
                If strFlSepOption <> "" And drLkpup IsNot Nothing Then
                    If drLkpup.Item("FILE_SEPTR") = rdgFlSep.SelectedIndex Then
                        spnBatBlnkPg.EditValue = CInt(strFlSepOption)
                    Else
                        spnBatBlnkPg.EditValue = 99
                    End If

                End If

            ElseIf rdgFlSep.SelectedIndex = 1 Then
                If blnedit Then
                    spnBatBlnkPg.Enabled = False
                    spnPgs.Enabled = True
                    lblpercent1.Enabled = False
                    lblFlSepPgs.Enabled = True
                    popBarcode.Enabled = False
                    popADR.Enabled = False
                    chkSkipBarcodeSep.Enabled = False
                    lbladr.Enabled = False
                    HlinkAdd.Enabled = False
                    SpnADR.Enabled = False
                End If
                ' The same restore rule applies here. Saved FILE_SEPTR 1 with option "5" gives
                ' spnPgs 5; otherwise the default is 2.
                If strFlSepOption <> "" And drLkpup IsNot Nothing Then
                    If drLkpup.Item("FILE_SEPTR") = rdgFlSep.SelectedIndex Then
                        spnPgs.EditValue = CInt(strFlSepOption)
                    Else
                        spnPgs.EditValue = 2
                    End If
                End If

            ElseIf rdgFlSep.SelectedIndex = 2 Then
                If blnedit Then
                    spnBatBlnkPg.Enabled = False
                    spnPgs.Enabled = False
                    lblpercent1.Enabled = False
                    lblFlSepPgs.Enabled = False
                    popBarcode.Enabled = True
                    chkSkipBarcodeSep.Enabled = True
                    chkSkipBarcodeSep.Enabled = True
                    popADR.Enabled = False
                    HlinkAdd.Enabled = False
                    lbladr.Enabled = False
                    SpnADR.Enabled = False
                End If
                ' Barcode settings are restored only for an existing profile (scanid not "-1")
                ' whose saved mode is 2.
                If scanid <> "-1" Then
                    If drLkpup.Item("FILE_SEPTR") = 2 And drLkpup Is Nothing = False Then
                        If drLkpup.Item("FILE_SEPTR") = rdgFlSep.SelectedIndex Then
                            ' setDTBarcode parses strFlSepOption into checked barcode rows and the
                            ' skip flag.
                            setDTBarcode(strFlSepOption)
                        End If
                    End If
                End If
            ElseIf rdgFlSep.SelectedIndex = 3 Then
                If blnedit Then
                    spnBatBlnkPg.Enabled = False
                    spnPgs.Enabled = False
                    lblpercent1.Enabled = False
                    lblFlSepPgs.Enabled = True
                    popBarcode.Enabled = False
                    chkSkipBarcodeSep.Enabled = False
                    popADR.Enabled = True
                    lbladr.Enabled = True
                    HlinkAdd.Enabled = True
                    SpnADR.Enabled = True

                End If
                ' When the first ADR row has no image, the list was filled without thumbnails, so
                ' it is cleared and reloaded with them before it is shown.
                If dtADR.Rows.Count > 0 Then
                    If dtADR.Rows(0).Item("ADRIMG") Is DBNull.Value Then
                        dtADR.Rows.Clear()
                        filltableadr_withThumbnail()
                    End If

                End If


                ' Only an existing profile saved in mode 3 restores its ADR selection.
                If scanid <> "-1" Then
                    If drLkpup.Item("FILE_SEPTR") = 3 And drLkpup Is Nothing = False Then
                        If drLkpup.Item("FILE_SEPTR") = rdgFlSep.SelectedIndex Then
                            ' The option has the form "ids<threshold", the same format
                            ' popADR_QueryResultValue builds. Example: "4,7<90" checks ADR ids 4
                            ' and 7 and sets SpnADR to 90. Without "<", the whole text is treated
                            ' as ids and the threshold defaults to 80.
                            If strFlSepOption.Contains("<") Then
                                Dim strbrkadr() = strFlSepOption.Split("<")
                                setdtadr(strbrkadr(0))
                                SpnADR.EditValue = CInt(strbrkadr(1))
                            Else
                                setdtadr(strFlSepOption)
                                SpnADR.EditValue = 80
                            End If
                            ' Keeps the saved option text as the current ADR id selection, so
                            ' saving without reopening the popup writes the same value back.
                            strADRIDSelection = drLkpup("OPTION").ToString

                        End If
                    End If
                End If

            End If
        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString())
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Appends one unchecked row to dtADR for each record in the ADR table, carrying id, name and
    ''' thumbnail. It does not clear dtADR first, which is why the caller clears it before calling.
    ''' </summary>
    Private Sub filltableadr_withThumbnail()
        Try
            Dim dsadrid As New DataSet()
            Dim dradrid As DataRow
            dsadrid = objdb.cmdDataset("SELECT ADRID,ADRNAME,ADRTHUMBNAIL FROM ADR")
            If dsadrid.Tables(0).Rows.Count > 0 Then
                For Each r As DataRow In dsadrid.Tables(0).Rows
                    dradrid = dtADR.NewRow
                    dradrid.Item("ADRBLN") = False
                    dradrid.Item("ADRID") = r("ADRID")
                    dradrid.Item("ADRNAME") = r("ADRNAME")
                    dradrid.Item("ADRIMG") = r("ADRTHUMBNAIL")
                    ' Column 4 is filled by position with the cross icon resource for every row.
                    dradrid.Item(4) = My.Resources.icon_cross
                    dtADR.Rows.Add(dradrid)
                Next
            End If
        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString())
            End If
        End Try
    End Sub


    Private Function setadr(stradr As String) As String
        Try

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString())
            End If
        End Try


        Return Nothing
    End Function

    ''' <summary>
    ''' Converts a comma list of barcode type names into a comma list of numeric codes in the same
    ''' order. Each name is trimmed and compared exactly, and any unknown name becomes 0. Example:
    ''' "Code 39, EAN 13, foo" gives "32,32768,0". An empty input splits into one empty item, so the
    ''' result is "0".
    ''' </summary>
    Private Function setBarcode(strbrcd As String) As String

        Dim strbrcditems() As String
        Dim strBrcdOption As String = ""
        Dim i As Integer
        Try
            ' strBrcdOption is a String, so each numeric literal assigned below is stored as its
            ' decimal text.
            strbrcditems = strbrcd.Split(",")
            For i = 0 To strbrcditems.Length - 1

                If strbrcditems(i).Trim = "Code 39" Then
                    If strBrcdOption = "" Then
                        strBrcdOption = 32
                    Else
                        strBrcdOption = strBrcdOption & "," & 32
                    End If
                ElseIf strbrcditems(i).Trim = "Code 93" Then
                    If strBrcdOption = "" Then
                        strBrcdOption = 16384
                    Else
                        strBrcdOption = strBrcdOption & "," & 16384
                    End If
                ElseIf strbrcditems(i).Trim = "Industrial 2 of 5" Then
                    If strBrcdOption = "" Then
                        strBrcdOption = 1
                    Else
                        strBrcdOption = strBrcdOption & "," & 1
                    End If
                ElseIf strbrcditems(i).Trim = "Inverted 2 of 5" Then
                    If strBrcdOption = "" Then
                        strBrcdOption = 2
                    Else
                        strBrcdOption = strBrcdOption & "," & 2
                    End If
                ElseIf strbrcditems(i).Trim = "Interleaved 2 of 5" Then
                    If strBrcdOption = "" Then
                        strBrcdOption = 4
                    Else
                        strBrcdOption = strBrcdOption & "," & 4
                    End If
                ElseIf strbrcditems(i).Trim = "Iata 2 of 5" Then
                    If strBrcdOption = "" Then
                        strBrcdOption = 8
                    Else
                        strBrcdOption = strBrcdOption & "," & 8
                    End If
                ElseIf strbrcditems(i).Trim = "Matrix 2 of 5" Then
                    If strBrcdOption = "" Then
                        strBrcdOption = 16
                    Else
                        strBrcdOption = strBrcdOption & "," & 16
                    End If
                ElseIf strbrcditems(i).Trim = "Codabar" Then
                    If strBrcdOption = "" Then
                        strBrcdOption = 64
                    Else
                        strBrcdOption = strBrcdOption & "," & 64
                    End If
                ElseIf strbrcditems(i).Trim = "Bcd Matrix" Then
                    If strBrcdOption = "" Then
                        strBrcdOption = 128
                    Else
                        strBrcdOption = strBrcdOption & "," & 128
                    End If
                ElseIf strbrcditems(i).Trim = "DataLogic 2 of 5" Then
                    If strBrcdOption = "" Then
                        strBrcdOption = 256
                    Else
                        strBrcdOption = strBrcdOption & "," & 256
                    End If
                ElseIf strbrcditems(i).Trim = "Code 128" Then
                    If strBrcdOption = "" Then
                        strBrcdOption = 4096
                    Else
                        strBrcdOption = strBrcdOption & "," & 4096
                    End If
                ElseIf strbrcditems(i).Trim = "EAN 8" Then
                    If strBrcdOption = "" Then
                        strBrcdOption = 131072
                    Else
                        strBrcdOption = strBrcdOption & "," & 131072
                    End If
                ElseIf strbrcditems(i).Trim = "EAN 13" Then
                    If strBrcdOption = "" Then
                        strBrcdOption = 32768
                    Else
                        strBrcdOption = strBrcdOption & "," & 32768
                    End If
                ElseIf strbrcditems(i).Trim = "UPC Version A" Then
                    If strBrcdOption = "" Then
                        strBrcdOption = 65536
                    Else
                        strBrcdOption = strBrcdOption & "," & 65536
                    End If
                ElseIf strbrcditems(i).Trim = "UPC Version B" Then
                    If strBrcdOption = "" Then
                        strBrcdOption = 262144
                    Else
                        strBrcdOption = strBrcdOption & "," & 262144
                    End If
                ElseIf strbrcditems(i).Trim = "ADD 2" Then
                    If strBrcdOption = "" Then
                        strBrcdOption = 1048576
                    Else
                        strBrcdOption = strBrcdOption & "," & 1048576
                    End If
                ElseIf strbrcditems(i).Trim = "ADD 5" Then
                    If strBrcdOption = "" Then
                        strBrcdOption = 524288
                    Else
                        strBrcdOption = strBrcdOption & "," & 524288
                    End If
                Else
                    ' An unrecognised name still takes a slot, as 0, so positions line up with the
                    ' input names.
                    If strBrcdOption = "" Then
                        strBrcdOption = 0
                    Else
                        strBrcdOption = strBrcdOption & "," & 0
                    End If
                End If

            Next
            ' On an exception the catch logs it and the function falls through to return Nothing
            ' instead of a partial list.
            Return strBrcdOption
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString())
            End If
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Rebuilds the barcode check list from a stored option of the form "entries&lt;flag". The part
    ''' after "&lt;" sets chkSkipBarcodeSep through CBool, and it stays unchecked when there is no
    ''' "&lt;". A flag CBool cannot convert throws into the catch, and the rows are then left
    ''' unchanged.
    ''' </summary>
    Private Sub setDTBarcode(strfl As String)
        Dim drBrcd As DataRow
        Dim strbrkbrcd() As String
        Dim strBreakbarcd As String
        Dim strBrcdNames As String
        Try
            If strfl.Contains("<") Then
                strbrkbrcd = strfl.Split("<")
                strBreakbarcd = strbrkbrcd(0)
                chkSkipBarcodeSep.Checked = CBool(strbrkbrcd(1))
            Else
                strBreakbarcd = strfl
                chkSkipBarcodeSep.Checked = False
            End If

            ' The part before "<" is split on commas, and each row is then matched against this
            ' list.
            strbrkbrcd = strBreakbarcd.Split(",")

            ' Column 0 of each row gets the result of the two-argument setBarcode, given this list
            ' and the row's column 2 value. Rows that end up True have their column 2 text joined
            ' with commas for display.
            For Each drBrcd In dtBarcode.Rows
                drBrcd.Item(0) = setBarcode(strbrkbrcd, drBrcd.Item(2))
                If drBrcd.Item(0) = True Then
                    If strBrcdNames = "" Then
                        strBrcdNames = drBrcd.Item(2)
                    Else
                        strBrcdNames = strBrcdNames & "," & drBrcd.Item(2)
                    End If
                End If
            Next
            ' AcceptChanges commits the check marks, so the restored state is not kept as pending
            ' edits on dtBarcode.
            dtBarcode.AcceptChanges()
            popBarcode.EditValue = strBrcdNames
            popBarcode.ToolTip = strBrcdNames

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString())
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Leaves edit mode: it disables the editors, swaps the name text box back to the lookup and
    ''' reloads the selected profile so unsaved changes are dropped. If the lookup value no longer
    ''' matches a row, it falls back to the first profile and selects it.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            btnnew.Enabled = True
            Disable_All()
            blnedit = False

            btnClose.Enabled = True
            txtScanSetting.Visible = False
            lkpscansettings.Visible = True

            ' With no profiles at all, nothing is reloaded and Edit/Delete are not turned on.
            If dtscanSetting.Rows.Count > 0 Then
                Dim dr As DataRow = dtscanSetting.Rows.Find(lkpscansettings.EditValue)
                If Not dr Is Nothing Then
                    setProfileSettings(dr)
                Else
                    dr = dtscanSetting.Rows(0)
                    lkpscansettings.EditValue = dr.Item("SCAN_SETTING_ID")
                    setProfileSettings(dr)
                End If
            End If
            ' VB's And binds tighter than Or, so this reads: locked and (owner or admin), or not
            ' locked. Anyone may edit an unlocked profile, but Delete is enabled only for the
            ' owner or an admin.
            If chkLocked.Checked And (strUserId = strownerScan_Setting Or blnIsAdmin = True) Or chkLocked.Checked = False Then
                If dtscanSetting.Rows.Count > 0 Then
                    btnEdit.Enabled = True
                    If strUserId = strownerScan_Setting Or blnIsAdmin = True Then
                        btnDelete.Enabled = True
                    End If
                End If
            Else
                btnEdit.Enabled = False
                btnDelete.Enabled = False
            End If
        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString())
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Runs when the ADR popup closes and turns the grid's checked rows into the popup's display
    ''' text and strADRIDSelection. Example: rows A (id 4) and B (id 7) checked with SpnADR at 80
    ''' give the text "A, B" and ids "4,7&lt;80".
    ''' </summary>
    Private Sub popADR_QueryResultValue(sender As Object, e As Controls.QueryResultValueEventArgs) Handles popADR.QueryResultValue
        Dim i As Int16
        Try
            strselection = ""
            strADRIDSelection = ""
            ' Posts a check box still being edited, so the last click is counted in the loop
            ' below.
            gvADR.CloseEditor()
            gvADR.UpdateCurrentRow()
            For i = 0 To dtADR.Rows.Count - 1
                ' Reads rows by index 0..Count-1 as visible rows of gvADR, so the indexes follow
                ' the grid's row order.
                If gvADR.GetRowCellValue(i, "ADRBLN") = True Then
                    If strselection <> "" Then
                        strselection &= ", " & gvADR.GetRowCellValue(i, "ADRNAME")
                        strADRIDSelection = strADRIDSelection & "," & gvADR.GetRowCellValue(i, "ADRID")
                    Else
                        strselection = gvADR.GetRowCellValue(i, "ADRNAME")
                        strADRIDSelection = gvADR.GetRowCellValue(i, "ADRID")

                    End If

                End If
            Next
            ' The threshold suffix is added only when at least one ADR is checked, which leaves an
            ' empty selection as "".
            If Not strADRIDSelection = "" Then
                strADRIDSelection = strADRIDSelection & "<" & SpnADR.EditValue.ToString
            End If
            ' e.Value becomes the editor's value, so this text replaces anything set on popADR
            ' before the popup closed.
            e.Value = strselection
            popADR.ToolTip = strselection
        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString())
            End If
        End Try

    End Sub

    Private Sub popADR_ButtonClick(sender As Object, e As Controls.ButtonPressedEventArgs) Handles popADR.ButtonClick

    End Sub


    ''' <summary>
    ''' Clicking the picture editor makes the grid's third column editable and focused, with
    ''' focused-cell highlighting switched on.
    ''' </summary>
    Private Sub repPicEdit_Click(sender As Object, e As EventArgs) Handles repPicEdit.Click
        Try
            gvADR.Columns.Item(2).OptionsColumn.AllowEdit = True
            gvADR.FocusedColumn = gvADR.Columns.Item(2)
            gvADR.OptionsSelection.EnableAppearanceFocusedCell = True
        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString())
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Sets the barcode popup to the name of the focused grid row only, not every checked row, and
    ''' then closes it.
    ''' </summary>
    Private Sub btnbrcdok_Click(sender As Object, e As EventArgs) Handles btnBrcdOK.Click

        Try
            popBarcode.EditValue = gvbarcode.GetRowCellValue(gvbarcode.FocusedRowHandle, "BARNAME")
            popBarcode.ClosePopup()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString())
            End If
        End Try
    End Sub

    ''' <summary>
    ''' ClosePopup raises QueryResultValue, whose handler replaces this focused-row name with the
    ''' list of checked ADR names.
    ''' </summary>
    Private Sub btnADROk_Click(sender As Object, e As EventArgs) Handles btnADROk.Click
        Try
            popADR.EditValue = gvADR.GetRowCellValue(gvADR.FocusedRowHandle, "ADRNAME")
            popADR.ClosePopup()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString())
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Saves only when validations() passes. Edit mode ends after a successful save, and an
    ''' exception in Save_ScanSetting leaves blnedit True.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            If validations() Then
                Save_ScanSetting()
                blnedit = False
            End If
        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString())
            End If
        End Try

    End Sub


End Class
