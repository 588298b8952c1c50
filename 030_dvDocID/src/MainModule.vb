' Gives any form the application icon from resources; any failure to load or assign it is silently
' ignored.
Imports System.Security
Imports GalbeRio
Imports DevExpress.XtraEditors
Module MainModule
    Private newImage As System.Drawing.Icon
    Public msgForm As XtraMessageBox
 
    Public Sub LoadApplicationIcon(ByVal frm As Form)
        Try
            frm.Icon = My.Resources.AppIcon
            Exit Sub
        Catch ex As Exception

        End Try
    End Sub
End Module
