Imports GalbeRio.ModMain

''' <summary>
''' The scanning station's delete confirmation (the filing-location tree's Delete, DeleteFileFolder): StrMode "DRAWER" an
''' empty cabinet, deleted for good (clsDeleteFileFolders.DeleteDrawer); "SINGLE" a folder or a file, moved to the recycle
''' bin (clsDeleteFileFolders.Delete). The message names them. Yes deletes; No deletes nothing.
''' </summary>
Public Class frmYesNo

    Private StrMode As String
    Private arrFileFolderID As ArrayList
    Private arrFileFolderNm As ArrayList

    Public Sub New(ByVal strMode As String, ByVal arrFileFolderID As ArrayList, ByVal arrFileFolderNm As ArrayList, ByVal blnShowAgain As Boolean, ByVal msg As String)
        Me.StrMode = strMode
        Me.arrFileFolderID = arrFileFolderID
        Me.arrFileFolderNm = arrFileFolderNm
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmYesNo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            Me.Text = strDVTitleClient
            Me.PictureEdit1.Image = System.Drawing.SystemIcons.Question.ToBitmap()
            Me.lblMessage.Text = String.Format(New System.ComponentModel.ComponentResourceManager(GetType(frmYesNo)).GetString(StrMode), String.Join(", ", arrFileFolderNm.ToArray()))
            ' Nothing is deleted unless Yes is pressed: DeleteFileFolder's caller then leaves the tree as it is.
            blnDeleteFailed = True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If (show_error) Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        Try
            blnDeleteFailed = False
            Dim objDelete As New clsDeleteFileFolders
            For Each strID As String In arrFileFolderID
                If StrMode = "DRAWER" Then objDelete.DeleteDrawer(strID) Else objDelete.Delete(strID)
            Next
            Me.DialogResult = DialogResult.Yes
        Catch ex As Exception
            WriteLog(ex.ToString)
            If (show_error) Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

End Class
