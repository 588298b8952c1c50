' Modal dialog that lets the user choose in rgbVersions whether to create a new version, entering
' its number and notes. The caller constructs it with a mode and the current version number, shows
' it, and after DialogResult.OK reads blnCreateVersion, versionNo and versionNote. Mode 0,
' matching inputAccess.newVersion, allows only the first option and hides the current-version
' labels; any other mode enables both options and displays the passed number. Each handler except
' Cancel logs errors to the Client or Server location according to controlUseAt.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain

Public Class frmVersion
    Public versionNote As String = ""
    ''' <summary>
    ''' Holds the current number on entry and is overwritten with the typed number, or emptied, when
    ''' OK is pressed.
    ''' </summary>
    Public versionNo As String = ""
    Public blnCreateVersion As Boolean = False
    Public mode As Integer

    Private Sub rgbVersions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rgbVersions.SelectedIndexChanged
        Try
            ' Index 0 means a new version; choosing the other option clears the inputs so stale
            ' text is never returned.
            If rgbVersions.SelectedIndex = 0 Then
                PanelControl1.Enabled = True
            Else
                PanelControl1.Enabled = False
                txtVersionNotes.Text = ""
                txtVersionNo.Text = ""
            End If
        Catch ex As Exception
            If (controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf (controlUseAt = UseAt.Server) Then
                WriteLogError(LogLocation.Server, ex)
            End If

            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try

            ' Only a new version needs a number; notes may stay blank.
            If rgbVersions.SelectedIndex = 0 And txtVersionNo.Text.Trim = "" Then
                XtraMessageBox.Show(Me, My.Resources.MSG8, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtVersionNo.Select()
                Exit Sub
            End If
            blnCreateVersion = IIf(rgbVersions.SelectedIndex = 0, True, False)
            If rgbVersions.SelectedIndex = 0 Then
                versionNote = txtVersionNotes.Text.Trim
                versionNo = txtVersionNo.Text.Trim
            Else
                versionNote = ""
                versionNo = ""
            End If

            ' Setting DialogResult closes the modal form, so the early exit above keeps the dialog
            ' open for correction.
            Me.DialogResult = DialogResult.OK

        Catch ex As Exception
            If (controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf (controlUseAt = UseAt.Server) Then
                WriteLogError(LogLocation.Server, ex)
            End If

            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub frmVersion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Load runs after the constructor has stored mode, so the labels reflect the caller's
            ' choice.
            If mode = 0 Then
                lblDisVerNO.Visible = False
                lblCurrentVer.Visible = False
            Else
                lblDisVerNO.Visible = True
                lblCurrentVer.Visible = True
                lblCurrentVer.Text = versionNo
            End If
            txtVersionNo.Select()
            LoadApplicationIcon(Me)
            Me.Text = My.Resources.Version
        Catch ex As Exception
            If (controlUseAt = UseAt.Client) Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf (controlUseAt = UseAt.Server) Then
                WriteLogError(LogLocation.Server, ex)
            End If

            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub
    Public Sub New(mode As Integer, verno As String, Optional vernotes As String = "")
        InitializeComponent()
        Me.mode = mode
        Me.versionNo = verno
        ' Disabling item 1 in mode 0 forces the new-version option.
        If mode = 0 Then
            rgbVersions.Properties.Items(0).Enabled = True
            rgbVersions.Properties.Items(1).Enabled = False
        Else
            rgbVersions.Properties.Items(0).Enabled = True
            rgbVersions.Properties.Items(1).Enabled = True
        End If
    End Sub

    Private Sub PanelControl1_Paint(sender As Object, e As PaintEventArgs) Handles PanelControl1.Paint

    End Sub
End Class
