' Shows a caller-supplied DataTable of files in a grid and lets the user export that grid as a
' text file into a chosen folder. The FileOperation flag, stored at construction, picks the export
' file name and, on load, hides the top label and shifts the grid up 40 pixels.
Imports System.Windows.Forms
Imports GalbeRio.ModMain

Public Class frmErrorFileList
    ''' <summary>
    ''' Set once by the constructor; read by the export and load handlers.
    ''' </summary>
    Dim blnFileOperation As Boolean


    Public Sub New(ByVal dt As DataTable, ByVal FileOperation As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        blnFileOperation = FileOperation
        Me.Text = strDVTitleClient & " - List of files"
        gdError.DataSource = dt
        ' Columns are generated from whatever columns the DataTable has, then sized to fit their
        ' content.
        gvError.PopulateColumns()
        gvError.BestFitColumns()

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Try

            Dim FBD As New FolderBrowserDialog

            ' If the folder dialog is cancelled, nothing is exported and no message is shown.
            If FBD.ShowDialog = Windows.Forms.DialogResult.OK Then
                If blnFileOperation = True Then
                    ' For a selected folder C:\Out this writes C:\Out\FileFolder List.txt.
                    gvError.ExportToText(FBD.SelectedPath & "\FileFolder List.txt")

                Else
                    gvError.ExportToText(FBD.SelectedPath & "\Unexported FileFolder List.txt")
                End If
                ' Lets pending UI messages run before the confirmation box opens.
                Application.DoEvents()
                If blnFileOperation = True Then
                    XtraMessageBox.Show(Message("A279") & vbNewLine & FBD.SelectedPath & "\FileFolder List.txt", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    XtraMessageBox.Show(Message("A279") & vbNewLine & FBD.SelectedPath & "\Unexported FileFolder List.txt", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            End If

        Catch ex As Exception
            ' Failures from the folder dialog or the export are always logged, and shown in a
            ' message box only when show_error is set.
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub frmErrorFileList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadApplicationIcon(Me)

        If blnFileOperation Then
            Me.LabelControl1.Visible = False
            ' Moves the grid into the space left by the hidden label, and the form shrinks by the
            ' same 40 pixels.
            Me.gdError.Location = New Point(Me.gdError.Location.X, Me.gdError.Location.Y - 40)
            Me.Height = Me.Height - 40
        End If
    End Sub
End Class
