' Hosts the DvEForms1 control in a window for creating or editing an e-form. The constructor gives
' the control the shared connection string and user ID, and sets its mode from whether a form ID
' was passed. The separate OpenMode argument only picks the window title on load. When the control
' raises ControlClosed, the form returns OK.
Imports dvEForms
Imports GalbeRio
Imports System.Windows.Forms

Public Class frmEForms
    Private mode As OpenMode
    Private Sub frmEForms_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                Me.Close()
            End If
        Catch ex As Exception
            ModMain.WriteLog(ex.ToString())
            If ModMain.show_error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub

    Private Sub frmEForms_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            MainModule.LoadApplicationIcon(Me)
            ' The title follows the OpenMode argument rather than the control's mode, so NewMode
            ' with a form ID still shows the create title.
            If mode = OpenMode.NewMode Then
                Me.Text = GalbeRio.ModMain.strDVTitleServer & " - " & My.Resources.Resources.CREATEEFORM

            Else
                Me.Text = GalbeRio.ModMain.strDVTitleServer & " - " & My.Resources.Resources.EDITEFORM

            End If

        Catch ex As Exception

        End Try

    End Sub
    Public Sub New(ByVal mode As OpenMode, Optional ByVal fID As String = "")

        ' This call is required by the designer.
        InitializeComponent()
        DvEForms1.ConnectionString = MainModule.connectionString
        DvEForms1.UserID = MainModule.strUserId

        ' An empty fID, including the default, selects NewForm; any other value opens that form ID
        ' for editing.
        If fID = "" Then
            DvEForms1.Mode = dvEForms.dvEForms.FormOpenMode.NewForm

        Else
            DvEForms1.Mode = dvEForms.dvEForms.FormOpenMode.EditForm
            DvEForms1.FormID = fID

        End If
        Me.mode = mode

    End Sub
    Public Sub controlclosed() Handles DvEForms1.ControlClosed
        ' Setting DialogResult closes the form when it was shown with ShowDialog.
        Me.DialogResult = DialogResult.OK

    End Sub
    Public Sub controlResized(ByVal h As Integer, ByVal w As Integer, ByVal x As Integer, ByVal y As Integer) Handles DvEForms1.ControlResized

    End Sub
    Public Enum OpenMode
        NewMode
        EditMode
    End Enum
End Class
