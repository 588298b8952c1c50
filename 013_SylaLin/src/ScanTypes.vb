' Types the scanning station's files use and no file of the first commit declares.

''' <summary>How scanned pages are separated into documents (the pg_sep of the scanner window).</summary>
Public Enum Separator As Integer
    NONE = 0
End Enum

''' <summary>Shows the thumbnail of a page that the post-scan thread has finished.</summary>
Public Delegate Sub DisplayThumb(ByVal psd As frmgdpict_scanner.PostScanData)

''' <summary>The dialog for a new ADR template that the scan-job dialogs keep a reference to.</summary>
Public Class frmNewADR
    Inherits DevExpress.XtraEditors.XtraForm
End Class

Partial Public Class frmgdpict_scanner
    ''' <summary>The Tesseract language code of the OCR language picked in the OCR menu.</summary>
    Private ocrLang As String

    ''' <summary>Releases every OCR language button of the OCR menu but the one of this language.</summary>
    Private Sub removeChk_otherbtns_ocr(ByVal Language As Object)
        For Each lnk As DevExpress.XtraBars.BarItemLink In popmnuOCRLang.ItemLinks
            Dim btn = TryCast(lnk.Item, DevExpress.XtraBars.BarButtonItem)
            If btn IsNot Nothing AndAlso btn.Caption.ToUpper(Cl_En) <> Language.ToString.ToUpper(Cl_En) Then btn.Down = False
        Next
    End Sub

    ''' <summary>
    ''' Rights on a drawer, folder or file by its security id and owner: the administrator and the owner have all;
    ''' others have what the security rows give their user or group (URIGHTS, one Y/N per right); with no security
    ''' id, the file's own rights.
    ''' </summary>
    Private Function FileFolderRight(ByVal Secuid As String, ByVal OwnId As String, ByVal FR As DVImport.MainModule.RIGHT, Optional ByVal strFileiD As String = Nothing, Optional ByVal drsecTable() As DataRow = Nothing) As Boolean
        If DVImport.MainModule.blnIsAdmin Then Return True
        If Secuid Is Nothing OrElse Secuid = "" Then Return DVImport.MainModule.FileFolderRight(strFileiD, FR)
        If DVImport.MainModule.strUserId = OwnId Then Return True
        If drsecTable Is Nothing AndAlso dsSecurityRight IsNot Nothing Then drsecTable = dsSecurityRight.Tables(0).Select("SECURITYID='" & Secuid & "'")
        If drsecTable Is Nothing OrElse drsecTable.Length = 0 Then Return strFileiD <> "" AndAlso DVImport.MainModule.FileFolderRight(strFileiD, FR)
        Dim group As Boolean = False
        For Each dr As DataRow In drsecTable
            Dim yes As Boolean = dr("URIGHTS").ToString.Substring(CInt(FR) - 1, 1) = "Y"
            If dr("USERID").ToString.StartsWith("UR") Then Return yes
            group = group Or yes
        Next
        Return group
    End Function
End Class

''' <summary>The icon description CreateIconIndirect takes (user32 ICONINFO), for the drag cursors.</summary>
Friend Structure IconInfo
    Dim fIcon As Boolean
    Dim xHotspot As Int32
    Dim yHotspot As Int32
    Dim hbmMask As IntPtr
    Dim hbmColor As IntPtr
End Structure

''' <summary>What an undo snapshot (the ACTIONID of the undo table) records was done to the pages.</summary>
Public Enum ActionId As Integer
    RotateLeft = 1
    RotateRight = 2
    Crop = 3
    CleanUP = 4
    RemoveHolePunch = 5
    DeleteBlankPage = 6
    RescanInsertPages = 7
    RescanReplaceFirstPage = 8
    RescanReplaceSelectedPages = 9
End Enum

