' Checks the scan job settings form before it is saved, and sets up the file-separation panel
' whenever the separator choice changes. validations runs its checks in a fixed order and returns
' False at the first one that fails, after showing a message. For the auto-file option it calls
' validateCustomName and then reads the shared blncustomfilename flag that call leaves behind.
' validateCustomName uses isIncremental to decide whether the prefix or suffix makes file names
' vary. rdgFlSep_SelectedIndexChanged enables the controls for the chosen separator and restores
' the saved option from drLkpup and strFlSepOption. For ADR it fills dtADR through
' filltableadr_withThumbnail before setdtadr marks the saved selection, because setdtadr can only
' find rows that already exist.
#Region "Imports"
Imports DVImport.ClsImportExport
Imports System.IO
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports System.ComponentModel
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports JalraVex
Imports System.Drawing.Imaging
Imports System.Drawing
Imports GdPicture10
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DVImageViewer
Imports GalbeRio
#End Region

Partial Public Class frmScanJobs
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaration"
    Dim dtscanSetting As New DataTable
    Dim dtscan_barcode As New DataTable
    Dim dtscan_barcodemap As New DataTable
    Dim strselectedbarcodeid As String
    ''' <summary>
    ''' When blnedit is False, rdgFlSep_SelectedIndexChanged leaves control enabling alone and
    ''' validateCustomName exits without checking anything.
    ''' </summary>
    Dim arrbrcd As New ArrayList
    Dim dtBarcode As New DataTable
    Dim blnedit As Boolean = False
    ''' <summary>
    ''' Holds one row per ADR, with columns ADRBLN (selected flag), ADRID, ADRNAME, ADRIMG and a
    ''' fifth image column at index 4. It is filled by filltableadr_withThumbnail and marked by
    ''' setdtadr, whose Rows.Find needs a primary key on this table.
    ''' </summary>
    Dim dtADR As New DataTable
    Dim blnscansetting_loaded As Boolean = False
    Private WithEvents repPicImg As New RepositoryItemPictureEdit
    Private WithEvents repPicEdit As New RepositoryItemPictureEdit
    Private WithEvents repPicDel As New RepositoryItemPictureEdit
    Private WithEvents chk As New RepositoryItemCheckEdit
    Private WithEvents txtName As New RepositoryItemTextEdit
    Private WithEvents chkBrcd As New RepositoryItemCheckEdit
    Public oGdPictureImaging As New GdPictureImaging()
    Private WithEvents replkpbarval As New RepositoryItemLookUpEdit
    ''' <summary>
    ''' Profile barcode rows; validations requires at least one row with a non-empty BARVAL when
    ''' advanced barcode is on.
    ''' </summary>
    Dim dtprofbarcd As New DataTable
    Dim dtScanBarcode_repository As New DataTable
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stores the scan setting ID to edit; validations and rdgFlSep_SelectedIndexChanged treat "-1"
    ''' as a new scan job.
    ''' </summary>
    Public Sub New(ByVal strscan As String)
        InitializeComponent()
        scanid = strscan
    End Sub

#Region "Validation"

    ''' <summary>
    ''' Each check shows its own message and returns False at the first failure, so later checks
    ''' never run. An exception is logged and the function then returns its default value, False, so
    ''' the save is refused.
    ''' </summary>
    Private Function validations() As Boolean
        Try
            ' Index 1 of the scan job mode requires at least one checked file type and a folder
            ' path; the built list is only tested for emptiness.
            If rdgScanjobs.SelectedIndex = 1 Then
                Dim strlstcheck As String = ""
                For Each itm As CheckedListBoxItem In cklstFileTypes.Items
                    If itm.CheckState = CheckState.Checked Then
                        strlstcheck += itm.Description + ","
                    End If
                Next
                If strlstcheck = "" Then
                    XtraMessageBox.Show(Me, Message("A391"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
                If lblfolderpath.Text.Trim = "" Then
                    XtraMessageBox.Show(Message("A392"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            End If
            If rdgScanjobs.SelectedIndex = 0 Then
                ' In mode 0, a file format index above 2 cannot be combined with file separation,
                ' and OCR is accepted only with format index 2.
                If cmbfileformat.SelectedIndex > 2 And chkfilesep.Checked Then
                    XtraMessageBox.Show(Message("A238"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If

                If cmbfileformat.SelectedIndex <> 2 And chkOCR.Checked Then
                    XtraMessageBox.Show(Message("A239"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If

                ' Separator index 2 (barcode) needs a barcode chosen, and index 3 (ADR) needs an
                ' ADR chosen; focus moves to the empty picker.
                If rdgFlSep.SelectedIndex = 2 Then
                    If popBarcode.EditValue = "" Then
                        XtraMessageBox.Show(Message("A240"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        popBarcode.Focus()
                        Return False
                    End If
                End If
                If rdgFlSep.SelectedIndex = 3 Then
                    If popADR.EditValue = "" Then
                        XtraMessageBox.Show(Message("A241"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        popADR.Focus()
                        Return False
                    End If

                End If
            End If
            If blnshowbarcode = True And chkAdvBarcd.Checked = True Then
                If lkpbarcodeSep.EditValue = "" Then
                    XtraMessageBox.Show(Message("A417"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
                If chkcmbBarcodes.EditValue = "" Then
                    XtraMessageBox.Show(Message("A415"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
                ' "-99" in the profile barcode lookup is treated as no profile chosen.
                If lkpProfileBarcode.EditValue = "-99" Then
                    XtraMessageBox.Show(Message("A416"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
                Dim blnbarcodeSelect As Boolean = False
                ' The scan stops at the first row with a barcode value; an empty table or
                ' all-empty values fail with the same message as an empty barcode list.
                For intbc = 0 To dtprofbarcd.Rows.Count - 1
                    If dtprofbarcd.Rows(intbc).Item("BARVAL").ToString <> "" Then
                        blnbarcodeSelect = True
                        Exit For
                    End If
                Next
                If blnbarcodeSelect = False Then
                    XtraMessageBox.Show(Message("A415"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            End If
            If rdgFilling.SelectedIndex = 1 Then
                ' "-99", an empty value or blank display text all count as no profile selected.
                If lkpProfile.EditValue = "-99" Or lkpProfile.EditValue = "" Or lkpProfile.Text.Trim = "" Then
                    XtraMessageBox.Show(Message("A420"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
                If blnshowbarcode And chkAdvBarcd.Checked Then
                    If lkpProfileBarcode.EditValue <> "" Then
                        ' With advanced barcode on, the filing profile and the barcode profile
                        ' must be the same.
                        If lkpProfile.EditValue.ToString <> lkpProfileBarcode.EditValue.ToString Then
                            XtraMessageBox.Show(Message("A421"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Return False
                        End If
                    End If

                End If
            End If
            If ChkAutoFile.Checked Then
                ' Called with True so problems appear as a message box. blncustomfilename is read
                ' afterwards, and if validateCustomName exits early because blnedit or
                ' blnformloaded is False, the flag keeps its earlier value.
                validateCustomName(True)
                If blncustomfilename Then
                    Return False
                End If
            End If


            If rdgScanjobs.SelectedIndex = 0 Then
                ' SelectedIndex below 0 means no separator option was chosen in the radio group.
                If chkfilesep.Checked = True And rdgFlSep.SelectedIndex < 0 Then
                    XtraMessageBox.Show(Message("A242"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            End If
            If scanid = "-1" Then ' new scan
                If txtscanjobs.Text.Trim() = "" Then
                    XtraMessageBox.Show(Message("A236"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False

                Else
                    ' Names are compared in upper case and single quotes are doubled for the SQL
                    ' literal. Any result other than "-1" is treated as an existing name with the
                    ' same text.
                    Dim str As String = objdb.cmdExecuteScalar("SELECT SCANSETTINGNAME FROM SCAN_SETTING WHERE UPPER(SCANSETTINGNAME)='" & Replace(Trim(txtscanjobs.Text.ToString.Trim.ToUpper()), "'", "''") & "'", False)
                    If str <> CStr(-1) Then
                        XtraMessageBox.Show(Message("A247"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    End If

                End If
            Else ' check for edit
                ' When editing, the job's own ID is excluded, so saving under its current name
                ' passes while another job's name is rejected.
                Dim str As String = objdb.cmdExecuteScalar("SELECT SCANSETTINGNAME FROM SCAN_SETTING WHERE UPPER(SCANSETTINGNAME)='" & Replace(Trim(txtscanjobs.Text.ToString.ToUpper()), "'", "''") & "' AND SCAN_SETTING_ID<>'" & Replace(scanid, "'", "''") & "'", False)
                If str <> CStr(-1) Then
                    XtraMessageBox.Show(Message("A247"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Function
#End Region

#Region " Custom File naming "
    ''' <summary>
    ''' Each check either shows a message box (blnshowMsgbox True, from validations) or shows
    ''' lblError with the message as tooltip and turns the preview red for live feedback. On failure
    ''' it sets blncustomfilename True and stops. When a check passes, it clears the colour, the
    ''' flag and the label before the next check runs.
    ''' </summary>
    Private Sub validateCustomName(Optional ByVal blnshowMsgbox As Boolean = False)
        Try
            If blnedit = False Then
                Exit Sub
            End If
            Dim intPrefix As Integer = cmbPrefix.SelectedIndex
            Dim intSuffix As Integer = cmbSuffix.SelectedIndex
            If blnformloaded = False Then
                Exit Sub
            End If

            ' Prefix index i matches suffix index i-1, as isIncremental shows: prefix 2 and suffix
            ' 1 both return True, and prefix 1 and suffix 0 both depend on the date format. For
            ' example, prefix 2 with suffix 1 gives 2-1 = 1, so the two positions match and the
            ' name is rejected.
            If intPrefix - 1 = intSuffix = True Then 'prefix and suffix cant be same
                If blnshowMsgbox Then
                    XtraMessageBox.Show(Me, Message("A298"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    lblError.Visible = True
                    lblError.ToolTip = Message("A298")
                    lblFlNmPreview.ForeColor = Color.Red
                End If
                blncustomfilename = True
                Exit Sub
            Else
                lblFlNmPreview.ForeColor = Color.Black
                blncustomfilename = False
                lblError.Visible = False
            End If
            ' Rejects the characters that Windows does not allow in file names; the message
            ' appends the list of them.
            If txtFlNmText.Text.Contains("|") Or txtFlNmText.Text.Contains("/") Or txtFlNmText.Text.Contains("\") Or txtFlNmText.Text.Contains(":") Or txtFlNmText.Text.Contains("?") Or txtFlNmText.Text.Contains("*") Or txtFlNmText.Text.Contains("<") Or txtFlNmText.Text.Contains(">") Or txtFlNmText.Text.Contains(Chr(34)) Then
                If blnshowMsgbox Then
                    XtraMessageBox.Show(Me, Message("A305") + "/\"":*?<>|", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    lblError.Visible = True
                    lblError.ToolTip = Message("A305") + "/\"":*?<>|"
                    lblFlNmPreview.ForeColor = Color.Red
                End If
                blncustomfilename = True
                Exit Sub
            Else
                lblFlNmPreview.ForeColor = Color.Black
                blncustomfilename = False
                lblError.Visible = False

            End If
            ' At least one of prefix or suffix must vary per file, otherwise generated names could
            ' repeat.
            If isIncremental(0) = False And isIncremental(1) = False Then
                If blnshowMsgbox Then
                    XtraMessageBox.Show(Me, Message("A257"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    lblError.Visible = True
                    lblError.ToolTip = Message("A257")
                    lblFlNmPreview.ForeColor = Color.Red
                End If
                blncustomfilename = True
                Exit Sub
            Else
                lblFlNmPreview.ForeColor = Color.Black
                blncustomfilename = False
                lblError.Visible = False
            End If

            ' Reads as "length not below 150", so a trimmed preview of exactly 150 characters
            ' already fails.
            If lblFlNmPreview.Text.Trim.Length < 150 = False Then
                If blnshowMsgbox Then
                    XtraMessageBox.Show(Me, Message("A258"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    lblError.Visible = True
                    lblError.ToolTip = Message("A258")
                    lblFlNmPreview.ForeColor = Color.Red
                End If
                blncustomfilename = True
                Exit Sub
            Else
                lblFlNmPreview.ForeColor = Color.Black
                blncustomfilename = False
                lblError.Visible = False
            End If


        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Position 0 is the prefix and 1 is the suffix. A date counts as varying only when the date
    ''' format index is above 3; for example, prefix index 1 with date format 4 returns True, and
    ''' with format 3 it returns False. Other positions, or a prefix index outside 0 to 2 such as
    ''' -1, fall through and return the default False.
    ''' </summary>
    Private Function isIncremental(ByVal position As Integer) As Boolean
        Try
            If position = 0 Then

                If cmbPrefix.SelectedIndex = 2 Then
                    Return True
                ElseIf cmbPrefix.SelectedIndex = 1 Then
                    If cmbDateFormat.SelectedIndex > 3 Then
                        Return True
                    Else
                        Return False
                    End If
                ElseIf cmbPrefix.SelectedIndex = 0 Then
                    Return False
                End If

            ElseIf position = 1 Then
                If cmbSuffix.SelectedIndex = 1 Then
                    Return True
                ElseIf cmbSuffix.SelectedIndex = 0 Then
                    If cmbDateFormat.SelectedIndex > 3 Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Function
#End Region

#Region "Filling adr data table"
    Private Sub rdgFlSep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rdgFlSep.SelectedIndexChanged
        Try
            ' Index 0 is batch blank page. In edit mode with scan job mode 0 it also checks
            ' skip-blank-page and copies the batch value into that spinner.
            If rdgFlSep.SelectedIndex = 0 Then 'if page separator batch blank page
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
                    If rdgScanjobs.SelectedIndex = 0 Then
                        chkSkipBlnkPg.Checked = True
                        spnblnkpg.Value = spnBatBlnkPg.Value
                    End If

                End If
                ' The saved option is restored only when the saved separator equals the current
                ' selection. Otherwise a default is used: switching from a saved fixed-pages job
                ' to blank page sets 99 here, and the fixed-pages branch below uses 2.
                If strFlSepOption <> "" And drLkpup IsNot Nothing Then
                    If drLkpup.Item("FILE_SEPTR") = rdgFlSep.SelectedIndex Then
                        spnBatBlnkPg.EditValue = CInt(strFlSepOption)
                    Else
                        spnBatBlnkPg.EditValue = 99
                    End If
                End If
            ElseIf rdgFlSep.SelectedIndex = 1 Then 'if page separator fixed pages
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
                If strFlSepOption <> "" And drLkpup IsNot Nothing Then
                    If drLkpup.Item("FILE_SEPTR") = rdgFlSep.SelectedIndex Then
                        spnPgs.EditValue = CInt(strFlSepOption)
                    Else
                        spnPgs.EditValue = 2
                    End If
                End If

            ElseIf rdgFlSep.SelectedIndex = 2 Then 'if page separator barcode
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
                ' Only existing jobs restore saved barcode settings, through setDTBarcode with the
                ' stored option string.
                If scanid <> "-1" Then
                    If drLkpup.Item("FILE_SEPTR") = 2 And drLkpup IsNot Nothing Then

                        If drLkpup.Item("FILE_SEPTR") = rdgFlSep.SelectedIndex Then
                            setDTBarcode(strFlSepOption)
                        End If
                    End If
                End If

            ElseIf rdgFlSep.SelectedIndex = 3 Then 'if page seperator - picting ADR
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
                ' An empty table, or rows loaded without images, is (re)loaded with thumbnails.
                ' The table is cleared first because filltableadr_withThumbnail only appends.
                If dtADR.Rows.Count = 0 OrElse dtADR.Rows(0).Item("ADRIMG") Is DBNull.Value Then
                    dtADR.Rows.Clear()
                    filltableadr_withThumbnail()
                End If

                If scanid <> "-1" Then
                    If drLkpup.Item("FILE_SEPTR") = 3 And drLkpup IsNot Nothing Then
                        If drLkpup.Item("FILE_SEPTR") = rdgFlSep.SelectedIndex Then
                            ' The stored option has the form "IDs<threshold". For example,
                            ' "AD1,AD2<75" marks AD1 and AD2 and sets the spinner to 75. Without
                            ' "<", all of the text is taken as IDs and the spinner gets 80.
                            If strFlSepOption.Contains("<") Then
                                Dim strtempadr() As String = strFlSepOption.Split("<")
                                setdtadr(strtempadr(0))
                                SpnADR.EditValue = CInt(strtempadr(1))
                            Else
                                setdtadr(strFlSepOption)
                                SpnADR.EditValue = 80
                            End If

                            ' Keeps the raw saved ADR option so the selection can be compared or
                            ' reused by the ADR picker.
                            strADRIDSelection = drLkpup.Item("OPTION").ToString
                        End If

                    End If
                End If

            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)

        End Try
    End Sub
    ''' <summary>
    ''' Input that is empty or does not start with "AD" is ignored. Otherwise each comma-separated
    ''' ID is trimmed and looked up. IDs with no matching row are skipped, and the names that are
    ''' found are joined with ", " for display.
    ''' </summary>
    Private Sub setdtadr(strflsep As String)
        Try
            Dim strarr() As String
            Dim stradrname As String = ""
            If strflsep = "" Then
                Exit Sub
            End If
            If Not strflsep.StartsWith("AD") Then
                Exit Sub
            End If
            strarr = strflsep.Split(",")
            For Each adrid As String In strarr
                Dim dr As DataRow = dtADR.Rows.Find(adrid.Trim)
                If dr IsNot Nothing Then
                    dr.Item("ADRBLN") = True
                    If stradrname <> "" Then
                        stradrname += ", " & dr.Item("ADRNAME")
                    Else
                        stradrname = dr.Item("ADRNAME")
                    End If
                End If
            Next
            ' Accepting changes makes the restored marks the baseline instead of pending edits.
            dtADR.AcceptChanges()
            popADR.EditValue = stradrname
            popADR.ToolTip = stradrname
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Appends one unselected row per ADR record, with its thumbnail, and puts the cross icon in
    ''' the fifth column of each row. It never clears dtADR, so callers must clear it first to avoid
    ''' duplicate rows.
    ''' </summary>
    Private Sub filltableadr_withThumbnail()
        Try
            Dim ds As New DataSet
            Dim dr As DataRow

            ds = objdb.cmdDataset("SELECT ADRID,ADRNAME,ADRTHUMBNAIL FROM ADR")
            If ds.Tables(0).Rows.Count > 0 Then
                For Each row As DataRow In ds.Tables(0).Rows
                    dr = dtADR.NewRow
                    dr.Item("ADRBLN") = False
                    dr.Item("ADRID") = row.Item("ADRID")
                    dr.Item("ADRNAME") = row.Item("ADRNAME")
                    dr.Item("ADRIMG") = row.Item("ADRTHUMBNAIL")
                    dr.Item(4) = My.Resources.icon_cross
                    dtADR.Rows.Add(dr)
                Next
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)

        End Try
    End Sub

#End Region


End Class
