Imports System.IO

''' <summary>
''' The messages that the add-ins, the scanning station and the viewers hand to the client ("CODE?arg?arg..."), done
''' here with 009's own dialog; ReturnMessageIPC holds the reply the caller's clsReceiveIPC reads ("DVxx|...").
''' SENDTODVSB?path?path... and IMPORT?path: the import dialog with those files. ADSV?path?version?mode?window and
''' ADIM?path?version?tag?window: the add-in's document through the import dialog; the reply is
''' DVSV|path|local path|file id|1 when it was filed, DVSV||||2 when it was saved on this computer instead and
''' DVSV||||0 when it was not. ADVF?View File Path?version?window: the document picked in the repository dialog is
''' downloaded to the download folder for reading; the reply is DVVF|1|local path|file id| (DVVF|0 when none).
''' ADCO?Check out File Path?version?previous path?open document?window: the picked document is checked out to the
''' user and downloaded to the check-out folder (the FILEPATH setting), under a folder named by its id; the reply is
''' DVCO|1|local path|file id|0|open document|ALLREADYCHECKOUT when the user had it already, DVCO|0|message when
''' another user has it. ADCI?local path?previous path?SV|SN?window: the local copy is checked in (SN: it stays checked
''' out); DVCI|1|local path|SV|SN. ADUC?local path?previous path?window: the check-out is released; DVUC|1|local path.
''' </summary>
Public Class clsIPC
    Public EnableLocalSave As Boolean
    Public ReturnMessageIPC As String = ""
    ''' <summary>The channel to the running client window (the scanning station tells it what it filed).</summary>
    Public ReadOnly Property clsSendAddinsIPC As New clsSendIPC

    Public Sub Dispose()
    End Sub

    Public Sub MessageParse(ByVal strMessage As String)
        Dim arrMsg() As String = strMessage.Split("?"c)
        ReturnMessageIPC = ""
        Select Case arrMsg(0).ToUpper(Cl_En)
            Case "SENDTODVSB", "IMPORT"
                Using frm As New frmAddFileFolder(ImportFrom.Others, strMessage)
                    frm.ShowDialog()
                End Using
            Case "ADSV", "ADIM"
                Using frm As New frmAddFileFolder(ImportFrom.Addins, arrMsg(0) & "?" & arrMsg(1))
                    blnMSOfficeRmvLocalSave = Not EnableLocalSave
                    Dim result As DialogResult = frm.ShowDialog()
                    If result = DialogResult.OK AndAlso frm.filePath(1) <> "" Then
                        ReturnMessageIPC = "DVSV|" & arrMsg(1) & "|" & frm.filePath(0) & "|" & frm.filePath(1) & "|1"
                    ElseIf frm.blnSaveLocal Then
                        ReturnMessageIPC = "DVSV||||2"
                    Else
                        ReturnMessageIPC = "DVSV||||0"
                    End If
                End Using
            Case "ADVF"
                Using ov As New OpenVault.frmOpenvault(strUserId, "ONLYFILES", "", False, "*.*", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.None)
                    If ov.ShowDialog() <> DialogResult.OK OrElse ov.arrIDPath.Count = 0 Then
                        ReturnMessageIPC = "DVVF|0"
                        Exit Sub
                    End If
                    Dim strFileID As String = Path.GetFileName(ov.arrIDPath(0).ToString)
                    Dim strName As String = Path.Combine(strFileID, Path.GetFileName(ov.arrNamePath(0).ToString))
                    If DownloadFile(strName, strFileID) Then
                        AddViewXML(strFileID, Path.Combine(strDownloadPath, strName))
                        ReturnMessageIPC = "DVVF|1|" & Path.Combine(strDownloadPath, strName) & "|" & strFileID & "|"
                    Else
                        ReturnMessageIPC = "DVVF|0"
                    End If
                End Using
            Case "ADCO"
                Using ov As New OpenVault.frmOpenvault(strUserId, "ONLYFILES", "", False, "*.*", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.None)
                    If ov.ShowDialog() <> DialogResult.OK OrElse ov.arrIDPath.Count = 0 Then
                        ReturnMessageIPC = "DVCO|0"
                        Exit Sub
                    End If
                    Dim strFileID As String = Path.GetFileName(ov.arrIDPath(0).ToString)
                    Dim strStatus As String = ""
                    If IsCheckoutByMe(strFileID) Then
                        strStatus = "ALLREADYCHECKOUT"
                    ElseIf IsCheckOut(strFileID) Then
                        ReturnMessageIPC = "DVCO|0|" & My.Resources.CheckedOutByOther
                        Exit Sub
                    Else
                        objDB.storeProcedureNonQuery("CHECKOUT_FILEFOLDER", New ArrayList From {"INIT", "FFID", "USERID"}, New ArrayList From {1, strFileID, strUserId})
                    End If
                    Dim strLocal As String = SetChekoutPath(objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.FILEPATH, Nothing)) & strFileID & "\" & Path.GetFileName(ov.arrNamePath(0).ToString)
                    DownloadFile(strLocal, strFileID, True, True)
                    AddCheckOutXML(strFileID, strLocal)
                    ReturnMessageIPC = "DVCO|1|" & strLocal & "|" & strFileID & "|0|" & If(arrMsg.Length > 4, arrMsg(4), "") & "|" & strStatus
                End Using
            Case "ADCI"
                Dim strFileID As String = Path.GetFileName(Path.GetDirectoryName(arrMsg(1)))
                Dim bytDoc() As Byte = File.ReadAllBytes(arrMsg(1))
                objDB.storeProcedureNonQuery("CHECKIN_FILEFOLDER", New ArrayList From {"FFID", "FSIZE", "UID", "CHECKOUTFLG", "DOCUMENT"},
                    New ArrayList From {strFileID, bytDoc.LongLength, strUserId, arrMsg(3) = "SN", bytDoc})
                If arrMsg(3) <> "SN" Then RemoveCheckOutXML(strFileID)
                ReturnMessageIPC = "DVCI|1|" & arrMsg(1) & "|" & arrMsg(3)
            Case "ADUC"
                Dim strFileID As String = Path.GetFileName(Path.GetDirectoryName(arrMsg(1)))
                objDB.storeProcedureNonQuery("CHECKOUT_FILEFOLDER", New ArrayList From {"INIT", "FFID", "USERID"}, New ArrayList From {0, strFileID, strUserId})
                RemoveCheckOutXML(strFileID)
                ReturnMessageIPC = "DVUC|1|" & arrMsg(1)
        End Select
    End Sub
End Class

''' <summary>
''' Sends a message to the running client over its pipe (GalbeRio.ModMain.PipeName), with the sender's identity
''' on the first line; with no client listening the message is dropped.
''' </summary>
Public Class clsSendIPC
    Public Sub setAndSendMessage(ByVal strMessage As String, ByVal strIdentity As String)
        Try
            Using pipe As New IO.Pipes.NamedPipeClientStream(".", PipeName, IO.Pipes.PipeDirection.Out)
                pipe.Connect(200)
                Using w As New StreamWriter(pipe)
                    w.WriteLine(strIdentity)
                    w.WriteLine(strMessage)
                End Using
            End Using
        Catch ex As Exception
            WriteLog(ex.Message)
        End Try
    End Sub
End Class
