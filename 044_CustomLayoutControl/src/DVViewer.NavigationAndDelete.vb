' Handles navigation and deletion for the DVViewer control, where GridView1 lists documents and
' each expanded document row has a LayoutView detail at level 0 whose cards are its pages and
' thumbnails. Databind must run first: it stores the DataSet, configures both views and the level
' tree, and expands the rows so that later calls can reach page views through GetDetailView. The
' navigation methods move focus and selection and keep GetFocusedPageInfo and CurrentPagePosition
' current. The delete methods dispose page bitmaps, remove rows, commit the child table and reset
' that focused-page state. Every public method here logs exceptions with WriteLog, shows them only
' when show_error is set, and calls OptimizeMemory in Finally.
Option Explicit On
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraLayout.Utils
Imports System.Drawing
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Layout
Imports DevExpress.Utils
Imports DevExpress.XtraLayout
Imports GalbeRio

Partial Public Class DVViewer
    Inherits System.Windows.Forms.UserControl


#Region "Events"
    'to fire when pages are deleted

    'to change the view when new documents are added or deleted
#End Region

#Region "Methods"

    ''' <summary>
    ''' Moves page focus inside the focused document only, clamping at both ends. For example, with
    ''' 5 pages and handle 4 focused, MoveNext keeps handle 4, while from handle 2 it moves to 3 and
    ''' sets CurrentPagePosition to 4.
    ''' </summary>
    Public Sub MovePosition(ByVal mv As MoveTo)
        Try
            ' GetDetailView returns Nothing when the focused document has no page view available,
            ' and then nothing changes.
            Dim ctrl As LayoutView = TryCast(Me.GridView1.GetDetailView(Me.GridView1.FocusedRowHandle, 0), LayoutView)
            If ctrl Is Nothing Then Exit Sub

            ' DontCallChange stays raised while focus and selection are changed by code. It is
            ' cleared again in Finally, so an exception cannot leave it set.
            DontCallChange = True

            ctrl.ClearSelection()

            Select Case mv
                Case MoveTo.MoveFirst

                    ctrl.FocusedRowHandle = 0
                    ctrl.SelectRow(0)
                Case MoveTo.MoveLast
                    ctrl.FocusedRowHandle = ctrl.RowCount - 1
                    ctrl.SelectRow(ctrl.RowCount - 1)
                Case MoveTo.MoveNext
                    If ctrl.FocusedRowHandle = ctrl.RowCount - 1 Then
                        ctrl.FocusedRowHandle = ctrl.RowCount - 1
                        ctrl.SelectRow(ctrl.RowCount - 1)
                    Else
                        ctrl.FocusedRowHandle += 1
                        ctrl.SelectRow(ctrl.FocusedRowHandle)
                    End If
                Case MoveTo.MovePrevious
                    If ctrl.FocusedRowHandle = 0 Then
                        ctrl.FocusedRowHandle = 0
                        ctrl.SelectRow(0)
                    Else
                        ctrl.FocusedRowHandle -= 1
                        ctrl.SelectRow(ctrl.FocusedRowHandle)
                    End If
            End Select

            DontCallChange = False

            ' Page state is read after the move. CurrentPagePosition is 1-based, so row handle 0
            ' gives position 1.
            GetFocusedPageInfo = ctrl.GetDataRow(ctrl.FocusedRowHandle)
            CurrentPagePosition = CShort(ctrl.FocusedRowHandle + 1)

        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            DontCallChange = False
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Moves focus between documents with the same clamping as MovePosition. It does not touch
    ''' DontCallChange or the focused-page fields. It also requires the current document's page view
    ''' to exist, otherwise it exits without moving.
    ''' </summary>
    Public Sub MoveDocumentPosition(ByVal mv As MoveTo)
        Try
            Dim ctrl As LayoutView = TryCast(Me.GridView1.GetDetailView(Me.GridView1.FocusedRowHandle, 0), LayoutView)
            If ctrl Is Nothing Then Exit Sub

            ' Clears page selection in the document being left, and the master selection, so only
            ' the new document ends up selected.
            ctrl.ClearSelection()
            Me.GridView1.ClearSelection()

            Select Case mv
                Case MoveTo.MoveFirst

                    Me.GridView1.FocusedRowHandle = 0
                    Me.GridView1.SelectRow(0)
                Case MoveTo.MoveLast
                    Me.GridView1.FocusedRowHandle = Me.GridView1.RowCount - 1
                    Me.GridView1.SelectRow(Me.GridView1.RowCount - 1)
                Case MoveTo.MoveNext
                    If Me.GridView1.FocusedRowHandle = Me.GridView1.RowCount - 1 Then
                        Me.GridView1.FocusedRowHandle = Me.GridView1.RowCount - 1
                        Me.GridView1.SelectRow(Me.GridView1.RowCount - 1)
                    Else
                        Me.GridView1.FocusedRowHandle += 1
                        Me.GridView1.SelectRow(Me.GridView1.FocusedRowHandle)

                    End If
                Case MoveTo.MovePrevious
                    If Me.GridView1.FocusedRowHandle = 0 Then
                        Me.GridView1.FocusedRowHandle = 0
                        Me.GridView1.SelectRow(0)
                    Else
                        Me.GridView1.FocusedRowHandle -= 1
                        Me.GridView1.SelectRow(Me.GridView1.FocusedRowHandle)
                    End If
            End Select

        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Takes the unselected title gradient from the skin's left group panel back colors and the
    ''' unselected title font color from the skin's form fore color. A skin without these elements
    ''' throws, and the exception is only logged.
    ''' </summary>
    Public Sub SetSkinColors(ByVal currentSkin As DevExpress.Skins.Skin)
        Try

            Dim skinElement As DevExpress.Skins.SkinElement

            skinElement = currentSkin(DevExpress.Skins.CommonSkins.SkinGroupPanelLeft)
            Me.titleColor_unselected = skinElement.Color.GetBackColor()
            Me.titleColor2_unselected = skinElement.Color.GetBackColor2()

            skinElement = currentSkin(DevExpress.Skins.CommonSkins.SkinForm)
            Me.titleFont_Unselected.Color = skinElement.Color.GetForeColor()
        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    'To set the data source
    Public Sub Databind(ByRef ds As DataSet, Optional ByVal blnSetRelation As Boolean = False)
        Try
            ' Keeps the DataSet, which all delete methods later edit directly. Only when
            ' blnSetRelation is True are the relation and the cut/copy table built here.
            Me.ds = ds
            If blnSetRelation Then
                SetRelationShip()
                CreateCutCopyTable()
            End If

            Me.GridControl1.DataSource = ds.Tables(MasterTableName)
            Me.GridView1.PopulateColumns(ds.Tables(MasterTableName))
            ' GridView1 is reassigned to the grid's MainView so that later calls work on the view
            ' actually bound to the data.
            Me.GridView1 = CType(Me.GridControl1.MainView, DevExpress.XtraGrid.Views.Grid.GridView)

            Me.GridLevelNode1.LevelTemplate = Me.LayoutView1
            ' Uses the first relation in the DataSet for the page level. With no relation,
            ' Relations(0) throws and binding stops at this point, with the error logged.
            Me.GridLevelNode1.RelationName = ds.Relations(0).RelationName
            Me.GridControl1.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {Me.GridLevelNode1})
            ' A VisibleIndex of -1 hides the key and order columns while keeping them in the view
            ' for lookups and sorting.
            Me.GridView1.Columns(MasterTablePKName).VisibleIndex = -1
            Me.GridView1.Columns(DocOrderFieldName).VisibleIndex = -1

            Me.GridView1.Columns(DocFieldName).Caption = My.Resources.Cap_DocName
            ' Documents are shown in ascending order of the order field, compared by value.
            Me.GridView1.Columns(DocOrderFieldName).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            Me.GridView1.Columns(DocOrderFieldName).SortMode = DevExpress.XtraGrid.ColumnSortMode.Value


            Me.pic.BorderStyle = BorderStyles.UltraFlat '' Doesn't seems to work
            Me.pic.SizeMode = PictureSizeMode.Stretch

            Me.LayoutView1.PopulateColumns(ds.Tables(ChildTableName))

            Me.LayoutView1.Columns(ImageFieldName).ColumnEdit = Me.pic
            Me.LayoutView1.Columns(ImageFieldName).OptionsColumn.AllowFocus = False
            ' Strips caption, padding and spacing from the image field so the thumbnail fills its
            ' card, and requests MaxThumbnailSize as the editor width.
            CType(Me.LayoutView1.Columns(ImageFieldName).LayoutViewField, LayoutControlItem).SizeConstraintsType = SizeConstraintsType.Custom
            CType(Me.LayoutView1.Columns(ImageFieldName).LayoutViewField, LayoutControlItem).TextVisible = False
            CType(Me.LayoutView1.Columns(ImageFieldName).LayoutViewField, LayoutControlItem).TextToControlDistance = 0
            CType(Me.LayoutView1.Columns(ImageFieldName).LayoutViewField, LayoutControlItem).Padding = New Padding(0)
            CType(Me.LayoutView1.Columns(ImageFieldName).LayoutViewField, LayoutControlItem).Spacing = New Padding(0, 0, 0, 0)
            CType(Me.LayoutView1.Columns(ImageFieldName).LayoutViewField, LayoutRepositoryItem).EditorPreferredWidth = MaxThumbnailSize
            ' Pages within a document are ordered by the page order field, by value.
            Me.LayoutView1.Columns(PageOrderFieldName).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            Me.LayoutView1.Columns(PageOrderFieldName).SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
            ' The card caption shows only the first format argument.
            Me.LayoutView1.CardCaptionFormat = "{0}"

            Me.LayoutView1.Columns(ImageFieldName).OptionsFilter.AllowAutoFilter = False
            Me.LayoutView1.Columns(ImageFieldName).OptionsFilter.AllowFilter = False

            Me.LayoutView1.Columns(PageOrderFieldName).Visible = False
            Me.LayoutView1.Columns(ChildTablePKName).Visible = False
            Me.LayoutView1.Columns(MasterTablePKName).Visible = False
            Me.LayoutView1.Columns(FileNameFieldName).Visible = False
            ' Cards never shrink below 85 by 110 pixels.
            Me.LayoutView1.CardMinSize = New Size(85, 110)

            ' Rows are expanded before the scroll helpers are made, because the page helper needs
            ' row 0's detail view. If that view is still Nothing, no page scroll helper is
            ' created.
            ViewExpandAll()

            'INIT AutoScrollHelper for Gridview
            Me.autoScrollHelper_ = New AutoScrollHelper(Me.GridView1)

            If Me.GridView1.RowCount > 0 Then
                Dim lv As LayoutView = TryCast(Me.GridView1.GetDetailView(0, 0), LayoutView)
                If Not lv Is Nothing Then
                    Me.lvautoScrollHelper_ = New LVAutoScrollHelper(lv)
                End If
            End If


            ' Starts with the first document focused and selected when any exist.
            If Me.GridView1.RowCount > 0 Then
                Me.GridView1.SelectRow(0)
                Me.GridView1.FocusedRowHandle = 0
            End If

            SetSkinColors(DevExpress.Skins.CommonSkins.GetSkin(Me.GridControl1.LookAndFeel))
            Me.LayoutView1.OptionsSelection.MultiSelect = True

            SetAutoHeightAllView(False)

            ' The drop target starts at the focused document, with -1 meaning no previous target.
            DropTargetMasterRowIndex = Me.GridView1.FocusedRowHandle
            DropTargetPrevMasterRowIndex = -1
            blnCursorCreated = False

        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Scans every document row and clears selection in every page view, including rows after a
    ''' match, so only the located page stays selected. The page is found by the child key value
    ''' within the document whose master key equals DocId.
    ''' </summary>
    Public Sub SetPageFocus(ByVal DocId As Integer, ByVal PageId As Integer)
        Try
            Dim found As Boolean = False
            Dim r As Integer
            Dim lv As LayoutView
            Dim x As Integer
            For x = 0 To Me.GridView1.RowCount - 1

                lv = TryCast(Me.GridView1.GetDetailView(x, 0), LayoutView)

                If Not lv Is Nothing Then
                    lv.ClearSelection()

                    If Not found Then
                        If DocId = Convert.ToInt32(Me.GridView1.GetRowCellValue(x, Me.MasterTablePKName)) Then
                            ' LocateByValue returns Integer.MinValue (the invalid row handle) when
                            ' no page has that key. In that case the document is not focused
                            ' either, and the scan continues.
                            r = lv.LocateByValue(0, CType(lv.Columns(Me.ChildTablePKName), DevExpress.XtraGrid.Columns.GridColumn), PageId)
                            If r <> Integer.MinValue Then
                                Me.GridView1.ClearSelection()
                                lv.FocusedRowHandle = r
                                lv.SelectRow(r)

                                ' Focuses and selects the owning document and scrolls it to the
                                ' top. The found flag stops later rows from matching again.
                                Me.GridView1.FocusedRowHandle = x
                                Me.GridView1.SelectRow(x)
                                found = True
                                Me.GridView1.TopRowIndex = x
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Focuses, selects and scrolls to the first document whose key equals DocId. With no match,
    ''' the focus is left unchanged.
    ''' </summary>
    Public Sub SetDocumentFocus(ByVal DocId As Integer)
        Try
            Dim x As Integer
            For x = 0 To Me.GridView1.RowCount - 1
                ' A null key makes Convert.ToInt32 throw. The exception ends the scan and is
                ' logged.
                If DocId = Convert.ToInt32(Me.GridView1.GetRowCellValue(x, Me.MasterTablePKName)) Then
                    Me.GridView1.FocusedRowHandle = x
                    Me.GridView1.SelectRow(x)
                    Me.GridView1.TopRowIndex = x
                    Exit For
                End If
            Next
        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Clears page selection in every document with a page view and repaints it. It then moves
    ''' focus and scrolling to the last document when any document exists.
    ''' </summary>
    Public Sub ClearSelection()
        Try
            Dim cnt As Integer
            Dim lView As LayoutView
            For cnt = 0 To Me.GridView1.RowCount - 1
                lView = TryCast(Me.GridView1.GetDetailView(cnt, 0), LayoutView)
                If Not lView Is Nothing Then
                    lView.ClearSelection()
                    lView.Invalidate()
                End If
            Next

            If Me.GridView1.RowCount > 0 Then
                Me.GridView1.FocusedRowHandle = Me.GridView1.RowCount - 1
                Me.GridView1.SelectRow(Me.GridView1.RowCount - 1)
                Me.GridView1.TopRowIndex = Me.GridView1.RowCount - 1
                Me.GridView1.Invalidate()
            End If

            Me.GridControl1.Invalidate()
        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the focused page and every page after it in the focused document. For example, with
    ''' 6 pages and handle 2 focused, it deletes 5, 4, 3 and 2 and keeps 0 and 1.
    ''' </summary>
    Public Sub DeletePagesTillEnd()
        Try
            Dim ctrl As LayoutView = TryCast(Me.GridView1.GetDetailView(Me.GridView1.FocusedRowHandle, 0), LayoutView)
            If ctrl Is Nothing Then Exit Sub

            Dim r As Integer
            Dim bmp As Bitmap

            r = ctrl.FocusedRowHandle
            ' Deleting from the end backwards keeps the handles still to be visited valid as rows
            ' are removed.
            For i As Integer = ctrl.RowCount - 1 To r Step -1
                bmp = TryCast(ctrl.GetRowCellValue(i, Me.ImageFieldName), Bitmap)
                ' The bitmap is disposed before its row is deleted, because the row's value can no
                ' longer be read through the view afterwards.
                If Not bmp Is Nothing Then bmp.Dispose()
                ctrl.DeleteRow(i)
            Next

            ' AcceptChanges commits the deletions so the rows leave the table instead of staying
            ' in the Deleted state.
            ds.Tables(ChildTableName).AcceptChanges()

            ' Nothing and -1 mean that no page is focused after the delete.
            Me.GetFocusedPageInfo = Nothing
            Me.CurrentPagePosition = -1
            SetAutoHeightAllView(False)
        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected pages in every document, working from the last document backwards.
    ''' </summary>
    Public Sub DeleteSelectedPages()
        Try

            Dim ctrl As LayoutView
            Dim bmp As Bitmap

            For j As Integer = Me.GridView1.RowCount - 1 To 0 Step -1
                ctrl = TryCast(Me.GridView1.GetDetailView(j, 0), LayoutView)
                If ctrl Is Nothing Then Continue For


                Dim rowHandles As Integer() = ctrl.GetSelectedRows()
                ' Sorting and deleting the highest handle first keeps lower handles valid. For
                ' example, the selection {3, 1} becomes {1, 3}, then 3 is deleted and then 1.
                Array.Sort(rowHandles)
                ' The loop bound is read once at the start of the loop, before any row is removed.
                For i As Integer = ctrl.SelectedRowsCount - 1 To 0 Step -1
                    ' The bitmap is read before its row is deleted and disposed afterwards.
                    bmp = TryCast(ctrl.GetRowCellValue(rowHandles(i), Me.ImageFieldName), Bitmap)
                    ctrl.DeleteRow(rowHandles(i))
                    If Not bmp Is Nothing Then bmp.Dispose()
                Next

                ' Raised once per document page view, with that document's sorted handles, even
                ' when the array is empty.
                RaiseEvent SelectedPagesDeleted(rowHandles)
            Next
            Me.GetFocusedPageInfo = Nothing
            Me.CurrentPagePosition = -1
            ds.Tables(ChildTableName).AcceptChanges()
            SetAutoHeightAllView(False)
        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    'Called during Cut/Paste. In that case the source is deleted after paste.
    Public Sub DeletePages(ByVal pages As ArrayList)
        Try
            Dim ri As DataRow
            For i As Integer = 0 To pages.Count - 1
                ri = ds.Tables(ChildTableName).Rows.Find(pages.Item(i))
                If Not ri Is Nothing Then
                    Dim bmp As Bitmap = TryCast(ri.Item(ImageFieldName), Bitmap)
                    If Not bmp Is Nothing Then bmp.Dispose()
                    ' Rows.Remove takes the row out of the table at once. AcceptChanges below
                    ' commits the change.
                    ds.Tables(ChildTableName).Rows.Remove(ri)
                End If
            Next

            Me.GetFocusedPageInfo = Nothing
            Me.CurrentPagePosition = -1
            ds.Tables(ChildTableName).AcceptChanges()
            SetAutoHeightAllView(False)

        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' For each id, deletes the document's pages and then its document row, and disposes each page
    ''' bitmap. delData records whether any row was removed.
    ''' </summary>
    Public Sub DeleteDocument(ByVal DocIdList As ArrayList)
        Dim delData As Boolean = False
        Try
            For i As Integer = DocIdList.Count - 1 To 0 Step -1
                ' Backward loops plus AcceptChanges after each Delete remove the row at once, so
                ' lower indexes stay valid.
                For j As Integer = ds.Tables(ChildTableName).Rows.Count - 1 To 0 Step -1
                    If ds.Tables(ChildTableName).Rows(j).Item(MasterTablePKName) = DocIdList.Item(i) Then
                        Dim bmp As Bitmap = TryCast(ds.Tables(ChildTableName).Rows(j).Item(ImageFieldName), Bitmap)
                        If Not bmp Is Nothing Then bmp.Dispose()
                        ds.Tables(ChildTableName).Rows(j).Delete()
                        ds.Tables(ChildTableName).AcceptChanges()
                        delData = True
                    End If
                Next

                For j As Integer = ds.Tables(MasterTableName).Rows.Count - 1 To 0 Step -1
                    If ds.Tables(MasterTableName).Rows(j).Item(MasterTablePKName) = DocIdList.Item(i) Then
                        ds.Tables(MasterTableName).Rows(j).Delete()
                        ds.Tables(MasterTableName).AcceptChanges()
                        delData = True
                        ' Only the first document row with the id is deleted.
                        Exit For
                    End If
                Next
            Next

            If Me.GridView1.RowCount > 0 Then
                ' Reselects the row that now has focus and calls the focus-changed handler
                ' directly, so the rest of the control refreshes for it.
                Me.GridView1.SelectRow(Me.GridView1.FocusedRowHandle)
                GridView1_FocusedRowChanged(Me.GridView1, New FocusedRowChangedEventArgs(1, 0))
            End If

            ' DataSourceChanged is raised only when something was actually deleted, and it asks
            ' for the thumbnail view.
            If delData Then
                RaiseEvent DataSourceChanged(DVViewer.ActionViewMode.ThumbnailView)
            End If

        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Wraps a single id in a list and deletes it through the list overload, which does the real
    ''' work.
    ''' </summary>
    Public Sub DeleteDocument(ByVal DocId As Integer)
        Dim al As New ArrayList
        Try
            al.Add(DocId)
            DeleteDocument(al)
        Catch ex As System.Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            al = Nothing
            OptimizeMemory()
        End Try
    End Sub

#End Region

End Class
