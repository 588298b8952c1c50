' Implements delete, cut, copy and paste on a master–detail grid whose master rows are documents
' and whose LayoutView detail rows are their pages, all held in the DataSet ds. A cut or copy only
' records the selected keys in the shared table dtCopyPaste and names that table PCut, PCopy, DCut
' or DCopy. PerformPasteOperation later reads that name to choose between page and document paste
' and between moving and duplicating rows. Pasted rows get fractional order values placed between
' their neighbours, so existing rows never need renumbering. Apart from RollbackCutOperation, each
' method logs exceptions (showing them when show_error is set) instead of throwing, and ends by
' calling OptimizeMemory.
Imports System.IO
Imports DevExpress.XtraGrid.Views.Layout
Imports DevExpress.XtraGrid.Views.Base
Imports TblDVDatabase
Imports GalbeRio.ModMain
Imports DevExpress.Utils.Extensions
Imports System.Drawing

Partial Public Class DVViewer
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Removes each selected document whose detail view has no pages or has no selected pages. A
    ''' document with only some pages selected is left alone, and a row for which GetDetailView
    ''' yields no LayoutView is skipped.
    ''' </summary>
    Public Sub DeleteSelectedDocuments()

        Dim docId As Integer
        Dim row_index As Short
        Dim delete_flag As Boolean = False
        Dim last_focused_doc_row_index As Integer = 0

        Dim SelectedRows() As Integer = GridView1.GetSelectedRows()
        Try

            SelectedRows = GridView1.GetSelectedRows()
            ' The selection is walked from the highest handle down, so the value left in
            ' last_focused_doc_row_index is the lowest selected handle. For example, selections 2,
            ' 5 and 7 end with 2.
            For srIndex As Integer = SelectedRows.Count - 1 To 0 Step -1
                If GridView1.IsRowSelected(SelectedRows(srIndex)) Then
                    last_focused_doc_row_index = SelectedRows(srIndex)
                    Dim ChildView As LayoutView = TryCast(GridView1.GetDetailView(SelectedRows(srIndex), 0), LayoutView)
                    If ChildView IsNot Nothing Then
                        If ChildView.RowCount = 0 Then
                            DeleteEmptyDocument(Convert.ToInt32(GridView1.GetRowCellValue(SelectedRows(srIndex), MasterTablePKName)))
                        ElseIf ChildView.GetSelectedRows().Count = 0 Then
                            '''' it means that the complete document is selected
                            docId = Convert.ToInt32(GridView1.GetRowCellValue(SelectedRows(srIndex), MasterTablePKName))

                            ' Child rows are scanned in reverse because each match is deleted and
                            ' then dropped from the collection by AcceptChanges, which shifts the
                            ' later indices. Each row's bitmap is disposed before the row goes.
                            For row_index = (ds.Tables(ChildTableName).Rows.Count - 1) To 0 Step -1
                                If ds.Tables(ChildTableName).Rows(row_index).Item(MasterTablePKName) = docId Then
                                    Dim _image = TryCast(ds.Tables(ChildTableName).Rows(row_index).Item(ImageFieldName), Bitmap)
                                    If _image IsNot Nothing Then
                                        _image.Dispose()
                                    End If
                                    ds.Tables(ChildTableName).Rows(row_index).Delete()
                                    ' AcceptChanges straight after Delete removes the row at once
                                    ' rather than leaving a pending deletion.
                                    ds.Tables(ChildTableName).AcceptChanges()
                                    delete_flag = True
                                End If
                            Next

                            ' Only the first master row with this key is removed, after which the
                            ' loop exits.
                            For row_index = (ds.Tables(MasterTableName).Rows.Count - 1) To 0 Step -1
                                If ds.Tables(MasterTableName).Rows(row_index).Item(MasterTablePKName) = docId Then
                                    ds.Tables(MasterTableName).Rows(row_index).Delete()
                                    ds.Tables(MasterTableName).AcceptChanges()
                                    delete_flag = True
                                    Exit For
                                End If
                            Next

                        End If
                    End If
                End If
            Next

            ' Focus returns to the lowest handle that was selected, which may now hold the row
            ' that moved up into that position.
            GridView1.FocusedRowHandle = last_focused_doc_row_index

            ' Calling the handler directly runs it whether or not the assignment above raised a
            ' focus change. The previous handle passed in is set one above the new one.
            GridView1_FocusedRowChanged(GridView1, New DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs(last_focused_doc_row_index + 1, last_focused_doc_row_index))

            ' delete_flag is set only by the two removal loops above, not by the
            ' DeleteEmptyDocument path.
            If delete_flag = True Then
                RaiseEvent DataSourceChanged(ActionViewMode.ThumbnailView)
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Disposes every Bitmap in the page table's image column but leaves the rows and their cell
    ''' references in place. Cells that are null or not a Bitmap are skipped by TryCast.
    ''' </summary>
    Public Sub ReleaseBitmapResources()
        Dim BitmapImage As Bitmap

        Try
            For row_index As Integer = ds.Tables(ChildTableName).Rows.Count - 1 To 0 Step -1
                BitmapImage = TryCast(ds.Tables(ChildTableName).Rows(row_index)(ImageFieldName), Bitmap)
                If (BitmapImage IsNot Nothing) Then
                    BitmapImage.Dispose()
                End If
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            OptimizeMemory()
        End Try
    End Sub

    Public Sub RollbackCutOperation()
        If dtCopyPaste IsNot Nothing AndAlso dtCopyPaste.Rows.Count > 0 Then
            ' Only a pending cut is cancelled; a copy keeps its buffer. A cut leaves ds untouched
            ' until paste, so emptying the buffer is enough to undo it.
            If dtCopyPaste.TableName = "PCut" Or dtCopyPaste.TableName = "DCut" Then
                dtCopyPaste.Clear()
                GridControl1.Invalidate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records the selected keys in dtCopyPaste without touching ds. Returns True for a page or
    ''' document selection and False otherwise, raising the matching Cut or Copy event with the same
    ''' flag.
    ''' </summary>
    Public Function PerformCutCopyOperation(ByVal opmode As CutCopyPasteOperationMode) As Boolean
        Dim dr, drOrg As DataRow
        Dim srArray() As Integer

        Try
            If GetSelectionOn = SelectionOn.Page Then
                dtCopyPaste.Clear()
                ' The name encodes both the unit (P for pages, D for documents) and the mode, and
                ' the paste code branches on these four names.
                dtCopyPaste.TableName = IIf(opmode = CutCopyPasteOperationMode.Cut, "PCut", "PCopy")

                ' Master rows are scanned from last to first, so keys from later documents enter
                ' the buffer first. Page paste later re-sorts the pages by their order value.
                For itm As Integer = GridView1.RowCount - 1 To 0 Step -1
                    If GridView1.IsRowSelected(itm) Then

                        Dim ChildView As LayoutView = TryCast(GridView1.GetDetailView(itm, 0), LayoutView)
                        srArray = ChildView.GetSelectedRows()

                        For iter As Integer = 0 To ChildView.SelectedRowsCount - 1
                            drOrg = ChildView.GetDataRow(srArray(iter))
                            dr = dtCopyPaste.NewRow()
                            ' DOCPAGEID holds page keys in this branch and document keys in the
                            ' document branch.
                            dr("DOCPAGEID") = drOrg(ChildTablePKName)
                            dtCopyPaste.Rows.Add(dr)
                        Next
                    End If
                Next

                If opmode = CutCopyPasteOperationMode.Cut Then
                    RaiseEvent CutOperationPerformed(True)
                Else
                    RaiseEvent CopyOperationPerformed(True)
                End If

                GridControl1.Invalidate()
                CallFocuseChangeEvent()

                Return True

            ElseIf GetSelectionOn = SelectionOn.Document Then
                dtCopyPaste.Clear()
                dtCopyPaste.TableName = IIf(opmode = CutCopyPasteOperationMode.Cut, "DCut", "DCopy")

                For itm As Integer = GridView1.RowCount - 1 To 0 Step -1
                    If GridView1.IsRowSelected(itm) Then
                        drOrg = GridView1.GetDataRow(itm)
                        dr = dtCopyPaste.NewRow()
                        dr("DOCPAGEID") = drOrg(MasterTablePKName)
                        dtCopyPaste.Rows.Add(dr)
                    End If
                Next

                If opmode = CutCopyPasteOperationMode.Cut Then
                    RaiseEvent CutOperationPerformed(True)
                Else
                    RaiseEvent CopyOperationPerformed(True)
                End If

                GridControl1.Invalidate()
                CallFocuseChangeEvent()

                Return True
            Else
                ' For any other selection state the previous buffer is left as it was and False is
                ' reported.
                If opmode = CutCopyPasteOperationMode.Cut Then
                    RaiseEvent CutOperationPerformed(False)
                Else
                    RaiseEvent CopyOperationPerformed(False)
                End If
                Return False
            End If


        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return False
        Finally
            OptimizeMemory()
        End Try
    End Function

    ''' <summary>
    ''' newDocID is the base for new master keys. Each document pasted Before or After takes the
    ''' next integer, and the final value is passed to PasteOperationPerformed; Merge and page
    ''' pastes leave it unchanged.
    ''' </summary>
    Public Sub PerformPasteOperation(ByVal newDocID As Integer)
        Dim splitType As String
        Dim endOder, beginOrder, orderIncrement As Double
        Dim doctable As DataTable
        Dim Dr, drSelect As DataRow
        Dim EndIndex, index As Integer
        Dim ChildView As LayoutView

        '''''' Paste the pages operation
        Try
            ' Page paste goes into the focused document, under either page or document selection.
            If dtCopyPaste.TableName = "PCut" Or dtCopyPaste.TableName = "PCopy" Then

                If GetSelectionOn = SelectionOn.Page Then
                    ChildView = TryCast(GridView1.GetDetailView(GridView1.FocusedRowHandle, 0), LayoutView)

                    ' With exactly one selected page, the pasted pages go just before it: endOder
                    ' is that page's order and beginOrder is the previous page's order.
                    If ChildView IsNot Nothing AndAlso ChildView.SelectedRowsCount = 1 Then

                        index = ChildView.GetSelectedRows()(0)

                        endOder = Convert.ToDouble(ChildView.GetRowCellValue(index, PageOrderFieldName))

                        ' The first page has no predecessor, so the lower bound is one below its
                        ' order; for example, order 1 gives bounds 0 and 1.
                        If index - 1 < 0 Then
                            beginOrder = endOder - 1
                        ElseIf index = 0 Then
                            beginOrder = endOder - 1
                        Else
                            beginOrder = ChildView.GetRowCellValue(index - 1, PageOrderFieldName)
                        End If

                    End If

                ElseIf GetSelectionOn = SelectionOn.Document Then
                    ' With a document selected, pages are appended after its last page; for
                    ' example, a last order of 4 gives bounds 4 and 5.
                    ChildView = TryCast(GridView1.GetDetailView(GridView1.FocusedRowHandle, 0), LayoutView)
                    If ChildView IsNot Nothing Then
                        beginOrder = Convert.ToDouble(ChildView.GetRowCellValue(ChildView.RowCount - 1, PageOrderFieldName))
                        endOder = beginOrder + 1
                    End If
                End If

                ' Splitting the gap into n+1 steps keeps every new order strictly inside the
                ' bounds. For example, bounds 4 and 5 with three buffered pages give an increment
                ' of 0.25 and orders 4.25, 4.5 and 4.75.
                orderIncrement = (endOder - beginOrder) / (dtCopyPaste.Rows.Count + 1)

                doctable = New DataTable
                ' Clone copies only the schema. Sorting its default view by page order makes the
                ' pasted pages keep their original relative order, whatever order the buffer is
                ' in.
                doctable = ds.Tables(ChildTableName).Clone

                doctable.DefaultView.Sort = PageOrderFieldName
                Dim tmpfilename As String

                For i As Integer = 0 To dtCopyPaste.Rows.Count - 1

                    ' Rows.Find searches on the page table's primary key, so that table needs one.
                    ' Keys that are no longer present are skipped.
                    Dr = ds.Tables(ChildTableName).Rows.Find(dtCopyPaste.Rows(i).Item("DOCPAGEID"))

                    If Dr IsNot Nothing Then

                        doctable.ImportRow(Dr)

                        ' A cut removes the original row here, after ImportRow has copied its
                        ' values into doctable.
                        If dtCopyPaste.TableName = "PCut" Then

                            '''''' Delete the bitmap
                            Dim _image = TryCast(Dr(ImageFieldName), Bitmap)
                            If _image IsNot Nothing Then
                                _image.Dispose()
                            End If

                            ds.Tables(ChildTableName).Rows.Remove(Dr)
                        End If
                    End If
                Next

                For i As Integer = 0 To doctable.DefaultView.Count - 1
                    beginOrder += orderIncrement

                    drSelect = ds.Tables(ChildTableName).NewRow
                    ' Every pasted page is attached to the focused master row.
                    drSelect.Item(MasterTablePKName) = Convert.ToInt32(GridView1.GetFocusedRowCellValue(GridView1.Columns(MasterTablePKName)))
                    ' A cut keeps the original page key and file name. A copy needs a new key from
                    ' GetMaxPageId and its own copy of the file.
                    If dtCopyPaste.TableName = "PCut" Then
                        drSelect.Item(ChildTablePKName) = doctable.DefaultView(i).Row(ChildTablePKName)
                        drSelect.Item(FileNameFieldName) = doctable.DefaultView(i).Row(FileNameFieldName)
                    Else

                        drSelect.Item(ChildTablePKName) = GetMaxPageId()

                        tmpfilename = doctable.DefaultView(i).Row(FileNameFieldName)
                        ' Each copied page gets a folder named after its new key, holding a file
                        ' always named EtmpScan0.tif. CopyFile overwrites any existing file, and
                        ' its result changes nothing here.
                        If Not Directory.Exists(ScanDocFolderName & "\" & drSelect.Item(ChildTablePKName)) Then
                            Directory.CreateDirectory(ScanDocFolderName & "\" & drSelect.Item(ChildTablePKName))
                        End If

                        Dim _filename As String = ScanDocFolderName & "\" & drSelect.Item(ChildTablePKName) & "\" & "EtmpScan0.tif"
                        drSelect.Item(FileNameFieldName) = _filename
                        If CopyFile(tmpfilename, _filename, True) = False Then
                        End If
                    End If
                    drSelect.Item(PageOrderFieldName) = beginOrder
                    drSelect.Item(ImageFieldName) = doctable.DefaultView(i).Row(ImageFieldName)
                    ds.Tables(ChildTableName).Rows.Add(drSelect)
                Next

                doctable.Dispose()

                ' Clearing the cut buffer lets a cut be pasted only once, while a copy stays
                ' available for repeated pastes.
                If dtCopyPaste.TableName = "PCut" Then
                    dtCopyPaste.Clear()
                End If

                CallFocuseChangeEvent()

                RaiseEvent PasteOperationPerformed(newDocID)

                ViewExpandAll()

            ElseIf (dtCopyPaste.TableName = "DCut" Or dtCopyPaste.TableName = "DCopy") AndAlso (GetSelectionOn = SelectionOn.Document) Then
                ' The document branch runs only while documents are selected. The dialog's
                ' blnMerge value of Merge, After or Before decides where the buffered documents
                ' go, and any result other than OK does nothing.
                Dim dlg As frmPasteSelection = New frmPasteSelection()

                If (dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                    splitType = dlg.blnMerge

                    Select Case splitType
                        Case "Merge"
                            ' For Merge, every buffered page joins the focused document after its
                            ' last page, and EndIndex holds that document's key as the target.
                            EndIndex = Convert.ToInt32(GridView1.GetFocusedRowCellValue(GridView1.Columns(MasterTablePKName)))
                            ChildView = GridView1.GetDetailView(GridView1.FocusedRowHandle, 0)

                            beginOrder = Convert.ToDouble(ChildView.GetRowCellValue(ChildView.RowCount - 1, PageOrderFieldName))
                            endOder = beginOrder + 1
                        Case "After"
                            ' For After, the bounds are the focused row's document order and the
                            ' next row's order, or that order plus 1 when the focused row is the
                            ' last row.
                            If GridView1.FocusedRowHandle = GridView1.RowCount - 1 Then
                                beginOrder = Convert.ToDouble(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, DocOrderFieldName))
                                endOder = beginOrder + 1
                            Else
                                beginOrder = Convert.ToDouble(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, DocOrderFieldName))
                                endOder = Convert.ToDouble(GridView1.GetRowCellValue(GridView1.FocusedRowHandle + 1, DocOrderFieldName))
                            End If
                        Case "Before"
                            ' For Before, the bounds are the previous row's order and the focused
                            ' row's order, or that order minus 1 when the focused row is the first
                            ' row.
                            If GridView1.FocusedRowHandle = 0 Then
                                endOder = Convert.ToDouble(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, DocOrderFieldName))
                                beginOrder = endOder - 1
                            Else
                                beginOrder = Convert.ToDouble(GridView1.GetRowCellValue(GridView1.FocusedRowHandle - 1, DocOrderFieldName))
                                endOder = Convert.ToDouble(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, DocOrderFieldName))
                            End If
                    End Select

                    ' Here n counts buffered documents, not pages. For example, bounds 2 and 3
                    ' with two documents give the new documents orders of about 2.333 and 2.667.
                    orderIncrement = (endOder - beginOrder) / (dtCopyPaste.Rows.Count + 1)

                    doctable = New DataTable
                    doctable = ds.Tables(ChildTableName).Clone
                    doctable.DefaultView.Sort = PageOrderFieldName
                    Dim tmpfilename As String
                    Dim docOrder As Double = beginOrder

                    For i As Integer = 0 To dtCopyPaste.Rows.Count - 1

                        ' doctable is reused and cleared for each source document, so it holds
                        ' only that document's pages.
                        Dim docid1 = CInt(dtCopyPaste.Rows(i)("DOCPAGEID"))
                        doctable.Clear()

                        If dlg.blnMerge = "Before" Or dlg.blnMerge = "After" Then

                            ''' Add new record for master table

                            newDocID = newDocID + 1
                            ' For Before and After, each source document becomes a new master row
                            ' with the next key and the next order. Its name is the resource text
                            ' joined with the key, and AcceptChanges commits the row immediately.
                            EndIndex = newDocID
                            Dr = ds.Tables(MasterTableName).NewRow
                            Dr.Item(MasterTablePKName) = EndIndex
                            docOrder += orderIncrement
                            Dr.Item(DocOrderFieldName) = docOrder
                            Dr.Item(DocFieldName) = My.Resources.document + Dr.Item(MasterTablePKName).ToString
                            ds.Tables(MasterTableName).Rows.Add(Dr)
                            ds.Tables(MasterTableName).AcceptChanges()

                        End If


                        ' Indexing this query re-runs it each time. Because of that, removing
                        ' matches from the last position back keeps the earlier positions valid in
                        ' the loop below.
                        Dim result = From c In ds.Tables(ChildTableName)
                                     Where c.Item(MasterTablePKName) = docid1
                                     Select c

                        If result IsNot Nothing Then

                            For k = 0 To result.Count - 1
                                doctable.ImportRow(result(k))
                            Next

                            ' Delete the result from table
                            For k = result.Count - 1 To 0 Step -1

                                ' A cut removes the source pages from the page table after they
                                ' have been imported into doctable.
                                If dtCopyPaste.TableName = "DCut" Then

                                    '''''' Delete the bitmap
                                    Dim _image = TryCast(result(k)(ImageFieldName), Bitmap)
                                    If _image IsNot Nothing Then
                                        _image.Dispose()
                                    End If

                                    ds.Tables(ChildTableName).Rows.Remove(result(k))
                                End If

                            Next


                        End If


                        If dlg.blnMerge = "Before" Or dlg.blnMerge = "After" Then
                            ' A new document numbers its pages from 0 with the same increment; for
                            ' example, an increment of 0.5 gives 0.5, 1 and 1.5. In a merge,
                            ' beginOrder keeps growing across source documents, so their pages
                            ' follow one another after the target's last page.
                            beginOrder = 0
                        End If

                        For j As Integer = 0 To doctable.DefaultView.Count - 1
                            beginOrder = beginOrder + orderIncrement
                            '''''' Add all page in the Child table
                            drSelect = ds.Tables(ChildTableName).NewRow
                            ' EndIndex is either the merge target's key or the key of the new
                            ' document created above.
                            drSelect.Item(MasterTablePKName) = EndIndex

                            If dtCopyPaste.TableName = "DCut" Then
                                drSelect.Item(ChildTablePKName) = doctable.DefaultView(j).Row(ChildTablePKName)
                                drSelect.Item(FileNameFieldName) = doctable.DefaultView(j).Row(FileNameFieldName)
                            Else

                                drSelect.Item(ChildTablePKName) = GetMaxPageId()

                                tmpfilename = doctable.DefaultView(j).Row(FileNameFieldName)
                                If Not Directory.Exists(ScanDocFolderName & "\" & drSelect.Item(ChildTablePKName)) Then
                                    Directory.CreateDirectory(ScanDocFolderName & "\" & drSelect.Item(ChildTablePKName))
                                End If

                                Dim _filename As String = ScanDocFolderName & "\" & drSelect.Item(ChildTablePKName) & "\" & "EtmpScan0.tif"
                                drSelect.Item(FileNameFieldName) = _filename
                                If CopyFile(tmpfilename, _filename, True) = False Then
                                End If
                            End If

                            drSelect.Item(PageOrderFieldName) = beginOrder
                            drSelect.Item(ImageFieldName) = doctable.DefaultView(j).Row(ImageFieldName)
                            ds.Tables(ChildTableName).Rows.Add(drSelect)
                        Next


                        ' A cut also removes the source master row, while a copy leaves the source
                        ' document in place.
                        If dtCopyPaste.TableName = "DCut" Then

                            Dim results = From c In ds.Tables(MasterTableName)
                                          Where c.Item(MasterTablePKName) = docid1
                                          Select c

                            If results IsNot Nothing Then
                                ''''''' delete current document from the table
                                ds.Tables(MasterTableName).Rows.Remove(results(0))
                            End If

                        End If

                        doctable.Dispose()

                    Next

                    If dtCopyPaste.TableName = "DCut" Then
                        dtCopyPaste.Clear()
                    End If

                    CallFocuseChangeEvent()

                    RaiseEvent PasteOperationPerformed(newDocID)

                    ViewExpandAll()

                End If
            End If


        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        Finally
            ' The Finally block turns auto height off for all views and releases memory even when
            ' the paste fails.
            SetAutoHeightAllView(False)
            OptimizeMemory()
        End Try
    End Sub

End Class
