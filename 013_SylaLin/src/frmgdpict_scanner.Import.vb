' Runs the scanner form's two import buttons: it turns the scanned pages held in the gallery into
' files in the scan folder, then imports those files into the chosen folder or appends them to an
' existing file. Pages live in dsScan (MASTER has one row per document, CHILD one row per page,
' linked by DOCID). Profile data lives in PropProfSim.dsFl_Prof (FILEDETAILS and PROPERTIES, also
' keyed by DOCID). The handler first removes documents that have no pages and fills the
' FILEDETAILS rows. It then checks folder restrictions and rights and renders each document into a
' PDF, multipage TIFF, JPG, BMP or PNG file named from FILENAMEPATH. After that it either copies
' the files to the desktop, imports them through clsFile.Import and IPC messages, or merges them
' into the file at strfladrs. Form-level flags such as blnApndFlg, strfilling_manual and
' blnscanProf decide the branches, and blnscanProf is set to True around gallery calls throughout.
#Region "Imports"
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors

Imports GdPicture10

Imports ProfileProperty.ProfileProperty

Imports GalbeRio
Imports GalbeRio.ModMain

Imports DVImageViewer.DVViewer


Imports DVImport
Imports DVImport.MainModule

Imports DVSBIPC

Imports DevExpress.XtraGrid.Views.Grid
Imports System.ComponentModel
Imports JalraVex


#End Region


Partial Public Class frmgdpict_scanner
    Inherits XtraForm

