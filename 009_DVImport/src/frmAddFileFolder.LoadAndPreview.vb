Imports System.IO

Partial Public Class frmAddFileFolder
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>Set by the save-locally button: the caller saves the document on this computer instead.</summary>
    Public blnSaveLocal As Boolean

    ''' <summary>
    ''' The lookups (flags, workflows, the destination's sections); the local-save button for the add-ins where the
    ''' settings allow it; the files an IPC message names (strAddinsMsg: "MSG?path?..." or "SENDTODVSB?path?path...")
    ''' go on the list.
    ''' </summary>
    Private Sub frmAddFileFolder_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            LoadApplicationIcon(Me)
            Text = strDVTitleClient & " - " & My.Resources.Import_DialogTitle
            FillFlag()
            FillWF()
            If sectionID <> "" Then GetSection()
            btnsavelocal.Visible = impFrom = ImportFrom.Addins AndAlso Not blnMSOfficeRmvLocalSave
            If Not String.IsNullOrEmpty(strAddinsMsg) Then
                Dim arrParts() As String = strAddinsMsg.Split("?"c)
                Dim arrFiles As New ArrayList
                For i As Integer = 1 To arrParts.Length - 1
                    If File.Exists(arrParts(i)) OrElse Directory.Exists(arrParts(i)) Then arrFiles.Add(arrParts(i))
                Next
                If arrFiles.Count > 0 Then AddFileFolder(arrFiles)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>Escape closes the dialog as its Cancel button does, unless it cancelled the edit of an index cell.</summary>
    Private Sub frmAddFileFolder_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Escape AndAlso cmdCancel.Enabled AndAlso Not blnCellEscape Then cmdCancel.PerformClick()
    End Sub

    ''' <summary>Notes an Escape pressed while an index cell is edited: the key preview gets it before the cell's editor, which cancels that edit.</summary>
    Private blnCellEscape As Boolean
    Private Sub frmAddFileFolder_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        blnCellEscape = e.KeyCode = Keys.Escape AndAlso PropProf.gvProfile.IsEditing
    End Sub

    ''' <summary>Shows the preview panel with the focused file: PDFs in the PDF viewer, the other kinds in the previewer.</summary>
    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click
        Try
            If trvAdd.FocusedNode Is Nothing Then Exit Sub
            Dim strFile As String = trvAdd.FocusedNode("PATH").ToString
            If Not File.Exists(strFile) Then Exit Sub
            dcpnlPreview.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible
            If strFile.ToUpper(Cl_En).EndsWith(".PDF") Then
                ValvoTix1.Visible = False
                DvPDFViewer1.Visible = True
                DvPDFViewer1.LoadDocumentFromPath(strFile, strFile, "", strUserId)
            Else
                DvPDFViewer1.Visible = False
                ValvoTix1.Visible = True
                ValvoTix1.PreviewDocument(strFile, strUserId)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>The add-in's document is saved on this computer, not in the repository.</summary>
    Private Sub btnsavelocal_Click(sender As Object, e As EventArgs) Handles btnsavelocal.Click
        blnSaveLocal = True
        DialogResult = DialogResult.Ignore
        Close()
    End Sub
End Class
