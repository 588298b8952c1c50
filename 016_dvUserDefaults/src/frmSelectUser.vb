' Lets the user pick one person from the user master table in a grid and returns that person's ID
' to the caller. On load, the form queries rows flagged '1' for DELFLAG and ACTIVE and binds them
' to the grid. The custom draw handler puts an icon before each name, chosen by the ID prefix. OK
' stores the focused row's ID in SelectedUserID and closes with DialogResult.OK. Each handler logs
' any exception to the client or server log, as set by _controlUseAt.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain

Public Class frmSelectUser

    ''' <summary>
    ''' Holds the query result bound to the grid; the load handler replaces this empty table.
    ''' </summary>
    Private dtAttachment As DataTable = New DataTable
    Private _SelectedUserID As String
    ''' <summary>
    ''' Set only by btnOk_Click, so callers should read it after the dialog returns OK.
    ''' </summary>
    Public Property SelectedUserID() As String
        Get
            Return _SelectedUserID
        End Get
        Set(ByVal value As String)
            _SelectedUserID = value
        End Set
    End Property

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' A negative handle means no data row is focused, for example in an empty grid. The
            ' user then sees a message, and the dialog stays open because DialogResult is left
            ' unset.
            If gvUser.FocusedRowHandle >= 0 Then
                SelectedUserID = CStr(gvUser.GetFocusedRowCellValue("ATTACHMENTID"))
            Else
                XtraMessageBox.Show(Me, My.Resources.Resources.M1, CStr(strGalbeRioTitle), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            ' Setting DialogResult on a modal form closes it and returns this value to ShowDialog.
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            ' The exception is swallowed after logging, so the form stays open and no result is
            ' set.
            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
        End Try
    End Sub

    Private Sub gvUser_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvUser.CustomDrawCell
        Try
            ' The text box starts 16 pixels right to leave room for the 16x16 icon. For example, a
            ' cell at X=100 with width 200 gives text at X=116 with width 184.
            Dim rectCellText As RectangleF = New RectangleF(e.Bounds.X + 16, e.Bounds.Y, e.Bounds.Width - 16, e.Bounds.Height)
            Using strFormat As StringFormat = New StringFormat
            strFormat.FormatFlags = StringFormatFlags.NoWrap
            strFormat.Trimming = StringTrimming.EllipsisCharacter
            If e.Column.FieldName = "ATTACHMENTNAME" Then
                ' ID prefix picks the icon: UR or EU uses image 0, GR uses image 1, WR uses image
                ' 2.
                If gvUser.GetRowCellValue(e.RowHandle, "ATTACHMENTID").ToString.StartsWith("UR") Or gvUser.GetRowCellValue(e.RowHandle, "ATTACHMENTID").ToString.StartsWith("EU") Then
                    e.Graphics.DrawImage(imglstMain.Images(0), New Rectangle(e.Bounds.X, e.Bounds.Y, 16, 16))
                    e.Graphics.DrawString(e.DisplayText, e.Appearance.Font, Brushes.Black, rectCellText, strFormat)
                ElseIf gvUser.GetRowCellValue(e.RowHandle, "ATTACHMENTID").ToString.StartsWith("GR") Then
                    e.Graphics.DrawImage(imglstMain.Images(1), New Rectangle(e.Bounds.X, e.Bounds.Y, 16, 16))
                    e.Graphics.DrawString(e.DisplayText, e.Appearance.Font, Brushes.Black, rectCellText, strFormat)
                ElseIf gvUser.GetRowCellValue(e.RowHandle, "ATTACHMENTID").ToString.StartsWith("WR") Then
                    e.Graphics.DrawImage(imglstMain.Images(2), New Rectangle(e.Bounds.X, e.Bounds.Y, 16, 16))
                    e.Graphics.DrawString(e.DisplayText, e.Appearance.Font, Brushes.Black, rectCellText, strFormat)
                End If
                ' Set for every name cell, so the grid does no default drawing here, even when no
                ' prefix matched.
                e.Handled = True
            End If
            End Using
        Catch ex As Exception
            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
        End Try
    End Sub

    Private Sub frmSelectUser_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.Icon = newImage
            ' The aliases ATTACHMENTID and ATTACHMENTNAME are the names every other handler looks
            ' up.
            dtAttachment = objDB.cmdDataTable("SELECT USERID AS ATTACHMENTID,USERNAME AS ATTACHMENTNAME FROM USERMASTER WHERE DELFLAG='1' AND ACTIVE='1'")
            gdUser.DataSource = dtAttachment
            ' Builds columns from the newly bound table, so it must follow the DataSource
            ' assignment for the lookups below to find them.
            gvUser.PopulateColumns()
            gvUser.Columns("ATTACHMENTID").Visible = False
            gvUser.Columns("ATTACHMENTNAME").Caption = My.Resources.Resources.Users
            gvUser.Columns("ATTACHMENTNAME").OptionsColumn.AllowEdit = False
            ' Sizes the only visible column to the grid's width.
            gvUser.Columns("ATTACHMENTNAME").Width = gdUser.Width
        Catch ex As Exception
            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
        End Try
    End Sub

End Class
