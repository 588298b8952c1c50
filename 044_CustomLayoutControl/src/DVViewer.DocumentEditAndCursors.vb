' Edits the document and page structure shown in a master grid, where each master row is a
' document and its LayoutView detail holds page cards; it also builds drag images and cursors for
' moving cards. Each edit copies the affected pages into a sorted scratch DataTable and deletes
' them from their detail view. It then adds them back as new child rows under a target master key,
' with renumbered page order. Document order is a Double, so a new document goes after the last
' row's order or midway between two neighbours. GetPicture renders the pressed card into a bitmap
' and Copy crops it; CreateCursor sets the shared hotspot that CreateCursorNoResize reads to build
' a Win32 cursor.
Imports DevExpress.XtraEditors
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraGrid.Views.Layout
Imports DevExpress.XtraGrid.Views.Layout.ViewInfo
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid

Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Layout.Drawing
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Painting
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports GalbeRio


Partial Public Class DVViewer
    Inherits UserControl

    ''' <summary>
    ''' Moves the selected page cards of all existing documents into a new document keyed by pk,
    ''' added after the last master row. Does nothing when no pages are selected. Any error is
    ''' logged and, if show_error is set, shown; OptimizeMemory runs in every case.
    ''' </summary>
    Public Sub MakeNewDocumentbySelectedPages(pk As Integer)
        Try
            If Me.GetSelectedPageCount = 0 Then Return
            Dim selrows() As Integer
            Dim masterRow As DataRow = ds.Tables(MasterTableName).NewRow
            masterRow(MasterTablePKName) = pk
            ' The new order is the last row's order plus one, so a last order of 3.5 gives 4.5.
            masterRow(DocOrderFieldName) = Convert.ToDouble(GridView1.GetRowCellValue(GridView1.RowCount - 1, DocOrderFieldName)) + 1
            masterRow.Item(DocFieldName) = My.Resources.document & masterRow(MasterTablePKName).ToString

            ds.Tables(MasterTableName).Rows.Add(masterRow)

            Dim j As Short
            Dim dt As New DataTable
            dt = ds.Tables(ChildTableName).Clone
            ' dt is sorted by document position first and then by page order, so pages from
            ' different documents stay grouped in document order.
            dt.Columns.Add("DocSeq", GetType(Integer))
            dt.DefaultView.Sort = "DocSeq, " & PageOrderFieldName
            ' Starts at RowCount - 2 to skip the master row just added, which the code treats as
            ' the last row. Sorting on DocSeq undoes the descending walk.
            For i As Integer = GridView1.RowCount - 2 To 0 Step -1
                Dim ChildView As LayoutView = TryCast(GridView1.GetDetailView(i, 0), LayoutView)
                If ChildView Is Nothing Then Continue For
                selrows = ChildView.GetSelectedRows()
                ' Sorting lets the import go top to bottom and the delete loop go bottom to top,
                ' so each deletion leaves the lower handles still valid.
                Array.Sort(selrows)
                Dim maxrows As Short = ChildView.SelectedRowsCount - 1
                j = 0
                While (j <= maxrows)
                    dt.ImportRow(ChildView.GetDataRow(selrows(j)))
                    dt.Rows(dt.Rows.Count - 1)("DocSeq") = i
                    j += 1
                End While
                j = ChildView.SelectedRowsCount - 1
                While (j >= 0)
                    Dim presImage As Bitmap = TryCast(ChildView.GetRowCellValue(selrows(j), ImageFieldName), Bitmap)
                    If presImage IsNot Nothing Then presImage.Dispose()
                    ChildView.DeleteRow(selrows(j))
                    j -= 1
                End While
            Next

            ' Rebuilds the pages under pk, numbered 1..n in DocSeq-then-page order. For example,
            ' two pages from the first document and one from the third become orders 1, 2 and 3.
            Dim maxrows2 As Short = dt.DefaultView.Count - 1
            j = 0
            While (j <= maxrows2)
                Dim childRow As DataRow = ds.Tables(ChildTableName).NewRow
                childRow(MasterTablePKName) = pk
                childRow(ChildTablePKName) = dt.DefaultView.Item(j).Row.Item(ChildTablePKName)
                childRow(PageOrderFieldName) = j + 1
                childRow(FileNameFieldName) = dt.DefaultView.Item(j).Row.Item(FileNameFieldName)
                childRow(ImageFieldName) = dt.DefaultView.Item(j).Row.Item(ImageFieldName)
                ds.Tables(ChildTableName).Rows.Add(childRow)
                j += 1
            End While
            dt.Dispose()
            ViewExpandAll()
            ClearGridSelection()
            ' Focuses and selects the new document so that later commands act on it.
            GridView1.FocusedRowHandle = GridView1.RowCount - 1
            GridView1.SelectRow(GridView1.RowCount - 1)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Adds an empty document keyed by newDocId just before the focused master row. Its order is
    ''' midway between that row and the one above it. Runs only when exactly one master row is
    ''' selected.
    ''' </summary>
    Public Sub InsertBlankDocumentBeforeSelectedPage(newDocId As Integer)
        Try
            If GridView1.SelectedRowsCount <> 1 Then Return
            Dim succeedordertoInsertBlank As Double
            Dim selectedordertoInsertBlank As Double
            ' For the first row, the lower bound is the selected order minus
            ' 1, so the new document gets selected - 0.5. For example, 1 gives 0.5.
            If GridView1.FocusedRowHandle = 0 Then
                selectedordertoInsertBlank = Convert.ToDouble(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, DocOrderFieldName))
                succeedordertoInsertBlank = selectedordertoInsertBlank - 1
            ElseIf GridView1.FocusedRowHandle + 1 = GridView1.RowCount Then
                selectedordertoInsertBlank = Convert.ToDouble(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, DocOrderFieldName))
                succeedordertoInsertBlank = Convert.ToDouble(GridView1.GetRowCellValue(GridView1.FocusedRowHandle - 1, DocOrderFieldName))
            Else
                succeedordertoInsertBlank = Convert.ToDouble(GridView1.GetRowCellValue(GridView1.FocusedRowHandle - 1, DocOrderFieldName))
                selectedordertoInsertBlank = Convert.ToDouble(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, DocOrderFieldName))
            End If
            ' This is half the gap to the row above. For example, orders 2 and 3 give 0.5 and a
            ' new order of 2.5; inserting again before 2.5 gives 2.25.
            Dim newOrderVal As Double = (selectedordertoInsertBlank - succeedordertoInsertBlank) / 2
            Dim masterRow As DataRow = ds.Tables(MasterTableName).NewRow
            masterRow(MasterTablePKName) = newDocId
            masterRow(DocOrderFieldName) = succeedordertoInsertBlank + newOrderVal
            masterRow.Item(DocFieldName) = My.Resources.document & masterRow(MasterTablePKName).ToString
            ds.Tables(MasterTableName).Rows.Add(masterRow)
            ' AcceptChanges marks the master rows unchanged, so the new row is no longer reported
            ' as added.
            ds.Tables(MasterTableName).AcceptChanges()
            ViewExpandAll()

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Moves the focused page card and every card after it into a new document named docname, keyed
    ''' by pk and added after the last master row. Returns early when there is no detail view, no
    ''' selected card or no focused card.
    ''' </summary>
    Public Sub SplitDocumentFromSelectedPage(pk As Integer, docname As String)
        Try
            Dim ChildView As LayoutView = TryCast(GridView1.GetDetailView(GridView1.FocusedRowHandle, 0), LayoutView)
            If ChildView Is Nothing Then Return
            If ChildView.GetSelectedRows.Count = 0 Then Return
            ' Integer.MinValue is the grid's invalid row handle, meaning no card has focus.
            If ChildView.FocusedRowHandle = Integer.MinValue Then Return
            Dim focusedRowHandle As Short = GridView1.FocusedRowHandle
            Dim splitIndex As Integer
            Dim masterRow As DataRow = ds.Tables(MasterTableName).NewRow
            masterRow(MasterTablePKName) = pk
            masterRow(DocOrderFieldName) = Convert.ToDouble(GridView1.GetRowCellValue(GridView1.RowCount - 1, DocOrderFieldName)) + 1
            masterRow(DocFieldName) = docname
            ds.Tables(MasterTableName).Rows.Add(masterRow)

            Dim j As Short
            Dim dt As New DataTable
            dt = ds.Tables(ChildTableName).Clone
            dt.DefaultView.Sort = PageOrderFieldName
            ' The start handle is stored before deleting, so the delete loop's lower bound doesn't
            ' follow focus as rows disappear.
            splitIndex = ChildView.FocusedRowHandle
            For j = ChildView.FocusedRowHandle To ChildView.RowCount - 1
                dt.ImportRow(ChildView.GetDataRow(j))
            Next

            ' Deletes from the last card backwards so the handles still to be deleted keep their
            ' positions.
            For j = ChildView.RowCount - 1 To splitIndex Step -1
                Dim presImage As Bitmap = TryCast(ChildView.GetRowCellValue(j, ImageFieldName), Bitmap)
                If presImage IsNot Nothing Then presImage.Dispose()
                ChildView.DeleteRow(j)
            Next

            Dim maxrows As Short = dt.DefaultView.Count - 1
            ' Pages are renumbered from 1. For example, splitting a 5-page document at its third
            ' card gives the new document pages 1 to 3 and leaves pages 1 and 2 behind.
            For j = 0 To maxrows
                Dim childRow As DataRow = ds.Tables(ChildTableName).NewRow
                childRow(MasterTablePKName) = pk
                childRow(ChildTablePKName) = dt.DefaultView.Item(j).Row.Item(ChildTablePKName)
                childRow(PageOrderFieldName) = j + 1
                childRow(FileNameFieldName) = dt.DefaultView.Item(j).Row.Item(FileNameFieldName)
                childRow(ImageFieldName) = dt.DefaultView.Item(j).Row.Item(ImageFieldName)
                ds.Tables(ChildTableName).Rows.Add(childRow)
            Next
            dt.Dispose()
            ' AcceptChanges marks the child rows unchanged, including both the deletions and the
            ' added pages.
            ds.Tables(ChildTableName).AcceptChanges()
            Dim chc = ChildView.RowCount
            ViewExpandAll()
            SetAutoHeightAllView(False)

            ClearGridSelection()
            GridView1.FocusedRowHandle = GridView1.RowCount - 1
            GridView1.SelectRow(GridView1.RowCount - 1)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Moves every page of the focused document into the previous or next document, as PrevNext
    ''' chooses; the focused master row stays, without pages. Returns at the first row for
    ''' MovePrevious and at the last row for MoveNext.
    ''' </summary>
    Public Sub MergeDocument(PrevNext As MergeTo)
        Dim mergingmasterpk As Integer
        Dim j As Short
        Dim mergingDocPagerowIndex As Short
        Try
            If PrevNext = MergeTo.MovePrevious Then
                If GridView1.FocusedRowHandle <= 0 Then Return
                mergingmasterpk = Convert.ToInt32(GridView1.GetRowCellValue(GridView1.FocusedRowHandle - 1, MasterTablePKName))
                mergingDocPagerowIndex = GridView1.FocusedRowHandle - 1
            ElseIf PrevNext = MergeTo.MoveNext Then
                If GridView1.FocusedRowHandle >= GridView1.RowCount - 1 Then Return
                mergingmasterpk = Convert.ToInt32(GridView1.GetRowCellValue(GridView1.FocusedRowHandle + 1, MasterTablePKName))
                mergingDocPagerowIndex = GridView1.FocusedRowHandle + 1
            End If
            Dim focussingmasterpk As Integer = Convert.ToInt32(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, MasterTablePKName))
            Dim dt As New DataTable
            dt = ds.Tables(ChildTableName).Clone
            dt.DefaultView.Sort = PageOrderFieldName

            Dim ChildView As LayoutView = TryCast(GridView1.GetDetailView(GridView1.FocusedRowHandle, 0), LayoutView)
            If ChildView Is Nothing Then Return
            Dim maxoldchildorder As Double
            For j = 0 To ChildView.RowCount - 1
                dt.ImportRow(ChildView.GetDataRow(j))
            Next

            ' A neighbour without a LayoutView detail makes this line or the next one throw, and
            ' the Catch below logs it.
            Dim MergingDest As LayoutView = DirectCast(GridView1.GetDetailView(mergingDocPagerowIndex, 0), LayoutView)
            ' By default, numbering continues after the neighbour's last page. For example, a last
            ' order of 4 and three moved pages give 5, 6 and 7.
            maxoldchildorder = CDbl(MergingDest.GetRowCellValue(MergingDest.RowCount - 1, PageOrderFieldName))
            ' When merging into the next document, numbering ends just below the target's first page.
            If PrevNext = MergeTo.MoveNext Then
                ' For example, a first order of 1 and three moved pages start from 1 - 3 - 1 = -3,
                ' so the loop assigns -2, -1 and 0.
                maxoldchildorder = CDbl(MergingDest.GetRowCellValue(0, PageOrderFieldName)) - dt.DefaultView.Count - 1
            End If
            ' Deletes the focused document's cards from the end backwards, after they have been
            ' copied into dt.
            For j = ChildView.RowCount - 1 To 0 Step -1
                Dim presImage As Bitmap = TryCast(ChildView.GetRowCellValue(j, ImageFieldName), Bitmap)
                If presImage IsNot Nothing Then presImage.Dispose()
                ChildView.DeleteRow(j)
            Next

            Dim maxrows As Short = dt.DefaultView.Count - 1
            ' The moved pages are appended after the previous document's pages, or placed before
            ' the next document's pages.
            For j = 0 To maxrows
                maxoldchildorder += 1
                Dim childRow As DataRow = ds.Tables(ChildTableName).NewRow
                childRow(MasterTablePKName) = mergingmasterpk
                childRow(ChildTablePKName) = dt.DefaultView.Item(j).Row.Item(ChildTablePKName)
                childRow(PageOrderFieldName) = maxoldchildorder
                childRow(FileNameFieldName) = dt.DefaultView.Item(j).Row.Item(FileNameFieldName)
                childRow(ImageFieldName) = dt.DefaultView.Item(j).Row.Item(ImageFieldName)
                ds.Tables(ChildTableName).Rows.Add(childRow)
            Next
            dt.Dispose()
            ViewExpandAll()
            SetAutoHeightAllView(False)

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

