' Shows a table of attachment targets in a DevExpress grid as a checklist: beside each name it
' draws an icon chosen from the row's ATTACHMENTID prefix, and it can paint a tick-all checkbox
' into the FLG column header. The grid writes ticks straight into the FLG values of the caller's
' table. IsTriggeredByUser is set once in the constructor and decides whether the WR0005 row may
' be ticked. Ticking that row by hand and through SelectAll is refused when the flag is off, and
' SelectionCount then counts the row as ticked anyway. Header painting and header clicks both
' compare SelectionCount with the grid's data row count.
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraEditors.Drawing
Imports System.Drawing
Imports DevExpress.Utils.Drawing
Imports GalbeRio.ModMain

Namespace cylaFen
Public Class frmSelectUser
    ''' <summary>
    ''' This empty table is replaced in the constructor by the caller's table reference, so FLG
    ''' edits change the caller's rows.
    ''' </summary>
    Dim dtAttachment As New DataTable
    ''' <summary>
    ''' When False, the WR0005 row cannot be ticked by hand and SelectAll skips it.
    ''' </summary>
    Dim IsTriggeredByUser As Boolean
    Public Sub New(ByVal dtAttachment As DataTable, ByVal IsTriggeredByUser As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.dtAttachment = dtAttachment
        Me.IsTriggeredByUser = IsTriggeredByUser
        Me.gdUser.DataSource = dtAttachment
        ' PopulateColumns builds one column per table column, so the table must have ATTACHMENTID,
        ' ATTACHMENTNAME and FLG or the lookups below return nothing and throw.
        gvUser.PopulateColumns()
        gvUser.Columns("ATTACHMENTID").Visible = False
        gvUser.Columns("ATTACHMENTNAME").Caption = My.Resources.UserGroups
        gvUser.Columns("ATTACHMENTNAME").OptionsColumn.AllowEdit = False
        ' FLG uses the chk editor so that chk_EditValueChanging can veto a tick.
        gvUser.Columns("FLG").ColumnEdit = chk
        gvUser.Columns("FLG").VisibleIndex = 0
        gvUser.Columns("FLG").Width = 30
        gvUser.Columns("FLG").OptionsColumn.ShowCaption = False
        gvUser.Columns("FLG").OptionsColumn.AllowSort = DefaultBoolean.False
        ' The name column fills whatever grid width is left after the 30-pixel checkbox column.
        gvUser.Columns("ATTACHMENTNAME").Width = gdUser.Width - 30
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Try
            ' Setting DialogResult on a modal form closes it and hands this value back to the
            ' ShowDialog caller.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub
    Private Sub gvUser_CustomDrawCell(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvUser.CustomDrawCell
        Try
            ' The text rectangle starts 16 pixels right of the cell edge, leaving room for the
            ' 16x16 icon drawn at the cell's left.
            Dim rect As New RectangleF(e.Bounds.X + 16, e.Bounds.Y, e.Bounds.Width - 16, e.Bounds.Height)
            Using fmt As StringFormat = New StringFormat()
            fmt.FormatFlags = StringFormatFlags.NoWrap
            fmt.Trimming = StringTrimming.EllipsisCharacter
            Dim style As StringFormatInfo = New StringFormatInfo(fmt)
            If e.Column.FieldName = "ATTACHMENTNAME" Then
                ' Icon by ATTACHMENTID: a UR or EU prefix gives image 0, GR gives image 1 and PR
                ' gives image 4. Among WR ids, WR0005 gives image 2, WR0006 gives image 4 and any
                ' other gives image 3, so WR0003 draws image 3.
                If gvUser.GetRowCellValue(e.RowHandle, "ATTACHMENTID").ToString.StartsWith("UR") Or gvUser.GetRowCellValue(e.RowHandle, "ATTACHMENTID").ToString.StartsWith("EU") Then
                    e.Graphics.DrawImage(imglstMain.Images(0), New Rectangle(e.Bounds.X, e.Bounds.Y, 16, 16))
                    e.Cache.DrawString(e.DisplayText, e.Appearance.Font, Brushes.Black, rect, style)
                ElseIf gvUser.GetRowCellValue(e.RowHandle, "ATTACHMENTID").ToString.StartsWith("GR") Then
                    e.Graphics.DrawImage(imglstMain.Images(1), New Rectangle(e.Bounds.X, e.Bounds.Y, 16, 16))
                    e.Cache.DrawString(e.DisplayText, e.Appearance.Font, Brushes.Black, rect, style)
                ElseIf gvUser.GetRowCellValue(e.RowHandle, "ATTACHMENTID").ToString.StartsWith("WR") Then
                    If gvUser.GetRowCellValue(e.RowHandle, "ATTACHMENTID").ToString = "WR0005" Then
                        e.Graphics.DrawImage(imglstMain.Images(2), New Rectangle(e.Bounds.X, e.Bounds.Y, 16, 16))
                        e.Cache.DrawString(e.DisplayText, e.Appearance.Font, Brushes.Black, rect, style)
                    ElseIf gvUser.GetRowCellValue(e.RowHandle, "ATTACHMENTID").ToString = "WR0006" Then
                        e.Graphics.DrawImage(imglstMain.Images(4), New Rectangle(e.Bounds.X, e.Bounds.Y, 16, 16))
                        e.Cache.DrawString(e.DisplayText, e.Appearance.Font, Brushes.Black, rect, style)
                    Else
                        e.Graphics.DrawImage(imglstMain.Images(3), New Rectangle(e.Bounds.X, e.Bounds.Y, 16, 16))
                        e.Cache.DrawString(e.DisplayText, e.Appearance.Font, Brushes.Black, rect, style)
                    End If
                ElseIf gvUser.GetRowCellValue(e.RowHandle, "ATTACHMENTID").ToString.StartsWith("PR") Then
                    e.Graphics.DrawImage(imglstMain.Images(4), New Rectangle(e.Bounds.X, e.Bounds.Y, 16, 16))
                    e.Cache.DrawString(e.DisplayText, e.Appearance.Font, Brushes.Black, rect, style)
                End If
                ' Marking the cell handled stops the grid from drawing its default text over the
                ' icon and the shifted text.
                e.Handled = True
            End If
            End Using
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub frmSelectUser_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            Me.Icon = dvAttachment.mainModule.newImage
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Counts ticked rows by row handle from 0 to RowCount - 1. If reading a cell throws, it logs
    ''' the error and returns -1, which can never equal DataRowCount, so the header then shows as
    ''' unchecked.
    ''' </summary>
    Private Function SelectionCount() As Int16
        Dim nCount As Int16 = 0
        Try
            For nLoop As Int16 = 0 To gvUser.RowCount - 1
                ' A WR0005 row that may not be ticked counts as ticked, so the header still clears all.
                If gvUser.GetRowCellValue(nLoop, "FLG") = True OrElse (Not Me.IsTriggeredByUser AndAlso gvUser.GetRowCellValue(nLoop, "ATTACHMENTID").ToString = "WR0005") Then
                    nCount += 1
                End If
            Next
            Return nCount
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return -1
        End Try
    End Function

    Private Sub chk_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chk.EditValueChanged
        Try
            SelectionCount()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub
    Private Sub chk_EditValueChanging(ByVal sender As Object, ByVal e As ChangingEventArgs) Handles chk.EditValueChanging
        Try
            ' Reads the focused row because the check editor being edited belongs to it.
            ' Cancelling keeps FLG False and shows the M11 resource message.
            If (e.NewValue = True And gvUser.GetFocusedRowCellValue("ATTACHMENTID") = "WR0005") AndAlso Not Me.IsTriggeredByUser Then
                XtraMessageBox.Show(Me, My.Resources.M11, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Cancel = True
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Draws a standalone check box from the separate edit repository item. It fills in value,
    ''' bounds and appearance, calculates the view info against the given Graphics, paints through a
    ''' temporary GraphicsCache, then disposes that cache.
    ''' </summary>
    Protected Sub DrawCheckBox(ByVal g As Graphics, ByVal a As DevExpress.Utils.AppearanceObject, ByVal r As Rectangle, ByVal Checked As Boolean)
        Try
            Dim info As CheckEditViewInfo = Nothing
            Dim painter As CheckEditPainter = Nothing
            info = TryCast(edit.CreateViewInfo(), CheckEditViewInfo)
            painter = TryCast(edit.CreatePainter(), CheckEditPainter)
            info.EditValue = Checked
            info.Bounds = r
            info.Appearance = a
            info.CalcViewInfo(g)
            Dim args As New DevExpress.XtraEditors.Drawing.ControlGraphicsInfoArgs(info, New DevExpress.Utils.Drawing.GraphicsCache(g), r)
            painter.Draw(args)
            args.Cache.Dispose()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub
    Private Sub gvUser_CustomDrawColumnHeader(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.ColumnHeaderCustomDrawEventArgs) Handles gvUser.CustomDrawColumnHeader
        Try
            ' Without ShowSelectAll the grid draws the header its usual way.
            If Not Me.ShowSelectAll Then
                Return
            End If
            If e.Column IsNot Nothing AndAlso e.Column.FieldName = "FLG" Then
                ' Clearing the inner elements removes glyphs such as the sort indicator before the
                ' header background is drawn, so only the checkbox sits on it.
                e.Info.InnerElements.Clear()
                e.Painter.DrawObject(e.Info)
                ' Checked when every data row counts as ticked. For example, with 4 rows, 3 ticked
                ' plus a WR0005 row that is locked out gives 4 = 4, so the box shows checked.
                DrawCheckBox(e.Graphics, e.Appearance, e.Bounds, (SelectionCount() = gvUser.DataRowCount))
                e.Handled = True
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub
    ''' <summary>
    ''' False by default. While False, the FLG header is neither custom-drawn nor acts as tick-all.
    ''' </summary>
    Private _ShowSelectAll As Boolean
    Public Property ShowSelectAll() As Boolean
        Get
            Return _ShowSelectAll
        End Get
        Set(ByVal value As Boolean)
            _ShowSelectAll = value
        End Set
    End Property
    ''' <summary>
    ''' Unticks every row, WR0005 included, since unticking is never refused. Invalidate repaints so
    ''' the header checkbox shows the new state.
    ''' </summary>
    Public Sub ClearSelection()
        Try
            For nLoop As Int16 = 0 To gvUser.RowCount - 1
                gvUser.SetRowCellValue(nLoop, "FLG", False)
            Next
            gvUser.Invalidate()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Public Sub SelectAll()
        Try
            For nLoop As Int16 = 0 To gvUser.RowCount - 1
                ' SetRowCellValue writes through the view rather than the editor, so the chk veto
                ' does not fire here. This check applies the same WR0005 rule instead.
                If Me.IsTriggeredByUser OrElse gvUser.GetRowCellValue(nLoop, "ATTACHMENTID").ToString <> "WR0005" Then
                    gvUser.SetRowCellValue(nLoop, "FLG", True)
                End If
            Next
            gvUser.Invalidate()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub
    Private Sub gdUser_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gdUser.MouseUp
        Try
            If Not Me.ShowSelectAll Then
                Return
            End If
            If e.Button <> System.Windows.Forms.MouseButtons.Left Then
                Return
            End If
            ' Only a left click on the FLG header reacts. If every row already counts as ticked it
            ' clears all, otherwise it ticks every allowed row.
            If gvUser.CalcHitInfo(New Point(e.X, e.Y)).InColumn Then
                If gvUser.CalcHitInfo(New Point(e.X, e.Y)).Column.FieldName = "FLG" Then
                    If SelectionCount() = gvUser.DataRowCount Then
                        Me.ClearSelection()
                    Else
                        Me.SelectAll()
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub
    ''' <summary>
    ''' chk edits the FLG cells; edit is used only by DrawCheckBox to paint the header checkbox.
    ''' </summary>
    Private WithEvents chk As New RepositoryItemCheckEdit
    Private WithEvents edit As New RepositoryItemCheckEdit
    ''' <summary>
    ''' Shows or hides the grid's find panel permanently by wrapping the view's
    ''' OptionsFind.AlwaysVisible.
    ''' </summary>
    Public Property setFindPanel() As Boolean
        Get
            Return gvUser.OptionsFind.AlwaysVisible
        End Get
        Set(ByVal value As Boolean)
            gvUser.OptionsFind.AlwaysVisible = value
        End Set
    End Property
End Class
End Namespace
