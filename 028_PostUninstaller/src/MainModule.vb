''' <summary>
''' Shows the PostUnistaller dialog only when the first command-line argument is "S"; any exception
''' is swallowed.
''' </summary>
Module MainModule
    <STAThread>
    Public Sub main(ByVal cmdPara() As String)
        Try
            If (cmdPara.Length > 0) Then
                If cmdPara(0) = "S" Then
                    Dim fm As New PostUnistaller

                    fm.ShowDialog()
                End If
            End If
        Catch ex As Exception
        End Try


    End Sub
End Module
