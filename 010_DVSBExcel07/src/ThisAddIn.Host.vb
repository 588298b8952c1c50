' Excel's part of ThisAddIn's VSTO half (043's ThisAddIn.Designer.vb, shared by the Excel, Word and PowerPoint
' add-ins): the host's Application, and the ribbon object the add-in keeps.
Partial Public NotInheritable Class ThisAddIn
    Friend WithEvents Application As Microsoft.Office.Interop.Excel.Application

    ' The ribbon is kept as Object, so InvalidateRibbon is a late-bound call.
    Private ribbonObj As Object

    Private Function HostApplication() As Microsoft.Office.Interop.Excel.Application
        Return Me.GetHostItem(Of Microsoft.Office.Interop.Excel.Application)(GetType(Microsoft.Office.Interop.Excel.Application), "Application")
    End Function
End Class
