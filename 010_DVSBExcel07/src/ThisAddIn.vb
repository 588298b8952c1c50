Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Excel
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports systemdiagnostics = System.Diagnostics
Imports DVImport.MainModule.publicVariable
Imports DVImport.MainModule

<Global.Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0)>
<Global.System.Security.Permissions.PermissionSet(Global.System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Partial Public NotInheritable Class ThisAddIn
    Private clsRecieveIpc As New DVSBExcel07.clsReceiveIPC

    Private Declare Function DestroyWindow Lib "user32" (ByVal hWnd As IntPtr) As Boolean
    ''' <summary>
    ''' Set by CheckInFile from the ADCI reply. WorkbookBeforeClose reads it to decide whether to
    ''' reset the ribbon once the last workbook is gone.
    ''' </summary>
    Public CheckInFailed As Boolean = False
    ''' <summary>
    ''' One-shot pass for WorkbookBeforeSave: while True, the next save event is allowed and the
    ''' flag is cleared there. SaveToLocal sets it before its SaveAs and clears it again if the user
    ''' cancels the dialog.
    ''' </summary>
    Public blnCallfromSaveLocal As Boolean = False
    ''' <summary>
    ''' Driven by Tick and Interval, the Windows Forms timer model. It is started in Startup and
    ''' disposed at Shutdown.
    ''' </summary>
    Dim tRaiseIdle As New Timer
    ''' <summary>
    ''' The RibbonDV instance is kept in the shared ribbonObj so that every handler here can call
    ''' InvalidateRibbon after it changes the Isbtn* flags.
    ''' </summary>
    Protected Overrides Function CreateRibbonExtensibilityObject() As Microsoft.Office.Core.IRibbonExtensibility
        ribbonObj = New RibbonDV
        Return ribbonObj
    End Function
    ''' <summary>
    ''' Order matters: appVersion and objApplication are set before anything that might use them.
    ''' The three database steps share one inner Try, so an exception in CreateConnection or in the
    ''' settings read skips the steps after it without stopping the add-in from loading.
    ''' </summary>
    Private Sub ThisAddIn_Startup() Handles Me.Startup
        Try
            ' Keeps the first two characters of the version, so "16.0" gives "16". SavetoMelranex
            ' compares this with 11 to choose .xlsx or .xls.
            appVersion = Mid(Application.Version.ToString(), 1, 2)

            objApplication = Application
            Try
                ' New String(0) {} is a one-element array whose only item is Nothing. The same
                ' call comes before every IPC request in this class. Any exception it throws is
                ' ignored here.
                DVImport.MainModule.Main(New String(0) {})
            Catch ex As Exception
            End Try
            ' Initial ribbon state with no workbook tracked: only check-out and view are offered.
            IsbtnCheckout_enabled = True
            IsbtnView_enabled = True

            ' At 25 ms the timer fires about forty times a second.
            tRaiseIdle.Interval = 25
            AddHandler tRaiseIdle.Tick, AddressOf TimerEventProcessor
            tRaiseIdle.Start()

            Try
                DVSBExcel07.ModMain.CreateConnection()
                GetMSOfficeIntegrationSettings()
                FillAutoStampData()
            Catch ex As Exception
            End Try
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Each tick raises System.Windows.Forms.Application.Idle, so handlers of that event keep
    ''' running inside Excel's process.
    ''' </summary>
    Private Sub TimerEventProcessor(ByVal myObject As Object, ByVal myEventArgs As EventArgs)
        System.Windows.Forms.Application.RaiseIdle(EventArgs.Empty)
    End Sub


    ''' <summary>
    ''' Loads the five auto-stamp settings into shared variables used by SavetoMelranex, CheckInFile
    ''' and ReEnableStamp. An empty result leaves the earlier values as they were. If no
    ''' ENABLEAUTOSTAMP row exists, Select(...)(0) throws, the error is logged and nothing changes.
    ''' If stamping is enabled and a later row is missing, the exception comes after
    ''' blnEnableAutoStamp is already True, so only the values assigned before it are updated.
    ''' </summary>
    Private Sub FillAutoStampData()
        Dim dtAutoStamp As DataTable
        Try
            'Arraylist empty During start up of Add in
            dtAutoStamp = objdb.cmdDataTable("SELECT TAGNAME, TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='ENABLEAUTOSTAMP' OR TAGNAME='AUTOSTAMPIDFORMULA' OR TAGNAME='AUTOSTAMPPOSITION' OR TAGNAME='AUTOSTAMPPAGES' OR TAGNAME='AUTOSTAMPFONT'")
            If dtAutoStamp.Rows.Count > 0 Then
                ' The check ignores case and surrounding spaces, so " true " enables stamping. Any
                ' other text, including "1", takes the disabled branch.
                If dtAutoStamp.Select("TAGNAME='ENABLEAUTOSTAMP'")(0)("TAGVAL").ToString.Trim.ToUpperInvariant = "TRUE" Then
                    blnEnableAutoStamp = True
                    strAutoStampIDFormula = dtAutoStamp.Select("TAGNAME='AUTOSTAMPIDFORMULA'")(0)("TAGVAL").ToString
                    ' TAGVAL arrives as text and is converted implicitly to the variable's type.
                    ' Non-numeric text throws and is caught below. ReEnableStamp reads position
                    ' 0/1/2 as left/center/right footer and page modes 0 to 3; other values fall
                    ' to its default branches.
                    iAutoStampPosition = dtAutoStamp.Select("TAGNAME='AUTOSTAMPPOSITION'")(0)("TAGVAL").ToString
                    iAutoStampPages = dtAutoStamp.Select("TAGNAME='AUTOSTAMPPAGES'")(0)("TAGVAL").ToString
                    iAutoStampFont = dtAutoStamp.Select("TAGNAME='AUTOSTAMPFONT'")(0)("TAGVAL").ToString
                Else
                    ' Disabled state: no formula, left footer, page mode 0 and font 8.
                    blnEnableAutoStamp = False
                    strAutoStampIDFormula = ""
                    iAutoStampPosition = 0
                    iAutoStampPages = 0
                    iAutoStampFont = 8
                End If
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
        End Try
    End Sub

    Public Sub GetMSOfficeIntegrationSettings()
        ' Read Server Setting Tag MSOfficeRmvLocalSave and MSOfficeSaveOverride
        Try
            ' Each successful read is copied to HKCU\Software\Melranex\DVSB as "True" or "False",
            ' which CBool reads back in the catch when the database cannot be reached. That
            ' fallback depends on an earlier run having written those values.
            blnMSOfficeRmvLocalSave = CBool(objdb.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='MSOFFICERMVLOCALSAVE'", False))
            ' When both reads succeed, blnMSOfficeSaveOverride turns on save interception in
            ' WorkbookBeforeSave and WorkbookBeforeClose. blnMSOfficeRmvLocalSave then decides
            ' whether a save that does not reach the repository may still be written to disk.
            blnMSOfficeSaveOverride = CBool(objdb.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='MSOFFICESAVEOVERRIDE'", False))
            ' OpenSubKey returns Nothing when the key does not exist. The resulting exception
            ' sends control to the catch.
            Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", True).SetValue("MSOFFICERMVLOCALSAVE", blnMSOfficeRmvLocalSave.ToString())
            Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", True).SetValue("MSOFFICESAVEOVERRIDE", blnMSOfficeSaveOverride.ToString())
        Catch ex As Exception
            ' An exception raised here, for example when the key or value is absent, leaves this
            ' method. Startup's inner Try then swallows it, and FillAutoStampData does not run.
            blnMSOfficeRmvLocalSave = CBool(Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", False).GetValue("MSOFFICERMVLOCALSAVE").ToString())
            blnMSOfficeSaveOverride = CBool(Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", False).GetValue("MSOFFICESAVEOVERRIDE").ToString())
            GalbeRio.ModMain.WriteLogServer(ex.ToString())
            If (GalbeRio.ModMain.show_error) Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Acts only on a workbook whose full name lies inside the Addins\Src staging folder under
    ''' DVLocalDir, which SavetoMelranex uses for never-saved workbooks. Any other workbook returns
    ''' True at once. Sheets.Copy with no target creates a new unsaved workbook holding copies of
    ''' all sheets. The staged original is then closed without saving and its file deleted, so the
    ''' user keeps an unsaved copy with no file on disk.
    ''' </summary>
    Public Function NewDocSaveAsDoc() As Boolean
        Try
            Dim filePath As String = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.DVLocalDir, Nothing) & "Melranex\Addins\Src\"
            Dim fname As String = Application.ActiveWorkbook.FullName
            If fname.Contains(filePath) = False Then Return True
            Application.ScreenUpdating = False
            Application.ActiveWorkbook.Sheets.Copy()
            ' While blnCheckinClose is True, WorkbookBeforeClose neither prompts nor starts a
            ' check-in for this close.
            blnCheckinClose = True
            ' The Workbooks collection is indexed by file name, such as "Book1.xlsx", not by full
            ' path.
            Application.Workbooks(IO.Path.GetFileName(fname)).Close(False)
            blnCheckinClose = False
            IO.File.Delete(fname)
            Application.ScreenUpdating = True
            Return True
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns True when there is no active workbook or the active one has never been saved (empty
    ''' Path). WorkbookBeforeSave uses this to send such workbooks to the repository save.
    ''' </summary>
    Public Function IsDocumentPathEmpty()
        Try
            If Application.ActiveWorkbook Is Nothing Then
                Return True
            End If
            If Application.ActiveWorkbook.Path = "" Then
                Return True
            End If
            Return False
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' A workbook counts as checked out only when its exact FullName is a key in
    ''' ArrCheckOutDocument. False is returned when no workbook is active.
    ''' </summary>
    Public Function IsDocumentCheckedout()
        Try
            If Application.ActiveWorkbook Is Nothing Then
                Return False
            End If

            If ArrCheckOutDocument.Contains(Application.ActiveWorkbook.FullName) = False Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Uses objApplication, set in Startup. With zero workbooks it shows msg2 before returning
    ''' False, so callers only need to return.
    ''' </summary>
    Public Function IsAnyDocumentOpen() As Boolean
        If (objApplication.Workbooks.Count = 0) Then
            MsgBox(My.Resources.msg2, MsgBoxStyle.Information, GalbeRio.ModMain.strDVTitleClient)
            Return False
        End If
        Return True
    End Function


    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown
        'to avoid dll hold-up at shutdown 
        tRaiseIdle.Dispose()
    End Sub
    ''' <summary>
    ''' The collection reference is released right after the count check. Save is enabled unless
    ''' SaveasNew is on, which the other handlers switch on only for checked-out workbooks. No
    ''' InvalidateRibbon call follows here.
    ''' </summary>
    Private Sub Application_WindowActivate(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook, ByVal Wn As Microsoft.Office.Interop.Excel.Window) Handles Application.WindowActivate
        Try
            If Application.Workbooks.Count > 0 Then
                If Runtime.InteropServices.Marshal.IsComObject(Application.Workbooks) Then Runtime.InteropServices.Marshal.ReleaseComObject(Application.Workbooks)
                If Not IsbtnSaveasNew_enabled Then
                    IsbtnSave_enabled = True
                End If
            End If

        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Not-checked-out branch: this acts only when save override is on and the close is an unsaved,
    ''' writable close that the add-in did not start. Yes saves to the repository, Cancel resets the
    ''' ribbon, No discards and Ignore saves locally. Checked-out branch: a user close becomes a
    ''' check-in and the original close is cancelled.
    ''' </summary>
    Private Sub Application_WorkbookBeforeClose(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook, ByRef Cancel As Boolean) Handles Application.WorkbookBeforeClose
        Try
            ' Starts as Yes, but it is replaced by ShowMessageBox before any branch that reads it.
            Dim savetoDoc As System.Windows.Forms.DialogResult = DialogResult.Yes
            ' ArrCheckOutDocument's indexer gives Nothing for an unknown key, which is how a
            ' workbook that is not checked out is detected.
            If ArrCheckOutDocument(Wb.FullName) Is Nothing Then
                If blnMSOfficeSaveOverride Then

                    ' blnCheckinClose is True while the add-in closes a workbook itself, such as
                    ' the No branch below, NewDocSaveAsDoc or UndoCheckoutFile. That keeps those
                    ' closes from prompting again.
                    If ((Application.Workbooks.Count > 0) And (blnCheckinClose = False) And (Wb.ReadOnly = False) And (Wb.Saved = False)) Then
                        savetoDoc = ShowMessageBox()
                        If savetoDoc = Windows.Forms.DialogResult.Yes Then
                            'save procedure
                            If blnMSOfficeRmvLocalSave Then
                                blnEnableLocalSave = False
                            Else
                                blnEnableLocalSave = True
                            End If
                            ' blnSave stays True for the whole repository save, so the saves
                            ' SavetoMelranex makes on its own pass through WorkbookBeforeSave
                            ' unchanged.
                            blnSave = True
                            ' A successful repository save cancels the close, so the workbook
                            ' stays open.
                            If (SavetoMelranex("SV") = True) Then
                                Cancel = True
                            Else
                                ' blnSaveToLocal_fromImport is set by SavetoMelranex only for the
                                ' "DVSV||||2" reply. In that case the user picks a local file and
                                ' the close goes ahead. For any other failure the close is
                                ' cancelled. The flag is reset afterwards so it cannot affect a
                                ' later close.
                                If blnSaveToLocal_fromImport = False Then
                                    Cancel = True
                                Else
                                    blnCallfromSaveLocal = True
                                    SaveToLocal()
                                    Cancel = False
                                End If
                                blnSaveToLocal_fromImport = False
                            End If
                            blnSave = False
                        Else
                            If savetoDoc = DialogResult.Cancel Then
                                ' Cancel keeps the workbook open and puts the ribbon into the
                                ' no-checkout state also used on open and activation.
                                Cancel = True
                                IsbtnCheckin_enabled = False
                                IsbtnCheckout_enabled = True
                                IsbtnPanel_enabled = False
                                IsbtnView_enabled = True
                                IsbtnSave_enabled = False
                                IsbtnUndoCheckout_enabled = False
                                IsbtnSaveasNew_enabled = False
                                ribbonObj.InvalidateRibbon()
                            ElseIf savetoDoc = DialogResult.No Then
                                ' The workbook is closed here directly with SaveChanges False. The
                                ' flag is set beforehand so the nested WorkbookBeforeClose raised
                                ' by that Close skips the prompt.
                                blnCheckinClose = True
                                Cancel = False
                                Wb.Saved = False
                                Try
                                    blnCheckinClose = True
                                    Wb.Close(False)
                                    blnCheckinClose = False
                                Catch
                                End Try
                            ElseIf savetoDoc = DialogResult.Ignore Then
                                ' Ignore saves to a user-chosen local file through SaveToLocal,
                                ' whose SaveAs passes WorkbookBeforeSave because
                                ' blnCallfromSaveLocal is set. The close then proceeds.
                                Cancel = False
                                blnCallfromSaveLocal = True
                                SaveToLocal()
                            End If
                        End If
                    End If
                End If
            Else
                Dim fname As String = Wb.FullName
                ' When the add-in itself is closing a checked-out workbook (CheckInFile,
                ' UndoCheckoutFile, NewDocSaveAsDoc), blnCheckinClose is already True and nothing
                ' is done. That stops the Close inside CheckInFile from starting a second
                ' check-in.
                If Not blnCheckinClose Then
                    blnCheckinClose = True
                    ' CheckInFile closes the active workbook itself and sets blnCheckinClose back
                    ' to False when it finishes. Excel's own close is therefore cancelled.
                    Dim blnCheckedIn As Boolean = CheckInFile(blnCheckinClose)
                    Cancel = True
                    ' Once the last workbook is closed by a successful check-in, the ribbon
                    ' returns to the no-checkout state. Otherwise a completed check-in only
                    ' removes the workbook's entry from ArrOpenDocument.
                    If ((Application.Workbooks.Count = 0) And CheckInFailed = False) Then
                        IsbtnCheckin_enabled = False
                        IsbtnCheckout_enabled = True
                        IsbtnPanel_enabled = False
                        IsbtnView_enabled = True
                        IsbtnSave_enabled = False
                        IsbtnUndoCheckout_enabled = False
                        IsbtnSaveasNew_enabled = False
                        ribbonObj.InvalidateRibbon()
                    Else
                        If blnCheckedIn Then
                            Try
                                RemoveHashTableData(ArrOpenDocument, fname, False)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If

            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Two ribbon states: a checked-out workbook offers check-in, undo and save-as-new. Any other
    ''' workbook offers check-out and save. View stays enabled in both.
    ''' </summary>
    Private Sub Application_WorkbookActivate(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook) Handles Application.WorkbookActivate
        Try
            If ArrCheckOutDocument.Contains(Wb.FullName) = True Then
                IsbtnCheckin_enabled = True
                IsbtnCheckout_enabled = False
                IsbtnView_enabled = True
                IsbtnSave_enabled = False
                IsbtnUndoCheckout_enabled = True
                IsbtnSaveasNew_enabled = True
            Else
                IsbtnCheckin_enabled = False
                IsbtnCheckout_enabled = True
                IsbtnView_enabled = True
                IsbtnSave_enabled = True
                IsbtnUndoCheckout_enabled = False
                IsbtnSaveasNew_enabled = False
            End If
            ribbonObj.InvalidateRibbon()
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' With exactly one workbook open, deactivating its window removes the checked-out actions and
    ''' enables Save. The check-out and view flags are left as they were.
    ''' </summary>
    Private Sub Application_WindowDeactivate(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook, ByVal Wn As Microsoft.Office.Interop.Excel.Window) Handles Application.WindowDeactivate
        If Application.Workbooks.Count = 1 Then
            IsbtnCheckin_enabled = False
            IsbtnSave_enabled = True
            IsbtnUndoCheckout_enabled = False
            IsbtnSaveasNew_enabled = False
            ribbonObj.invalidateribbon()
        End If
    End Sub
    ''' <summary>
    ''' Classifies each opened workbook. A custom check-out tag found by FindXMlText records it in
    ''' ArrCheckOutDocument with that tag. Otherwise a view-file value records it in
    ''' HashOpenDocuments. If check_DV_Before(False) fails, nothing is recorded and the ribbon is
    ''' not refreshed.
    ''' </summary>
    Private Sub Application_WorkbookOpen(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook) Handles Application.WorkbookOpen
        Dim strFileName As String = Wb.FullName
        Try

            If Not check_DV_Before(False) Then Return

            If (strFileName <> "") Then
                ' StrTag is shared state, and SaveDocAsPDF later reads it to choose between a new
                ' import and an attachment. Every open overwrites it, with Nothing when no tag is
                ' found.
                StrTag = GalbeRio.ModMain.FindXMlText(strFileName)
                If Not StrTag Is Nothing Then
                    'found the Custom Tag, i.e. the document is checked out
                    'update the Hashtable
                    AddHashTableData(ArrCheckOutDocument, GalbeRio.ModMain.RemovePeriodFromFolderName(strFileName), StrTag)
                    IsbtnCheckin_enabled = True
                    IsbtnSave_enabled = False
                    IsbtnUndoCheckout_enabled = True
                    IsbtnSaveasNew_enabled = True
                    IsbtnDVSave_Enabled = True
                    IsbtnSaveasNew_enabled = True
                    IsbtnView_enabled = True
                    IsbtnCheckout_enabled = False
                Else
                    Dim strViewFile As String = GalbeRio.ModMain.FindViewFileXmlValue(strFileName)
                    If Not strViewFile Is Nothing Then
                        DVImport.MainModule.Main(New String(0) {})
                        AddHashTableData(HashOpenDocuments, GalbeRio.ModMain.RemovePeriodFromFolderName(strFileName), strViewFile)
                    End If
                    IsbtnCheckin_enabled = False
                    IsbtnSave_enabled = True
                    IsbtnUndoCheckout_enabled = False
                    IsbtnSaveasNew_enabled = False
                    IsbtnDVSave_Enabled = True
                    IsbtnDVSaveAs_Enabled = True
                    IsbtnView_enabled = True
                    IsbtnCheckout_enabled = True
                End If
            End If

            ' A never-saved workbook has an empty Path. Its Wb reference is released here and not
            ' used again in this handler.
            If (Wb.Path.ToString = "") Then
                If Application.Workbooks.Count > 0 Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(Wb) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Wb)

                    If Not IsbtnSaveasNew_enabled Then
                        IsbtnSave_enabled = True
                    End If
                    Application.EnableEvents = False
                End If
            End If
            ribbonObj.InvalidateRibbon()
            ' Events are switched back on after the ribbon refresh, so the False set above lasts
            ' only for that refresh.
            Application.EnableEvents = True

        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' param is passed through as the request's fourth field: "SV" from the save and close
    ''' handlers, "SN" from SaveasNewFile. Returns True only when the repository accepted the save.
    ''' The "DVSV||||2" reply also sets blnSaveToLocal_fromImport for WorkbookBeforeClose. Both
    ''' callers set blnSave first, because the SaveAs here and the Save inside the stamp routines
    ''' each raise WorkbookBeforeSave again.
    ''' </summary>
    Function SavetoMelranex(param As String) As Boolean
        Dim strDocPath As String = ""
        Try


            If Not check_DV_Before(True) Then Return False
            If Not IsAnyDocumentOpen() Then Return False
            Dim strPrevFilePath As String = String.Empty
            Dim strFilePath As String = String.Empty
            Dim blnNewCheckout As Boolean = False

            If objApplication.Workbooks.Count = 0 Then
                MsgBox(My.Resources.msg2, MsgBoxStyle.Information, GalbeRio.ModMain.strDVTitleClient)
                Return False
            End If
            DVImport.MainModule.Main(New String(0) {})
            ' A workbook that was never saved has no path. It is first saved into the staging
            ' folder <DVLocalDir>Melranex\Addins\Src\ under its window name.
            If (Application.ActiveWorkbook.Path = "") Then
                ' strDocPath was just set to "", so this inner check is always entered.
                If strDocPath = "" Then
                    Dim filePath As String = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.DVLocalDir, Nothing)
                    System.IO.Directory.CreateDirectory(filePath & "Melranex\Addins\Src")
                    strDocPath = filePath & "Melranex\Addins\Src\" & Application.ActiveWorkbook.Name

                    ' appVersion is text and is converted to a number for this comparison. With
                    ' "16" from version "16.0", 16 > 11 picks ".xlsx", so a window named Book1 is
                    ' saved as ...\Addins\Src\Book1.xlsx. With "11", ".xls" is used.
                    If appVersion > 11 Then
                        If Not strDocPath.EndsWith(".xlsx") Then strDocPath = strDocPath & ".xlsx"
                        Application.ActiveWorkbook.SaveAs(strDocPath, , , , , , Excel.XlSaveAsAccessMode.xlNoChange, , , , , )
                    Else
                        If Not strDocPath.EndsWith(".xls") Then strDocPath = strDocPath & ".xls"
                        Application.ActiveWorkbook.SaveAs(strDocPath, , , , , , Excel.XlSaveAsAccessMode.xlNoChange) 'as xls 

                    End If
                    Threading.Thread.Sleep(1000)
                End If
            Else
                ' For a saved workbook that is not checked out, the indexer yields Nothing, and
                ' the follow-up request below is skipped. blnNewCheckout is True for every saved
                ' workbook.
                strPrevFilePath = ArrCheckOutDocument(Application.ActiveWorkbook.FullName)
                strFilePath = Application.ActiveWorkbook.FullName
                blnNewCheckout = True
                strDocPath = Application.ActiveWorkbook.FullName
            End If
            Dim DVStamp As footerstatus
            ' Stamping is requested for the repository side unless the workbook's dvStamp property
            ' carries the disable marker.
            DVStamp = checkifFooterAlreadyadded()
            If Not DVStamp = footerstatus.disable And blnEnableAutoStamp Then
                blnDoStamp = True
            Else
                blnDoStamp = False
            End If

            Dim objIPC As New DVImport.clsIPC
            objIPC.EnableLocalSave = blnEnableLocalSave
            ' Request layout: ADSV ? local path ? appVersion ? param ? closing marker field.
            ' EnableLocalSave is taken from blnEnableLocalSave, which the calling handler sets
            ' from blnMSOfficeRmvLocalSave.
            objIPC.MessageParse("ADSV?" & strDocPath & "?" & appVersion & "?" & param & "?MELRANEX_TO_EXCEL")

            Dim strIPCMessageReturn As String = objIPC.ReturnMessageIPC

            ' "DVSV||||0" and "DVSV||||2" are the two replies that carry no result. Any other
            ' reply is split on '|': in A|B|C|D, C becomes strPath and D becomes StrTag. The
            ' footer is then rebuilt, which saves the workbook again.
            If Not strIPCMessageReturn = "DVSV||||0" And Not strIPCMessageReturn = "DVSV||||2" Then
                Dim strArrIPC As String() = strIPCMessageReturn.Split("|")
                If strArrIPC.Length > 0 Then
                    strPath = strArrIPC(2).ToString()
                    StrTag = strArrIPC(3).ToString()
                    If Not DVStamp = footerstatus.disable And blnEnableAutoStamp Then
                        ClearStamp()
                        ReEnableStamp()
                    End If
                End If

            End If
            Dim clsSaveRcvIpc As New DVSBExcel07.clsReceiveIPC()
            ' The receiver gets every reply, including the two non-result ones.
            clsSaveRcvIpc.ReceiveIPCMessage(strIPCMessageReturn)
            IsbtnSaveasNew_enabled = True
            Threading.Thread.Sleep(1000)

            ' Only after an accepted save of a workbook that had both a path and an
            ' ArrCheckOutDocument entry: the same ADUC request that UndoCheckoutFile sends goes
            ' out with the current and previous paths. The ribbon is then set to the checked-out
            ' state.
            If Not strIPCMessageReturn = "DVSV||||0" And Not strIPCMessageReturn = "DVSV||||2" And blnNewCheckout And Not String.IsNullOrEmpty(strPrevFilePath) And Not String.IsNullOrEmpty(strFilePath) Then
                objIPC.MessageParse("ADUC?" & strFilePath & "?" & strPrevFilePath & "?MELRANEX_TO_EXCEL")
                strIPCMessageReturn = objIPC.ReturnMessageIPC
                clsSaveRcvIpc.ReceiveIPCMessage(strIPCMessageReturn)
                IsbtnSaveasNew_enabled = True
                IsbtnCheckin_enabled = True
                IsbtnSave_enabled = False
                IsbtnUndoCheckout_enabled = True
                IsbtnCheckout_enabled = False
                IsbtnView_enabled = True
            End If

            If strIPCMessageReturn = "DVSV||||2" Then 'Checkin is successful, but no File is Exported to local drive.
                blnSaveToLocal_fromImport = True
                Return False
            Else
                If strIPCMessageReturn = "DVSV||||0" Then
                    Return False
                Else
                    Return True
                End If
            End If

        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns True whether the user saved or cancelled the dialog; False only when an exception
    ''' occurs. Its return value is not read in this class.
    ''' </summary>
    Function SaveToLocal()
        Try
            ' Set before SaveAs so the WorkbookBeforeSave raised by it is let through. The handler
            ' clears the flag once used; the Else clears it when no save happens.
            blnCallfromSaveLocal = True
            Using sfd As New SaveFileDialog()
                If sfd.ShowDialog() = DialogResult.OK Then
                    Application.ActiveWorkbook.SaveAs(sfd.FileName)
                Else
                    blnCallfromSaveLocal = False
                End If
            End Using
            Return True
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the first custom property named dvStamp on the active workbook. Text containing the
    ''' disable marker gives disable, text with both &lt;dv&gt; and &lt;/dv&gt; gives exists, and a
    ''' missing property or other text gives notexist. With no active workbook no Return runs, so
    ''' the enum's zero value comes back.
    ''' </summary>
    Private Function checkifFooterAlreadyadded() As footerstatus
        Try
            If Globals.ThisAddIn.Application.ActiveWorkbook IsNot Nothing Then
                Dim drpStamp As Microsoft.Office.Core.DocumentProperties
                Dim obj As Microsoft.Office.Core.DocumentProperty
                Dim sStamp As String = ""
                Dim i As Integer
                drpStamp = Globals.ThisAddIn.Application.ActiveWorkbook.CustomDocumentProperties
                Dim blnStamp As Boolean = False
                'Enumerate Custom Document Property
                For i = 1 To drpStamp.Count
                    obj = drpStamp.Item(i)
                    If obj.Name = "dvStamp" Then
                        sStamp = obj.Value
                        blnStamp = True
                        Exit For
                    End If
                Next
                If blnStamp = False Then
                    Return footerstatus.notexist
                Else
                    If sStamp.Contains(strdisablestamp) Then
                        Return footerstatus.disable
                    Else

                        If sStamp.Contains("<dv>") AndAlso sStamp.Contains("</dv>") Then
                            Return footerstatus.exists
                        Else
                            Return footerstatus.notexist
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
            Return footerstatus.notexist
        End Try
    End Function

    ''' <summary>
    ''' Checks in the active workbook, not necessarily the one a caller is closing. Cancelling the
    ''' save prompt sends nothing and returns False. Answering No closes without saving and also
    ''' sends nothing. Yes, or an already saved workbook, refreshes the stamp, closes the workbook
    ''' and sends ADCI. True then only means the request was sent; CheckInFailed holds the outcome.
    ''' </summary>
    Public Function CheckInFile(Optional ByVal blnClose As Boolean = True) As Boolean
        Dim DVStamp As footerstatus = footerstatus.notexist
        Try
            If Not check_DV_Before(True) Then Return False
            If (objApplication.Workbooks.Count = 0) Then
                MsgBox(My.Resources.msg2, MsgBoxStyle.Information, GalbeRio.ModMain.strDVTitleClient)
                Return False
            End If
            ' The previous path comes from ArrCheckOutDocument and is Nothing when the active
            ' workbook is not listed.
            Dim filePrevName As String = ArrCheckOutDocument(Application.ActiveWorkbook.FullName)
            Dim fileName As String = Application.ActiveWorkbook.FullName
            ' blnCheckinClose becomes True only when blnClose is True. It stops
            ' WorkbookBeforeClose from starting another check-in while this method closes the
            ' workbook, and it is reset to False once the close step is done.
            If blnClose Then blnCheckinClose = blnClose
            Dim blnCheckin As Boolean = False
            If Application.ActiveWorkbook.Saved = False Then
                Select Case MessageBox.Show(String.Format(My.Resources.msg3, Application.ActiveWorkbook.Name), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    Case System.Windows.Forms.DialogResult.Cancel
                    Case System.Windows.Forms.DialogResult.Yes
                        DVStamp = checkifFooterAlreadyadded()
                        ' ClearStamp removes the old stamp text before ReEnableStamp writes the
                        ' new one and saves. Because of that save, the Close that follows does not
                        ' need to prompt.
                        If blnEnableAutoStamp And Not DVStamp = footerstatus.disable Then
                            ClearStamp()
                            ReEnableStamp()
                        End If
                        Application.ActiveWorkbook.Close(True)
                        blnCheckin = True
                    Case System.Windows.Forms.DialogResult.No
                        Application.ActiveWorkbook.Close(False)
                        CheckInFailed = False
                End Select
            Else
                DVStamp = checkifFooterAlreadyadded()
                If blnEnableAutoStamp And Not DVStamp = footerstatus.disable Then
                    ClearStamp()
                    ReEnableStamp()
                End If
                Application.ActiveWorkbook.Close()
                blnCheckin = True
            End If
            blnCheckinClose = False
            If blnCheckin Then
                ' On the repository side, stamping here also requires the ID formula text to
                ' contain DV0002.
                If Not DVStamp = footerstatus.disable And strAutoStampIDFormula.Contains("DV0002") And blnEnableAutoStamp Then
                    blnDoStamp = True
                Else
                    blnDoStamp = False
                End If

                DVImport.MainModule.Main(New String(0) {})
                Dim objIPC As New DVImport.clsIPC()
                ' Request layout: ADCI ? current path ? previous path ? SV ? closing marker field.
                objIPC.MessageParse("ADCI?" & fileName & "?" & filePrevName & "?SV?MELRANEX_TO_EXCEL")

                Dim strIPCMessageReturn As String = objIPC.ReturnMessageIPC
                ' A reply beginning "DVCI|0|" counts as failed. The file name is appended as one
                ' more '|' field before the receiver sees it.
                If strIPCMessageReturn.StartsWith("DVCI|0|") Then 'Checkin is failed
                    strIPCMessageReturn = strIPCMessageReturn & "|" & fileName
                    CheckInFailed = True
                Else
                    CheckInFailed = False
                End If
                Dim clsSaveRcvIpc As New DVSBExcel07.clsReceiveIPC()
                clsSaveRcvIpc.ReceiveIPCMessage(strIPCMessageReturn)
                CheckInFile = True
                If Not IsNothing(Application.ActiveWorkbook) Then
                    ' After the close, another workbook may be active. Its key is rebuilt from
                    ' Path and Name, so a never-saved workbook gives "\Book1" and gets the
                    ' not-checked-out state.
                    Dim fname As String = Application.ActiveWorkbook.Path & "\" & Application.ActiveWorkbook.Name
                    If ArrCheckOutDocument.Contains(fname) Then
                        IsbtnCheckin_enabled = True
                        IsbtnSave_enabled = False
                        IsbtnUndoCheckout_enabled = True
                        IsbtnSaveasNew_enabled = True
                        IsbtnCheckout_enabled = False
                        IsbtnView_enabled = True
                    Else
                        IsbtnCheckin_enabled = False
                        IsbtnSave_enabled = True
                        IsbtnUndoCheckout_enabled = False
                        IsbtnSaveasNew_enabled = False
                        IsbtnCheckout_enabled = True
                        IsbtnView_enabled = True
                    End If
                End If

            End If
        Catch ex As Exception
            CheckInFile = False
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
        End Try

    End Function
    ''' <summary>
    ''' Closes the active workbook with blnCheckinClose set, so WorkbookBeforeClose does not turn
    ''' the close into a check-in. It then sends ADUC with the workbook's path and its
    ''' ArrCheckOutDocument entry. Returns True once the reply is handed to the receiver, whatever
    ''' its content.
    ''' </summary>
    Public Function UndoCheckoutFile() As Boolean
        Try
            If Not check_DV_Before(True) Then Return False

            Dim fileNm As String = ArrCheckOutDocument(Application.ActiveWorkbook.FullName)
            Dim fPath As String = Application.ActiveWorkbook.FullName
            blnCheckinClose = True
            Application.ActiveWorkbook.Close()
            blnCheckinClose = False

            DVImport.MainModule.Main(New String(0) {})
            Dim objIPC As New DVImport.clsIPC()

            objIPC.MessageParse("ADUC?" & fPath & "?" & fileNm & "?MELRANEX_TO_EXCEL")

            Dim strIPCMessageReturn As String = objIPC.ReturnMessageIPC
            Dim clsSaveRcvIpc As New DVSBExcel07.clsReceiveIPC()
            clsSaveRcvIpc.ReceiveIPCMessage(strIPCMessageReturn)
            Return True
        Catch ex As Exception
            UndoCheckoutFile = False
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' SavetoMelranex repeats the check_DV_Before(True) check, so the guard runs twice on this
    ''' path.
    ''' </summary>
    Public Function SaveasNewFile() As Boolean
        Try
            If Not check_DV_Before(True) Then Return False

            Return SavetoMelranex("SN")
        Catch ex As Exception
            SaveasNewFile = False
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' strPrevPath "0" with an empty file path means there is no open workbook to replace. That is
    ''' the case when none is open, the active one is already checked out, or it was not opened from
    ''' the repository. A workbook under &lt;DVLocalDir&gt;Melranex passes its recorded path, which
    ''' may be Nothing.
    ''' </summary>
    Public Function CheckOutToEdit() As Boolean
        Dim arr As String()
        Try
            If Not check_DV_Before(True) Then Return False
            DVImport.MainModule.Main(New String(0) {})
            Dim strFilePath As String
            Dim strPrevPath As String
            Dim strLocalPath As String
            ' Used only as a substring test below: a FullName containing "<DVLocalDir>" followed
            ' by the fixed folder name always sends its ArrOpenDocument entry, even when that
            ' entry is Nothing.
            strLocalPath = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.DVLocalDir, Nothing)

            If Application.Workbooks.Count = 0 Then
                strPrevPath = "0"
                strFilePath = ""
            Else
                If ArrCheckOutDocument.ContainsKey(Application.ActiveWorkbook.FullName) Then
                    strPrevPath = "0"
                    strFilePath = ""
                Else
                    If Application.ActiveWorkbook.FullName.ToString.Contains(strLocalPath & "Melranex") Then
                        strPrevPath = ArrOpenDocument(Application.ActiveWorkbook.FullName)
                        strFilePath = Application.ActiveWorkbook.FullName
                    ElseIf ArrOpenDocument(Application.ActiveWorkbook.FullName) Is Nothing Then
                        strPrevPath = "0"
                        strFilePath = ""
                    Else
                        strPrevPath = ArrOpenDocument(Application.ActiveWorkbook.FullName)
                        strFilePath = Application.ActiveWorkbook.FullName
                    End If
                End If
            End If
            Dim objIPC As New DVImport.clsIPC
            ' The second field is the fixed text "Check out File Path", not a real path. The reply
            ' is split on '|'; when field 1 is "1", field 3 becomes StrTag. A reply with fewer
            ' than two fields throws and is caught, and the method returns False.
            objIPC.MessageParse("ADCO?" & "Check out File Path" & "?" & appVersion & "?" & strPrevPath & "?" & strFilePath & "?MELRANEX_TO_EXCEL")
            Dim strIPCMessageReturn As String = objIPC.ReturnMessageIPC
            Dim clsSaveRcvIpc As New DVSBExcel07.clsReceiveIPC()
            clsSaveRcvIpc.ReceiveIPCMessage(strIPCMessageReturn)
            arr = strIPCMessageReturn.Split("|")
            If arr(1) = "1" Then
                StrTag = arr(3)
            End If
            Return True
        Catch ex As Exception
            CheckOutToEdit = False
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Sends ADVF and hands a non-Nothing reply to the receiver, returning True. A Nothing reply
    ''' reaches the end without a Return and gives False.
    ''' </summary>
    Public Function ViewFile() As Boolean
        Try
            If Not check_DV_Before(True) Then Return False

            DVImport.MainModule.Main(New String(0) {})
            Dim objIPC As New DVImport.clsIPC()
            objIPC.MessageParse("ADVF?" & "View File Path" & "?" & appVersion & "?MELRANEX_TO_EXCEL")
            Dim strIPCMessageReturn As String = objIPC.ReturnMessageIPC
            If (strIPCMessageReturn IsNot Nothing) Then
                Dim clsSaveRcvIpc As New DVSBExcel07.clsReceiveIPC()
                clsSaveRcvIpc.ReceiveIPCMessage(strIPCMessageReturn)
                Return True
            End If
        Catch ex As Exception
            ViewFile = False
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Returns True only for a checked-out active workbook with a non-blank ID formula. In each
    ''' False case exactly one message appears: msg4 when no formula is configured, msg6 from
    ''' CheckIfReadonly for a read-only workbook, and msg5 otherwise.
    ''' </summary>
    Public Function CheckIfStampConfigured() As Boolean
        Try
            If ArrCheckOutDocument.Contains(Application.ActiveWorkbook.FullName) Then
                If strAutoStampIDFormula.Trim() = "" Then
                    Dim DVStamp As System.Windows.Forms.DialogResult = MessageBox.Show(My.Resources.msg4, GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                Else
                    Return True
                End If
            Else
                Dim blnReadWrite As Boolean = CheckIfReadonly()
                If blnReadWrite = True Then
                    Return False
                Else
                    Dim DVStamp As System.Windows.Forms.DialogResult = MessageBox.Show(My.Resources.msg5, GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Shows msg6 and returns True for a read-only active workbook. An exception is logged and
    ''' gives False, so CheckIfStampConfigured then shows msg5.
    ''' </summary>
    Public Function CheckIfReadonly() As Boolean
        Try
            If Application.ActiveWorkbook.ReadOnly() = True Then

                Dim DVStamp As System.Windows.Forms.DialogResult = MessageBox.Show(My.Resources.msg6, GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Exports the active workbook to a PDF and sends that file to the repository. With no StrTag
    ''' it is imported as a new file (ADSV with SN); otherwise it is attached to that tag (ADIM).
    ''' The temporary PDF folder is deleted only on success. Any other reply returns False and
    ''' leaves the PDF on disk.
    ''' </summary>
    Public Function SaveDocAsPDF() As Boolean
        Dim varWorkbookPath As Object = ""
        Dim sNonExcelFileSave As String = String.Empty
        Try
            If Not check_DV_Before(True) Then Return False
            If Not IsAnyDocumentOpen() Then Return False
            Dim strDocPath As String = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.DVLocalDir, Nothing)
            System.IO.Directory.CreateDirectory(strDocPath & "Melranex\Addins\Src")


            Dim strPrevFilePath As String
            Dim strFilePath As String

            ' A never-saved workbook is first saved into the staging folder under its window name,
            ' without the extension SavetoMelranex adds. FullName then points at that file.
            If (Application.ActiveWorkbook.Path = "") Then
                If (varWorkbookPath = "") Then
                    varWorkbookPath = strDocPath & "Melranex\Addins\Src\" & Application.ActiveWorkbook.Name

                    ' Save the SaveasFile in Temp Directory
                    Application.ActiveWorkbook.SaveAs(varWorkbookPath)
                End If
            Else
                strPrevFilePath = ArrCheckOutDocument(Application.ActiveWorkbook.FullName)
                strFilePath = Application.ActiveWorkbook.FullName
                varWorkbookPath = Application.ActiveWorkbook.FullName
            End If
            Dim fileFormat As Object
            fileFormat = System.Reflection.Missing.Value

            ' Built from FullName, so "Book1.xlsx" becomes "Book1.pdf".
            sNonExcelFileSave = System.IO.Path.GetFileNameWithoutExtension(Application.ActiveWorkbook.FullName) & ".pdf"
            ' The GUID is appended directly to ...\Addins\Src. A DVLocalDir of "C:\DV\" therefore
            ' gives a folder "C:\DV\Melranex\Addins\Src" followed by the GUID, holding Book1.pdf.
            ' Each export gets its own folder, so the recursive delete below removes only that
            ' PDF's folder.
            Dim pdffilePath As String = strDocPath & "Melranex\Addins\Src" & Guid.NewGuid.ToString()
            System.IO.Directory.CreateDirectory(pdffilePath)
            sNonExcelFileSave = pdffilePath & "\" & sNonExcelFileSave
            ' Arguments follow the interop signature: PDF type, target file, standard quality,
            ' include document properties, honour print areas, no page range, do not open after
            ' publishing.
            Application.ActiveWorkbook.ExportAsFixedFormat(Excel.XlFixedFormatType.xlTypePDF, sNonExcelFileSave, Excel.XlFixedFormatQuality.xlQualityStandard, True, False, fileFormat, fileFormat, False, fileFormat)
            ' String equality treats Nothing as "", so a missing tag also takes the new-document
            ' branch. StrTag is shared module state and holds the tag last set by WorkbookOpen,
            ' SavetoMelranex or CheckOutToEdit.
            If StrTag = "" Then
                'this is a saveas new.
                DVImport.MainModule.Main(New String(0) {})
                ' The new-import path turns stamping and local save off and clears
                ' blnAddinsCheckOut before sending an ADSV request whose file is the PDF and whose
                ' mode is SN.
                blnDoStamp = False
                Dim objIPC As New DVImport.clsIPC()
                objIPC.EnableLocalSave = False
                blnAddinsCheckOut = False
                Dim objClsSaveRcvIPC As New DVSBExcel07.clsReceiveIPC()
                objIPC.MessageParse("ADSV?" & sNonExcelFileSave & "?" & appVersion & "?SN?MELRANEX_TO_EXCEL")
                Dim strIPCMessageReturn As String = objIPC.ReturnMessageIPC
                If Not strIPCMessageReturn = "DVSV||||0" And Not strIPCMessageReturn = "DVSV||||2" Then
                    Dim strArrIPC As String() = strIPCMessageReturn.Split("|")
                    ' Field 3 of the accepted reply is used as the FILEID. Its check-out flag and
                    ' owner are cleared, so the imported PDF is not left checked out. Single
                    ' quotes are doubled to keep the SQL literal intact.
                    objdb.cmdExecuteNonQuery("UPDATE CONTAINER SET CHECKOUTFLG =0,CHECKOUTBY =NULL WHERE FILEID ='" & strArrIPC(3).ToString().Replace("'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
                    If strArrIPC.Length > 0 Then
                        MessageBox.Show(My.Resources.FileImprtMsg, GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK)
                        System.IO.Directory.Delete(System.IO.Path.GetDirectoryName(sNonExcelFileSave), True)
                        Return True
                    End If
                End If
            Else
                DVImport.MainModule.Main(New String(0) {})
                Dim objIPC As New DVImport.clsIPC
                objIPC.EnableLocalSave = blnEnableLocalSave
                Dim objClsRecieveIpc As New DVSBExcel07.clsReceiveIPC
                objIPC.MessageParse("ADIM?" & sNonExcelFileSave & "?" & appVersion & "?" & StrTag & "?MELRANEX_TO_EXCEL")
                Dim strIPCMessageReturn As String = objIPC.ReturnMessageIPC
                ' Success here requires the reply to start with "DVIM|1|". The PDF folder is then
                ' removed together with its contents.
                If strIPCMessageReturn.StartsWith("DVIM|1|") Then
                    Dim strArrIPC As String() = strIPCMessageReturn.Split("|")
                    If strArrIPC.Length > 0 Then
                        MessageBox.Show(My.Resources.FileImprtMsg, GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK)
                        System.IO.Directory.Delete(System.IO.Path.GetDirectoryName(sNonExcelFileSave), True)
                        Return True
                    End If
                End If
            End If

        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Builds the stamp text from strAutoStampIDFormula and StrTag and writes it into every
    ''' worksheet's footers according to iAutoStampPages and iAutoStampPosition. It records
    ''' "&lt;dv&gt;text&lt;/dv&gt;" in dvStamp so ClearStamp can find and remove the text later,
    ''' then saves the workbook, which raises WorkbookBeforeSave. Its callers here ignore the return
    ''' value.
    ''' </summary>
    Function ReEnableStamp() As Boolean
        Try
            Dim strStamp As String = DVImport.MainModule.EvaluateStampText(strAutoStampIDFormula, Nothing, Nothing, StrTag)

            'Take care of multiple pages stamping
            For Each ws As Excel.Worksheet In Application.ActiveWorkbook.Worksheets
                ' The stamp is separated by one space: a left footer "Page &P" with stamp "ABC"
                ' becomes "Page &P ABC". The right footer gets the stamp in front: "ABC Page &P".
                ws.PageSetup.ScaleWithDocHeaderFooter = True
                ' Mode 0 turns both switches off and writes the main footers, giving the same page
                ' setup as the final default branch.
                If iAutoStampPages = 0 Then 'First page only
                    ws.PageSetup.DifferentFirstPageHeaderFooter = False
                    ws.PageSetup.OddAndEvenPagesHeaderFooter = False
                    If iAutoStampPosition = 0 Then 'LeftFooter
                        ws.PageSetup.LeftFooter = ws.PageSetup.LeftFooter & " " & strStamp
                    ElseIf iAutoStampPosition = 1 Then 'CenterFooter
                        ws.PageSetup.CenterFooter = ws.PageSetup.CenterFooter & " " & strStamp
                    ElseIf iAutoStampPosition = 2 Then 'RightFooter
                        ws.PageSetup.RightFooter = strStamp & " " & ws.PageSetup.RightFooter
                    Else
                        ws.PageSetup.LeftFooter = ws.PageSetup.LeftFooter & " " & strStamp
                    End If
                ElseIf iAutoStampPages = 1 Then 'First page of section
                    ws.PageSetup.DifferentFirstPageHeaderFooter = True
                    ws.PageSetup.OddAndEvenPagesHeaderFooter = False
                    If iAutoStampPosition = 0 Then 'LeftFooter
                        ws.PageSetup.FirstPage.LeftFooter.Text = ws.PageSetup.FirstPage.LeftFooter.Text & " " & strStamp
                    ElseIf iAutoStampPosition = 1 Then 'CenterFooter
                        ws.PageSetup.FirstPage.CenterFooter.Text = ws.PageSetup.FirstPage.CenterFooter.Text & " " & strStamp
                    ElseIf iAutoStampPosition = 2 Then 'RightFooter
                        ws.PageSetup.FirstPage.RightFooter.Text = strStamp & " " & ws.PageSetup.FirstPage.RightFooter.Text
                    Else
                        ws.PageSetup.FirstPage.LeftFooter.Text = ws.PageSetup.FirstPage.LeftFooter.Text & " " & strStamp
                    End If
                ElseIf iAutoStampPages = 2 Then 'Odd pages
                    ' With OddAndEvenPagesHeaderFooter on, the main footer properties apply to odd
                    ' pages, so odd pages receive the appended stamp.
                    ws.PageSetup.DifferentFirstPageHeaderFooter = False
                    ws.PageSetup.OddAndEvenPagesHeaderFooter = True
                    If iAutoStampPosition = 0 Then 'LeftFooter
                        ws.PageSetup.LeftFooter = ws.PageSetup.LeftFooter & " " & strStamp
                    ElseIf iAutoStampPosition = 1 Then 'CenterFooter
                        ws.PageSetup.CenterFooter = ws.PageSetup.CenterFooter & " " & strStamp
                    ElseIf iAutoStampPosition = 2 Then 'RightFooter
                        ws.PageSetup.RightFooter = strStamp & " " & ws.PageSetup.RightFooter
                    Else
                        ws.PageSetup.LeftFooter = ws.PageSetup.LeftFooter & " " & strStamp
                    End If
                ElseIf iAutoStampPages = 3 Then 'Even pages
                    ' Even-page mode replaces the even-page footer text with the stamp rather than
                    ' appending to it.
                    ws.PageSetup.DifferentFirstPageHeaderFooter = False
                    ws.PageSetup.OddAndEvenPagesHeaderFooter = True
                    If iAutoStampPosition = 0 Then 'LeftFooter
                        ws.PageSetup.EvenPage.LeftFooter.Text = strStamp
                    ElseIf iAutoStampPosition = 1 Then 'CenterFooter
                        ws.PageSetup.EvenPage.CenterFooter.Text = strStamp
                    ElseIf iAutoStampPosition = 2 Then 'RightFooter
                        ws.PageSetup.EvenPage.RightFooter.Text = strStamp
                    Else
                        ws.PageSetup.EvenPage.LeftFooter.Text = strStamp
                    End If
                Else 'Same text on all pages
                    ws.PageSetup.DifferentFirstPageHeaderFooter = False
                    ws.PageSetup.OddAndEvenPagesHeaderFooter = False
                    If iAutoStampPosition = 0 Then 'LeftFooter
                        ws.PageSetup.LeftFooter = ws.PageSetup.LeftFooter & " " & strStamp
                    ElseIf iAutoStampPosition = 1 Then 'CenterFooter
                        ws.PageSetup.CenterFooter = ws.PageSetup.CenterFooter & " " & strStamp
                    ElseIf iAutoStampPosition = 2 Then 'RightFooter
                        ws.PageSetup.RightFooter = strStamp & " " & ws.PageSetup.RightFooter
                    Else
                        ws.PageSetup.LeftFooter = ws.PageSetup.LeftFooter & " " & strStamp
                    End If
                End If
            Next

            Dim drpStamp As Microsoft.Office.Core.DocumentProperties
            Dim obj As Microsoft.Office.Core.DocumentProperty
            Dim i As Integer
            drpStamp = Globals.ThisAddIn.Application.ActiveWorkbook.CustomDocumentProperties
            Dim blnStamp As Boolean = False

            'Enumerate Custom Document Property
            For i = 1 To drpStamp.Count
                obj = drpStamp.Item(i)
                If obj.Name = "dvStamp" Then
                    ' Only the first dvStamp property found is updated. A new one is added when
                    ' none exists.
                    obj.Value = "<dv>" & strStamp & "</dv>"
                    blnStamp = True
                    Exit For
                End If
            Next

            If blnStamp = False Then
                ' Arguments: name, not linked to content, string type, value, no link source.
                Globals.ThisAddIn.Application.ActiveWorkbook.CustomDocumentProperties.Add("dvStamp", False, Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString, "<dv>" & strStamp & "</dv>", Nothing)
            End If

            Globals.ThisAddIn.Application.ActiveWorkbook.Save()
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Removes the footer stamp, then writes the strDisablestamp marker into dvStamp and saves.
    ''' checkifFooterAlreadyadded then reports disable, so SavetoMelranex and CheckInFile skip
    ''' re-stamping this workbook.
    ''' </summary>
    Function DisableStamp() As Boolean
        Try
            ClearStamp()

            Dim drpStamp As Microsoft.Office.Core.DocumentProperties
            Dim obj As Microsoft.Office.Core.DocumentProperty
            Dim i As Integer
            drpStamp = Globals.ThisAddIn.Application.ActiveWorkbook.CustomDocumentProperties
            Dim blnStamp As Boolean = False

            'Enumerate Custom Document Property
            For i = 1 To drpStamp.Count
                obj = drpStamp.Item(i)
                If obj.Name = "dvStamp" Then
                    obj.Value = DVImport.MainModule.strDisablestamp
                    blnStamp = True
                    Exit For
                End If
            Next

            If blnStamp = False Then
                Globals.ThisAddIn.Application.ActiveWorkbook.CustomDocumentProperties.Add("dvStamp", False, Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString, DVImport.MainModule.strDisablestamp, Nothing)
            End If

            Globals.ThisAddIn.Application.ActiveWorkbook.Save()
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Removes the stamp text recorded in dvStamp from every footer variant of every worksheet,
    ''' then empties the property and saves. A missing or empty property, text without
    ''' &lt;dv&gt;…&lt;/dv&gt;, or the disable marker leaves the workbook untouched and returns
    ''' True.
    ''' </summary>
    Function ClearStamp() As Boolean
        Try
            Dim drpStamp As Microsoft.Office.Core.DocumentProperties
            Dim obj As Microsoft.Office.Core.DocumentProperty
            Dim sStamp As String = ""
            Dim i As Integer
            ' Get the Document object.
            Dim doc As Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook


            If doc IsNot Nothing Then
                ' The VSTO host item wraps the same interop workbook. Its Worksheets collection
                ' drives the loop below.
                Dim vstoWorkbook As Workbook = Globals.Factory.GetVstoObject(doc)
                drpStamp = Globals.ThisAddIn.Application.ActiveWorkbook.CustomDocumentProperties

                'Enumerate Custom Document Property
                For i = 1 To drpStamp.Count
                    obj = drpStamp.Item(i)
                    If obj.Name = "dvStamp" Then
                        sStamp = obj.Value
                        Exit For
                    End If
                Next

                If sStamp Is Nothing OrElse sStamp = "" Then Return True

                If sStamp.Contains("<dv>") AndAlso sStamp.Contains("</dv>") AndAlso sStamp <> DVImport.MainModule.strDisablestamp Then
                    Dim sTagValue As String

                    'Take care of multiple pages stamping
                    For Each ws As Excel.Worksheet In vstoWorkbook.Worksheets
                        sTagValue = ""
                        ' For "<dv>ABC</dv>", IndexOf("<dv>") is 0, so the start is 4;
                        ' IndexOf("</dv>") is 7, so the length is 3 and the value is "ABC".
                        Dim startIndex As Integer = sStamp.IndexOf("<dv>") + 4
                        Dim length As Integer = sStamp.IndexOf("</dv>") - startIndex
                        sTagValue = sStamp.Substring(startIndex, length)

                        ' Each footer set can only be reached while its switch is on. The switches
                        ' are therefore toggled in turn: main footers, first-page footers, then
                        ' odd/even footers. Each sheet ends with odd/even on and a different first
                        ' page off, and ReEnableStamp sets both again for its mode.
                        ws.PageSetup.DifferentFirstPageHeaderFooter = False
                        ws.PageSetup.OddAndEvenPagesHeaderFooter = False
                        ' Replace removes only the stamp text. The space ReEnableStamp put beside
                        ' it stays in the footer.
                        If ws.PageSetup.LeftFooter.Contains(sTagValue) Then ws.PageSetup.LeftFooter = ws.PageSetup.LeftFooter.Replace(sTagValue, "")
                        If ws.PageSetup.CenterFooter.Contains(sTagValue) Then ws.PageSetup.CenterFooter = ws.PageSetup.CenterFooter.Replace(sTagValue, "")
                        If ws.PageSetup.RightFooter.Contains(sTagValue) Then ws.PageSetup.RightFooter = ws.PageSetup.RightFooter.Replace(sTagValue, "")

                        ws.PageSetup.DifferentFirstPageHeaderFooter = True
                        ws.PageSetup.OddAndEvenPagesHeaderFooter = False
                        ws.PageSetup.FirstPage.LeftFooter.Text = ws.PageSetup.FirstPage.LeftFooter.Text.Replace(sTagValue, "")
                        ws.PageSetup.FirstPage.CenterFooter.Text = ws.PageSetup.FirstPage.CenterFooter.Text.Replace(sTagValue, "")
                        ws.PageSetup.FirstPage.RightFooter.Text = ws.PageSetup.FirstPage.RightFooter.Text.Replace(sTagValue, "")

                        ws.PageSetup.DifferentFirstPageHeaderFooter = False
                        ws.PageSetup.OddAndEvenPagesHeaderFooter = True
                        If ws.PageSetup.LeftFooter.Contains(sTagValue) Then ws.PageSetup.LeftFooter = ws.PageSetup.LeftFooter.Replace(sTagValue, "")
                        If ws.PageSetup.CenterFooter.Contains(sTagValue) Then ws.PageSetup.CenterFooter = ws.PageSetup.CenterFooter.Replace(sTagValue, "")
                        If ws.PageSetup.RightFooter.Contains(sTagValue) Then ws.PageSetup.RightFooter = ws.PageSetup.RightFooter.Replace(sTagValue, "")

                        ws.PageSetup.DifferentFirstPageHeaderFooter = False
                        ws.PageSetup.OddAndEvenPagesHeaderFooter = True
                        ws.PageSetup.EvenPage.LeftFooter.Text = ws.PageSetup.EvenPage.LeftFooter.Text.Replace(sTagValue, "")
                        ws.PageSetup.EvenPage.CenterFooter.Text = ws.PageSetup.EvenPage.CenterFooter.Text.Replace(sTagValue, "")
                        ws.PageSetup.EvenPage.RightFooter.Text = ws.PageSetup.EvenPage.RightFooter.Text.Replace(sTagValue, "")

                        ws.PageSetup.EvenPage.LeftFooter.Text = ws.PageSetup.EvenPage.LeftFooter.Text.Replace(sTagValue, "")
                    Next
                    Dim blnStampPresent As Boolean = False
                    For i = 1 To drpStamp.Count
                        obj = drpStamp.Item(i)
                        If obj.Name = "dvStamp" Then
                            ' An empty value makes the next ClearStamp return early and
                            ' checkifFooterAlreadyadded report notexist.
                            obj.Value = ""
                            blnStampPresent = True
                            Exit For
                        End If
                    Next
                    If blnStampPresent = False Then
                        Globals.ThisAddIn.Application.ActiveWorkbook.CustomDocumentProperties.Add("dvStamp", False, Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString, "", Nothing)
                    End If
                    ' Both saves raise WorkbookBeforeSave. Inside a repository save, blnSave lets
                    ' them through.
                    vstoWorkbook.Save()
                    Globals.ThisAddIn.Application.ActiveWorkbook.Save()
                End If
            End If
            Return True
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If (GalbeRio.ModMain.show_error) Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' With save override off, every save proceeds. With it on, a save of a never-saved or
    ''' not-checked-out workbook is redirected to SavetoMelranex("SV") unless the backstage view is
    ''' open or a repository save is already running. A successful redirect cancels Excel's own
    ''' save. Otherwise blnMSOfficeRmvLocalSave decides whether the local save may proceed.
    ''' Checked-out workbooks always save normally.
    ''' </summary>
    Private Sub Application_WorkbookBeforeSave(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook, ByVal SaveAsUI As Boolean, ByRef Cancel As Boolean) Handles Application.WorkbookBeforeSave

        ' Clearing the one-shot flag here means only the first save after SaveToLocal is let
        ' through.
        If blnMSOfficeSaveOverride = True Then
            If blnCallfromSaveLocal Then
                Cancel = False
                blnCallfromSaveLocal = False
                Exit Sub
            End If
            If blnBackstageOpen = False Then
                ' Or evaluates both calls, so IsDocumentCheckedout also runs for a never-saved
                ' workbook.
                If (Globals.ThisAddIn.IsDocumentPathEmpty() Or Globals.ThisAddIn.IsDocumentCheckedout() = False) Then
                    If blnSave = False Then 'not button save to melranex is clicked
                        If check_DV_Before(True) AndAlso Globals.ThisAddIn.IsAnyDocumentOpen() Then
                            If blnMSOfficeRmvLocalSave Then
                                blnEnableLocalSave = False
                            Else
                                blnEnableLocalSave = True
                            End If
                            ' Setting blnSave before the call matters. SavetoMelranex saves the
                            ' workbook itself (SaveAs into the staging folder, and Save inside the
                            ' stamp routines), and each of those saves raises this event again.
                            ' With blnSave True those nested saves skip this block and go through.
                            blnSave = True
                            If Globals.ThisAddIn.SavetoMelranex("SV") = True Then
                                Cancel = True
                            Else
                                If blnMSOfficeRmvLocalSave Then
                                    Cancel = True
                                Else
                                    Cancel = False
                                End If
                            End If
                            blnSave = False
                        Else
                            ' When the guard fails or no workbook is open, the same local-save
                            ' rule applies: the save is cancelled if local saving is removed and
                            ' allowed otherwise.
                            If blnMSOfficeRmvLocalSave Then
                                Cancel = True
                            Else
                                Cancel = False
                            End If
                        End If
                    End If
                End If
            End If
        Else
            Cancel = False
        End If
    End Sub
End Class
