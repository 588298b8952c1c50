' Runs the OCR and Profiles pages of the server window, plus helpers for service control and
' single-instance startup. Every OCR option lives under one HKLM server key. Display_OCR reads the
' licence state, the service switch, the PDF and verification flags, the counts from the
' FILLOCRSUMMARY procedure and the run mode into the controls. Each control's change handler
' writes its value straight back to that key. Profiles and indexes (properties) each appear in a
' grid, filled by FillProfile and FillProperties. Adding or editing opens a dialog and refills the
' grid on OK, and deletes go through DeleteUnused, which refuses rows still in use.
Imports System.Net.Mail
Imports System.ServiceProcess
Imports System.Configuration.Install
Imports DevExpress.XtraReports.UI
Imports System.Security
Imports DevExpress.Utils
Imports DevExpress.XtraReports.Native
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports dvWorkflow
Imports GalbeRio
Imports DevExpress.XtraEditors
Imports Microsoft.Win32
Imports DevExpress.XtraCharts
Imports Microsoft.SqlServer.Management.Smo
Imports dvEForms
Imports System.Drawing.Text
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.Win32.TaskScheduler
Imports System.IO.Compression
Imports DevExpress.XtraBars.Docking2010

Partial Public Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' Win32 ShowWindow. MelranexRunning passes 1 (show normally) for the window handle that the
    ''' running instance stored in the current user's registry.
    ''' </summary>
    Private Declare Function ShowWindow Lib "user32" (ByVal hWnd As Integer, ByVal nCmdShow As Integer) As Boolean

    ''' <summary>
    ''' Stores the OCRVerNot flag. Turning it on also offers to run the parameterless OCRVERDELETE
    ''' procedure, but only after Yes to the OCR1 question and then OK on frmWarningForm.
    ''' Display_OCR sets this box with events locked, so only a user change gets here.
    ''' </summary>
    Private Sub ceOCRVer_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ceOCRVer.CheckedChanged

        Try
            Dim rgkey As RegistryKey
            rgkey = Registry.LocalMachine
            Dim registrykey As RegistryKey
            registrykey = rgkey.OpenSubKey("Software\Melranex\DVSB\Server", True)

            If ceOCRVer.Checked Then
                ' SetValue stores the Boolean as the text "True". Display_OCR turns that text back
                ' into a Boolean when it assigns it to Checked.
                registrykey.SetValue("OCRVerNot", True)
                ' The key is closed before the modal prompts, so it is not held open while the
                ' user decides.
                registrykey.Close()
                If (XtraMessageBox.Show(Message("OCR1"), strDVTitleLongServer, MessageBoxButtons.YesNo, _
                                               MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
                    Dim frm As New frmWarningForm
                    If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        objDB.storeProcedureNonQuery("OCRVERDELETE", New ArrayList, New ArrayList)
                    End If
                    frm.Dispose()
                End If

            ElseIf ceOCRVer.Checked = False Then
                registrykey.Close()
                rgkey = Registry.LocalMachine
                registrykey = rgkey.OpenSubKey("Software\Melranex\DVSB\Server", True)
                ' Stored as the text "False", so the next Display_OCR leaves the box unchecked.
                registrykey.SetValue("OCRVerNot", False)
                registrykey.Close()
            End If

        Catch ecc As Exception
            ' Every failure is logged. A message box appears only when Show_Error is set.
            WriteLogServer(ecc.ToString)
            If Show_Error = True Then
                MessageBox.Show(ecc.ToString)
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Maps the radio index to OCRRunMode text, one higher than the index. For example, index 1
    ''' stores "2", and Display_OCR then selects index 1 again and loads the time window.
    ''' </summary>
    Private Sub rgOCRProcess_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles rgOCRProcess.SelectedIndexChanged

        Try
            Select Case rgOCRProcess.SelectedIndex
                Case 0
                    Dim rgkey As RegistryKey
                    rgkey = Registry.LocalMachine
                    Dim registrykey As RegistryKey
                    registrykey = rgkey.OpenSubKey("Software\Melranex\DVSB\Server", True)
                    registrykey.SetValue("OCRRunMode", "1")
                    registrykey.Close()
                Case 1
                    Dim rgkey As RegistryKey
                    rgkey = Registry.LocalMachine
                    Dim registrykey As RegistryKey
                    registrykey = rgkey.OpenSubKey("Software\Melranex\DVSB\Server", True)
                    registrykey.SetValue("OCRRunMode", "2")
                    registrykey.Close()

                Case 2
                    Dim rgkey As RegistryKey
                    rgkey = Registry.LocalMachine
                    Dim registrykey As RegistryKey
                    registrykey = rgkey.OpenSubKey("Software\Melranex\DVSB\Server", True)
                    registrykey.SetValue("OCRRunMode", "3")
                    registrykey.Close()

            End Select
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Datasets behind the profile and index grids. Each fill replaces them with new ones.
    ''' </summary>
    Dim dsProfile, dsProperty As DataSet

    ''' <summary>
    ''' OCR licence state as Display_OCR shows it: activated (status3) with a valid OCR key, trial
    ''' (status1) while the trial page count Opcnt is under 100, else not activated (status2).
    ''' </summary>
    Private Function OCR_Status() As String
        Try
            ' OCRKEY holds the licence key encrypted against CpuId. An empty value goes straight
            ' to the trial check, and a missing server key throws, which ends in status2.
            Dim key As String = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("OCRKEY"))
            If key <> "" Then
                key = DecryptString(key, CpuId, False)
                ' The decrypted key must have at least 25 characters. Its first 25 are cut into
                ' five groups of five (0-4, 5-9, 10-14, 15-19, 20-24) for ValidateKeyOCR. A
                ' shorter key or a failed decrypt falls through to the trial test.
                If key IsNot Nothing AndAlso key.Length >= 25 AndAlso ValidateKeyOCR(key.Substring(0, 5), key.Substring(5, 5), key.Substring(10, 5), key.Substring(15, 5), key.Substring(20, 5)) Then Return My.Resources.frmServer_OCR_status3
            End If
            ' Opcnt, the OCR trial's page count, is written by setup's installer and the OCR service; unset, none is read.
            Dim opcnt As String = CStr(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("Opcnt"))
            ' Decrypted without a key. An unset Opcnt leaves used as Nothing, so the trial branch
            ' is skipped.
            Dim used As String = If(opcnt <> "", DecryptString(opcnt, "", False), Nothing)
            ' Val reads the leading number. A count of 37 is under 100 and means trial. A count of
            ' 100 or more means not activated.
            If used IsNot Nothing AndAlso Val(used) < 100 Then Return My.Resources.frmServer_OCR_status1
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
        ' Reached when neither test passed or any step threw.
        Return My.Resources.frmServer_OCR_status2
    End Function

    ''' <summary>
    ''' Rebuilds the whole OCR tab from the registry and the database. Both the refresh button and
    ''' ceOCRPDF's handler call it.
    ''' </summary>
    Sub Display_OCR()
        Try

            Dim strStatus As String
            strStatus = OCR_Status()


            ' OCR_Status returns one of three resource strings, so plain string equality picks the
            ' branch.
            If strStatus = My.Resources.frmServer_OCR_status1 Then
                Dim Days As String = CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("Opcnt"))
                Dim strgetdays As String = Days
                Dim blnSuccess As Boolean = False
                strgetdays = DecryptString(strgetdays, "", blnSuccess)
                If Not strgetdays Is Nothing Then
                    ' Shows the trial pages left. For example, 37 used pages format status4 with
                    ' 100 - 37 = 63.
                    OCRStatus.Text = String.Format(My.Resources.frmServer_OCR_status4, (100 - Val(strgetdays)).ToString)
                Else
                    OCRStatus.Text = My.Resources.frmServer_OCR_status1
                End If

                OCRStatus.ForeColor = Color.Black

            ElseIf strStatus = My.Resources.frmServer_OCR_status2 Then
                Try
                    ' A company name equal to the trial resource shows status2, and any other name
                    ' shows OCR_Not_Activate. If the query fails, the text stays unchanged but
                    ' still turns red.
                    Dim strver As String = objDB.cmdExecuteScalar("SELECT COMPANYNAME FROM SETTING", False)

                    If Not strver = My.Resources.Melranex_Trial Then
                        OCRStatus.Text = My.Resources.OCR_Not_Activate
                    Else
                        OCRStatus.Text = My.Resources.frmServer_OCR_status2
                    End If
                Catch ex As Exception

                End Try


                OCRStatus.ForeColor = Color.Red
            ElseIf strStatus = My.Resources.frmServer_OCR_status3 Then
                OCRStatus.Text = My.Resources.frmServer_OCR_status3
                OCRStatus.ForeColor = Color.Green
            End If

            ' OCRService holds "True" or "False". Setting the index raises
            ' rgOCRService_SelectedIndexChanged, which returns at once because the index now
            ' matches the stored value.
            If ReadServerValue("OCRService", True) = False Then
                rgOCRService.SelectedIndex = 1
            ElseIf ReadServerValue("OCRService", True) = True Then
                rgOCRService.SelectedIndex = 0
            End If

            ' Events are locked so that loading the box does not raise ceOCRPDF_CheckStateChanged.
            ' That handler would write the key and call Display_OCR again.
            ceOCRPDF.Properties.LockEvents()
            Try
                ' If the value is missing or cannot be converted, the box keeps its state, and
                ' UnLockEvents still runs afterwards.
                ceOCRPDF.Checked = ReadServerValue("OCRPDFImports", True)
            Catch ex As Exception
                'Just handle the exception in case not getting value from registry
            End Try
            ceOCRPDF.Properties.UnLockEvents()

            ' Locked for the same reason, so that loading cannot open the OCRVERDELETE prompt.
            ceOCRVer.Properties.LockEvents()
            Try
                ceOCRVer.Checked = ReadServerValue("OCRVerNot", True)
            Catch ex As Exception
                'Just handle the exception in case not getting value from registry
            End Try
            ceOCRVer.Properties.UnLockEvents()

            Dim paramNameArray As New ArrayList
            Dim paramValueArray As New ArrayList
            paramNameArray.Add("TYPE")
            paramValueArray.Add(5)

            ' FILLOCRSUMMARY is called with TYPE 5. It returns rows into table "OCR", each with a
            ' NAME and its CNT.
            Dim dsLags As DataSet = objDB.storeProcedureDataset("FILLOCRSUMMARY", paramNameArray, paramValueArray, "OCR", Nothing, Nothing, Nothing)


            ' Counters start at zero, so names with no row show 0 and the adding cases start from
            ' 0.
            lblFileOCRed.Text = 0
            lblPendingOCR.Text = 0
            lblFailedOCR.Text = 0
            lblNotmarkedOCR.Text = 0
            lblTextBasedPDF.Text = 0

            For Each dr As DataRow In dsLags.Tables("OCR").Rows
                If Not dr("NAME") Is DBNull.Value Then

                    ' Pending is REOCR + SCANOCR, plus IMPORTOCR when PDF imports are on. Failed
                    ' is FAILURE + PROCESSING. Not marked is DONOTOCRSCAN + DONOTOCRIMPORT, plus
                    ' IMPORTOCR when PDF imports are off. For example, IMPORTOCR 4, REOCR 2 and
                    ' SCANOCR 1 with the box checked give a pending count of 7.
                    Select Case dr("NAME")
                        Case "OCRED"
                            lblFileOCRed.Text = dr("CNT")
                        Case "IMPORTOCR"
                            If ceOCRPDF.Checked Then
                                lblPendingOCR.Text = dr("CNT")
                            Else
                                lblNotmarkedOCR.Text = CInt(lblNotmarkedOCR.Text) + dr("CNT")
                            End If
                        Case "REOCR"
                            lblPendingOCR.Text = CInt(lblPendingOCR.Text) + dr("CNT")
                        Case "SCANOCR"
                            lblPendingOCR.Text = CInt(lblPendingOCR.Text) + dr("CNT")
                        Case "FAILURE"
                            lblFailedOCR.Text = dr("CNT")
                        Case "PROCESSING"
                            lblFailedOCR.Text = CInt(lblFailedOCR.Text) + dr("CNT")
                        Case "DONOTOCRSCAN"
                            lblNotmarkedOCR.Text = dr("CNT")
                        Case "DONOTOCRIMPORT"
                            lblNotmarkedOCR.Text = CInt(lblNotmarkedOCR.Text) + dr("CNT")
                        Case "TEXTBASED"
                            lblTextBasedPDF.Text = dr("CNT")
                    End Select
                End If
            Next


            ' Each link moves to 10 px right of its label and 3 px higher, after the new count is
            ' set. This keeps the link following the label's width.
            hleFileOCRed.Location = New Point(lblFileOCRed.Location.X + lblFileOCRed.Width + 10, lblFileOCRed.Location.Y - 3)
            hlePendingOCR.Location = New Point(lblPendingOCR.Location.X + lblPendingOCR.Width + 10, lblPendingOCR.Location.Y - 3)
            hleFailedOCR.Location = New Point(lblFailedOCR.Location.X + lblFailedOCR.Width + 10, lblFailedOCR.Location.Y - 3)
            hleNotmarkedOCR.Location = New Point(lblNotmarkedOCR.Location.X + lblNotmarkedOCR.Width + 10, lblNotmarkedOCR.Location.Y - 3)
            hleTextBase.Location = New Point(lblTextBasedPDF.Location.X + lblTextBasedPDF.Width + 10, lblTextBasedPDF.Location.Y - 3)

            If ReadServerValue("OCRRunMode", True) = 1 Then
                rgOCRProcess.SelectedIndex = 0
            ElseIf ReadServerValue("OCRRunMode", True) = 2 Then
                ' Times are stored as "HH:mm". Characters 0-1 give the hour and 3-4 the minutes,
                ' so "22:30" gives 22 and 30. teTo shows OCRStart and teFrom shows OCREnd,
                ' matching the handlers that write them.
                Dim startTime As String = CStr(ReadServerValue("OCRStart", True))
                Dim endTime As String = CStr(ReadServerValue("OCREnd", True))

                ' These assignments raise the editors' change handlers, which select index 1 and
                ' write the same times back.
                teTo.EditValue = New DateTime(Now.Year, Now.Month, Now.Day, CInt(startTime.Substring(0, 2)), CInt(startTime.Substring(3, 2)), 0, DateTimeKind.Local)
                teFrom.EditValue = New DateTime(Now.Year, Now.Month, Now.Day, CInt(endTime.Substring(0, 2)), CInt(endTime.Substring(3, 2)), 0, DateTimeKind.Local)
                rgOCRProcess.SelectedIndex = 1
            ElseIf ReadServerValue("OCRRunMode", True) = 3 Then
                ' Loaded before index 2 is chosen. spCPU's handler then selects index 2 and stores
                ' OCRCPU again.
                spCPU.EditValue = ReadServerValue("OCRCPU", True)
                rgOCRProcess.SelectedIndex = 2
            End If
            ' TifftoPdf holds "True" or "False". Convert.ToBoolean turns an unset value (Nothing)
            ' into False.
            chkTifftoPdf.Checked = Convert.ToBoolean(ReadServerValue("TifftoPdf", True))
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens the server key for each read and disposes it afterwards. The result is Nothing for an
    ''' absent value. A missing key makes OpenSubKey return Nothing, so GetValue throws. Callers
    ''' here pass writable = True, which needs write access to HKLM.
    ''' </summary>
    Private Function ReadServerValue(ByVal valueName As String, ByVal writable As Boolean) As Object
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", writable)
            Return key.GetValue(valueName)
        End Using
    End Function

    ''' <summary>
    ''' Editing the start time switches to the time-window mode, whose handler writes OCRRunMode
    ''' "2". The time is stored only when the editor holds a DateTime, so a cleared editor writes
    ''' nothing.
    ''' </summary>
    Private Sub teTo_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles teTo.EditValueChanged
        If Not rgOCRProcess.SelectedIndex = 1 Then
            rgOCRProcess.SelectedIndex = 1
        End If
        If TypeOf teTo.EditValue Is DateTime Then
            Dim rgkey As RegistryKey
            rgkey = Registry.LocalMachine
            Dim registrykey As RegistryKey
            registrykey = rgkey.OpenSubKey("Software\Melranex\DVSB\Server", True)
            ' "HH:mm" gives two-digit 24-hour text such as "07:05", the layout Display_OCR cuts
            ' apart.
            registrykey.SetValue("OCRStart", Format(teTo.EditValue, "HH:mm"))
            registrykey.Close()

        End If

    End Sub
    ''' <summary>
    ''' Same as teTo_EditValueChanged, but it stores the end of the window as OCREnd.
    ''' </summary>
    Private Sub teFrom_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles teFrom.EditValueChanged
        If Not rgOCRProcess.SelectedIndex = 1 Then
            rgOCRProcess.SelectedIndex = 1
        End If
        If TypeOf teFrom.EditValue Is DateTime Then
            Dim rgkey As RegistryKey
            rgkey = Registry.LocalMachine
            Dim registrykey As RegistryKey
            registrykey = rgkey.OpenSubKey("Software\Melranex\DVSB\Server", True)
            registrykey.SetValue("OCREnd", Format(teFrom.EditValue, "HH:mm"))
            registrykey.Close()

        End If
    End Sub

    ''' <summary>
    ''' Changing the CPU value selects mode 3 and stores the editor's value in OCRCPU as it stands.
    ''' </summary>
    Private Sub spCPU_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles spCPU.EditValueChanged
        If Not rgOCRProcess.SelectedIndex = 2 Then
            rgOCRProcess.SelectedIndex = 2
        End If
        Dim rgkey As RegistryKey
        rgkey = Registry.LocalMachine
        Dim registrykey As RegistryKey
        registrykey = rgkey.OpenSubKey("Software\Melranex\DVSB\Server", True)
        registrykey.SetValue("OCRCPU", spCPU.EditValue)
        registrykey.Close()

    End Sub

    ''' <summary>OCR tab options, stored where Display_OCR and the OCR service read them.</summary>
    Private Sub ceOCRPDF_CheckStateChanged(sender As Object, e As EventArgs) Handles ceOCRPDF.CheckStateChanged
        ' The flag decides whether IMPORTOCR rows count as pending or as not marked. Display_OCR
        ' therefore runs right after the write, so the counts match the new setting.
        Try
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True)
                key.SetValue("OCRPDFImports", ceOCRPDF.Checked)
            End Using
            Display_OCR()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub chkTifftoPdf_CheckedChanged(sender As Object, e As EventArgs) Handles chkTifftoPdf.CheckedChanged
        Try
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True)
                ' Stored as the text of the Boolean, which Display_OCR reads back through
                ' Convert.ToBoolean.
                key.SetValue("TifftoPdf", chkTifftoPdf.Checked.ToString)
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub spSplitCount_EditValueChanged(sender As Object, e As EventArgs) Handles spSplitCount.EditValueChanged
        Try
            ' CInt makes the value an Int32, so it is stored as a DWORD. CInt rounds halves to
            ' even, so a value of 2.5 becomes 2.
            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("SPLITBACKUP", CInt(spSplitCount.EditValue))
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>Index 0 turns the OCR service on (started as the Services tab starts it), 1 off.</summary>
    Private Sub rgOCRService_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rgOCRService.SelectedIndexChanged
        Try
            ' Display_OCR sets the index from the stored value: only a change is acted on.
            If CStr(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("OCRService")) = (rgOCRService.SelectedIndex = 0).ToString Then Exit Sub
            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("OCRService", (rgOCRService.SelectedIndex = 0).ToString)
            ' New controllers are built first, so the start or stop acts on current service state.
            ' ServiceControll and RefreshIcon then run after it.
            Refresh_Service()
            If rgOCRService.SelectedIndex = 0 Then Start_Service(Service.OCRService) Else Stop_Service(Service.OCRService, True)
            ServiceControll()
            RefreshIcon()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnOCRrefresh_Click(sender As Object, e As EventArgs) Handles btnOCRrefresh.Click
        Display_OCR()
    End Sub

    ''' <summary>Each count's link lists its files in frmOCRSummary.</summary>
    Private Sub hleOCR_OpenLink(sender As Object, e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles hleFileOCRed.OpenLink, hlePendingOCR.OpenLink, hleFailedOCR.OpenLink, hleNotmarkedOCR.OpenLink, hleTextBase.OpenLink
        ' Handled stops the editor's own link action. The hleFileOCRed link keeps the default
        ' FileOCRed list, and each other link picks its own list.
        e.Handled = True
        Dim kind As frmOCRSummary.OCRlist = frmOCRSummary.OCRlist.FileOCRed
        If sender Is hlePendingOCR Then kind = frmOCRSummary.OCRlist.PendingOCRed
        If sender Is hleFailedOCR Then kind = frmOCRSummary.OCRlist.FailedOCRed
        If sender Is hleNotmarkedOCR Then kind = frmOCRSummary.OCRlist.NotMarkedOCR
        If sender Is hleTextBase Then kind = frmOCRSummary.OCRlist.TextBaseOCR
        Using f As New frmOCRSummary(kind)
            f.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>The purchase links open the maker's client centre, as frmActExpired does.</summary>
    Private Sub hplnkPurchase_OpenLink(sender As Object, e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles hplnkPurchase.OpenLink, hplnkOCRPurchase.OpenLink
        ' Suppresses the editor's default handling. The address is opened through the shell, and a
        ' failure is only logged.
        e.Handled = True
        Try
            Process.Start("https://www.vendor-portal.example/ClientCenter/")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
    End Sub
    Private Function FillProfile()
        Try
            dsProfile = New DataSet
            ' Rows are sorted by name in SQL and again by the PROFILENAME column sort below.
            objDB.cmdDataset("SELECT PROFILEID,PROFILENAME,PROFILEDESC FROM PROFILE ORDER BY PROFILENAME", dsProfile, "PROFILE")
            gdProfile.DataSource = dsProfile.Tables("PROFILE")
            gvProfile.OptionsSelection.EnableAppearanceFocusedCell = False
            gvProfile.OptionsView.ShowGroupPanel = False
            gvProfile.OptionsView.ShowFooter = False
            gvProfile.OptionsBehavior.Editable = False
            gvProfile.OptionsView.ShowAutoFilterRow = False

            ' Moves the id column to the end, after name and description.
            gvProfile.Columns.Item("PROFILEID").VisibleIndex = 3
            gvProfile.Columns.Item("PROFILENAME").Caption = My.Resources.Cap_Name
            gvProfile.Columns.Item("PROFILEID").Caption = My.Resources.lkpProfile_Col1_Cap
            gvProfile.Columns.Item("PROFILEDESC").Caption = My.Resources.Cap_Desc
            gvProfile.Columns.Item("PROFILENAME").Width = 125
            gvProfile.Columns.Item("PROFILEDESC").Width = 375
            gvProfile.Columns.Item("PROFILENAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

            gvProfile.Columns.Item("PROFILEDESC").OptionsColumn.AllowSort = DefaultBoolean.False
            gvProfile.Columns.Item("PROFILENAME").OptionsColumn.AllowMove = False
            gvProfile.Columns.Item("PROFILEDESC").OptionsColumn.AllowMove = False
            gvProfile.Columns.Item("PROFILENAME").OptionsColumn.AllowEdit = False
            gvProfile.Columns.Item("PROFILEDESC").OptionsColumn.AllowEdit = False

            ' Focus goes to Add, so the first key press does not act on a grid row.
            cmdAddProf.Focus()

            ' A first pass enables Edit and Delete by row count. The selection check below then
            ' decides their final state, so rows with none selected leave both disabled.
            If gvProfile.RowCount > 0 Then
                cmdEditProf.Enabled = True
                cmdDeleteProf.Enabled = True
            Else
                cmdEditProf.Enabled = False
                cmdDeleteProf.Enabled = False
            End If

            If gvProfile.SelectedRowsCount > 0 Then
                ' Moves to the first row when a selection exists.
                gvProfile.MoveFirst()
                cmdEditProf.Enabled = True
                cmdDeleteProf.Enabled = True
            Else
                cmdEditProf.Enabled = False
                cmdDeleteProf.Enabled = False
            End If

            dsProfile.Dispose()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

    Private Function FillProperties()
        Try
            dsProperty = New DataSet()
            ' PROPERTYFLAG is loaded with the other columns. It is hidden below rather than left
            ' out of the query.
            objDB.cmdDataset("SELECT PROPERTYID,PROPERTYNAME,PROPERTYDESC,DATATYPE,PROPERTYFLAG FROM PROPERTIES", dsProperty, "PROPERTIES")
            gdProperty.DataSource = dsProperty.Tables("PROPERTIES")

            ' The id column goes last. A VisibleIndex of -1 hides the flag column.
            gvProperty.Columns.Item("PROPERTYID").VisibleIndex = 4
            gvProperty.Columns.Item("PROPERTYFLAG").VisibleIndex = -1
            gvProperty.Columns.Item("PROPERTYNAME").Caption = My.Resources.Cap_Name
            gvProperty.Columns.Item("PROPERTYDESC").Caption = My.Resources.Cap_Desc
            gvProperty.Columns.Item("DATATYPE").Caption = My.Resources.Cap_Type
            gvProperty.Columns.Item("PROPERTYID").Caption = My.Resources.cap_propertyid

            gvProperty.Columns.Item("PROPERTYNAME").Width = 128
            gvProperty.Columns.Item("PROPERTYDESC").Width = 275
            gvProperty.Columns.Item("DATATYPE").Width = 75
            gvProperty.OptionsSelection.EnableAppearanceFocusedCell = False
            gvProperty.OptionsBehavior.Editable = False
            gvProperty.Columns.Item("PROPERTYNAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            gvProperty.Columns.Item("PROPERTYDESC").OptionsColumn.AllowSort = DefaultBoolean.False
            gvProperty.Columns.Item("DATATYPE").OptionsColumn.AllowSort = DefaultBoolean.False
            gvProperty.Columns.Item("PROPERTYNAME").OptionsColumn.AllowMove = False
            gvProperty.Columns.Item("PROPERTYDESC").OptionsColumn.AllowMove = False
            gvProperty.Columns.Item("DATATYPE").OptionsColumn.AllowMove = False


            ' As in FillProfile, the selection check that follows overrides this row-count check.
            If gvProperty.RowCount > 0 Then
                cmdEditProp.Enabled = True
                cmdDelProp.Enabled = True
            Else
                cmdEditProp.Enabled = False
                cmdDelProp.Enabled = False
            End If

            If gvProperty.SelectedRowsCount > 0 Then
                gvProperty.MoveFirst()
                cmdEditProp.Enabled = True
                cmdDelProp.Enabled = True
            Else
                cmdEditProp.Enabled = False
                cmdDelProp.Enabled = False
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

#Region "Profiles and indexes"
    ''' <summary>
    ''' An empty id opens the dialog in mode 0 with the placeholder "PF0000". Any other id opens
    ''' mode 1 for that profile. The grid refills only on OK, and Using disposes the dialog.
    ''' </summary>
    Private Sub OpenProfile(ByVal profId As String)
        Try
            Using frm As New frmAddProfile(If(profId = "", 0S, 1S), If(profId = "", "PF0000", profId))
                If frm.ShowDialog(Me) = DialogResult.OK Then FillProfile()
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as OpenProfile, for indexes, with the placeholder "PR0000".
    ''' </summary>
    Private Sub OpenProperty(ByVal propId As String)
        Try
            Using frm As New frmAddProperties(If(propId = "", 0S, 1S), If(propId = "", "PR0000", propId))
                If frm.ShowDialog(Me) = DialogResult.OK Then FillProperties()
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub cmdAddProf_Click(sender As Object, e As EventArgs) Handles cmdAddProf.Click
        ' An empty id selects the dialog's add mode.
        OpenProfile("")
    End Sub

    Private Sub cmdEditProf_Click(sender As Object, e As EventArgs) Handles cmdEditProf.Click, gdProfile.DoubleClick
        ' Handles the button and double clicks. A negative handle means no data row is focused,
        ' and OnRow must also accept the event before the focused id opens.
        If gvProfile.FocusedRowHandle >= 0 AndAlso OnRow(sender, e) Then OpenProfile(CStr(gvProfile.GetFocusedRowCellValue("PROFILEID")))
    End Sub

    ''' <summary>
    ''' Deletes the profile with its index list, index rules and file-name mapping; a profile that folders
    ''' use stays.
    ''' </summary>
    Private Sub cmdDeleteProf_Click(sender As Object, e As EventArgs) Handles cmdDeleteProf.Click
        ' Child tables are listed before PROFILE, so the profile row is deleted last. PP3 reports
        ' a profile in use, and PP1 asks for confirmation.
        DeleteUnused(gvProfile, "PROFILEID", "SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE PROFID=@P0", "PP3", "PP1", AddressOf FillProfile,
                     "PROFILEPROPERTIES", "PROFILEPROPMAPPING", "EXT_PROFILE_DETAIL", "PROFILE")
    End Sub

    Private Sub cmdAddProp_Click(sender As Object, e As EventArgs) Handles cmdAddProp.Click
        OpenProperty("")
    End Sub

    Private Sub cmdEditProp_Click(sender As Object, e As EventArgs) Handles cmdEditProp.Click, gdProperty.DoubleClick
        ' Same guard as cmdEditProf_Click, for the index grid.
        If gvProperty.FocusedRowHandle >= 0 AndAlso OnRow(sender, e) Then OpenProperty(CStr(gvProperty.GetFocusedRowCellValue("PROPERTYID")))
    End Sub

    ''' <summary>Deletes an index with its values; one that a profile lists stays.</summary>
    Private Sub cmdDelProp_Click(sender As Object, e As EventArgs) Handles cmdDelProp.Click
        ' Values and external links are deleted before the PROPERTIES row itself. PP4 reports an
        ' index in use, and PP2 asks for confirmation.
        DeleteUnused(gvProperty, "PROPERTYID", "SELECT COUNT(*) FROM PROFILEPROPERTIES WHERE PROPERTYID=@P0", "PP4", "PP2", AddressOf FillProperties,
                     "PROPERTYVALUE", "EXTERNAL_PROPERTIES", "PROPERTIES")
    End Sub

    ''' <summary>
    ''' Deletes the focused row of gv, by its key column, from each of tables once the user agrees to askTag, then
    ''' refills the list; while countSql counts the key in use, inUseTag is shown instead.
    ''' </summary>
    Private Sub DeleteUnused(ByVal gv As DevExpress.XtraGrid.Views.Grid.GridView, ByVal key As String, ByVal countSql As String, ByVal inUseTag As String,
                             ByVal askTag As String, ByVal refill As System.Action, ByVal ParamArray tables() As String)
        Try
            ' With no focused row there is nothing to delete.
            If gv.FocusedRowHandle < 0 Then Exit Sub
            ' This one-item list is the value for @P0 in countSql and for @ID in every delete.
            Dim id As New ArrayList From {CStr(gv.GetFocusedRowCellValue(key))}
            ' The first column of the first row is the count. Any value above 0 blocks the delete.
            If CInt(ParamTable(countSql, id(0)).Rows(0)(0)) > 0 Then
                XtraMessageBox.Show(Message(inUseTag), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If XtraMessageBox.Show(Message(askTag), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            ' One statement runs per table, in the order given, so the key column must exist in
            ' each table. If one statement fails, the earlier deletes stay done and the refill is
            ' skipped.
            For Each t As String In tables
                objDB.cmdExecuteNonQuery("DELETE FROM " & t & " WHERE " & key & "=@ID", New ArrayList From {"ID"}, id)
            Next
            ' Refills the grid through the delegate, which also resets the Edit and Delete
            ' buttons.
            refill()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>A click on a row focuses it, so that Edit and Delete act on the row under the pointer.</summary>
    Private Sub gdProfile_MouseUp(sender As Object, e As MouseEventArgs) Handles gdProfile.MouseUp, gdProperty.MouseUp
        ' One handler serves both grids, and the sender picks which view to hit-test.
        Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = If(sender Is gdProfile, gvProfile, gvProperty)
        Dim hi As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = gv.CalcHitInfo(e.Location)
        ' Clicks on headers or empty space leave the focus where it was.
        If hi.InRow Then gv.FocusedRowHandle = hi.RowHandle
    End Sub

    ''' <summary>Each page of the tab is read again as it opens.</summary>
    Private Sub tcProfileProperty_SelectedPageChanging(sender As Object, e As DevExpress.XtraTab.TabPageChangingEventArgs) Handles tcProfileProperty.SelectedPageChanging
        ' During construction (Created False) nothing is filled. Because this handler runs on
        ' "changing", each list reloads before its page appears.
        If Not Created Then
            Exit Sub
        ElseIf e.Page Is XtraTabPage1 Then
            FillProfile()
        ElseIf e.Page Is XtraTabPage3 Then
            FillProperties()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Builds new ServiceController objects in the shared fields that the start and stop code uses.
    ''' Refresh clears each controller's cached status. The SQL controller is replaced only when
    ''' blnSQLhandleByUS is set, and otherwise keeps whatever it held before.
    ''' </summary>
    Sub Refresh_Service()

        docsFileServer = New ServiceController("MelranexFileServer")
        docsOCRSB = New ServiceController("MelranexOCRSB")
        docsMISC = New ServiceController("MelranexJobs")
        docsAlert = New ServiceController("MelranexAlerts")
        Try
            docsFileServer.Refresh()
            docsOCRSB.Refresh()
            If blnSQLhandleByUS Then
                ' The SQL Server service is refreshed only when this application manages the
                ' instance. MSSQL$MELRANEX is the service name of the named instance MELRANEX.
                docsSQL = New ServiceController("MSSQL$MELRANEX")
                docsSQL.Refresh()
            End If

            docsMISC.Refresh()
            docsAlert.Refresh()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub


    Sub MelranexRunning()

        Try
            ' Finds every process with this executable's name, this one included.
            Dim P() As Process = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)

            ' UBound gives the last index, so a value above 0 means at least two processes. In
            ' that case the stored window is shown and this copy frees memory, disposes and exits
            ' through End.
            If UBound(P) > 0 Then
                ShowWindow(Registry.CurrentUser.OpenSubKey("Software\Melranex", False).GetValue("MelranexHandle"), 1)
                optimizeMemory()
                Dispose()
                End
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

End Class
