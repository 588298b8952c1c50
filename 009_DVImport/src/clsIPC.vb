Imports System.IO

''' <summary>
''' The messages that the add-ins, the scanning station and the viewers hand to the client ("CODE?arg?arg..."), done
''' here with 009's own dialog; ReturnMessageIPC holds the reply the caller's clsReceiveIPC reads ("DVxx|...").
''' SENDTODVSB?path?path... and IMPORT?path: the import dialog with those files. ADSV?path?version?mode?window and
''' ADIM?path?version?tag?window: the add-in's document through the import dialog; the reply is
''' DVSV|path|local path|file id|1 when it was filed, DVSV||||2 when it was saved on this computer instead and
''' DVSV||||0 when it was not. ADVF?View File Path?version?window: the document picked in the repository dialog is
''' downloaded to the download folder for reading; the reply is DVVF|1|local path|file id| (DVVF|0 when none).
''' </summary>
Public Class clsIPC
    Public EnableLocalSave As Boolean
    Public ReturnMessageIPC As String = ""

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
                        ReturnMessageIPC = "DVVF|1|" & Path.Combine(strDownloadPath, strName) & "|" & strFileID & "|"
                    Else
                        ReturnMessageIPC = "DVVF|0"
                    End If
                End Using
        End Select
    End Sub
End Class
