Imports System.IO
Imports Microsoft.Office.Tools
Imports Outlook = Microsoft.Office.Interop.Outlook

' The host's part for 011's add-in and no more: Outlook (its stand-in), the mail passed (.msg or .eml) opened and
' selected in the explorer, the add-in's ThisAddIn created and started as the host does (Startup), the explorer's
' ribbon loaded, then each ribbon callback named clicked in turn (cmdSaveMailTab saves the mail, cmdSaveAttachmentTab
' its attachments, into the repository through 009's import dialog; cmdOptionTab the options).
' Usage: OutlookAddIn.exe sample.eml cmdSaveMailTab cmdSaveAttachmentTab
Module Program
    Sub Main(ByVal args() As String)
        Dim app As New Outlook.Application
        Dim mail As Outlook.MailItem = app.OpenMail(Path.GetFullPath(args(0)))
        UserPart.Answering()
        UserPart.Connect(mail.Subject & ".msg")
        Dim addin As DVSBOutlook07.ThisAddIn = AddInHost.Load(Of DVSBOutlook07.ThisAddIn)(app)
        AddInHost.Start(addin)
        Dim ribbon = AddInHost.LoadRibbon(addin, "Microsoft.Outlook.Explorer")
        For Each callback As String In args.Skip(1)
            ribbon.Click(callback)
            UserPart.PrintRow(callback)
            For Each a As Outlook.Attachment In mail.Attachments
                UserPart.PrintFile("  attachment", a.FileName)
            Next
        Next
        AddInHost.Shutdown(addin)
    End Sub
End Module