Partial Public Class frmgdpict_scanner
    Private iScan_OCR_apnd As Integer = -1
    Private blnStatusScan As Boolean
    Private blnDelete As Boolean
    Private strscan_filename As String
    ''' <summary>The saved folder searches, joined with "|" (SAVE_DTFOLDERSEARCH).</summary>
    Private FolderSearch As String
    Private iScanner_LeftPanel_WD As Integer
    Private frmDelYesNo As frmYesNo
    ''' <summary>The last ten folder searches and file names typed (column DOCNAME), for the drop-downs.</summary>
    Private dtfoldersrch As DataTable = NameList("FOLDERSEARCH")
    Private dtFileName As DataTable = NameList("FILENAME")

    Private Shared Function NameList(ByVal name As String) As DataTable
        Dim dt As New DataTable(name)
        dt.Columns.Add("DOCNAME")
        Return dt
    End Function

    ''' <summary>The 1-based place of a document among the scanned documents (MASTER, by ORDERID).</summary>
    Private Function CurrentDocIndx(ByVal DocId As Integer) As Integer
        Dim rows() As DataRow = dsscan.Tables("MASTER").Select("", "ORDERID")
        For i As Integer = 0 To rows.Length - 1
            If CInt(rows(i)("DOCID")) = DocId Then Return i + 1
        Next
        Return 0
    End Function

    ''' <summary>To the previous document, as FirstDoc, NextDoc and LastDoc go to theirs.</summary>
    Private Sub PrevDoc(ByVal blnmovedocposition As Boolean)
        If dsscan.Tables("MASTER").Rows.Count = 0 Then Exit Sub
        If blnmovedocposition Then sylaLin.MoveDocumentPosition(DVImageViewer.DVViewer.MoveTo.MovePrevious)
        NextDoc(False)
    End Sub
End Class

Partial Public Class frmgdpict_scanner
    ''' <summary>
    ''' The name of the next document by the scan job's file-name pattern (strDefFileNm, "{0}" the prefix and "{1}"
    ''' the suffix, as the scan-job dialog builds it): prefix 0 none, 1 date, 2 counter, 3 user, 4 computer; suffix
    ''' 0 date, 1 counter (at least four digits), 2 user, 3 computer. The counter goes up by one.
    ''' </summary>
    Private Function setFileName() As String
        Dim d As String = Date.Now.ToString(DateFormats(If(idateformat >= 0 AndAlso idateformat < DateFormats.Length, idateformat, 0)))
        Dim n As String = iflnmcntr.ToString
        Dim pref As String = Choose(iprefix + 1, "", d, n, DVImport.MainModule.strUserId, Environment.MachineName)
        Dim suff As String = Choose(isuffix + 1, d, n.PadLeft(If(n.Length >= 4, n.Length + 1, 4), "0"c), DVImport.MainModule.strUserId, Environment.MachineName)
        iflnmcntr += 1
        Return GalbeRio.ModMain.RemoveUnreadablechrs(String.Format(strDefFileNm, pref, suff))
    End Function

    ''' <summary>The scan-job dialog's date formats, by the index kept in DEF_FILE_NAME.</summary>
    Private Shared ReadOnly DateFormats As String() = {"MM-dd-yy", "dd-MMM-yy", "yy-MM-dd", "MM-dd-yyyy", "MM-dd-yy_h.mm.ss tt", "dd-MMM-yy_hh.mm.ss tt", "yy-MM-dd_h.mm.ss tt", "MM-dd-yyyy_hh.mm.ss tt", "yyyy-MM-dd_hh.mm.ss tt", "yyyy-MM-dd_h.mm.ss tt", "yyyy-MM-dd_HH.mm.ss"}

    ''' <summary>The default name of a new document: "Document" and its number.</summary>
    Private Function setdefaultFileName() As String
        Return My.Resources.Scanner_bstDoc_Caption & " " & iDocucnt
    End Function

    ''' <summary>The name typed in the file-name field (most recently used names), numbered after the first document.</summary>
    Private Function setDefaultfilename_MruFlNm() As String
        Dim name As String = GalbeRio.ModMain.RemoveUnreadablechrs(mrusim_filename.Text.Trim)
        If name = "" Then Return setdefaultFileName()
        Return If(dsscan.Tables("MASTER").Rows.Count = 0, name, name & "_" & dsscan.Tables("MASTER").Rows.Count)
    End Function
End Class

