Imports System.IO
Imports Microsoft.Office.Tools
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

' The host's part for 043's add-in and no more: PowerPoint (its stand-in), the add-in's ThisAddIn created and started
' as the host does (Startup), its ribbon loaded, the presentation passed opened, then each ribbon callback named
' clicked in turn (btnSaveAsDV save to Melranex, btnCheckout, btnCheckin, btnUndochkout, btnSaveasNew, btnView).
' Usage: PowerpointAddIn.exe deck.pptx btnSaveAsDV btnCheckout btnCheckin
Module Program
    Sub Main(ByVal args() As String)
        UserPart.Answering()
        UserPart.Connect(Path.GetFileName(args(0)))
        Dim app As New PowerPoint.Application
        Dim addin As DVSBPowerpoint07.ThisAddIn = AddInHost.Load(Of DVSBPowerpoint07.ThisAddIn)(app)
        AddInHost.Start(addin)
        Dim ribbon = AddInHost.LoadRibbon(addin, "Microsoft.PowerPoint.Presentation")
        app.Presentations.Open(Path.GetFullPath(args(0)))
        For Each callback As String In args.Skip(1)
            ribbon.Click(callback)
            UserPart.PrintRow(callback)
            If app.Presentations.Count > 0 Then Console.WriteLine("  open in PowerPoint: " & app.ActivePresentation.FullName)
        Next
        AddInHost.Shutdown(addin)
    End Sub
End Module
