' Word's part of ThisAddIn's VSTO half (043's ThisAddIn.Designer.vb, shared by the Excel, Word and PowerPoint
' add-ins): the host's Application.
Partial Public NotInheritable Class ThisAddIn
    Friend WithEvents Application As Microsoft.Office.Interop.Word.Application

    Private Function HostApplication() As Microsoft.Office.Interop.Word.Application
        Return Me.GetHostItem(Of Microsoft.Office.Interop.Word.Application)(GetType(Microsoft.Office.Interop.Word.Application), "Application")
    End Function
End Class
