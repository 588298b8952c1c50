' Runs the add-in's file-attach call when the ribbon button is clicked, logging any exception
' instead of letting it escape the handler.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Ribbon
Imports GalbeRio.ModMain
Partial Public Class RibbonCtrl

    Private Sub btnAttachfile_Click(sender As Object, e As RibbonControlEventArgs) Handles btnAttachfile.Click
        Try
            Globals.ThisAddIn.AttchFileFromMelranex("")
        Catch ex As Exception
            WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

End Class
