''' <summary>
''' Form whose only code passes itself to LoadApplicationIcon when it loads.
''' </summary>
Public Class frmTemp
    Private Sub frmTemp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call LoadApplicationIcon(Me)
    End Sub
End Class
