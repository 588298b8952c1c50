' On load, the setup form first checks the Windows Installer version through COM; if the check
' fails, it shows a notice dialog and closes. Otherwise it fills wizard page captions from
' resources, picks the first documents location option, shows the current Windows account, calls
' deleteRegistry and sets the icon. Each method logs errors with WriteLogServer and shows them
' only when show_error is True.
Imports System.IO
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports GalbeRio.ModMain

Partial Public Class frmSetup
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub frmSetup_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' A COM or parsing error also yields False, because the function ends after its Catch
            ' without a Return, so the form closes in that case too.
            If Me.CheckWindowsInstaller = False Then
                Dim notify As New frmInstallerMsg()
                notify.ShowDialog()
                ' Disposed right after ShowDialog, because a modal form is not disposed when it
                ' closes.
                notify.Dispose()
                Me.Close()
                Exit Sub
            End If
            wpdatabase.Text = My.Resources.frmSetup_wpdatabase_Text
            wpdatabase.DescriptionText = My.Resources.frmSetup_wpdatabase_DescriptionText
            wpBackup.Text = My.Resources.frmSetup_wpbackup_Text
            wpBackup.DescriptionText = My.Resources.frmSetup_wpbackup_DescriptionText
            rgDocsLocation.SelectedIndex = 0
            Dim LoginIdentity As System.Security.Principal.WindowsIdentity
            LoginIdentity = System.Security.Principal.WindowsIdentity.GetCurrent()
            txtUserName.Text = LoginIdentity.Name.ToString()
            deleteRegistry()
            lblSANote.Text = My.Resources.frmSetup_lblSANote_Text
            lblExistInstance.Text = My.Resources.frmSetup_lblExistInstance_Text
            wpSummary.Text = My.Resources.frmSetup_wpSummary_Text

            LoadApplicationIcon(Me)

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Public Function CheckWindowsInstaller() As Boolean
        Dim wincmd As Object
        Dim WinCmdStr As String
        Dim results() As String
        Dim verMajor As Double

        Try
            wincmd = CreateObject("WindowsInstaller.Installer")
            WinCmdStr = wincmd.version
            results = WinCmdStr.Split(".")
            verMajor = Val(results(0))
            ' Accepts major 5 or above, or 4.5 onward: "4.5.6001" gives 4 and 5, so True; "3.1"
            ' gives False. A major of 4 with no dot throws on results(1), which also ends as
            ' False.
            If verMajor >= 5 OrElse (verMajor >= 4 AndAlso Val(results(1)) >= 5) Then
                Return True
            End If

            Return False

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

    Public Function chkPathExist(ByVal strSelectedPath As String) As Boolean
        Try
            ' Directory.Exists returns False for Nothing, empty or inaccessible paths, so the
            ' Catch is rarely reached.
            If Directory.Exists(strSelectedPath) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If
            Return False
        End Try
    End Function

    Private Sub ledatabase_EditValueChanged_1(sender As System.Object, e As System.EventArgs) Handles ledatabase.EditValueChanged
        Try
            ' Runs chkEmpty_DB again on each change of the database selection.
            chkEmpty_DB()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub
End Class
