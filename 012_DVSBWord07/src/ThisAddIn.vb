Imports System.Diagnostics
Imports System.Threading
Imports System.Windows.Forms
Imports JalraVex
Imports GalbeRio
Imports DVImport
Imports Microsoft.Office.Core
Imports Microsoft.VisualBasic
Imports Word = Microsoft.Office.Interop.Word
Imports System.IO
Imports Microsoft.Win32

<Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0),
System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Partial Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    Dim clsRecieveIpc As New clsReceiveIPC
    ''' <summary>
    ''' CheckInFile sets this and DocumentBeforeClose reads it to cancel a close.
    ''' </summary>
    Dim CheckInFailed As Boolean = False
    ''' <summary>
    ''' This is True while the add-in closes a document itself, so the before-close handler skips its
    ''' automatic check-in and save prompt.
    ''' </summary>
    Dim blnCheckinClose As Boolean
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' The ribbon is kept as Object, so InvalidateRibbon and its flags are late-bound calls.
    ''' </summary>
    Private ribbonObj As Object
    Protected Overrides Function CreateRibbonExtensibilityObject() As _
IRibbonExtensibility

        ribbonObj = New RibbonDV
        Return ribbonObj

    End Function
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    Private Sub ThisAddIn_Startup() Handles Me.Startup
        appVersion = Mid(Application.Version.ToString, 1, 2)
        objApplication = Application
        Try
            ' New String(0) {} is a one-element array whose single entry is Nothing. The same call
            ' comes before every IPC message. At startup its failure is ignored so the add-in
            ' still loads.
            Call DVImport.MainModule.Main(New String(0) {})
            ' The session's user settings, which this add-in and its panel read through ModMain.
            objUserDefaults = DVImport.MainModule.objUserDefaults
        Catch ex As Exception

        End Try


        IsbtnCheckout_enabled = True
        IsbtnView_enabled = True
        Try
            CreateConnection()
            GetMSOfficeIntegrationSettings()

        Catch ex As Exception

        End Try

        ' A 25 ms interval gives about 40 Idle events per second, which keeps the ribbon's state
        ' callbacks refreshing.
        tRaiseIdle.Interval = 25
        AddHandler tRaiseIdle.Tick, AddressOf TimerEventProcessor
        tRaiseIdle.Start()

    End Sub

    Private tRaiseIdle As New System.Windows.Forms.Timer

    Private Sub TimerEventProcessor(ByVal myObject As Object, ByVal myEventArgs As EventArgs)


        ' the "RaiseIdle" event is what keeps the IsEnabled
        ' and button update widgets active. in low memory 
        ' environments it's hard to tell, but in memory rich
        ' environments you will notice a difference if you comment
        ' out the next line of code. 
        System.Windows.Forms.Application.RaiseIdle(EventArgs.Empty)

    End Sub

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    Public Sub GetMSOfficeIntegrationSettings()

        Try
            ' Server values are copied to HKCU so the Catch branch can fall back to the last known
            ' settings when the server query fails. That fallback needs the key and both values to
            ' exist. An exception thrown there leaves this method, and at startup the caller's Try
            ' absorbs it.
            blnMSOfficeRmvLocalSave = objdb.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='MSOFFICERMVLOCALSAVE'", False)
            blnMSOfficeSaveOverride = objdb.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='MSOFFICESAVEOVERRIDE'", False)

            Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", True).SetValue("MSOFFICERMVLOCALSAVE", blnMSOfficeRmvLocalSave.ToString())
            Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", True).SetValue("MSOFFICESAVEOVERRIDE", blnMSOfficeSaveOverride.ToString())
        Catch ex As Exception
            blnMSOfficeRmvLocalSave = Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", False).GetValue("MSOFFICERMVLOCALSAVE").ToString()
            blnMSOfficeSaveOverride = Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", False).GetValue("MSOFFICESAVEOVERRIDE").ToString()
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    Function IsDocumentPathEmpty()
        Try
            ' On an exception this returns Nothing, not False.
            If Application.ActiveDocument.Path = "" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
        End Try
    End Function
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    Function IsDocumentCheckedout()
        Try
            If ArrCheckOutDocument.Contains(Application.ActiveDocument.FullName) = False Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
        End Try
    End Function
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' This shows msg2 and returns False when no document is open.
    ''' </summary>
    Public Function IsAnyDocumentOpen() As Boolean
        If objApplication.Documents.Count = 0 Then
            MsgBox(My.Resources.msg2, MsgBoxStyle.Information, strDVTitleClient)
            Return False
        End If
        Return True
    End Function
    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown
        ' Disposing the timer stops the Idle ticks once the add-in unloads.
        tRaiseIdle.Dispose()
    End Sub

    Private Sub Application_WindowDeactivate(ByVal Pres As Word.Document, _
   ByVal Wn As Word.Window) Handles Application.WindowDeactivate
        Try


            ' With a single document left, losing focus resets the ribbon to the state used
            ' when no document is checked out.
            If (Application.Documents.Count = 1) Then
                IsbtnCheckin_enabled = False
                IsbtnCheckout_enabled = True
                IsbtnView_enabled = True
                IsbtnSave_enabled = False
                IsbtnUndoCheckout_enabled = False
                IsbtnSaveasNew_enabled = False
                ribbonObj.InvalidateRibbon()

            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
    Private Sub Application_WindowActivate(ByVal Pres As Word.Document,
         ByVal Wn As Word.Window) Handles Application.WindowActivate


        If (Application.Documents.Count > 0) Then
            IsbtnSave_enabled = True
            If System.Runtime.InteropServices.Marshal.IsComObject(Application.Documents) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(Application.Documents)
        End If
        ' The checked-out table alone decides the button set. The Save flag set just above is
        ' replaced by both branches.
        If (ArrCheckOutDocument.Contains(Pres.FullName) = True) Then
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

    End Sub

    Public Function SavetoMelranex(ByVal param As String) As Boolean
        Dim strFilePath As String = ""
        Try

            If check_DV_Before(True) = False Then
                Return False
            End If
            If IsAnyDocumentOpen() = False Then
                Return False
            End If
            Dim strchkedOutPath As String = String.Empty
            Dim strNewPath As String = String.Empty
            Dim blnChkOut As Boolean = False

            ' An empty Path means the document has never been saved to disk. It is first written into
            ' the add-in's Src folder so there is a file to send. LOCALWORKFLDR is joined without
            ' a separator, so it must end with one.
            If Application.ActiveDocument.Path = "" Then
                If strFilePath = "" Then

                    Dim DocumentPth As String = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.LOCALWORKFLDR, Nothing)
                    System.IO.Directory.CreateDirectory(DocumentPth + "Melranex\Addins\Src")
                    strFilePath = DocumentPth + "Melranex\Addins\Src\" + Application.ActiveDocument.Name
                    ' appVersion holds the first two characters of the host version: "16.0" gives
                    ' "16". Above 11 the document is saved as .docx with SaveAs2, otherwise as a .doc file;
                    ' either way the open document now points at that file.
                    If appVersion > 11 Then
                        If Not strFilePath.EndsWith(".docx") Then
                            strFilePath += ".docx"
                        End If
                        Application.ActiveDocument.SaveAs2(strFilePath)
                    Else
                        If Not strFilePath.EndsWith(".doc") Then
                            strFilePath += ".doc"
                        End If
                        Application.ActiveDocument.SaveAs2(strFilePath, Word.WdSaveFormat.wdFormatDocument)

                    End If
                End If
            Else
                ' A document that already has a path is looked up in the checked-out table by its full
                ' name. blnChkOut is True only on this branch, which is what allows the
                ' undo-checkout step below.
                strchkedOutPath = ArrCheckOutDocument(Application.ActiveDocument.FullName)
                strNewPath = Application.ActiveDocument.FullName
                blnChkOut = True
                strFilePath = Application.ActiveDocument.FullName

            End If
            Call DVImport.MainModule.Main(New String(0) {})
            Dim objclsIPC As New DVImport.clsIPC
            objclsIPC.EnableLocalSave = blnEnableLocalSave
            ' Fields are separated by "?": command, file path, host version, the save mode passed
            ' in, and the direction tag. Callers pass "SV" from the close prompt and "SN" for
            ' save-as-new.
            objclsIPC.MessageParse("ADSV?" & strFilePath & "?" & appVersion & "?" & param & "?MELRANEX_TO_WORD")
            Dim strReturnMessage As String = objclsIPC.ReturnMessageIPC
            Dim clsRcvIPC As New clsReceiveIPC

            clsRcvIPC.ReceiveIPCMessage(strReturnMessage)
            IsbtnSaveasNew_enabled = True
            Thread.Sleep(1000)
            ' After saving a checked-out document, any reply other than the two DVSV codes is followed
            ' by an ADUC message for the same pair of paths. The ribbon then goes back to the
            ' checked-out state.
            If strReturnMessage <> "DVSV||||0" AndAlso strReturnMessage <> "DVSV||||2" And blnChkOut = True And Not String.IsNullOrEmpty(strchkedOutPath) And Not String.IsNullOrEmpty(strNewPath) Then

                objclsIPC.MessageParse("ADUC?" & strNewPath & "?" & strchkedOutPath & "?MELRANEX_TO_WORD")
                strReturnMessage = objclsIPC.ReturnMessageIPC
                clsRcvIPC.ReceiveIPCMessage(strReturnMessage)

                IsbtnCheckin_enabled = True
                IsbtnCheckout_enabled = False
                IsbtnView_enabled = True
                IsbtnSave_enabled = False
                IsbtnUndoCheckout_enabled = True
                IsbtnSaveasNew_enabled = True

            End If
            ' This is the only place that sets blnSaveToLocal_fromImport. DocumentBeforeClose
            ' reads it to decide whether to mark the document as saved. The method returns True only
            ' for replies other than these two.
            If strReturnMessage = "DVSV||||2" Then
                blnSaveToLocal_fromImport = True
                Return False

            ElseIf strReturnMessage = "DVSV||||0" Then
                Return False


            Else
                Return True
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    Public Function CheckInFile(Optional blnClose As Boolean = True) As Boolean
        Try
            If check_DV_Before(True) = False Then
                ' Return Nothing from a Boolean function yields False, as it does in the methods
                ' below.
                Return Nothing
            End If

            If objApplication.Documents.Count = 0 Then
                MsgBox(My.Resources.msg2, MsgBoxStyle.Information, strDVTitleClient)
                Return Nothing
            End If


            Dim strchkedOutPath As String = String.Empty
            Dim strNewPath As String = String.Empty
            Dim blnChkOut As Boolean = False
            ' The document is saved before the check-in message is sent, so the repository gets the
            ' current content from disk. FullName is read before Close because the document
            ' object cannot be used after it closes.
            Application.ActiveDocument.Save()
            strchkedOutPath = ArrCheckOutDocument(Application.ActiveDocument.FullName)
            strNewPath = Application.ActiveDocument.FullName
            ' The flag follows blnClose across the Close call so that DocumentBeforeClose,
            ' which Close raises, skips its automatic check-in. Without it the same document would be
            ' checked in twice. It is cleared right after the close.
            blnCheckinClose = blnClose
            If blnClose = True Then
                Application.ActiveDocument.Close()

            End If
            blnCheckinClose = False
            Call DVImport.MainModule.Main(New String(0) {})
            Dim objclsIPC As New DVImport.clsIPC

            objclsIPC.MessageParse("ADCI?" & strNewPath & "?" & strchkedOutPath & "?SV?MELRANEX_TO_WORD")
            Dim strReturnMessage As String = objclsIPC.ReturnMessageIPC
            ' A reply starting with "DVCI|0|" is treated as a failed check-in. The local path is
            ' appended before the reply goes to clsReceiveIPC, and CheckInFailed lets
            ' DocumentBeforeClose cancel the close.
            If strReturnMessage.StartsWith("DVCI|0|") = True Then
                strReturnMessage = strReturnMessage + "|" + strNewPath
                CheckInFailed = True
            Else
                CheckInFailed = False

            End If

            Dim clsRcvIPC As New clsReceiveIPC
            clsRcvIPC.ReceiveIPCMessage(strReturnMessage)

            Return True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    Public Function UndoCheckoutFile() As Boolean
        Try
            If check_DV_Before(True) = False Then
                Return Nothing
            End If
            Dim strchkedOutPath As String = ArrCheckOutDocument(Application.ActiveDocument.FullName)
            Dim strNewPath As String = Application.ActiveDocument.FullName
            ' Setting this before Close keeps DocumentBeforeClose from checking the document in
            ' while its checkout is being undone. Both paths are read first because the document is
            ' gone after Close.
            blnCheckinClose = True
            Application.ActiveDocument.Close()
            blnCheckinClose = False
            Call DVImport.MainModule.Main(New String(0) {})
            Dim objclsIPC As New DVImport.clsIPC
            objclsIPC.MessageParse("ADUC?" & strNewPath & "?" & strchkedOutPath & "?MELRANEX_TO_WORD")
            Dim strReturnMessage As String = objclsIPC.ReturnMessageIPC
            Dim clsRcvIPC As New clsReceiveIPC
            clsRcvIPC.ReceiveIPCMessage(strReturnMessage)
            Return True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    Public Function SaveasNewFile() As Boolean
        Try
            If check_DV_Before(True) = False Then
                Return Nothing
            End If

            ' The "SN" mode goes in the save message's fourth field. The close prompt uses "SV"
            ' there.
            Return SavetoMelranex("SN")

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

    ''' <summary>
    ''' This only acts on a document stored in the add-in's Src folder, which is where SavetoMelranex
    ''' puts never-saved documents. For any other document it returns True and does nothing.
    ''' </summary>
    Public Function NewDocSaveAsDoc() As Boolean
        Try
            Dim strfolderpath As String = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.LOCALWORKFLDR, Nothing)
            strfolderpath = strfolderpath + "Melranex\Addins\Src\"
            Dim dvfilename As String = Application.ActiveDocument.FullName
            If dvfilename.Contains(strfolderpath) = False Then
                Return True
            End If
            ' The file must be closed before its content is copied and it is deleted. The flag
            ' stops DocumentBeforeClose from treating this close as a check-in or a save
            ' prompt.
            blnCheckinClose = True
            Application.ActiveDocument.Close()
            blnCheckinClose = False

            Dim FoundDocument As Word.Document = Application.Documents.Add()
            FoundDocument.Range.InsertFile(dvfilename)

            ' Deleting happens only after the content is copied. The new document has no path, so a
            ' later save goes through the unsaved-document branch again.
            System.IO.File.Delete(dvfilename)
            Return True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    Public Function CheckOutToEdit() As Boolean
        Try
            If check_DV_Before(True) = False Then
                Return Nothing
            End If

            Dim strFilePath As String
            Dim dvfilename As String
            If Application.Documents.Count = 0 Then
                ' "0" with an empty file name is sent when the active document gives nothing to check
                ' out: none is open, it is already checked out, or it is not in the open-document
                ' table.
                strFilePath = "0"
                dvfilename = ""

            Else
                If ArrCheckOutDocument.ContainsKey(Application.ActiveDocument.FullName) = True Then
                    strFilePath = "0"
                    dvfilename = ""
                Else
                    ' A document in the add-in's local working folder, or one opened for viewing, is
                    ' checked out under dvfilenamepath, the first path recorded on open, rather
                    ' than its own name.
                    If Application.ActiveDocument.FullName.ToString.Contains(objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.LOCALWORKFLDR, Nothing) & "Melranex") OrElse blnOpenforview Then

                        strFilePath = ArrOpenDocument(dvfilenamepath.ToString)
                        dvfilename = dvfilenamepath.ToString

                    Else
                        If ArrOpenDocument(Application.ActiveDocument.FullName) Is Nothing Then
                            strFilePath = "0"
                            dvfilename = ""
                        Else
                            strFilePath = ArrOpenDocument(Application.ActiveDocument.FullName)
                            dvfilename = Application.ActiveDocument.FullName
                        End If

                    End If
                End If
            End If
            Call DVImport.MainModule.Main(New String(0) {})
            Dim objclsIPC As New DVImport.clsIPC
            objclsIPC.MessageParse("ADCO?Check out File Path?" & appVersion & "?" & strFilePath & "?" & dvfilename & "?MELRANEX_TO_WORD")

            Dim strReturnMessage As String = objclsIPC.ReturnMessageIPC
            Dim clsRcvIPC As New clsReceiveIPC
            clsRcvIPC.ReceiveIPCMessage(strReturnMessage)


            Return True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    Public Function ViewFile() As Boolean
        Try

            If check_DV_Before(True) = False Then
                Return Nothing
            End If
            Call DVImport.MainModule.Main(New String(0) {})
            Dim objclsIPC As New DVImport.clsIPC
            objclsIPC.MessageParse("ADVF?View File Path?" & appVersion & "?MELRANEX_TO_WORD")
            Dim strReturnMessage As String = objclsIPC.ReturnMessageIPC
            ' A Nothing reply falls through and the function returns False.
            If strReturnMessage IsNot Nothing Then
                Dim clsRcvIPC As New clsReceiveIPC
                clsRcvIPC.ReceiveIPCMessage(strReturnMessage)
                Return True
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

    Private Sub Application_DocumentOpen(Pres As Word.Document) Handles Application.DocumentOpen

        Dim strPath As String = Pres.FullName

        Try
            If check_DV_Before(False) = False Then Exit Sub

            If strPath <> "" Then
                ' A value from FindXMlText marks the opened file as a checked-out copy. The key is
                ' the path after RemovePeriodFromFolderName.
                Dim strXmlValue As String = FindXMlText(strPath)
                If strXmlValue IsNot Nothing Then
                    AddHashTableData(ArrCheckOutDocument, RemovePeriodFromFolderName(strPath), strXmlValue)
                    IsbtnCheckin_enabled = True
                    IsbtnCheckout_enabled = False
                    IsbtnView_enabled = True
                    IsbtnSave_enabled = False
                    IsbtnUndoCheckout_enabled = True
                    IsbtnSaveasNew_enabled = True
                Else

                    ' dvfilenamepath is set only while it is empty, so it keeps the first document
                    ' opened that was not checked out.
                    If dvfilenamepath = String.Empty Then
                        dvfilenamepath = strPath
                    End If
                    Dim strViewFileValue As String = FindViewFileXmlValue(strPath)
                    If strViewFileValue IsNot Nothing Then
                        Call DVImport.MainModule.Main(New String(0) {})

                        AddHashTableData(HashOpenDocuments, RemovePeriodFromFolderName(strPath), strViewFileValue)

                    End If

                    IsbtnCheckin_enabled = False
                    IsbtnCheckout_enabled = True
                    IsbtnView_enabled = True
                    IsbtnSave_enabled = True
                    IsbtnUndoCheckout_enabled = False
                    IsbtnSaveasNew_enabled = False

                End If
            End If
            ' This sets the ribbon object's own flag, not the module-level flag set in the
            ' branches above. Any exception in this handler is discarded.
            ribbonObj.IsbtnCheckout_enabled = True
            IsbtnView_enabled = True
            ribbonObj.InvalidateRibbon()

        Catch ex As Exception
        End Try
    End Sub
    Private Sub Application_DocumentBeforeClose(Pres As Word.Document, ByRef Cancel As Boolean) _
    Handles Application.DocumentBeforeClose

        Try
            ' Every check-out close comes through here. When the document is checked out and the
            ' add-in is not closing it itself, it is checked in first. If that check-in fails, the
            ' close is cancelled so the edits stay open.
            If ArrCheckOutDocument(Pres.FullName) IsNot Nothing Then
                Dim strChekedoutdoc As String = Pres.FullName
                If blnCheckinClose = False Then
                    ' blnCheckinClose is False at this call, so CheckInFile saves the document but
                    ' does not close it again. The host is already closing it, and a second Close
                    ' would run this handler again.
                    CheckInFile(blnCheckinClose)
                    blnCheckinClose = True
                    If CheckInFailed = True Then
                        Cancel = True
                        blnCheckinClose = False
                    End If
                End If


            Else
                ' The save prompt appears only when the server setting allows it, the document is
                ' writable and has unsaved changes, and the add-in is not closing it itself.
                If blnMSOfficeSaveOverride = True Then
                    If Application.Documents.Count > 0 And blnCheckinClose = False And Pres.ReadOnly = False And Pres.Saved = False Then

                        Dim savetoDoc As Long = ShowMessageBox()
                        If savetoDoc = vbYes Then

                            ' The local-save switch is the inverse of the server's
                            ' remove-local-save setting. SavetoMelranex passes it to the IPC
                            ' object.
                            If blnMSOfficeRmvLocalSave = True Then
                                blnEnableLocalSave = False
                            Else
                                blnEnableLocalSave = True
                            End If
                            ' After Yes the close is always cancelled. When the save did not
                            ' succeed and no local-save reply came back, the active document is marked
                            ' as saved so a later close does not prompt again.
                            If (SavetoMelranex("SV")) = True Then
                                Cancel = True

                            Else
                                If blnSaveToLocal_fromImport = False Then
                                    Cancel = True
                                    Application.ActiveDocument.Saved = True
                                Else
                                    Cancel = True
                                End If

                            End If
                        ElseIf savetoDoc = DialogResult.Cancel Then
                            Cancel = True
                        ElseIf savetoDoc = DialogResult.No Then

                            ' No discards the changes: the active document is marked as saved so the
                            ' host closes it without its own prompt.
                            Cancel = False
                            Application.ActiveDocument.Saved = True
                        ElseIf savetoDoc = DialogResult.Ignore Then
                            Cancel = False
                        End If


                    End If
                End If
            End If

            If Application.Documents.Count = 0 Then
                IsbtnCheckin_enabled = False
                IsbtnCheckout_enabled = True
                IsbtnView_enabled = True
                IsbtnSave_enabled = False
                IsbtnUndoCheckout_enabled = False
                IsbtnSaveasNew_enabled = False

                ribbonObj.InvalidateRibbon()
            Else
                ' The open-document entry is removed only when the close really goes ahead and is
                ' not one the add-in started.
                If blnCheckinClose = False And Cancel = False Then
                    RemoveHashTableData(ArrOpenDocument, Pres.FullName, False)
                End If
            End If


        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the Melranex panel (MelranexPanel: profile, notes, description of the active document) as a custom task
    ''' pane on the right, rebuilt from the user's TaskPane_Rectangle setting and the pane flags; hidden when all three
    ''' parts are closed.
    ''' </summary>
    Public Sub SetRightPanel()
        Try
            For Each pane As Microsoft.Office.Tools.CustomTaskPane In CustomTaskPanes.ToArray()
                CustomTaskPanes.Remove(pane)
                pane.Dispose()
            Next
            If IsckbProfile_checked OrElse IsckbNotes_checked OrElse IsckbDesc_checked Then
                Dim pane As Microsoft.Office.Tools.CustomTaskPane = CustomTaskPanes.Add(New MelranexPanel(), strDVTitleClient)
                pane.DockPosition = MsoCTPDockPosition.msoCTPDockPositionRight
                pane.Visible = True
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
End Class
