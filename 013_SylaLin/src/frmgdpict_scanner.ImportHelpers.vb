' Helpers for a scanner form that turn scanned documents into rows for saving and drive parts of
' the form. The code reads document, property and profile data from PropProfSim.dsFl_Prof.
' fillcontainer and fillproperty append rows to dsFile's CONTAINER and FILEPROPERTIES tables, and
' fillcontainer resolves dynamic destination folders through the CREATEFOLDERPATH stored
' procedure. Thumbnails and page counts come from PDF-XChange for PDFs and from GdPicture for
' images. Button handlers and Timer1 share blnshow and x to slide the advanced-options panel in
' and out. A further handler picks the TWAIN source.
Imports System.IO
Imports System.Data.SqlClient

Imports DBOperation.DBAccess
Imports MelraNexApp.JalraVex
Imports ProfileProperty.ProfilePropertyBL
Imports DVImageViewer.dvImageViewer
Imports DVImport.MainModule
Imports GalbeRio.ModMain
Imports PDFXEdit
Imports DevExpress.XtraEditors

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Class level variables"
#End Region

#Region "variables"
#End Region

#Region "Controls Declartion"
#End Region

    ''' <summary>
    ''' Runs only in the enterprise edition and uses only the first DOCID in arrDocId. It records
    ''' that document's property values in the recent list. If the profile has no auto-naming, it
    ''' also stores the file's base name as a name template through FNT_SAVEDATA.
    ''' </summary>
    Private Sub AddValuesToRecent(ByVal arrDocId As ArrayList)
        Dim strPropID, strPropVal, strProfileId As String
        Dim dtNew As DataTable
        Dim dr As DataRow
        Try
            If blnEnterpriseEdition = False Then Exit Try

            strPropID = ""
            strPropVal = ""
            strProfileId = ""

            ' The three ByRef strings come back filled: property IDs, their values and the
            ' document's profile ID.
            PropProfSim.GetFilePropIdPropval(arrDocId(0).ToString, strPropID, strPropVal, strProfileId)
            dtNew = New DataTable
            Dim dc(3) As DataColumn
            dc(0) = New DataColumn("PROPERTYID", Type.GetType("System.String"))
            dc(1) = New DataColumn("PROPERTYVALUE", Type.GetType("System.String"))
            dc(2) = New DataColumn("PROFILEID", Type.GetType("System.String"))
            dtNew.Columns.AddRange(dc)

            Dim arrPropID(), arrPropVal() As String
            ' IDs are comma-separated and values are separated by "♠", and the two are paired by
            ' index. For example, "3,7" with "A♠B" gives the rows (3,A) and (7,B). If there are
            ' fewer values than IDs, the index throws, the catch logs it and nothing is saved.
            arrPropID = strPropID.Split(",")
            arrPropVal = strPropVal.Split("♠")

            For i As Integer = 0 To arrPropID.Length - 1
                dr = dtNew.NewRow
                dr("PROPERTYID") = arrPropID(i).ToString
                dr("PROPERTYVALUE") = arrPropVal(i).ToString
                dr("PROFILEID") = strProfileId
                dtNew.Rows.Add(dr)
                dtNew.AcceptChanges()
            Next

            PropProfSim.SaveToRecentList(dtNew)


            Dim istr As String = ""
            ' For auto-named profiles the method stops here, after the recent list is saved, so no
            ' template row is written.
            If PropProfSim.IsAutoNamingApplied(strProfileId) = True Then Exit Try

            Dim drFileDetails() As DataRow
            ' This is a DataTable filter expression with the DOCID unquoted, so it compares as a
            ' number.
            drFileDetails = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID=" & arrDocId(0).ToString)

            If drFileDetails.Count > 0 Then
                ' Only the bare file name without extension is kept, and it goes into both
                ' FILENAME and FILENAMEIDVALUE.
                istr = System.IO.Path.GetFileNameWithoutExtension(IO.Path.GetFileName(drFileDetails(0)("FILENAMEPATH").ToString))
                Dim arrFldFldr As New ArrayList
                Dim arrFldFldrVal As New ArrayList
                arrFldFldr.Add("INTID") : arrFldFldrVal.Add(0)
                arrFldFldr.Add("FILETEMPLATEID") : arrFldFldrVal.Add(System.DBNull.Value)
                arrFldFldr.Add("USERID") : arrFldFldrVal.Add(DVImport.MainModule.strUserId)
                arrFldFldr.Add("TEMPLATETYPE") : arrFldFldrVal.Add(1)
                arrFldFldr.Add("PROFILEID") : arrFldFldrVal.Add(strProfileId)
                arrFldFldr.Add("FILENAME") : arrFldFldrVal.Add(istr)
                arrFldFldr.Add("FILENAMEIDVALUE") : arrFldFldrVal.Add(istr)
                arrFldFldr.Add("PUBLICPRIVATE") : arrFldFldrVal.Add(0)
                ' The two ArrayLists are parallel: each parameter name sits at the same index as
                ' its value.
                objdb.storeProcedureNonQuery("FNT_SAVEDATA", arrFldFldr, arrFldFldrVal)
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.FileEvent, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every file named in dtFolderScan's FILEPATH column, skipping empty paths, and then
    ''' empties the table. If one delete throws, the catch logs it and the table keeps all its rows,
    ''' including those whose files were already removed.
    ''' </summary>
    Private Sub DeleteFolderScanFiles()
        Try
            For Each drw As DataRow In dtFolderScan.Rows
                If drw("FILEPATH").ToString <> "" Then
                    File.Delete(drw("FILEPATH").ToString)
                End If
            Next
            dtFolderScan.Rows.Clear()
            dtFolderScan.AcceptChanges()
        Catch ex As Exception
            WriteLogError(LogLocation.FileEvent, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies a row's DEF_FILE_NAME setting to the naming fields, and for "Simple" mode also to
    ''' the file-name box. DEF_FILE_NAME "-1" clears the box, "0" selects the plain "Document" name,
    ''' and any other value is a custom pattern.
    ''' </summary>
    Private Sub setFilename_afterscan(ByVal drw As DataRow, ByVal mode As String)
        Try
            ' Once a custom pattern has been applied, blnsetflnm is True, so later calls return at
            ' once while it stays set.
            If blnsetflnm = True Then Exit Try

            If drw("DEF_FILE_NAME") <> "-1" AndAlso drw("DEF_FILE_NAME") <> "0" Then
                blnsetflnm = True
                ' A custom setting is split on "<" into prefix, text, suffix and date format, so
                ' it needs at least four parts or the index throws and is logged.
                Dim arrDefFLMN() As String = drw("DEF_FILE_NAME").ToString.Split("<")
                blncustomname = True
                iprefix = arrDefFLMN(0)
                strFLNMText = arrDefFLMN(1)
                isuffix = arrDefFLMN(2)
                idateformat = arrDefFLMN(3)
                strDefFileNm = drw("DEF_FILE_NAME")
                iflnmcntr = drw("FILE_NAME_COUNTER")
                ' This builds a composite-format pattern. A prefix above 0 adds "_" after {0}, and
                ' a suffix other than -1 adds "_" before {1}. For example, prefix 1, text "Inv"
                ' and suffix 2 give "{0}_Inv_{1}", while prefix 0 and suffix -1 give "{0}Inv{1}".
                ' A negative prefix matches no branch and leaves strDefFileNm as the raw setting.
                If iprefix > 0 AndAlso isuffix <> -1 Then
                    strDefFileNm = "{0}" & "_" & strFLNMText & "_{1}"
                ElseIf iprefix = 0 AndAlso isuffix <> -1 Then
                    strDefFileNm = "{0}" & strFLNMText & "_{1}"
                ElseIf isuffix = -1 AndAlso iprefix > 0 Then
                    strDefFileNm = "{0}" & "_" & strFLNMText & "{1}"
                ElseIf iprefix = 0 AndAlso isuffix = -1 Then
                    strDefFileNm = "{0}" & strFLNMText & "{1}"
                End If

                If mode = "Simple" Then
                    mrusim_filename.Text = setFileName()
                    ' The tooltip gets a copy of the generated name with unreadable characters
                    ' stripped, while the box keeps the full text.
                    mrusim_filename.ToolTip = RemoveUnreadablechrs(mrusim_filename.Text)
                End If
            Else
                ' Only "-1" reaches the inner Else, which blanks the box but leaves strDefFileNm
                ' and the counter untouched.
                If drw("DEF_FILE_NAME") = "0" Then
                    strDefFileNm = "Document"
                    iflnmcntr = 1
                    blncustomname = False
                    If mode = "Simple" Then
                        mrusim_filename.Text = "Document" & "-1"
                        mrusim_filename.ToolTip = mrusim_filename.Text
                    End If
                Else
                    If mode = "Simple" Then
                        mrusim_filename.Text = ""
                        mrusim_filename.ToolTip = mrusim_filename.Text
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.FileEvent, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies every document's properties into dsFile's FILEPROPERTIES. Property rows are matched
    ''' to a FILEDETAILS row by both PROFILEID and DOCID. The optional arguments are not read, so
    ''' every document is included.
    ''' </summary>
    Private Sub fillproperty(Optional ByVal blnsel As Boolean = False, Optional ByVal arrdocid1 As ArrayList = Nothing)
        Try
            Dim drProperty As DataRow
            Dim dr = From N In PropProfSim.dsFl_Prof.Tables("FILEDETAILS")
            Dim drproplst As EnumerableRowCollection(Of DataRow)

            For Each ds In dr
                drproplst = From N In PropProfSim.dsFl_Prof.Tables("PROPERTIES") _
                                        Where N("PROFILEID") = ds("PROFILEID") AndAlso N("DOCID") = ds("DOCID")
                For Each drprop In drproplst
                    drProperty = dsFile.Tables("FILEPROPERTIES").NewRow
                    drProperty("PROFILEID") = ds("PROFILEID")
                    drProperty("PROPERTYID") = drprop("PROPERTYID")

                    ' A live property keeps its value only when it is also a master; any other
                    ' live property is written blank. Non-live properties always keep their value.
                    If drprop("ISLIVE") = True Then
                        If drprop("ISMASTER") = True Then
                            drProperty("PROPERTYVALUE") = drprop("PROPERTYVALUE")
                        Else
                            drProperty("PROPERTYVALUE") = ""
                        End If
                    Else
                        drProperty("PROPERTYVALUE") = drprop("PROPERTYVALUE")
                    End If

                    ' The scan folder and relative file name are joined by plain concatenation,
                    ' with no separator added, the same way fillcontainer builds SFILEPATH.
                    drProperty("SFILEPATH") = strScanFolderName & ds("FILENAMEPATH")
                    drProperty("PARENTFOLDERPATH") = "\File"
                    dsFile.Tables("FILEPROPERTIES").Rows.Add(drProperty)
                Next
            Next
        Catch ex As Exception
            WriteLogError(LogLocation.FileEvent, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one CONTAINER row per FILEDETAILS document whose DOCID, as an Integer, is in
    ''' arrdocid1. The list must be supplied. For a document with a dynamic path, the destination
    ''' folder is resolved through CREATEFOLDERPATH before the row is added.
    ''' </summary>
    Private Sub fillcontainer(Optional ByVal blnsel As Boolean = False, Optional ByVal arrdocid1 As ArrayList = Nothing)
        Try

            Dim drfile As DataRow
            For Each drw As DataRow In PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Rows
                If arrdocid1.Contains(CInt(drw("DOCID"))) Then
                    drfile = dsFile.Tables("CONTAINER").NewRow

                    ' FileLen reads the scanned file from disk, so the file must still exist at
                    ' this point.
                    drfile("FILESIZE") = FileLen(strScanFolderName & drw("FILENAMEPATH").ToString)
                    drfile("PARENTFOLDERPATH") = "\File"
                    drfile("PARENTFOLDERIDPATH") = "\File"
                    drfile("FILEID") = ""
                    drfile("FILENAME") = IO.Path.GetFileName(drw("FILENAMEPATH").ToString)
                    ' FOLDERID is the last segment of FOLDERPATH.
                    drfile("FOLDERID") = IO.Path.GetFileName(drw("FOLDERPATH").ToString)
                    drfile("VERSIONNOTE") = "Original File"
                    drfile("SFILEPATH") = strScanFolderName & drw("FILENAMEPATH").ToString
                    drfile("DESTINATIONFILEPATH") = drw("FOLDERPATH").ToString
                    drfile("FILEFOLDER") = "DF"
                    drfile("SECTIONID") = drw("SECTION")
                    drfile("FILEDESC") = drw("DESC")
                    drfile("PROFID") = drw("PROFILEID")
                    drfile("FLAGID") = drw("FLAGID")
                    drfile("NOTES") = drw("DOCNOTES")
                    drfile("WFID") = drw("WFID")
                    If Not drw("DYNPATH") Is System.DBNull.Value AndAlso drw("DYNPATH") <> "" Then
                        Dim arrParameters As New ArrayList
                        Dim arrParaValues As New ArrayList
                        Dim arrParaDirection As New ArrayList
                        Dim arrOutParameter As New ArrayList
                        Dim arrOutParaDbType As New ArrayList
                        Dim arrOutParaSize As New ArrayList

                        Dim arrOutPutValue(0 To 1) As String
                        ' GetPath's result is split on ">". If the first part contains "FALSE",
                        ' the dynamic path is placed under the profile's BASLOC base location;
                        ' otherwise DYNPATH is used as the full path.
                        arrOutPutValue = GetPath(IO.Path.GetFileName(drw("FOLDERPATH")), "N").Split(">")
                        Dim blnReadLinkedFolderPath As Boolean = True
                        Dim strDestinationPath As String
                        If arrOutPutValue(0).Contains("FALSE") Then
                            blnReadLinkedFolderPath = False
                            Dim drPropMap() As DataRow = PropProfSim.dtProfPropMap.Select("MAPPEDTO='BASLOC'")
                            If drPropMap.Count > 0 Then
                                strDestinationPath = drPropMap(0)("FORMATNAME").ToString + "\" & drw("DYNPATH")
                            End If
                        Else
                            strDestinationPath = drw("DYNPATH")
                            blnReadLinkedFolderPath = True
                        End If

                        Dim strpropid As String = ""
                        Dim strpropVal As String = ""
                        Dim strProfID As String = ""
                        PropProfSim.GetFilePropIdPropval(drw("DOCID").ToString, strpropid, strpropVal, strProfID)

                        ' Five parallel lists describe each parameter: name, value, direction (1
                        ' in, 2 out), type and size. Adding to one without the others shifts every
                        ' later parameter.
                        arrParameters.Add("FOLDERPATH") : arrParaValues.Add(strDestinationPath & "\") : arrParaDirection.Add(1)
                        arrOutParaDbType.Add(SqlDbType.VarChar) : arrOutParaSize.Add(255)
                        If blnReadLinkedFolderPath Then
                            arrParameters.Add("FOLDERID") : arrParaValues.Add(IO.Path.GetFileName(drw("FOLDERPATH")) & "\") : arrParaDirection.Add(1)
                            arrOutParaDbType.Add(SqlDbType.Char) : arrOutParaSize.Add(10)
                        Else
                            ' When the base-location route is taken, FOLDERID is sent as NULL
                            ' instead of the folder segment.
                            arrParameters.Add("FOLDERID") : arrParaValues.Add(System.DBNull.Value) : arrParaDirection.Add(1)
                            arrOutParaDbType.Add(SqlDbType.Char) : arrOutParaSize.Add(10)
                        End If

                        arrParameters.Add("UID") : arrParaValues.Add(strUserId) : arrParaDirection.Add(1)
                        arrOutParaDbType.Add(SqlDbType.Char) : arrOutParaSize.Add(6)

                        arrParameters.Add("FOLDERIDPATH") : arrParaValues.Add(System.DBNull.Value) : arrParaDirection.Add(2)
                        arrOutParaDbType.Add(SqlDbType.Char) : arrOutParaSize.Add(10)
                        arrParameters.Add("PROPROPERTYIDS") : arrParaValues.Add(strpropid) : arrParaDirection.Add(1)
                        ' The size of the property-ID and property-value parameters is set to the
                        ' current string length, so the full string is passed.
                        arrOutParaDbType.Add(SqlDbType.VarChar) : arrOutParaSize.Add(strpropid.Length)
                        arrParameters.Add("PROPROPERTYVALS") : arrParaValues.Add(strpropVal) : arrParaDirection.Add(1)
                        arrOutParaDbType.Add(SqlDbType.NVarChar) : arrOutParaSize.Add(strpropVal.Length)
                        arrParameters.Add("PROFID") : arrParaValues.Add(strProfID) : arrParaDirection.Add(1)
                        arrOutParaDbType.Add(SqlDbType.VarChar) : arrOutParaSize.Add(6)
                        objdb.storeProcedureNonQuery("CREATEFOLDERPATH", arrParameters, arrParaValues, arrParaDirection, arrOutParameter, arrOutParaDbType, arrOutParaSize)
                        ' FOLDERIDPATH is the only output parameter, so the resolved destination
                        ' path is read from index 0.
                        Dim strDestinationFilePath As String = arrOutParameter.Item(0).ToString
                        drfile("DESTINATIONFILEPATH") = strDestinationFilePath
                        ' Every document of the same profile gets the resolved path and a cleared
                        ' DYNPATH. Later rows of that profile in this loop therefore skip the
                        ' stored procedure and, when BLNDYNPATH is True, take FOLDERPATH directly.
                        Dim dr1 = From N In PropProfSim.dsFl_Prof.Tables("FILEDETAILS") _
                                                Where N("PROFILEID") = drw("PROFILEID")
                        If dr1.Count > 0 Then
                            For Each drw1 In dr1
                                drw1("DYNPATH") = ""
                                drw1("FOLDERPATH") = strDestinationFilePath
                            Next
                            PropProfSim.dsFl_Prof.Tables("FILEDETAILS").AcceptChanges()
                        End If
                    Else
                        If drw("BLNDYNPATH") = True Then
                            drfile("DESTINATIONFILEPATH") = drw("FOLDERPATH")
                        End If
                    End If
                    Dim intPageCount As Integer = 0
                    ' The page count is the PDF's pages or the image's frames. A missing thumbnail is stored as
                    ' DBNull.
                    Dim tmp() As Byte = CreateThumbnail_PDFXEditor(strScanFolderName & drw("FILENAMEPATH").ToString, WT, HT, intPageCount)
                    If tmp IsNot Nothing Then
                        drfile("THUMBNAIL") = tmp
                    Else
                        drfile("THUMBNAIL") = System.DBNull.Value
                    End If

                    drfile("PAGECOUNT") = intPageCount
                    drfile("FILECREATEDDATE") = System.DBNull.Value
                    drfile("FILEMODIFIEDDATE") = System.DBNull.Value
                    drfile("FILEACCESSEDDATE") = System.DBNull.Value
                    ' OCR is requested only for .PDF files and only when the OCR box is checked;
                    ' every other file gets No.
                    If IO.Path.GetExtension(strScanFolderName & drw("FILENAMEPATH").ToString).ToUpper = ".PDF" Then
                        If chkOCR.Checked = True Then
                            drfile("OCR_FLAG") = DVImport.MainModule.OCR.Yes
                        Else
                            drfile("OCR_FLAG") = DVImport.MainModule.OCR.No

                        End If
                    Else
                        drfile("OCR_FLAG") = DVImport.MainModule.OCR.No
                    End If
                    dsFile.Tables("CONTAINER").Rows.Add(drfile)
                    ' Each row is committed as soon as it is added, so the table holds no pending
                    ' additions afterward.
                    dsFile.Tables("CONTAINER").AcceptChanges()
                End If
            Next
        Catch ex As Exception
            WriteLogError(LogLocation.FileEvent, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns thumbnail bytes for a PDF page or an image file and reports the page count through
    ''' intPageCount. For any other extension, and on any exception (which is logged), the function
    ''' returns Nothing and the count keeps the caller's value.
    ''' </summary>
    Public Function CreateThumbnail_PDFXEditor(ByVal path As String, ByVal WT As Integer, ByVal HT As Integer, Optional ByRef intPageCount As Integer = 0, Optional ByVal CurrentPage As Integer = 0) As Byte()
        Try
            Dim result As Byte()

            Dim Imgext As New ArrayList()
            Imgext.AddRange(STRIMAGELIST)

            ' The PDF-XChange instance must be initialised before any document is opened or any
            ' extension is requested.
            Call InitPDFControl()

            If path.ToUpper(Cl_En).EndsWith("PDF") Then
                Dim pdfxdoc As PDFXEdit.IPXC_Document = m_pxcInst.OpenDocumentFromFile(path, Nothing, Nothing, 0, 0)

                Try
                    intPageCount = pdfxdoc.Pages.Count
                    ' CurrentPage is used directly as the index into Pages; the default 0 requests
                    ' the first page.
                    Dim pdfxPage As PDFXEdit.IPXC_Page = pdfxdoc.Pages.Item(CInt(CurrentPage))
                    ixcInst = m_Inst.GetExtension("IXC")

                    result = CreateThumbnail_PDFX(pdfxPage, WT, HT, 30, path)
                Finally
                    ' The document is closed in Finally, so it is released even when the thumbnail
                    ' call throws.
                    pdfxdoc.Close(0)
                End Try
                m_Inst.ClearHistory(False)
            ElseIf Imgext.Contains(IO.Path.GetExtension(path).ToUpper.ToString()) Then
                ixcInst = m_Inst.GetExtension("IXC")
                result = CreateThumbnail_PDFX(VariantType.Null, WT, HT, 30, path)
                ' an image file's pages: the frames of a TIFF, else one
                Dim id As Integer = oGdPictureImaging.CreateGdPictureImageFromFile(path)
                ' GdPicture returns 0 when it cannot load the image, and then the page count is
                ' not changed.
                If id <> 0 Then intPageCount = If(IO.Path.GetExtension(path).ToUpper(Cl_En).StartsWith(".TIF"), oGdPictureImaging.TiffGetPageCount(id), 1)
                oGdPictureImaging.ReleaseGdPictureImage(id)
            End If


            Return result

        Catch ex As Exception
            WriteLogError(LogLocation.FileEvent, ex)
        End Try
    End Function

    ''' <summary>
    ''' Shared by three buttons. A sender whose Tag is "&gt;&gt;" opens the panel; any other Tag
    ''' closes it. Both btnsimopt and btnopenoptions get their tags flipped together so either
    ''' button reads the current state. btnAdvOpCls's Tag is not changed here.
    ''' </summary>
    Private Sub btnOptBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdvOpCls.Click, btnopenoptions.Click, btnsimopt.Click
        Try
            If DirectCast(sender, SimpleButton).Tag = ">>" Then

                ' The panel starts one PanelLeft width to the left, so the timer can slide it in
                ' from off screen.
                x = -PanelLeft.Width

                grpAdvancedOptions.Location = New Point(x, 28)

                btnsimopt.Text = "<<"
                btnsimopt.Tag = "<<"
                btnopenoptions.ImageIndex = 45
                btnopenoptions.Tag = "<<"

                blnshow = True
                Timer1.Start()

                ' The panel is made visible after the timer starts; the first tick only
                ' repositions it.
                grpAdvancedOptions.Visible = True
            Else
                blnshow = False
                Timer1.Start()
                btnsimopt.Text = ">>"
                btnsimopt.Tag = ">>"
                btnopenoptions.ImageIndex = 44
                btnopenoptions.Tag = ">>"
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.FileEvent, ex)
        End Try
    End Sub

    ''' <summary>
    ''' While opening, each tick moves the panel 55 pixels right. When x passes 0, the panel snaps
    ''' to 0 and the timer stops. For example, a 200-pixel PanelLeft gives positions -200, -145, -90
    ''' and -35, then 0 on the fifth tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            If blnshow = True Then

                If x <= 0 Then
                    grpAdvancedOptions.Location = New Point(x, 28)
                    x = x + 55

                Else

                    grpAdvancedOptions.Location = New Point(0, 28)
                    Timer1.Stop()

                End If
            Else
                ' Closing takes effect on the first tick: the timer stops and the panel is hidden
                ' and parked off screen. The next open recomputes x from PanelLeft's width anyway.
                Timer1.Stop()
                x = -pnlMiddle.Location.X

                grpAdvancedOptions.Visible = False
                grpAdvancedOptions.Location = New Point(x, 54)
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.FileEvent, ex)
        End Try
    End Sub

    Private Sub hypbatChngScan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles hypSimChngScan.Click, hypSelScan_Options.Click
        Try
            ' TwainSelectSource returns True only when a source is chosen. The new default source
            ' name is then copied to all three labels and to strDefaultScanner.
            If oGdPictureImaging.TwainSelectSource(Me.Handle) = True Then
                lblSimScannerName.Text = oGdPictureImaging.TwainGetDefaultSourceName(Me.Handle)
                lblScannerName.Text = oGdPictureImaging.TwainGetDefaultSourceName(Me.Handle)
                lblscanner_options.Text = oGdPictureImaging.TwainGetDefaultSourceName(Me.Handle)
                strDefaultScanner = oGdPictureImaging.TwainGetDefaultSourceName(Me.Handle)
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.FileEvent, ex)
        End Try
    End Sub

End Class
