' Runs a resumable server upgrade. Load starts StartUpdate on a worker thread that downloads and
' unpacks SQL Server setup, reinstalls the engine when blnInstallDBbyUs is set, runs the upgrade
' scripts and copies the document files into the database through UPDATEFILESTREAM. The registry
' values UpdateStep and LastProcessedID record how far it got, so a rerun skips finished steps and
' resumes the copy. The worker changes the screen only through Invoke with showDispaly or
' showPercentage, which run changeLables or changePercentage on the UI thread. Files whose read
' failed collect in DS and ERROR.XML and are listed when OK is pressed.
Imports System.IO
Imports Microsoft.Win32
Imports System.Text
Imports DevExpress.XtraEditors
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Microsoft.SqlServer.Management.Smo
Imports System.Management


''' <summary>
''' Status window whose DialogResult carries the outcome: btnOK_Click returns OK only after
''' DocsToFileStream has finished, and Cancel otherwise. The failure codes in changeLables enable
''' btnOK, so the user can close the window after any failed step.
''' </summary>
Public Class frmUpdateStatus
    ''' <summary>
    ''' Bound to changePercentage inside DownloadSQL just before the first progress report.
    ''' Control.Invoke with it runs the percentage update on the UI thread while the worker waits.
    ''' </summary>
    Dim showPercentage As DisplayPer
    ''' <summary>
    ''' Bound to changeLables as the first action of StartUpdate. Every step method calls
    ''' Invoke(showDispaly, ...), so that assignment must happen before any of them runs. Invoke
    ''' blocks the worker until the UI thread returns the Boolean result of changeLables.
    ''' </summary>
    Dim showDispaly As DisplaySafe
    ''' <summary>
    ''' Same shape as changeLables. type selects the screen change and blnStartStop picks the
    ''' started or finished look. cuspos and maxpos feed the progress bar, and filename feeds the
    ''' file label or carries a marker value.
    ''' </summary>
    Public Delegate Function DisplaySafe(ByVal type As String, ByVal blnStartStop As Object, ByVal cuspos As Integer, ByVal maxpos As Integer, ByVal filename As String) As Boolean
    ''' <summary>
    ''' Same shape as changePercentage; it receives the whole-number percent of the download.
    ''' </summary>
    Public Delegate Sub DisplayPer(ByVal val As Long)
    ''' <summary>
    ''' Set to 32 or 64 only by SqlDownloading and stays 0 until that runs. CLR_SMO_installation and
    ''' powershell_installation_WIN2003 act only on 32 or 64, so on a resumed run that never calls
    ''' SqlDownloading neither of them installs anything.
    ''' </summary>
    Dim OS_type As Integer
    ''' <summary>
    ''' Becomes True only at the very end of a successful DocsToFileStream. Load resets it, and
    ''' btnOK_Click turns it into OK or Cancel.
    ''' </summary>
    Dim blnUpdaterStatus As Boolean = False
    ''' <summary>
    ''' Holds the table of files that could not be copied. DocsToFileStream adds that table and may
    ''' merge ERROR.XML into it, so DS has no tables if the copy never started, which btnOK_Click
    ''' checks.
    ''' </summary>
    Dim DS As New DataSet

    ''' <summary>
    ''' Runs on the UI thread through showDispaly and applies one screen change per call, chosen by
    ''' type. Step keywords come in pairs: True shows the step's label, dots, spinner and message,
    ''' and False strikes the label through and swaps the spinner for the done image. The codes 1, 2
    ''' and 3 drive the progress bar and the file-name label of the document copy. Only UNRARFAILED
    ''' sets a return value; UnRARFile reads it, and every other case returns the default False.
    ''' </summary>
    Public Function changeLables(ByVal type As String, ByVal blnStartStop As Boolean, ByVal cuspos As Integer, ByVal maxpos As Integer, ByVal filename As String) As Boolean
        Try
            ' Upper-casing makes the keyword match case-insensitive; the numeric codes are
            ' unaffected by it.
            Select Case type.ToUpper(Cl)
                Case "1"
                    ' Code 1 sizes the bar for the copy. With cuspos 700 and maxpos 1500 the bar
                    ' runs from 1 to 1500 and shows 701, the first item still to copy.
                    prgFileTransfer.Properties.Minimum = 1
                    prgFileTransfer.Properties.Maximum = maxpos
                    prgFileTransfer.EditValue = cuspos + 1
                    ' Update forces an immediate repaint of the bar instead of waiting for a later
                    ' paint message.
                    prgFileTransfer.Update()
                Case "2"
                    ' Code 2 only moves the bar. DocsToFileStream passes the count done plus one,
                    ' and during the watched-file phase it adds the container count so the bar
                    ' carries on from where the container phase stopped.
                    prgFileTransfer.EditValue = cuspos
                    prgFileTransfer.Update()
                Case "3"
                    ' Code 3 shows the name of the file that is about to be read.
                    lblFilename.Text = filename
                    lblFilename.Update()
                Case "FILETRANSFER"
                    If blnStartStop Then
                        peFileTransfer_Process.Visible = True
                        lblFileTransfer.Visible = True
                        lblFileTransfer_Dot.Visible = True
                        lblFilename.Visible = True
                        lblFileTransfer_msg.Visible = True
                        prgFileTransfer.Visible = True
                        ' The two marker filenames switch the file label between the Collect_file
                        ' text and blank. DocsToFileStream sends the first marker before CalFolder
                        ' walks the folders and the second one after it.
                        If filename = "<1@#$1>" Then
                            lblFilename.Text = My.Resources.Collect_file
                            lblFilename.Update()
                        ElseIf filename = "<2@#$2>" Then
                            lblFilename.Text = ""
                            lblFilename.Update()
                        End If
                    Else
                        ' Finished look for the copy step. Because this is the last step of the
                        ' whole update, its finish call also enables btnOK.
                        lblFileTransfer.Font = New Font(Font.FontFamily, Font.Size, FontStyle.Strikeout, Font.Unit)
                        lblFileTransfer_Dot.Visible = False
                        lblFileTransferDone.Visible = True
                        peFileTransfer_Image.Visible = True
                        lblFileTransfer.Visible = True
                        lblFilename.Visible = False
                        lblFileTransfer_msg.Visible = False
                        peFileTransfer_Process.Visible = False
                        lblFileTransfer_Dot.Visible = False
                        btnOK.Enabled = True
                    End If
                Case "DOWNLOAD"
                    If blnStartStop Then
                        ' The start call resets the font and the text. After a failed unpack the
                        ' download can start again on a label that the previous False call already
                        ' struck through, and VALIDATION reuses these same controls with its own
                        ' text.
                        lblSQLDownload.Font = New Font(Font.FontFamily, Font.Size, FontStyle.Regular, Font.Unit)
                        lblSQLDownload.Text = My.Resources.DownloadSQL
                        lblSQLDownload.Visible = True
                        lblSQLDownload_dot.Visible = True
                        peSQLDownload_Process.Visible = True
                        lblSQLDownload_msg.Visible = True
                        lblSQLDownload_Per.Visible = True
                        peSQLDownload_Image.Visible = False
                        lblSQLDownload_Done.Visible = False
                    Else
                        lblSQLDownload.Font = New Font(Font.FontFamily, Font.Size, FontStyle.Strikeout, Font.Unit)
                        lblSQLDownload_dot.Visible = False
                        lblSQLDownload_Done.Visible = True
                        peSQLDownload_Image.Visible = True
                        peSQLDownload_Process.Visible = False
                        lblSQLDownload_msg.Visible = False
                    End If
                ' Reports a failed download. SqlDownloading returns False right after this, and
                ' StartUpdate then stops, so btnOK is enabled here to let the user close.
                Case "FAILSQL"
                    peSQLDownload_Process.Visible = False
                    ' The resource text takes line breaks as its three format arguments.
                    XtraMessageBox.Show(String.Format(My.Resources.M7, vbNewLine, vbNewLine, vbNewLine), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    btnOK.Enabled = True
                Case "UNINSTALL"
                    If blnStartStop Then
                        lblSqlUninstall.Visible = True
                        lblSQLUninstall_dot.Visible = True
                        peSQLUninstall_Process.Visible = True
                        lblSQLUnistall_msg.Visible = True
                    Else
                        lblSqlUninstall.Font = New Font(Font.FontFamily, Font.Size, FontStyle.Strikeout, Font.Unit)
                        lblSQLUninstall_dot.Visible = False
                        lblSQLUninstall_Done.Visible = True
                        peSQLUninstall_Image.Visible = True
                        peSQLUninstall_Process.Visible = False
                        lblSQLUnistall_msg.Visible = False
                    End If
                Case "INSTALL"
                    If blnStartStop Then
                        lblSqlInstall.Visible = True
                        lblSQLInstall_dot.Visible = True
                        peSQLInstall_Process.Visible = True
                        lblSQLInstall_msg.Visible = True
                    Else
                        lblSqlInstall.Font = New Font(Font.FontFamily, Font.Size, FontStyle.Strikeout, Font.Unit)
                        lblSQLInstall_dot.Visible = False
                        lblSQLInstall_Done.Visible = True
                        peSQLInstall_Image.Visible = True
                        peSQLInstall_Process.Visible = False
                        lblSQLInstall_msg.Visible = False
                    End If
                ' Hides the uninstall row that StartUpdate showed before unpacking, then asks the
                ' user through frmMessageUnrar.
                Case "UNRARFAILED"
                    lblSqlUninstall.Visible = False
                    lblSQLUninstall_dot.Visible = False
                    peSQLUninstall_Process.Visible = False
                    lblSQLUnistall_msg.Visible = False
                    ' A dialog result of OK returns True, and UnRARFile then deletes the archive
                    ' so a new download follows. Any other answer returns False, and UnRARFile
                    ' ends the program.
                    If (New frmMessageUnrar).ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        Return True
                    Else
                        Return False
                    End If
                ' VALIDATION reuses the download row with different text. It is sent on the path
                ' where an existing SQL Server is checked instead of downloaded.
                Case "VALIDATION"
                    If blnStartStop Then
                        lblSQLDownload.Text = My.Resources.ValidateSQLVersion
                        lblSQLDownload.Visible = True
                        lblSQLDownload_dot.Visible = True
                        peSQLDownload_Process.Visible = True
                        lblSQLDownload_msg.Visible = True
                    Else
                        lblSQLDownload.Font = New Font(Font.FontFamily, Font.Size, FontStyle.Strikeout, Font.Unit)
                        lblSQLDownload_dot.Visible = False
                        lblSQLDownload_Done.Visible = True
                        peSQLDownload_Image.Visible = True
                        peSQLDownload_Process.Visible = False
                        lblSQLDownload_msg.Visible = False
                    End If
                Case "UPDATESCRIPT"
                    If blnStartStop Then
                        lblDBUpgrade.Visible = True
                        lblDBUpgrade_dot.Visible = True
                        peDBUpgrade_Process.Visible = True
                        lblDBUpgrade_msg.Visible = True
                    Else
                        lblDBUpgrade.Font = New Font(Font.FontFamily, Font.Size, FontStyle.Strikeout, Font.Unit)
                        lblDBUpgrade_dot.Visible = False
                        lblDBUpgrade_Done.Visible = True
                        peDBUpgrade_Image.Visible = True
                        peDBUpgrade_Process.Visible = False
                        lblDBUpgrade_msg.Visible = False
                    End If
                ' validateCurrentSql shows its own message for most of its failures, so this case
                ' only stops the spinner and lets the user close.
                Case "FAILVALIDATION"
                    peSQLDownload_Process.Visible = False
                    btnOK.Enabled = True
                Case "UNINSTALLFAIL"
                    peSQLUninstall_Process.Visible = False
                    XtraMessageBox.Show(My.Resources.M8, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    btnOK.Enabled = True
                Case "INSTALLFAIL"
                    peSQLInstall_Process.Visible = False
                    btnOK.Enabled = True
                    XtraMessageBox.Show(String.Format(My.Resources.M4, vbNewLine), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Sent in place of the uninstall and install steps when blnInstallDBbyUs is False;
                ' it hides pnlUIProcess.
                Case "INSTALLBYUSFALSE"
                    pnlUIProcess.Visible = False
                Case "SCRIPTFAIL"
                    peDBUpgrade_Process.Visible = False
                    XtraMessageBox.Show(String.Format(My.Resources.M9, vbNewLine), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    btnOK.Enabled = True
                ' Hides the copy widgets but leaves the step label without strike-through, so the
                ' copy reads as unfinished.
                Case "FILETRANSFERFAIL"
                    prgFileTransfer.Visible = False
                    lblFileTransfer_msg.Visible = False
                    lblFilename.Visible = False
                    peFileTransfer_Process.Visible = False
                    XtraMessageBox.Show(String.Format(My.Resources.M10, vbNewLine), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    btnOK.Enabled = True
            End Select
            ' Lets pending paint and input messages run before control returns to the worker
            ' waiting in Invoke.
            Application.DoEvents()
        Catch ex As Exception
            ' Errors in a screen update are logged and shown only when show_error is set; the
            ' worker's step keeps running.
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Function


    ''' <summary>
    ''' Clears the finished flag and the file label before the worker starts, so nothing from an
    ''' earlier showing remains.
    ''' </summary>
    Private Sub frmUpdateStatus_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            blnUpdaterStatus = False
            lblFilename.Text = ""
            LoadApplicationIcon(Me)
            ' StartUpdate runs on its own thread so the form can keep painting during the long
            ' steps. It is a foreground thread, so the process stays alive until it returns. All
            ' of its screen changes come back to this form through Invoke.
            Dim th As New Threading.Thread(AddressOf Me.StartUpdate)
            th.Start()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Copies the document files into the database in two phases: CONTAINER rows first, then
    ''' WATCHFILEFOLDERSTRUCTURE rows. Each phase fetches windows of up to 500 rows through
    ''' GET_CONTAINERDATA and sends the files one at a time to UPDATEFILESTREAM. After each file,
    ''' LastProcessedID is set to its ID, and GET_FILEPOSITION turns that ID back into a row
    ''' position on the next run. A file whose read throws is still sent with a null DOCUMENT and is
    ''' recorded in DS and ERROR.XML. An error outside the per-file read sends FILETRANSFERFAIL and
    ''' returns False.
    ''' </summary>
    Private Function DocsToFileStream() As Boolean
        Dim fileID As String = ""
        Dim posStart As Integer = 0
        Dim fcnt As Integer = 0
        Dim wfcnt As Integer = 0
        Dim totalCnt As Integer
        ' Window size: each GET_CONTAINERDATA call asks for at most this many rows.
        Dim noofcuscompleted As Short = 500

        ' These are parallel lists that describe stored-procedure parameters by index. They are
        ' cleared together before each call, so entry n of every list belongs to the same
        ' parameter.
        Dim listParamNames As ArrayList
        Dim listParamValues As ArrayList
        Dim listDirections As ArrayList
        Dim listParamTypes As ArrayList
        Dim listOutputValues As ArrayList
        Dim listParamSizes As ArrayList

        Dim PhysicalDir As String
        ' Becomes the failed-files table, with one row per file whose read threw. Its columns are
        ' ID, NAME, DESC, PATH and NAMEPATH, and their captions come from resources for the
        ' frmFileNotTransferred list.
        Dim dt As DataTable = New DataTable
        Dim DR As DataRow

        Try
            ' Documents live under the Docs subfolder of DocsLocation. PhysicalDir ends with a
            ' separator, and the database paths used below are appended directly after it.
            PhysicalDir = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DocsLocation") & "\Docs\"

            ' The first marker puts the collecting text on the file label while CalFolder runs.
            Invoke(showDispaly, "FILETRANSFER", True, 0, 0, "<1@#$1>")
            WriteLogServer("Collecting file information process started.")
            ' CalFolder registers disk folders that are missing from FOLDERSTRUCTURE. Its result
            ' only decides which log line is written, and the copy continues either way.
            If CalFolder(PhysicalDir) = False Then
                WriteLogServer("Collecting file information process failed.")
            End If
            WriteLogServer("Collecting file information process successed.")
            Invoke(showDispaly, "FILETRANSFER", True, 0, 0, "<2@#$2>")

            ' All five columns are strings; this table is DS.Tables(0), the one every failure
            ' branch below writes to.
            dt.Columns.Add("ID", System.Type.GetType("System.String"))
            dt.Columns.Add("NAME", System.Type.GetType("System.String"))
            dt.Columns.Add("DESC", System.Type.GetType("System.String"))
            dt.Columns.Add("PATH", System.Type.GetType("System.String"))
            dt.Columns.Add("NAMEPATH", System.Type.GetType("System.String"))
            dt.Columns("ID").Caption = My.Resources.colID
            dt.Columns("NAME").Caption = My.Resources.colName
            dt.Columns("DESC").Caption = My.Resources.colDesc
            dt.Columns("PATH").Caption = My.Resources.colPath
            dt.Columns("NAMEPATH").Caption = My.Resources.colNamePath
            DS.Tables.Add(dt)

            listParamNames = New ArrayList()
            listParamValues = New ArrayList()
            listDirections = New ArrayList()
            listOutputValues = New ArrayList()
            listParamTypes = New ArrayList()
            listParamSizes = New ArrayList()

            ' A missing LastProcessedID is created empty, which means no file has been copied yet.
            ' Otherwise its value becomes fileID, the point to resume from.
            If Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("LastProcessedID") Is Nothing Then
                Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("LastProcessedID", "")
            Else
                fileID = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("LastProcessedID")
            End If

            ' Without a connection nothing can be copied, so the failure is shown at once.
            If OpenConn() = False Then
                Invoke(showDispaly, "FILETRANSFERFAIL", True, 0, 0, "")
                WriteLogServer("File Transfer  failed")
                Return False
            End If

            ' An ERROR.XML left by an interrupted run is read into DS before any new failures are
            ' added.
            If File.Exists(PhysicalDir & "\ERROR.XML") = True Then
                DS.ReadXml(PhysicalDir & "\ERROR.XML")
            End If

            'Get file count
            cmd = New SqlClient.SqlCommand
            ' The two counts give the upper bounds of the two phases.
            cmd.CommandText = "SELECT COUNT(*) FROM CONTAINER"
            cmd.Connection = conn
            fcnt = cmd.ExecuteScalar()
            cmd.Dispose()

            cmd = New SqlClient.SqlCommand
            cmd.CommandText = "SELECT COUNT(*) FROM WATCHFILEFOLDERSTRUCTURE"
            cmd.Connection = conn
            wfcnt = cmd.ExecuteScalar()
            cmd.Dispose()

            ' totalCnt is the bar maximum for both phases together; for example, 1200 container
            ' rows and 300 watched rows give 1500.
            totalCnt = fcnt + wfcnt

            ' Only a container ID, one not starting with WF, is converted here. GET_FILEPOSITION
            ' mode 1 gives the row position that becomes posStart, and the copy restarts at
            ' posStart + 1.
            If fileID <> "" Then
                If fileID.StartsWith("WF") = False Then
                    listParamNames.Add("MODE") : listParamValues.Add(1)
                    listParamNames.Add("FILEID") : listParamValues.Add(fileID)
                    Dim dtFileCount As DataTable = storeProcedureDataTable("GET_FILEPOSITION", listParamNames, listParamValues, Nothing)
                    If dtFileCount.Rows.Count > 0 Then
                        posStart = dtFileCount.Rows(0).Item(0)
                    End If
                    dtFileCount.Dispose()
                End If
            End If
            ' Sizes the bar from the resume point. posStart 700 out of 1500 shows 701.
            Invoke(showDispaly, "1", True, posStart, totalCnt, "")
            OptimizeMemory()

            WriteLogServer("Container file transfer started.")

            ' The container phase runs unless LastProcessedID already starts with WF, which marks
            ' that phase as finished. An empty value counts as not started.
            If Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("LastProcessedID").ToString.StartsWith("WF") = False Then
                ' logNo itself is never read. Each pass asks for rows posStart + 1 to posStart +
                ' 500, capped at fcnt, and the inner loop advances posStart once per row. With
                ' posStart 0 and fcnt 1200 the windows are 1–500, 501–1000 and 1001–1200.
                For logNo As Integer = posStart + 1 To fcnt
                    Dim FromNO As Integer = posStart + 1
                    Dim ToNO As Integer = posStart + noofcuscompleted

                    If ToNO > fcnt Then
                        ToNO = fcnt
                    End If

                    ' Clears the lists before the window query, because the per-file calls of the
                    ' previous window left their parameters in them.
                    listParamNames.Clear() : listParamValues.Clear() : listDirections.Clear() : listOutputValues.Clear() : listParamTypes.Clear() : listParamSizes.Clear()
                    listParamNames.Add("MODE") : listParamValues.Add(1)
                    listParamNames.Add("FROMNO") : listParamValues.Add(FromNO)
                    listParamNames.Add("TONO") : listParamValues.Add(ToNO)

                    ' The rows supply FILEID, FILENAME, FILEPATH and VERSIONS.
                    Dim dt2 As DataTable = storeProcedureDataTable("GET_CONTAINERDATA", listParamNames, listParamValues, Nothing)
                    For i As Integer = 0 To dt2.Rows.Count - 1
                        ' Shows the file name before its bytes are read.
                        Invoke(showDispaly, "3", True, posStart, totalCnt, dt2.Rows(i)("FILENAME").ToString)
                        listParamNames.Clear() : listParamValues.Clear() : listDirections.Clear() : listOutputValues.Clear() : listParamTypes.Clear() : listParamSizes.Clear()
                        ' FILEID is sent as a Char(15) input. DOCUMENT follows, and its value is
                        ' added in the Try below on every path, which keeps the six lists aligned.
                        listParamNames.Add("FILEID") : listParamValues.Add(dt2.Rows(i)("FILEID").ToString)
                        listDirections.Add(ParameterDirection.Input)
                        listParamTypes.Add(SqlDbType.Char)
                        listParamSizes.Add(15)

                        listParamNames.Add("DOCUMENT")
                        Dim byteArray() As Byte

                        Try
                            ' The disk path is FILEPATH plus the extension of FILENAME; FILEPATH
                            ' A\B with FILENAME report.pdf reads Docs\A\B.pdf. A missing file is
                            ' sent as DBNull and gets no failure row.
                            If File.Exists(PhysicalDir & dt2.Rows(i)("FILEPATH").ToString & IO.Path.GetExtension(dt2.Rows(i)("FILENAME").ToString)) = True Then
                                byteArray = GetBytesFromFile(PhysicalDir & dt2.Rows(i)("FILEPATH").ToString & IO.Path.GetExtension(dt2.Rows(i)("FILENAME").ToString))
                                listParamValues.Add(byteArray)
                            Else
                                byteArray = Nothing
                                listParamValues.Add(DBNull.Value)
                            End If
                        Catch exMem As OutOfMemoryException
                            DR = DS.Tables(0).NewRow()
                            DR("ID") = dt2.Rows(i)("FILEID").ToString
                            DR("NAME") = dt2.Rows(i)("FILENAME").ToString
                            DR("DESC") = My.Resources.LargeFile
                            DR("PATH") = PhysicalDir & dt2.Rows(i)("FILEPATH").ToString & IO.Path.GetExtension(dt2.Rows(i)("FILENAME").ToString)
                            cmd = New SqlClient.SqlCommand
                            ' NAMEPATH is filled by the database function DBO.NAMEPATH for this
                            ' file ID, for display in the failed-files list.
                            cmd.CommandText = "SELECT DBO.NAMEPATH(@FILEID,'X')"
                            cmd.Parameters.AddWithValue("@FILEID", dt2.Rows(i)("FILEID").ToString)
                            cmd.Connection = conn
                            DR("NAMEPATH") = cmd.ExecuteScalar()
                            cmd.Dispose()

                            DS.Tables(0).Rows.Add(DR)
                            ' The whole table is rewritten after every failure, so the list
                            ' survives if the run stops before the end.
                            DS.Tables(0).WriteXml(PhysicalDir & "\ERROR.XML")
                            byteArray = Nothing
                            listParamValues.Add(DBNull.Value)
                        Catch ex As Exception
                            DR = DS.Tables(0).NewRow()
                            DR("ID") = dt2.Rows(i)("FILEID").ToString
                            DR("NAME") = dt2.Rows(i)("FILENAME").ToString
                            DR("DESC") = ex.Message
                            DR("PATH") = PhysicalDir & dt2.Rows(i)("FILEPATH").ToString & IO.Path.GetExtension(dt2.Rows(i)("FILENAME").ToString)
                            cmd = New SqlClient.SqlCommand
                            cmd.CommandText = "SELECT DBO.NAMEPATH(@FILEID,'X')"
                            cmd.Parameters.AddWithValue("@FILEID", dt2.Rows(i)("FILEID").ToString)
                            cmd.Connection = conn
                            DR("NAMEPATH") = cmd.ExecuteScalar()
                            cmd.Dispose()

                            DS.Tables(0).Rows.Add(DR)
                            DS.Tables(0).WriteXml(PhysicalDir & "\ERROR.XML")
                            byteArray = Nothing
                            listParamValues.Add(DBNull.Value)
                        End Try

                        listDirections.Add(ParameterDirection.Input)
                        listParamTypes.Add(SqlDbType.VarBinary)
                        ' The declared size of DOCUMENT is the byte count, or 0 when DBNull is
                        ' sent.
                        Dim bytesize As Long
                        If byteArray IsNot Nothing Then
                            bytesize = byteArray.Length
                        Else
                            bytesize = 0
                        End If
                        listParamSizes.Add(bytesize)
                        ' UPDATEFILESTREAM is called for every row, including those sent with a
                        ' null DOCUMENT.
                        storeProcedureNonQuery("UPDATEFILESTREAM", listParamNames, listParamValues, listDirections, listOutputValues, listParamTypes, listParamSizes)
                        ' A file with more than one version also has rows in FILEVERSION whose
                        ' first 10 characters equal its FILEID, and each of those versions is
                        ' copied the same way.
                        If dt2.Rows(i)("VERSIONS") > 1 Then
                            ' The file ID is concatenated into the query text instead of being
                            ' passed as a parameter.
                            Dim dtFileVersion As DataTable = cmdDataTable("SELECT FILEID FROM FILEVERSION WHERE SUBSTRING(FILEID,1,10)='" & dt2.Rows(i)("FILEID").ToString & "'")
                            For verNo As Int16 = 0 To dtFileVersion.Rows.Count - 1
                                Invoke(showDispaly, "3", True, posStart, totalCnt, dt2.Rows(i)("FILENAME").ToString)
                                listParamNames.Clear() : listParamValues.Clear() : listDirections.Clear() : listOutputValues.Clear() : listParamTypes.Clear() : listParamSizes.Clear()
                                listParamNames.Add("FILEID") : listParamValues.Add(dtFileVersion.Rows(verNo)("FILEID").ToString)
                                listDirections.Add(ParameterDirection.Input)
                                listParamTypes.Add(SqlDbType.Char)
                                listParamSizes.Add(15)

                                listParamNames.Add("DOCUMENT")

                                Try
                                    ' A version file sits in the same folder as the current file
                                    ' and is named by the version's FILEID plus the file's
                                    ' extension. FILEPATH A\B, version ID V and report.pdf give
                                    ' Docs\A\V.pdf.
                                    If File.Exists(PhysicalDir & IO.Path.GetDirectoryName(dt2.Rows(i)("FILEPATH").ToString) & "\" & dtFileVersion.Rows(verNo)("FILEID").ToString & IO.Path.GetExtension(dt2.Rows(i)("FILENAME").ToString)) = True Then
                                        byteArray = GetBytesFromFile(PhysicalDir & IO.Path.GetDirectoryName(dt2.Rows(i)("FILEPATH").ToString) & "\" & dtFileVersion.Rows(verNo)("FILEID").ToString & IO.Path.GetExtension(dt2.Rows(i)("FILENAME").ToString))
                                        listParamValues.Add(byteArray)
                                    Else
                                        byteArray = Nothing
                                        listParamValues.Add(DBNull.Value)
                                    End If
                                Catch exMem As OutOfMemoryException
                                    DR = DS.Tables(0).NewRow()
                                    DR("ID") = dtFileVersion.Rows(verNo)("FILEID").ToString
                                    DR("NAME") = dt2.Rows(i)("FILENAME").ToString
                                    DR("DESC") = My.Resources.LargeFile
                                    DR("PATH") = PhysicalDir & IO.Path.GetDirectoryName(dt2.Rows(i)("FILEPATH").ToString) & "\" & dtFileVersion.Rows(verNo)("FILEID").ToString & IO.Path.GetExtension(dt2.Rows(i)("FILENAME").ToString)

                                    cmd = New SqlClient.SqlCommand
                                    cmd.CommandText = "SELECT DBO.NAMEPATH(@FILEID,'X')"
                                    ' NAMEPATH is looked up with the first 10 characters of the
                                    ' version ID, which is the owning file's ID.
                                    cmd.Parameters.AddWithValue("@FILEID", dtFileVersion.Rows(verNo)("FILEID").ToString.Substring(0, 10))
                                    cmd.Connection = conn
                                    DR("NAMEPATH") = cmd.ExecuteScalar()
                                    cmd.Dispose()

                                    DS.Tables(0).Rows.Add(DR)
                                    DS.Tables(0).WriteXml(PhysicalDir & "\ERROR.XML")
                                    byteArray = Nothing
                                    listParamValues.Add(DBNull.Value)
                                Catch ex As Exception
                                    DR = DS.Tables(0).NewRow()
                                    DR("ID") = dtFileVersion.Rows(verNo)("FILEID").ToString
                                    DR("NAME") = dt2.Rows(i)("FILENAME").ToString
                                    DR("DESC") = ex.Message
                                    DR("PATH") = PhysicalDir & IO.Path.GetDirectoryName(dt2.Rows(i)("FILEPATH").ToString) & "\" & dtFileVersion.Rows(verNo)("FILEID").ToString & IO.Path.GetExtension(dt2.Rows(i)("FILENAME").ToString)

                                    cmd = New SqlClient.SqlCommand
                                    cmd.CommandText = "SELECT DBO.NAMEPATH(@FILEID,'X')"
                                    cmd.Parameters.AddWithValue("@FILEID", dtFileVersion.Rows(verNo)("FILEID").ToString.Substring(0, 10))
                                    cmd.Connection = conn
                                    DR("NAMEPATH") = cmd.ExecuteScalar()
                                    cmd.Dispose()

                                    DS.Tables(0).Rows.Add(DR)
                                    DS.Tables(0).WriteXml(PhysicalDir & "\ERROR.XML")
                                    byteArray = Nothing
                                    listParamValues.Add(DBNull.Value)
                                End Try
                                listDirections.Add(ParameterDirection.Input)
                                listParamTypes.Add(SqlDbType.VarBinary)
                                If byteArray IsNot Nothing Then
                                    bytesize = byteArray.Length
                                Else
                                    bytesize = 0
                                End If
                                listParamSizes.Add(bytesize)
                                storeProcedureNonQuery("UPDATEFILESTREAM", listParamNames, listParamValues, listDirections, listOutputValues, listParamTypes, listParamSizes)
                            Next
                            dtFileVersion.Dispose()
                        End If
                        ' The position is saved only after the file and all of its versions have
                        ' been sent. GET_FILEPOSITION uses this value on the next run.
                        Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("LastProcessedID", dt2.Rows(i)("FILEID").ToString)
                        posStart = posStart + 1
                        ' The bar shows the count done plus one.
                        Invoke(showDispaly, "2", True, posStart + 1, totalCnt, dt2.Rows(i)("FILENAME").ToString)
                    Next
                    ' OptimizeMemory is called once after each window.
                    OptimizeMemory()
                Next
                WriteLogServer("Container file transfer completed.")
            End If

            ' When the container phase ends on an ID that starts with FL, the value is replaced by
            ' the plain marker WF. That marker makes the watched phase start at its first row and
            ' stops a rerun from repeating the container phase.
            If Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("LastProcessedID").ToString().StartsWith("FL") Then
                Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("LastProcessedID", "WF")
            End If

            posStart = 0
            ' Any value other than WF is taken as a resume point. GET_FILEPOSITION mode 2 converts
            ' fileID, which was read at the start of this method, into the watched-phase position.
            If Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("LastProcessedID").ToString() <> "WF" Then
                listParamNames.Add("MODE") : listParamValues.Add(2)
                listParamNames.Add("FILEID") : listParamValues.Add(fileID)
                Dim dtFileCount As DataTable = storeProcedureDataTable("GET_FILEPOSITION", listParamNames, listParamValues, Nothing)
                If dtFileCount.Rows.Count > 0 Then
                    posStart = dtFileCount.Rows(0).Item(0)
                End If
                dtFileCount.Dispose()
            End If

            WriteLogServer("WF file transfer started.")
            ' Uses the same sliding window as the container phase, this time bounded by wfcnt and
            ' requested with MODE 2.
            For logNo As Integer = posStart + 1 To wfcnt
                Dim FromNO As Integer = posStart + 1
                Dim ToNO As Integer = posStart + noofcuscompleted
                If ToNO > wfcnt Then
                    ToNO = wfcnt
                End If
                listParamNames.Clear() : listParamValues.Clear() : listDirections.Clear() : listOutputValues.Clear() : listParamTypes.Clear() : listParamSizes.Clear()
                listParamNames.Add("MODE") : listParamValues.Add(2)
                listParamNames.Add("FROMNO") : listParamValues.Add(FromNO)
                listParamNames.Add("TONO") : listParamValues.Add(ToNO)
                Dim dt2 As DataTable = storeProcedureDataTable("GET_CONTAINERDATA", listParamNames, listParamValues, Nothing)

                For i As Integer = 0 To dt2.Rows.Count - 1
                    ' Watched rows carry no file name, so the last segment of PHYSICALPATH is
                    ' shown instead.
                    Invoke(showDispaly, "3", True, posStart, totalCnt, IO.Path.GetFileName(dt2.Rows(i)("PHYSICALPATH").ToString))

                    listParamNames.Clear() : listParamValues.Clear() : listDirections.Clear() : listOutputValues.Clear() : listParamTypes.Clear() : listParamSizes.Clear()
                    ' Watched rows are keyed by FFID and stored under the WF subfolder at
                    ' PHYSICALPATH.
                    listParamNames.Add("FILEID") : listParamValues.Add(dt2.Rows(i)("FFID").ToString)
                    listDirections.Add(ParameterDirection.Input)
                    listParamTypes.Add(SqlDbType.Char)
                    listParamSizes.Add(15)
                    listParamNames.Add("DOCUMENT")
                    Dim byteArray() As Byte

                    Try
                        ' The file is read from PhysicalDir plus WF\ plus PHYSICALPATH; a missing
                        ' file is sent as DBNull without a failure row.
                        If File.Exists(PhysicalDir & "WF\" & dt2.Rows(i)("PHYSICALPATH").ToString) = True Then
                            byteArray = GetBytesFromFile(PhysicalDir & "WF\" & dt2.Rows(i)("PHYSICALPATH").ToString)
                            listParamValues.Add(byteArray)
                        Else
                            byteArray = Nothing
                            listParamValues.Add(DBNull.Value)
                        End If
                    Catch exMem As OutOfMemoryException
                        DR = DS.Tables(0).NewRow()
                        DR("ID") = dt2.Rows(i)("FFID").ToString
                        DR("NAME") = IO.Path.GetFileName(dt2.Rows(i)("PHYSICALPATH").ToString)
                        DR("DESC") = My.Resources.LargeFile
                        DR("PATH") = PhysicalDir & "WF\" & dt2.Rows(i)("PHYSICALPATH").ToString
                        DR("NAMEPATH") = PhysicalDir & "WF\" & dt2.Rows(i)("PHYSICALPATH").ToString
                        DS.Tables(0).Rows.Add(DR)
                        DS.Tables(0).WriteXml(PhysicalDir & "\ERROR.XML")
                        byteArray = Nothing
                        listParamValues.Add(DBNull.Value)
                    Catch ex As Exception
                        DR = DS.Tables(0).NewRow()
                        DR("ID") = dt2.Rows(i)("FFID").ToString
                        DR("NAME") = IO.Path.GetFileName(dt2.Rows(i)("PHYSICALPATH").ToString)
                        DR("DESC") = ex.Message
                        DR("PATH") = PhysicalDir & "WF\" & dt2.Rows(i)("PHYSICALPATH").ToString
                        DR("NAMEPATH") = PhysicalDir & "WF\" & dt2.Rows(i)("PHYSICALPATH").ToString
                        DS.Tables(0).Rows.Add(DR)
                        DS.Tables(0).WriteXml(PhysicalDir & "\ERROR.XML")
                        byteArray = Nothing
                        listParamValues.Add(DBNull.Value)
                    End Try

                    listDirections.Add(ParameterDirection.Input)
                    listParamTypes.Add(SqlDbType.VarBinary)
                    Dim bytesize As Long
                    If byteArray IsNot Nothing Then
                        bytesize = byteArray.Length
                    Else
                        bytesize = 0
                    End If
                    listParamSizes.Add(bytesize)
                    storeProcedureNonQuery("UPDATEFILESTREAM", listParamNames, listParamValues, listDirections, listOutputValues, listParamTypes, listParamSizes)
                    ' The FFID saved here is what a later run passes to GET_FILEPOSITION mode 2.
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("LastProcessedID", dt2.Rows(i)("FFID").ToString)
                    posStart = posStart + 1
                    ' The bar continues past the container phase; with fcnt 1200 and posStart 5 it
                    ' shows 1206.
                    Invoke(showDispaly, "2", True, fcnt + posStart + 1, totalCnt, IO.Path.GetFileName(dt2.Rows(i)("PHYSICALPATH").ToString))
                Next
                OptimizeMemory()
            Next
            WriteLogServer("WF file transfer completed.")

            ' Fills the bar to totalCnt and shows the copy step as finished, which also enables
            ' btnOK.
            Invoke(showDispaly, "2", True, totalCnt, totalCnt, "")
            Invoke(showDispaly, "FILETRANSFER", False, 0, 0, "")

            OptimizeMemory()

            WriteLogServer("File Transfer successfully")
            ' DBVERSION is written only after both phases are complete; it is the same value
            ' UpdateScript uses as its script version.
            cmdExecuteNonQuery("UPDATE SETTING SET DBVERSION='5.0.0930'", Nothing, Nothing, Nothing, Nothing)
            ' This is the only place the flag becomes True, which lets btnOK_Click return OK.
            blnUpdaterStatus = True
            Return True
        Catch ex As Exception
            ' Any error outside the per-file read lands here; LastProcessedID keeps the last file
            ' that was fully sent.
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
            Invoke(showDispaly, "FILETRANSFERFAIL", True, 0, 0, "")
            WriteLogServer("File Transfer  failed")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Entry point of the worker thread. It reads UpdateStep and runs the remaining steps in order:
    ''' download and unpack, uninstall, install and attach, scripts, then the document copy. After
    ''' the download StartUpdate writes 1 itself; UnRARFile, UnInstall, SQLinstallation and
    ''' UpdateScript write 2 to 6 on success, so a crash leaves the value at the last finished step.
    ''' On a failure the matching code is sent to changeLables and the method returns. Only the
    ''' download-and-unpack loop retries.
    ''' </summary>
    Public Sub StartUpdate()
        Dim Step1 As String = ""
        Try
            ' This must come first, because every Invoke below and inside the step methods uses
            ' this delegate.
            showDispaly = AddressOf changeLables
            ' A missing UpdateStep is created empty, which marks a fresh run.
            If Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("UpdateStep") Is Nothing Then
                Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("UpdateStep", "")
            Else
                Step1 = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("UpdateStep")
            End If

            ' An empty value means no step has finished yet.
            If Step1 = "" Then 'fresh updater
                If blnInstallDBbyUs Then
                    ' Download and unpack repeat until unpacking succeeds. After a failed unpack
                    ' that the user agrees to retry, the archive is deleted, so the next
                    ' SqlDownloading fetches it again. A refusal ends the program inside
                    ' UnRARFile. The UNINSTALL row is shown before unpacking, so the unpack
                    ' appears as part of that row.
                    Do
                        If SqlDownloading() = False Then
                            WriteLogServer("SQL download failed")
                            Exit Sub
                        Else
                            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("UpdateStep", 1)
                            WriteLogServer("SQL downloaded successfully")
                            Invoke(showDispaly, "UNINSTALL", True, 0, 0, "")
                        End If
                    Loop Until UnRARFile() = True
                Else
                    ' When the engine is not installed by this updater, the existing SQL Server
                    ' must pass validateCurrentSql instead of being downloaded.
                    If validateCurrentSql() = False Then
                        Invoke(showDispaly, "FAILVALIDATION", False, 0, 0, "")
                        WriteLogServer("Current SQL validation failed")
                        Exit Sub
                    Else
                        WriteLogServer("Current SQL Validation success")
                    End If
                End If

                ' Uninstall comes before install, so a new instance replaces the previous one.
                If blnInstallDBbyUs Then
                    If UnInstall() = False Then
                        Invoke(showDispaly, "UNINSTALLFAIL", False, 0, 0, "")
                        Exit Sub
                    End If

                    If SQLinstallation() = False Then
                        Invoke(showDispaly, "INSTALLFAIL", False, 0, 0, "")
                        Exit Sub
                    End If
                Else
                    ' No engine work is done on this path; the rows for it are hidden.
                    Invoke(showDispaly, "INSTALLBYUSFALSE", True, 0, 0, "")
                End If
                ' The scripts must finish before the copy, because the copy calls procedures that
                ' the scripts create.
                If UpdateScript() = False Then
                    Invoke(showDispaly, "SCRIPTFAIL", False, 0, 0, "")
                    Exit Sub
                End If
                If DocsToFileStream() = False Then
                    Invoke(showDispaly, "FILETRANSFERFAIL", False, 0, 0, "")
                    Exit Sub
                End If
            Else
                ' Resume from the last finished step. Each case first sends start/finish pairs for
                ' the steps already done so their rows show as finished, then runs the remaining
                ' steps from that point.
                Select Case Step1
                    Case 1
                        ' Case 1: the archive was downloaded, so only the finished download row is
                        ' shown.
                        Invoke(showDispaly, "DOWNLOAD", True, 0, 0, "")
                        Invoke(showDispaly, "DOWNLOAD", False, 0, 0, "")
                        Invoke(showDispaly, "UNINSTALL", True, 0, 0, "")
                        ' If the archive no longer unpacks, the same download-and-unpack loop as
                        ' on a fresh run follows.
                        If UnRARFile() = False Then
                            Do
                                If SqlDownloading() = False Then
                                    WriteLogServer("SQL download failed")
                                    Exit Sub
                                Else
                                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("UpdateStep", 1)
                                    WriteLogServer("SQL download successfully")
                                    Invoke(showDispaly, "UNINSTALL", True, 0, 0, "")
                                End If
                            Loop Until UnRARFile() = True
                        End If

                        If UnInstall() = False Then
                            Invoke(showDispaly, "UNINSTALLFAIL", False, 0, 0, "")
                            Exit Sub
                        End If
                        If SQLinstallation() = False Then
                            Invoke(showDispaly, "INSTALLFAIL", False, 0, 0, "")
                            Exit Sub
                        End If
                        If UpdateScript() = False Then
                            Invoke(showDispaly, "SCRIPTFAIL", False, 0, 0, "")
                            Exit Sub
                        End If
                        If DocsToFileStream() = False Then
                            Invoke(showDispaly, "FILETRANSFERFAIL", False, 0, 0, "")
                            Exit Sub
                        End If
                    ' Case 2: setup has already been unpacked, so the run continues with the
                    ' uninstall.
                    Case 2
                        Invoke(showDispaly, "UNINSTALL", True, 0, 0, "")
                        If UnInstall() = False Then
                            Invoke(showDispaly, "UNINSTALLFAIL", False, 0, 0, "")
                            Exit Sub
                        End If
                        If SQLinstallation() = False Then
                            Invoke(showDispaly, "INSTALLFAIL", False, 0, 0, "")
                            Exit Sub
                        End If
                        If UpdateScript() = False Then
                            Invoke(showDispaly, "SCRIPTFAIL", False, 0, 0, "")
                            Exit Sub
                        End If
                        If DocsToFileStream() = False Then
                            Invoke(showDispaly, "FILETRANSFERFAIL", False, 0, 0, "")
                            Exit Sub
                        End If
                    ' Case 3: the uninstall is done. SQLinstallation skips setup when the service
                    ' already exists, so a run that stopped after setup goes on to starting the
                    ' services.
                    Case 3
                        Invoke(showDispaly, "UNINSTALL", True, 0, 0, "")
                        Invoke(showDispaly, "UNINSTALL", False, 0, 0, "")
                        If SQLinstallation() = False Then
                            Invoke(showDispaly, "INSTALLFAIL", False, 0, 0, "")
                            Exit Sub
                        End If
                        If UpdateScript() = False Then
                            Invoke(showDispaly, "SCRIPTFAIL", False, 0, 0, "")
                            Exit Sub
                        End If
                        If DocsToFileStream() = False Then
                            Invoke(showDispaly, "FILETRANSFERFAIL", False, 0, 0, "")
                            Exit Sub
                        End If
                    ' Case 4: the engine is installed but the attach failed. Only dbAttach is
                    ' retried, and this case writes UpdateStep 5 itself because SQLinstallation is
                    ' not called.
                    Case 4 'Attach failed due to database not present
                        Invoke(showDispaly, "UNINSTALL", True, 0, 0, "")
                        Invoke(showDispaly, "UNINSTALL", False, 0, 0, "")
                        Invoke(showDispaly, "INSTALL", True, 0, 0, "")
                        If dbAttach() = False Then
                            Invoke(showDispaly, "INSTALLFAIL", False, 0, 0, "")
                            Exit Sub
                        Else
                            Invoke(showDispaly, "INSTALL", False, 0, 0, "")
                            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("UpdateStep", 5)
                        End If
                        If UpdateScript() = False Then
                            Invoke(showDispaly, "SCRIPTFAIL", False, 0, 0, "")
                            Exit Sub
                        End If
                        If DocsToFileStream() = False Then
                            Invoke(showDispaly, "FILETRANSFERFAIL", False, 0, 0, "")
                            Exit Sub
                        End If
                    ' Case 5: install and attach are done, so the scripts run next.
                    Case 5
                        Invoke(showDispaly, "UNINSTALL", True, 0, 0, "")
                        Invoke(showDispaly, "UNINSTALL", False, 0, 0, "")
                        Invoke(showDispaly, "INSTALL", True, 0, 0, "")
                        Invoke(showDispaly, "INSTALL", False, 0, 0, "")
                        If UpdateScript() = False Then
                            Invoke(showDispaly, "SCRIPTFAIL", False, 0, 0, "")
                            Exit Sub
                        End If
                        If DocsToFileStream() = False Then
                            Invoke(showDispaly, "FILETRANSFERFAIL", False, 0, 0, "")
                            Exit Sub
                        End If
                    ' Case 6: the scripts are done, so only the document copy runs;
                    ' LastProcessedID takes it to the file where it stopped.
                    Case 6
                        Invoke(showDispaly, "UNINSTALL", True, 0, 0, "")
                        Invoke(showDispaly, "UNINSTALL", False, 0, 0, "")
                        Invoke(showDispaly, "INSTALL", True, 0, 0, "")
                        Invoke(showDispaly, "INSTALL", False, 0, 0, "")
                        Invoke(showDispaly, "UPDATESCRIPT", True, 0, 0, "")
                        Invoke(showDispaly, "UPDATESCRIPT", False, 0, 0, "")
                        If DocsToFileStream() = False Then
                            Invoke(showDispaly, "FILETRANSFERFAIL", False, 0, 0, "")
                            Exit Sub
                        End If
                End Select
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread through showPercentage; any error is ignored so a bad value never
    ''' stops the download.
    ''' </summary>
    Public Sub changePercentage(ByVal Val As Int16)
        Try
            lblSQLDownload_Per.Text = Val & "%"
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure the setup archive is available. It returns True at once when SQL.RAR is present,
    ''' skips the download when SETUP.exe was already unpacked, and otherwise downloads the archive.
    ''' A failed download deletes any partial SQL.RAR, because the early existence check would
    ''' otherwise accept it on the next call. An unexpected error returns the default False without
    ''' logging.
    ''' </summary>
    Public Function SqlDownloading() As Boolean
        Try
            ' OS_type is used by the download request and by later installer choices.
            If is64Bit() Then
                OS_type = 64
            Else
                OS_type = 32
            End If

            If OS_type = 32 Then
                Try
                    ' Errors creating the SQL folder are ignored here.
                    If Directory.Exists(Application.StartupPath & "\SQL") = False Then
                        Directory.CreateDirectory(Application.StartupPath & "\SQL")
                    End If
                Catch ex As Exception

                End Try
                ' An archive that is already present is taken as complete, which is why failed
                ' downloads delete it.
                If File.Exists(Application.StartupPath & "\SQL" & "\" & "SQL.RAR") Then
                    WriteLogServer("SQL RAR file is already exist")
                    Return True
                End If
                ' SETUP.exe being present means an earlier unpack succeeded, so nothing needs
                ' downloading.
                If File.Exists(Application.StartupPath & "\SQL" & "\" & "SETUP.exe") = False Then
                    Invoke(showDispaly, "DOWNLOAD", True, 0, 0, "")
                    If DownloadSQL() = False Then
                        ' Removes the partial archive left by the failed download.
                        If File.Exists(Application.StartupPath & "\SQL" & "\" & "SQL.RAR") Then
                            Try
                                File.Delete(Application.StartupPath & "\SQL" & "\" & "SQL.RAR")
                            Catch ex As Exception

                            End Try
                        End If
                        Invoke(showDispaly, "FAILSQL", False, 0, 0, "")
                        Return False
                    End If
                    Invoke(showDispaly, "DOWNLOAD", False, 0, 0, "")
                End If
            Else
                ' The 64-bit branch makes the same checks and sends the same screen codes.
                If File.Exists(Application.StartupPath & "\SQL" & "\" & "SQL.RAR") Then
                    Return True
                End If
                If File.Exists(Application.StartupPath & "\SQL" & "\" & "SETUP.exe") = False Then
                    Invoke(showDispaly, "DOWNLOAD", True, 0, 0, "")
                    If DownloadSQL() = False Then
                        If File.Exists(Application.StartupPath & "\SQL" & "\" & "SQL.RAR") Then
                            Try
                                File.Delete(Application.StartupPath & "\SQL" & "\" & "SQL.RAR")
                            Catch ex As Exception

                            End Try
                        End If
                        Invoke(showDispaly, "FAILSQL", False, 0, 0, "")
                        Return False
                    End If
                    Invoke(showDispaly, "DOWNLOAD", False, 0, 0, "")
                End If
            End If

            Return True
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Sends a request to the redirect endpoint with OS_type as a query value and reads the
    ''' download location from a response header named Link, without reading the body. The overload
    ''' then saves that location to SQL.RAR and returns its result; when no Link header is found the
    ''' method returns False.
    ''' </summary>
    Public Function DownloadSQL() As Boolean
        Dim sURL As String = String.Empty
        Try
            Dim request As System.Net.HttpWebRequest
            Dim response As System.Net.HttpWebResponse = Nothing

            Try
                ' A failed request or a non-success response throws here, and the method returns
                ' False after logging.
                request = DirectCast(System.Net.WebRequest.Create("http://downloads.example/redir/shared/SQL2008ADV.php?OS_type=" & OS_type), System.Net.HttpWebRequest)
                request.UseDefaultCredentials = True
                request.UserAgent = "Melranex"
                response = DirectCast(request.GetResponse(), System.Net.HttpWebResponse)
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                Return False
            End Try

            ' Checking Response
            Dim arrHeaders() As String = Split(response.Headers.ToString, vbCrLf, , vbBinaryCompare)
            ' WebHeaderCollection.ToString gives one "Name: value" line per header, each ending in
            ' CRLF. The empty entries produced by the trailing breaks are skipped.
            For i As Integer = 0 To arrHeaders.Length - 1
                If arrHeaders(i) <> "" Then
                    ' The first header whose first four characters read LINK in any case wins.
                    ' Substring(6) drops the name, colon and space, so "Link: X" yields X.
                    If StrComp(arrHeaders(i).Substring(0, 4).ToUpper(Cl), "LINK", vbTextCompare) = 0 Then
                        sURL = arrHeaders(i).Substring(6)
                        sURL = sURL.Trim
                        Exit For
                    End If
                End If
            Next

            ' Only the headers were needed, so the response is closed and the request aborted
            ' without reading the body.
            response.Close()

            ' Aborting the request to prevent network load
            request.Abort()
            request = Nothing

            ' Both architectures save to the same SQL.RAR path; the architecture only changes the
            ' URL that was requested.
            If sURL IsNot String.Empty Then
                If OS_type = 32 Then
                    Return DownloadSQL(sURL, Application.StartupPath & "\SQL" & "\" & "SQL.RAR")
                ElseIf OS_type = 64 Then
                    Return DownloadSQL(sURL, Application.StartupPath & "\SQL" & "\" & "SQL.RAR")
                End If
            Else
                ' No Link header was found, so there is nothing to download.
                Return False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Streams the body at fleName into whereToSave in reads of up to 4096 bytes, overwriting any
    ''' existing file, and reports progress through showPercentage. It returns True once the stream
    ''' ends; request, read and write errors are logged and return False.
    ''' </summary>
    Public Function DownloadSQL(ByVal fleName As String, ByVal whereToSave As String)
        Try
            Dim request As System.Net.HttpWebRequest

            Dim response As System.Net.HttpWebResponse = Nothing

            Try
                ' fleName holds the URL taken from the Link header.
                request = DirectCast(System.Net.WebRequest.Create(fleName), System.Net.HttpWebRequest)
                request.UseDefaultCredentials = True
                request.UserAgent = "Melranex"
                response = DirectCast(request.GetResponse(), System.Net.HttpWebResponse)
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                Return False
            End Try

            ' Binding happens here, so progress can only be reported from this method onward.
            showPercentage = AddressOf changePercentage

            ' Find the data size
            Dim FileSize As Long = response.ContentLength
            ' A running byte total that feeds the percentage.
            Dim FileByte As Long
            'Download in chunks
            Using response
            ' Using closes the response and the file even when a read or write throws.
            Using fs As New System.IO.FileStream(whereToSave, IO.FileMode.Create)

            Do While True
                ' Try to read the data
                Dim buffer(4095) As Byte
                ' Read returns 0 only at the end of the stream. A smaller positive count is
                ' normal, and only that many bytes are written.
                Dim sizeOfPacket As Long = response.GetResponseStream.Read(buffer, 0, 4096)
                FileByte += sizeOfPacket
                ' Percent of ContentLength; 50,000,000 bytes out of 200,000,000 gives 25.
                Dim PercentDone As Long = (FileByte * 100 / FileSize)
                Invoke(showPercentage, PercentDone)
                If sizeOfPacket = 0 Then
                    ' The final pass forces 100 regardless of the rounding above.
                    Invoke(showPercentage, 100)
                    Exit Do
                Else
                    fs.Write(buffer, 0, sizeOfPacket)
                End If
            Loop

            End Using
            End Using
            ' Aborts the request once the body has been saved.
            request.Abort() : request = Nothing
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Unpacks SQL.rar into the startup folder unless SETUP.exe is already under SQL, then deletes
    ''' the archive and sets UpdateStep to 2. On failure the user decides through the UNRARFAILED
    ''' dialog. OK deletes the archive, clears UpdateStep and returns False so the caller downloads
    ''' again; any other answer ends the whole program with End.
    ''' </summary>
    Public Function UnRARFile() As Boolean
        Try
            ' Skipped when setup has already been unpacked, as on a resumed run.
            If File.Exists(Application.StartupPath & "\SQL" & "\" & "SETUP.exe") = False Then
                ' The archive is expected under the SQL subfolder, where SqlDownloading saves it.
                Dim rD As New RARNET.Decompressor(Application.StartupPath & "\SQL" & "\" & "SQL.rar")
                System.Threading.Thread.Sleep(30)
                rD.UnPackAll(Application.StartupPath)
                If File.Exists(Application.StartupPath & "\SQL" & "\" & "SQL.rar") Then
                    System.IO.File.Delete(Application.StartupPath & "\SQL" & "\" & "SQL.rar")
                End If
            End If
            WriteLogServer("UNRAR Success")
            ' Step 2 is written even when unpacking was skipped because SETUP.exe already existed.
            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("UpdateStep", 2)
            Return True
        Catch ex As Exception
            WriteLogServer("UNRAR failed")
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
            ' Invoke returns the Boolean from the UNRARFAILED case, which is the user's answer.
            If Invoke(showDispaly, "UNRARFAILED", False, 0, 0, "") = True Then
                Try
                    If File.Exists(Application.StartupPath & "\SQL" & "\" & "SQL.rar") Then
                        File.Delete(Application.StartupPath & "\SQL" & "\" & "SQL.rar")
                    End If
                Catch ex2 As Exception
                    WriteLogServer("Fail to romove SQL.rar file because: " & ex2.ToString)
                End Try
                Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("UpdateStep", "")
                Return False
            Else
                End
            End If
        End Try
    End Function

    ''' <summary>
    ''' Installs the SQL Server CLR types package and then the shared management objects package for
    ''' the architecture in OS_type. Each runs quietly with /q, and the method waits for it to exit.
    ''' Errors are only logged, and with OS_type 0 nothing is installed.
    ''' </summary>
    Public Sub CLR_SMO_installation()
        Try
            If OS_type = 32 Then
                ' The packages are read from the startup folder; WaitForExit keeps the two
                ' installs in sequence.
                Process.Start(Application.StartupPath & "\" & "SQLSysClrTypes_X86.msi", "/q").WaitForExit()
                Process.Start(Application.StartupPath & "\" & "SharedManagementObjects_X86.msi", "/q").WaitForExit()
            ElseIf OS_type = 64 Then
                Process.Start(Application.StartupPath & "\" & "SQLSysClrTypes_X64.msi", "/q").WaitForExit()
                Process.Start(Application.StartupPath & "\" & "SharedManagementObjects_X64.msi", "/q").WaitForExit()
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the updater-installed SQL Server instance before the new install. Nothing is removed
    ''' when blnInstallDBbyUs is False or the service is already absent. Otherwise services are
    ''' stopped and CreateSafePoint runs on the database path first. The external helper runs only
    ''' when chkValidation fails, and the service must be gone afterwards. Both successful returns
    ''' write UpdateStep 3.
    ''' </summary>
    Public Function UnInstall() As Boolean
        Dim is64bitUn As Boolean = False
        Try
            ' When the engine is not the updater's, this step only shows as finished and records
            ' step 3.
            If blnInstallDBbyUs Then
                ' An absent service counts as already uninstalled.
                If checkSQLServiceExists() = False Then
                    WriteLogServer("Uninstall could not find MELRANEX service")
                    Invoke(showDispaly, "UNINSTALL", False, 0, 0, "")
                    Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("UpdateStep", 3)
                    WriteLogServer("SQL un-installed successfully")
                    Return True
                End If

                ' A failed chkValidation is what triggers the external uninstall; an instance that
                ' passes stays in place.
                If chkValidation() = False Then
                    is64bitUn = True
                End If

                ' The path is read before the services stop and is passed to CreateSafePoint.
                dbPath = getDBPath(InstanceName, saPwd, DBName, "DB", "sa", False)
                WriteLogServer("SQL DB Path for Createsafepoint is : " & dbPath)
                ' Stopping all services before CreateSafePoint keeps them from using the database
                ' files while the safe point is taken.
                Stop_Service(Service.All)
                CreateSafePoint(dbPath)

                ' The helper receives argument U and is awaited before the service check.
                If is64bitUn Then
                    WriteLogServer("Call 64bit exe for uninstall")
                    Dim procUn As New ProcessStartInfo
                    procUn.FileName = Application.StartupPath & "\" & "64bitHelper.exe"
                    procUn.Arguments = "U"
                    Process.Start(procUn).WaitForExit()

                    ' The uninstall counts as successful only if the service no longer exists.
                    If checkSQLServiceExists() = True Then
                        WriteLogServer("SQL un-installation failed from check services")
                        Return False
                    End If
                End If
            End If
            ' The success screen change and UpdateStep 3 are reached without an uninstall when
            ' blnInstallDBbyUs is False or validation passed.
            Invoke(showDispaly, "UNINSTALL", False, 0, 0, "")
            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("UpdateStep", 3)
            WriteLogServer("SQL un-installed successfully")
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
            WriteLogServer("SQL un-installation failed")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Decides silently whether the existing instance can stay. It returns True only when
    ''' getDBVersion() exceeds 9, chkFileStreamStatus returns neither 1 nor 3, and chkFullTextStatus
    ''' is True. Exceptions return False.
    ''' </summary>
    Public Function chkValidation() As Boolean
        Try
            Dim FileStreamStatus As Integer

            ' A value of 9 or less fails immediately.
            If getDBVersion() > 9 Then
                FileStreamStatus = chkFileStreamStatus(InstanceName, saPwd, DBName)
                ' Status 1 and status 3 fail the check.
                If FileStreamStatus = 1 Then
                    WriteLogServer("Filestream is not enabled check while uninstall sql")
                    Return False
                Else
                    ' Status 2 is only logged and the check continues.
                    If FileStreamStatus = 2 Then
                        WriteLogServer("Selected database already contains Melranex filestream. check while uninstall sql")
                    Else
                        If FileStreamStatus = 3 Then
                            WriteLogServer("error while check file stream exist or not call from uninstall sql")
                            Return False
                        End If
                    End If
                End If

                ' Full-text must also be enabled.
                If chkFullTextStatus(InstanceName, saPwd) = False Then
                    WriteLogServer("Fulltext is not enabled while check from uninstall proccess")
                    Return False
                End If
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLogServer("Error while check validation during unistall process")
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks a SQL Server that the updater did not install, using the same rules as chkValidation.
    ''' It first tries to enable filestream and shows a message for the version, filestream-disabled
    ''' and full-text failures. When blnInstallDBbyUs is True no check runs and only the VALIDATION
    ''' start and finish are shown. The finish call is reached only on success.
    ''' </summary>
    Public Function validateCurrentSql() As Boolean
        Try
            Invoke(showDispaly, "VALIDATION", True, 0, 0, "")
            Dim FileStreamStatus As Integer
            ' An updater-installed engine needs no validation here.
            If blnInstallDBbyUs = False Then
                If getDBVersion() > 9 Then
                    ' For a named instance such as HOST\INST only INST is passed; a name without a
                    ' backslash skips the call.
                    If InstanceName.ToString.Contains("\") Then
                        enableFileStream(InstanceName.ToString.Split("\")(1).ToString)
                    End If
                    ' Filestream is checked after the attempt to enable it, so the result reflects
                    ' that attempt.
                    FileStreamStatus = chkFileStreamStatus(InstanceName, saPwd, DBName)
                    If FileStreamStatus = 1 Then
                        XtraMessageBox.Show(String.Format(My.Resources.M1, vbNewLine), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        WriteLogServer("Filestream is not enabled")
                        Return False
                    Else
                        If FileStreamStatus = 2 Then
                            WriteLogServer("Selected database already contains Melranex filestream. Melranex will automatically attached the existing filestream")
                        Else
                            If FileStreamStatus = 3 Then
                                WriteLogServer("Error while configuring filestream. Please retry")
                                Return False
                            End If
                        End If
                    End If

                    If chkFullTextStatus(InstanceName, saPwd) = False Then
                        XtraMessageBox.Show(String.Format(My.Resources.M2, vbNewLine), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        WriteLogServer("Fulltext is not enabled")
                        Return False
                    End If
                Else
                    ' getDBVersion() was 9 or less.
                    XtraMessageBox.Show(My.Resources.M3, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    WriteLogServer("Not a valid database version")
                    Return False
                End If
            End If
            ' Marks validation as finished on the shared download row.
            Invoke(showDispaly, "VALIDATION", False, 0, 0, "")
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Installs and starts the updater's SQL Server instance when blnInstallDBbyUs is set, then
    ''' attaches the database. It stops three services, installs CLR types and SMO and, on Server
    ''' 2003 or XP, an update package, then builds the unattended setup arguments. UpdateStep
    ''' becomes 4 before the attach and 5 after it. When the engine is not the updater's it only
    ''' records step 5.
    ''' </summary>
    Public Function SQLinstallation() As Boolean
        Dim argSQL As String
        Try
            Invoke(showDispaly, "INSTALL", True, 0, 0, "")
            ' None of the install work runs for a server the updater does not own.
            If blnInstallDBbyUs Then
                Stop_Service(Service.FileServer)
                Stop_Service(Service.Misc_Service)
                Stop_Service(Service.OCRService)

                ' CLR types and SMO are installed before setup runs.
                CLR_SMO_installation()



                ' OSFullName decides which update package powershell_installation_WIN2003 runs.
                If My.Computer.Info.OSFullName.ToString.Contains("Windows Server 2003") Then
                    powershell_installation_WIN2003("SERVER")
                ElseIf My.Computer.Info.OSFullName.ToString.Contains("Windows XP") Then
                    powershell_installation_WIN2003("XP")
                End If


                ' On Windows Server 2003 the full-text service runs under an account that the user
                ' enters, and cancelling that dialog ends the program. Elsewhere both services run
                ' as NT AUTHORITY\System.
                If chkWin2003Domain() Then
                    Dim userName As String
                    Dim userPwd As String
                    Dim frm As New frmUserInformation

                    ' The name and password are trimmed and passed to setup as FTSVCACCOUNT and
                    ' FTSVCPASSWORD.
                    If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        userName = frm.txtUserName.Text.Trim
                        userPwd = frm.txtPassword.Text.Trim
                        ' The tr-TR culture adds the Turkish_CI_AS collation; every other culture
                        ' omits /SQLCOLLATION.
                        Select Case blnCulture
                            Case "tr-TR"
                                argSQL = " /q /AddCurrentUserAsSQLAdmin /ACTION=Install /FEATURES=SQLEngine,FullText /INSTANCENAME=melranex /NPENABLED=1 /TCPENABLED=1 /SECURITYMODE=SQL /SAPWD=" & saPwd & " /SQLSVCACCOUNT=""NT AUTHORITY\System"" /SQLSVCSTARTUPTYPE=Automatic /FTSVCACCOUNT=""" & userName & """  /FTSVCPASSWORD=" & userPwd & " /BROWSERSVCSTARTUPTYPE=Automatic /FTSVCSTARTUPTYPE=Automatic /IACCEPTSQLSERVERLICENSETERMS=TRUE /FILESTREAMLEVEL=1 /SQLCOLLATION=Turkish_CI_AS /hideconsole"
                            Case Else
                                argSQL = " /q /AddCurrentUserAsSQLAdmin /ACTION=Install /FEATURES=SQLEngine,FullText /INSTANCENAME=melranex /NPENABLED=1 /TCPENABLED=1 /SECURITYMODE=SQL /SAPWD=" & saPwd & " /SQLSVCACCOUNT=""NT AUTHORITY\System"" /SQLSVCSTARTUPTYPE=Automatic /FTSVCACCOUNT=""" & userName & """  /FTSVCPASSWORD=" & userPwd & " /BROWSERSVCSTARTUPTYPE=Automatic /FTSVCSTARTUPTYPE=Automatic /IACCEPTSQLSERVERLICENSETERMS=TRUE /FILESTREAMLEVEL=1 /hideconsole"
                        End Select
                    Else
                        End
                    End If
                Else
                    Select Case blnCulture
                        Case "tr-TR"
                            argSQL = " /q /AddCurrentUserAsSQLAdmin /ACTION=Install /FEATURES=SQLEngine,FullText /INSTANCENAME=melranex /NPENABLED=1 /TCPENABLED=1 /SECURITYMODE=SQL /SAPWD=" & saPwd & " /SQLSVCACCOUNT=""NT AUTHORITY\System"" /SQLSVCSTARTUPTYPE=Automatic /FTSVCACCOUNT=""NT AUTHORITY\System"" /BROWSERSVCSTARTUPTYPE=Automatic /FTSVCSTARTUPTYPE=Automatic /IACCEPTSQLSERVERLICENSETERMS=TRUE /FILESTREAMLEVEL=1 /SQLCOLLATION=Turkish_CI_AS /hideconsole"
                        Case Else
                            argSQL = " /q /AddCurrentUserAsSQLAdmin /ACTION=Install /FEATURES=SQLEngine,FullText /INSTANCENAME=melranex /NPENABLED=1 /TCPENABLED=1 /SECURITYMODE=SQL /SAPWD=" & saPwd & " /SQLSVCACCOUNT=""NT AUTHORITY\System"" /SQLSVCSTARTUPTYPE=Automatic /FTSVCACCOUNT=""NT AUTHORITY\System"" /BROWSERSVCSTARTUPTYPE=Automatic /FTSVCSTARTUPTYPE=Automatic /IACCEPTSQLSERVERLICENSETERMS=TRUE /FILESTREAMLEVEL=1 /hideconsole"
                    End Select
                End If
                ' Setup runs only when the instance service does not exist yet, so a resumed run
                ' whose setup already created it goes straight to starting the services.
                If checkSQLServiceExists() = False Then
                    Process.Start(Application.StartupPath & "\" & "SQL" & "\" & "SETUP.exe", argSQL).WaitForExit()
                End If

                ' startsqlservices restarts the service after changing its logon. If that fails, a
                ' plain start is tried, and the step fails only if the service does not exist at
                ' all.
                If startsqlservices() = False Then
                    If start_sqlservices() = False Then
                        If checkSQLServiceExists() = False Then
                            WriteLogServer("Failure in starting SQL Service")
                            Return False
                        End If
                    End If
                End If

                ' Step 4 is stored before the attach, so a failed attach resumes at Case 4 in
                ' StartUpdate, which retries only dbAttach.
                Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("UpdateStep", 4)
                ' A failed attach shows the M6 message and stops the update.
                If dbAttach() = False Then
                    XtraMessageBox.Show(String.Format(My.Resources.M6, vbNewLine), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            End If
            ' Both paths end here with step 5.
            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("UpdateStep", 5)
            Invoke(showDispaly, "INSTALL", False, 0, 0, "")
            WriteLogServer("SQL installed successfully")
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
            WriteLogServer("SQL installation failed")
            Return False
        End Try
    End Function

    'Updator sql file
    Public Function UpdateScript() As Boolean
        ' Brings the database schema to the target version over a fresh connection. CreateScript
        ' builds scripts that rename tables and drop procedures and functions. Then the embedded
        ' main, function, procedure and login scripts run in that order through SMO, whose
        ' ExecuteNonQuery accepts GO batch separators. The filestream folder is derived from the
        ' database file location and written into the main script and the registry. An empty
        ' CreateScript result or any script error returns False, and success writes UpdateStep 6.
        Dim strSQL As String
        ' Selects the embedded script resources by name; DocsToFileStream writes the same value to
        ' DBVERSION at the end.
        Dim version As String = "5.0.0930"
        Try
            Invoke(showDispaly, "UPDATESCRIPT", True, 0, 0, "")

            Try
                ' An open connection is closed, disposed and cleared so OpenConn builds a new one;
                ' errors here are only logged.
                If conn IsNot Nothing Then
                    WriteLogServer(conn.State)
                    If conn.State = ConnectionState.Open Then
                        conn.Close()
                        conn.Dispose()
                        conn = Nothing
                    End If
                End If
            Catch ex As Exception
                WriteLogServer("Error in Dispose connection")
            End Try

            ' Every script below runs on this new connection.
            If OpenConn() = False Then
                WriteLogServer("UpdateScript: Failed to open connection")
                Return False
            End If

            ' SMO wraps the same connection, so scripts and the SqlCommand calls below share one
            ' session.
            Dim srv As New Server(New Microsoft.SqlServer.Management.Common.ServerConnection(conn))

            Try
                ' An empty script from CreateScript is treated as a failure before anything runs.
                strSQL = CreateScript(ObjType.RenameTable)

                If strSQL = "" Then
                    WriteLogServer("DBUppercase failed")
                    WriteLogServer("Update script failed")
                    Return False
                End If

                WriteLogServer("Start executing Database script for Uppercase")
                srv.ConnectionContext.ExecuteNonQuery(strSQL)
                WriteLogServer("Database script executed successfully for Uppercase")

                'Dropping procedures
                strSQL = CreateScript(ObjType.DropProcedure)

                ' Procedures are dropped after the rename and before the main script.
                If strSQL = "" Then
                    WriteLogServer("Drop Procedures failed")
                    WriteLogServer("Update script failed")
                    Return False
                End If

                srv.ConnectionContext.ExecuteNonQuery(strSQL)
                WriteLogServer("Procedures dropped successfully")


                'Dropping Functions
                strSQL = CreateScript(ObjType.DropFunction)
                ' Functions are dropped last, after procedures.
                If strSQL = "" Then
                    WriteLogServer("Drop Functions failed")
                    WriteLogServer("Update script failed")
                    Return False
                End If
                srv.ConnectionContext.ExecuteNonQuery(strSQL)
                WriteLogServer("Functions dropped successfully")

            Catch ex As Exception
                WriteLogServer("Error in executing Database script for Uppercase" & vbCr & ex.ToString())
                WriteLogServer("Update script failed")
                Return False
            End Try

            Try
                ' Level 1 enables Transact-SQL access to filestream for the whole instance. A
                ' failure is only logged, and the update goes on.
                cmd = New SqlClient.SqlCommand
                cmd.CommandText = "EXEC sp_configure filestream_access_level, 1 RECONFIGURE"
                cmd.Connection = conn
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            Catch ex As Exception
                WriteLogServer("Error while configuring filestream at instance level")
            End Try

            Dim strDBLocation As String
            Try
                ' sysdatabases.filename is the path of the primary data file of DBName.
                Dim cmdLocation As New SqlClient.SqlCommand With {.CommandText = "SELECT FILENAME FROM MASTER..SYSDATABASES WHERE NAME=@NAME", .Connection = conn}
                cmdLocation.Parameters.AddWithValue("@NAME", DBName)
                strDBLocation = cmdLocation.ExecuteScalar()
                ' An existing server gets DVFStream beside the data file, so D:\Data\DB.mdf gives
                ' D:\Data\DVFStream. An updater-installed instance goes one folder higher, so
                ' ...\MSSQL\DATA\DB.mdf gives ...\MSSQL\DVFStream.
                If blnInstallDBbyUs = False Then
                    strDBLocation = strDBLocation.Substring(0, strDBLocation.LastIndexOf("\")) & "\DVFStream"
                Else
                    strDBLocation = strDBLocation.Substring(0, strDBLocation.LastIndexOf("\"))
                    strDBLocation = strDBLocation.Substring(0, strDBLocation.LastIndexOf("\")) & "\DVFStream"
                End If
                ' The derived folder is also saved as UpdaterDBLocation in the registry.
                Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("UpdaterDBLocation", strDBLocation)

            Catch ex As Exception
                WriteLogServer("Error while configuring filestream at instance level")
                Return False
            End Try

            WriteLogServer("Start reading Database script v" & version)
            Try
                ' The main script is an embedded resource named after the version, read with
                ' Encoding.Default unless a byte order mark says otherwise.
                Dim scriptReader As New StreamReader(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(mainMod), "SQL" & version & ".sql"), System.Text.Encoding.Default, True)
                strSQL = scriptReader.ReadToEnd
                scriptReader.Close()
                ' \b limits the replacement to the whole word DVSB, so longer names such as
                ' DVSBFUN stay unchanged.
                strSQL = System.Text.RegularExpressions.Regex.Replace(strSQL, "\bDVSB\b", DBName)
                ' The script's placeholder filestream path is swapped for the folder derived
                ' above.
                strSQL = strSQL.Replace("C:\XXX Data\DVFStream", strDBLocation)
            Catch ex As Exception
                WriteLogServer("Error in reading Database script v" & version & vbNewLine & ex.ToString)
                WriteLogServer("Update script failed")
                Return False
            End Try
            WriteLogServer("Database script read successfully")

            Try
                WriteLogServer("Start executing Database script v" & version)
                srv.ConnectionContext.ExecuteNonQuery(strSQL)
                WriteLogServer("Database script executed successfully")
            Catch ex As Exception
                WriteLogServer("Error in executing Database script v" & version & vbNewLine & ex.ToString())
                WriteLogServer("Update script failed")
                Return False
            End Try

            Try
                ''CREATING FUNCTION-STARTED-------------------------------------------------------------------------------------------------
                WriteLogServer("Functions creation started")
                ' Functions are created before procedures, and each script gets the same
                ' database-name replacement.
                Dim functionReader As New StreamReader(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(mainMod), "DVSBFUN" & version & ".sql"))
                strSQL = functionReader.ReadToEnd
                functionReader.Close() : functionReader.Dispose()
                strSQL = System.Text.RegularExpressions.Regex.Replace(strSQL, "\bDVSB\b", DBName)
                srv.ConnectionContext.ExecuteNonQuery(strSQL)
                WriteLogServer("Functions created successfully")
                ''CREATING FUNCTION-DONE-------------------------------------------------------------------------------------------------
                ''CREATING Procedure-STARTED--------------------------------------------------------------------------------------------------------
                WriteLogServer("Procedures creation started")
                ' Procedures are created after the functions.
                Dim procedureReader As New StreamReader(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(mainMod), "DVSBPROC" & version & ".sql"))
                strSQL = procedureReader.ReadToEnd
                procedureReader.Close() : procedureReader.Dispose()
                strSQL = System.Text.RegularExpressions.Regex.Replace(strSQL, "\bDVSB\b", DBName)
                srv.ConnectionContext.ExecuteNonQuery(strSQL)
                WriteLogServer("Procedures created successfully")
                ''Creating Melranex login-STARTED-------------------------------------------------------------------------------------------------
                WriteLogServer("Melranex login creation started")
                ' The login script runs last, after the procedures.
                Dim loginReader As New StreamReader(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(mainMod), "CREATEMELRANEXLOGIN.sql"))
                strSQL = loginReader.ReadToEnd
                loginReader.Close() : loginReader.Dispose()
                strSQL = System.Text.RegularExpressions.Regex.Replace(strSQL, "\bDVSB\b", DBName)
                ' The login script's password placeholder receives saPwd.
                strSQL = strSQL.Replace("<DEFAULT_LOGIN_PASSWORD>", saPwd)
                srv.ConnectionContext.ExecuteNonQuery(strSQL)
                WriteLogServer("Melranex login created successfully")
            Catch ex As Exception
                WriteLogServer("Error in dropping Procedures/Functions" & vbCr & ex.ToString())
                Return False
            End Try

            ' A failed UpdateUserXML is logged and the update log is shown, but the step still
            ' succeeds.
            If UpdateUserXML(version) = False Then
                WriteLogServer("User XML Update failed")
                ShowUpdateLog()
            End If

            ' Step 6 means a rerun skips straight to the document copy.
            Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True).SetValue("UpdateStep", 6)
            Invoke(showDispaly, "UPDATESCRIPT", False, 0, 0, "")
            WriteLogServer("Update script ran successfully")
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
            WriteLogServer("Update script failed")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stops the instance service if it is running. It then uses WMI Win32_Service.Change to set
    ''' the service to log on as LocalSystem with an empty password and to interact with the
    ''' desktop. Finally it starts the service and waits until it is Running. Neither WaitForStatus
    ''' call has a timeout. Any error returns False, and SQLinstallation then tries
    ''' start_sqlservices.
    ''' </summary>
    Private Function startsqlservices() As Boolean
        Try
            ' docsSQL is reassigned here and disposed at the end.
            docsSQL = New ServiceProcess.ServiceController("MSSQL$MELRANEX")
            docsSQL.Refresh()
            ' The service is stopped first so the logon change applies when it starts again.
            If docsSQL.Status = ServiceProcess.ServiceControllerStatus.Running Then
                docsSQL.Stop()
                docsSQL.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped)
            End If


            Dim svcSearch As String = String.Format("Win32_Service.Name='{0}'", "MSSQL$MELRANEX")
            Dim svcMan As New Management.ManagementObject(New Management.ManagementPath(svcSearch))
            ' Change takes its arguments by position, with StartName at index 6 and StartPassword
            ' at index 7; null entries leave the other settings unchanged.
            Dim parameters(11) As Object
            parameters(6) = "LocalSystem"
            parameters(7) = ""
            svcMan.InvokeMethod("Change", parameters)
            ' The second Change uses the named parameter object to set DesktopInteract alone.
            Dim svmParams As System.Management.ManagementBaseObject = svcMan.GetMethodParameters("Change")
            svmParams("DesktopInteract") = True
            svcMan.InvokeMethod("Change", svmParams, Nothing)

            ' Refresh reloads the status before deciding whether to start the service.
            docsSQL.Refresh()
            If docsSQL.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                docsSQL.Start()
                docsSQL.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running)
            End If
            docsSQL.Dispose()
            Return True

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Starts the instance service if it is stopped and waits for Running. It returns True when the
    ''' service was already in another state, and any error returns False.
    ''' </summary>
    Public Function start_sqlservices() As Boolean
        Try
            docsSQL = New ServiceProcess.ServiceController("MSSQL$MELRANEX")
            docsSQL.Refresh()
            If docsSQL.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                docsSQL.Start()
                docsSQL.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running)
            End If
            docsSQL.Dispose()
            Return True
        Catch ex As Exception
            WriteLogServer("Error while strating sql Service")
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Walks the folders under dirName depth-first and adds a FOLDERSTRUCTURE row for each disk
    ''' folder that has none, so the copy finds its folders. Folders with no file bytes are deleted
    ''' when possible; one that cannot be deleted is registered and walked like the others. Only
    ''' reaching the WF subfolder returns True; errors are logged.
    ''' </summary>
    Public Function CalFolder(ByVal dirName As String) As Boolean
        Try
            ' A trailing separator makes dirName & "WF" form a complete child path.
            If dirName.EndsWith(System.IO.Path.DirectorySeparatorChar) = False Then
                dirName &= System.IO.Path.DirectorySeparatorChar
            End If

            Dim DirId As String
            Dim DataSet As DataSet
            Dim DirName1 As String = ""

            ' Each subfolder is visited in the order GetDirectories returns.
            For Each dir In System.IO.Directory.GetDirectories(dirName) ' Recursively traverse the  directories
                ' Returning at the WF subfolder skips WF and the siblings that have not yet been
                ' visited at this level.
                If dir = dirName & "WF" Then
                    Return True
                End If

                ' Rechecked because a deletion made earlier in this walk may have removed the
                ' folder.
                If System.IO.Directory.Exists(dir) Then
                    Dim DirData As New IO.DirectoryInfo(dir)
                    ' A folder whose files total 0 bytes, including one that holds only empty
                    ' files, is treated as empty.
                    If DirSize(DirData) = 0 Then
                        ' Clearing the attributes keeps a read-only attribute from blocking the
                        ' delete.
                        DirData.Attributes = System.IO.FileAttributes.Normal
                        ' Directory.Delete refuses a folder that still contains files, so a folder
                        ' with empty files ends up in this branch and is registered and walked.
                        If DeleteFolder(dir) = False Then
                            DirId = System.IO.Path.GetFileName(dir)
                            ' A result of -1 from cmdExecuteScalar is treated as "no row with this
                            ' FOLDERID".
                            If cmdExecuteScalar("SELECT FOLDERID FROM FOLDERSTRUCTURE WHERE FOLDERID='" & DirId & "'", False) = "-1" Then
                                If dirName.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
                                    DirName1 = System.IO.Path.GetFileName(dirName.Substring(0, dirName.Length - 1))
                                Else
                                    DirName1 = System.IO.Path.GetFileName(dirName)
                                End If
                                ' In this branch the parent row is looked up by FOLDERHEADER
                                ' matching the parent folder's name.
                                DataSet = cmdDataset("SELECT * FROM FOLDERSTRUCTURE WHERE FOLDERHEADER='" & DirName1 & "'")
                                NewFolder(DataSet, DirId)
                            End If
                            ' The recursion uses the child path, so deeper folders are handled the
                            ' same way.
                            CalFolder(dir)
                        End If
                        DirData = Nothing
                    Else
                        ' The folder's own name is used as its FOLDERID.
                        DirId = System.IO.Path.GetFileName(dir)
                        If cmdExecuteScalar("SELECT FOLDERID FROM FOLDERSTRUCTURE WHERE FOLDERID='" & DirId & "'", False) = "-1" Then
                            If dirName.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
                                DirName1 = System.IO.Path.GetFileName(dirName.Substring(0, dirName.Length - 1))
                            Else
                                DirName1 = System.IO.Path.GetFileName(dirName)
                            End If

                            ' Folders directly under Docs are not inserted, which leaves the top
                            ' level to existing rows. For Docs\F12 the parent name is DOCS and
                            ' nothing is inserted; for Docs\F12\F34, F34 is added under the row
                            ' F12.
                            If DirName1.ToString.ToUpper(Cl) <> "DOCS" Then
                                DataSet = cmdDataset(String.Format("SELECT * FROM FOLDERSTRUCTURE WHERE FOLDERID='{0}'", DirName1))
                                NewFolder(DataSet, DirId)
                            End If

                        End If
                        ' Non-empty folders are always walked, whether or not a row was added for
                        ' them.
                        CalFolder(dir)
                    End If
                End If
            Next
        Catch ex As Exception
            WriteLogServer("Error in CalFolder " & vbCr & ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Inserts one FOLDERSTRUCTURE row for fid. If the parent dataset is given, the new row copies
    ''' the parent's dates, owner, security, profile, audit and inherit settings, and the parent is
    ''' marked HASCHILD = 1. If ds is Nothing, a row with fixed default IDs and the current time is
    ''' inserted instead. Errors, including an empty parent result, are logged and no row is added.
    ''' </summary>
    Public Function NewFolder(ByVal ds As DataSet, ByVal fid As String)
        Try
            ' The first row of the dataset is taken as the parent folder.
            If ds IsNot Nothing Then
                cmdExecuteNonQuery("INSERT INTO FOLDERSTRUCTURE " &
                                   "(FOLDERID,FOLDERHEADER,FOLDERNAME,FOLDERCREATEDATE,FOLDERMODIFIEDDATE,FOLDERACCESSEDDATE,FOLDERDESC," &
                                   "OWNERID,FOLDERDELETEFLAG,SELFDELETEFLAG,SECURITYID,PROFILEID,AUDITID,ICONID,AUDITINHERIT,PROFID,HASCHILD)" &
                                   "VALUES('" & fid & "','" & ds.Tables(0).Rows(0).Item("FOLDERID") & "','" & fid & "','" & ds.Tables(0).Rows(0).Item("FOLDERCREATEDATE") & "','" & ds.Tables(0).Rows(0).Item("FOLDERMODIFIEDDATE") & "','" & ds.Tables(0).Rows(0).Item("FOLDERACCESSEDDATE") & "','','" & ds.Tables(0).Rows(0).Item("OWNERID") & "','N','N','" & ds.Tables(0).Rows(0).Item("SECURITYID") & "','" & ds.Tables(0).Rows(0).Item("PROFILEID") & "','" & ds.Tables(0).Rows(0).Item("AUDITID") & "'," & 1 & "," & IIf(ds.Tables(0).Rows(0).Item("AUDITINHERIT"), 1, 0) & ",'" & ds.Tables(0).Rows(0).Item("PROFID") & "',1)", Nothing, Nothing, Nothing, Nothing)

                ' Marks the parent as having children so it shows as expandable.
                cmdExecuteNonQuery("UPDATE FOLDERSTRUCTURE SET HASCHILD=1 WHERE FOLDERID='" & ds.Tables(0).Rows(0).Item("FOLDERID") & "'", Nothing, Nothing, Nothing, Nothing)
            Else
                ' Fixed default owner, security, profile and audit IDs are used, with an empty
                ' FOLDERHEADER.
                cmdExecuteNonQuery("INSERT INTO FOLDERSTRUCTURE " &
                                   "(FOLDERID,FOLDERHEADER,FOLDERNAME,FOLDERCREATEDATE,FOLDERMODIFIEDDATE,FOLDERACCESSEDDATE,FOLDERDESC," &
                                   "OWNERID,FOLDERDELETEFLAG,SELFDELETEFLAG,SECURITYID,PROFILEID,AUDITID,ICONID,AUDITINHERIT,PROFID)" &
                                   "VALUES('" & fid & "','" & "','" & fid & "','" & Now() & "','" & Now() & "','" & Now() & "','" & "','" & "UR0001" & "','N','N','" & "SE00000001" & "','" & "PF00000001" & "','" & "AT00000001" & "'," & 1 & "," & 1 & ",'" & "PF0001" & "')", Nothing, Nothing, Nothing, Nothing)
            End If
        Catch ex As Exception
            WriteLogServer("Error in NewFolder " & vbCr & ex.ToString)
        End Try
    End Function


    ''' <summary>
    ''' Returns the total length in bytes of every file below d, adding up subfolders recursively.
    ''' For example, two 10-byte files plus a subfolder holding 5 bytes gives 25.
    ''' </summary>
    Public Shared Function DirSize(d As DirectoryInfo) As Long
        Try
            Dim Size As Long = 0
            ' Add file sizes.
            For Each fi As System.IO.FileInfo In d.GetFiles
                ' File length in bytes.
                Size += fi.Length
            Next
            ' Add subdirectory sizes.
            For Each di As System.IO.DirectoryInfo In d.GetDirectories
                ' The recursion adds the whole subtree of each subfolder.
                Size += DirSize(di)
            Next
            Return Size
        Catch ex As Exception
            ' An error is logged and the default 0 is returned, so CalFolder treats that folder as
            ' empty and attempts a delete that fails on any remaining file.
            WriteLogServer("Error in DirSize " & vbCr & ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Deletes an empty folder tree from the bottom up. It returns True only when dirName itself
    ''' was removed, and any error, such as a file still present, returns False.
    ''' </summary>
    Public Function DeleteFolder(ByVal dirName As String) As Boolean
        Try
            If dirName.EndsWith(System.IO.Path.DirectorySeparatorChar) = False Then
                dirName &= System.IO.Path.DirectorySeparatorChar
            End If
            ' Subfolders go first because Directory.Delete without recursion removes only empty
            ' folders.
            For Each dir In System.IO.Directory.GetDirectories(dirName) ' Recursively delete the top-level directories
                If System.IO.Directory.Exists(dir) Then
                    DeleteFolder(dir)
                End If
            Next

            Dim d As New DirectoryInfo(dirName)
            ' Clearing the attributes keeps a read-only attribute from blocking the delete.
            d.Attributes = IO.FileAttributes.Normal
            ' This call throws if anything is left in the folder, and that turns into False below.
            System.IO.Directory.Delete(dirName)
            Return True
        Catch ex As Exception
            ' The walk does not check the results of the nested calls; the final Delete decides
            ' the outcome.
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Closes the modal window by setting DialogResult. The result is Cancel when the update did
    ''' not finish and OK after the failed-files list has been shown.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            ' Any step that stopped the update leaves the flag False.
            If blnUpdaterStatus = False Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Else
                ' The list is shown only when the copy ran and recorded at least one failure.
                If DS.Tables.Count > 0 Then
                    If DS.Tables(0).Rows.Count > 0 Then
                        Dim frmftt As New frmFileNotTransferred(DS.Tables(0))
                        frmftt.ShowDialog(Me)
                        frmftt.Dispose()
                    End If
                End If
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Queries WMI and returns True when the operating system name contains Windows Server 2003.
    ''' Any WMI error, including an empty result, is logged and returns the default False.
    ''' </summary>
    Public Function chkWin2003Domain() As Boolean
        Dim strOS As String
        Try
            ' Win32_OperatingSystem gives the OS name, and Win32_ComputerSystem is enumerated as
            ' well.
            Dim theMachine As New ManagementObjectSearcher("SELECT * FROM Win32_OperatingSystem")
            Dim theComputer As New ManagementObjectSearcher("SELECT * FROM Win32_ComputerSystem")

            For Each objMgmt As ManagementObject In theMachine.Get
                strOS = objMgmt("name").ToString()
            Next

            For Each objMgmt2 As ManagementObject In theComputer.Get
                objMgmt2("DomainRole").ToString()
            Next

            ' SQLinstallation uses True to ask for a full-text service account.
            If strOS.Contains("Windows Server 2003") Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Runs the matching update package from the startup folder for Windows Server 2003 (os =
    ''' "SERVER") or XP (os = "XP"). The package runs quietly, in a hidden window, without
    ''' restarting, and the method waits for it. It acts only when OS_type is 32, and errors are
    ''' logged.
    ''' </summary>
    Public Sub powershell_installation_WIN2003(ByVal os As String)
        Try
            ' Packages exist only for 32-bit systems, so a 64-bit system skips this.
            If OS_type = 32 Then
                If os = "SERVER" Then
                    ' Shell with Wait set to True blocks until the installer exits, so setup
                    ' starts only afterwards.
                    Shell("""" & Application.StartupPath & "\WindowsServer2003-KB926139-v2-x86-ENU.exe""" & " /q /norestart", AppWinStyle.Hide, True)
                ElseIf os = "XP" Then
                    Shell("""" & Application.StartupPath & "\WindowsXP-KB926139-v2-x86-ENU.exe""" & " /q /norestart", AppWinStyle.Hide, True)
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class