Partial Public Class frmgdpict_scanner
    ''' <summary>
    ''' Keeps the scanned documents and pages (dsscan) as the next undo snapshot, Scannerxml_N.xml in the scanner
    ''' folder; the change rows written after it name it (DSNAME).
    ''' </summary>
    Private Sub SerialiseDataset()
        dscounter += 1
        IO.Directory.CreateDirectory(strScanFolderName)
        dsscan.WriteXml(strScanFolderName & "Scannerxml_" & dscounter & ".xml", XmlWriteMode.WriteSchema)
        blnserialise = False
    End Sub

    ''' <summary>After an edit: a change is pending for the next snapshot and the last step is no longer an undo.</summary>
    Private Sub SetBlns()
        blnserialise = True
        blnundoaction = False
    End Sub

    ''' <summary>Sets the brightness, contrast, gamma and colour trackers back to their middle without applying them.</summary>
    Private Sub ResetTrackers()
        blnupdatingTracker = True
        For Each item As DevExpress.XtraBars.BarEditItem In {ttbarbrightness, ttBarContrast, ttbarGamma, ttbarRed, ttbargreen, ttbarblue}
            If item IsNot Nothing Then item.EditValue = 0
        Next
        blnupdatingTracker = False
    End Sub

    ''' <summary>0 enables the page-editing commands, any other value disables them (as enable_disable_Ribbon); the filing
    ''' panel stays usable (after an import the callers set its scan button and file name again).</summary>
    Private Sub Enable_DisableAll(ByVal i As Short)
        enable_disable_Ribbon(i)
    End Sub
End Class

