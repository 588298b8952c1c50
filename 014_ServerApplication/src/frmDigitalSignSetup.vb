' Lets the user choose whether a digital signature is visible and, if it is, at which of six spots
' a sample image is previewed on PicCanvas. The constructor seeds the visibility radio group and
' the location combo. Changes to either control repaint the canvas, whose Paint handler gets its
' rectangle from GetSignatureLocation. Save and Cancel only set DialogResult. A second box,
' picSign, holds a rectangle kept in X1/Y1/X2/Y2 that the mouse can move or resize: MouseDown
' picks a handle through SetCursor, MouseMove edits corners, and MouseUp clears the drag state.
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports JalraVex
Imports GalbeRio.ModMain
Public Class frmDigitalSignSetup
    ''' <summary>
    ''' Outline pen for the preview frame in PicCanvas_Paint; its dash style is set to solid on
    ''' Load.
    ''' </summary>
    Dim pn As New Pen(Color.Green)
    Dim PreviImage As Bitmap
    ''' <summary>
    ''' Fixed preview size in pixels, used by every position in GetSignatureLocation together with a
    ''' 5-pixel margin.
    ''' </summary>
    Dim iwidth As Integer = 75
    Dim iheight As Integer = 24
    ''' <summary>
    ''' Set on MouseDown and cleared on MouseUp; MouseMove does nothing while it is False.
    ''' </summary>
    Dim startMove As Boolean
    ' this is the selected X (where on which this element is being moved)
    Dim m_SelectedMouseX As Integer
    ''' <summary>
    ''' Last mouse point during a whole-rectangle move; each move step takes its delta from here and
    ''' then updates it.
    ''' </summary>
    Dim m_SelectedMouseY As Integer
    ''' <summary>
    ''' corners of the marked rectangle
    ''' </summary>
    Dim X1 As Integer
    Dim Y1 As Integer
    ''' <summary>
    ''' Dragging does not keep X1 below X2 or Y1 below Y2, so GetBounds and IsAt normalise with
    ''' Min/Max.
    ''' </summary>
    Dim X2 As Integer
    Dim Y2 As Integer

    ' grab handles
    Private m_DraggingHandle As Integer
    ''' <summary>
    ''' Handles are 7-pixel squares centred on a point; 7 \ 2 = 3, so a handle spans from x-3 to
    ''' x+3.
    ''' </summary>
    Dim GrabHandleWidth As Integer = 7
    Dim GrabHandleHalfWidth As Integer = GrabHandleWidth \ 2

    Sub New(loc As JalraVex.SignatureLocation, visibility As Boolean)
        ' This call is required by the designer.
        InitializeComponent()


        ' If setting the radio index raises its change handler, that handler resets the combo to
        ' 0, so the combo is assigned after the radio group.
        If visibility = True Then
            Me.rdVisibility.SelectedIndex = 1
            Me.cmbLocation.SelectedIndex = Convert.ToInt16(loc)
        Else
            Me.rdVisibility.SelectedIndex = 0
            Me.cmbLocation.SelectedIndex = -1
        End If

    End Sub

    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        Try
            ' Setting DialogResult closes a form shown with ShowDialog.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
        End Try
    End Sub

    Private Sub frmDigitalSignSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)

            pn.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid

            ' If the resource is missing, the error is logged and PreviImage stays Nothing; Paint
            ' then throws and its empty Catch hides the error.
            PreviImage = New Bitmap(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(MainModule), "signSample.jpg"))

        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
        End Try
    End Sub

    Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
        End Try
    End Sub

    Private Sub rdVisibility_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles rdVisibility.SelectedIndexChanged
        Try
            ' Index 1 means visible; turning it on starts at combo index 0, which
            ' GetSignatureLocation places at the top right.
            If rdVisibility.SelectedIndex = 1 Then
                cmbLocation.Enabled = True
                cmbLocation.SelectedIndex = 0
            Else
                cmbLocation.Enabled = False
                cmbLocation.SelectedIndex = -1
            End If
        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
        End Try

    End Sub

    Private Sub PicCanvas_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PicCanvas.Paint
        Dim r As Rectangle
        Try
            If rdVisibility.SelectedIndex = 1 Then
                r = GetSignatureLocation()
                ' The frame starts one pixel up and left and is one pixel larger, so it lies just
                ' outside the image drawn at r.
                e.Graphics.DrawRectangle(pn, New Rectangle(r.X - 1, r.Y - 1, r.Width + 1, r.Height + 1))
                e.Graphics.DrawImageUnscaled(PreviImage, r)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Maps the combo index to a rectangle with a 5-pixel margin. Example for a canvas 300 wide:
    ''' mid top gives x = CInt(225 / 2) = 112 (banker's rounding of 112.5), and top right gives x =
    ''' 300 - 80 = 220. With index -1 no case matches, and the result is an empty Rectangle.
    ''' </summary>
    Function GetSignatureLocation() As Rectangle
        Select Case cmbLocation.SelectedIndex
            Case 2 'small top left corner
                GetSignatureLocation = New Rectangle(5, 5, iwidth, iheight)
            Case 1 'mid top 
                GetSignatureLocation = New Rectangle(CInt((Me.PicCanvas.Width - iwidth) / 2), 5, iwidth, iheight)
            Case 0 'top right corner
                GetSignatureLocation = New Rectangle(CInt(Me.PicCanvas.Width - (iwidth + 5)), 5, iwidth, iheight)
            Case 5 'bottom left corner
                GetSignatureLocation = New Rectangle(5, CInt(Me.PicCanvas.Height - (iheight + 5)), iwidth, iheight)
            Case 4 ' bottom mid
                GetSignatureLocation = New Rectangle(CInt((Me.PicCanvas.Width - iwidth) / 2), CInt(Me.PicCanvas.Height - (iheight + 5)), iwidth, iheight)
            Case 3 ' bottom right corner
                GetSignatureLocation = New Rectangle(CInt(Me.PicCanvas.Width - (iwidth + 5)), CInt(Me.PicCanvas.Height - (iheight + 5)), iwidth, iheight)
        End Select
    End Function

    Private Sub cmbLocation_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbLocation.SelectedIndexChanged
        Me.PicCanvas.Invalidate()
    End Sub

    Private Sub picSign_MouseDown(sender As Object, e As MouseEventArgs) Handles picSign.MouseDown
        Try
            startMove = True
            ' SetCursor also records the hit handle in m_DraggingHandle as a side effect.
            Cursor = SetCursor(e.X, e.Y)

            ' is mouse over a selected element?
            If Cursor Is Cursors.Default AndAlso IsAt(e.X, e.Y) Then
                ' The SizeAll cursor is what MouseMove later reads as move mode.
                m_SelectedMouseX = e.X
                m_SelectedMouseY = e.Y
                Cursor = Cursors.SizeAll
            End If

            Me.picSign.Invalidate()
        Catch ex As Exception
            WriteLog(ex.ToString)

            If GalbeRio.ModMain.show_error Then System.Windows.Forms.MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub picSign_MouseMove(sender As Object, e As MouseEventArgs) Handles picSign.MouseMove
        ' Only left-button drags that began with MouseDown change the rectangle.
        If (Not startMove OrElse e.Button <> MouseButtons.Left) Then Return

        If Cursor Is Cursors.SizeAll Then
            MoveSelectedDrawableToMouse(e.X, e.Y)
        Else
            ' While resizing, points outside picSign or within 2 pixels of its right or bottom
            ' edge are ignored.
            If (e.X < 0 Or e.X > Me.picSign.Width - 2) OrElse (e.Y < 0 Or e.Y > Me.picSign.Height - 2) Then Return

            ' Handle codes: 8 is corner X1,Y1; 7 is X1,Y2; 6 is X2,Y2; 5 is X2,Y1; 4 is the
            ' right-edge middle (X2); 3 is Y2; 2 is Y1; 1 is X1. Dragging past the opposite side
            ' simply crosses the coordinates.
            If (m_DraggingHandle = 7) Then
                X1 = e.X
                Y2 = e.Y
            ElseIf (m_DraggingHandle = 5) Then
                X2 = e.X
                Y1 = e.Y
            ElseIf (m_DraggingHandle = 8) Then
                X1 = e.X
                Y1 = e.Y
            ElseIf (m_DraggingHandle = 6) Then
                X2 = e.X
                Y2 = e.Y
            ElseIf (m_DraggingHandle = 1) Then
                X1 = e.X
            ElseIf (m_DraggingHandle = 2) Then
                Y1 = e.Y
            ElseIf (m_DraggingHandle = 4) Then
                X2 = e.X
            ElseIf (m_DraggingHandle = 3) Then
                Y2 = e.Y
            End If

        End If
        Me.picSign.Invalidate()
    End Sub

    Private Sub picSign_MouseUp(sender As Object, e As MouseEventArgs) Handles picSign.MouseUp
        startMove = False
        Me.picSign.Invalidate()

        Cursor = Cursors.Default
        ' -1 means that no handle is active.
        m_DraggingHandle = -1
    End Sub
    ''' <summary>
    ''' Sets a 110 by 35 rectangle at 15,15 and clears any drag.
    ''' </summary>
    Private Sub Reset()
        Try
            X1 = 15 : X2 = 125 : Y1 = 15 : Y2 = 50 ' initial rectangle size
            Me.picSign.Invalidate()
            ' no dragging
            m_DraggingHandle = -1
        Catch ex As Exception
            WriteLog(ex.ToString)

            If GalbeRio.ModMain.show_error Then System.Windows.Forms.MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Public Function GetBounds() As Rectangle
        ' Example: X1 = 125 and X2 = 15 give X = 15 and Width = 110.
        Return New Rectangle(Math.Min(X1, X2), Math.Min(Y1, Y2), Math.Abs(X2 - X1), Math.Abs(Y2 - Y1))
    End Function

    Public Function IsAt(ByVal x As Integer, ByVal y As Integer) As Boolean
        ' All four edges count as inside.
        Return x >= Math.Min(X1, X2) AndAlso x <= Math.Max(X1, X2) AndAlso y >= Math.Min(Y1, Y2) AndAlso y <= Math.Max(Y1, Y2)
    End Function

    ''' <summary>
    ''' Corner handles are tested before edge midpoints, so on a small rectangle where handles
    ''' overlap, the first match wins. Midpoints use CInt of a halved value: Y1 = 15 and Y2 = 50
    ''' give 32.5 - 3 = 29.5, which rounds to 30. On an exception the function returns Nothing.
    ''' </summary>
    Private Function SetCursor(x As Integer, y As Integer) As Cursor
        Try
            If (New Rectangle(X1 - GrabHandleHalfWidth, Y1 - GrabHandleHalfWidth, GrabHandleWidth, GrabHandleWidth)).Contains(x, y) Then
                m_DraggingHandle = 8 : Return Cursors.SizeNWSE
            ElseIf (New Rectangle(X1 - GrabHandleHalfWidth, Y2 - GrabHandleHalfWidth, GrabHandleWidth, GrabHandleWidth)).Contains(x, y) Then
                m_DraggingHandle = 7 : Return Cursors.SizeNESW
            ElseIf (New Rectangle(X2 - GrabHandleHalfWidth, Y2 - GrabHandleHalfWidth, GrabHandleWidth, GrabHandleWidth)).Contains(x, y) Then
                m_DraggingHandle = 6 : Return Cursors.SizeNWSE
            ElseIf (New Rectangle(X2 - GrabHandleHalfWidth, Y1 - GrabHandleHalfWidth, GrabHandleWidth, GrabHandleWidth)).Contains(x, y) Then
                m_DraggingHandle = 5 : Return Cursors.SizeNESW
            ElseIf (New Rectangle(X2 - GrabHandleHalfWidth, CInt((Y2 + Y1) / 2 - GrabHandleHalfWidth), GrabHandleWidth, GrabHandleWidth)).Contains(x, y) Then
                m_DraggingHandle = 4 : Return Cursors.SizeWE
            ElseIf (New Rectangle(CInt((X1 + X2) / 2 - GrabHandleHalfWidth), Y2 - GrabHandleHalfWidth, GrabHandleWidth, GrabHandleWidth)).Contains(x, y) Then
                m_DraggingHandle = 3 : Return Cursors.SizeNS
            ElseIf (New Rectangle(CInt((X1 + X2) / 2 - GrabHandleHalfWidth), Y1 - GrabHandleHalfWidth, GrabHandleWidth, GrabHandleWidth)).Contains(x, y) Then
                m_DraggingHandle = 2 : Return Cursors.SizeNS
            ElseIf (New Rectangle(X1 - GrabHandleHalfWidth, CInt((Y2 + Y1) / 2 - GrabHandleHalfWidth), GrabHandleWidth, GrabHandleWidth)).Contains(x, y) Then
                m_DraggingHandle = 1 : Return Cursors.SizeWE
            End If

            m_DraggingHandle = -1
            Return Cursors.Default
        Catch ex As Exception
            WriteLog(ex.ToString)

            If GalbeRio.ModMain.show_error Then System.Windows.Forms.MessageBox.Show(ex.ToString)
        End Try
    End Function

    Public Sub MoveSelectedDrawableToMouse(ByVal x As Integer, ByVal y As Integer)
        ' Taking the delta from the previous point rather than the start lets successive moves add
        ' up.
        Dim dx As Integer = x - m_SelectedMouseX, dy As Integer = y - m_SelectedMouseY
        MoveRelative(dx, dy)
        m_SelectedMouseX = x
        m_SelectedMouseY = y
        Return
    End Sub

    Public Sub MoveRelative(ByVal dx As Integer, ByVal dy As Integer)
        ' Each corner is clamped on only one side: X1 and Y1 at 0, X2 and Y2 at the picSign size.
        ' At a border the rectangle therefore shrinks. For example, X1 = 2 with dx = -5 stops X1
        ' at 0 while X2 still moves 5 left, so the width drops by 3.
        X1 += dx : If X1 < 0 Then X1 = 0
        Y1 += dy : If Y1 < 0 Then Y1 = 0
        X2 += dx : If X2 > Me.picSign.Width Then X2 = Me.picSign.Width
        Y2 += dy : If Y2 > Me.picSign.Height Then Y2 = Me.picSign.Height
        Return
    End Sub

    ''' <summary>
    ''' Draws a light-yellow square with a black outline, the same 7-pixel square that SetCursor
    ''' hit-tests.
    ''' </summary>
    Private Sub DrawGrabHandle(ByVal gr As Graphics, ByVal x As Integer, ByVal y As Integer)
        gr.FillRectangle(Brushes.LightYellow, x - GrabHandleHalfWidth, y - GrabHandleHalfWidth, GrabHandleWidth, GrabHandleWidth)
        gr.DrawRectangle(Pens.Black, x - GrabHandleHalfWidth, y - GrabHandleHalfWidth, GrabHandleWidth, GrabHandleWidth)
    End Sub

End Class
