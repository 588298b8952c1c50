Imports System.Data.SqlClient

Namespace DocDescription
    ''' <summary>
    ''' The description part of the Melranex panel: the open document's description (CONTAINER.FILEDESC) read from the
    ''' database the panel names, with a close button that raises closeClick (the panel then hides this part).
    ''' </summary>
    Public Class ctlDocDescription
        Inherits System.Windows.Forms.UserControl

        Public Event closeClick()
        Public ConnectionString As String = ""
        Public fileID As String = ""
        Private ReadOnly txtDescription As New System.Windows.Forms.TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical}
        Private WithEvents btnClose As New System.Windows.Forms.Button With {.Text = "x", .Dock = DockStyle.Right, .Width = 24}

        Public Sub New()
            Controls.Add(txtDescription)
            Controls.Add(btnClose)
        End Sub

        ''' <summary>The description of the document fileID names.</summary>
        Public ReadOnly Property Description As String
            Get
                Return txtDescription.Text
            End Get
        End Property

        Public Sub getDescription()
            Using con As New SqlConnection(ConnectionString), cmd As New SqlCommand("SELECT FILEDESC FROM CONTAINER WHERE FILEID = @FILEID", con)
                cmd.Parameters.AddWithValue("@FILEID", fileID)
                con.Open()
                txtDescription.Text = cmd.ExecuteScalar() & ""
            End Using
        End Sub

        Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
            RaiseEvent closeClick()
        End Sub
    End Class
End Namespace