#Region "Functions/Methods"
    ''' <summary>
    ''' Saves the scanned documents as files and imports them into the selected folder
    ''' </summary>
    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnSimImport.Click, btnImportSel.Click

        ' Both buttons stay disabled while the import runs. Most early returns below turn them
        ' back on themselves, and the Catch block does so after an error.
        btnSimImport.Enabled = False
        btnImportSel.Enabled = False
        ' lstdocids collects the DOCIDs of the documents this click renders and imports. It is
        ' filled later, and differently for each button, and fillproperty, fillcontainer and
        ' AddValuesToRecent receive it.
        Dim lstdocids As New ArrayList
        Dim arrSelDocs As ArrayList
        Dim intDocCount As Integer

        ' playpage holds the handle returned by NewPDF for the document being written. tiffpage
        ' holds the handle of the multipage TIFF image that later pages are added or appended to.
        Dim playpage As Integer
        Dim tiffpage As Integer

        Dim Compression_Y As TiffCompression
        Dim intIsnue As Integer
        Dim strProducer As String
        Dim GdPicturePDF1 As GdPicturePDF


        Try

            WaitCursor()
            WaitDialogFrm(My.Resources.Resources.App_Preparing_Data, Nothing)
            ' -1 means that no append OCR mode is chosen yet. Only the append branch near the end
            ' sets 0, 1 or 8, and the Finally block puts -1 back.
            iScan_OCR_apnd = -1
            ' Pending edits in both gallery tables are committed before rows are queried and
            ' removed, so the LINQ queries below read committed rows.
            dsScan.Tables("CHILD").AcceptChanges()
            dsScan.Tables("MASTER").AcceptChanges()

            ' One GdPicturePDF object is reused for every document in the render loop: NewPDF
            ' starts each document and CloseDocument ends it.
            GdPicturePDF1 = New GdPicturePDF()
            GdPicturePDF1.SetLicenseNumber("YOUR_GDPICTURE_LICENSE_KEY")

            ' arrSelDocs holds DocDetails for the documents selected in the gallery. Import
            ' Selected imports exactly these, and both buttons use them to fill FILEDETAILS.
            arrSelDocs = sylaLin.GetSelectedDocInfo

            ' Import Selected branch. The selection is walked from the end so that removing an
            ' entry from arrSelDocs never shifts an entry that has not been visited yet.
            If sender IsNot btnSimImport Then
                For intmpdoccounter As Integer = arrSelDocs.Count - 1 To 0 Step -1
                    Dim docdet As DocDetails = arrSelDocs.Item(intmpdoccounter)
                    Dim query = From r As DataRow In dsScan.Tables("CHILD")
                                Where r.Field(Of String)("DOCID") = docdet.DocId
                                Select r
                    ' A selected document with no page rows in CHILD is dropped from the
                    ' selection. Its MASTER row and its FILEDETAILS and PROPERTIES rows are
                    ' deleted so that nothing empty is rendered.
                    If query.Count = 0 Then
                        arrSelDocs.Remove(docdet)
                        Dim query1 = From r As DataRow In dsScan.Tables("MASTER")
                                     Where r.Field(Of String)("DOCID") = docdet.DocId
                                     Select r
                        If query1.Count > 0 Then
                            ' query1 is deferred and is evaluated again on each indexed access, so
                            ' removal runs backwards. With two matches, index 1 removes the second
                            ' one and index 0 still finds the first. Counting forward would remove
                            ' index 0 and then ask for index 1 when only one match is left.
                            For intchidcount As Integer = query1.Count - 1 To 0 Step -1
                                Dim dr1 As DataRow = query1(intchidcount)
                                dsScan.Tables("MASTER").Rows.Remove(dr1)
                            Next
                            dsScan.Tables("MASTER").AcceptChanges()
                            ' Profile rows are removed only here, for the Import Selected button.
                            ' The import-all branch removes them in its own loop below.
                            If sender Is btnImportSel Then
                                Dim query2 = From r As DataRow In PropProfSim.dsFl_Prof.Tables("FILEDETAILS")
                                     Where r.Field(Of String)("DOCID") = docdet.DocId
                                     Select r
                                For intchidcount1 As Integer = query2.Count - 1 To 0 Step -1
                                    Dim dr2 As DataRow = query2(intchidcount1)
                                    PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Rows.Remove(dr2)
                                Next
                                Dim query3 = From r As DataRow In PropProfSim.dsFl_Prof.Tables("PROPERTIES")
                                     Where r.Field(Of String)("DOCID") = docdet.DocId
                                     Select r
                                For intchidcount3 As Integer = query3.Count - 1 To 0 Step -1
                                    PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(query3(intchidcount3))
                                Next

                                PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                                PropProfSim.dsFl_Prof.Tables("FILEDETAILS").AcceptChanges()
                                ' If every selected document was empty, nothing is left to import.
                                ' The buttons are enabled again, empty documents are purged from
                                ' the gallery while blnscanProf is True, and the handler returns.
                                If arrSelDocs.Count = 0 Then
                                    btnSimImport.Enabled = True
                                    btnImportSel.Enabled = True
                                    blnscanProf = True
                                    sylaLin.DeleteAllEmptyDocument()
                                    blnscanProf = False
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                Next
            Else
                ' Import-all branch. Every MASTER row is checked from the last one down, so
                ' deleting the current document's row does not disturb the rows still to be
                ' checked.
                For intdscancount1 As Integer = dsScan.Tables("MASTER").Rows.Count - 1 To 0 Step -1
                    Dim dr As DataRow = dsScan.Tables("MASTER").Rows(intdscancount1)
                    Dim query = From r As DataRow In dsScan.Tables("CHILD")
                                Where r.Field(Of String)("DOCID") = dr("DOCID").ToString()
                                Select r

                    ' A document with no CHILD pages loses its MASTER rows and its FILEDETAILS and
                    ' PROPERTIES rows, whether or not it was selected.
                    If query.Count = 0 Then
                        Dim strdocID As String = CStr(dr("DOCID"))
                        Dim query1 = From r As DataRow In dsScan.Tables("MASTER")
                                     Where r.Field(Of String)("DOCID") = strdocID
                                     Select r
                        If query1.Count > 0 Then
                            For intchidcount As Integer = query1.Count - 1 To 0 Step -1
                                Dim dr1 As DataRow = query1(intchidcount)
                                dsScan.Tables("MASTER").Rows.Remove(dr1)
                            Next
                            dsScan.Tables("MASTER").AcceptChanges()

                            Dim query2 = From r As DataRow In PropProfSim.dsFl_Prof.Tables("FILEDETAILS")
                                 Where r.Field(Of String)("DOCID") = strdocID
                                 Select r
                            For intchidcount1 As Integer = query2.Count - 1 To 0 Step -1
                                Dim dr2 As DataRow = query2(intchidcount1)
                                PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Rows.Remove(dr2)
                            Next

                            Dim query3 = From r As DataRow In PropProfSim.dsFl_Prof.Tables("PROPERTIES")
                                 Where r.Field(Of String)("DOCID") = strdocID
                                 Select r
                            For intchidcount3 As Integer = query3.Count - 1 To 0 Step -1
                                PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(query3(intchidcount3))
                            Next
                            PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                            PropProfSim.dsFl_Prof.Tables("FILEDETAILS").AcceptChanges()
                        End If
                    End If
                Next
            End If


            'Cancel if gallery is empty
            If dsScan.Tables("MASTER").Rows.Count = 0 Then

                ' Returning here leaves blnscanProf set to True. The Finally block still runs and
                ' purges empty documents.
                btnSimImport.Enabled = True
                btnImportSel.Enabled = True
                blnscanProf = True
                Exit Sub
            End If

            Dim strUserAddedName As String = RemoveUnreadablechrs(mrusim_filename.Text)

            'Properties generation and filling
            Dim DtFlProf As DataTable = PropProfSim.dsFl_Prof.Tables("FILEDETAILS")
            ' DtFlProf and DtProp are the same tables as PropProfSim.dsFl_Prof FILEDETAILS and
            ' PROPERTIES. Later steps edit them through these short names.
            Dim DtProp As DataTable = PropProfSim.dsFl_Prof.Tables("PROPERTIES")


            Dim Doc As String
            ' For both buttons, only the documents in arrSelDocs get their file details rewritten
            ' here. The name used is the first NAME found in FILEDETAILS for the document.
            For Each docdet As DocDetails In arrSelDocs
                Dim namecoldata = From r As DataRow In PropProfSim.dsFl_Prof.Tables("FILEDETAILS")
                                Where r.Field(Of String)("DOCID") = docdet.DocId
                                Select r("NAME")

                ' Only the first NAME value is taken. If a document has no FILEDETAILS row, Doc
                ' keeps the value from the previous document, or Nothing for the first one.
                For Each Mnescir As String In namecoldata
                    Doc = Mnescir
                    Exit For
                Next Mnescir

                Dim strFolderPath As String
                ' The destination is the PATH of the focused location node. When no node is
                ' focused, or the focused node is the root whose PATH is "DV", the form's
                ' strfolderid is used instead.
                If trvLocation.FocusedNode Is Nothing OrElse trvLocation.FocusedNode("PATH") = "DV" Then
                    strFolderPath = strfolderid
                Else
                    strFolderPath = trvLocation.FocusedNode("PATH")
                End If


                ' The file detail row for the document receives its id, name, destination folder,
                ' section lookup value, cleaned description, notes and extension. OCR is passed as
                ' off and the status color as invalid.
                If strfilling_manual Then
                    PropProfSim.setFiledetailsprofiledata(docdet.DocId, Doc, strFolderPath, lkpSimSection.EditValue, RemoveUnreadablechrs(txtSimDesc.Text.Trim()), "", OCRProf.OFF, strNotes, FileStatusColor.INVALID_COLOR, "", getExtension, False, False, True)
                Else
                    PropProfSim.setFiledetailsprofiledata(docdet.DocId, Doc, strFolderPath, lkpSimSection.EditValue, RemoveUnreadablechrs(txtSimDesc.Text.Trim()), "", OCRProf.OFF, strNotes, FileStatusColor.INVALID_COLOR, "", getExtension, False, False, True)
                End If

            Next docdet

            ' This check runs only for new files with manual filling. The last segment of each
            ' distinct FOLDERPATH is used as a folder id for IsCabinetRestricted. The first
            ' restricted folder stops the import, and message A413 shows that folder's FOLDERNAME.
            If blnApndFlg = False And strfilling_manual = True Then
                Dim hashexist As String
                For Each coldata In (From r As DataRow In PropProfSim.dsFl_Prof.Tables("FILEDETAILS") Select r("FOLDERPATH")).Distinct()
                    hashexist = coldata
                    If IsCabinetRestricted(IO.Path.GetFileName(hashexist)) = True Then
                        ' Single quotes in the folder id are doubled so that the id stays inside
                        ' the SQL string literal.
                        Dim strHashExistFolderName As String = objdb.cmdExecuteScalar("SELECT FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERID='" & Replace(IO.Path.GetFileName(hashexist), "'", "''") & "'", False)
                        btnSimImport.Enabled = True
                        btnImportSel.Enabled = True
                        XtraMessageBox.Show(String.Format(Message("A413"), strHashExistFolderName, vbCrLf), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                Next
            End If
            ' With profile-based filling, CheckRights_All is called before HASRIGHTS is read. With
            ' manual filling the HASRIGHTS values already in the rows are used as they are.
            If strfilling_manual = False Then PropProfSim.CheckRights_All()

            ' erears is deferred: each Count or For Each re-reads the FILEDETAILS rows whose
            ' HASRIGHTS is False.
            Dim erears As EnumerableRowCollection(Of DataRow) = (From n As DataRow In PropProfSim.dsFl_Prof.Tables("FILEDETAILS") Select n Where n("HASRIGHTS") = False)

            'privilages errors alert on form 
            Dim dstNotDone_Files_Folders As DataSet
            If erears.Count > 0 Then
                ' Any row without rights blocks the whole import. One line per such file goes into
                ' the not-done table: column 0 holds the file name and column 1 the message.
                NotDoneFileFolderTable(dstNotDone_Files_Folders)

                Dim drNotDone As DataRow
                For Each drCurr_Erorr As DataRow In erears
                    drNotDone = dstNotDone_Files_Folders.Tables(0).NewRow
                    drNotDone.Item(0) = drCurr_Erorr("NAME").ToString()
                    ' When DYNPATH has a value it is joined to the folder path with a backslash.
                    ' For example, FOLDERNAMEPATH "Cabinet\Invoices" and DYNPATH "Client A" give
                    ' the location "Cabinet\Invoices\Client A".
                    If Not drCurr_Erorr("DYNPATH") Is DBNull.Value AndAlso drCurr_Erorr("DYNPATH").ToString() <> "" Then
                        drNotDone.Item(1) = "You do not have sufficient privileges to import at-'" & drCurr_Erorr("FOLDERNAMEPATH").ToString() & "\" & drCurr_Erorr("DYNPATH").ToString() & "'"
                    Else
                        drNotDone.Item(1) = "You do not have sufficient privileges to import at-'" & drCurr_Erorr("FOLDERNAMEPATH")
                    End If
                    dstNotDone_Files_Folders.Tables(0).Rows.Add(drNotDone)
                Next

                ' The error list opens modally on top of other windows. After it closes, the wait
                ' dialog and cursor are reset and the handler returns without writing any file.
                Dim frmerror As New frmErrorFileList(dstNotDone_Files_Folders.Tables(0), True)
                With frmerror
                    .TopMost = True
                    .ShowDialog()
                End With
                WaitDialogFormClose(False)
                DefaultCursorSB()
                btnSimImport.Enabled = True
                btnImportSel.Enabled = True
                blnscanProf = True
                Exit Sub
            End If


            ' Newly written multipage TIFFs use LZW compression.
            If intIsnue = 0 Then
                Compression_Y = TiffCompression.TiffCompressionLZW
            Else
                Compression_Y = TiffCompression.TiffCompressionLZW
            End If

            ' New files take the extension from getExtension. Append mode takes the extension of
            ' the existing target file and upper-cases it with Cl_En, so "report.pdf" gives
            ' ".PDF".
            If blnApndFlg = False Then

                ext = getExtension()
                ext = getExtension()

            Else
                ext = IO.Path.GetExtension(strfladrs).ToUpper(Cl_En)

            End If

            Dim filenme As String
            Dim dsr_filedtl As EnumerableRowCollection
            Dim dscan_mastr As EnumerableRowCollection
            ' Import All switches the view from page view to thumbnail view. It renders every
            ' MASTER document, with CHILD pages ordered by ORDERID.
            If sender Is btnSimImport Then
                If tbtnPageView.Checked = True Then
                    tbtnPageView.Checked = False
                    tbtnThumbnail.Checked = True
                End If
                dsr_filedtl = From N As DataRow In dsScan.Tables("CHILD") Select N Order By N("ORDERID")
                dscan_mastr = dsScan.Tables("MASTER").AsEnumerable()

                Dim docidlist As IEnumerable(Of Object) = (From N As DataRow In dsScan.Tables("MASTER") Select N("DOCID")).Distinct
                ' Each distinct DOCID object is converted to Integer as it is added to lstdocids.
                For Each intdocid As Integer In docidlist
                    lstdocids.Add(intdocid)
                Next
                If blnApndFlg = False Then
                    ' For Import All, ChkParameters runs only when not appending. A False result
                    ' re-enables the buttons and returns before any file is written.
                    If ChkParameters(sender, lstdocids) = False Then

                        btnSimImport.Enabled = True
                        btnImportSel.Enabled = True
                        Exit Sub
                    End If
                End If
            ElseIf sender Is btnImportSel Then

                ' arr refers to the same ArrayList as arrSelDocs, so it already lacks the empty
                ' documents removed above.
                Dim arr As New ArrayList
                arr = arrSelDocs
                If arr.Count > 0 Then
                    For Each docdet As DocDetails In arr
                        lstdocids.Add(docdet.DocId)
                    Next
                    ' For Import Selected, ChkParameters always runs before rendering, and a False
                    ' result cancels the import.
                    If ChkParameters(sender, lstdocids) = False Then

                        btnSimImport.Enabled = True
                        btnImportSel.Enabled = True
                        Exit Sub
                    End If
                    ' Pages and documents are narrowed to the selected DOCIDs. The pages are not
                    ' ordered here, because the render loop orders each document's pages by
                    ' ORDERID.
                    dsr_filedtl = From N As DataRow In dsScan.Tables("CHILD") Where lstdocids.Contains(CInt(N("DOCID"))) Select N
                    dscan_mastr = From N As DataRow In dsScan.Tables("MASTER") Where lstdocids.Contains(CInt(N("DOCID"))) Select N
                Else
                    ' Nothing is selected, so message A302 is shown, focus returns to the gallery
                    ' and the handler returns.
                    XtraMessageBox.Show(Message("A302"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    sylaLin.Focus()
                    btnSimImport.Enabled = True
                    btnImportSel.Enabled = True
                    Exit Sub
                End If
            End If


            ' Render loop: each MASTER document becomes one output file in strScanFolderName.
            ' IDocCnt counts that document's pages so that the first page can open the PDF or TIFF
            ' container.
            For Each dr As DataRow In dscan_mastr
                Dim IDocCnt As Integer = 0
                Dim intCurDocId As Integer = CInt(dr("DOCID"))

                Dim dsRows_tif As EnumerableRowCollection(Of DataRow)
                Dim dsRows As EnumerableRowCollection
                Dim strFLwithExt As String


                ' dsRows holds this document's pages in ORDERID order. Each page row's FILENAME is
                ' the path of a page image that has already been scanned.
                dsRows = From N In dsr_filedtl Where N("DOCID") = intCurDocId Select N Order By N("ORDERID")
                dsRows_tif = From N As DataRow In DtFlProf Where CInt(N("DOCID")) = intCurDocId Select N

                ' FILENAMEPATH becomes NAME plus the lower-case extension; for example, NAME
                ' "Scan_0001" with ext ".PDF" gives "Scan_0001.pdf". strFLwithExt keeps the last
                ' value set and is used as the output file name below.
                For Each drFl_Detl As DataRow In dsRows_tif
                    If sender Is btnSimImport Then
                        strFLwithExt = drFl_Detl("NAME") & ext.ToLower(Cl_En)
                    Else
                        strFLwithExt = drFl_Detl("NAME") & ext.ToLower(Cl_En)
                    End If

                    drFl_Detl("FILENAMEPATH") = strFLwithExt
                    DtFlProf.AcceptChanges()
                Next drFl_Detl

                For Each Ro As DataRow In dsRows
                    filenme = Ro("FILENAME")


                    ' PDF: the first page starts a new PDF. Each page image is loaded from its
                    ' file, added as a PDF page and then released. The file itself is saved after
                    ' all pages are added.
                    If ext.ToUpper(Cl_En) = ".PDF" Then 'Logic For PDF
                        IDocCnt = IDocCnt + 1
                        If IDocCnt = 1 Then playpage = GdPicturePDF1.NewPDF()

                        oGdPictureImaging.TiffOpenMultiPageForWrite(False)

                        Dim GdImage1Page As Integer = oGdPictureImaging.CreateGdPictureImageFromFile(filenme)
                        If GdImage1Page <> 0 Then
                            GdPicturePDF1.AddImageFromGdPictureImage(GdImage1Page, False, True)
                            ' If the imaging status is not OK after a page is added, no more pages
                            ' are added for this document. The PDF is still saved after the loop
                            ' with the pages it has so far.
                            If oGdPictureImaging.GetStat() <> GdPictureStatus.OK Then

                                Exit For
                            End If
                        End If
                        oGdPictureImaging.ReleaseGdPictureImage(GdImage1Page)
                    ElseIf ext.ToUpper(Cl_En) = ".TIF" Or ext.ToUpper(Cl_En) = ".TIFF" Then  'Logic For TIFF

                        ' TIFF for a new file: the first page's image becomes the multipage
                        ' container and is saved at once to the scan folder. Later pages are added
                        ' to it and released. The container stays open in tiffpage until it is
                        ' closed after the loop.
                        IDocCnt = IDocCnt + 1
                        If blnApndFlg = False Then
                            oGdPictureImaging.TiffOpenMultiPageForWrite(True)

                            Dim gdImage As Integer = oGdPictureImaging.CreateGdPictureImageFromFile(filenme)
                            If gdImage <> 0 Then
                                If IDocCnt = 1 Then

                                    tiffpage = gdImage
                                    oGdPictureImaging.TiffSaveAsMultiPageFile(tiffpage, strScanFolderName & strFLwithExt, Compression_Y)

                                Else
                                    oGdPictureImaging.TiffAddToMultiPageFile(tiffpage, gdImage)
                                    oGdPictureImaging.ReleaseGdPictureImage(gdImage)
                                End If
                            Else
                                ' A page image that cannot be loaded shows message A303. The loop
                                ' goes on with the next page.
                                XtraMessageBox.Show(Message("A303"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If

                        Else 'Logic for TIFF Image Append
                            ' Append mode for TIFF: the existing file at strfladrs is loaded as a
                            ' multipage image when the first page comes. Every scanned page is
                            ' then appended to it.
                            If IDocCnt = 1 Then
                                tiffpage = oGdPictureImaging.TiffCreateMultiPageFromFile(strfladrs)
                            End If
                            If tiffpage <> 0 Then
                                Dim gdImage As Integer = oGdPictureImaging.CreateGdPictureImageFromFile(filenme)
                                oGdPictureImaging.TiffAppendPageFromGdPictureImage(tiffpage, gdImage)
                                oGdPictureImaging.ReleaseGdPictureImage(gdImage)
                            Else
                                XtraMessageBox.Show(Message("A303"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If

                        End If
                    ElseIf ext.ToUpper(Cl_En) = ".JPG" Then 'Logic for JPG Images
                        ' Single-image formats: each page image is loaded and saved straight to
                        ' strScanFolderName plus strFLwithExt, then released. IDocCnt is set back
                        ' to 0 because no container is open.
                        Dim gdImage1 As Integer = oGdPictureImaging.CreateGdPictureImageFromFile(filenme)
                        oGdPictureImaging.SaveAsJPEG(gdImage1, strScanFolderName & strFLwithExt)

                        IDocCnt = 0
                        oGdPictureImaging.ReleaseGdPictureImage(gdImage1)

                    ElseIf ext.ToUpper(Cl_En) = ".BMP" Then  'Logic for BMP Images
                        Dim gdImage2 As Integer = oGdPictureImaging.CreateGdPictureImageFromFile(filenme)
                        oGdPictureImaging.SaveAsBMP(gdImage2, strScanFolderName & strFLwithExt)

                        IDocCnt = 0


                        oGdPictureImaging.ReleaseGdPictureImage(gdImage2)
                    ElseIf ext.ToUpper(Cl_En) = ".PNG" Then  'Logic for PNG Images

                        Dim gdImage3 As Integer = oGdPictureImaging.CreateGdPictureImageFromFile(filenme)
                        oGdPictureImaging.SaveAsPNG(gdImage3, strScanFolderName & strFLwithExt)

                        IDocCnt = 0

                        oGdPictureImaging.ReleaseGdPictureImage(gdImage3)
                    End If
                Next

                ' Once every page is added, the PDF is saved to the scan folder and closed, and
                ' the NewPDF handle is released. DoEvents keeps the form responsive around the
                ' save.
                If ext.ToUpper(Cl_En) = ".PDF" Then 'Logic for Pdf Generation
                    Windows.Forms.Application.DoEvents()
                    GdPicturePDF1.SaveToFile(strScanFolderName & strFLwithExt, True)

                    GdPicturePDF1.SetCreator("Melranex")

                    GdPicturePDF1.CloseDocument()
                    IDocCnt = 0
                    Windows.Forms.Application.DoEvents()
                    oGdPictureImaging.ReleaseGdPictureImage(playpage)

                ElseIf ext.ToUpper(Cl_En) = ".TIF" Or ext.ToUpper(Cl_En) = ".TIFF" Then 'Logic for TIFF Docuemnt generation

                    ' A new TIFF is finished by closing the multipage file that was started on the
                    ' first page, then releasing its handle.
                    If blnApndFlg = False Then

                        Windows.Forms.Application.DoEvents()

                        oGdPictureImaging.TiffCloseMultiPageFile(tiffpage)
                        oGdPictureImaging.ReleaseGdPictureImage(tiffpage)

                    Else

                        ' An appended TIFF is written back over strfladrs, keeping the compression
                        ' the existing file already used.
                        oGdPictureImaging.TiffSaveMultiPageToFile(tiffpage, strfladrs, oGdPictureImaging.GetTiffCompression(tiffpage))

                        oGdPictureImaging.ReleaseGdPictureImage(tiffpage)

                    End If

                    IDocCnt = 0

                End If

                ' intDocCount counts the documents rendered in this click.
                intDocCount = intDocCount + 1
            Next

            ' When MelranexRunning returns False, nothing is imported. The user is asked (A360)
            ' whether to copy the generated files to the desktop, and the form then closes either
            ' way.
            If MelranexRunning() = False Then

                WaitDialogFormClose(False)
                DefaultCursorSB()
                If XtraMessageBox.Show(Message("A360"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then

                    WaitCursor()
                    WaitDialogFrm(My.Resources.Resources.App_PleaseWait, Nothing)


                    Dim blnExtwindexist As Boolean = False
                    Dim strextfilename As String = ""

                    For Each R As DataRow In dscan_mastr
                        Dim intRDocId As Integer = CInt(R("DOCID"))
                        Dim dsrtif As EnumerableRowCollection(Of DataRow) = From N As DataRow In DtFlProf Where CInt(N("DOCID")) = intRDocId Select N
                        For Each dv As DataRow In dsrtif
                            ' The desktop target keeps the generated file's name. A name that
                            ' already exists makes the code look for a numbered name instead.
                            Dim strscanmstr As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & System.IO.Path.GetFileName(strScanFolderName & dv("FILENAMEPATH").ToString())
                            Dim strexistext As String = strscanmstr
                            If System.IO.File.Exists(strscanmstr) = True Then
                                blnExtwindexist = True
                                Dim intfcount As Integer = 0
                                While blnExtwindexist = True
                                    strexistext = strScanFolderName & dv("FILENAMEPATH").ToString()
                                    ' The extension is stripped twice and then a counter is added,
                                    ' trying _0, _1 and so on until a free name is found. For
                                    ' example, "Scan_0001.pdf" becomes "Scan_0001_0.pdf" and then
                                    ' "Scan_0001_1.pdf", and "a.b.pdf" becomes "a_0.pdf".
                                    strextfilename = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & System.IO.Path.GetFileNameWithoutExtension(System.IO.Path.GetFileNameWithoutExtension(strexistext)) & "_" & intfcount & System.IO.Path.GetExtension(strexistext)
                                    If System.IO.File.Exists(strextfilename) = True Then
                                        blnExtwindexist = True
                                    Else
                                        blnExtwindexist = False
                                    End If
                                    intfcount = intfcount + 1
                                End While
                            Else
                                strextfilename = strexistext
                            End If
                            ' File.Copy without the overwrite argument throws if the target
                            ' exists, which is why the free name is chosen first.
                            System.IO.File.Copy(strScanFolderName & dv("FILENAMEPATH").ToString(), strextfilename)

                        Next dv
                    Next R


                End If

                ' The flag is set right before Me.Close, so the form's closing logic sees it set.
                blndonotpromptclosingmsg = True
                Me.Close()
                Exit Sub

            End If


            ' New-file import path. dsFile is rebuilt from the database schema, and its tables are
            ' filled for the documents in lstdocids before clsFile.Import runs.
            If blnApndFlg = False Then


                Dim objfl As New clsFile(Nothing, Nothing)


                dsFile = Schema_dataset(objdb)

                Dim fllist As Object
                If sender Is btnSimImport Then


                    fllist = (From N As DataRow In DtFlProf Select N.Item("FOLDERPATH")).Distinct

                    Dim objstrHom_path As New ArrayList
                    For Each strhom_path As String In fllist
                        objstrHom_path.Add(strhom_path)
                    Next

                ElseIf sender Is btnImportSel Then

                    fllist = (From N As DataRow In DtFlProf Where lstdocids.Contains(N.Field(Of Integer)("DOCID")) Select N.Item("FOLDERPATH")).Distinct

                End If


                'Changes to fill the file information in temp table for dynamic home folder

                If sender Is btnImportSel Then

                    ' Import Selected fills the property and container data only for lstdocids.
                    ' The True argument marks the selected-import case, and Import All passes
                    ' False below.
                    fillproperty(True, lstdocids)
                    fillcontainer(True, lstdocids)
                    ' Each distinct DESTINATIONFILEPATH is reduced to its last segment and quoted
                    ' with single quotes doubled, then joined into an IN list. For example,
                    ' "Root\F01" and "F'02" give 'F01','F''02'. The trailing comma is removed, and
                    ' an empty list runs no query.
                    Dim dslist As IEnumerable(Of Object) = (From i As DataRow In dsFile.Tables("CONTAINER") Select i("DESTINATIONFILEPATH")).Distinct
                    Dim str1 As String = ""
                    For Each r As String In dslist
                        If r.Contains("\") Then
                            r = IO.Path.GetFileName(r)
                        End If

                        If str1 = "" Then
                            str1 = "'" & Replace(r, "'", "''") & "',"
                        Else
                            str1 = str1 & "'" & Replace(r, "'", "''") & "',"
                        End If
                    Next
                    If str1.EndsWith(",") Then
                        str1 = str1.Substring(0, str1.Length - 1)
                    End If

                    If str1 <> "" Then
                        ' The destination folders' security, audit and profile ids are loaded into
                        ' the DESTINATIONFOLDER table of dsFile.
                        objdb.cmdDataset("SELECT FOLDERID,SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID IN (" & str1 & ")", dsFile, "DESTINATIONFOLDER")
                    End If

                    ' blnScan is True only while clsFile.Import runs and is cleared afterwards.
                    ' The wait dialog is closed before the import starts.
                    blnScan = True
                    WaitDialogFormClose(False)
                    DefaultCursorSB()

                    clsFile.Import()
                    Dim objipc As New clsIPC
                    ' One IPC message "IMPORT?" plus the last path segment is sent for each
                    ' distinct destination. dslist still holds full paths, because reassigning r
                    ' in the loop above did not change it.
                    For Each str As String In dslist
                        objipc.clsSendAddinsIPC.setAndSendMessage("IMPORT?" & System.IO.Path.GetFileName(str), MELRANEX_IDENTITY_SB)
                    Next str
                    ' The import counts as successful only when the first table of dsFile has as
                    ' many rows as arrScanFilesImported has entries. Only then are recent entries
                    ' added and the dsFile tables cleared.
                    If dsFile.Tables(0).Rows.Count = arrScanFilesImported.Count Then
                        blnStatusScan = True
                    Else
                        blnStatusScan = False
                    End If


                    If blnStatusScan = True Then
                        AddValuesToRecent(lstdocids)

                        For Each dtFile As DataTable In dsFile.Tables
                            dtFile.Rows.Clear()
                        Next
                    End If

                Else
                    fillproperty(False, lstdocids)
                    fillcontainer(False, lstdocids)
                    ' This is the same destination-folder list as in the Import Selected branch,
                    ' built from the fillcontainer output for all documents.
                    Dim dslist As IEnumerable(Of Object) = (From i As DataRow In dsFile.Tables("CONTAINER") Select i("DESTINATIONFILEPATH")).Distinct
                    Dim str1 As String = ""
                    For Each r As String In dslist

                        If r.Contains("\") Then
                            r = IO.Path.GetFileName(r)
                        End If

                        If str1 = "" Then
                            str1 = "'" & Replace(r, "'", "''") & "',"
                        Else
                            str1 = str1 & "'" & Replace(r, "'", "''") & "',"
                        End If
                    Next
                    If str1.EndsWith(",") Then
                        str1 = str1.Substring(0, str1.Length - 1)
                    End If
                    If str1 <> "" Then
                        objdb.cmdDataset("SELECT FOLDERID,SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID IN (" & str1 & ")", dsFile, "DESTINATIONFOLDER")
                    End If



                    blnScan = True
                    WaitDialogFormClose(False)
                    DefaultCursorSB()

                    ' When the pages came from a folder and deleting the source is enabled,
                    ' blnImportDelete is set before the import so that the source files can be
                    ' removed afterwards.
                    If strscanfrom = "FOLDER" And blndelsrcfile = True Then
                        blnImportDelete = True 'for delete files from network folder after import
                    End If
                    clsFile.Import()
                    Dim objipc As New clsIPC
                    For Each str As String In dslist
                        objipc.clsSendAddinsIPC.setAndSendMessage("IMPORT?" & System.IO.Path.GetFileName(str), MELRANEX_IDENTITY_SB)
                    Next str
                    ' The same success test as above: the first table of dsFile must have as many
                    ' rows as arrScanFilesImported.
                    If dsFile.Tables(0).Rows.Count = arrScanFilesImported.Count Then
                        blnStatusScan = True
                    Else
                        blnStatusScan = False
                    End If


                    If blnStatusScan = True Then
                        AddValuesToRecent(lstdocids)

                        For Each dtFile As DataTable In dsFile.Tables
                            dtFile.Rows.Clear()
                        Next
                    End If
                End If


                ' blnScan is cleared whether or not the import succeeded.
                blnScan = False

                'Clearing and release memory for objects and dataset
                If blnStatusScan = True Then
                    blnscanProf = False

                    ' The file-name counter moves forward by the number of documents scanned. For
                    ' example, iflnmcntr 10 with iDocucnt 3 sets FILE_NAME_COUNTER in the cached
                    ' settings row to 13, and iflnmcntr becomes 13.
                    If blncustomname = False Then
                        'Set file name on basis of counter
                        If blnsetflnm = False Then
                            Dim dr As DataRow
                            dr = dsScan_Setting.Tables(0).Rows.Find(scansettingid)
                            setFilename_afterscan(dr, "Batch")

                            For Each drr_fn_counter In From n As DataRow In dsScan_Setting.Tables(0) Where n.Item("SCAN_SETTING_ID") = scansettingid

                                drr_fn_counter.Item("FILE_NAME_COUNTER") = iflnmcntr + iDocucnt

                            Next drr_fn_counter
                            iflnmcntr = iflnmcntr + iDocucnt
                        End If

                    Else
                        ' With a custom name, the counter moves forward only when the prefix or
                        ' suffix is the counter. In that case SCAN_SETTING in the database is also
                        ' updated, and the cached row and iflnmcntr are updated as above.
                        If iprefix = 2 OrElse isuffix = 1 Then '2 is counter
                            If blnsetflnm = False Then
                                objdb.cmdExecuteNonQuery("UPDATE SCAN_SETTING SET FILE_NAME_COUNTER=" & iflnmcntr + iDocucnt & "WHERE SCAN_SETTING_ID='" & Replace(scansettingid, "'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
                            End If
                            If blnsetflnm = False Then
                                Dim dr As DataRow
                                dr = dsScan_Setting.Tables(0).Rows.Find(scansettingid)
                                setFilename_afterscan(dr, "Batch")

                                For Each drr_fn_counter In From n As DataRow In dsScan_Setting.Tables(0) Where n.Item("SCAN_SETTING_ID") = scansettingid
                                    drr_fn_counter.Item("FILE_NAME_COUNTER") = iflnmcntr + iDocucnt
                                Next drr_fn_counter
                                iflnmcntr = iflnmcntr + iDocucnt

                            End If
                        End If
                    End If

                    ' blnscanProf is True only while pending UI messages are processed, then False
                    ' before the thumbnail memory is released.
                    blnscanProf = True
                    Windows.Forms.Application.DoEvents()

                    blnscanProf = False
                    sylaLin.ReleaseThumnailMemory() 'this code is used to release memory of thumbnail image


                    ' After Import All, the profile tables are emptied and then refilled with
                    ' defaults: from the folder lookup when filling manually, otherwise from the
                    ' filling profile. blnupdating is True while they are refilled.
                    If sender Is btnSimImport Then

                        PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Clear()
                        PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Rows.Clear()
                        PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                        PropProfSim.dsFl_Prof.Tables("FILEDETAILS").AcceptChanges()
                        PropProfSim.DyanmicProp = True
                        PropProfSim.AutoFillInheritedProps = True
                        blnupdating = True

                        If strfilling_manual = True Then
                            PropProfSim.GetLookupData(strfolderid, False, False)
                        Else
                            PropProfSim.getProfilebased_filling(strfilling_profile, False, "")
                        End If
                        blnupdating = False


                        PropProfSim.AllowEdit = True
                        ' Source files from a folder scan are deleted after a successful import
                        ' only when deleting the source is enabled. Then the gallery tables and
                        ' their copies are cleared and the empty gallery is drawn.
                        If strscanfrom = "FOLDER" And blndelsrcfile = True Then DeleteFolderScanFiles()
                        dsScan.Tables("CHILD").Rows.Clear()
                        dsScan.Tables("MASTER").Rows.Clear()
                        dtChild.Rows.Clear()
                        dtMaster.Rows.Clear()

                        sylaLin.FillGallery(SelectDocPosition.NONE, -1, -1)

                    End If
                    'Resetting all the scan variables
                    If sender Is btnSimImport Then
                        blnuseraddedname = False
                        txtSimDesc.Text = ""
                    End If

                    ' The page, document and reverse counters go back to 0 and the blank-page
                    ' indicator is hidden, ready for the next scan.
                    blnscanProf = True
                    ipagecnt = 0
                    iDocucnt = 0
                    ireverse = 0
                    tbstBlbkPg.Visibility = BarItemVisibility.Never
                    ' The dsFile tables are removed here, so the next import rebuilds dsFile from
                    ' the schema.
                    dsFile.Tables.Clear() : objfl = Nothing

                    blndonescanning = False

                    Enable_DisableAll(1)
                    blnscanProf = True
                    btnScan.Text = My.Resources.Resources.Scanner_btnScan_Text1
                    btnScan.Tag = "SCAN"


                    If sender Is btnSimImport Then

                        ' After Import All, the gallery can be edited again. Import stays disabled
                        ' until something new is scanned.
                        btnSimImport.Enabled = False
                        sylaLin.SetReadOnly = False
                    End If

                    Windows.Forms.Application.DoEvents()
                    blnscanstart = False
                    enable_disable_Ribbon(0)
                    tbtnUndo.Enabled = False
                    tbtnReset.Enabled = False

                    If sender Is btnImportSel Then
                        'Shifted here to prevent the NullReference  exception while getting selected doc info
                        'When MRU list is getting populated in connextion of checkdocpageproperty function
                        Dim arrayList1 As ArrayList = New ArrayList()
                        ' arrayList1 refers to arrSelDocs. Each imported document is deleted from
                        ' the gallery, last entry first, and then its FILEDETAILS and PROPERTIES
                        ' rows are removed.
                        arrayList1 = arrSelDocs
                        blnscanProf = False

                        For count As Integer = arrayList1.Count - 1 To 0 Step -1
                            Dim docde As DocDetails
                            docde = arrayList1(count)
                            Dim DocId As Integer = docde.DocId
                            ' blnscanProf is True only during DeleteDocument and False again for
                            ' the row removals that follow.
                            blnscanProf = True
                            sylaLin.DeleteDocument(DocId)
                            blnscanProf = False
                            Dim dr = (From r As DataRow In DtFlProf Where r.Field(Of String)("DOCID") = DocId Select r)

                            ' The rows are removed from the highest index down, because the
                            ' deferred query is evaluated again after each removal.
                            For intcount As Int16 = dr.Count - 1 To 0 Step -1
                                DtFlProf.Rows.Remove(dr(intcount))
                            Next
                            Dim dr1 = (From r As DataRow In DtProp Where r.Field(Of String)("DOCID") = DocId Select r)

                            If dr1 IsNot Nothing Then
                                For ini As Int16 = dr1.Count - 1 To 0 Step -1

                                    DtProp.Rows.Remove(dr1(ini))
                                Next
                            End If
                        Next
                        DtProp.AcceptChanges()
                        DtFlProf.AcceptChanges()
                    End If
                    'Resetting the scan variables end here

                    'changing active tab from document view to thumbnail view
                    If tbtnPageView.Checked = True Then
                        enable_Disable_prevNext()
                        If sender Is btnSimImport Then


                            tbtnPageView.Checked = False
                            tbtnThumbnail.Checked = True

                        ElseIf sender Is btnImportSel Then

                            iDocCnt = dsScan.Tables("MASTER").Rows.Count

                            If tbtnNextDoc.Enabled = True Then
                                blnscanProf = True
                                NextDoc(False)
                                blnscanProf = False
                            ElseIf tbtnPrevDoc.Enabled = True Then
                                blnscanProf = True
                                PrevDoc(False)
                                blnscanProf = False
                            Else
                                If dsScan.Tables("MASTER").Rows.Count = 0 Then
                                    tbtnPageView.Checked = False
                                    tbtnThumbnail.Checked = True

                                ElseIf dsScan.Tables("MASTER").Rows.Count = 1 Then
                                    blnscanProf = True
                                    PrevDoc(False)
                                    blnscanProf = False
                                End If
                            End If

                        End If
                    End If
                    ' When no document is left in the gallery, it is fully reset. Import All also
                    ' resets the scan state, and Import Selected reloads the profile defaults and
                    ' clears the name and description fields.
                    If dsScan.Tables("MASTER").Rows.Count = 0 Then

                        dsScan.Tables("CHILD").Rows.Clear()
                        dsScan.Tables("MASTER").Rows.Clear()
                        sylaLin.ReleaseThumnailMemory()

                        sylaLin.FillGallery(SelectDocPosition.NONE, -1, -1)
                        If sender Is btnSimImport Then

                            ipagecnt = 0
                            iDocucnt = 0
                            tbstBlbkPg.Visibility = BarItemVisibility.Never
                            ireverse = 0

                            dsFile.Tables.Clear() : objfl = Nothing

                            blndonescanning = False

                            Enable_DisableAll(1)
                            blnscanProf = True
                            btnScan.Text = My.Resources.Resources.Scanner_btnScan_Text1
                            btnScan.Tag = "SCAN"
                            btnScan.Enabled = True
                            btnSimImport.Enabled = False
                            bstDoc1.Caption = ""
                            GdViewer1.Clear()
                            sylaLin.SetReadOnly = False
                            blnscanstart = False
                            enable_disable_Ribbon(0)
                            tbtnUndo.Enabled = False
                            tbtnReset.Enabled = False
                            mrusim_filename.Text = ""
                            txtSimDesc.Text = ""
                            mrusim_filename.Focus()
                            mrusim_filename.SelectAll()
                        ElseIf sender Is btnImportSel Then
                            ' The import buttons stay enabled only while documents remain in the
                            ' gallery. Scanning is enabled again only when the gallery is empty.
                            If dsScan.Tables("MASTER").Rows.Count > 0 Then
                                btnImportSel.Enabled = True
                                btnSimImport.Enabled = True
                            Else
                                btnImportSel.Enabled = False
                                btnSimImport.Enabled = False
                            End If
                            If dsScan.Tables("MASTER").Rows.Count = 0 Then btnScan.Enabled = True
                            mrusim_filename.Focus()
                            mrusim_filename.SelectAll()
                            'We must remember to clear the following things here
                            PropProfSim.DyanmicProp = True
                            PropProfSim.AutoFillInheritedProps = True
                            blnupdating = True
                            If strfilling_manual = True Then
                                PropProfSim.GetLookupData(strfolderid, False, False)
                            Else
                                PropProfSim.getProfilebased_filling(strfilling_profile, False, "")
                            End If
                            blnupdating = False

                            PropProfSim.AllowEdit = True
                            If strscanfrom = "FOLDER" And blndelsrcfile = True Then DeleteFolderScanFiles()

                            dsScan.Tables("CHILD").Rows.Clear()
                            dsScan.Tables("MASTER").Rows.Clear()
                            dtChild.Rows.Clear()
                            dtMaster.Rows.Clear()

                            bstDoc1.Caption = ""

                            mrusim_filename.Text = ""
                            txtSimDesc.Text = ""

                        End If


                    Else

                        ' Documents are still in the gallery, so both import buttons stay enabled
                        ' and scanning stays off. With manual filling, focus goes to the file name
                        ' field.
                        blnscanProf = True
                        btnSimImport.Enabled = True
                        btnImportSel.Enabled = True
                        btnScan.Enabled = False
                        Me.Focus()
                        If strfilling_manual = True Then
                            mrusim_filename.Focus()
                            mrusim_filename.SelectAll()
                        End If
                    End If

                    ' The previous and next document buttons are refreshed after the gallery
                    ' changes.
                    enable_Disable_prevNext()

                Else


                    'Removing the imported documents from the gallery and the property tables
                    For intimpcount As Integer = arrScanFilesImported.Count - 1 To 0 Step -1
                        ' Each entry is a file NAME that was imported. The matching document is
                        ' deleted from the gallery and the profile tables, so only documents that
                        ' did not import remain for another try.
                        Dim imported_infl As String = CStr(arrScanFilesImported(intimpcount))
                        Dim dr_fileprof As EnumerableRowCollection(Of DataRow) = (From r As DataRow In DtFlProf Where r.Field(Of String)("NAME") = imported_infl Select r)
                        If dr_fileprof.Count > 0 Then
                            ' When several FILEDETAILS rows share the name, the first row's DOCID
                            ' is used.
                            Dim strDocId As String = CStr(dr_fileprof(0)("DOCID"))
                            blnscanProf = True
                            sylaLin.DeleteDocument(CInt(strDocId))
                            blnscanProf = False
                            Dim dr_delall As EnumerableRowCollection(Of DataRow) = (From r As DataRow In DtFlProf Where r.Field(Of String)("DOCID") = strDocId Select r)
                            Dim dr1_delall As EnumerableRowCollection(Of DataRow)
                            For i As Int16 = dr_delall.Count - 1 To 0 Step -1
                                DtFlProf.Rows.Remove(dr_delall(i))
                            Next
                            dr1_delall = From r As DataRow In DtProp Where r.Field(Of String)("DOCID") = strDocId Select r
                            If dr1_delall IsNot Nothing Then
                                For intcount As Int16 = dr1_delall.Count - 1 To 0 Step -1
                                    DtProp.Rows.Remove(dr1_delall(intcount))
                                Next
                            End If
                        End If
                        DtProp.AcceptChanges()
                        DtFlProf.AcceptChanges()
                    Next intimpcount
                    ' The import buttons are enabled again so that the remaining documents can be
                    ' imported once more.
                    blnscanProf = True
                    btnSimImport.Enabled = True
                    btnImportSel.Enabled = True


                End If

            Else

                ' Append mode: if the target file is not checked out by the current user, the user
                ' may copy the generated file to the desktop (A358). Numbered names are used as
                ' above, blnApndFlg is cleared and the form is closed.
                If IsCheckoutByMe(IO.Path.GetFileName(strfolderid)) = False Then
                    If XtraMessageBox.Show(Message("A358"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                        ' Only the first FILEDETAILS row's generated file is copied to the
                        ' desktop.
                        Dim strscanmstr As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & System.IO.Path.GetFileName(strScanFolderName & DtFlProf.Rows(0)("FILENAMEPATH").ToString())
                        Dim blnExtwindexist As Boolean = False
                        Dim strextfilename As String = ""
                        Dim strexistext As String = strscanmstr
                        If System.IO.File.Exists(strscanmstr) = True Then
                            blnExtwindexist = True
                            Dim intfcount As Integer = 0
                            While blnExtwindexist = True
                                strexistext = strScanFolderName & DtFlProf.Rows(0)("FILENAMEPATH").ToString()
                                strextfilename = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\" & System.IO.Path.GetFileNameWithoutExtension(System.IO.Path.GetFileNameWithoutExtension(strexistext)) & "_" & intfcount & System.IO.Path.GetExtension(strexistext)
                                If System.IO.File.Exists(strextfilename) = True Then
                                    blnExtwindexist = True
                                Else
                                    blnExtwindexist = False
                                End If
                                intfcount = intfcount + 1
                            End While
                        Else
                            strextfilename = strexistext
                        End If
                        System.IO.File.Copy(strScanFolderName & DtFlProf.Rows(0)("FILENAMEPATH").ToString(), strextfilename)

                    End If
                    blnApndFlg = False

                    blndonotpromptclosingmsg = True
                    Me.Close()
                End If

                ' A PDF target is merged with an insert-pages operation on the document open in
                ' AxPXV_Control1. The page range covers every scanned page, so 4 CHILD rows give
                ' "1-4". A zero page count returns at once.
                If strfladrs.ToUpper(Cl_En).EndsWith("PDF") Then 'Check for only pdf files
                    Dim intPgcount As Integer = dsScan.Tables("CHILD").Rows.Count
                    If intPgcount < 1 Then Exit Sub
                    Dim strPagesRange As String = "1-" & intPgcount.ToString()

                    Dim pxvCtrl As New PDFXEdit.PXV_Inst

                    Dim opinsrtdoc As Integer = pxvCtrl.Str2ID("op.document.insertPages", False)
                    Dim opinsdoc As PDFXEdit.IOperation = pxvCtrl.CreateOp(opinsrtdoc)
                    Dim clctrl As PDFXEdit.ICabNode = opinsdoc.Params.Root.Item("Input")
                    clctrl.v = AxPXV_Control1.Doc

                    ' The Producer entry is read from the open document before the insert. It
                    ' later chooses the OCR mode.
                    strProducer = AxPXV_Control1.Doc.CoreDoc.Info(PDFXEdit.PXC_DocumentInfoKey.DocInfo_Producer)

                    Dim fl As PDFXEdit.ICabNode = opinsdoc.Params.Root.Item("Options")
                    Dim afs As PDFXEdit.IAFS_Inst = pxvCtrl.GetExtension("AFS")
                    Dim FiIn As PDFXEdit.IAFS_Name = afs.DefaultFileSys.StringToName(strScanFolderName & DtFlProf.Rows(0)("FILENAMEPATH").ToString(), 0, Nothing)
                    ' Position is a zero-based page index. Index 0 inserts after the first page, 1
                    ' after the last, 2 before the first, 3 before the last and 4 after the
                    ' current page.
                    Select Case rdgApndPg.SelectedIndex
                        Case 0
                            fl.Item("Position").v = 0
                            fl.Item("Location").v = "After"
                        Case 1
                            fl.Item("Position").v = AxPXV_Control1.PagesCount - 1
                            fl.Item("Location").v = "After"
                        Case 2
                            fl.Item("Position").v = 0
                            fl.Item("Location").v = "Before"
                        Case 3
                            fl.Item("Position").v = AxPXV_Control1.PagesCount - 1
                            fl.Item("Location").v = "Before"
                        Case 4
                            fl.Item("Position").v = AxPXV_Control1.CurrentPage
                            fl.Item("Location").v = "After"
                    End Select

                    ' The inserted pages carry their comments and form fields with them, along
                    ' with the bookmarks that belong to them.
                    fl.Item("CommentsAction").v = "Copy"
                    fl.Item("FieldsAction").v = "Copy"
                    fl.Item("BookmarksAction").v = "CopyRelated"
                    fl.Item("Src").v = FiIn
                    fl.Item("PagesRange.Type").v = "Exact"
                    fl.Item("PagesRange.Text").v = strPagesRange
                    opinsdoc.Do(0)
                    ' The merged document is written back to strfladrs and then closed, and
                    ' pending UI messages are processed.
                    AxPXV_Control1.Doc.CoreDoc.WriteToFile(strfladrs, Nothing, 0)

                    System.Threading.Thread.SpinWait(2000)
                    AxPXV_Control1.Doc.Close(0)
                    System.Threading.Thread.SpinWait(2000)

                    Windows.Forms.Application.DoEvents()
                Else
                    ' A non-PDF target has an empty producer, so the OCR choice below depends only
                    ' on the checkbox.
                    strProducer = ""
                End If

                ' OCR mode: 0 when the OCR box is unchecked. When checked, it is 1 if the producer
                ' contains the fixed marker string and 8 otherwise, including a producer that is
                ' Nothing.
                If strProducer IsNot Nothing Then
                    If strProducer.ToUpper(Cl_En).Contains("EZTWAIN PRO") = True Then
                        If chkOCR.Checked = True Then

                            iScan_OCR_apnd = 1
                        Else
                            iScan_OCR_apnd = 0
                        End If
                    Else
                        If chkOCR.Checked = True Then

                            iScan_OCR_apnd = 8
                        Else
                            iScan_OCR_apnd = 0
                        End If
                    End If
                Else

                    If chkOCR.Checked Then

                        iScan_OCR_apnd = 8
                    Else
                        iScan_OCR_apnd = 0
                    End If
                End If
                WaitDialogFormClose(False)

                DefaultCursorSB()

                ' A check-in request is sent by IPC as "ADCI?" plus folder, name, "SV" and "SCAN";
                ' for example, strfolderid "Root\F10" gives "ADCI?Root?F10?SV?SCAN". A reply
                ' starting with "DVCI|1", in any case, clears the gallery and append state and
                ' closes the form. Any other reply leaves the form open.
                Dim ipc As New clsIPC
                Dim s As String = System.IO.Path.GetDirectoryName(strfolderid)
                Dim si As String = System.IO.Path.GetFileName(strfolderid)
                ipc.MessageParse("ADCI?" & s & "?" & si & "?SV?" & "SCAN")
                Dim m As String = ipc.ReturnMessageIPC
                If m.ToString.ToUpper(Cl_En).StartsWith("DVCI|1") Then
                    dsScan.Tables("CHILD").Rows.Clear()
                    dsScan.Tables("MASTER").Rows.Clear()
                    iScan_OCR_apnd = -1
                    ipagecnt = 0
                    iDocucnt = 0
                    blnApndFlg = False
                    sylaLin.ReleaseThumnailMemory()
                    ipc.Dispose()
                    Me.Close()
                End If

            End If

        Catch ex As Exception
            ' The error is logged and not rethrown. Both import buttons are enabled again so the
            ' import can be retried; the Finally block restores the cursor and the gallery state.
            WriteLogError(LogLocation.Both, ex)
            btnSimImport.Enabled = True
            btnImportSel.Enabled = True
        Finally
            ' Finally runs on every exit, including each early Exit Sub. It closes the wait
            ' dialog, restores the cursor, purges any empty documents from the gallery, recounts
            ' pages, leaves blnscanProf True and sets iScan_OCR_apnd back to -1.
            WaitDialogFormClose(False)
            DefaultCursorSB()
            sylaLin.DeleteAllEmptyDocument()
            TotalPagecount()
            blnscanProf = True
            DefaultCursorSB()
            iScan_OCR_apnd = -1
        End Try
    End Sub
#End Region

End Class
