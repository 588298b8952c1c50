' Drives the first page of the watch-folder wizard and supplies lookup data for later pages.
' CREATE_DTDATES_DTNUMBERS fills the shared DTDATES and DTNUMBERS tables with fixed date patterns
' and decimal-separator choices. btnNext_Click checks the name, watch folder path, destination
' location and service account against the database and file system before switching tab pages,
' and on the index-mapping branch builds that page's tables first. btnBrowse_Click fills the path
' and records in blneditpath whether it changed, while Enable_DisablePREVNEXT keeps Next disabled
' until both name and path have text. Every handler logs exceptions through WriteLogServer and
' shows them only when show_error is set.
Imports Microsoft.Win32.TaskScheduler
Imports GalbeRio.ModMain
Imports DBOperation.modDatabase
Imports DVListExportAs
Imports System.IO
Imports EmailSetup
Imports JalraVex.cls_DVSPDBTransactions
Imports DevExpress.XtraEditors

Partial Friend Class frmWatchFolderWizard
    Inherits DevExpress.XtraEditors.XtraForm

    Private WithEvents frmOV As OpenVault.frmOpenvault

    ''' <summary>
    ''' These editors are created with the form, and WithEvents lets Handles clauses attach to their
    ''' events.
    ''' </summary>
    Private WithEvents lkpIndexmapped As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Private WithEvents lkpIndexFormat As New DevExpress.XtraEditors.Repository.RepositoryItemGridLookUpEdit
    Private WithEvents lkpIndexFormat_NUM As New DevExpress.XtraEditors.Repository.RepositoryItemGridLookUpEdit

    ''' <summary>
    ''' Rebuilds both tables from scratch on each call, so old rows are discarded rather than
    ''' duplicated. Each date row stores the .NET format pattern twice, in DATEFORMAT_1 and
    ''' DATEFORMAT, plus a sample showing the first of January, so a user can pick a pattern by how
    ''' it looks. For example, dd-MM-yyyy is shown as 01-01-2018.
    ''' </summary>
    Private Sub CREATE_DTDATES_DTNUMBERS()
        Try
            DTDATES = New DataTable
            Dim sdateformat_1 As DataColumn = New DataColumn("DATEFORMAT_1", Type.GetType("System.String"))
            Dim sdateformat As DataColumn = New DataColumn("DATEFORMAT", Type.GetType("System.String"))
            Dim sdate_sample As DataColumn = New DataColumn("DATE_SAMPLE", Type.GetType("System.String"))

            DTDATES.Columns.Add(sdateformat_1)
            DTDATES.Columns.Add(sdateformat)
            DTDATES.Columns.Add(sdate_sample)

            Dim NROW As DataRow = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "MM/dd/yy"
            NROW("DATEFORMAT") = "MM/dd/yy"
            NROW("DATE_SAMPLE") = "01/01/18"
            DTDATES.Rows.Add(NROW)

            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "MM/dd/yyyy"
            NROW("DATEFORMAT") = "MM/dd/yyyy"
            NROW("DATE_SAMPLE") = "01/01/2018"
            DTDATES.Rows.Add(NROW)

            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "M/d/yy"
            NROW("DATEFORMAT") = "M/d/yy"
            NROW("DATE_SAMPLE") = "1/1/18"
            DTDATES.Rows.Add(NROW)

            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "M/d/yyyy"
            NROW("DATEFORMAT") = "M/d/yyyy"
            NROW("DATE_SAMPLE") = "1/1/2018"
            DTDATES.Rows.Add(NROW)

            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "MM-dd-yy"
            NROW("DATEFORMAT") = "MM-dd-yy"
            NROW("DATE_SAMPLE") = "01-01-18"
            DTDATES.Rows.Add(NROW)


            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "MM-dd-yyyy"
            NROW("DATEFORMAT") = "MM-dd-yyyy"
            NROW("DATE_SAMPLE") = "01-01-2018"
            DTDATES.Rows.Add(NROW)

            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "M-d-yy"
            NROW("DATEFORMAT") = "M-d-yy"
            NROW("DATE_SAMPLE") = "1-1-18"
            DTDATES.Rows.Add(NROW)

            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "M-d-yyyy"
            NROW("DATEFORMAT") = "M-d-yyyy"
            NROW("DATE_SAMPLE") = "1-1-2018"
            DTDATES.Rows.Add(NROW)

            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "yyyy-MM-dd"
            NROW("DATEFORMAT") = "yyyy-MM-dd"
            NROW("DATE_SAMPLE") = "2018-01-01"
            DTDATES.Rows.Add(NROW)

            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "MMM dd, yyyy"
            NROW("DATEFORMAT") = "MMM dd, yyyy"
            NROW("DATE_SAMPLE") = "Jan 01, 2018"
            DTDATES.Rows.Add(NROW)

            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "MMM d, yyyy"
            NROW("DATEFORMAT") = "MMM d, yyyy"
            NROW("DATE_SAMPLE") = "Jan 1, 2018"
            DTDATES.Rows.Add(NROW)

            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "MMMM dd, yyyy"
            NROW("DATEFORMAT") = "MMMM dd, yyyy"
            NROW("DATE_SAMPLE") = "January 01, 2018"
            DTDATES.Rows.Add(NROW)

            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "MMMM d, yyyy"
            NROW("DATEFORMAT") = "MMMM d, yyyy"
            NROW("DATE_SAMPLE") = "January 1, 2018"
            DTDATES.Rows.Add(NROW)

            ' Day-first patterns follow the month-first ones. Because the sample date is 01/01,
            ' MM/dd/yy and dd/MM/yy render identically, so only the pattern columns tell these
            ' rows apart.
            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "dd/MM/yy"
            NROW("DATEFORMAT") = "dd/MM/yy"
            NROW("DATE_SAMPLE") = "01/01/18"
            DTDATES.Rows.Add(NROW)

            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "dd/MM/yyyy"
            NROW("DATEFORMAT") = "dd/MM/yyyy"
            NROW("DATE_SAMPLE") = "01/01/2018"
            DTDATES.Rows.Add(NROW)

            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "d/M/yy"
            NROW("DATEFORMAT") = "d/M/yy"
            NROW("DATE_SAMPLE") = "1/1/18"
            DTDATES.Rows.Add(NROW)


            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "d/M/yyyy"
            NROW("DATEFORMAT") = "d/M/yyyy"
            NROW("DATE_SAMPLE") = "1/1/2018"
            DTDATES.Rows.Add(NROW)

            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "dd-MM-yy"
            NROW("DATEFORMAT") = "dd-MM-yy"
            NROW("DATE_SAMPLE") = "01-01-18"
            DTDATES.Rows.Add(NROW)

            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "dd-MM-yyyy"
            NROW("DATEFORMAT") = "dd-MM-yyyy"
            NROW("DATE_SAMPLE") = "01-01-2018"
            DTDATES.Rows.Add(NROW)

            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "d-M-yy"
            NROW("DATEFORMAT") = "d-M-yy"
            NROW("DATE_SAMPLE") = "1-1-18"
            DTDATES.Rows.Add(NROW)

            NROW = DTDATES.NewRow()
            NROW("DATEFORMAT_1") = "d-M-yyyy"
            NROW("DATEFORMAT") = "d-M-yyyy"
            NROW("DATE_SAMPLE") = "1-1-2018"
            DTDATES.Rows.Add(NROW)

            ' DTNUMBERS records only which character is the decimal separator, with the same text
            ' in both columns; it holds no culture or pattern.
            DTNUMBERS = New DataTable
            Dim number_format_1 As DataColumn = New DataColumn("NumberFormat_1", Type.GetType("System.String"))
            Dim number_format As DataColumn = New DataColumn("NumberFormat", Type.GetType("System.String"))
            DTNUMBERS.Columns.Add(number_format_1)
            DTNUMBERS.Columns.Add(number_format)
            Dim NROW_NUM As DataRow = DTNUMBERS.NewRow()
            NROW_NUM("NumberFormat_1") = ". as decimal"
            NROW_NUM("NumberFormat") = ". as decimal"
            DTNUMBERS.Rows.Add(NROW_NUM)

            NROW_NUM = DTNUMBERS.NewRow()
            NROW_NUM("NumberFormat_1") = ", as decimal"
            NROW_NUM("NumberFormat") = ", as decimal"
            DTNUMBERS.Rows.Add(NROW_NUM)


        Catch ex As Exception
            ' A failure part way through leaves DTDATES or DTNUMBERS holding only the rows added
            ' so far.
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
#Region "Navigator Buttons"


    ''' <summary>
    ''' The checks run in a fixed order. Each failure shows a message, focuses the offending control
    ''' where there is one, and leaves the wizard on the current page; the selected tab changes only
    ''' when every check passes.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Try
            ' A blank path exits silently with no message; Enable_DisablePREVNEXT disables Next in
            ' the same case.
            If txtwatchfolderpath.Text.Trim = "" Then
                Exit Sub
            End If
            ' Checkstring is given the character set built from Chr codes. The same set is put in
            ' front of the WF17 text so the user sees which characters are rejected. Names
            ' starting with a period are refused too.
            If Checkstring(txtName.Text.Trim().ToString(), Chr(92) & Chr(47) & Chr(58) & Chr(42) & Chr(63) & Chr(60) & Chr(62) & Chr(124) & Chr(34)) = True OrElse txtName.Text.Trim().ToString().StartsWith(".") Then
                XtraMessageBox.Show(Chr(92) & Chr(47) & Chr(58) & Chr(42) & Chr(63) & Chr(60) & Chr(62) & Chr(124) & Chr(34) & Message("WF17"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtName.Focus()
                Exit Sub
            End If
            If Directory.Exists(txtwatchfolderpath.Text.Trim()) = False Then
                XtraMessageBox.Show(Message("WF3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtwatchfolderpath.Focus()
                Exit Sub
            End If
            ' An empty strwfid means a new watch folder. Otherwise the count excludes the row with
            ' this WFID, so saving an edit under its own name is not reported as a duplicate.
            If strwfid = "" Then
                ' The match ignores case because both sides are upper-cased, and only rows with
                ' LOCAL_GLOBALWATCHFOLDER = 1 are counted. Single quotes are doubled before the
                ' name goes inside the N'...' literal, so O'Neil becomes N'O''NEIL'.
                If objDB.cmdExecuteScalar("SELECT COUNT(FOLDERNAME) FROM WATCHFOLDER WHERE LOCAL_GLOBALWATCHFOLDER = 1 AND UPPER(FOLDERNAME) = " & "N'" & Replace(UCase(Trim(txtName.Text)), "'", "''") & "'", False) >= "1" Then
                    XtraMessageBox.Show(Me, Message("WF5") & " " & ("'" & Trim(txtName.Text) & "' " & Message("WF6")), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtName.Focus()
                    Exit Sub
                End If
            Else
                If objDB.cmdExecuteScalar("SELECT COUNT(FOLDERNAME) FROM WATCHFOLDER WHERE LOCAL_GLOBALWATCHFOLDER = 1 AND UPPER(FOLDERNAME) = " & "N'" & Replace(UCase(Trim(txtName.Text)), "'", "''") & "' AND WFID <> " & strwfid, False) >= "1" Then
                    XtraMessageBox.Show(Me, Message("WF5") & " " & ("'" & Trim(txtName.Text) & "' " & Message("WF6")), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtName.Focus()
                    Exit Sub
                End If
            End If
            If Directory.Exists(txtwatchfolderpath.Text).Equals(False) Then
                XtraMessageBox.Show(Message("WF3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtwatchfolderpath.Focus()
                Exit Sub
            End If

            ' Destination option 0 shows the allowed-users group. Any other index requires a
            ' non-blank location and shows the owner group instead.
            If RbtnDestOpt.SelectedIndex = 0 Then
                grpAllowed.Visible = True
                grpOwner.Visible = False
            Else
                If txtLocation.Text.Trim = "" Then
                    XtraMessageBox.Show(Message("WF7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                Else
                    grpAllowed.Visible = False
                    grpOwner.Visible = True
                End If
            End If

            ' A location starting with two backslashes is a UNC path. It is refused while the
            ' MelranexJobs service logs on as LocalSystem, and WF8 is formatted with two line
            ' breaks. This check runs whichever destination option is chosen.
            If txtLocation.Text.ToString.StartsWith("\\") Then
                If getServiceLogon("MelranexJobs") = "LocalSystem" Then
                    XtraMessageBox.Show(String.Format(Message("WF8"), vbCrLf, vbCrLf), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If
            ' Plain capture, or advanced capture with destination option 0, goes to tab 1 with the
            ' Add button focused. Advanced capture with option 1 builds the index-mapping and
            ' file-format tables before tab 2 is shown, so that page has its data when it appears.
            If blnadvancedCapture = False Then
                tcWatchFolder.SelectedTabPageIndex = 1
                btnAdd.Select()
                btnAdd.Focus()
            ElseIf blnadvancedCapture And RbtnDestOpt.SelectedIndex = 0 Then
                tcWatchFolder.SelectedTabPageIndex = 1
                btnAdd.Select()
                btnAdd.Focus()
            ElseIf blnadvancedCapture And RbtnDestOpt.SelectedIndex = 1 Then
                createtable_IndexMapped()
                createtable_lkpfileformat()
                tcWatchFolder.SelectedTabPageIndex = 2
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Always returns to the first tab, whichever page is showing, so pages 1 and 2 both lead back
    ''' to page 0.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        Try
            tcWatchFolder.SelectedTabPageIndex = 0
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Or evaluates both fields, and Next is enabled only when the name and the path each have
    ''' non-blank text.
    ''' </summary>
    Private Sub Enable_DisablePREVNEXT()
        Try
            If txtName.Text.Trim = "" Or txtwatchfolderpath.Text.Trim = "" Then
                btnNext.Enabled = False
            Else
                btnNext.Enabled = True
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The dialog is disposed in Finally, which also runs on the early Exit Sub paths.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim folderBrowserDialog As New FolderBrowserDialog
        Try
            ' The current path is upper-cased with the Cl_En culture before the dialog opens, so
            ' the new selection can be compared to it without regard to case afterwards.
            Dim strpath As String = txtwatchfolderpath.Text.ToUpper(Cl_En)

            If folderBrowserDialog.ShowDialog() = DialogResult.OK Then
                If Not (folderBrowserDialog.SelectedPath Is Nothing) Then
                    ' A network location is detected either by a UNC prefix or by a drive type of
                    ' 4 for the first two characters, for example D: from D:\Scans. In either
                    ' case, when the MelranexJobs service runs as LocalSystem, the path is cleared
                    ' and the method stops.
                    If ((folderBrowserDialog.SelectedPath.ToString().StartsWith("\\"))) Then
                        If getServiceLogon("MelranexJobs") = "LocalSystem" Then
                            XtraMessageBox.Show(String.Format(Message("WF10"), vbCrLf, vbCrLf), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            txtwatchfolderpath.Text = ""
                            Exit Sub
                        End If
                    ElseIf CStr(MainModule.GetDriveType(folderBrowserDialog.SelectedPath.ToString().Substring(0, 2))) = "4" Then
                        If getServiceLogon("MelranexJobs") = "LocalSystem" Then
                            XtraMessageBox.Show(String.Format(Message("WF10"), vbCrLf, vbCrLf), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            txtwatchfolderpath.Text = ""
                            Exit Sub
                        End If
                    End If
                    ' blneditpath records whether the folder actually changed. Choosing C:\Scan
                    ' when the box held c:\scan compares equal after upper-casing, so blneditpath
                    ' stays False.
                    If (folderBrowserDialog.SelectedPath.ToString().ToUpper(Cl_En) = strpath) Then
                        blneditpath = False
                    Else
                        blneditpath = True
                    End If
                    txtwatchfolderpath.Text = folderBrowserDialog.SelectedPath
                    txtwatchfolderpath.Text = folderBrowserDialog.SelectedPath
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        Finally
            folderBrowserDialog.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' One handler serves all three cancel buttons, so every wizard page cancels the same way.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click, btnCancel2.Click, btncancel3.Click
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel 'Using DialogResult to close the Window 
            Me.Close()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
#End Region
End Class
