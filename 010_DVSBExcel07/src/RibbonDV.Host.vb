' Excel's part of RibbonDV (the ribbon's callbacks are 043's RibbonDV.vb, shared by the Excel, Word and PowerPoint
' add-ins): the Save command's in-place save of the active workbook.
Partial Public Class RibbonDV
    Private Sub SaveActiveFile()
        Globals.ThisAddIn.Application.ActiveWorkbook.Save()
    End Sub
End Class
