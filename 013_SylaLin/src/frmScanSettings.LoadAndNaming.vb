' Loads the scan settings form and keeps its barcode, ADR and file-naming controls consistent. The
' load handler reads the user name, fills the combo lists, binds the scan setting lookup and
' configures the ADR and barcode grids by column position. It builds dtBarcode's three columns
' before FillDTBarcode fills it, because that method writes cells by index. FillDTBarcode uses
' setBarcode to tick stored barcode types, and setdtadr ticks ADR rows from a comma list.
' blnformloaded stays False during loading, so validateCustomName does nothing until the form has
' finished loading; it then uses isIncremental and sets blncustomfilename and the error label.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports GalbeRio

Partial Public Class frmScanSettings
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub ScanSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            ' Single quotes in strUserId are doubled so the value stays inside the SQL string
            ' literal.
            strUserName = objdb.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" & Replace(strUserId, "'", "''") & "'", False).ToString()
            blnformloaded = False
            AddComboItems()
            addBrcdItems()

            Me.Text = strDVTitleClient + " - " + Me.Text

            lblError.Visible = False
            btnSave.Enabled = False

            ' The lookup shows SCANSETTINGNAME but holds SCAN_SETTING_ID, so the scanid assigned
            ' to EditValue further down is matched against the id column.
            lkpscansettings.Properties.DataSource = dtscanSetting
            lkpscansettings.Properties.DisplayMember = "SCANSETTINGNAME"
            lkpscansettings.Properties.ValueMember = "SCAN_SETTING_ID"

            lkpscansettings.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("SCANSETTINGNAME", 0))
            lkpscansettings.Properties.SortColumnIndex = 0
            lkpscansettings.Properties.Columns(0).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

            repPicImg.AutoHeight = True

            ' The ADR grid columns are addressed by position, so dtADR must keep the order
            ' checkbox, hidden id, name, image, delete; only the checkbox and delete columns
            ' accept edits.
            gdadr.DataSource = dtADR
            gvADR.OptionsCustomization.AllowGroup = False
            ' The picture editor height of 90 matches gvADR.RowHeight below, so each image fills
            ' one row.
            repPicImg.CustomHeight = 90
            repPicImg.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
            gvADR.OptionsBehavior.Editable = True
            gvADR.Columns(0).ColumnEdit = chk
            gvADR.Columns(1).Visible = False
            gvADR.Columns(2).ColumnEdit = txtName
            gvADR.Columns(3).ColumnEdit = repPicImg
            gvADR.Columns(4).ColumnEdit = repPicDel
            gvADR.Columns(0).OptionsColumn.AllowEdit = True
            gvADR.Columns(1).OptionsColumn.AllowEdit = False
            gvADR.Columns(2).OptionsColumn.AllowEdit = False
            gvADR.Columns(3).OptionsColumn.AllowEdit = False
            gvADR.Columns(4).OptionsColumn.AllowEdit = True
            gvADR.Columns(0).Width = 30
            gvADR.Columns(2).Width = 100
            gvADR.Columns(3).Width = 90
            gvADR.Columns(4).Width = 30
            gvADR.RowHeight = 90
            ' Giving column 3 visible index 2 and column 2 visible index 3 shows the image before
            ' the name, although the data holds them the other way round.
            gvADR.Columns(0).VisibleIndex = 0
            gvADR.Columns(3).VisibleIndex = 2
            gvADR.Columns(2).VisibleIndex = 3

            ' An OCRENABLE value of 0 shows the trial text; any other value shows the active text.
            Dim blntrial As Integer = objdb.cmdExecuteScalar("SELECT OCRENABLE FROM SETTING WHERE SR_NO=1", False)
            If blntrial = 0 Then
                lblTrail.Text = My.Resources.App_Trail
            Else
                lblTrail.Text = My.Resources.App_Active
            End If

            ' These columns must exist before FillDTBarcode runs, because it writes the checked
            ' flag, id and name to cells 0, 1 and 2, and the grid setup below uses the same
            ' positions.
            Dim colBrcdBLN = New Data.DataColumn("BARBLN", Type.GetType("System.Boolean"))
            Dim colBrcdid = New Data.DataColumn("BARID", Type.GetType("System.String"))
            Dim colBarName = New Data.DataColumn("BARNAME", Type.GetType("System.String"))
            dtBarcode.Columns.Add(colBrcdBLN)
            dtBarcode.Columns.Add(colBrcdid)
            dtBarcode.Columns.Add(colBarName)
            FillDTBarcode()
            gdBarcode.DataSource = dtBarcode
            gvbarcode.OptionsBehavior.Editable = True
            gvbarcode.Columns(0).OptionsColumn.AllowEdit = True
            gvbarcode.Columns(1).OptionsColumn.AllowEdit = False
            gvbarcode.Columns(2).OptionsColumn.AllowEdit = False
            gvbarcode.Columns(0).ColumnEdit = chkBrcd
            gvbarcode.Columns(1).Visible = False
            gvbarcode.Columns(0).VisibleIndex = 0
            gvbarcode.Columns(2).VisibleIndex = 2
            gvbarcode.Columns(0).Width = 30
            gvbarcode.Columns(2).Width = 100

            ' A scanid of "-1" switches the form to entering a new name in txtScanSetting with the
            ' page, barcode and ADR controls disabled; otherwise the lookup is shown with typing
            ' disabled and set to the current setting.
            If scanid = "-1" Then
                spnBatBlnkPg.Enabled = False
                spnPgs.Enabled = False
                popBarcode.Enabled = False
                popADR.Enabled = False
                txtScanSetting.Visible = True
                lkpscansettings.Visible = False
            Else
                txtScanSetting.Visible = False
                lkpscansettings.Visible = True
                lkpscansettings.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
                lkpscansettings.EditValue = scanid
            End If

            Disable_All()
            lkpscansettings.Focus()
            ' With no saved settings, only New stays enabled and the default values are applied.
            If Not (dtscanSetting.Rows.Count > 0) Then
                btnnew.Enabled = True
                btnEdit.Enabled = False
                btnDelete.Enabled = False
                setdefaultvalues()
            End If

            blnformloaded = True

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns whether the numeric code for a barcode display name appears in strbrcdarr. For
    ''' example, with strbrcdarr {"32","4096"}, "Code 128" gives True and "EAN 8" gives False. If an
    ''' exception occurs, it is logged and the function returns the default False.
    ''' </summary>
    Private Function setBarcode(ByVal strbrcdarr() As String, ByVal strbrcd As String) As Boolean
        Try
            Dim strBarcode As String
            ' strBarcode is a String, so each number is stored as its decimal text. For example, "Code
            ' 128" becomes "4096". Any unknown name becomes "0".
            If strbrcd = "Code 39" Then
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
            Else
                strBarcode = 0
            End If

            ' Contains compares whole elements exactly, so "4096" matches but " 4096" does not;
            ' FillDTBarcode splits on "," without trimming.
            If strbrcdarr.Contains(strBarcode) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Ticks the ADR rows named in a comma list such as "AD1, AD2" and shows their names in popADR.
    ''' An empty string or one not starting with "AD" leaves the grid and popup unchanged.
    ''' </summary>
    Private Sub setdtadr(ByVal strflsep As String)
        Dim strarraADRId() As String
        Dim strADRname As String = ""
        Try
            If strflsep = "" Then
                Exit Sub
            End If
            If Not strflsep.StartsWith("AD") Then
                Exit Sub
            End If
            strarraADRId = strflsep.Split(",")
            For Each strarrcd In strarraADRId
                ' Rows.Find searches by dtADR's primary key. If an id is not found, adrrow is
                ' Nothing and the next line throws. The catch block then logs the error, rows
                ' ticked earlier stay ticked, and AcceptChanges and the popup text are skipped.
                Dim adrrow As DataRow = dtADR.Rows.Find(strarrcd.Trim())
                adrrow("ADRBLN") = True
                If strADRname <> "" Then
                    ' Names are joined with ", ", so ids AD1 and AD2 with names "A" and "B" give
                    ' "A, B".
                    strADRname = strADRname + ", " & adrrow("ADRNAME")
                Else
                    strADRname = adrrow("ADRNAME")
                End If
            Next
            ' Accepting the changes marks the ticks set here as the unchanged baseline of the
            ' loaded setting.
            dtADR.AcceptChanges()
            popADR.EditValue = strADRname
            popADR.ToolTip = strADRname

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Adds one row per entry in arrbrcd for indexes 0 to 15, so arrbrcd needs at least 16 entries.
    ''' A row is ticked only when rdgFlSep index 2 is selected and the barcode's code is in
    ''' strFlSepOption; otherwise every row starts unticked.
    ''' </summary>
    Private Sub FillDTBarcode()
        Dim strBrcd As String
        Dim drow As DataRow
        Dim arrbrcdsep() As String
        If rdgFlSep.SelectedIndex = 2 Then
            ' The split happens only for index 2, and arrbrcdsep is read only under the same
            ' condition below.
            arrbrcdsep = strFlSepOption.Split(",")
        End If
        Dim jint As Integer = 0
        For i = 0 To 15
            drow = dtBarcode.NewRow()
            If rdgFlSep.SelectedIndex = 2 Then
                drow.Item(0) = setBarcode(arrbrcdsep, arrbrcd(i))
            Else
                drow.Item(0) = False
            End If
            ' The loop counter goes into the BARID string column, so ids are "0" to "15" in
            ' arrbrcd order.
            drow.Item(1) = i
            drow.Item(2) = arrbrcd(i)
            If i Mod 5 = 0 Then
                jint = 0
            End If
            If drow.Item(0) = True Then
                ' Ticked names are joined with a bare ",", unlike the ", " used for ADR names.
                If strBrcd = "" Then
                    strBrcd = drow.Item(2)
                Else
                    strBrcd = strBrcd + "," & drow.Item(2)
                End If

            End If
            jint = jint + 1
            dtBarcode.Rows.Add(drow)
        Next
        popBarcode.EditValue = strBrcd
        popBarcode.ToolTip = strBrcd
    End Sub
    ''' <summary>
    ''' The prefix and suffix lists are offset by one: prefix 1 and suffix 0 are the date option,
    ''' and prefix 2 and suffix 1 are the counter. The date format and counter controls are enabled
    ''' when either side uses that option.
    ''' </summary>
    Private Sub Enable_Disable_cmbdate_SpnAutoNum()
        Try

            If cmbPrefix.SelectedIndex = 1 Then
                cmbDateFormat.Enabled = True
                ' Enabling the date format with nothing chosen selects the first format, so the
                ' preview always has a format to use.
                If cmbDateFormat.SelectedIndex = -1 Then
                    cmbDateFormat.SelectedIndex = 0
                End If
                lblDatefrmt.Enabled = True
            ElseIf cmbSuffix.SelectedIndex = 0 Then
                cmbDateFormat.Enabled = True
                If cmbDateFormat.SelectedIndex = -1 Then
                    cmbDateFormat.SelectedIndex = 0
                End If
                lblDatefrmt.Enabled = True
            Else
                cmbDateFormat.Enabled = False
                ' Clearing the selection to -1 makes isIncremental treat the date format as not
                ' time-based if date is picked again later.
                cmbDateFormat.SelectedIndex = -1
                lblDatefrmt.Enabled = False
            End If

            If cmbPrefix.SelectedIndex = 2 Then
                spnAutoIncr.Enabled = True
                lblCntrVal.Enabled = True
            ElseIf cmbSuffix.SelectedIndex = 1 Then
                spnAutoIncr.Enabled = True
                lblCntrVal.Enabled = True
            Else
                spnAutoIncr.Enabled = False
                lblCntrVal.Enabled = False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Position 0 checks the prefix and position 1 the suffix. Any other position, or a prefix
    ''' index outside 0 to 2, reaches the end without a Return and yields False. An exception also
    ''' yields False after logging.
    ''' </summary>
    Private Function isIncremental(ByVal position As Integer) As Boolean
        Try
            If position = 0 Then 'that means prefix is selected
                If cmbPrefix.SelectedIndex = 2 Then ' Incremental or autoincrement
                    Return True
                ElseIf cmbPrefix.SelectedIndex = 1 Then ' if date is selected then we need to check date format
                    ' For example, prefix index 1 with format index 4 returns True, and with
                    ' format index 2 it returns False.
                    If cmbDateFormat.SelectedIndex > 3 Then ' if date format is related to date+time
                        Return True
                    Else
                        Return False
                    End If
                ElseIf cmbPrefix.SelectedIndex = 0 Then
                    Return False
                End If
            ElseIf position = 1 Then ' that means suffix is selected
                If cmbSuffix.SelectedIndex = 1 Then ' Incremental or autoincrement
                    Return True
                ElseIf cmbSuffix.SelectedIndex = 0 Then ' if date is selected then we need to check date format
                    If cmbDateFormat.SelectedIndex > 3 Then ' if date format is related to time
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Runs only in edit mode after loading. It applies four checks in order and stops at the first
    ''' one that fails. A failure sets blncustomfilename to True and either shows a message box or
    ''' turns the preview red with the reason in the error label tooltip. Each passed check resets
    ''' the preview colour, the flag and the label.
    ''' </summary>
    Private Sub validateCustomName(Optional ByVal blnshowMsgbox As Boolean = False)
        Try
            If blnedit = True Then
                Dim int As Integer = cmbPrefix.SelectedIndex
                Dim ints As Integer = cmbSuffix.SelectedIndex
                If Not blnformloaded Then
                    Return
                End If


                ' Because of the one-step offset, int - 1 = ints is true when both sides use the
                ' same option, such as prefix 2 with suffix 1 (both counters). It is also true for
                ' prefix 0 with no suffix selected (-1).
                If int - 1 = ints Then 'Some option must be selected in Prefix
                    If blnshowMsgbox Then
                        XtraMessageBox.Show(Me, Message("A298"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        lblError.Visible = True
                        lblError.ToolTip = Message("A298")
                        txtFlNmPreview.ForeColor = Color.Red
                    End If
                    blncustomfilename = True
                    Exit Sub
                Else
                    txtFlNmPreview.ForeColor = Color.Black
                    blncustomfilename = False
                    lblError.Visible = False
                End If

                ' The text is rejected if it contains any of | / \ : ? * < > or a double quote,
                ' and the message lists these characters.
                If txtFlNmText.Text.Contains("|") OrElse txtFlNmText.Text.Contains("/") OrElse txtFlNmText.Text.Contains("\") OrElse txtFlNmText.Text.Contains(":") OrElse txtFlNmText.Text.Contains("?") OrElse txtFlNmText.Text.Contains("*") OrElse txtFlNmText.Text.Contains("<") OrElse txtFlNmText.Text.Contains(">") OrElse txtFlNmText.Text.Contains("""") Then
                    If blnshowMsgbox Then
                        XtraMessageBox.Show(Me, Message("A305") & "/\"":*?<>|", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        lblError.Visible = True
                        lblError.ToolTip = Message("A305") & "/\"":*?<>|"
                        txtFlNmPreview.ForeColor = Color.Red
                    End If
                    blncustomfilename = True
                    Exit Sub
                Else
                    txtFlNmPreview.ForeColor = Color.Black
                    blncustomfilename = False
                    lblError.Visible = False
                End If

                ' At least one side must use the counter, or the date with a format index above 3.
                If Not isIncremental(0) AndAlso Not isIncremental(1) Then  'Either prefix or suffix should be incremental 
                    If blnshowMsgbox Then
                        XtraMessageBox.Show(Me, Message("A257"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        lblError.Visible = True
                        lblError.ToolTip = Message("A257")
                        txtFlNmPreview.ForeColor = Color.Red
                    End If
                    blncustomfilename = True
                    Exit Sub
                Else
                    txtFlNmPreview.ForeColor = Color.Black
                    blncustomfilename = False
                    lblError.Visible = False
                End If

                ' The trimmed preview may be at most 149 characters; a length of 150 is already
                ' rejected.
                If txtFlNmPreview.Text.Trim.Length >= 150 Then
                    If blnshowMsgbox Then
                        XtraMessageBox.Show(Me, Message("A258"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        lblError.Visible = True
                        lblError.ToolTip = Message("A258")
                        txtFlNmPreview.ForeColor = Color.Red
                    End If
                    blncustomfilename = True
                    Exit Sub
                Else
                    txtFlNmPreview.ForeColor = Color.Black
                    blncustomfilename = False
                    lblError.Visible = False
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
End Class