#Region "Moving Pages"


    ''' <summary>
    ''' Builds a cursor from bmp with its hotspot at _gHotSpotPt, so CreateCursor must set that
    ''' field first. Returns Nothing after logging if any step fails.
    ''' </summary>
    Private Function CreateCursorNoResize(bmp As Bitmap) As Cursor
        Try

            Dim curInfo As IconInfo = New IconInfo
            curInfo.xHotspot = _gHotSpotPt.X
            curInfo.yHotspot = _gHotSpotPt.Y
            ' False makes CreateIconIndirect produce a cursor rather than an icon, which is what
            ' lets the hotspot fields apply.
            curInfo.fIcon = False
            ' Both bitmaps are taken from the same image, using a fully transparent background
            ' colour.
            curInfo.hbmMask = bmp.GetHbitmap(Color.FromArgb(0, 0, 0, 0))
            curInfo.hbmColor = bmp.GetHbitmap(Color.FromArgb(0, 0, 0, 0))

            ' The structure is marshalled into unmanaged memory for the pointer-taking
            ' CreateIconIndirect declaration, and freed straight after the call.
            Dim pIcoInfo As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(curInfo))
            Marshal.StructureToPtr(curInfo, pIcoInfo, True)

            Dim cursorHandle As IntPtr = CreateIconIndirect(pIcoInfo)
            Marshal.FreeHGlobal(pIcoInfo)
            ' CreateIconIndirect keeps its own copies of the bitmaps, so the GDI handles from
            ' GetHbitmap are deleted here to avoid leaking them.
            DeleteObject(curInfo.hbmMask)
            DeleteObject(curInfo.hbmColor)

            Return New Cursor(cursorHandle)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Renders the card under the mouse-down point into CurImage and sets blnCursorCreated, so
    ''' later calls do nothing until that flag is cleared. Returns without an image when no hit info
    ''' or card is recorded.
    ''' </summary>
    Private Sub GetPicture()

        If blnCursorCreated = False Then
            Try

                If downhitInfo Is Nothing Then Return
                Dim CardInfo As LayoutViewCard = downhitInfo.HitCard
                If CardInfo Is Nothing Then Return
                ' The canvas is twice the control's size, which leaves room for card bounds that
                ' reach past the control's own width or height.
                Dim bounds As Rectangle = New Rectangle(0, 0, Me.Width * 2, Me.Height * 2)
                Using bmp As Bitmap = New Bitmap(bounds.Width, bounds.Height, PixelFormat.Format32bppArgb)
                    Using g As Graphics = Graphics.FromImage(bmp)
                        Using bg As XtraBufferedGraphics = XtraBufferedGraphicsManager.Current.Allocate(g, bounds)

                            bg.Graphics.Clear(Color.White)

                            Dim painter As LayoutViewPainter = TryCast(GridControl1.FocusedView.GetViewInfo(), LayoutViewInfo).Painter
                            ' DrawCardCore is not public, so it is found and called through
                            ' reflection, with the cache and the card as arguments.
                            Dim mi = painter.GetType().GetMethod("DrawCardCore", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.GetField)

                            ' The card's view info gets a cache over the off-screen buffer only
                            ' for this call and is reset to Nothing afterwards.
                            CardInfo.ViewInfo.Cache = New GraphicsCache(New DXPaintEventArgs(bg.Graphics, bounds))
                            mi.Invoke(painter, New Object() {CardInfo.ViewInfo.Cache, CardInfo})
                            CardInfo.ViewInfo.Cache = Nothing

                            ' Render copies the buffered drawing onto g, and so into bmp, before
                            ' the crop reads it.
                            bg.Render()

                            ' Crops inside the card frame: 4 pixels come off the left, top and
                            ' right, and 26 off the height. For example, a card at (10, 20) sized
                            ' 200 by 300 gives the area (14, 24, 192, 274).
                            Dim img = Copy(bmp, New Rectangle(CardInfo.Bounds.X + 4, CardInfo.Bounds.Y + 4, CardInfo.Bounds.Width - 8, CardInfo.Bounds.Height - 26), Me.IsMultiSelectedPage())

                            CurImage = img
                            blnCursorCreated = True
                        End Using
                    End Using
                End Using
            Catch ex As Exception
                WriteLog(ex.ToString)
                If show_error Then MsgBox(ex.ToString)
            Finally
                OptimizeMemory()
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Does the same job as GetPicture, but draws the card through the layout paint style's painter
    ''' for CardInfo instead of a reflected method.
    ''' </summary>
    Private Sub GetPicture111()

        If blnCursorCreated = False Then
            Try
                If downhitInfo Is Nothing Then Return
                Dim selCards As Integer() = downHitView.GetSelectedRows()
                Dim info = downHitView.GetViewInfo()

                Dim bounds As Rectangle = New Rectangle(0, 0, Me.Width * 2, Me.Height * 2)
                Dim CardInfo As LayoutViewCard = downhitInfo.HitCard
                Using bmp As Bitmap = New Bitmap(bounds.Width, bounds.Height, PixelFormat.Format32bppArgb)
                    Using g As Graphics = Graphics.FromImage(bmp)
                        Using bg As XtraBufferedGraphics = XtraBufferedGraphicsManager.Current.Allocate(g, bounds)

                            bg.Graphics.Clear(Color.White)


                            Dim itemPainter As BaseLayoutItemPainter = CType(LayoutView1, ILayoutControl).PaintStyle.GetPainter(CardInfo)
                            CardInfo.ViewInfo.Cache = New GraphicsCache(New DXPaintEventArgs(bg.Graphics, bounds))
                            itemPainter.DrawObject(CardInfo.ViewInfo)
                            CardInfo.ViewInfo.Cache = Nothing
                            bg.Render()
                        End Using

                        ' Runs after the buffered graphics is disposed, but Render has already
                        ' written the card into bmp.
                        Dim img = Copy(bmp, New Rectangle(CardInfo.Bounds.X + 4, CardInfo.Bounds.Y + 4, CardInfo.Bounds.Width - 8, CardInfo.Bounds.Height - 26), Me.IsMultiSelectedPage())
                        CurImage = img
                        blnCursorCreated = True
                    End Using
                End Using
            Catch ex As Exception
                WriteLog(ex.ToString)
                If show_error Then MsgBox(ex.ToString)
            Finally
                OptimizeMemory()
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Returns a copy of _gImage with its alpha scaled by Transparancy / 255, or Nothing after
    ''' logging a failure.
    ''' </summary>
    Private Function ImageTransp(_gImage As Bitmap) As Bitmap
        Try
            Dim bmp As New Bitmap(_gImage.Width, _gImage.Height)
            Dim ia As New ImageAttributes()
            Dim cm As New ColorMatrix()
            ' Matrix33 scales alpha while the rest of the identity matrix keeps the colours. For
            ' example, 255 leaves the image opaque and 128 gives about 50% opacity.
            cm.Matrix33 = CType((Transparancy / 255), Single)
            ia.SetColorMatrix(cm)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.DrawImage(_gImage, New Rectangle(0, 0, _gImage.Width, _gImage.Height), 0, 0, _gImage.Width, _gImage.Height, GraphicsUnit.Pixel, ia)
            End Using
            Return bmp
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Cuts section out of srcBitmap into a new bitmap and makes white transparent, which removes
    ''' the white background painted in GetPicture.
    ''' </summary>
    Private Function Copy(ByVal srcBitmap As Bitmap, ByVal section As Rectangle, multiselect As Boolean) As Bitmap
        Try

            Dim bmp As Bitmap
            ' For several selected pages, the section is drawn three times at offsets 0, 5 and 10
            ' so it looks like a stack, which makes the bitmap 10 pixels larger each way. For
            ' example, 192 by 274 becomes 202 by 284.
            If multiselect = True Then
                bmp = New Bitmap(section.Width + 10, section.Height + 10)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.DrawImage(srcBitmap, 0, 0, section, GraphicsUnit.Pixel)
                    g.DrawImage(srcBitmap, 5, 5, section, GraphicsUnit.Pixel)
                    g.DrawImage(srcBitmap, 10, 10, section, GraphicsUnit.Pixel)
                End Using
            Else
                bmp = New Bitmap(section.Width, section.Height)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.DrawImage(srcBitmap, 0, 0, section, GraphicsUnit.Pixel)
                End Using
            End If

            ' MakeTransparent also clears any white pixels inside the card itself.
            bmp.MakeTransparent(Color.White)
            Return bmp
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Copies image, draws Icon2 for a move or Icon1 otherwise at the hotspot, and turns the result
    ''' into a cursor. The hotspot is stored in _gHotSpotPt for CreateCursorNoResize to read.
    ''' </summary>
    Private Function CreateCursor(image As Image, move As Boolean) As Cursor
        Try
            Using bmp As New Bitmap(image)
                Using g As Graphics = Graphics.FromImage(bmp)
                    ' The hotspot sits a third of the way across and a quarter of the way down.
                    ' For example, a 192 by 280 image gives (64, 70), and the icon's top-left
                    ' corner is drawn there.
                    _gHotSpotPt = New Point(CInt(image.Width / 3), CInt(image.Height / 4))
                    If move = True Then
                        g.DrawIcon(My.Resources.Icon2, _gHotSpotPt.X, _gHotSpotPt.Y)
                    Else
                        g.DrawIcon(My.Resources.Icon1, _gHotSpotPt.X, _gHotSpotPt.Y)
                    End If
                    Dim btn As Bitmap = bmp
                    ' CreateCursorNoResize works from GDI copies of bmp, so disposing bmp at the
                    ' end of the Using block after the return doesn't affect the cursor.
                    Return CreateCursorNoResize(btn)
                End Using
            End Using
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Repaints the whole grid each time a mouse button is released over it.
    ''' </summary>
    Private Sub GridControl1_MouseUp(sender As Object, e As MouseEventArgs) Handles GridControl1.MouseUp
        GridControl1.Invalidate()
    End Sub

#End Region

#Region "Controls"
#End Region

End Class
