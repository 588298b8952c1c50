Imports System.IO
Imports Microsoft.Office.Tools
Imports Word = Microsoft.Office.Interop.Word

' The host's part for 012's add-in and no more: Word (its stand-in), the add-in's ThisAddIn created and started
' as the host does (Startup), its ribbon loaded, the document passed opened, then each ribbon callback named
' clicked in turn (btnSaveAsDV save to Melranex, btnCheckout, btnCheckin, btnUndochkout, btnSaveasNew, btnView).
' Usage: WordAddIn.exe letter.docx btnSaveAsDV btnCheckout btnCheckin
Module Program
    Sub Main(ByVal args() As String)
        UserPart.Answering()
        UserPart.Connect(Path.GetFileName(args(0)))
        Dim app As New Word.Application
        Dim addin As DVSBWord07.ThisAddIn = AddInHost.Load(Of DVSBWord07.ThisAddIn)(app)
        AddInHost.Start(addin)
        Dim ribbon = AddInHost.LoadRibbon(addin, "Microsoft.Word.Document")
        app.Documents.Open(Path.GetFullPath(args(0)))
        For Each callback As String In args.Skip(1)
            ribbon.Click(callback)
            UserPart.PrintRow(callback)
            If app.Documents.Count > 0 Then Console.WriteLine("  open in Word: " & app.ActiveDocument.FullName)
        Next
        AddInHost.Shutdown(addin)
    End Sub
End Module
