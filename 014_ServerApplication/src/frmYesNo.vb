' A modal confirmation dialog that shows the system hand icon beside a message and reports
' DialogResult.Yes when its Yes button is pressed. The mode given to the constructor picks the
' message on load; "FRAMEWORK" uses message SE41. Any other mode leaves the label with its
' designer text.
Imports GalbeRio.ModMain
Public Class frmYesNo

    Private StrMode As String
    Private arrFileFolderID As ArrayList
    Private arrFileFolderNm As ArrayList
    Private blnShowAgain As Boolean
    Private strMsg As String

    ''' <summary>
    ''' The arguments are only kept in fields here. Load reads StrMode later, after
    ''' InitializeComponent has built the controls.
    ''' </summary>
    Public Sub New(ByVal strMode As String, Optional ByVal arrFileFolderID As ArrayList = Nothing, Optional ByVal arrFileFolderNm As ArrayList = Nothing, Optional ByVal blnShowAgain As Boolean = False, Optional ByVal msg As String = "")
        Me.StrMode = strMode
        Me.arrFileFolderID = arrFileFolderID
        Me.arrFileFolderNm = arrFileFolderNm
        Me.blnShowAgain = blnShowAgain
        Me.strMsg = msg
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' This constructor leaves StrMode as Nothing, so the Select Case in Load matches no case.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        Try
            ' DialogResult is set before Close so a caller using ShowDialog receives Yes.
            Me.DialogResult = DialogResult.Yes
            Me.Close()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If (show_error) Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub frmYesNo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            Me.Text = strDVTitleLongServer
            Dim bmp As Bitmap = System.Drawing.SystemIcons.Hand.ToBitmap()
            bmp.MakeTransparent(Color.Transparent)
            Me.PictureEdit1.Image = bmp
            Select Case StrMode
                Case "FRAMEWORK"
                    Me.lblMessage.Text = Message("SE41").ToString()

            End Select

            ' Near and Center alignment keeps the message left-aligned and vertically centered,
            ' whatever text it holds.
            Me.lblMessage.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
            Me.lblMessage.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Catch ex As Exception
            WriteLog(ex.ToString)
            If (show_error) Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

End Class
