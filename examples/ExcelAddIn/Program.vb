Imports System.IO
Imports Microsoft.Office.Tools
Imports Excel = Microsoft.Office.Interop.Excel

' The host's part for 010's add-in and no more: Excel (its stand-in), the add-in's ThisAddIn created and started
' as the host does (Startup), its ribbon loaded, the workbook passed opened, then each ribbon callback named
' clicked in turn (btnSaveAsDV save to Melranex, btnCheckout, btnCheckin, btnUndochkout, btnSaveasNew, btnView).
' Usage: ExcelAddIn.exe book.xlsx btnSaveAsDV btnCheckout btnCheckin
Module Program
    Sub Main(ByVal args() As String)
        UserPart.Answering()
        UserPart.Connect(Path.GetFileName(args(0)))
        Dim app As New Excel.Application
        Dim addin As DVSBExcel07.ThisAddIn = AddInHost.Load(Of DVSBExcel07.ThisAddIn)(app)
        AddInHost.Start(addin)
        Dim ribbon = AddInHost.LoadRibbon(addin, "Microsoft.Excel.Workbook")
        app.Workbooks.Open(Path.GetFullPath(args(0)))
        For Each callback As String In args.Skip(1)
            ribbon.Click(callback)
            UserPart.PrintRow(callback)
            If app.Workbooks.Count > 0 Then Console.WriteLine("  open in Excel: " & app.ActiveWorkbook.FullName)
        Next
        AddInHost.Shutdown(addin)
    End Sub
End Module