''' <summary>The colour mark of a document's file details; INVALID_COLOR is none.</summary>
Public Enum FileStatusColor As Integer
    INVALID_COLOR = -1
End Enum

Partial Public Class frmgdpict_scanner
    ''' <summary>Shows the cleaned page of the post-scan thread in the thumbnail viewer (on the window's thread).</summary>
    Private Sub changeThumbnail(ByVal psd As PostScanData)
        sylaLin.UpdateImage(New ArrayList From {psd.ipgid})
    End Sub

    ''' <summary>0: the import buttons follow whether there are scanned documents; other values switch them off.</summary>
    Private Sub enable_Disable_Import(ByVal i As Short)
        Dim blnOn As Boolean = i = 0 AndAlso dsscan.Tables("MASTER").Rows.Count > 0
        btnSimImport.Enabled = blnOn
        btnImportSel.Enabled = blnOn
    End Sub

    ''' <summary>0 enables the commands of the page view (one page shown), other values disable them.</summary>
    Private Sub Enable_Disable_Menus_Pageview(ByVal i As Short)
        enable_disable_Ribbon(i)
        enable_Disable_Import(i)
    End Sub
End Class

Partial Public Module MainModule
    ''' <summary>Whether a file (FL...) or a drawer or folder is in the recycle bin.</summary>
    Public Function IsFileFolderDeleted(ByVal strFileFolderID As String) As Boolean
        Dim sql As String = If(strFileFolderID.StartsWith("FL"), "SELECT COUNT(*) FROM CONTAINER WHERE FILEID=@ID AND FILEDELETEFLAG='Y'", "SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERID=@ID AND FOLDERDELETEFLAG='Y'")
        Using cmd As New SqlClient.SqlCommand(sql, objdb.sqlcon)
            cmd.Parameters.AddWithValue("@ID", strFileFolderID)
            Return CInt(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    ''' <summary>Whether the client session is up (the database the session opened), so scanned documents can be filed.</summary>
    Public Function MelranexRunning() As Boolean
        Return objdb IsNot Nothing AndAlso objdb.blnConOpen
    End Function
End Module

Partial Public Class frmgdpict_scanner
    ''' <summary>"CHECKEDOUT" for a file checked out, else "" (a plain file), for the delete confirmation.</summary>
    Private Function CheckDocState(ByVal strFileID As String) As String
        Return If(DVImport.MainModule.IsCheckOut(strFileID), "CHECKEDOUT", "")
    End Function

    ''' <summary>The ADR templates the scan job separates by (its option: template ids, comma-separated).</summary>
    Private Sub SetAdrtemplate()
        arrAdrTmplt.Clear()
        For Each s As String In CStr(strFlSepOption & "").Split(","c)
            If IsNumeric(s) Then arrAdrTmplt.Add(CInt(s))
        Next
    End Sub

    ''' <summary>The drawers under the repository's root node of the filing tree.</summary>
    Private Sub Filldrawer_Batch(ByVal node As DevExpress.XtraTreeList.Nodes.TreeListNode)
        FillTree_Batch(node, 1)
    End Sub

    ''' <summary>The folders under a drawer or folder node of the filing tree.</summary>
    Private Sub FillFolder_Batch(ByVal node As DevExpress.XtraTreeList.Nodes.TreeListNode)
        FillTree_Batch(node, 2)
    End Sub

    ' Children the user may list (SELECTDRFL), with their security rows kept for the rights checks. Node values:
    ' folder name, path of ids, notes, security id, owner, icon; the Tag is the id.
    Private Sub FillTree_Batch(ByVal node As DevExpress.XtraTreeList.Nodes.TreeListNode, ByVal intid As Short)
        Dim ds As DataSet = objdb.storeProcedureDataset("SELECTDRFL", New ArrayList From {"INTID", "FLID", "UID"}, New ArrayList From {intid, If(intid = 1, "0", CStr(node.Tag)), DVImport.MainModule.strUserId})
        If dsSecurityRight Is Nothing Then
            dsSecurityRight = New DataSet
            dsSecurityRight.Merge(SecurityTableSchema())
        End If
        ds.Tables(1).TableName = "SECURITY"
        dsSecurityRight.Merge(ds.Tables(1))
        trvLocation.BeginUnboundLoad()
        For Each r As DataRow In ds.Tables(0).Rows
            If Not FileFolderRight(r("SEID").ToString, r("OWNERID").ToString, DVImport.MainModule.RIGHT.LIST, r("FOLDERID").ToString) Then Continue For
            Dim n As DevExpress.XtraTreeList.Nodes.TreeListNode = trvLocation.AppendNode(New Object() {r("DFNAME"), node("PATH") & "\" & r("FOLDERID").ToString, r("DFDESC"), r("SEID"), r("OWNERID"), r("ICONID")}, node)
            n.Tag = r("FOLDERID").ToString
            n.HasChildren = True
        Next
        trvLocation.EndUnboundLoad()
    End Sub

    ''' <summary>A small picture of a page file for the viewer (PNG bytes): an image file, or a PDF's first page.</summary>
    Private Function CreateThumbnail_PDFX(ByVal page As Object, ByVal WT As Integer, ByVal HT As Integer, ByVal quality As Integer, ByVal path As String) As Byte()
        Dim id As Integer
        If path.ToUpper(Cl_En).EndsWith("PDF") Then
            If gdPicPdf.LoadFromFile(path, False) <> GdPicture10.GdPictureStatus.OK Then Return Nothing
            gdPicPdf.SelectPage(1)
            id = gdPicPdf.RenderPageToGdPictureImage(72, False)
            gdPicPdf.CloseDocument()
        Else
            id = oGdPictureImaging.CreateGdPictureImageFromFile(path)
        End If
        If id = 0 Then Return Nothing
        Using bmp As Bitmap = oGdPictureImaging.GetBitmapFromGdPictureImage(id), thumb As New Bitmap(bmp, WT, HT), ms As New IO.MemoryStream
            thumb.Save(ms, Imaging.ImageFormat.Png)
            oGdPictureImaging.ReleaseGdPictureImage(id)
            Return ms.ToArray
        End Using
    End Function
End Class

Partial Public Class frmgdpict_scanner
    ''' <summary>The scan jobs (SCAN_SETTING) into dsScan_Setting: DTSCANSETTING keyed by SCAN_SETTING_ID, and the job's barcode tables.</summary>
    Private Sub FillScanJobs()
        Dim ds As New DataSet
        objdb.cmdDataset("SELECT * FROM SCAN_SETTING ORDER BY SCANSETTINGNAME", ds, "DTSCANSETTING")
        ds.Tables("DTSCANSETTING").PrimaryKey = New DataColumn() {ds.Tables("DTSCANSETTING").Columns("SCAN_SETTING_ID")}
        ' the job's barcodes and the barcode values mapped to profile properties, as the scan-job dialog fills them
        For Each t As String() In {New String() {"DTSCAN_BARCODE", "SCAN_SETTING_ID", "BARCODEID", "BARCODENAME", "DATATYPE", "RULE"},
                                   New String() {"DTSCAN_BARCODEMAP", "SCANSETTINGID", "PROFILEID", "PROPERTYID", "BARCODE_VALUES", "PASSON", "MAPPEDID"}}
            If dsScan_Setting.Tables.Contains(t(0)) Then
                ds.Merge(dsScan_Setting.Tables(t(0)))
            Else
                Dim dt As DataTable = ds.Tables.Add(t(0))
                For Each c As String In t.Skip(1)
                    dt.Columns.Add(c)
                Next
            End If
        Next
        dsScan_Setting = ds
    End Sub

    ''' <summary>Takes a scan job's settings (a SCAN_SETTING row) as the ones the next scan uses.</summary>
    Private Sub SetScannerSettings(ByVal mode As String, ByVal dr As DataRow)
        scansettingid = dr("SCAN_SETTING_ID").ToString
        strscanfrom = dr("SCANFROM").ToString
        strscanfrom_folderpath = dr("FOLDERPATH").ToString
        strDefaultScanner = dr("SCANNER").ToString
        strscanmode = dr("SCANMODE").ToString
        strdpi = dr("QUALITY").ToString
        strfileformat = dr("FILEFORMAT").ToString
        cmbFileFormat.EditValue = strfileformat
        strpapersize = dr("PAPERSIZE").ToString
        strfilling_profile = dr("FILLING_PROFILE").ToString
        strfilling_manual = dr("FILLING_MANUAL").ToString
        intFlSepr = CInt(Val(dr("FILE_SEPTR").ToString))
        strFlSepOption = dr("OPTION").ToString
        blnfeeder = CBool(Val(dr("FEEDER").ToString))
        blnScanUI = CBool(Val(dr("SCANUI").ToString))
        blndelsrcfile = CBool(Val(dr("DELSRCFILE").ToString))
        blnnewdocperfile = CBool(Val(dr("NEWDOCPERFILE").ToString))
        blnedgefillup = CBool(Val(dr("EDGEFILLUP").ToString))
        edgefillup_setting = dr("EDGEFILLUP_SETTING").ToString
        blnpost_autodeskew = CBool(Val(dr("POST_AUTODESKEW").ToString))
        dblBlnkPg = Val(dr("SKIPBLANKPAGETHRESH").ToString)
        ' -1: the job keeps blank pages; else they are skipped at this threshold (the scan reads the window's fields)
        chkSkpBlnkPg.Checked = dblBlnkPg <> -1
        If dblBlnkPg <> -1 Then spnBlnkPg.Value = CDec(dblBlnkPg)
        blnsetflnm = False
        setFilename_afterscan(dr, mode)
    End Sub

    ''' <summary>After a rename in the filing tree: the renamed folder's parent (strName) is read again.</summary>
    Private Sub EditHashTable(ByVal strName As String, ByVal blnRefresh As Boolean)
        Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode = trvLocation.FocusedNode?.ParentNode
        If blnRefresh AndAlso node IsNot Nothing AndAlso CStr(node.Tag) = strName Then Refresh_trvFillingLoc(node)
    End Sub
End Class

Partial Public Class frmgdpict_scanner
    ''' <summary>
    ''' The window's start: the scanner folder, the scanned documents (MASTER: DOCID, DOCNAME, ORDERID) and pages
    ''' (CHILD: PAGEID, DOCID, ORDERID, FILENAME) bound to the thumbnail viewer, the ADR table, the scan jobs with the
    ''' user's default job, and the repository's root in the filing tree.
    ''' </summary>
    Private Sub frmgdpict_scanner_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            setFolders()
            If Not dsscan.Tables.Contains("MASTER") Then
                Dim m As DataTable = dsscan.Tables.Add("MASTER")
                m.Columns.Add("DOCID") : m.Columns.Add("DOCNAME") : m.Columns.Add("ORDERID", GetType(Double))
                Dim c As DataTable = dsscan.Tables.Add("CHILD")
                c.Columns.Add("PAGEID", GetType(Integer)) : c.Columns.Add("DOCID") : c.Columns.Add("ORDERID", GetType(Double)) : c.Columns.Add("FILENAME")
                m.PrimaryKey = {m.Columns("DOCID")} : c.PrimaryKey = {c.Columns("PAGEID")}
            End If
            sylaLin.MasterTableName = "MASTER" : sylaLin.ChildTableName = "CHILD"
            sylaLin.MasterTablePKName = "DOCID" : sylaLin.ChildTablePKName = "PAGEID"
            sylaLin.DocFieldName = "DOCNAME" : sylaLin.DocOrderFieldName = "ORDERID"
            sylaLin.PageOrderFieldName = "ORDERID" : sylaLin.FileNameFieldName = "FILENAME"
            sylaLin.Databind(dsscan, True)
            PropProfSim.ObjDB = objdb
            PropProfSim.createDSFl_prof()
            If dtADR.Columns.Count = 0 Then createTableADR()
            ' the changes made to pages (the undo list): each one's step, action, view, snapshot and page file before it
            If dtChanges.Columns.Count = 0 Then
                dtChanges.Columns.Add("PKID", GetType(Integer)) : dtChanges.Columns.Add("ACTIONID", GetType(Integer)) : dtChanges.Columns.Add("VIEWMODE", GetType(Integer))
                dtChanges.Columns.Add("DSNAME") : dtChanges.Columns.Add("UNDOFLAG", GetType(Integer)) : dtChanges.Columns.Add("CURRENT_PAGENAME")
                dtChanges.Columns.Add("PAGEID", GetType(Integer)) : dtChanges.Columns.Add("ACTION NAME")
            End If
            AddComboItems()
            FillScanJobs()
            If dsScan_Setting.Tables(0).Rows.Count > 0 Then
                Dim drr() As DataRow = dsScan_Setting.Tables(0).Select("SCAN_SETTING_ID='" & CStr(objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.ScanSetting, Nothing) & "").Replace("'", "''") & "'")
                SetScannerSettings("Batch", If(drr.Length > 0, drr(0), dsScan_Setting.Tables(0).Rows(0)))
            End If
            If trvLocation.Nodes.Count = 0 Then
                Dim root As DevExpress.XtraTreeList.Nodes.TreeListNode = trvLocation.AppendNode(New Object() {My.Resources.Melranex_RootNode, "", "", "", "", 0}, CType(Nothing, DevExpress.XtraTreeList.Nodes.TreeListNode))
                root.Tag = "DV"
                Filldrawer_Batch(root)
                root.Expanded = True
            End If
            enable_Disable_Import(0)
            ' the window opens on the thumbnails, with the thumbnails' command groups
            tbtnThumbnail.Checked = True
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
        End Try
    End Sub
End Class

Partial Public Class frmgdpict_scanner
    ''' <summary>Scan: by the scan job, from the scanner (batch scan with its document separation) or from its folder.</summary>
    Private Sub btnScan_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnScan.Click
        If trvLocation.FocusedNode Is Nothing AndAlso trvLocation.Nodes.Count > 0 Then trvLocation.FocusedNode = trvLocation.Nodes(0)
        blnscanstart = True
        BatchScan()
        blnscanstart = False
        enable_Disable_Import(0)
    End Sub
End Class

Partial Public Class frmgdpict_scanner
    ''' <summary>
    ''' An image tool of the ribbon: in page view on the page shown, in the thumbnails on the selected pages. Each page is
    ''' changed by the GdPicture call, saved as the page's next file (ShowPageAfterChanges) and its thumbnail redrawn.
    ''' </summary>
    Private Sub EditPages(ByVal tool As Func(Of Integer, GdPicture10.GdPictureStatus))
        Try
            WaitCursor()
            Dim ids As New ArrayList
            If tbtnPageView.Checked Then
                If Main_image_id = 0 Then Exit Sub
                tool(Main_image_id)
                GdViewer1.DisplayFromGdPictureImage(Main_image_id)
                ShowPageAfterChanges()
                ids.Add(iCurrtentPageID)
            Else
                For Each p As DVImageViewer.DVViewer.PageDetails In sylaLin.GetSelectedPageInfo
                    strCurrentfilename = p.FileName
                    iCurrtentPageID = p.PageId
                    Main_image_id = oGdPictureImaging.CreateGdPictureImageFromFile(p.FileName)
                    If Main_image_id = 0 Then Continue For
                    tool(Main_image_id)
                    ShowPageAfterChanges()
                    oGdPictureImaging.ReleaseGdPictureImage(Main_image_id)
                    Main_image_id = 0
                    ids.Add(p.PageId)
                Next
            End If
            If ids.Count > 0 Then
                sylaLin.UpdateImage(ids)
                SetBlns()
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
        Finally
            DefaultCursorSB()
        End Try
    End Sub

    Private Sub tbtnNegate_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnNegate.ItemClick
        EditPages(AddressOf oGdPictureImaging.FxNegative)
    End Sub

    Private Sub tbtnGrayS_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnGrayS.ItemClick
        EditPages(AddressOf oGdPictureImaging.ConvertTo8BppGrayScale)
    End Sub

    Private Sub tbtnBnW_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnBnW.ItemClick
        EditPages(AddressOf oGdPictureImaging.ConvertTo1Bpp)
    End Sub

    Private Sub tbtnDeskew_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnDeskew.ItemClick, tbtnDeskewPg.ItemClick
        EditPages(AddressOf oGdPictureImaging.AutoDeskew)
    End Sub

    ''' <summary>The page view's zoom: actual size, fit to the width, the height or the whole page.</summary>
    Private Sub tbtnZoomModes_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnActualSize.ItemClick, tbtnFitWidth.ItemClick, tbtnFitHeight.ItemClick, tbtnfitpage.ItemClick
        If e.Item Is tbtnActualSize Then
            GdViewer1.ZoomMode = GdPicture10.ViewerZoomMode.ZoomMode100
        ElseIf e.Item Is tbtnFitWidth Then
            GdViewer1.ZoomMode = GdPicture10.ViewerZoomMode.ZoomModeWidthViewer
        ElseIf e.Item Is tbtnFitHeight Then
            GdViewer1.ZoomMode = GdPicture10.ViewerZoomMode.ZoomModeHeightViewer
        Else
            GdViewer1.ZoomMode = GdPicture10.ViewerZoomMode.ZoomModeFitToViewer
        End If
    End Sub

    ''' <summary>The page view's mouse: zoom, pan or select an area.</summary>
    Private Sub tbtnMouseModes_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnZoom.ItemClick, tbtnpan.ItemClick, tbtnAreaSelection.ItemClick
        If e.Item Is tbtnZoom Then
            GdViewer1.MouseMode = GdPicture10.ViewerMouseMode.ViewerMouseModeZoom
        ElseIf e.Item Is tbtnpan Then
            GdViewer1.MouseMode = GdPicture10.ViewerMouseMode.MouseModePan
        Else
            GdViewer1.MouseMode = GdPicture10.ViewerMouseMode.MouseModeAreaSelection
        End If
    End Sub

    Private Sub tbtnNextDoc_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnNextDoc.ItemClick
        NextDoc(True)
    End Sub

    Private Sub tbtnPrevDoc_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnPrevDoc.ItemClick
        PrevDoc(True)
    End Sub
End Class

Partial Public Class frmgdpict_scanner
    ''' <summary>The OCR menu: the language of the button pressed (its caption) is checked for its recognition data and taken.</summary>
    Private Sub popbtnOCR_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnOCRArabic.ItemClick, popbtnOCRBulgarian.ItemClick, popbtnOCRCatalan.ItemClick, popbtnOCRChinese_Sim.ItemClick, popbtnOCRChinese_Tra.ItemClick, popbtnOCRCroatian.ItemClick, popbtnOCRCzech.ItemClick, popbtnOCRDanish_Frak.ItemClick, popbtnOCRDanish_Stan.ItemClick, popbtnOCRDutch.ItemClick, popbtnOCREnglish.ItemClick, popbtnOCRFinnish.ItemClick, popbtnOCRFranktur.ItemClick, popbtnOCRFrench.ItemClick, popbtnOCRGerman.ItemClick, popbtnOCRGreek.ItemClick, popbtnOCRHebrew.ItemClick, popbtnOCRHindi.ItemClick, popbtnOCRHungarian.ItemClick, popbtnOCRIndonesian.ItemClick, popbtnOCRItalian.ItemClick, popbtnOCRJapanese.ItemClick, popbtnOCRKorean.ItemClick, popbtnOCRLatvian.ItemClick, popbtnOCRLithuanian.ItemClick, popbtnOCRNorwegian.ItemClick, popbtnOCRPolish.ItemClick, popbtnOCRPortuguese.ItemClick, popbtnOCRRomaian.ItemClick, popbtnOCRRussian.ItemClick, popbtnOCRSerbian.ItemClick, popbtnOCRSlovak_Frak.ItemClick, popbtnOCRSlovak_Stan.ItemClick, popbtnOCRSlovenian.ItemClick, popbtnOCRSpanish.ItemClick, popbtnOCRSwedish.ItemClick, popbtnOCRTagalog.ItemClick, popbtnOCRThai.ItemClick, popbtnOCRUkrainian.ItemClick, popbtnOCRVietnamese.ItemClick, tbtnTurkish.ItemClick
        Try
            If Not IO.Directory.Exists(Application.StartupPath & "\OCR") Then IO.Directory.CreateDirectory(Application.StartupPath & "\OCR")
            Check_OCR_langauage(e.Item.Caption)
        Catch ex As Exception
            CType(e.Item, DevExpress.XtraBars.BarButtonItem).Down = False
            GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
        End Try
    End Sub
End Class

Partial Public Class frmgdpict_scanner
    ''' <summary>The delete commands of the thumbnails, through the viewer's own: the pages ticked, the documents selected.</summary>
    Private Sub tbtnDelPg_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnDelPg.ItemClick, popbtnDelpage.ItemClick
        sylaLin.DeleteSelectedPages()
        enable_Disable_Import(0)
    End Sub

    Private Sub tbtnDeleteDoc_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnDeleteDoc.ItemClick, popDocDelete.ItemClick
        sylaLin.DeleteSelectedDocuments()
        enable_Disable_Import(0)
    End Sub

    ''' <summary>From the focused page to the end of its document.</summary>
    Private Sub tbtnDeletetillend_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnDeletetillend.ItemClick
        sylaLin.DeletePagesTillEnd()
        enable_Disable_Import(0)
    End Sub

    ''' <summary>The page view's first, previous, next and last page of the document shown, shown as page view shows a page.</summary>
    Private Sub tbtnPageNav_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnFirstPg.ItemClick, tbtnPrevPg.ItemClick, tbtnNextPg.ItemClick, tbtnLastPg.ItemClick
        sylaLin.MovePosition(If(e.Item Is tbtnFirstPg, DVImageViewer.DVViewer.MoveTo.MoveFirst, If(e.Item Is tbtnPrevPg, DVImageViewer.DVViewer.MoveTo.MovePrevious, If(e.Item Is tbtnNextPg, DVImageViewer.DVViewer.MoveTo.MoveNext, DVImageViewer.DVViewer.MoveTo.MoveLast))))
        tbtnPageView_CheckedChanged(sender, e)
    End Sub

    ''' <summary>The focused document merged into the previous or the next one (the viewer's MergeDocument); the emptied document goes.</summary>
    Private Sub tbtnMerge_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnMrgPrev.ItemClick, tbtnMrgNext.ItemClick, popbtndocMergeprev.ItemClick, popbtndocMergNext.ItemClick
        sylaLin.MergeDocument(If(e.Item Is tbtnMrgPrev OrElse e.Item Is popbtndocMergeprev, DVImageViewer.DVViewer.MergeTo.MovePrevious, DVImageViewer.DVViewer.MergeTo.MoveNext))
        sylaLin.DeleteAllEmptyDocument()
        enable_Disable_Import(0)
    End Sub
End Class
