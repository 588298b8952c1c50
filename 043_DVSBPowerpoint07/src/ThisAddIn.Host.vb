Imports Powerpoint = Microsoft.Office.Interop.PowerPoint

' PowerPoint's part of ThisAddIn's VSTO half (ThisAddIn.Designer.vb, shared by the Excel, Word and PowerPoint
' add-ins): the host's Application.
Partial Public NotInheritable Class ThisAddIn
    Friend WithEvents Application As Powerpoint.Application

    Private Function HostApplication() As Powerpoint.Application
        Return Me.GetHostItem(Of Global.Microsoft.Office.Interop.PowerPoint.Application)(GetType(Global.Microsoft.Office.Interop.PowerPoint.Application), "Application")
    End Function
End Class
