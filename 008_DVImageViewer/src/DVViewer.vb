' Shows a DataSet of documents and their pages as a DevExpress gallery, with one group per
' master-table row and one thumbnail item per child-table row, and lets the user reorder, split,
' merge, delete, cut, copy and paste them. The host sets the table and column names and then calls
' Databind. FillGallery rebuilds every group and item from the tables, sorted by their order
' columns, and almost every edit changes the DataSet rows first and then calls FillGallery again.
' Selection is held in selectedGroup, selectedItem and the items' checked state, while focus is
' held in GetFocusedDocInfo and GetFocusedPageInfo and reported to the host through events. Page
' and document order values are Doubles, so inserted entries get values spaced evenly inside the
' gap between their new neighbours.
Imports System.Runtime.InteropServices
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraBars.Ribbon.Drawing
Imports DevExpress.Skins
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraBars.Ribbon.ViewInfo
Imports DevExpress.Utils
Imports DevExpress.XtraBars.Ribbon.Gallery
Imports DevExpress.XtraEditors
Imports System.Reflection
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports GalbeRio

Public Class DVViewer
    ''' <summary>
    ''' Hit info of the item under the last press; MouseMove starts a drag only while it is set.
    ''' MouseDown clears it for presses outside an item, and it is cleared again once DoDragDrop
    ''' begins and in ResetObjects, so one press starts at most one drag.
    ''' </summary>
    Private dragItemHitInfo As RibbonHitInfo = Nothing
    ''' <summary>
    ''' The bound DataSet. Databind replaces this instance with the caller's, and every edit reads
    ''' and writes its MasterTableName and ChildTableName tables directly, so the host sees each
    ''' change in its own DataSet.
    ''' </summary>
    Dim ds As New DataSet
    ''' <summary>
    ''' Clipboard of ids in a single DOCPAGEID column. Its TableName doubles as the mode: PCut and
    ''' PCopy mean the ids are page keys, DCut and DCopy mean document keys. The initial CutCopy
    ''' name matches no mode, so paste does nothing until a cut or copy renames the table.
    ''' </summary>
    Dim dtCopyPaste As New DataTable
    ''' <summary>
    ''' OptimizeMemory calls this with -1 for both sizes, which asks Windows to trim the working set
    ''' of the current process.
    ''' </summary>
    Private Declare Auto Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal procHandle As IntPtr, ByVal min As Int32, ByVal max As Int32) As Boolean
    ''' <summary>
    ''' Turns a marshalled IconInfo into an icon or cursor handle; CreateCursorNoResize uses it to
    ''' build the drag cursor.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function CreateIconIndirect(ByVal iconInfo As IntPtr) As IntPtr
    End Function
    ''' <summary>
    ''' Frees the handle of the drag cursor that the gEffect setter replaces.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Private Shared Function DestroyIcon(ByVal handle As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' Releases the two GDI bitmaps that CreateCursorNoResize gets from GetHbitmap, once the icon
    ''' handle exists.
    ''' </summary>
    <DllImport("gdi32.dll")>
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function
    Dim blnCursorCreated As Boolean
    ''' <summary>
    ''' Current drag cursor. The gEffect setter rebuilds it, and DragOver assigns it to
    ''' Cursor.Current on each move; the cursor it replaces is destroyed and disposed in the setter.
    ''' </summary>
    Dim newcur As Cursor
    ''' <summary>
    ''' Picture of the pressed thumbnail, made by GetPicture on mouse down. The gEffect setter fades
    ''' it and draws the effect icon on it to make newcur. GetPicture disposes the old bitmap before
    ''' storing a new one.
    ''' </summary>
    Dim CurImage As Bitmap
    ''' <summary>
    ''' Cursor hotspot. CreateCursor sets it before calling CreateCursorNoResize, which reads it, so
    ''' the drawn icon and the cursor's hotspot sit at the same point.
    ''' </summary>
    Private _gHotSpotPt As New Point(0, 0)
    ''' <summary>
    ''' Orange 3-pixel pen that Paint uses for checked pages; pnDoc has the same colour and width
    ''' and frames selected documents.
    ''' </summary>
    Private pnPage As New Pen(Color.FromArgb(255, 150, 35), 3)
    Private pnPageBorder As New Pen(Color.Black, 1)
    Private pnDoc As New Pen(Color.FromArgb(255, 150, 35), 3)
    ''' <summary>
    ''' Selected documents as GalleryItemGroup objects, in the order they were picked. Paste, the
    ''' Shift range and several delete and move operations treat the last entry as the current one,
    ''' and Paint frames every group the list holds.
    ''' </summary>
    Private selectedGroup As New ArrayList
    ''' <summary>
    ''' Page last pressed, moved to, or focused by SetPageFocus or FillGallery. While it is set,
    ''' GetSelectionOn reports Page even when no item is checked.
    ''' </summary>
    Private selectedItem As GalleryItem
    ''' <summary>
    ''' Folder under the user's temp path that is handed to ThumbnailHelper for cached thumbnails.
    ''' </summary>
    Private tempThumbPath As String = IO.Path.GetTempPath & "\Thumbs\"

    ''' <summary>
    ''' DeletePages raises this once for every group, including groups with no checked pages, which
    ''' pass an empty list.
    ''' </summary>
    Public Event SelectedPagesDeleted(ByVal DeletedPageID As List(Of GalleryItem))
    ''' <summary>
    ''' Raised only by the list form of DeleteDocument, always with ThumbnailView, and only when at
    ''' least one row was removed.
    ''' </summary>
    Public Event DataSourceChanged(ByVal e As ActionViewMode)
    ''' <summary>
    ''' Carries where the selection is and whether the clipboard can be pasted there.
    ''' CallFocuseChangeEvent raises it after each mouse release and after each cut, copy and paste.
    ''' </summary>
    Public Event FocusChanged(ByVal e As FocusArg)
    Public Event CutOperationPerformed(ByVal success As Boolean)
    Public Event CopyOperationPerformed(ByVal success As Boolean)
    Public Event PasteOperationPerformed(ByVal updatedNewDocId As Integer)
    Public Event PerformPageRightClick(ByVal e As MouseEventArgs)
    Public Event PerformDocumentRightClick(ByVal e As MouseEventArgs)
    Public Event PerformDoubleClick(ByVal e As PageDetails)
    ''' <summary>
    ''' prevdoc is Nothing when FillGallery or SetDocumentFocus raise this; mouse presses and
    ''' MoveDocumentPosition pass the document that had the focus before.
    ''' </summary>
    Public Event DocumentFocusChanged(ByVal prevdoc As DocDetails, ByVal curdoc As DocDetails)

    ''' <summary>
    ''' Names of the master and child tables and of their columns in ds. They must be set before
    ''' Databind, because FillGallery reads all of them. The child table must also hold a column
    ''' with the same name as MasterTablePKName, which links each page to its document.
    ''' </summary>
    Private _MasterTableName As String
    Private _ChildTableName As String
    Private _MasterTablePKName As String
    Private _ChildTablePKName As String
    Private _PageOrderFieldName As String
    Private _DocOrderFieldName As String
    Private _DocFieldName As String
    ''' <summary>
    ''' Base folder for pasted copies: each copied page gets its own ScanDocFolderName\&lt;new page
    ''' key&gt;\EtmpScan0.tif. A relative value, such as the default, resolves against the process's
    ''' current directory.
    ''' </summary>
    Public Property ScanDocFolderName As String = "Scanner"
    Private _InfoFieldName As String
    Private _LookandFeel As DevExpress.LookAndFeel.UserLookAndFeel

    Private _FileName As String
    ''' <summary>
    ''' The focused page and document are the Tag objects of the gallery's own item and group. After
    ''' a rebuild they have to be swapped for the new objects, which FillGallery does.
    ''' </summary>
    Private _GetFocusedPageInfo As PageDetails = Nothing
    Private _GetFocusedDocInfo As DocDetails = Nothing
    ''' <summary>
    ''' One-based position of the focused page inside its document, or -1 when no page has the
    ''' focus; DeleteSelectedPages uses it to choose the page to select after deleting.
    ''' </summary>
    Private _CurrentPagePosition As Int16 = -1
    ''' <summary>
    ''' Multiplied by the zoom level to get the gallery's image size: at the default zoom of 50,
    ''' thumbnails show at 85 by 110 pixels.
    ''' </summary>
    Private _aspectRatio As SizeF = New SizeF(1.7, 2.2)
    ''' <summary>
    ''' Upper bound for the zoom level, not a pixel size. At 200 with the default aspect ratio the
    ''' shown size is 340 by 440, the same size at which thumbnails are requested.
    ''' </summary>
    Private _MaxThumbnailSize As Integer = 200
    Private _ZoomLevel As Int16 = 50
    ''' <summary>
    ''' Alpha of the drag cursor image on a 0 to 255 scale; ImageTransp divides it by 255, so 150
    ''' draws the image about 59 percent opaque.
    ''' </summary>
    Private _Transparancy As Int16 = 150
    Private _ReadOnly As Boolean = False
    Private MaxPageId As Integer = 0
    Private MaxDocId As Integer = 0

    Public Property MasterTableName() As String
        Get
            Return _MasterTableName
        End Get
        Set(ByVal value As String)
            _MasterTableName = value
        End Set
    End Property

    Public Property ChildTableName() As String
        Get
            Return _ChildTableName
        End Get
        Set(ByVal value As String)
            _ChildTableName = value
        End Set
    End Property

    ''' <summary>
    ''' The backing field _FileName holds the name of the child column that stores each page's image
    ''' file path, not a file name itself.
    ''' </summary>
    Public Property FileNameFieldName() As String
        Get
            Return _FileName
        End Get
        Set(ByVal value As String)
            _FileName = value
        End Set
    End Property

    Public Property InfoFieldName() As String
        Get
            Return _InfoFieldName
        End Get
        Set(ByVal value As String)
            _InfoFieldName = value
        End Set
    End Property

    Public Property MasterTablePKName() As String
        Get
            Return _MasterTablePKName
        End Get
        Set(ByVal value As String)
            _MasterTablePKName = value
        End Set
    End Property

    Public Property ChildTablePKName() As String
        Get
            Return _ChildTablePKName
        End Get
        Set(ByVal value As String)
            _ChildTablePKName = value
        End Set
    End Property

    Public Property PageOrderFieldName() As String
        Get
            Return _PageOrderFieldName
        End Get
        Set(ByVal value As String)
            _PageOrderFieldName = value
        End Set
    End Property
    Public Property DocOrderFieldName() As String
        Get
            Return _DocOrderFieldName
        End Get
        Set(ByVal value As String)
            _DocOrderFieldName = value
        End Set
    End Property

    Public Property DocFieldName() As String
        Get
            Return _DocFieldName
        End Get
        Set(ByVal value As String)
            _DocFieldName = value
        End Set
    End Property

    ''' <summary>
    ''' The setter also copies the value into UserLookAndFeel.Default, the application-wide default
    ''' look and feel, which CreateItemImage reads to pick the skin for the drag image.
    ''' </summary>
    Public Property LookandFeel() As DevExpress.LookAndFeel.UserLookAndFeel
        Get
            Return _LookandFeel
        End Get
        Set(ByVal value As DevExpress.LookAndFeel.UserLookAndFeel)
            _LookandFeel = value
            DevExpress.LookAndFeel.UserLookAndFeel.Default.Assign(value)
        End Set
    End Property
    ''' <summary>
    ''' Store a starting value in MaxPageId or MaxDocId; called without an argument, they store
    ''' zero.
    ''' </summary>
    Public Sub ResetPageCounter(Optional cnt As Integer = 0)
        MaxPageId = cnt
    End Sub
    Public Sub ResetDocCounter(Optional cnt As Integer = 0)
        MaxDocId = cnt
    End Sub
    Public Property SetReadOnly() As Boolean
        Get
            Return _ReadOnly
        End Get
        Set(ByVal value As Boolean)
            ' Setting True stores True and turns off dropping. The getter returns the stored
            ' flag.
            _ReadOnly = value
            mainGallery.AllowDrop = Not _ReadOnly
        End Set
    End Property
    ''' <summary>
    ''' Takes effect the next time the gEffect setter rebuilds the drag cursor, which happens only
    ''' when the drop effect changes.
    ''' </summary>
    Public Property Transparancy() As Int16
        Get
            Return _Transparancy
        End Get
        Set(ByVal value As Int16)
            _Transparancy = value
        End Set
    End Property
    Public Property AspectRatio() As SizeF
        Get
            Return _aspectRatio
        End Get
        Set(ByVal value As SizeF)
            _aspectRatio = value
        End Set
    End Property

    Public Property MaxThumbnailSize() As Integer
        Get
            Return _MaxThumbnailSize
        End Get
        Set(ByVal value As Integer)
            _MaxThumbnailSize = value
        End Set
    End Property
    ''' <summary>
    ''' The public setter lets the host move page focus without checking or selecting any item, so
    ''' the gallery's look does not change.
    ''' </summary>
    Public Property GetFocusedPageInfo() As PageDetails
        Get
            Return _GetFocusedPageInfo
        End Get
        Set(ByVal value As PageDetails)
            _GetFocusedPageInfo = value
        End Set
    End Property

    Public Property GetFocusedDocInfo() As DocDetails
        Get
            Return _GetFocusedDocInfo
        End Get
        Set(ByVal value As DocDetails)
            _GetFocusedDocInfo = value
        End Set
    End Property

    ''' <summary>
    ''' A single list reused by every read of GetSelectedDocInfo. Each read clears and refills it,
    ''' so a list a caller kept from an earlier read changes too.
    ''' </summary>
    Private _GetSelectedDocInfo As New ArrayList

    ''' <summary>
    ''' Returns Nothing rather than an empty list when the gallery has no groups; otherwise it
    ''' returns the DocDetails of each selected group, in selectedGroup order.
    ''' </summary>
    Public ReadOnly Property GetSelectedDocInfo() As ArrayList
        Get
            If mainGallery.Gallery.Groups.Count = 0 Then
                Return Nothing
            Else
                _GetSelectedDocInfo.Clear()
                For i As Int32 = 0 To selectedGroup.Count - 1
                    _GetSelectedDocInfo.Add(DirectCast(selectedGroup(i), DevExpress.XtraBars.Ribbon.GalleryItemGroup).Tag)
                Next
                Return _GetSelectedDocInfo
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reused on every read of GetSelectedPageInfo, in the same way as _GetSelectedDocInfo.
    ''' </summary>
    Private _GetSelectedPageInfo As New ArrayList

    ''' <summary>
    ''' Collects the checked pages of every group, not only of the selected documents, going group
    ''' by group from the top; returns Nothing when the gallery is empty.
    ''' </summary>
    Public ReadOnly Property GetSelectedPageInfo() As ArrayList
        Get
            If mainGallery.Gallery.Groups.Count = 0 Then
                Return Nothing
            Else
                _GetSelectedPageInfo.Clear()
                For cnt As Int32 = 0 To mainGallery.Gallery.Groups.Count - 1
                    Dim checkeditems = mainGallery.Gallery.Groups(cnt).GetCheckedItems
                    For j As Int16 = 0 To checkeditems.Count - 1
                        _GetSelectedPageInfo.Add(checkeditems(j).Tag)
                    Next
                Next
                Return _GetSelectedPageInfo
            End If
        End Get
    End Property

    ''' <summary>
    ''' Counts checked pages across all groups; unlike the two lists above, it gives 0 and not
    ''' Nothing for an empty gallery.
    ''' </summary>
    Public ReadOnly Property GetSelectedPageCount() As Integer
        Get
            Dim SelectedPageCount As Int32 = 0
            For cnt As Int32 = 0 To mainGallery.Gallery.Groups.Count - 1
                Dim checkeditems = mainGallery.Gallery.Groups(cnt).GetCheckedItems
                SelectedPageCount += checkeditems.Count
            Next
            Return SelectedPageCount
        End Get
    End Property
    ''' <summary>
    ''' Finds the focused document's group by DocId and returns its page count, or -1 when nothing
    ''' is focused or that id is not in the gallery.
    ''' </summary>
    Public ReadOnly Property GetFocusedDocumentPageCount() As Int16
        Get
            If Not GetFocusedDocInfo Is Nothing Then
                For cnt As Int32 = 0 To mainGallery.Gallery.Groups.Count - 1
                    If DirectCast(mainGallery.Gallery.Groups(cnt).Tag, DocDetails).DocId = GetFocusedDocInfo.DocId Then
                        Return mainGallery.Gallery.Groups(cnt).Items.Count
                    End If
                Next
            End If
            Return -1
        End Get
    End Property

    ''' <summary>
    ''' Matches by DocId rather than by reference, so a DocDetails kept from before a FillGallery
    ''' rebuild still finds the new group.
    ''' </summary>
    Private ReadOnly Property GetFocusedDocument() As GalleryItemGroup
        Get
            If Not GetFocusedDocInfo Is Nothing Then
                For cnt As Int32 = 0 To mainGallery.Gallery.Groups.Count - 1
                    If DirectCast(mainGallery.Gallery.Groups(cnt).Tag, DocDetails).DocId = GetFocusedDocInfo.DocId Then
                        Return mainGallery.Gallery.Groups(cnt)
                    End If
                Next
            End If
            Return Nothing
        End Get
    End Property

    Public Property CurrentPagePosition() As Int16
        Get
            Return _CurrentPagePosition
        End Get
        Set(ByVal value As Int16)
            _CurrentPagePosition = value
        End Set
    End Property
    ''' <summary>
    ''' The setter stores only values up to MaxThumbnailSize but always reapplies the stored level.
    ''' With the limit at 200, setting 250 keeps 50, and the gallery goes back to 85 by 110.
    ''' </summary>
    Public Property ZoomLevel() As Int16
        Get
            Return _ZoomLevel
        End Get
        Set(ByVal value As Int16)
            If value <= MaxThumbnailSize Then
                _ZoomLevel = value
            End If
            ZoomImage(_ZoomLevel)
        End Set
    End Property
    ''' <summary>
    ''' A pressed page wins over selected documents, because a page press sets both selectedItem and
    ''' selectedGroup. Presses on a group's empty area and FillGallery clear selectedItem, which is
    ''' what allows Document to be reported.
    ''' </summary>
    Public ReadOnly Property GetSelectionOn() As SelectionOn
        Get
            If Not selectedItem Is Nothing Then
                Return SelectionOn.Page
            ElseIf selectedGroup.Count > 0 Then
                Return SelectionOn.Document
            Else
                Return SelectionOn.NoSelection
            End If
        End Get
    End Property

    ''' <summary>
    ''' Compares every gallery item with every wanted id, so the cost is items times ids. An id
    ''' listed twice adds its item twice, and ids with no item are skipped.
    ''' </summary>
    Private Function GetPages(ByVal pageid As ArrayList) As List(Of GalleryItem)
        Try
            Dim pages As New List(Of GalleryItem)
            Dim allpages = mainGallery.Gallery.GetAllItems
            For i As Int32 = 0 To allpages.Count - 1
                For j As Int32 = 0 To pageid.Count - 1
                    If DirectCast(allpages(i).Tag, PageDetails).PageId = pageid(j) Then
                        pages.Add(allpages(i))
                    End If
                Next
            Next
            Return pages
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the first gallery item whose PageId matches, searching groups in order, or Nothing
    ''' when no item has that id.
    ''' </summary>
    Private Function GetPage(ByVal pageid As Integer) As GalleryItem
        Try
            Dim allpages = mainGallery.Gallery.GetAllItems
            For i As Int32 = 0 To allpages.Count - 1
                If DirectCast(allpages(i).Tag, PageDetails).PageId = pageid Then
                    Return allpages(i)
                End If
            Next
            Return Nothing
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Refreshes the thumbnails of pages whose image file changed. For each page it looks up the
    ''' child row, drops the cached thumbnails of that file, asks for a new one, and copies the
    ''' row's path into the item's PageDetails. Pages with no row keep their old image.
    ''' </summary>
    Public Sub UpdateImage(ByVal pageid As ArrayList)
        Try
            Dim pages = GetPages(pageid)
            For i As Int32 = 0 To pages.Count - 1
                ' Narrows the child table's default view to the one row with this key, for example
                ' PAGEID=12 when ChildTablePKName is PAGEID; the filter stays on the default view
                ' after the method ends.
                ds.Tables(ChildTableName).DefaultView.RowFilter = ChildTablePKName & "=" & DirectCast(pages(i).Tag, PageDetails).PageId & ""

                If ds.Tables(ChildTableName).DefaultView.Count > 0 Then
                    ThumbnailHelper.Default.ClearSelectedThumbnails(ds.Tables(ChildTableName).DefaultView(0).Item(Me.FileNameFieldName))
                    pages(i).Image = ThumbnailHelper.Default.GetThumbnail(ds.Tables(ChildTableName).DefaultView(0).Item(Me.FileNameFieldName), ThumbnailHelper.mode.DocumentView, tempThumbPath, New Size(340, 440))
                    DirectCast(pages(i).Tag, PageDetails).FileName = ds.Tables(ChildTableName).DefaultView(0).Item(Me.FileNameFieldName)
                End If
            Next
            ' Repaints so the new images show without a rebuild.
            mainGallery.Invalidate()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Adds an item to the gallery only. No child row is written, so unless the host adds one, the
    ''' page disappears at the next FillGallery. The caption is the new item's one-based position,
    ''' for example 4 in a group that had three pages.
    ''' </summary>
    Public Sub AddPage(ByVal group As DevExpress.XtraBars.Ribbon.GalleryItemGroup, ByVal pageid As Integer, ByVal docid As Integer, ByVal ordid As Double, ByVal fileName As String)
        Try
            group.Items.Add(CreatePhotoGalleryItem(pageid, docid, ordid, fileName, group.Items.Count + 1))
            mainGallery.Update()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Each group's Tag holds a DocDetails, and every method that reads a group casts its Tag to
    ''' that type, so groups added to the gallery have to be built here.
    ''' </summary>
    Private Function CreateAlbumGroup(ByVal docid As Integer, ByVal docname As String, ByVal ordid As Double) As DevExpress.XtraBars.Ribbon.GalleryItemGroup
        Try
            Dim albumGroup As New DevExpress.XtraBars.Ribbon.GalleryItemGroup()
            Dim doc As New DocDetails
            doc.DocId = docid
            doc.DocName = docname
            doc.OrderId = ordid
            albumGroup.Tag = doc
            albumGroup.Caption = docname
            albumGroup.CaptionAlignment = GalleryItemGroupCaptionAlignment.Stretch
            Return albumGroup
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds a page item whose Tag is a PageDetails and whose caption is its page number. The
    ''' thumbnail is always requested at 340 by 440; the zoom only changes the gallery's ImageSize,
    ''' which scales the image for display.
    ''' </summary>
    Private Function CreatePhotoGalleryItem(ByVal pageid As Integer, ByVal docid As Integer, ByVal ordid As Double, ByVal fileName As String, ByVal IndexNo As Integer) As DevExpress.XtraBars.Ribbon.GalleryItem
        Try
            Dim photoGalleryItem As New DevExpress.XtraBars.Ribbon.GalleryItem()
            Dim page As New PageDetails
            page.DocId = docid
            page.PageId = pageid
            page.FileName = fileName
            page.OrderId = ordid
            photoGalleryItem.Caption = IndexNo
            photoGalleryItem.Image = ThumbnailHelper.Default.GetThumbnail(fileName, ThumbnailHelper.mode.DocumentView, tempThumbPath, New Size(340, 440))
            photoGalleryItem.Tag = page
            Return photoGalleryItem
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Links master keys to the child column with the same name. The relation adds its default
    ''' foreign key constraint, so every page row must point at an existing document, and deleting a
    ''' document row also deletes its pages. A second call on the same DataSet throws because the
    ''' relation name is already taken.
    ''' </summary>
    Private Sub SetRelationShip()
        Dim rel As New DataRelation("test1", ds.Tables(MasterTableName).Columns(MasterTablePKName), ds.Tables(ChildTableName).Columns(MasterTablePKName))
        ds.Relations.Add(rel)
    End Sub

    ''' <summary>
    ''' Adds the Int32 DOCPAGEID column only when the table has no columns, so a repeated call does
    ''' not add it twice; cut and copy need this column to exist.
    ''' </summary>
    Private Sub CreateCutCopyTable()
        Try
            If dtCopyPaste.Columns.Count = 0 Then
                dtCopyPaste.Columns.Add("DOCPAGEID", System.Type.GetType("System.Int32"))
                dtCopyPaste.TableName = "CutCopy"
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads the gallery's non-public ViewInfo property through reflection, then walks its groups
    ''' and items to find the layout entry for this exact item, whose bounds tell where the
    ''' thumbnail is drawn. Returns Nothing when no entry matches.
    ''' </summary>
    Private Function GetItemViewInfo(ByVal Item As GalleryItem) As GalleryItemViewInfo
        Try
            Dim galleryViewInfo = TryCast(GetType(GalleryControlGallery).GetProperty("ViewInfo", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(mainGallery.Gallery, Nothing), GalleryControlGalleryViewInfo)
            For cnt As Int32 = 0 To galleryViewInfo.Groups.Count - 1
                Dim groupViewInfo = galleryViewInfo.Groups(cnt)
                For i As Int32 = 0 To groupViewInfo.Items.Count - 1
                    Dim itemViewInfo = groupViewInfo.Items(i)
                    If itemViewInfo.Item Is Item Then
                        Return itemViewInfo
                    End If
                Next
            Next
            Return Nothing
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs in the Finally block of most public operations, so each edit or selection change ends
    ''' by asking Windows to trim the working set. Errors here are only shown, not logged.
    ''' </summary>
    Private Sub OptimizeMemory()
        Try
            SetProcessWorkingSetSize(Process.GetCurrentProcess().Handle, -1, -1)
        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Ends a press or drag. It forgets the press point, restores the default cursor, and sets the
    ''' effect back to No, which rebuilds the cursor only if the last effect was Move.
    ''' </summary>
    Private Sub ResetObjects()
        Try
            dragItemHitInfo = Nothing
            Cursor.Current = Cursors.Default
            blnCursorCreated = False
            gEffect = eEffect.No
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Copies a file and returns True, or returns False when the source is missing or the copy
    ''' throws. The function declares no return type, so the result is an Object. DoEvents after the
    ''' copy lets the window handle pending messages during long pastes.
    ''' </summary>
    Private Function CopyFile(ByVal src As String, ByVal dst As String, Optional ByVal overwrite As Boolean = False)
        Try
            If (IO.File.Exists(src)) Then
                IO.File.Copy(src, dst, overwrite)
                Application.DoEvents()
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Works out whether the clipboard can be pasted onto the current selection and raises
    ''' FocusChanged. Pages can go onto one checked page or onto a document. Documents can go only
    ''' onto a single selected document that is not itself on the clipboard. An empty clipboard, a
    ''' missing table or no selection gives False.
    ''' </summary>
    Private Sub CallFocuseChangeEvent()
        Try
            Dim fa As New FocusArg
            Dim selectionon As SelectionOn = GetSelectionOn
            If Not dtCopyPaste Is Nothing Then
                If dtCopyPaste.Rows.Count > 0 Then
                    If dtCopyPaste.TableName = "PCut" Or dtCopyPaste.TableName = "PCopy" Then
                        If selectionon = SelectionOn.Page Then
                            ' Several checked pages give no single insertion point, so paste is
                            ' refused.
                            If IsMultiSelectedPage Then
                                fa.PasteState = False
                            Else
                                fa.PasteState = True
                            End If
                        ElseIf selectionon = SelectionOn.Document Then
                            fa.PasteState = True
                        End If
                    ElseIf dtCopyPaste.TableName = "DCut" Or dtCopyPaste.TableName = "DCopy" Then
                        If selectionon = SelectionOn.Page Then
                            fa.PasteState = False
                        ElseIf selectionon = SelectionOn.Document Then
                            ' Pasting documents needs exactly one target. For a DCopy of document
                            ' 7 while document 7 is focused, the loop below finds 7 and turns
                            ' paste off.
                            If selectedGroup.Count > 1 Then
                                fa.PasteState = False
                            Else
                                fa.PasteState = True
                                Dim doc = GetFocusedDocInfo()
                                For i As Int16 = 0 To dtCopyPaste.Rows.Count - 1
                                    If dtCopyPaste.Rows(i).Item("DOCPAGEID") = doc.DocId Then
                                        fa.PasteState = False
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If
                Else
                    fa.PasteState = False
                End If
            Else
                fa.PasteState = False
            End If

            ' FocusOn is reported whatever the clipboard holds.
            fa.FocusOn = selectionon
            RaiseEvent FocusChanged(fa)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Next free document key: the largest key in the master table plus one, so keys 3, 9 and 4
    ''' give 10. If the lookup throws, Return Nothing yields 0 for this Integer result.
    ''' </summary>
    Private Function GetMaxDocId() As Integer
        Try
            Return ds.Tables(MasterTableName).AsEnumerable.Select(Function(s) s(MasterTablePKName)).Max + 1
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Next free page key, computed the same way as GetMaxDocId but on the child table. Paste calls
    ''' it once per copied page, after the previous new row was added, so keys keep rising: with
    ''' keys up to 41, the first copy gets 42 and the second 43.
    ''' </summary>
    Public Function GetMaxPageId() As Integer
        Try
            Return ds.Tables(ChildTableName).AsEnumerable.Select(Function(s) s(ChildTablePKName)).Max + 1
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Looks up a zero-based index inside the group of the given document and returns Nothing when
    ''' the document is missing or the index is negative or past the last page. DeleteSelectedPages
    ''' passes CurrentPagePosition minus 2, which is the page before the focused one: for the fourth
    ''' page it asks for index 2, the third page.
    ''' </summary>
    Private Function GetPageByIndexID(ByVal DocId As Integer, ByVal GalleryIndex As Integer) As GalleryItem
        Try
            For i As Int32 = 0 To mainGallery.Gallery.Groups.Count - 1
                If DocId = DirectCast(mainGallery.Gallery.Groups(i).Tag, DocDetails).DocId Then
                    For j As Int32 = 0 To mainGallery.Gallery.Groups(i).Items.Count - 1
                        If GalleryIndex = j Then
                            Return mainGallery.Gallery.Groups(i).Items(j)
                        End If
                    Next
                End If
            Next
            Return Nothing
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Changes only the group's caption. Neither the master row nor the DocDetails name changes, so
    ''' the next FillGallery shows the table's name again unless the host updated the row.
    ''' </summary>
    Public Sub UpdateDocumentName(ByVal docid As Integer, ByVal newdocname As String)
        Try
            Dim group = GetDocument(docid)
            If Not group Is Nothing Then
                group.Caption = newdocname
                mainGallery.Update()
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Adds an empty group and makes it the only selected document. It writes no master row, sets
    ''' no document focus and raises no event, so a rebuild drops the group unless the host adds the
    ''' row.
    ''' </summary>
    Public Function CreateBlankDocument(ByVal docid As Integer, ByVal docname As String, ByVal ordid As Double) As DevExpress.XtraBars.Ribbon.GalleryItemGroup
        Try
            Dim albumGroup As DevExpress.XtraBars.Ribbon.GalleryItemGroup = CreateAlbumGroup(docid, docname, ordid)
            mainGallery.Gallery.Groups.Add(albumGroup)
            selectedGroup.Clear()
            selectedGroup.Add(albumGroup)
            Return albumGroup
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Searches from the last group backwards, so with duplicate ids the group lowest in the
    ''' gallery is returned.
    ''' </summary>
    Public Function GetDocument(ByVal docid As Integer) As DevExpress.XtraBars.Ribbon.GalleryItemGroup
        Try
            For i As Int32 = mainGallery.Gallery.Groups.Count - 1 To 0 Step -1
                If DirectCast(mainGallery.Gallery.Groups(i).Tag, DocDetails).DocId = docid Then
                    Return mainGallery.Gallery.Groups(i)
                End If
            Next
            Return Nothing
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Scrolls so that the last page of a document is visible: the last document's when pos is -1,
    ''' otherwise the group at index pos. Nothing happens when the master table is empty or the
    ''' target group has no pages.
    ''' </summary>
    Public Sub SetTopRowIndex(Optional ByVal pos As Int16 = -1)
        Try
            If ds.Tables(MasterTableName).Rows.Count > 0 Then
                If pos = -1 Then
                    If mainGallery.Gallery.Groups.Count > 0 Then
                        Dim galitemcnt As Int16 = mainGallery.Gallery.Groups.Count
                        If mainGallery.Gallery.Groups(galitemcnt - 1).Items.Count > 0 Then
                            CType(mainGallery.Gallery, StandaloneGallery).MakeVisible(mainGallery.Gallery.Groups(galitemcnt - 1).Items(mainGallery.Gallery.Groups(galitemcnt - 1).Items.Count - 1))
                        End If
                    End If
                Else
                    If mainGallery.Gallery.Groups.Count > 0 AndAlso mainGallery.Gallery.Groups(pos).Items.Count > 0 Then
                        CType(mainGallery.Gallery, StandaloneGallery).MakeVisible(mainGallery.Gallery.Groups(pos).Items(mainGallery.Gallery.Groups(pos).Items.Count - 1))
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets the shown thumbnail size to the zoom level times the aspect ratio, so 100 gives 170 by
    ''' 220. Levels above MaxThumbnailSize are ignored, and the size stays as it was.
    ''' </summary>
    Public Sub ZoomImage(ByVal zoomlevel As Integer)
        Try
            If zoomlevel <= MaxThumbnailSize Then
                mainGallery.Gallery.ImageSize = New Size(zoomlevel * AspectRatio.Width, zoomlevel * AspectRatio.Height)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Public Enum ActionViewMode As Integer
        PageView = 0
        ThumbnailView = 1
    End Enum

    Public Enum ControlMode As Integer
        SimpleScan = 0
        CaptureSuite = 1
        Assembly = 2
        PDFEditor = 3
    End Enum

    Public Enum SelectionOn As Integer
        Document = 0
        Page = 1
        NoSelection = 2
        ' names the scanning station (013) uses: the document, and the gallery with nothing under the pointer
        Doc = Document
        Gallery = NoSelection
    End Enum

    Public Enum SelectDocPosition As Integer
        MoveFirst = 0
        MoveLast = 1
        Custom = 2
        ' names the scanning station (013) uses: the document it names (or, with -1, the last one)
        Focused = Custom
        Current_position = Custom
        CurrentPos = Custom
        Same = Custom
        NONE = Custom
    End Enum

    ''' <summary>
    ''' Rebuilds the whole gallery from ds and then chooses the selected document and page. DocPos
    ''' picks the first or last document, or, with Custom, the document DocId and optionally the
    ''' page PageID. All old groups and items are replaced, so checked states are lost and
    ''' selectedItem and selectedGroup are reset; only the focused page is carried over, by key.
    ''' Each document scans every child row, so the cost is documents times pages.
    ''' </summary>
    Public Sub FillGallery(ByVal DocPos As SelectDocPosition, Optional ByVal DocId As Integer = -1, Optional ByVal PageID As Integer = -1)
        Try
            ' Indexes of the wanted document and page. They stay 0 when DocId or PageID is not
            ' found, so Custom then selects the first document or its first page.
            Dim doc As Int16
            Dim page As Int16
            Dim galitem As GalleryItemGroup
            ' The focused page is an old item's too: it stays focused as its page's new item, or goes with its page (an
            ' imported or deleted one).
            Dim focusedPage As PageDetails = Nothing
            ' Sorting the default view and copying it gives the master rows in document order; the
            ' sort stays on the table's default view afterwards.
            ds.Tables(MasterTableName).DefaultView.Sort = DocOrderFieldName
            Dim mastertbl = ds.Tables(MasterTableName).DefaultView.ToTable
            ' BeginUpdate and EndUpdate keep the gallery from redrawing for every group and item
            ' that is added.
            mainGallery.Gallery.BeginUpdate()
            mainGallery.Gallery.Groups.Clear()
            For i As Int32 = 0 To mastertbl.Rows.Count - 1
                galitem = CreateAlbumGroup(mastertbl.Rows(i).Item(MasterTablePKName), mastertbl.Rows(i).Item(DocFieldName), mastertbl.Rows(i).Item(DocOrderFieldName))
                mainGallery.Gallery.Groups.Add(galitem)
                ' The key is kept as a string; the comparison with the Integer DocId converts it
                ' back to a number, so keys must be numeric.
                Dim PrimaryKey As String = mastertbl.Rows(i).Item(MasterTablePKName)
                If DocId = PrimaryKey Then
                    doc = i
                End If
                Dim chldItem = mastertbl.AsEnumerable
                ' Pages of this document, matched through the child column named like the master
                ' key and sorted by page order; the caption numbers follow this order.
                Dim chld = ds.Tables(ChildTableName).AsEnumerable.Where(Function(n) n(MasterTablePKName) = PrimaryKey).OrderBy(Function(n) n(PageOrderFieldName))
                Dim pagecnt As Int16 = 0
                For Each r As DataRow In chld
                    galitem.Items.Add(CreatePhotoGalleryItem(r.Item(ChildTablePKName), r.Item(MasterTablePKName), r.Item(PageOrderFieldName), r.Item(FileNameFieldName), galitem.Items.Count + 1))
                    If GetFocusedPageInfo IsNot Nothing AndAlso GetFocusedPageInfo.PageId = r.Item(ChildTablePKName) Then focusedPage = galitem.Items(galitem.Items.Count - 1).Tag
                    ' Position of the wanted page, counted within the current document.
                    If PageID = r.Item(ChildTablePKName) Then
                        page = pagecnt
                    End If
                    pagecnt += 1
                Next
            Next

            mainGallery.Gallery.EndUpdate()
            ' The selection is reset before the DocPos branch below sets it again.
            selectedItem = Nothing
            selectedGroup.Clear()
            GetFocusedPageInfo = focusedPage

            ' MoveFirst and MoveLast scroll to the first page of the chosen document; Custom with
            ' DocId -1 behaves like MoveLast.
            Select Case DocPos
                Case SelectDocPosition.MoveFirst
                    If mainGallery.Gallery.Groups.Count > 0 Then
                        selectedGroup.Clear()
                        selectedGroup.Add(mainGallery.Gallery.Groups(0))
                        If mainGallery.Gallery.Groups(0).Items.Count > 0 Then
                            CType(mainGallery.Gallery, StandaloneGallery).MakeVisible(mainGallery.Gallery.Groups(0).Items(0))
                        End If
                    End If
                Case SelectDocPosition.MoveLast
                    If mainGallery.Gallery.Groups.Count > 0 Then
                        selectedGroup.Clear()
                        selectedGroup.Add(mainGallery.Gallery.Groups(mainGallery.Gallery.Groups.Count - 1))
                        If mainGallery.Gallery.Groups(mainGallery.Gallery.Groups.Count - 1).Items.Count > 0 Then
                            CType(mainGallery.Gallery, StandaloneGallery).MakeVisible(mainGallery.Gallery.Groups(mainGallery.Gallery.Groups.Count - 1).Items(0))
                        End If
                    End If
                Case SelectDocPosition.Custom
                    If DocId = -1 Then
                        If mainGallery.Gallery.Groups.Count > 0 Then
                            selectedGroup.Clear()
                            selectedGroup.Add(mainGallery.Gallery.Groups(mainGallery.Gallery.Groups.Count - 1))
                            If mainGallery.Gallery.Groups(mainGallery.Gallery.Groups.Count - 1).Items.Count > 0 Then
                                CType(mainGallery.Gallery, StandaloneGallery).MakeVisible(mainGallery.Gallery.Groups(mainGallery.Gallery.Groups.Count - 1).Items(0))
                            End If
                        End If
                    Else
                        selectedGroup.Clear()
                        selectedGroup.Add(mainGallery.Gallery.Groups(doc))
                        If mainGallery.Gallery.Groups(doc).Items.Count > 0 Then
                            ' With a page id, selectedItem and page focus are set but the item is
                            ' not checked, so Paint does not frame it until a caller checks it, as
                            ' DeleteSelectedPages does.
                            If Not PageID = -1 Then
                                selectedItem = mainGallery.Gallery.Groups(doc).Items(page)
                                CType(mainGallery.Gallery, StandaloneGallery).MakeVisible(selectedItem)
                                GetFocusedPageInfo = DirectCast(selectedItem.Tag, PageDetails)
                                ' One-based, so the third page gives 3.
                                CurrentPagePosition = mainGallery.Gallery.Groups(doc).Items.IndexOf(selectedItem) + 1
                            Else
                                CType(mainGallery.Gallery, StandaloneGallery).MakeVisible(mainGallery.Gallery.Groups(doc).Items(0))
                            End If

                        End If
                    End If
            End Select
            ' Every rebuild that leaves a selected document reports it as newly focused, with no
            ' previous document; an empty gallery clears the document focus without an event.
            If selectedGroup.Count > 0 Then
                GetFocusedDocInfo = DirectCast(DirectCast(selectedGroup(0), DevExpress.XtraBars.Ribbon.GalleryItemGroup).Tag, DocDetails)
                RaiseEvent DocumentFocusChanged(Nothing, DirectCast(DirectCast(selectedGroup(0), DevExpress.XtraBars.Ribbon.GalleryItemGroup).Tag, DocDetails))
            Else
                GetFocusedDocInfo = Nothing
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Drops all cached thumbnails through ThumbnailHelper.
    ''' </summary>
    Public Sub ReleaseThumnailMemory()
        Try
            ThumbnailHelper.Default.ClearThumbnails()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Binds a DataSet and shows it. The relation and the clipboard column are created only when
    ''' blnSetRelation is True; a second True call on the same DataSet throws in SetRelationShip and
    ''' skips the rest of the bind. The clipboard is emptied on every bind, because its ids refer to
    ''' the previous data. The gallery then shows the first document at the current zoom.
    ''' </summary>
    Public Sub Databind(ByRef ds As DataSet, Optional ByVal blnSetRelation As Boolean = False)
        Try
            Me.ds = ds
            If blnSetRelation Then
                SetRelationShip()
                CreateCutCopyTable()
            End If
            If Not dtCopyPaste Is Nothing Then
                dtCopyPaste.Clear()
            End If
            FillGallery(SelectDocPosition.MoveFirst)
            mainGallery.Gallery.ImageSize = New Size(AspectRatio.Width * ZoomLevel, AspectRatio.Height * ZoomLevel)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub

    Public Enum MoveTo As Integer
        MoveFirst = 0
        MoveLast = 1
        MovePrevious = 2
        MoveNext = 3
        ' names the scanning station (013) uses; Current stays where the focus is
        DocumentFirst = MoveFirst
        FirstPage = MoveFirst
        DocumentLast = MoveLast
        DocumentNext = MoveNext
        Current = 4
    End Enum

    ''' <summary>
    ''' Moves the checked page within the one selected document, and does nothing unless exactly one
    ''' document is selected and it has pages. Checked pages in that document are unchecked first,
    ''' then one page is checked and focused. Next stops at the last page and Previous at the first.
    ''' When selectedItem is not in this document, Next goes to the first page and Previous to the
    ''' last. Current matches no case, so it only unchecks pages and re-reports selectedItem.
    ''' </summary>
    Public Sub MovePosition(ByVal mv As MoveTo)
        Try
            If selectedGroup.Count = 1 Then
                If DirectCast(selectedGroup(0), GalleryItemGroup).Items.Count = 0 Then
                    Exit Sub
                End If
                ClearSelection()
                Select Case mv
                    Case MoveTo.MoveFirst
                        DirectCast(selectedGroup(0), GalleryItemGroup).Items(0).Checked = True
                        selectedItem = DirectCast(selectedGroup(0), GalleryItemGroup).Items(0)
                    Case MoveTo.MoveLast
                        DirectCast(selectedGroup(0), GalleryItemGroup).Items(DirectCast(selectedGroup(0), GalleryItemGroup).Items.Count - 1).Checked = True
                        selectedItem = DirectCast(selectedGroup(0), GalleryItemGroup).Items(DirectCast(selectedGroup(0), GalleryItemGroup).Items.Count - 1)
                    Case MoveTo.MoveNext
                        ' IndexOf gives -1 when selectedItem is Nothing or belongs to another
                        ' document, so pos + 1 below lands on the first page.
                        Dim pos As Integer = DirectCast(selectedGroup(0), GalleryItemGroup).Items.IndexOf(selectedItem)
                        If pos = DirectCast(selectedGroup(0), GalleryItemGroup).Items.Count - 1 Then
                            DirectCast(selectedGroup(0), GalleryItemGroup).Items(DirectCast(selectedGroup(0), GalleryItemGroup).Items.Count - 1).Checked = True
                            selectedItem = DirectCast(selectedGroup(0), GalleryItemGroup).Items(DirectCast(selectedGroup(0), GalleryItemGroup).Items.Count - 1)
                        Else
                            DirectCast(selectedGroup(0), GalleryItemGroup).Items(pos + 1).Checked = True
                            selectedItem = DirectCast(selectedGroup(0), GalleryItemGroup).Items(pos + 1)
                        End If
                    Case MoveTo.MovePrevious
                        Dim pos As Integer = DirectCast(selectedGroup(0), GalleryItemGroup).Items.IndexOf(selectedItem)
                        If pos = 0 Then
                            DirectCast(selectedGroup(0), GalleryItemGroup).Items(0).Checked = True
                            selectedItem = DirectCast(selectedGroup(0), GalleryItemGroup).Items(0)
                        ElseIf pos = -1 Then
                            DirectCast(selectedGroup(0), GalleryItemGroup).Items(DirectCast(selectedGroup(0), GalleryItemGroup).Items.Count - 1).Checked = True
                            selectedItem = DirectCast(selectedGroup(0), GalleryItemGroup).Items(DirectCast(selectedGroup(0), GalleryItemGroup).Items.Count - 1)
                        Else
                            DirectCast(selectedGroup(0), GalleryItemGroup).Items(pos - 1).Checked = True
                            selectedItem = DirectCast(selectedGroup(0), GalleryItemGroup).Items(pos - 1)
                        End If
                End Select
                ' Focus and the one-based position follow the newly checked page.
                GetFocusedPageInfo = selectedItem.Tag
                CurrentPagePosition = DirectCast(selectedGroup(0), GalleryItemGroup).Items.IndexOf(selectedItem) + 1
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Moves the document selection to the first, last, next or previous group and focuses it. Next
    ''' and Previous count from the last selected group and stop at the ends. If that group is no
    ''' longer in the gallery, Previous goes to the last group and Next to the first. Pages checked
    ''' in the old selection are unchecked, but selectedItem is left as it was.
    ''' </summary>
    Public Sub MoveDocumentPosition(ByVal mv As MoveTo)
        Try
            If mainGallery.Gallery.Groups.Count = 0 Then
                Exit Sub
            End If
            Dim oldselectedgroup As DocDetails
            oldselectedgroup = GetPreviousFocusedDocument()

            ClearSelection()
            Select Case mv
                Case MoveTo.MoveFirst
                    selectedGroup.Clear()
                    selectedGroup.Add(mainGallery.Gallery.Groups(0))
                Case MoveTo.MoveLast
                    selectedGroup.Clear()
                    selectedGroup.Add(mainGallery.Gallery.Groups(mainGallery.Gallery.Groups.Count - 1))
                Case MoveTo.MoveNext
                    Dim grpid As Int16 = mainGallery.Gallery.Groups.IndexOf(selectedGroup(selectedGroup.Count - 1))
                    selectedGroup.Clear()
                    If grpid = mainGallery.Gallery.Groups.Count - 1 Then
                        selectedGroup.Add(mainGallery.Gallery.Groups(mainGallery.Gallery.Groups.Count - 1))
                    Else
                        selectedGroup.Add(mainGallery.Gallery.Groups(grpid + 1))
                    End If
                Case MoveTo.MovePrevious
                    Dim grpid As Int16 = mainGallery.Gallery.Groups.IndexOf(selectedGroup(selectedGroup.Count - 1))
                    selectedGroup.Clear()
                    If grpid = 0 Then
                        selectedGroup.Add(mainGallery.Gallery.Groups(0))
                    ElseIf grpid = -1 Then
                        selectedGroup.Add(mainGallery.Gallery.Groups(mainGallery.Gallery.Groups.Count - 1))
                    Else
                        selectedGroup.Add(mainGallery.Gallery.Groups(grpid - 1))
                    End If
            End Select
            GetFocusedDocInfo = DirectCast(selectedGroup(0), GalleryItemGroup).Tag
            mainGallery.Invalidate()
            ' Compared by reference. After a FillGallery the tags are new objects, so even the
            ' same document counts as a change.
            If Not oldselectedgroup Is DirectCast(selectedGroup(0), GalleryItemGroup).Tag Then
                RaiseEvent DocumentFocusChanged(oldselectedgroup, DirectCast(selectedGroup(0), GalleryItemGroup).Tag)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub
    ''' <summary>
    ''' Returns the document that had the focus before a change: the last selected group's document,
    ''' otherwise the pressed page's document, otherwise Nothing.
    ''' </summary>
    Private Function GetPreviousFocusedDocument() As DocDetails
        Try
            If selectedGroup.Count = 0 Then
                If selectedItem Is Nothing Then
                    Return Nothing
                Else
                    Return DirectCast(selectedItem.GalleryGroup.Tag, DocDetails)
                End If
            Else
                Return DirectCast(DirectCast(selectedGroup(selectedGroup.Count - 1), GalleryItemGroup).Tag, DocDetails)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Unchecks pages only in the selected documents; pages checked elsewhere stay checked.
    ''' ClearSelectionAll walks every group instead.
    ''' </summary>
    Public Sub ClearSelection()
        Try
            For i As Int32 = 0 To selectedGroup.Count - 1
                Dim checkeditems As List(Of GalleryItem) = DirectCast(selectedGroup(i), GalleryItemGroup).GetCheckedItems
                For Each checkeditem As GalleryItem In checkeditems
                    checkeditem.Checked = False
                Next
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub

    Public Sub ClearSelectionAll()
        Try

            For i As Int32 = 0 To mainGallery.Gallery.Groups.Count - 1
                Dim checkeditems As List(Of GalleryItem) = mainGallery.Gallery.Groups(i).GetCheckedItems
                For Each checkeditem As GalleryItem In checkeditems
                    checkeditem.Checked = False
                Next
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Checks and focuses the page PageId in document DocId and makes that document the only
    ''' selected one. Unlike SetDocumentFocus, it raises no event. When no match exists, only the
    ''' unchecking has happened.
    ''' </summary>
    Public Sub SetPageFocus(ByVal DocId As Integer, ByVal PageId As Integer)
        Try
            ClearSelection()
            For i As Int32 = 0 To mainGallery.Gallery.Groups.Count - 1
                If DocId = DirectCast(mainGallery.Gallery.Groups(i).Tag, DocDetails).DocId Then
                    For j As Int32 = 0 To mainGallery.Gallery.Groups(i).Items.Count - 1
                        If PageId = DirectCast(mainGallery.Gallery.Groups(i).Items(j).Tag, PageDetails).PageId Then
                            mainGallery.Gallery.Groups(i).Items(j).Checked = True
                            selectedItem = mainGallery.Gallery.Groups(i).Items(j)
                            selectedGroup.Clear()
                            selectedGroup.Add(mainGallery.Gallery.Groups(i))
                            GetFocusedPageInfo = DirectCast(selectedItem.Tag, PageDetails)
                            CurrentPagePosition = mainGallery.Gallery.Groups(i).Items.IndexOf(selectedItem) + 1
                            GetFocusedDocInfo = mainGallery.Gallery.Groups(i).Tag
                            mainGallery.Invalidate()
                            Exit Sub
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Makes the first group with DocId the only selected document, focuses it, and raises
    ''' DocumentFocusChanged with no previous document; pages in the old selection are unchecked
    ''' first.
    ''' </summary>
    Public Sub SetDocumentFocus(ByVal DocId As Integer)
        Try
            ClearSelection()
            For i As Int32 = 0 To mainGallery.Gallery.Groups.Count - 1
                If DocId = DirectCast(mainGallery.Gallery.Groups(i).Tag, DocDetails).DocId Then
                    selectedGroup.Clear()
                    selectedGroup.Add(mainGallery.Gallery.Groups(i))
                    GetFocusedDocInfo = mainGallery.Gallery.Groups(i).Tag
                    mainGallery.Invalidate()
                    RaiseEvent DocumentFocusChanged(Nothing, DirectCast(selectedGroup(0), GalleryItemGroup).Tag)
                    Exit For
                End If
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Reports focus and paste state after each mouse release, then ResetObjects ends any press or
    ''' drag state.
    ''' </summary>
    Private Sub mainGallery_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mainGallery.MouseUp
        Try
            CallFocuseChangeEvent()
            ResetObjects()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Moves dragged pages to the drop point. It picks the order values on either side of the
    ''' point, removes the pages' child rows, adds them again under the target document with orders
    ''' spaced inside that gap, and rebuilds the gallery on the target. Only lists of gallery items,
    ''' which MouseMove starts, are accepted, and a drop outside any document changes nothing.
    ''' </summary>
    Private Sub mainGallery_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles mainGallery.DragDrop
        Try
            If Not e.Data.GetDataPresent(GetType(List(Of GalleryItem))) Then
                Exit Sub
            End If
            Dim items As List(Of GalleryItem) = TryCast(e.Data.GetData(GetType(List(Of GalleryItem))), List(Of GalleryItem))

            Dim gallery As GalleryControl = CType(sender, GalleryControl)
            Dim hitInfo As RibbonHitInfo = gallery.CalcHitInfo(gallery.PointToClient(New Point(e.X, e.Y)))

            ' The group under the pointer, which is the target document.
            Dim sourceGroup As GalleryItemGroup = hitInfo.GalleryItemGroup
            If hitInfo.InGalleryItem = True Or hitInfo.InGalleryGroup = True Then
                Dim ItemIndex As Integer
                ItemIndex = sourceGroup.Items.IndexOf(hitInfo.GalleryItem)
                ' IndexOf gives -1 when the pointer is over the group's empty area rather than an
                ' item.
                If ItemIndex = Integer.MinValue Then
                    ItemIndex = -1
                End If
                Dim nexord As Double, previousord As Double

                ' Dropped on empty area after the pages: the gap runs from the last page's order
                ' to one more, for example 5 to 6.
                If ItemIndex = -1 AndAlso hitInfo.GalleryItemGroup.Items.Count > 0 Then

                    previousord = DirectCast(hitInfo.GalleryItemGroup.Items(hitInfo.GalleryItemGroup.Items.Count - 1).Tag, PageDetails).OrderId
                    nexord = previousord + 1
                ElseIf ItemIndex = -1 AndAlso hitInfo.GalleryItemGroup.Items.Count = 0 Then
                    previousord = 1
                    nexord = previousord + 1
                Else
                    ' Unless mainGallery.MoveIndex is 1, the hit index steps back by one, so the
                    ' pages go between the hit item and the one before it; otherwise they go
                    ' between the hit item and the one after it. With orders 1 to 5 and the fourth
                    ' item hit, stepping back gives the gap 3 to 4.
                    If Not mainGallery.MoveIndex = 1 Then
                        ItemIndex = ItemIndex - 1
                    End If
                    ' The first item was hit and the index stepped back: the gap ends at the first
                    ' page's order and starts one below it.
                    If ItemIndex = -1 Then
                        If hitInfo.GalleryItemGroup.Items.Count > 0 Then
                            nexord = DirectCast(hitInfo.GalleryItemGroup.Items(0).Tag, PageDetails).OrderId
                            previousord = nexord - 1
                        Else
                            previousord = 1
                            nexord = previousord + 1
                        End If
                    ElseIf ItemIndex = -2 Then
                        previousord = 1
                        nexord = previousord + 1
                    Else
                        previousord = DirectCast(hitInfo.GalleryItemGroup.Items(ItemIndex).Tag, PageDetails).OrderId
                        ' When the gap starts at the last page, it ends one above that page's
                        ' order.
                        If ItemIndex + 1 = hitInfo.GalleryItemGroup.Items.Count Then
                            nexord = previousord + 1
                        Else
                            nexord = DirectCast(hitInfo.GalleryItemGroup.Items(ItemIndex + 1).Tag, PageDetails).OrderId
                        End If
                    End If
                End If

                ' The dragged rows are removed before being added again, so a page dropped inside
                ' its own document is only reordered, not duplicated. The filter quotes the key,
                ' for example PAGEID='12'.
                For i As Int16 = 0 To items.Count - 1
                    Dim removeitem As DataRow() = ds.Tables(ChildTableName).Select(ChildTablePKName & "='" & DirectCast(items(i).Tag, PageDetails).PageId & "'")
                    If removeitem.Count > 0 Then
                        ds.Tables(ChildTableName).Rows.Remove(removeitem(0))
                    End If
                Next

                ' Evenly spaced orders strictly inside the gap: between 2 and 3 with three pages
                ' the interval is 0.25, which gives 2.25, 2.5 and 2.75.
                Dim interval As Double = (nexord - previousord) / (items.Count + 1)

                For i As Int16 = 0 To items.Count - 1
                    previousord += interval
                    Dim newrow = ds.Tables(ChildTableName).NewRow
                    newrow(PageOrderFieldName) = previousord
                    newrow(MasterTablePKName) = DirectCast(hitInfo.GalleryItemGroup.Tag, DocDetails).DocId
                    newrow(ChildTablePKName) = DirectCast(items(i).Tag, PageDetails).PageId
                    newrow(FileNameFieldName) = DirectCast(items(i).Tag, PageDetails).FileName
                    ds.Tables(ChildTableName).Rows.Add(newrow)
                Next
                ' Accepting makes the removals and additions final before the rebuild reads the
                ' table.
                ds.Tables(ChildTableName).AcceptChanges()
                FillGallery(SelectDocPosition.Custom, DirectCast(hitInfo.GalleryItemGroup.Tag, DocDetails).DocId)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            ' Runs for every drop, handled or not, so drag state and cursor are always reset.
            mainGallery.EndDrag()
            ResetObjects()
        End Try
    End Sub

    ''' <summary>
    ''' Accepts only dragged page lists. Setting gEffect rebuilds the cursor only when the effect
    ''' changes. The gallery scrolls toward the item under the pointer, and the custom cursor is
    ''' reapplied on every move because GiveFeedback turns off the default cursors.
    ''' </summary>
    Private Sub mainGallery_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles mainGallery.DragOver
        If e.Data.GetDataPresent(GetType(List(Of GalleryItem))) Then
            e.Effect = DragDropEffects.Move
            gEffect = eEffect.Move
        Else
            e.Effect = DragDropEffects.None
            gEffect = eEffect.No
        End If
        mainGallery.BeginDrag()
        mainGallery.Invalidate()
        mainGallery.Gallery.ScrollTo(mainGallery.CalcHitInfo(mainGallery.PointToClient(New Point(e.X, e.Y))).GalleryItem, True)
        System.Windows.Forms.Cursor.Current = newcur
    End Sub

    ''' <summary>
    ''' Stops Windows Forms from swapping in its standard drag cursors, so the thumbnail cursor set
    ''' in DragOver stays.
    ''' </summary>
    Private Sub mainGallery_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles mainGallery.GiveFeedback
        Try
            e.UseDefaultCursors = False
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Handles selection on press. On a page, it records the press for a possible drag, reports a
    ''' document change, makes the page's document the only selected one, and snapshots the
    ''' thumbnail for the drag cursor. On a group's empty area, a plain press selects only that
    ''' document, Ctrl adds it, and Shift adds the whole range between it and the last selected
    ''' document. Ctrl and Shift together count as a plain press, because each test compares the
    ''' whole modifier state.
    ''' </summary>
    Private Sub mainGallery_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mainGallery.MouseDown
        Dim gallery As GalleryControl = CType(sender, GalleryControl)
        Dim hitInfo As RibbonHitInfo = gallery.CalcHitInfo(e.Location)

        Try

            If hitInfo.InGalleryItem Then
                dragItemHitInfo = hitInfo

                Dim oldselectedgroup As DocDetails
                oldselectedgroup = GetPreviousFocusedDocument()
                If Not oldselectedgroup Is hitInfo.GalleryItem.GalleryGroup.Tag Then
                    RaiseEvent DocumentFocusChanged(oldselectedgroup, DirectCast(hitInfo.GalleryItem.GalleryGroup.Tag, DocDetails))
                End If

                selectedItem = hitInfo.GalleryItem
                selectedGroup.Clear()
                selectedGroup.Add(hitInfo.GalleryItemGroup)
                ' The snapshot is taken now because the drag cursor is built from CurImage once
                ' the drag reaches DragOver.
                GetPicture(hitInfo.GalleryItem)
                If e.Button = MouseButtons.Right Then
                    ' The event carries the pointer in screen coordinates, not the
                    ' gallery-relative coordinates of e.
                    Dim evt As New System.Windows.Forms.MouseEventArgs(MouseButtons.Right, e.Clicks, MousePosition.X, MousePosition.Y, e.Delta)
                    RaiseEvent PerformPageRightClick(evt)
                End If
                ' Returns before the line that clears dragItemHitInfo, so this press can still
                ' start a drag.
                Exit Sub
            ElseIf hitInfo.InGalleryGroup AndAlso Not hitInfo.InGalleryItem Then
                Dim oldselectedgroup As DocDetails
                oldselectedgroup = GetPreviousFocusedDocument()
                selectedItem = Nothing
                If Not Control.ModifierKeys = Keys.Control And Not Control.ModifierKeys = Keys.Shift Then
                    selectedGroup.Clear()
                    selectedGroup.Add(hitInfo.GalleryItemGroup)
                ElseIf Control.ModifierKeys = Keys.Control Then
                    If Not selectedGroup.Contains(hitInfo.GalleryItemGroup) Then
                        selectedGroup.Add(hitInfo.GalleryItemGroup)
                    End If
                ElseIf Control.ModifierKeys = Keys.Shift Then
                    ' Range example: with document 1 selected last, Shift on document 4 adds
                    ' documents 1 through 4, skipping any already selected.
                    If selectedGroup.Count > 0 Then
                        Dim s1 = gallery.Gallery.Groups.IndexOf(hitInfo.GalleryItemGroup)
                        Dim s2 = gallery.Gallery.Groups.IndexOf(selectedGroup(selectedGroup.Count - 1))
                        Dim endindex As Int16, startindex As Int16
                        If s1 > s2 Then
                            endindex = s2
                            startindex = s1
                        Else
                            endindex = s1
                            startindex = s2
                        End If
                        For i As Int16 = endindex To startindex
                            If Not selectedGroup.Contains(gallery.Gallery.Groups(i)) Then
                                selectedGroup.Add(gallery.Gallery.Groups(i))
                            End If
                        Next
                    End If
                End If
                ' Focus moves to the pressed document even when Ctrl or Shift only added it to the
                ' selection.
                GetFocusedDocInfo = hitInfo.GalleryItemGroup.Tag
                If Not oldselectedgroup Is hitInfo.GalleryItemGroup.Tag Then
                    RaiseEvent DocumentFocusChanged(oldselectedgroup, DirectCast(hitInfo.GalleryItemGroup.Tag, DocDetails))
                End If

                If e.Button = MouseButtons.Right Then
                    Dim evt As New System.Windows.Forms.MouseEventArgs(MouseButtons.Right, e.Clicks, MousePosition.X, MousePosition.Y, e.Delta)
                    RaiseEvent PerformDocumentRightClick(evt)
                End If
            End If

            ' A press outside any page cannot start a drag.
            dragItemHitInfo = Nothing
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Starts a drag once the left button moves outside the system drag rectangle around the press
    ''' point, with no modifier keys held and at least one page checked. The dragged data is the
    ''' checked pages of the whole gallery. With a 4 by 4 drag size, the pointer must leave the
    ''' square reaching two pixels either side of the press point.
    ''' </summary>
    Private Sub mainGallery_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mainGallery.MouseMove
        If e.Button = MouseButtons.Left AndAlso Control.ModifierKeys = Keys.None AndAlso dragItemHitInfo IsNot Nothing Then
            Dim dragSize As Size = SystemInformation.DragSize
            Dim dragRect As New Rectangle(dragItemHitInfo.HitPoint.X - dragSize.Width \ 2, dragItemHitInfo.HitPoint.Y - dragSize.Height \ 2, dragSize.Width, dragSize.Height)
            If Not dragRect.Contains(e.Location) AndAlso dragItemHitInfo.Gallery.GetCheckedItems.Count > 0 Then
                mainGallery.DoDragDrop(dragItemHitInfo.Gallery.GetCheckedItems, DragDropEffects.Move)
                dragItemHitInfo = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws selection marks over the gallery client after it paints: a frame across the client's
    ''' full width around each selected document, an orange and white frame around checked pages,
    ''' and a gray border with a four-line shadow below and to the right of the other pages. Layout
    ''' bounds are in mainGallery coordinates, so each rectangle is converted to screen coordinates
    ''' and then into the client's.
    ''' </summary>
    Private Sub mainGallery_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim galleryViewInfo = TryCast(GetType(GalleryControlGallery).GetProperty("ViewInfo", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(mainGallery.Gallery, Nothing), GalleryControlGalleryViewInfo)

        For i As Int32 = 0 To galleryViewInfo.Groups.Count - 1
            Dim groupViewInfo = galleryViewInfo.Groups(i)
            Dim gr As Rectangle = mainGallery.RectangleToScreen(galleryViewInfo.Groups(i).Bounds)
            Dim sen As GalleryControlClient = TryCast(sender, GalleryControlClient)
            Dim scGroupB As Rectangle = sen.RectangleToClient(gr)

            If selectedGroup.Contains(groupViewInfo.Group) Then
                Dim vs = sen.VerticalScroll
                ' The frame spans the full client width rather than following the group's own
                ' bounds.
                scGroupB = New Rectangle(scGroupB.X, scGroupB.Y, sen.Bounds.Width - 1, scGroupB.Height)
                e.Graphics.DrawRectangle(pnDoc, scGroupB)
            End If
            For j As Int32 = 0 To groupViewInfo.Items.Count - 1
                Dim itemViewInfo = groupViewInfo.Items(j)
                Dim scItemB As Rectangle
                If itemViewInfo.Item.Checked Then
                    gr = mainGallery.RectangleToScreen(itemViewInfo.ImageContentBounds)
                    scItemB = sen.RectangleToClient(gr)
                    e.Graphics.DrawRectangle(pnPage, scItemB)
                    ' The 1-pixel white line is drawn on the same rectangle, so it runs through
                    ' the centre of the wider orange line.
                    e.Graphics.DrawRectangle(Pens.White, New Rectangle(scItemB.X, scItemB.Y, scItemB.Width, scItemB.Height))
                Else
                    gr = mainGallery.RectangleToScreen(itemViewInfo.ImageContentBounds)
                    scItemB = sen.RectangleToClient(gr)
                    e.Graphics.DrawRectangle(Pens.DimGray, scItemB)
                    Dim br As Int16 = 4
                    br = 0
                    ' Shadow lines fade from dim gray to light gray at offsets 0 to 3 pixels below
                    ' the image, then the same to its right.
                    e.Graphics.DrawLine(Pens.DimGray, New Point(scItemB.X + br, scItemB.Y + scItemB.Height + br), New Point(scItemB.X + scItemB.Width + br, scItemB.Y + scItemB.Height + br))
                    br += 1
                    e.Graphics.DrawLine(Pens.Gray, New Point(scItemB.X + br, scItemB.Y + scItemB.Height + br), New Point(scItemB.X + scItemB.Width + br, scItemB.Y + scItemB.Height + br))
                    br += 1
                    e.Graphics.DrawLine(Pens.Silver, New Point(scItemB.X + br, scItemB.Y + scItemB.Height + br), New Point(scItemB.X + scItemB.Width + br, scItemB.Y + scItemB.Height + br))
                    br += 1
                    e.Graphics.DrawLine(Pens.LightGray, New Point(scItemB.X + br, scItemB.Y + scItemB.Height + br), New Point(scItemB.X + scItemB.Width + br, scItemB.Y + scItemB.Height + br))

                    br = 0
                    e.Graphics.DrawLine(Pens.DimGray, New Point(scItemB.X + scItemB.Width, scItemB.Y + br), New Point(scItemB.X + scItemB.Width, scItemB.Y + scItemB.Height + br))
                    br += 1
                    e.Graphics.DrawLine(Pens.Gray, New Point(scItemB.X + scItemB.Width + br, scItemB.Y + br), New Point(scItemB.X + scItemB.Width + br, scItemB.Y + scItemB.Height + br))
                    br += 1
                    e.Graphics.DrawLine(Pens.Silver, New Point(scItemB.X + scItemB.Width + br, scItemB.Y + br), New Point(scItemB.X + scItemB.Width + br, scItemB.Y + scItemB.Height + br))
                    br += 1
                    e.Graphics.DrawLine(Pens.LightGray, New Point(scItemB.X + scItemB.Width + br, scItemB.Y + br), New Point(scItemB.X + scItemB.Width + br, scItemB.Y + scItemB.Height + br))
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' The Paint and gallery click handlers are attached here to the first GalleryControlClient
    ''' child, because those events come from the inner client and its gallery rather than from
    ''' mainGallery itself.
    ''' </summary>
    Private Sub DVViewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each panel As Control In mainGallery.Controls
            If TypeOf panel Is GalleryControlClient Then
                AddHandler panel.Paint, AddressOf mainGallery_Paint
                AddHandler CType(panel, GalleryControlClient).Gallery.ItemClick, AddressOf mainGallery_Gallery_ItemClick
                AddHandler CType(panel, GalleryControlClient).Gallery.ItemDoubleClick, AddressOf mainGallery_Gallery_ItemDoubleClick
                AddHandler CType(panel, GalleryControlClient).Gallery.MarqueeSelectionCompleted, AddressOf mainGallery_Gallery_MarqueeSelectionCompleted
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Deletes one child row by key through the default view and accepts at once, so the row is
    ''' gone from Rows; the gallery changes only at the next FillGallery. The row filter stays on
    ''' the default view.
    ''' </summary>
    Private Sub DeleteGalleryItem(ByVal PageId As Integer)
        Try
            ds.Tables(ChildTableName).DefaultView.RowFilter = ChildTablePKName & "=" & PageId & ""
            If ds.Tables(ChildTableName).DefaultView.Count > 0 Then
                ds.Tables(ChildTableName).DefaultView.Delete(0)
                ds.Tables(ChildTableName).AcceptChanges()
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the pressed page and every page after it in the last selected document, working from
    ''' the end backwards and dropping each file's cached thumbnails. It then rebuilds on that
    ''' document and clears page focus. With six pages and the third pressed, indexes 5 down to 2
    ''' are deleted and two pages remain.
    ''' </summary>
    Public Sub DeletePagesTillEnd()
        Try
            If selectedGroup.Count > 0 And Not selectedItem Is Nothing Then
                Dim firstitem As Int16 = DirectCast(selectedGroup(selectedGroup.Count - 1), DevExpress.XtraBars.Ribbon.GalleryItemGroup).Items.IndexOf(selectedItem)
                Dim lastitem As Int32 = DirectCast(selectedGroup(selectedGroup.Count - 1), DevExpress.XtraBars.Ribbon.GalleryItemGroup).Items.Count - 1

                For i As Int32 = lastitem To firstitem Step -1
                    DeleteGalleryItem(DirectCast(DirectCast(selectedGroup(selectedGroup.Count - 1), DevExpress.XtraBars.Ribbon.GalleryItemGroup).Items(i).Tag, PageDetails).PageId)
                    'delete old thumbnail
                    ThumbnailHelper.Default.ClearSelectedThumbnails(DirectCast(DirectCast(selectedGroup(selectedGroup.Count - 1), DevExpress.XtraBars.Ribbon.GalleryItemGroup).Items(i).Tag, PageDetails).FileName)
                Next
            End If
            ' Rebuilds even when nothing was deleted, selecting the same document.
            FillGallery(SelectDocPosition.Custom, DirectCast(DirectCast(selectedGroup(selectedGroup.Count - 1), DevExpress.XtraBars.Ribbon.GalleryItemGroup).Tag, DocDetails).DocId)
            Dim cnt As Int32 = DirectCast(selectedGroup(selectedGroup.Count - 1), DevExpress.XtraBars.Ribbon.GalleryItemGroup).Items.Count
            GetFocusedPageInfo = Nothing
            CurrentPagePosition = -1
            mainGallery.Invalidate()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes one master row by key and accepts at once; with the relation in place, any page rows
    ''' of that document are deleted with it.
    ''' </summary>
    Private Sub DeleteEmptyDocument(ByVal pk As Integer)
        Try
            For i As Int16 = ds.Tables(MasterTableName).Rows.Count - 1 To 0 Step -1
                If ds.Tables(MasterTableName).Rows(i)(MasterTablePKName) = pk Then
                    Application.DoEvents()
                    ds.Tables(MasterTableName).Rows(i).Delete()
                    ds.Tables(MasterTableName).AcceptChanges()
                    Application.DoEvents()
                    Exit For
                End If
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub
    ''' <summary>
    ''' Deletes each document that has no pages. Each DeleteDocument call rebuilds the gallery and
    ''' raises DataSourceChanged, so the event fires once per empty document. Walking backwards
    ''' keeps the loop valid: the rebuilt gallery lacks only the group just removed, so every lower
    ''' index still points at the same document.
    ''' </summary>
    Public Sub DeleteAllEmptyDocument()
        Try
            For i As Int32 = mainGallery.Gallery.Groups.Count - 1 To 0 Step -1
                If mainGallery.Gallery.Groups(i).Items.Count = 0 Then
                    DeleteDocument(DirectCast(mainGallery.Gallery.Groups(i).Tag, DocDetails).DocId)
                End If
            Next

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            ds.Tables(MasterTableName).AcceptChanges()
            OptimizeMemory()
        End Try
    End Sub
    ''' <summary>
    ''' Deletes every checked page in every document and drops their cached thumbnails. It then
    ''' rebuilds the focused document and, when one exists, selects and checks the page that stood
    ''' just before the focused one. That page is looked up while the gallery still shows the old
    ''' items.
    ''' </summary>
    Public Sub DeleteSelectedPages()
        Try
            Dim newSelectedItem As GalleryItem = Nothing
            For i As Int32 = mainGallery.Gallery.Groups.Count - 1 To 0 Step -1
                Dim checkeditems As List(Of GalleryItem) = mainGallery.Gallery.Groups(i).GetCheckedItems
                Dim j As Int32 = 0
                For j = checkeditems.Count - 1 To 0 Step -1
                    DeleteGalleryItem(DirectCast(checkeditems(j).Tag, PageDetails).PageId)
                    'delete old thumbnail
                    ThumbnailHelper.Default.ClearSelectedThumbnails(DirectCast(checkeditems(j).Tag, PageDetails).FileName)
                Next
                Dim cnt = checkeditems.Count
                RaiseEvent SelectedPagesDeleted(checkeditems)
            Next
            ' CurrentPagePosition is read here, before it is reset; with the second page focused,
            ' this asks for index 0, the first page.
            newSelectedItem = GetPageByIndexID(GetFocusedDocInfo.DocId, CurrentPagePosition - 2)
            GetFocusedPageInfo = Nothing
            CurrentPagePosition = -1
            ds.Tables(ChildTableName).AcceptChanges()
            If Not newSelectedItem Is Nothing Then
                FillGallery(SelectDocPosition.Custom, GetFocusedDocInfo.DocId, DirectCast(newSelectedItem.Tag, PageDetails).PageId)
                ' selectedItem here is the item FillGallery picked, which it leaves unchecked.
                selectedItem.Checked = True
                mainGallery.Invalidate()
            Else
                FillGallery(SelectDocPosition.Custom, GetFocusedDocInfo.DocId)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub
    ''' <summary>
    ''' Deletes child rows by key. Rows.Find needs a primary key on the child table, and Rows.Remove
    ''' takes rows out at once. The rebuild then goes back to the first document.
    ''' </summary>
    Public Sub DeletePages(ByVal pages As ArrayList)
        Try
            For i As Int32 = 0 To pages.Count - 1
                Dim row = ds.Tables(ChildTableName).Rows.Find(pages(i))
                If Not row Is Nothing Then
                    'delete local cached thumbnail
                    ThumbnailHelper.Default.ClearSelectedThumbnails(row.Item(Me.FileNameFieldName))
                    ds.Tables(ChildTableName).Rows.Remove(row)
                End If
            Next
            FillGallery(SelectDocPosition.MoveFirst)
            GetFocusedPageInfo = Nothing
            CurrentPagePosition = -1
            ds.Tables(ChildTableName).AcceptChanges()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub
    ''' <summary>
    ''' Deletes each listed document with its pages, rebuilds on the first document and, if any row
    ''' was removed, raises DataSourceChanged. Each delete is accepted at once, which takes the row
    ''' out of Rows, so walking rows backwards keeps the unvisited indexes valid. Ids with no rows
    ''' change nothing.
    ''' </summary>
    Public Sub DeleteDocument(ByVal DocIdList As ArrayList)
        Dim blnchanged As Boolean = False
        Try
            For i As Int32 = DocIdList.Count - 1 To 0 Step -1
                For cnt As Int32 = ds.Tables(ChildTableName).Rows.Count - 1 To 0 Step -1
                    If ds.Tables(ChildTableName).Rows(cnt).Item(MasterTablePKName) = DocIdList(i) Then
                        'delete local cached thumbnail
                        ThumbnailHelper.Default.ClearSelectedThumbnails(ds.Tables(ChildTableName).Rows(cnt).Item(Me.FileNameFieldName))
                        ds.Tables(ChildTableName).Rows(cnt).Delete()
                        ds.Tables(ChildTableName).AcceptChanges()
                        blnchanged = True
                    End If
                Next
                For cnt As Int32 = ds.Tables(MasterTableName).Rows.Count - 1 To 0 Step -1
                    If ds.Tables(MasterTableName).Rows(cnt).Item(MasterTablePKName) = DocIdList(i) Then
                        ds.Tables(MasterTableName).Rows(cnt).Delete()
                        ds.Tables(MasterTableName).AcceptChanges()
                        blnchanged = True
                        Exit For
                    End If
                Next
            Next
            FillGallery(SelectDocPosition.MoveFirst)
            If blnchanged Then
                RaiseEvent DataSourceChanged(ActionViewMode.ThumbnailView)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub
    ''' <summary>
    ''' Single-id form that wraps the id in a list for the list form, so it also rebuilds and raises
    ''' DataSourceChanged.
    ''' </summary>
    Public Sub DeleteDocument(ByVal DocId As Integer)
        Dim DocList As New ArrayList
        Try
            DocList.Add(DocId)
            DeleteDocument(DocList)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            DocList = Nothing
            OptimizeMemory()
        End Try
    End Sub
    ''' <summary>
    ''' Deletes every selected document with its pages, then rebuilds on the first document. It does
    ''' the same row work as DeleteDocument but raises no DataSourceChanged.
    ''' </summary>
    Public Sub DeleteSelectedDocuments()
        Try
            For i As Int32 = selectedGroup.Count - 1 To 0 Step -1
                ' An empty document needs only its master row removed.
                If DirectCast(selectedGroup(i), GalleryItemGroup).Items.Count = 0 Then
                    DeleteEmptyDocument(DirectCast(DirectCast(selectedGroup(i), GalleryItemGroup).Tag, DocDetails).DocId)
                Else
                    Dim thisDocId As Integer = DirectCast(DirectCast(selectedGroup(i), GalleryItemGroup).Tag, DocDetails).DocId
                    For cnt As Int16 = ds.Tables(ChildTableName).Rows.Count - 1 To 0 Step -1
                        If ds.Tables(ChildTableName).Rows(cnt).Item(MasterTablePKName) = thisDocId Then
                            'delete local cached thumbnail
                            ThumbnailHelper.Default.ClearSelectedThumbnails(ds.Tables(ChildTableName).Rows(cnt).Item(Me.FileNameFieldName))
                            ds.Tables(ChildTableName).Rows(cnt).Delete()
                            ds.Tables(ChildTableName).AcceptChanges()
                        End If
                    Next
                    For cnt As Int16 = ds.Tables(MasterTableName).Rows.Count - 1 To 0 Step -1
                        If ds.Tables(MasterTableName).Rows(cnt).Item(MasterTablePKName) = thisDocId Then
                            ds.Tables(MasterTableName).Rows(cnt).Delete()
                            ds.Tables(MasterTableName).AcceptChanges()
                            Exit For
                        End If
                    Next
                End If
            Next
            FillGallery(SelectDocPosition.MoveFirst)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Same field layout as the Win32 ICONINFO structure, so it can be copied to unmanaged memory
    ''' for CreateIconIndirect. fIcon False makes a cursor, for which the hotspot fields count.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Private Structure IconInfo
        Dim fIcon As Boolean
        Dim xHotspot As Int32
        Dim yHotspot As Int32
        Dim hbmMask As IntPtr
        Dim hbmColor As IntPtr
    End Structure

    ''' <summary>
    ''' Makes a cursor from the bitmap at its own size. Mask and colour are both taken from the
    ''' bitmap with a transparent background. The structure is copied to unmanaged memory for the
    ''' call and freed straight after. The bitmaps are deleted because the system copies them into
    ''' the icon. The returned Cursor wraps the handle, which the gEffect setter destroys when it
    ''' replaces the cursor.
    ''' </summary>
    Private Function CreateCursorNoResize(ByVal bmp As Bitmap) As Cursor
        Try
            Dim tmp As New IconInfo
            Dim ptr As IntPtr
            Dim ico As IntPtr
            tmp.xHotspot = _gHotSpotPt.X
            tmp.yHotspot = _gHotSpotPt.Y
            tmp.fIcon = False
            tmp.hbmMask = bmp.GetHbitmap(Color.FromArgb(0, 0, 0, 0))
            tmp.hbmColor = bmp.GetHbitmap(Color.FromArgb(0, 0, 0, 0))
            ptr = Marshal.AllocHGlobal(Marshal.SizeOf(tmp))
            Marshal.StructureToPtr(tmp, ptr, True)
            ico = CreateIconIndirect(ptr)
            Marshal.FreeHGlobal(ptr)
            DeleteObject(tmp.hbmMask)
            DeleteObject(tmp.hbmColor)
            Return New Cursor(ico)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' True when two or more pages are checked across all groups; counting stops as soon as a
    ''' second one is found.
    ''' </summary>
    Private ReadOnly Property IsMultiSelectedPage() As Boolean
        Get
            Dim cnt As Int16 = 0
            For i As Int32 = 0 To mainGallery.Gallery.Groups.Count - 1
                cnt += mainGallery.Gallery.Groups(i).GetCheckedItems.Count
                If cnt > 1 Then
                    Exit For
                End If
            Next
            If cnt >= 2 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Stores in CurImage a picture of the item at its on-screen size, stacked three times when
    ''' several pages are checked, so the drag cursor shows either one page or a pile. The previous
    ''' picture is disposed first.
    ''' </summary>
    Private Sub GetPicture(ByVal item As GalleryItem)
        Try
            Dim itemViewInfo As GalleryItemViewInfo = GetItemViewInfo(item)
            Dim scItemB As Rectangle
            scItemB = mainGallery.RectangleToScreen(itemViewInfo.ImageContentBounds)
            Using itemImage As Image = CreateItemImage(item)
                Dim NewImage As Bitmap = Copy(itemImage, scItemB, IsMultiSelectedPage)
                If CurImage IsNot Nothing Then
                    CurImage.Dispose()
                End If
                CurImage = NewImage
            End Using
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Paints the skin's popup gallery button element as a background and stretches the item's
    ''' thumbnail over it, at the size the item has on screen; only the width and height of the
    ''' converted bounds are used.
    ''' </summary>
    Protected Function CreateItemImage(ByVal item As GalleryItem) As Image
        Dim element As SkinElement = RibbonSkins.GetSkin(DevExpress.LookAndFeel.UserLookAndFeel.Default.ActiveLookAndFeel)(RibbonSkins.SkinPopupGalleryPopupButton)
        Dim itemViewInfo As GalleryItemViewInfo = GetItemViewInfo(item)
        Dim scItemB As Rectangle
        scItemB = mainGallery.RectangleToScreen(itemViewInfo.ImageContentBounds)
        Dim res As New Bitmap(scItemB.Width, scItemB.Height, Imaging.PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(res)
            Using cache As New GraphicsCache(g)
                ObjectPainter.DrawObject(cache, SkinElementPainter.Default, New SkinElementInfo(element, New Rectangle(0, 0, scItemB.Width, scItemB.Height)))
                g.DrawImage(item.Image, New Rectangle(0, 0, scItemB.Width, scItemB.Height))
            End Using
        End Using
        Return res
    End Function

    ''' <summary>
    ''' Returns a copy drawn through a colour matrix whose alpha factor is Transparancy divided by
    ''' 255, with every other channel passed through unchanged. VB's / operator is floating-point
    ''' division, so 150 gives about 0.59 rather than 0.
    ''' </summary>
    Private Function ImageTransp(ByVal _gImage As Bitmap) As Bitmap
        Try
            Dim NewImage As New Bitmap(_gImage.Width, _gImage.Height)
            Dim imgAttributes As New Imaging.ImageAttributes
            Dim matrix As Imaging.ColorMatrix = New Imaging.ColorMatrix
            matrix.Matrix33 = Transparancy / 255
            imgAttributes.SetColorMatrix(matrix)
            Using Graphic As Graphics = Graphics.FromImage(NewImage)
                Graphic.DrawImage(_gImage, New Rectangle(0, 0, _gImage.Width, _gImage.Height), 0, 0, _gImage.Width, _gImage.Height, GraphicsUnit.Pixel, imgAttributes)
            End Using
            Return NewImage
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Redraws the source at the section's size; the section's position is not used. For several
    ''' pages, the canvas is 10 pixels larger in each direction and the image is drawn at offsets 0,
    ''' 5 and 10, with the last on top.
    ''' </summary>
    Private Function Copy(ByVal srcBitmap As Bitmap, ByVal section As Rectangle, ByVal multiselect As Boolean) As Bitmap
        Try
            If multiselect Then
                Dim bmp As New Bitmap(section.Width + 10, section.Height + 10)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.DrawImage(srcBitmap, 0, 0, section.Width, section.Height)
                    g.DrawImage(srcBitmap, 5, 5, section.Width, section.Height)
                    g.DrawImage(srcBitmap, 10, 10, section.Width, section.Height)
                End Using
                Return bmp
            End If
            Dim tmpBmp As New Bitmap(section.Width, section.Height)
            Using g As Graphics = Graphics.FromImage(tmpBmp)
                g.DrawImage(srcBitmap, 0, 0, section.Width, section.Height)
            End Using
            Return tmpBmp
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return Nothing
        End Try
    End Function

    Public Enum eEffect As Integer
        No = 0
        Move = 1
        Copy = 2
    End Enum

    Private _gEffect As eEffect = eEffect.No

    ''' <summary>
    ''' Changing the effect rebuilds the drag cursor from CurImage, with Icon2 for Move and Icon1
    ''' otherwise, then destroys the old cursor. Setting the same value again does nothing, so
    ''' DragOver can set it on every move.
    ''' </summary>
    Private Property gEffect() As eEffect
        Get
            Return _gEffect
        End Get
        Set(ByVal value As eEffect)
            If _gEffect <> value Then
                _gEffect = value
                Dim oldcur As Cursor = newcur
                If _gEffect = eEffect.Move Then
                    newcur = CreateCursor(ImageTransp(CurImage), True)
                Else
                    newcur = CreateCursor(ImageTransp(CurImage), False)
                End If
                If oldcur IsNot Nothing Then
                    DestroyIcon(oldcur.Handle)
                    oldcur.Dispose()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Draws the effect icon on a copy of the image, with the icon's top-left corner at the hotspot
    ''' a third of the way across and a quarter of the way down, and turns the result into a cursor.
    ''' For a 100 by 130 image, 33.3 and 32.5 round to the point (33, 32).
    ''' </summary>
    Private Function CreateCursor(ByVal image As Image, ByVal move As Boolean) As Cursor
        Try
            Using newbmp As New Bitmap(image)
                Using g As Graphics = Graphics.FromImage(newbmp)
                    _gHotSpotPt = New Point(image.Width / 3, image.Height / 4)
                    If move = True Then
                        g.DrawIcon(My.Resources.Icon2, _gHotSpotPt.X, _gHotSpotPt.Y)
                    Else
                        g.DrawIcon(My.Resources.Icon1, _gHotSpotPt.X, _gHotSpotPt.Y)
                    End If
                    ' Returning inside the Using blocks still disposes the copy, which the cursor
                    ' no longer needs because the system copied its bitmaps.
                    Return CreateCursorNoResize(newbmp)
                End Using
            End Using
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Argument of FocusChanged: where the selection is and whether paste applies there.
    ''' </summary>
    Public Class FocusArg
        Public FocusOn As SelectionOn
        Public PasteState As Boolean
    End Class

    ''' <summary>
    ''' Tag of each page item. OrderId is a Double so that new pages can take values between two
    ''' neighbours; the caption number shows the page's position, not its OrderId.
    ''' </summary>
    Public Class PageDetails
        Public PageId As Integer
        Public DocId As Integer
        Public OrderId As Double
        Public FileName As String
    End Class

    ''' <summary>
    ''' Tag of each document group; OrderId sorts documents the same way page orders sort pages.
    ''' </summary>
    Public Class DocDetails
        Public DocId As Integer
        Public OrderId As Double
        Public DocName As String
    End Class

    ''' <summary>
    ''' Moves the pressed page and every page after it in the focused document into a new document
    ''' with key pk and name docname. The new master row gets an order one above the last
    ''' document's, so the new document lands at the end. The moved pages are renumbered 1, 2, 3 in
    ''' their old order, and the gallery is rebuilt with the last document selected.
    ''' </summary>
    Public Sub SplitDocumentFromSelectedPage(ByVal pk As Integer, ByVal docname As String)
        Try
            If Not selectedItem Is Nothing Then
                Dim oldgalleryItemGroup = GetFocusedDocument
                If oldgalleryItemGroup Is Nothing Then
                    Exit Sub
                End If
                Dim newRow As DataRow
                Dim itemFromIndex As Int16 = oldgalleryItemGroup.Items.IndexOf(selectedItem)
                newRow = ds.Tables(MasterTableName).NewRow
                newRow(MasterTablePKName) = pk
                newRow(DocOrderFieldName) = DirectCast(mainGallery.Gallery.Groups(mainGallery.Gallery.Groups.Count - 1).Tag, DocDetails).OrderId + 1
                newRow(DocFieldName) = docname
                ' The master row is added before its pages, because the relation's constraint
                ' requires the document to exist first.
                ds.Tables(MasterTableName).Rows.Add(newRow)
                Dim selectedPages As DataTable = New DataTable
                selectedPages = ds.Tables(ChildTableName).Clone
                ' Sorting the clone by page order keeps the moved pages' relative order when they
                ' are added again.
                selectedPages.DefaultView.Sort = PageOrderFieldName

                For i As Int32 = itemFromIndex To oldgalleryItemGroup.Items.Count - 1
                    Dim row2 = selectedPages.NewRow
                    row2(MasterTablePKName) = pk
                    row2(ChildTablePKName) = DirectCast(oldgalleryItemGroup.Items(i).Tag, PageDetails).PageId
                    row2(PageOrderFieldName) = DirectCast(oldgalleryItemGroup.Items(i).Tag, PageDetails).OrderId
                    row2(FileNameFieldName) = DirectCast(oldgalleryItemGroup.Items(i).Tag, PageDetails).FileName
                    selectedPages.Rows.Add(row2)
                Next

                ' Pages are removed from the end back to the pressed page; each DeleteGalleryItem
                ' call accepts at once.
                For i As Int32 = oldgalleryItemGroup.Items.Count - 1 To itemFromIndex Step -1
                    DeleteGalleryItem(DirectCast(oldgalleryItemGroup.Items(i).Tag, PageDetails).PageId)
                Next

                For i As Int32 = 0 To selectedPages.DefaultView.Count - 1
                    Dim drpages = ds.Tables(ChildTableName).NewRow
                    drpages(MasterTablePKName) = pk
                    drpages(ChildTablePKName) = selectedPages.DefaultView.Item(i).Row(ChildTablePKName)
                    ' With five pages and the third pressed, the moved pages get orders 1, 2 and 3
                    ' in the new document.
                    drpages(PageOrderFieldName) = i + 1
                    drpages(FileNameFieldName) = selectedPages.DefaultView.Item(i).Row(FileNameFieldName)
                    ds.Tables(ChildTableName).Rows.Add(drpages)
                Next
                selectedPages.Dispose()
                ds.Tables(ChildTableName).AcceptChanges()
                ds.Tables(MasterTableName).AcceptChanges()
                Dim cnt As Int16 = oldgalleryItemGroup.Items.Count
                FillGallery(SelectDocPosition.MoveLast)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub

    Public Enum MergeTo As Integer
        MovePrevious = 0
        MoveNext = 1
    End Enum

    ''' <summary>
    ''' All pages of the focused document are appended to the previous document, or put before the next document's pages. The emptied
    ''' source document row stays in the master table; DeleteAllEmptyDocument removes such empty
    ''' groups.
    ''' </summary>
    Public Sub MergeDocument(ByVal PrevNext As MergeTo)
        Try
            Dim newdoc As Integer
            Dim newItemFromIndex As Int16
            Dim galleryItemGroup = GetFocusedDocument
            If galleryItemGroup Is Nothing Then
                Exit Sub
            End If
            ' Nothing happens for the first document with MovePrevious or the last document with
            ' MoveNext.
            Dim groupId As Int16 = mainGallery.Gallery.Groups.IndexOf(galleryItemGroup)
            If PrevNext = MergeTo.MovePrevious Then
                If groupId <= 0 Then
                    Exit Sub
                Else
                    newdoc = DirectCast(mainGallery.Gallery.Groups(groupId - 1).Tag, DocDetails).DocId
                    newItemFromIndex = groupId - 1
                End If
            Else
                If groupId >= mainGallery.Gallery.Groups.Count - 1 Then
                    Exit Sub
                Else
                    newdoc = DirectCast(mainGallery.Gallery.Groups(groupId + 1).Tag, DocDetails).DocId
                    newItemFromIndex = groupId + 1
                End If
            End If

            Dim olddoc As Integer = DirectCast(mainGallery.Gallery.Groups(groupId).Tag, DocDetails).DocId

            ' Copies of the source pages, sorted by their old order, are kept so their relative
            ' order survives the move.
            Dim selectedPages As DataTable = New DataTable
            selectedPages = ds.Tables(ChildTableName).Clone
            selectedPages.DefaultView.Sort = PageOrderFieldName
            Dim x As Double
            For i As Int16 = 0 To galleryItemGroup.Items.Count - 1
                Dim row2 = selectedPages.NewRow
                row2(MasterTablePKName) = newdoc
                row2(ChildTablePKName) = DirectCast(galleryItemGroup.Items(i).Tag, PageDetails).PageId
                row2(PageOrderFieldName) = DirectCast(galleryItemGroup.Items(i).Tag, PageDetails).OrderId
                row2(FileNameFieldName) = DirectCast(galleryItemGroup.Items(i).Tag, PageDetails).FileName
                selectedPages.Rows.Add(row2)
            Next
            For i As Int16 = galleryItemGroup.Items.Count - 1 To 0 Step -1
                DeleteGalleryItem(DirectCast(galleryItemGroup.Items(i).Tag, PageDetails).PageId)
            Next

            ' Appending after the target's last page: with a last order of 7 and three pages, the
            ' pages become 8, 9 and 10. An empty target starts from 0, giving 1, 2 and 3.
            If mainGallery.Gallery.Groups(newItemFromIndex).Items.Count > 0 Then
                x = DirectCast(mainGallery.Gallery.Groups(newItemFromIndex).Items(mainGallery.Gallery.Groups(newItemFromIndex).Items.Count - 1).Tag, PageDetails).OrderId
            Else
                x = 0
            End If
            ' Merged into the next document, the pages end just below its first page, so they come first.
            If PrevNext = MergeTo.MoveNext AndAlso mainGallery.Gallery.Groups(newItemFromIndex).Items.Count > 0 Then x = DirectCast(mainGallery.Gallery.Groups(newItemFromIndex).Items(0).Tag, PageDetails).OrderId - selectedPages.DefaultView.Count - 1
            ' For MoveNext with a first order of 1 and three pages, x starts at -3 and the pages
            ' get -2, -1 and 0.
            For i As Int16 = 0 To selectedPages.DefaultView.Count - 1
                x += 1
                Dim drpages = ds.Tables(ChildTableName).NewRow
                drpages(MasterTablePKName) = newdoc
                drpages(ChildTablePKName) = selectedPages.DefaultView.Item(i).Row(ChildTablePKName)
                drpages(PageOrderFieldName) = x
                drpages(FileNameFieldName) = selectedPages.DefaultView.Item(i).Row(FileNameFieldName)
                ds.Tables(ChildTableName).Rows.Add(drpages)
            Next
            selectedPages.Dispose()
            ' The emptied source group remains, now without pages; the rebuild selects the target.
            FillGallery(SelectDocPosition.Custom, newdoc)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Drops a pending cut, so its pages or documents are no longer moved on paste; a pending copy
    ''' stays.
    ''' </summary>
    Public Sub RollbackCutOperation()
        If Not dtCopyPaste Is Nothing Then
            If dtCopyPaste.Rows.Count > 0 Then
                If dtCopyPaste.TableName = "PCut" Or dtCopyPaste.TableName = "DCut" Then
                    dtCopyPaste.Clear()
                End If
            End If
        End If
    End Sub

    Public Enum CutCopyPasteOperationMode As Integer
        Cut = 0
        Copy = 1
    End Enum

    ''' <summary>
    ''' Records the selection on the clipboard and returns whether anything was recorded. Pages come
    ''' from every checked item in all groups, walking the groups from the bottom; documents come
    ''' from selectedGroup in reverse order. Nothing is removed yet: a cut only takes rows away when
    ''' it is pasted. With no selection, the clipboard keeps its old content and the events report
    ''' False.
    ''' </summary>
    Public Function PerformCutCopyOperation(ByVal opmode As CutCopyPasteOperationMode) As Boolean
        Try
            Dim drCopyPaste As DataRow

            If GetSelectionOn = SelectionOn.Page Then
                dtCopyPaste.Clear()
                dtCopyPaste.TableName = IIf(opmode = CutCopyPasteOperationMode.Cut, "PCut", "PCopy")
                For i As Int32 = mainGallery.Gallery.Groups.Count - 1 To 0 Step -1
                    Dim checkeditems As List(Of GalleryItem) = mainGallery.Gallery.Groups(i).GetCheckedItems
                    For j As Int32 = 0 To checkeditems.Count - 1
                        drCopyPaste = dtCopyPaste.NewRow
                        drCopyPaste("DOCPAGEID") = DirectCast(checkeditems(j).Tag, PageDetails).PageId
                        dtCopyPaste.Rows.Add(drCopyPaste)
                    Next
                Next
                If opmode = CutCopyPasteOperationMode.Cut Then
                    RaiseEvent CutOperationPerformed(True)
                Else
                    RaiseEvent CopyOperationPerformed(True)
                End If
                CallFocuseChangeEvent()
                Return True
            ElseIf GetSelectionOn = SelectionOn.Document Then
                dtCopyPaste.Clear()
                dtCopyPaste.TableName = IIf(opmode = CutCopyPasteOperationMode.Cut, "DCut", "DCopy")
                For i As Int32 = selectedGroup.Count - 1 To 0 Step -1
                    drCopyPaste = dtCopyPaste.NewRow
                    drCopyPaste("DOCPAGEID") = DirectCast(selectedGroup(i).Tag, DocDetails).DocId
                    dtCopyPaste.Rows.Add(drCopyPaste)
                Next
                If opmode = CutCopyPasteOperationMode.Cut Then
                    RaiseEvent CutOperationPerformed(True)
                Else
                    RaiseEvent CopyOperationPerformed(True)
                End If
                CallFocuseChangeEvent()
                Return True
            Else
                If opmode = CutCopyPasteOperationMode.Cut Then
                    RaiseEvent CutOperationPerformed(False)
                Else
                    RaiseEvent CopyOperationPerformed(False)
                End If
                Return False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return False
        Finally
            OptimizeMemory()
        End Try
    End Function
    ''' <summary>
    ''' Stops a second paste from starting while one is running, for example through DoEvents in
    ''' CopyFile or the paste dialog's message loop. The Finally block clears it, even after an
    ''' early Exit Sub.
    ''' </summary>
    Private blnRunningPaste As Boolean = False
    ''' <summary>
    ''' Pastes the clipboard into the last selected document. A page clipboard inserts its pages
    ''' before the single checked page, or after the last page of a selected document. A document
    ''' clipboard goes through a dialog that either merges the documents' pages into the selected
    ''' one or creates new documents before or after it. Cut rows are moved; copies get new page
    ''' keys and copied image files. newDocID is the key just below the first new document's.
    ''' </summary>
    Public Sub PerformPasteOperation(ByVal newDocID As Integer, ByVal Documentname As String)
        If blnRunningPaste = False Then
            Try
                blnRunningPaste = True

                Dim PrevOrderId As Double, NextOrderId As Double
                Dim pasteDocId As Integer
                If dtCopyPaste.TableName = "PCut" Or dtCopyPaste.TableName = "PCopy" Then
                    If selectedGroup.Count = 0 Then
                        Exit Sub
                    Else
                        If GetSelectionOn = SelectionOn.Page Then
                            Dim checkeditems As List(Of GalleryItem) = DirectCast(selectedGroup(selectedGroup.Count - 1), GalleryItemGroup).GetCheckedItems
                            ' The gap ends at the checked page's order and starts at the previous
                            ' page's, so pasted pages land right before the checked page; for the
                            ' first page the gap starts one lower. With orders 1, 2, 3 and the
                            ' third page checked, two pasted pages get 2.33 and 2.67.
                            If checkeditems.Count > 0 AndAlso checkeditems.Count = 1 Then
                                Dim thisIndex As Int32 = DirectCast(selectedGroup(selectedGroup.Count - 1), GalleryItemGroup).Items.IndexOf(checkeditems(0))
                                NextOrderId = DirectCast(DirectCast(selectedGroup(selectedGroup.Count - 1), GalleryItemGroup).Items(thisIndex).Tag, PageDetails).OrderId
                                If thisIndex - 1 < 0 Then
                                    PrevOrderId = NextOrderId - 1
                                ElseIf thisIndex = 0 Then
                                    PrevOrderId = NextOrderId - 1
                                Else
                                    PrevOrderId = DirectCast(DirectCast(selectedGroup(selectedGroup.Count - 1), GalleryItemGroup).Items(thisIndex - 1).Tag, PageDetails).OrderId
                                End If
                            End If
                        ElseIf GetSelectionOn = SelectionOn.Document Then
                            ' With a document selected, the pages are appended after its last
                            ' page, in the gap from that page's order to one more.
                            If DirectCast(selectedGroup(selectedGroup.Count - 1), GalleryItemGroup).Items.Count > 0 Then
                                PrevOrderId = DirectCast(DirectCast(selectedGroup(selectedGroup.Count - 1), GalleryItemGroup).Items(DirectCast(selectedGroup(selectedGroup.Count - 1), GalleryItemGroup).Items.Count - 1).Tag, PageDetails).OrderId
                                NextOrderId = PrevOrderId + 1
                            End If
                        End If

                        ' Same spacing as a drop: the gap is split into the clipboard count plus
                        ' one parts.
                        Dim interval As Double = (NextOrderId - PrevOrderId) / (dtCopyPaste.Rows.Count + 1)
                        Dim selectedPages As DataTable = New DataTable
                        selectedPages = ds.Tables(ChildTableName).Clone
                        selectedPages.DefaultView.Sort = PageOrderFieldName

                        For x As Int32 = 0 To dtCopyPaste.Rows.Count - 1
                            Dim row As DataRow = ds.Tables(ChildTableName).Rows.Find(dtCopyPaste.Rows(x).Item("DOCPAGEID"))
                            If Not row Is Nothing Then
                                ' Imported into the clone before a cut removes the original, so
                                ' the values survive the removal.
                                selectedPages.ImportRow(row)
                                If dtCopyPaste.TableName = "PCut" Then
                                    ds.Tables(ChildTableName).Rows.Remove(row)
                                End If
                            End If
                        Next

                        Dim sourcefilename As String
                        Dim targetfilename As String


                        ' Walks the clone in page order, so the pasted pages keep their relative
                        ' order.
                        For i As Int32 = 0 To selectedPages.DefaultView.Count - 1
                            PrevOrderId += interval
                            Dim drpages = ds.Tables(ChildTableName).NewRow
                            drpages(MasterTablePKName) = DirectCast(DirectCast(selectedGroup(selectedGroup.Count - 1), GalleryItemGroup).Tag, DocDetails).DocId
                            If dtCopyPaste.TableName = "PCut" Then
                                drpages(ChildTablePKName) = selectedPages.DefaultView.Item(i).Row(ChildTablePKName)
                                drpages(FileNameFieldName) = selectedPages.DefaultView.Item(i).Row(FileNameFieldName)
                            Else
                                ' A copy gets a new key and its own file at
                                ' ScanDocFolderName\<key>\EtmpScan0.tif, overwriting any file
                                ' already there; key 42 gives Scanner\42\EtmpScan0.tif with the
                                ' default folder.
                                drpages(ChildTablePKName) = GetMaxPageId()
                                sourcefilename = selectedPages.DefaultView.Item(i).Row(FileNameFieldName)
                                If Not IO.Directory.Exists(ScanDocFolderName & "\" & drpages(ChildTablePKName)) Then
                                    IO.Directory.CreateDirectory(ScanDocFolderName & "\" & drpages(ChildTablePKName))
                                End If
                                targetfilename = ScanDocFolderName & "\" & drpages(ChildTablePKName) & "\EtmpScan0.tif"
                                drpages(FileNameFieldName) = targetfilename
                                CopyFile(sourcefilename, targetfilename, True)

                            End If
                            drpages(PageOrderFieldName) = PrevOrderId
                            ds.Tables(ChildTableName).Rows.Add(drpages)
                        Next
                        selectedPages.Dispose()
                        ' A cut can be pasted only once; a copy stays on the clipboard for further
                        ' pastes.
                        If dtCopyPaste.TableName = "PCut" Then
                            dtCopyPaste.Clear()
                        End If
                        ds.Tables(ChildTableName).AcceptChanges()
                        CallFocuseChangeEvent()
                        ' Rebuilds on the focused document.
                        FillGallery(SelectDocPosition.Custom, GetFocusedDocInfo.DocId)

                    End If
                ElseIf dtCopyPaste.TableName = "DCut" Or dtCopyPaste.TableName = "DCopy" Then
                    If GetSelectionOn = SelectionOn.Document Then
                        Dim pasteselection As New frmPasteSelection
                        ' The dialog's blnMerge value chooses the mode: Merge, After or Before.
                        If pasteselection.ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim grpid As Int16 = mainGallery.Gallery.Groups.IndexOf(selectedGroup(selectedGroup.Count - 1))
                            Select Case pasteselection.blnMerge
                                Case "Merge"
                                    ' Merge appends every clipboard document's pages after the
                                    ' selected document's last page.
                                    pasteDocId = DirectCast(DirectCast(selectedGroup(selectedGroup.Count - 1), GalleryItemGroup).Tag, DocDetails).DocId
                                    If DirectCast(selectedGroup(selectedGroup.Count - 1), GalleryItemGroup).Items.Count > 0 Then
                                        PrevOrderId = DirectCast(DirectCast(selectedGroup(selectedGroup.Count - 1), GalleryItemGroup).Items(DirectCast(selectedGroup(selectedGroup.Count - 1), GalleryItemGroup).Items.Count - 1).Tag, PageDetails).OrderId
                                    End If
                                    NextOrderId = PrevOrderId + 1
                                Case "After"
                                    ' After: the gap runs from the selected document's order to
                                    ' the next document's, or to one more for the last document.
                                    If grpid = mainGallery.Gallery.Groups.Count - 1 Then
                                        PrevOrderId = DirectCast(mainGallery.Gallery.Groups(grpid).Tag, DocDetails).OrderId
                                        NextOrderId = PrevOrderId + 1
                                    Else
                                        PrevOrderId = DirectCast(mainGallery.Gallery.Groups(grpid).Tag, DocDetails).OrderId
                                        NextOrderId = DirectCast(mainGallery.Gallery.Groups(grpid + 1).Tag, DocDetails).OrderId
                                    End If
                                Case "Before"
                                    ' Before: the gap runs from the previous document's order to
                                    ' the selected one's, or from one below for the first
                                    ' document.
                                    If grpid = 0 Then
                                        NextOrderId = DirectCast(mainGallery.Gallery.Groups(grpid).Tag, DocDetails).OrderId
                                        PrevOrderId = NextOrderId - 1
                                    Else
                                        PrevOrderId = DirectCast(mainGallery.Gallery.Groups(grpid - 1).Tag, DocDetails).OrderId
                                        NextOrderId = DirectCast(mainGallery.Gallery.Groups(grpid).Tag, DocDetails).OrderId
                                    End If
                            End Select

                            ' For Before and After the interval spaces the new documents' orders;
                            ' for Merge it spaces pages. Merge example: a last order of 7 and two
                            ' documents of three pages each give 7.33, 7.67 and 8, then 8.33, 8.67
                            ' and 9. After example: orders 2 and 3 with two documents give new
                            ' documents at 2.33 and 2.67.
                            Dim interval As Double = (NextOrderId - PrevOrderId) / (dtCopyPaste.Rows.Count + 1)

                            Dim selectedPages As DataTable = New DataTable
                            selectedPages = ds.Tables(ChildTableName).Clone
                            selectedPages.DefaultView.Sort = PageOrderFieldName

                            Dim DocOrderId As Double = PrevOrderId
                            For dc As Int32 = 0 To dtCopyPaste.Rows.Count - 1
                                selectedPages.Clear()
                                Dim docid2 As Integer = dtCopyPaste.Rows(dc).Item("DOCPAGEID")

                                If pasteselection.blnMerge = "Before" Or pasteselection.blnMerge = "After" Then
                                    ' Each new document takes the next key, so with newDocID 10
                                    ' two documents become 11 and 12, and the event below reports
                                    ' 12.
                                    newDocID += 1
                                    pasteDocId = newDocID
                                    Dim newrow = ds.Tables(MasterTableName).NewRow
                                    newrow(MasterTablePKName) = pasteDocId
                                    DocOrderId += interval
                                    newrow(DocOrderFieldName) = DocOrderId
                                    newrow(DocFieldName) = Documentname
                                    ds.Tables(MasterTableName).Rows.Add(newrow)
                                    ds.Tables(MasterTableName).AcceptChanges()
                                End If

                                ' This is a deferred query: every Count and index runs it again,
                                ' so removing cut rows from the end backwards keeps the indexes
                                ' valid while the result shrinks.
                                Dim chldItem = ds.Tables(ChildTableName).AsEnumerable.Where(Function(s) s(MasterTablePKName) = docid2)
                                Dim chld = From dr As DataRow In chldItem

                                If Not chld Is Nothing Then
                                    For i As Int32 = 0 To chld.Count - 1
                                        selectedPages.ImportRow(chld(i))
                                    Next
                                    For i As Int32 = chld.Count - 1 To 0 Step -1
                                        If dtCopyPaste.TableName = "DCut" Then
                                            ds.Tables(ChildTableName).Rows.Remove(chld(i))
                                        End If
                                    Next
                                End If
                                If pasteselection.blnMerge = "Before" Or pasteselection.blnMerge = "After" Then
                                    ' The pages of each new document start from the interval
                                    ' again, for example 0.33, 0.67 and 1 with an interval of one
                                    ' third.
                                    PrevOrderId = 0
                                End If
                                Dim sourcefilename As String
                                Dim targetfilename As String
                                For i As Int32 = 0 To selectedPages.DefaultView.Count - 1
                                    PrevOrderId += interval
                                    Dim drpages = ds.Tables(ChildTableName).NewRow
                                    drpages(MasterTablePKName) = pasteDocId
                                    If dtCopyPaste.TableName = "DCut" Then
                                        drpages(ChildTablePKName) = selectedPages.DefaultView.Item(i).Row(ChildTablePKName)
                                        drpages(FileNameFieldName) = selectedPages.DefaultView.Item(i).Row(FileNameFieldName)
                                    Else
                                        drpages(ChildTablePKName) = GetMaxPageId()
                                        sourcefilename = selectedPages.DefaultView.Item(i).Row(FileNameFieldName)
                                        If Not IO.Directory.Exists(ScanDocFolderName & "\" & drpages(ChildTablePKName)) Then
                                            IO.Directory.CreateDirectory(ScanDocFolderName & "\" & drpages(ChildTablePKName))
                                        End If
                                        targetfilename = ScanDocFolderName & "\" & drpages(ChildTablePKName) & "\EtmpScan0.tif"
                                        drpages(FileNameFieldName) = targetfilename
                                        CopyFile(sourcefilename, targetfilename, True)
                                    End If
                                    drpages(PageOrderFieldName) = PrevOrderId
                                    ds.Tables(ChildTableName).Rows.Add(drpages)
                                Next
                                ' The source document's row is removed after its pages were moved,
                                ' so the relation's cascade finds no pages left to delete.
                                If dtCopyPaste.TableName = "DCut" Then
                                    Dim drmaster = ds.Tables(MasterTableName).AsEnumerable.Where(Function(s) s(MasterTablePKName) = docid2)
                                    If Not drmaster Is Nothing Then
                                        ds.Tables(MasterTableName).Rows.Remove(drmaster(0))
                                    End If
                                End If
                                selectedPages.Dispose()
                            Next
                            If dtCopyPaste.TableName = "DCut" Then
                                dtCopyPaste.Clear()
                            End If
                            CallFocuseChangeEvent()
                            ' The event reports newDocID, not a Merge target: the host counts its next document
                            ' id on from it (013 sylaLin_PasteOperationPerformed).
                            RaiseEvent PasteOperationPerformed(newDocID)
                            ' Rebuilds on the last new document, or on the merge target.
                            FillGallery(SelectDocPosition.Custom, pasteDocId)
                        End If
                    End If
                End If
            Catch ex As Exception
                WriteLog(ex.ToString)
                If show_error Then
                    MsgBox(ex.ToString)
                End If
            Finally
                blnRunningPaste = False
                OptimizeMemory()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Page focus follows the clicked item's checked state as this handler sees it: a checked item
    ''' becomes the focused page with its one-based position, and an unchecked one clears page
    ''' focus. Document focus always goes to the item's group.
    ''' </summary>
    Private Sub mainGallery_Gallery_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Ribbon.GalleryItemClickEventArgs)
        Try
            If e.Item.Checked = True Then
                GetFocusedPageInfo = DirectCast(e.Item.Tag, PageDetails)
                CurrentPagePosition = e.Item.GalleryGroup.Items.IndexOf(e.Item) + 1
            Else
                GetFocusedPageInfo = Nothing
                CurrentPagePosition = -1
            End If
            GetFocusedDocInfo = DirectCast(e.Item.GalleryGroup.Tag, DocDetails)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Focuses the double-clicked page and hands its PageDetails to the host.
    ''' </summary>
    Private Sub mainGallery_Gallery_ItemDoubleClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Ribbon.GalleryItemClickEventArgs)
        GetFocusedPageInfo = DirectCast(e.Item.Tag, PageDetails)
        CurrentPagePosition = e.Item.GalleryGroup.Items.IndexOf(e.Item) + 1
        RaiseEvent PerformDoubleClick(DirectCast(e.Item.Tag, PageDetails))
    End Sub

    ''' <summary>
    ''' A marquee that picked items drops the document selection, so Paint stops framing the old
    ''' documents at its next repaint.
    ''' </summary>
    Private Sub mainGallery_Gallery_MarqueeSelectionCompleted(ByVal sender As Object, ByVal e As GallerySelectionEventArgs)
        If e.Selection.Count > 0 Then
            selectedGroup.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Empties the document selection without repainting or changing focus.
    ''' </summary>
    Private Sub ClearDocumentSelection()
        Try
            selectedGroup.Clear()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
End Class
