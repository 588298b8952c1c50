' Types the scanning station's files use and no file of the first commit declares.

''' <summary>How scanned pages are separated into documents (the pg_sep of the scanner window).</summary>
Public Enum Separator As Integer
    NONE = 0
End Enum

''' <summary>Shows the thumbnail of a page that the post-scan thread has finished.</summary>
Public Delegate Sub DisplayThumb(ByVal psd As frmgdpict_scanner.PostScanData)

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

    ''' <summary>
    ''' The ADR templates the scan job separates by (its option: template ids, comma-separated, then "&lt;" and the
    ''' match percentage): each one's page image (ADR.ADRFILE) becomes a template of the imaging object, whose ids the
    ''' scan's matching compares (arrAdrTmplt); the percentage is ADRPercent.
    ''' </summary>
    Private Sub SetAdrtemplate()
        For Each t As Integer In arrAdrTmplt
            oGdPictureImaging.ADRDeleteTemplate(t)
        Next
        arrAdrTmplt.Clear()
        Dim opt() As String = CStr(strFlSepOption & "").Split("<"c)
        If opt.Length > 1 AndAlso IsNumeric(opt(1)) Then ADRPercent = CDbl(opt(1))
        For Each adrid As String In opt(0).Split(","c)
            Using cmd As New SqlClient.SqlCommand("SELECT ADRFILE FROM ADR WHERE ADRID=@ADRID", objdb.sqlcon)
                cmd.Parameters.AddWithValue("@ADRID", adrid.Trim)
                Dim data As Object = cmd.ExecuteScalar()
                If Not TypeOf data Is Byte() Then Continue For
                Dim img As Integer = oGdPictureImaging.CreateGdPictureImageFromByteArray(CType(data, Byte()))
                If img = 0 Then Continue For
                Dim t As Integer = oGdPictureImaging.ADRCreateTemplateEmpty()
                oGdPictureImaging.ADRAddGdPictureImageToTemplate(t, img)
                oGdPictureImaging.ReleaseGdPictureImage(img)
                arrAdrTmplt.Add(t)
            End Using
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
    ' folder name, path of ids (a drawer's is its id, a folder's its parent's path, "\" and its id), notes, security
    ' id, owner, icon; the Tag is the id.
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
            Dim n As DevExpress.XtraTreeList.Nodes.TreeListNode = trvLocation.AppendNode(New Object() {r("DFNAME"), If(intid = 1, "", node("PATH") & "\") & r("FOLDERID").ToString, r("DFDESC"), r("SEID"), r("OWNERID"), r("ICONID")}, node)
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
    ''' <summary>
    ''' The scan jobs (SCAN_SETTING) into dsScan_Setting: DTSCANSETTING keyed by SCAN_SETTING_ID, then the jobs' advanced
    ''' barcodes (DTSCAN_BARCODE, with the names the scan's readers give its columns: SCAN_SETT_ID, BARCODE "BarcodeN",
    ''' ID_MAPPEDPROPERTIES the index that takes a part of it) and the indexes barcodes fill (DTSCAN_BARCODEMAP).
    ''' </summary>
    Private Sub FillScanJobs()
        Dim ds As New DataSet
        objdb.cmdDataset("SELECT * FROM SCAN_SETTING ORDER BY SCANSETTINGNAME", ds, "DTSCANSETTING")
        ds.Tables("DTSCANSETTING").PrimaryKey = New DataColumn() {ds.Tables("DTSCANSETTING").Columns("SCAN_SETTING_ID")}
        objdb.cmdDataset("SELECT B.SCAN_SETTING_ID, B.BARCODEID, B.BARCODENAME, B.DATATYPE, B.[RULE], B.SCAN_SETTING_ID AS SCAN_SETT_ID, 'Barcode' + CONVERT(VARCHAR(10), B.BARCODEID) AS BARCODE, " &
                         "(SELECT MIN(M.PROPERTYID) FROM SCAN_BARCODEMAP M WHERE M.SCANSETTINGID = B.SCAN_SETTING_ID AND M.BARCODE_VALUES LIKE 'Barcode' + CONVERT(VARCHAR(10), B.BARCODEID) + '[_]%') AS ID_MAPPEDPROPERTIES " &
                         "FROM SCAN_BARCODE B ORDER BY B.SCAN_SETTING_ID, B.BARCODEID", ds, "DTSCAN_BARCODE")
        objdb.cmdDataset("SELECT SCANSETTINGID, PROFILEID, PROPERTYID, BARCODE_VALUES, PASSON, MAPPEDID FROM SCAN_BARCODEMAP ORDER BY SCANSETTINGID, MAPPEDID", ds, "DTSCAN_BARCODEMAP")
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
        ' a job that files by profile has its profile in the property panel, as the import and Clear all leave it (a panel
        ' already on it keeps the values of the documents scanned)
        If Not CBool(strfilling_manual) AndAlso strfilling_profile <> CStr(PropProfSim.lkpProfile.EditValue & "") Then PropProfSim.getProfilebased_filling(strfilling_profile, False, "")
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
            ' pasted copies of pages are kept in the scan folder, beside the scanned pages
            sylaLin.ScanDocFolderName = IO.Path.GetDirectoryName(strScanFolderName)
            ' the signed-in user for the property control's rights checks and dynamic indexes, as 009's import hands it
            PropProfSim.clear_lkpProfile(DVImport.MainModule.strUserId, JalraVex.mainmodule.ConnectionString)
            PropProfSim.createDSFl_prof()
            If dtADR.Columns.Count = 0 Then createTableADR()
            ' the size of the thumbnails the import stores with each document
            If DVImport.MainModule.WT = 0 Then DVImport.MainModule.WT = 170 : DVImport.MainModule.HT = 220
            ' the changes made to pages (the undo list): each one's step, action, view, snapshot and page file before it
            If dtChanges.Columns.Count = 0 Then
                dtChanges.Columns.Add("PKID", GetType(Integer)) : dtChanges.Columns.Add("ACTIONID", GetType(Integer)) : dtChanges.Columns.Add("VIEWMODE", GetType(Integer))
                dtChanges.Columns.Add("DSNAME") : dtChanges.Columns.Add("UNDOFLAG", GetType(Integer)) : dtChanges.Columns.Add("CURRENT_PAGENAME")
                dtChanges.Columns.Add("PAGEID", GetType(Integer)) : dtChanges.Columns.Add("ACTION NAME")
            End If
            ' the undo list shows the changes not undone by their action's name
            dtChanges.DefaultView.RowFilter = "UNDOFLAG=0"
            repLkupUndo.DataSource = dtChanges.DefaultView : repLkupUndo.DisplayMember = "ACTION NAME" : repLkupUndo.ValueMember = "PKID"
            RepoGridLookUp_Undo.DataSource = dtChanges.DefaultView : RepoGridLookUp_Undo.DisplayMember = "ACTION NAME" : RepoGridLookUp_Undo.ValueMember = "PKID"
            gdUndo.DataSource = dtChanges.DefaultView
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
            ' and in the job's filing view, as after the scan-job dialog (a profile job hides the folder tree)
            If dsScan_Setting.Tables(0).Rows.Count > 0 AndAlso Not blnApndFlg Then
                If CBool(strfilling_manual) Then tbtnregularfilling_ItemClick(tbtnregularfilling, Nothing) Else tbtnProfilebasedfiling_ItemClick(tbtnProfilebasedfiling, Nothing)
            End If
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
        ' the document the scan leaves selected is shown as after a click on it, with its name in the File name box
        Dim sel As ArrayList = sylaLin.GetSelectedDocInfo
        If sel IsNot Nothing AndAlso sel.Count > 0 Then sylaLin.SetDocumentFocus(CType(sel(0), DVImageViewer.DVViewer.DocDetails).DocId)
        blnscanstart = False
        enable_Disable_Import(0)
    End Sub
End Class

Partial Public Class frmgdpict_scanner
    ''' <summary>
    ''' An image tool of the ribbon: in page view on the page shown, in the thumbnails on the selected pages. Each page is
    ''' changed by the GdPicture call, saved as the page's next file (ShowPageAfterChanges) and its thumbnail redrawn.
    ''' </summary>
    Private Sub EditPages(ByVal tool As Func(Of Integer, GdPicture10.GdPictureStatus), Optional ByVal name As String = "")
        Try
            WaitCursor()
            Dim ids As New ArrayList
            pkChangeid += 1
            If tbtnPageView.Checked Then
                If Main_image_id = 0 Then Exit Sub
                AddChange(ActionId.CleanUP, name, iCurrtentPageID, strCurrentfilename)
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
                    AddChange(ActionId.CleanUP, name, p.PageId, p.FileName)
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
        EditPages(AddressOf oGdPictureImaging.FxNegative, My.Resources.Scanner_dtChanges_act_negate)
    End Sub

    Private Sub tbtnGrayS_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnGrayS.ItemClick
        EditPages(AddressOf oGdPictureImaging.ConvertTo8BppGrayScale, My.Resources.Scanner_dtchanges_act_gray)
    End Sub

    Private Sub tbtnBnW_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnBnW.ItemClick
        EditPages(AddressOf oGdPictureImaging.ConvertTo1Bpp, My.Resources.Scanner_dtchanges_act_BW)
    End Sub

    Private Sub tbtnDeskew_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnDeskew.ItemClick, tbtnDeskewPg.ItemClick
        EditPages(AddressOf oGdPictureImaging.AutoDeskew, My.Resources.Scanner_dtchanges_act_deskew)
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
        TotalPagecount()
    End Sub

    Private Sub tbtnDeleteDoc_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnDeleteDoc.ItemClick, popDocDelete.ItemClick
        sylaLin.DeleteSelectedDocuments()
        enable_Disable_Import(0)
        TotalPagecount()
    End Sub

    ''' <summary>From the focused page to the end of its document.</summary>
    Private Sub tbtnDeletetillend_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnDeletetillend.ItemClick
        sylaLin.DeletePagesTillEnd()
        enable_Disable_Import(0)
        TotalPagecount()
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

Partial Public Class frmgdpict_scanner
    ''' <summary>A change row of the undo list: the step, what was done, the page and its file before the change.</summary>
    Private Sub AddChange(ByVal action As ActionId, ByVal name As String, ByVal pageId As Integer, ByVal fileBefore As String)
        Dim dr As DataRow = dtChanges.NewRow()
        dr("PKID") = pkChangeid : dr("ACTIONID") = action : dr("VIEWMODE") = If(tbtnPageView.Checked, 1, 0)
        dr("DSNAME") = "Scannerxml_" & dscounter & ".xml" : dr("UNDOFLAG") = 0
        dr("CURRENT_PAGENAME") = fileBefore : dr("PAGEID") = pageId : dr("ACTION NAME") = name
        dtChanges.Rows.Add(dr)
        tbtnUndo.Enabled = True
    End Sub

    ''' <summary>The last step not yet undone is undone: each of its pages gets back the file it had before.</summary>
    Private Function UndoLast() As Boolean
        Dim open() As DataRow = dtChanges.Select("UNDOFLAG=0", "PKID DESC")
        If open.Length = 0 Then Return False
        Dim ids As New ArrayList
        For Each dr As DataRow In dtChanges.Select("UNDOFLAG=0 AND PKID=" & CInt(open(0)("PKID")), "PAGEID")
            Dim page As DataRow = dsscan.Tables("CHILD").Rows.Find(dr("PAGEID"))
            If page IsNot Nothing Then
                page("FILENAME") = dr("CURRENT_PAGENAME")
                If Not ids.Contains(CInt(dr("PAGEID"))) Then ids.Add(CInt(dr("PAGEID")))
            End If
            dr("UNDOFLAG") = 1
        Next
        dsscan.Tables("CHILD").AcceptChanges()
        sylaLin.UpdateImage(ids)
        If tbtnPageView.Checked AndAlso ids.Contains(iCurrtentPageID) Then
            strCurrentfilename = CStr(dsscan.Tables("CHILD").Rows.Find(iCurrtentPageID)("FILENAME"))
            If Main_image_id <> 0 Then oGdPictureImaging.ReleaseGdPictureImage(Main_image_id)
            Main_image_id = oGdPictureImaging.CreateGdPictureImageFromFile(strCurrentfilename)
            GdViewer1.DisplayFromGdPictureImage(Main_image_id)
        End If
        blnundoaction = True
        tbtnUndo.Enabled = dtChanges.Select("UNDOFLAG=0").Length > 0
        Return True
    End Function

    ''' <summary>Every step from the one picked in the undo list on is undone.</summary>
    Private Sub UndoTo(ByVal pkid As Object)
        If pkid Is Nothing OrElse IsDBNull(pkid) OrElse CStr(pkid) = "" Then Exit Sub
        While dtChanges.Select("UNDOFLAG=0 AND PKID>=" & CInt(pkid)).Length > 0 AndAlso UndoLast()
        End While
    End Sub

    Private Sub tbtnUndo_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnUndo.ItemClick
        UndoLast()
    End Sub

    ''' <summary>Reset: every change of the batch undone and the trackers set back.</summary>
    Private Sub tbtnReset_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnReset.ItemClick
        While UndoLast()
        End While
        ResetTrackers()
    End Sub

    Private Sub repLkupUndo_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles repLkupUndo.EditValueChanged, RepoGridLookUp_Undo.EditValueChanged
        UndoTo(CType(sender, DevExpress.XtraEditors.BaseEdit).EditValue)
    End Sub

    Private Sub gvUndo_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles gvUndo.MouseUp, RepositoryItemGridLookUpEdit1View.MouseUp
        Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        If gv.FocusedRowHandle >= 0 Then UndoTo(gv.GetRowCellValue(gv.FocusedRowHandle, "PKID"))
    End Sub

    ' ---- the page tools ----
    Private Sub tbtnDespek_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnDespek.ItemClick
        EditPages(AddressOf oGdPictureImaging.FxDespeckle, My.Resources.Scanner_dtchanges_act_despeck)
    End Sub

    Private Sub tbtnDilate_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnDilate.ItemClick
        EditPages(AddressOf oGdPictureImaging.FxDilate8, My.Resources.Scanner_dtchanges_act_dilate)
    End Sub

    Private Sub tbtnErode_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnErode.ItemClick
        EditPages(AddressOf oGdPictureImaging.FxErode8, My.Resources.Scanner_dtchanges_act_erode)
    End Sub

    Private Sub tbtnBorderRemoval_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnBorderRemoval.ItemClick
        EditPages(AddressOf oGdPictureImaging.DeleteBlackBorders, My.Resources.Scanner_dtchanges_act_rmvbrdr)
    End Sub

    ''' <summary>The brightness, contrast, gamma and colour trackers on the page shown (from its file), kept as its next file when saved.</summary>
    Private Sub ApplyTrackers(ByVal blnSave As Boolean)
        If blnupdatingTracker OrElse Not tbtnPageView.Checked OrElse String.IsNullOrEmpty(strCurrentfilename) Then Exit Sub
        Dim v = Function(item As DevExpress.XtraBars.BarEditItem) CInt(Val(item.EditValue & ""))
        If {ttbarbrightness, ttBarContrast, ttbarGamma, ttbarRed, ttbargreen, ttbarblue}.All(Function(i) v(i) = 0) Then Exit Sub
        Dim id As Integer = oGdPictureImaging.CreateGdPictureImageFromFile(strCurrentfilename)
        If id = 0 Then Exit Sub
        If v(ttbarbrightness) <> 0 Then oGdPictureImaging.SetBrightness(id, v(ttbarbrightness))
        If v(ttBarContrast) <> 0 Then oGdPictureImaging.SetContrast(id, v(ttBarContrast))
        If v(ttbarGamma) <> 0 Then oGdPictureImaging.SetGammaCorrection(id, 100 + v(ttbarGamma))
        If v(ttbarRed) <> 0 OrElse v(ttbargreen) <> 0 OrElse v(ttbarblue) <> 0 Then oGdPictureImaging.AdjustRGB(id, v(ttbarRed), v(ttbargreen), v(ttbarblue))
        If Main_image_id <> 0 Then oGdPictureImaging.ReleaseGdPictureImage(Main_image_id)
        Main_image_id = id
        GdViewer1.DisplayFromGdPictureImage(id)
        If blnSave Then
            pkChangeid += 1
            AddChange(ActionId.CleanUP, My.Resources.Scanner_dtchanges_act_Bright, iCurrtentPageID, strCurrentfilename)
            ShowPageAfterChanges()
            sylaLin.UpdateImage(New ArrayList From {iCurrtentPageID})
            SetBlns()
            ResetTrackers()
        End If
    End Sub

    Private Sub rptbTrackers_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rptbBrightness.EditValueChanged, rptbContrast.EditValueChanged, rptbGamma.EditValueChanged, rptbred.EditValueChanged, rptbgreen.EditValueChanged, rptbblue.EditValueChanged
        If blnupdatingTracker Then Exit Sub
        Dim r As Object = RepoOf(sender)
        Dim item As DevExpress.XtraBars.BarEditItem = If(r Is rptbBrightness, ttbarbrightness, If(r Is rptbContrast, ttBarContrast, If(r Is rptbGamma, ttbarGamma, If(r Is rptbred, ttbarRed, If(r Is rptbgreen, ttbargreen, ttbarblue)))))
        If TypeOf sender Is DevExpress.XtraEditors.BaseEdit Then item.EditValue = CType(sender, DevExpress.XtraEditors.BaseEdit).EditValue
        ApplyTrackers(False)
    End Sub

    Private Sub rptbTrackers_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles rptbBrightness.Validating, rptbContrast.Validating, rptbGamma.Validating, rptbred.Validating, rptbgreen.Validating, rptbblue.Validating
        ApplyTrackers(True)
    End Sub

    Private Sub ttbarTrackers_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles ttbarbrightness.ItemClick, ttBarContrast.ItemClick, ttbarGamma.ItemClick, tbtnRGB.ItemClick
        ApplyTrackers(True)
    End Sub

    ''' <summary>The repository item (editor settings) of the editor that raised an event.</summary>
    Private Shared Function RepoOf(ByVal sender As Object) As Object
        Return If(TypeOf sender Is DevExpress.XtraEditors.BaseEdit, CType(sender, DevExpress.XtraEditors.BaseEdit).Properties, sender)
    End Function

    ' ---- the tools that take an area of the page shown: crop, erase, highlight, stamp, redaction, zone OCR ----
    Private Sub AreaTool(ByVal item As DevExpress.XtraBars.BarItem)
        blnerase = item Is tbtnErase AndAlso Not blnerase
        blnhighlight = item Is tbtnHighlight AndAlso Not blnhighlight
        blnstamp = item Is tbtnStamp AndAlso Not blnstamp
        blnZoneOCR = item Is tbtbZoneOCR AndAlso Not blnZoneOCR
        If blnhighlight AndAlso clr.IsEmpty Then clr = Color.FromArgb(100, Color.Yellow.R, Color.Yellow.G, Color.Yellow.B)
        GdViewer1.ClearRect()
        GdViewer1.MouseMode = If(blnerase OrElse blnhighlight OrElse blnstamp OrElse blnZoneOCR OrElse item Is tbtnCrop, GdPicture10.ViewerMouseMode.MouseModeAreaSelection, GdPicture10.ViewerMouseMode.MouseModeDefault)
    End Sub

    Private Sub tbtnAreaTools_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnErase.ItemClick, tbtnHighlight.ItemClick, tbtnStamp.ItemClick, tbtbZoneOCR.ItemClick, tbtnCrop.ItemClick
        AreaTool(e.Item)
        If e.Item Is tbtnCrop Then BarCrop.Visible = True
    End Sub

    ''' <summary>The page shown changed in the area (document pixels) and kept as its next file.</summary>
    Private Sub EditArea(ByVal name As String, ByVal edit As Action(Of Integer, Integer, Integer, Integer))
        Dim l, t, w, h As Integer
        GdViewer1.GetRectCoordinatesOnDocument(l, t, w, h)
        If Main_image_id = 0 OrElse w <= 0 OrElse h <= 0 Then Exit Sub
        pkChangeid += 1
        AddChange(ActionId.CleanUP, name, iCurrtentPageID, strCurrentfilename)
        edit(l, t, w, h)
        GdViewer1.ClearRect()
        GdViewer1.DisplayFromGdPictureImage(Main_image_id)
        ShowPageAfterChanges()
        sylaLin.UpdateImage(New ArrayList From {iCurrtentPageID})
        SetBlns()
    End Sub

    Private Sub tbtnapplycrop_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnapplycrop.ItemClick
        EditArea(My.Resources.Scanner_dtChanges_act_crop, Sub(l, t, w, h) oGdPictureImaging.Crop(Main_image_id, l, t, w, h))
    End Sub

    Private Sub tbtnresetcrop_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnresetcrop.ItemClick
        GdViewer1.ClearRect()
        For Each item As DevExpress.XtraBars.BarEditItem In {tbspnLeft, tbspnTop, tbspnWidth, tbspnHeight}
            item.EditValue = 0
        Next
    End Sub

    Private Sub tbtnclosecrop_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnclosecrop.ItemClick
        GdViewer1.ClearRect()
        GdViewer1.MouseMode = GdPicture10.ViewerMouseMode.MouseModeDefault
        BarCrop.Visible = False
    End Sub

    ''' <summary>The crop area typed in the spin boxes shown on the page.</summary>
    Private Sub RepositoryItemSpinEditCrop_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RepositoryItemSpinEditLeft.EditValueChanged, RepositoryItemSpinEditTop.EditValueChanged, RepositoryItemSpinEditWidth.EditValueChanged, RepositoryItemSpinEditHeight.EditValueChanged
        If blnupdatingTracker Then Exit Sub
        Dim r As Object = RepoOf(sender)
        Dim item As DevExpress.XtraBars.BarEditItem = If(r Is RepositoryItemSpinEditLeft, tbspnLeft, If(r Is RepositoryItemSpinEditTop, tbspnTop, If(r Is RepositoryItemSpinEditWidth, tbspnWidth, tbspnHeight)))
        If TypeOf sender Is DevExpress.XtraEditors.BaseEdit Then item.EditValue = CType(sender, DevExpress.XtraEditors.BaseEdit).EditValue
        GdViewer1.SetRectCoordinatesOnDocument(CInt(Val(tbspnLeft.EditValue & "")), CInt(Val(tbspnTop.EditValue & "")), CInt(Val(tbspnWidth.EditValue & "")), CInt(Val(tbspnHeight.EditValue & "")))
    End Sub

    ''' <summary>Erase the area selected now (white).</summary>
    Private Sub tbtnSelectionErase_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnSelectionErase.ItemClick
        EditArea(My.Resources.Scanner_dtchanges_act_erase, Sub(l, t, w, h) oGdPictureImaging.DrawFilledRectangle(Main_image_id, l, t, w, h, Color.White, False))
    End Sub

    Private Sub GdViewer1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GdViewer1.MouseDown
        x1 = e.X : y1 = e.Y
    End Sub

    ''' <summary>The area drawn is taken by the tool in use: erased, highlighted, stamped, redacted, read by OCR, or shown in the crop boxes.</summary>
    Private Sub GdViewer1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles GdViewer1.MouseUp
        Try
            Dim l, t, w, h As Integer
            GdViewer1.GetRectCoordinatesOnDocument(l, t, w, h)
            If w <= 0 OrElse h <= 0 Then Exit Sub
            If blnerase Then
                EditArea(My.Resources.Scanner_dtchanges_act_erase, Sub(a, b, c, d) oGdPictureImaging.DrawFilledRectangle(Main_image_id, a, b, c, d, Color.White, False))
            ElseIf blnhighlight Then
                EditArea(My.Resources.Scanner_dtchanges_act_highlight, Sub(a, b, c, d) oGdPictureImaging.DrawFilledRectangle(Main_image_id, a, b, c, d, clr, False))
            ElseIf blnredact Then
                EditArea("Redact", Sub(a, b, c, d) oGdPictureImaging.DrawFilledRectangle(Main_image_id, a, b, c, d, Color.Black, False))
            ElseIf blnstamp Then
                EditArea("Stamp", Sub(a, b, c, d) oGdPictureImaging.DrawText(Main_image_id, DVImport.MainModule.strUserName & " " & Date.Now.ToString("g", Cl_En), a, b, Math.Max(12, d \ 2), FontStyle.Bold, Color.Red, "DejaVu Sans", True))
            ElseIf blnZoneOCR Then
                oGdPictureImaging.SetROI(l, t, w, h)
                ocrtext = oGdPictureImaging.OCRTesseractDoOCR(Main_image_id, If(String.IsNullOrEmpty(ocrLang), "eng", ocrLang), Application.StartupPath & "\OCR", "")
                oGdPictureImaging.SetROI(0, 0, 0, 0)
                ' in the index grid the text goes into the cell the user is in, as the grid's own paste puts it
                If focusedcontrol Is PropProfSim Then
                    PropProfSim_MouseDown(PropProfSim, Nothing)
                ElseIf TypeOf focusedcontrol Is Control Then
                    CType(focusedcontrol, Control).Text = ocrtext
                End If
            ElseIf GdViewer1.MouseMode = GdPicture10.ViewerMouseMode.MouseModeAreaSelection Then
                blnupdatingTracker = True
                tbspnLeft.EditValue = l : tbspnTop.EditValue = t : tbspnWidth.EditValue = w : tbspnHeight.EditValue = h
                blnupdatingTracker = False
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>A double click on the page goes back to the thumbnails.</summary>
    Private Sub GdViewer1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles GdViewer1.DoubleClick
        If Not (blnerase OrElse blnhighlight OrElse blnstamp OrElse blnZoneOCR OrElse blnredact) Then tbtnThumbnail.Checked = True
    End Sub

    ''' <summary>The page view's keys: previous/next page, first/last page, Escape leaves the area tool.</summary>
    Private Sub GdViewer1_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles GdViewer1.KeyUp
        Select Case e.KeyCode
            Case Keys.PageUp, Keys.Left : tbtnPrevPg.PerformClick()
            Case Keys.PageDown, Keys.Right : tbtnNextPg.PerformClick()
            Case Keys.Home : tbtnFirstPg.PerformClick()
            Case Keys.End : tbtnLastPg.PerformClick()
            Case Keys.Escape : AreaTool(Nothing)
        End Select
    End Sub

    Private Sub tbClrHigh_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tbClrHigh.EditValueChanged
        If TypeOf tbClrHigh.EditValue Is Color Then clr = Color.FromArgb(100, CType(tbClrHigh.EditValue, Color))
    End Sub

    ' ---- the documents: cut, copy, paste, split, the page view's delete ----
    Private Function NewDocId() As Integer
        Dim n As Integer = 0
        For Each r As DataRow In dsscan.Tables("MASTER").Rows
            n = Math.Max(n, CInt(r("DOCID")))
        Next
        Return n + 1
    End Function

    Private Sub tbtnCut_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnCut.ItemClick, poptbtncut.ItemClick
        sylaLin.PerformCutCopyOperation(DVImageViewer.DVViewer.CutCopyPasteOperationMode.Cut)
        tbtnPaste.Enabled = True
    End Sub

    Private Sub tbtnCopy_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnCopy.ItemClick, poptbtncopy.ItemClick
        sylaLin.PerformCutCopyOperation(DVImageViewer.DVViewer.CutCopyPasteOperationMode.Copy)
        tbtnPaste.Enabled = True
    End Sub

    Private Sub tbtnPaste_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnPaste.ItemClick, poptbtnPaste.ItemClick
        Dim id As Integer = NewDocId()
        sylaLin.PerformPasteOperation(id, My.Resources.Scanner_bstDoc_Caption & " " & id)
        sylaLin.DeleteAllEmptyDocument()
        enable_Disable_Import(0)
    End Sub

    ''' <summary>The focused document split at the selected page: that page and the ones after it make a new document.</summary>
    Private Sub tbtnSplit_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnSplit.ItemClick, poptbtnSplit.ItemClick, tbtnSplitPgView.ItemClick
        Dim id As Integer = NewDocId()
        sylaLin.SplitDocumentFromSelectedPage(id, My.Resources.Scanner_bstDoc_Caption & " " & id)
        enable_Disable_Import(0)
    End Sub

    ''' <summary>Page view's delete: the page shown goes; the view shows the next page, or the thumbnails when none is left.</summary>
    Private Sub tbtnPgViewDelPg_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnPgViewDelPg.ItemClick
        sylaLin.DeletePages(New ArrayList From {iCurrtentPageID})
        sylaLin.DeleteAllEmptyDocument()
        enable_Disable_Import(0)
        If dsscan.Tables("CHILD").Rows.Count = 0 OrElse sylaLin.GetFocusedPageInfo Is Nothing Then
            tbtnThumbnail.Checked = True
        Else
            tbtnPageView_CheckedChanged(sender, e)
        End If
    End Sub

    ' ---- the filing panel ----
    ''' <summary>
    ''' The name typed is the selected document's file name: its details keep their index values (a document with no
    ''' details yet takes them as the description and section are taken).
    ''' </summary>
    Private Sub mrusim_filename_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mrusim_filename.EditValueChanged
        Dim docs As ArrayList = sylaLin.GetSelectedDocInfo()
        If blnupdating OrElse docs Is Nothing OrElse docs.Count = 0 OrElse mrusim_filename.Text.Trim = "" Then Exit Sub
        Dim ofile As DVImageViewer.DVViewer.DocDetails = CType(docs(0), DVImageViewer.DVViewer.DocDetails)
        Dim name As String = GalbeRio.ModMain.RemoveUnreadablechrs(mrusim_filename.Text.Trim)
        Dim details() As DataRow = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & ofile.DocId & "'")
        If details.Length > 0 Then
            details(0)("NAME") = name
        Else
            PropProfSim.setFiledetailsprofiledata(ofile.DocId, name, strfolderid, lkpSimSection.EditValue, GalbeRio.ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", ProfileProperty.ProfileProperty.OCRProf.FromImport, "", -1, "", getExtension, False, False, True)
        End If
        dsscan.Tables("MASTER").Select("DOCID='" & ofile.DocId & "'")(0)("DOCNAME") = name
        sylaLin.UpdateDocumentName(ofile.DocId, name)
    End Sub

    ''' <summary>
    ''' Another document focused in the viewer: the one left keeps what the filing panel holds (as after a paste), then
    ''' the panel shows the focused one's index values, name, description and section. The panel's own change handlers
    ''' stay out meanwhile (they write to the selected document, which a click on a page changes only afterwards).
    ''' </summary>
    Private Sub sylaLin_DocumentFocusChanged(ByVal prevdoc As DVImageViewer.DVViewer.DocDetails, ByVal curdoc As DVImageViewer.DVViewer.DocDetails) Handles sylaLin.DocumentFocusChanged
        Dim scanProf As Boolean = blnscanProf, updating As Boolean = blnupdating
        Try
            Dim cur() As DataRow = dsscan.Tables("MASTER").Select("DOCID='" & curdoc.DocId & "'")
            If cur.Length = 0 Then Exit Sub
            blnscanProf = False
            blnupdating = True
            Dim left() As DataRow = If(prevdoc Is Nothing OrElse prevdoc.DocId = curdoc.DocId, New DataRow() {}, dsscan.Tables("MASTER").Select("DOCID='" & prevdoc.DocId & "'"))
            If left.Length > 0 Then
                Dim _filling As String = If(trvLocation.FocusedNode Is Nothing OrElse trvLocation.FocusedNode("PATH") = "DV", strfolderid, CStr(trvLocation.FocusedNode("PATH")))
                If strfilling_manual Then
                    PropProfSim.setFiledetailsprofiledata(prevdoc.DocId.ToString, left(0)("DOCNAME").ToString, _filling, section, GalbeRio.ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", ProfileProperty.ProfileProperty.OCRProf.Manual, strNotes, -1, "", getExtension, False, False, True)
                Else
                    PropProfSim.setFiledetailsprofiledata(prevdoc.DocId.ToString, left(0)("DOCNAME").ToString, _filling, "", strDesciption, "", ProfileProperty.ProfileProperty.OCRProf.Manual, strNotes, -1, "", getExtension, False, False, True)
                End If
                For Each rowFile As DataRow In PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & prevdoc.DocId & "'")
                    If rowFile("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension) Then rowFile("NAME") = rowFile("NAME").ToString.Remove(rowFile("NAME").ToString.Length - getExtension.Length)
                Next
            End If
            PropProfSim.getFileDetailsprofiledata(curdoc.DocId.ToString)
            mrusim_filename.Text = cur(0)("DOCNAME").ToString
            txtSimDesc.Text = GalbeRio.ModMain.RemoveUnreadablechrs(PropProfSim.Desc)
            strNotes = GalbeRio.ModMain.RemoveUnreadablechrs(PropProfSim.Notes)
            strDesciption = GalbeRio.ModMain.RemoveUnreadablechrs(PropProfSim.Desc)
            section = PropProfSim.Sectionid
            lkpSimSection.EditValue = section
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
        Finally
            blnupdating = updating
            blnscanProf = scanProf
        End Try
    End Sub

    Private Sub txtSimDesc_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtSimDesc.GotFocus
        If blnZoneOCR Then focusedcontrol = sender
    End Sub

    ''' <summary>The blank-page threshold counts only while blank pages are skipped.</summary>
    Private Sub chkSkpBlnkPg_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSkpBlnkPg.CheckedChanged
        spnBlnkPg.Enabled = chkSkpBlnkPg.Checked
    End Sub

    ''' <summary>The scanner's own dialog shows its own progress: the hide-indicators box counts only without it.</summary>
    Private Sub chkScanUI_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkScanUI.CheckedChanged
        chkHdIndi.Enabled = Not chkScanUI.Checked
    End Sub

    ''' <summary>The threshold is for black-and-white scans only.</summary>
    Private Sub cmbScanMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbScanMode.SelectedIndexChanged
        spnThres.Enabled = CStr(cmbScanMode.SelectedItem & "") = My.Resources.Scanner_ScanMode_BW
    End Sub

    ''' <summary>The zoom trackers: the page view's zoom (percent) and the thumbnails' size.</summary>
    Private Sub RepositoryItemZoomTrackBar_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RepositoryItemZoomTrackBar5.EditValueChanged, RepositoryItemZoomTrackBar7.EditValueChanged
        Dim v As Integer = CInt(Val(CType(sender, DevExpress.XtraEditors.BaseEdit).EditValue & ""))
        If RepoOf(sender) Is RepositoryItemZoomTrackBar5 Then
            If v > 0 Then GdViewer1.Zoom = v / 100.0
        ElseIf v > 0 Then
            sylaLin.ZoomImage(v)
        End If
    End Sub

    ''' <summary>On closing: the window's size and place kept for the next start, the page shown released.</summary>
    Private Sub frmgdpict_scanner_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            MainModule.ScannerSize = Me.Width & "," & Me.Height & "," & Me.Left & "," & Me.Top & "," & If(Me.WindowState = FormWindowState.Maximized, 1, 0)
            If Main_image_id <> 0 Then oGdPictureImaging.ReleaseGdPictureImage(Main_image_id)
            Main_image_id = 0
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
        End Try
    End Sub
End Class
