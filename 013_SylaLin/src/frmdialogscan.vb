' Scan prompt dialog: each button sets exactly one of three public flags and closes with OK, and
' the caller reads those flags after the dialog returns. The second constructor disables buttons
' up front based on the caller's state.
Imports GalbeRio.ModMain

Public Class frmdialogscan

    ''' <summary>
    ''' Set only by the button handlers; all three are False until the user clicks one.
    ''' </summary>
    Public blnreverseside As Boolean
    Public blnscanmore As Boolean
    Public blndonescanning As Boolean
    Private Sub btnScanmore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnScanMore.Click
        Try
            blnreverseside = False
            blndonescanning = False
            blnscanmore = True
            ' Every button closes with OK, so the caller must check the flags, not DialogResult,
            ' to tell the choices apart.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Private Sub btnScanReverse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnScanReverse.Click
        Try
            blnreverseside = True
            blndonescanning = False
            blnscanmore = False
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Private Sub btnDoneScan_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDoneScan.Click
        Try
            blnreverseside = False
            blndonescanning = True
            blnscanmore = False
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' A positive irvrs disables only the reverse-side button; blndonescanning True disables both
    ''' other buttons, leaving only Done. The parameter hides the field of the same name, so the
    ''' public field is not set here.
    ''' </summary>
    Public Sub New(ByVal irvrs As Integer, ByVal blndonescanning As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If irvrs > 0 Then
            btnScanReverse.Enabled = False
        End If
        If blndonescanning Then
            btnScanMore.Enabled = False
            btnScanReverse.Enabled = False
        End If

    End Sub

    Private Sub frmdialogscan_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        LoadApplicationIcon(Me)
        ' Brings the dialog to the front once its icon is set.
        Me.Activate()
    End Sub
End Class
