Imports System.IO
Imports Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The Outlook add-in's start class: the host creates it, Startup takes 009's session, and the ribbon is
''' RibbonManage's XML. Mails are saved as .msg files and attachments as their files under the temp Melranex
''' folder, then handed to the client's import dialog (SENDTODVSB); AttchFileFromMelranex attaches a repository
''' document (ADVF) to the mail being written.
''' </summary>
<Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0)>
Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.Outlook.OutlookAddInBase

    Friend WithEvents Application As Outlook.Application
    Friend WithEvents Inspectors As Outlook.Inspectors
    Public currentExplorer As Outlook.Explorer
    Public mailInspector As Outlook.Inspector
    Private ribbonObj As RibbonManage

    Public Sub New(ByVal factory As Global.Microsoft.Office.Tools.Outlook.Factory, ByVal serviceProvider As System.IServiceProvider)
        MyBase.New(factory, serviceProvider, "AddIn", "ThisAddIn")
        Globals.Factory = factory
    End Sub

    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        Me.Application = Me.GetHostItem(Of Outlook.Application)(GetType(Outlook.Application), "Application")
        Globals.ThisAddIn = Me
    End Sub

    Protected Overrides Sub FinishInitialization()
        Me.OnStartup()
    End Sub

    Protected Overrides Function CreateRibbonExtensibilityObject() As IRibbonExtensibility
        ribbonObj = New RibbonManage
        Return ribbonObj
    End Function

    Private Sub ThisAddIn_Startup() Handles Me.Startup
        objApplication = Application
        appVersion = Val(Mid(Application.Version, 1, 2))
        Try
            Call DVImport.MainModule.Main(New String(0) {})
        Catch ex As Exception
        End Try
        objUserDefaults = DVImport.MainModule.objUserDefaults
        currentExplorer = Application.ActiveExplorer()
        Inspectors = Application.Inspectors
    End Sub

    Private Sub Inspectors_NewInspector(ByVal Inspector As Outlook.Inspector) Handles Inspectors.NewInspector
        If TypeOf Inspector.CurrentItem Is Outlook.MailItem Then mailInspector = Inspector
    End Sub

    ''' <summary>The selected mails as .msg files.</summary>
    Public Sub SaveItemsToMelranex(ByVal lArray As ArrayList)
        SendToMelranex(SaveMails(lArray))
    End Sub

    ''' <summary>The selected mails' attachments, of the types the options name when they name any.</summary>
    Public Sub SaveAttachmentToMelranex(ByVal lArray As ArrayList)
        Dim files As New List(Of String)
        For Each item As Object In lArray
            If TypeOf item Is Outlook.MailItem Then files.AddRange(SaveAttachments(item, Nothing))
        Next
        SendToMelranex(files)
    End Sub

    ''' <summary>The attachments of the mail whose file names were picked in the attachment context menu.</summary>
    Public Sub SaveContextAttachmentToMelranex(ByVal lArray As ArrayList, ByVal mail As Outlook.MailItem)
        SendToMelranex(SaveAttachments(mail, lArray))
    End Sub

    ''' <summary>The mails and their attachments together.</summary>
    Public Sub SaveEmailsandAttachments(ByVal lArray As ArrayList)
        Dim files As List(Of String) = SaveMails(lArray)
        For Each item As Object In lArray
            If TypeOf item Is Outlook.MailItem Then files.AddRange(SaveAttachments(item, Nothing))
        Next
        SendToMelranex(files)
    End Sub

    ''' <summary>Attaches the document picked in the repository to the mail being written.</summary>
    Public Sub AttchFileFromMelranex(ByVal strPath As String)
        If Not check_DV_BeforeWait() Then Exit Sub
        Call DVImport.MainModule.Main(New String(0) {})
        Dim objIPC As New DVImport.clsIPC
        objIPC.MessageParse("ADVF?View File Path?" & appVersion & "?" & DVSB_MESSAGEFROM)
        Dim arr() As String = objIPC.ReturnMessageIPC.Split("|"c)
        If arr.Length > 2 AndAlso arr(1) = "1" Then
            CType(Application.ActiveInspector().CurrentItem, Outlook.MailItem).Attachments.Add(arr(2))
        End If
    End Sub

    Private Function TempFolder() As String
        Dim strTemp As String = Path.Combine(Path.GetTempPath, "Melranex", "Outlook")
        Directory.CreateDirectory(strTemp)
        Return strTemp
    End Function

    Private Function SaveMails(ByVal lArray As ArrayList) As List(Of String)
        Dim files As New List(Of String)
        For Each item As Object In lArray
            If TypeOf item Is Outlook.MailItem Then
                Dim strFile As String = Path.Combine(TempFolder, changeString(item.Subject) & ".msg")
                CType(item, Outlook.MailItem).SaveAs(strFile, Outlook.OlSaveAsType.olMSG)
                files.Add(strFile)
            End If
        Next
        Return files
    End Function

    Private Function SaveAttachments(ByVal mail As Outlook.MailItem, ByVal names As ArrayList) As List(Of String)
        Dim files As New List(Of String)
        Dim types As String = CStr(objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.AttachmentsTypes, Nothing))
        For i As Integer = 1 To mail.Attachments.Count
            Dim att As Outlook.Attachment = mail.Attachments(i)
            If names IsNot Nothing AndAlso Not names.Contains(att.FileName) Then Continue For
            Dim ext As String = Path.GetExtension(att.FileName).TrimStart("."c).ToUpper
            If types <> "" AndAlso Not types.Split(","c).Select(Function(t) t.Trim).Contains(ext) Then Continue For
            Dim strFile As String = Path.Combine(TempFolder, att.FileName)
            att.SaveAsFile(strFile)
            files.Add(strFile)
        Next
        Return files
    End Function

    ''' <summary>
    ''' A mail being sent, with the options' save-to-Melranex on and the prompt not turned off: frmSavetoDV asks
    ''' whether to save it (Save files it, Add to ignore list puts its recipients on the user's ignore list), unless
    ''' all its recipients are on the ignore list already.
    ''' </summary>
    Private Sub Application_ItemSend(ByVal Item As Object, ByRef Cancel As Boolean) Handles Application.ItemSend
        Try
            If Not TypeOf Item Is Outlook.MailItem Then Exit Sub
            If Not CBool(objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.SaveToMelranexFlag, False)) Then Exit Sub
            If Not CBool(objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.eAlert_OnSaving_Email, True)) Then Exit Sub
            Dim mail As Outlook.MailItem = Item
            Dim recipients() As String = If(mail.To, "").Split(";"c).Select(Function(r) r.Trim).Where(Function(r) r <> "").ToArray
            If recipients.Length > 0 AndAlso recipients.All(AddressOf IsIgnored) Then Exit Sub
            Using frm As New frmSavetoDV(mail.To, mail.Subject)
                Select Case frm.ShowDialog()
                    Case DialogResult.Yes
                        SaveItemsToMelranex(New ArrayList From {mail})
                    Case DialogResult.Ignore
                        For Each r As String In recipients.Where(Function(x) Not IsIgnored(x))
                            DVImport.MainModule.objDB.storeProcedureNonQuery("ADDEDITIGNORELIST", New ArrayList From {"USERID", "EMAILID", "EMAILNAME", "VISIBILITY", "KEYID", "MODE"},
                                New ArrayList From {DVImport.MainModule.strUserId, r, r, 1, -1, 0})
                        Next
                        dtIgnoreList = Nothing
                End Select
            End Using
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>An address on the user's or the shared ignore list (an address, or a domain entered as "@domain").</summary>
    Private Function IsIgnored(ByVal address As String) As Boolean
        If dtIgnoreList Is Nothing OrElse dtIgnoreList.Rows.Count = 0 Then
            dtIgnoreList = New DataTable
            Using cmd As New SqlClient.SqlCommand("SELECT KEYID, USERID,EMAILNAME, EMAILID, VISIBILITY  FROM OUTLOOK_IGNORELIST WHERE (USERID=@USERID) OR VISIBILITY=0 ORDER BY EMAILNAME", DVImport.MainModule.objDB.sqlcon), da As New SqlClient.SqlDataAdapter(cmd)
                cmd.Parameters.AddWithValue("@USERID", DVImport.MainModule.strUserId)
                da.Fill(dtIgnoreList)
            End Using
        End If
        address = address.ToLower
        For Each r As DataRow In dtIgnoreList.Rows
            Dim entry As String = CStr(r("EMAILID")).ToLower
            If address = entry OrElse address.EndsWith("@" & entry) Then Return True
        Next
        Return False
    End Function

    Private Sub SendToMelranex(ByVal files As List(Of String))
        If files.Count = 0 OrElse Not check_DV_BeforeWait() Then Exit Sub
        Call DVImport.MainModule.Main(New String(0) {})
        Dim objIPC As New DVImport.clsIPC
        objIPC.MessageParse("SENDTODVSB?" & String.Join("?", files))
    End Sub
End Class
