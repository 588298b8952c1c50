' Shows a note stored for one file or folder and lets the user edit it in a modal dialog. Setting
' ConnectionString replaces the shared objDB connection, and SetDocsNote then reads the NOTES
' column of the CONTAINER row whose FILEID matches FileFolderId. The button and a double-click
' both route through ShowNotes, which copies the dialog's text back into Notes and raises
' NoteChanged. The host listens for ControlClosed and CloseClick to decide what happens to the
' panel, and the memo turns its vertical scrollbar on only when the text no longer fits.
Imports GalbeRio.ModMain
Imports DevExpress.XtraEditors

Public Class ctlDocumentNotes
    Inherits XtraUserControl
    ''' <summary>
    ''' Raised after the close handler has hidden the control, or left it visible when IsMainForm is
    ''' True.
    ''' </summary>
    Public Event ControlClosed()
    Public Event NoteChanged()
    Public Event CloseClick()

    ''' <summary>
    ''' Defaults to "-1" until the host assigns the record to show.
    ''' </summary>
    Private _FileFolderId As String = "-1"
    Dim _ConString As String = ""
    Dim _EnableEditButton As Boolean = True
    Dim _IsMainForm As Boolean = False
    Dim _struserName As String
    Dim _Notes As String = ""
    Dim _SecurityID As String
    Dim _OwnerID As String
    Dim _ScaleFactor As Double = 1.0

    ''' <summary>
    ''' Win32 call that hides the blinking caret of the window whose handle is given.
    ''' </summary>
    Private Declare Function HideCaret Lib "user32" (ByVal hwnd As IntPtr) As Long

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Property EnableEditButton() As Boolean
        Get
            Return _EnableEditButton
        End Get
        Set(ByVal value As Boolean)
            _EnableEditButton = value
            ' Keeps the edit button's enabled state matched to the property.
            cmdNoteShow.Enabled = value
        End Set
    End Property
    Public Property IsMainForm() As Boolean
        Get
            Return _IsMainForm
        End Get
        Set(ByVal value As Boolean)
            _IsMainForm = value
        End Set
    End Property
    Public Property strUserName() As String
        Get
            Return _struserName
        End Get
        Set(ByVal value As String)
            _struserName = value
        End Set
    End Property

    Public Property FileFolderId() As String
        Get
            Return _FileFolderId
        End Get
        Set(ByVal value As String)
            _FileFolderId = value
        End Set
    End Property

    Public Property ConnectionString() As String
        Get
            Return _ConString
        End Get
        Set(ByVal value As String)
            _ConString = value
            ' An empty value leaves the current objDB open and unchanged, because OpenConnection
            ' returns early.
            OpenConnection(value)
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return _Notes
        End Get
        Set(value As String)
            _Notes = value
            ' Keeps the memo and the backing field in step, so code that reads Notes sees what is
            ' shown.
            txtNotes.Text = value
        End Set
    End Property
    Public Property SecurityID() As String
        Get
            Return _SecurityID
        End Get
        Set(value As String)
            _SecurityID = value
        End Set
    End Property
    Public Property OWNERID() As String
        Get
            Return _OwnerID
        End Get
        Set(value As String)
            _OwnerID = value
        End Set
    End Property

    Public Property ScaleFactor() As Double
        Get
            Return _ScaleFactor
        End Get
        Set(ByVal value As Double)
            _ScaleFactor = value

            Dim font_size As Single = 10.0F
            ' The font grows more slowly than the scale. A factor of 1.5 gives 10*1.5*0.8 = 12
            ' points, 0.8 gives 8 points, and exactly 1 gives 10.
            If ScaleFactor > 1 Then font_size = CType((10 * ScaleFactor * 0.8), Single) Else font_size = CType((10 * ScaleFactor), Single)

            grpNotes.AppearanceCaption.Font = New System.Drawing.Font(grpNotes.AppearanceCaption.Font.FontFamily, font_size, System.Drawing.FontStyle.Regular)

            grpNotes.Invalidate()
        End Set
    End Property

    Public Sub SetDocsNote()
        Try
            ' Single quotes in the id are doubled before the id is placed in the SQL literal, so
            ' a'b becomes 'a''b'. Any failure is swallowed, and the memo keeps its earlier text.
            txtNotes.Text = objDB.cmdExecuteScalar("SELECT NOTES FROM CONTAINER WHERE FILEID='" & Replace(Me.FileFolderId, "'", "''") & "'", False)
            ' Routes the value through the Notes setter so _Notes matches what the query returned.
            Notes = txtNotes.Text
        Catch ex As Exception

        End Try

    End Sub

    Private Function GetInnerTextBox(ByVal editor As DevExpress.XtraEditors.BaseEdit) As TextBox
        Try
            ' The DevExpress editor hosts a standard TextBox child, and the first one found is
            ' returned.
            For Each ctrl As Control In editor.Controls
                If TypeOf ctrl Is TextBox Then
                    Return CType(ctrl, TextBox)
                End If
            Next ctrl
            Return Nothing
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Function

    Private Sub txtNotes_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' When no inner TextBox exists, GetInnerTextBox returns Nothing, .Handle throws, and
            ' the exception is logged here.
            HideCaret(GetInnerTextBox(txtNotes).Handle)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub cmdDocumentNotes_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' A secondary instance hides itself, while the main-form instance stays visible and
            ' only notifies the host.
            If IsMainForm = False Then Me.Visible = False
            RaiseEvent ControlClosed()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub ShowNotes()
        Try
            ' The dialog receives the record id, the security id and the owner id, and its memo
            ' starts out with the current note.
            Dim objFrmNotes As New frmNotes(FileFolderId, SecurityID, OWNERID)
            objFrmNotes.txtNotes.Text = Notes
            objFrmNotes.ShowDialog()
            ' The dialog's text is taken back whatever way the dialog was closed, and NoteChanged
            ' is raised even if the text did not change.
            Notes = objFrmNotes.txtNotes.Text
            objFrmNotes.Dispose()
            RaiseEvent NoteChanged()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
    Private Sub txtNotes_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ShowNotes()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub cmdNoteShow_Click(sender As Object, e As EventArgs) Handles cmdNoteShow.Click
        Try
            ShowNotes()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnclose_Click(sender As Object, e As EventArgs) Handles btnclose.Click
        RaiseEvent CloseClick()
    End Sub

    Private Sub OpenConnection(ConnectionString As String)
        Try
            If ConnectionString = "" Then Exit Sub
            ' The previous shared connection is closed and released before the new one replaces
            ' it.
            CloseConnection()
            objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub CloseConnection()
        Try
            ' Both objDB.closeConnection and the reset to Nothing are skipped when objDB is
            ' already Nothing.
            If Not objDB Is Nothing Then
                objDB.closeConnection()
                objDB = Nothing
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub txtNotes_DoubleClick1(sender As Object, e As EventArgs) Handles txtNotes.DoubleClick
        Try
            ShowNotes()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try

    End Sub

    Private Sub txtNotes_TextChanged(sender As Object, e As EventArgs) Handles txtNotes.TextChanged
        Try
            Dim vi As DevExpress.XtraEditors.ViewInfo.MemoEditViewInfo = TryCast(txtNotes.GetViewInfo(), DevExpress.XtraEditors.ViewInfo.MemoEditViewInfo)
            Using g As System.Drawing.Graphics = txtNotes.CreateGraphics(), gCache As New DevExpress.Utils.Drawing.GraphicsCache(g)
            ' Measures the height the wrapped text needs at the memo's current text-area width.
            Dim minHeight As Integer = DirectCast(vi, DevExpress.XtraEditors.ViewInfo.IHeightAdaptable).CalcHeight(gCache, vi.MaskBoxRect.Width)
            Dim oaInfo As New DevExpress.Utils.Drawing.ObjectInfoArgs()
            oaInfo.Bounds = New Rectangle(0, 0, vi.ClientRect.Width, minHeight)
            ' Adds the border around that text height, giving the full height the editor would
            ' need to show all lines.
            Dim NeedSize As Rectangle = vi.BorderPainter.CalcBoundsByClientRectangle(oaInfo)
            ' The vertical scrollbar appears only when that needed height is taller than the memo.
            ' For example, a need of 120 in a memo 100 high shows the scrollbar, and a need of 80
            ' hides it.
            txtNotes.Properties.ScrollBars = If((NeedSize.Height > txtNotes.Height), ScrollBars.Vertical, ScrollBars.None)
            End Using
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try

    End Sub

End Class
