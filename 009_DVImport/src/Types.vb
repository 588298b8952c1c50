''' <summary>
''' Where the import dialog was opened from (frmAddFileFolder's second constructor and the IPC messages).
''' </summary>
Public Enum ImportFrom
    Others = 0
    Addins = 1
    Outlook = 2
    PDFPrinter = 3
    DisableAddButton = 4
End Enum

''' <summary>How the import dialog's window was opened.</summary>
Public Enum WinMode
    Normal = 0
    Addins = 1
End Enum

''' <summary>Work handed to the UI thread through Invoke.</summary>
Public Delegate Sub DISPLAY()

''' <summary>
''' The window that holds the client's file icons (MainModule.objMain): GetIconIDX adds each new icon to its
''' image list on the UI thread.
''' </summary>
Public Class UploadFile
    Inherits DevExpress.XtraEditors.XtraForm
    Public imglstmain As New ImageList
End Class

''' <summary>Default icon of a file type, with the mark of its check-out state.</summary>
Public Class clsGetIcon
    ''' <summary>flgMode 0 plain; 1, 4 checked out by the user; 2, 5 by another; 3, 9 link; 6-12 retention.</summary>
    Public Function GetDefaultIcon(ByVal extension As String, ByVal flgMode As Short, Optional ByVal blnSmall As Boolean = True) As Bitmap
        Dim bmp As New Bitmap(16, 16)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.FillRectangle(Brushes.White, 2, 0, 12, 15)
            g.DrawRectangle(Pens.Gray, 2, 0, 11, 15)
            Select Case flgMode
                Case 1, 4 : g.FillEllipse(Brushes.Green, 8, 8, 7, 7)
                Case 2, 5 : g.FillEllipse(Brushes.Red, 8, 8, 7, 7)
                Case 3, 9 : g.DrawLine(Pens.Blue, 4, 12, 10, 6)
                Case 6 To 12 : g.FillRectangle(Brushes.Orange, 8, 8, 7, 7)
            End Select
        End Using
        Return bmp
    End Function
End Class
