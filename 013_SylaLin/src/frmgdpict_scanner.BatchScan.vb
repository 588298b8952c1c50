' Runs one TWAIN batch-scan session for the scanner form and splits the acquired pages into
' documents. BatchScan opens strDefaultScanner and applies the form's capture settings. It then
' takes images one at a time in a loop, saving each kept page to a temporary file under
' strScanFolderName and adding it to the current document in sylaLin and in the CHILD table of
' dsscan. intFlSepr chooses how documents are split (blank page, fixed page count, patch code, ADR
' template or barcode), strFlSepOption carries that mode's settings, and every split adds a MASTER
' row, a blank gallery document and a FILEDETAILS record through PropProfSim. In barcode mode,
' barcode values can also fill PropProfSim.dtProp according to the property rows of
' dsScan_Setting, and the counters ipagecnt, iCount and iDocucnt together with the current group
' oItemgrp decide where each page goes.
#Region "Imports"
Imports MelraNexApp
Imports os = System.Diagnostics
Imports System.IO
Imports ProfileProperty.ProfileProperty
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports GalbeRio
#End Region

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Works entirely on form state: it reads the separator settings, scanner options and filing
    ''' choices from fields and controls, and leaves its results in dsscan, sylaLin and PropProfSim.
    ''' iDocucnt and ipagecnt are only ever increased in this method, never reset, so document IDs
    ''' and temporary page names keep counting up from whatever values they hold when it is called.
    ''' Nothing is returned, and failures are shown or logged rather than passed back to the caller.
    ''' </summary>
    Private Sub BatchScan()
        Try
            ' Lower-case extension handed to setFiledetailsprofiledata for every document of this
            ' batch. For example, getExtension() returning ".PDF" gives ".pdf". If getExtension
            ' returns a value not listed below, no branch sets it.
            Dim strfileextn As String

            ' getExtension is compared with upper-case literals that have a leading dot, and it is
            ' called again for every check here and in the loop, so its value must stay the same
            ' while the batch runs.
            If getExtension() = ".TIF" Then
                strfileextn = ".tif"
            ElseIf getExtension() = ".PDF" Then
                strfileextn = ".pdf"
            ElseIf getExtension() = ".JPG" Then
                ' The single-image formats force mode 1 with a count of 1, whatever separator was
                ' chosen. Every saved page after the first then starts its own document.
                intFlSepr = 1
                strFlSepOption = 1
                strfileextn = ".jpg"
            ElseIf getExtension() = ".BMP" Then
                intFlSepr = 1
                strFlSepOption = 1
                strfileextn = ".bmp"
            ElseIf getExtension() = ".PNG" Then
                intFlSepr = 1
                strFlSepOption = 1
                strfileextn = ".png"
            End If

            ' Pages per document for the fixed-count mode. It stays 0 in every other mode, where
            ' the Mod test that uses it is never reached because componentscount is False.
            Dim iSepPgCnt As Integer = 0
            ' Declared locally, so each call begins with the current document empty, including the
            ' first document when appending to an existing file.
            Dim iCount As Integer = 0
            ' These duplex blank-tracking flags start False on every call, so a blank sheet at the
            ' end of an earlier batch has no effect on this one.
            Dim blblukpg, blblukpg_bck As Boolean
            Dim blblukpg_bck_flgset As Boolean = False
            Dim blnSkipPage As Boolean = False
            Dim blnblankpg, componentscount, sfpbref, blbrokenDoc, blnbarcode As Boolean
            ' bc and bcPart are created once and cleared for each page in barcode mode. barcodeval
            ' is never cleared in this method, so it gathers one entry for every matched property
            ' barcode across the whole batch.
            Dim bc As New List(Of BarcodeObj)
            Dim bcPart As New List(Of BarcodeObj)
            Dim barcodeval As New List(Of BarcodeValues)
            ' Last separator value recorded in split-on-change mode, already trimmed. Empty text
            ' means no separator barcode has been recorded yet in this call.
            Dim prevbarcodeval As String = ""
            ' Both form properties are reset first so that a value left from an earlier batch
            ' cannot act in a mode that does not set them. Only blnSkipBarcodeSeparator is read in
            ' the loop; the split-on-change test reads the option text directly.
            blnSkipBarcodeSeparator = False ' #CA-3906 - For skipping the barcode sheet
            blnSepOnBrcdValChange = False ' #CA-3906 - For separting the files based on barcode value

            ' Exactly one of the five flags below is set, so only one separator branch runs per
            ' page. If intFlSepr is outside 0 to 4, all flags stay False and the whole batch goes
            ' into one document.
            If intFlSepr = 0 Then ' Separator page - Blank page
                ' In blank mode, IsBlank is called with dblBlnkPg on each page to find separators.
                ' Whether those pages are also saved is decided separately at the end of the loop.
                blnblankpg = True
                blbrokenDoc = False
                sfpbref = False
                componentscount = False
                blnbarcode = False
                ' In blank mode the option text is the threshold given to IsBlank for separation.
                ' It is separate from spnBlnkPg, which only decides whether blank pages are
                ' dropped.
                dblBlnkPg = strFlSepOption
            ElseIf intFlSepr = 2 Then ' Separator page - Patch Code
                ' Patch mode splits on the mere presence of any configured symbology on a page.
                ' The option text is parsed again on every page rather than once here.
                sfpbref = True
                blnblankpg = False
                blbrokenDoc = False
                componentscount = False
                blnbarcode = False
                ' The patch option is "symbologies<flag". The text after "<" converts implicitly
                ' to Boolean and tells whether the separator sheet is left out of the documents.
                blnSkipBarcodeSeparator = strFlSepOption.Split("<")(1) ' #CA-3906 - For skipping the barcode sheet
            ElseIf intFlSepr = 3 Then ' Separator page - ADR Template
                ' SetAdrtemplate is called once per batch, before the source opens. The ADR test
                ' in the loop then looks up the closest template in arrAdrTmplt and compares its
                ' confidence with ADRPercent, which is 80 by default.
                blbrokenDoc = True
                sfpbref = False
                blnblankpg = False
                componentscount = False
                blnbarcode = False
                SetAdrtemplate()
            ElseIf intFlSepr = 1 Then ' Separator page - None
                blnblankpg = False
                blbrokenDoc = False
                sfpbref = False
                componentscount = True
                blnbarcode = False
                ' The option text converts implicitly to Integer. For JPG, BMP and PNG it was
                ' forced to 1 above, so each saved page gets its own document. Text that is not a
                ' whole number throws here, before the source is opened, and the batch ends in the
                ' Catch block.
                iSepPgCnt = strFlSepOption
            ElseIf intFlSepr = 4 Then ' Separator page - Barcode
                ' Barcode mode is the only mode whose branch also runs while the current document
                ' is still empty, because property barcodes and the split-on-change record are
                ' handled there too.
                blnbarcode = True
                sfpbref = False
                blnblankpg = False
                blbrokenDoc = False
                componentscount = False
                ' Barcode options are ♠-separated fields: 0 is the separator symbologies, 1 the
                ' split-on-value-change flag, 2 the skip-separator-sheet flag, and 3 the
                ' symbologies of barcodes that fill properties. Fields 1 and 2 convert implicitly
                ' from Boolean text.
                blnSkipBarcodeSeparator = strFlSepOption.Split("♠")(2) ' #CA-3906 - For skipping the barcode sheet
                blnSepOnBrcdValChange = strFlSepOption.Split("♠")(1) ' #CA-3906 - For separting the files based on barcode value
            End If

            ' On failure nothing has been created yet, and the jump goes straight to cleanup.
            If Not oGdPictureImaging.TwainOpenSource(Me.Handle, strDefaultScanner) Then ' Check if the source has been opened successfully
                ' The same message is shown for every open or acquire failure in this method.
                XtraMessageBox.Show(Message("A35"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                GoTo err1
            End If
            ' When appending, the document keeps the existing file's name instead of a generated
            ' one.
            If Not blnApndFlg Then
                ' blncustomname wins over blnmrufilename: setFileName is used whenever it is set,
                ' otherwise the most-recent-name generator or the default generator. The same
                ' three-way choice is repeated at every split below.
                If blncustomname = False Then
                    If blnmrufilename = False Then
                        strDocName = setdefaultFileName()
                    Else
                        strDocName = setDefaultfilename_MruFlNm()
                    End If
                Else
                    strDocName = setFileName()
                End If
            Else
                ' GetFileName keeps the extension, so "C:\Scans\Report.tif" gives "Report.tif". If
                ' the name stored in FILEDETAILS ends with the current extension, it is cut off a
                ' few steps below.
                strDocName = System.IO.Path.GetFileName(strfladrs)
            End If

            ' ireverse is handed to frmdialogscan after each pass and is set back to 0 at err1
            ' when the batch ends without an exception.
            ireverse = 1 ' Backside scanning
            ' A first document is created before any page arrives, so page one always has a
            ' target. Later separators open a new document only when the current one already holds
            ' a saved page.
            iDocucnt += 1
            ' DOCID and ORDERID both take the new iDocucnt, so gallery order follows creation
            ' order. The MASTER table must already exist in dsscan.
            Dim dr As DataRow = dsscan.Tables("MASTER").NewRow()
            dr("DOCID") = iDocucnt
            dr("DOCNAME") = strDocName
            dr("ORDERID") = iDocucnt

            ' The row is added before CreateBlankDocument, so MASTER already holds the document
            ' when its gallery group is made.
            dsscan.Tables("MASTER").Rows.Add(dr)
            Dim oItemgrp As DevExpress.XtraBars.Ribbon.GalleryItemGroup
            ' oItemgrp is the gallery group that AddPage fills further down. Every split replaces
            ' it, and that is what sends later pages into the new document.
            oItemgrp = sylaLin.CreateBlankDocument(dr("DOCID"), dr("DOCNAME"), dr("ORDERID"))

            Dim strlocnid_folder As String
            ' A focused node whose PATH is "DV" is replaced by strfolderid; any other PATH value
            ' is passed as the filing location itself. The tree must have a focused node, or
            ' indexing it throws before any page is acquired.
            If trvLocation.FocusedNode("PATH") = "DV" Then
                strlocnid_folder = strfolderid
            Else
                strlocnid_folder = trvLocation.FocusedNode("PATH")
            End If

            ' strfilling_manual holds text and is converted to Boolean here, so it must read as
            ' "True" or "False". Manual filing passes section and the cleaned, trimmed description
            ' box; otherwise the section is empty and the preset strDesciption is used.
            If strfilling_manual Then
                ' Every document created during scanning is registered with OCRProf.No_OCR and
                ' with the lower-case extension chosen at the top.
                PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strlocnid_folder, section, RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)
            Else
                PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strlocnid_folder, "", strDesciption, "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)
            End If

            ' Index 0 is used without a count check. setFiledetailsprofiledata must therefore have
            ' added a FILEDETAILS row for this DOCID.
            Dim drfiledetails() As DataRow = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
            ' DOCID is matched as text in the filter expression, for example DOCID='3'.
            ' drmaster(0) is the row just added above.
            Dim drmaster() As DataRow = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
            ' The stored name may come back with the extension, compared upper-cased. For example,
            ' "Scan_001.tif" with ".TIF" becomes "Scan_001". Names are also kept free of ♠, the
            ' character that option strings in this form are split on.
            If drfiledetails(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then
                drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Remove(drfiledetails(0)("NAME").ToString.Length - getExtension().Length)
            End If
            If drfiledetails(0)("NAME").ToString.Contains("♠") Then drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Replace("♠", "")
            ' The MASTER name is taken from FILEDETAILS after the clean-up, so both hold the same
            ' name whatever setFiledetailsprofiledata stored.
            drmaster(0)("DOCNAME") = drfiledetails(0)("NAME").ToString
            ' UpdateDocumentName sends the cleaned name to the gallery so its caption matches the
            ' MASTER row.
            sylaLin.UpdateDocumentName(drmaster(0)("DOCID"), drmaster(0)("DOCNAME"))

            ' Without the driver UI, the form's own brightness, paper, resolution and mode
            ' settings are sent to the source. With the UI, the driver dialog decides and
            ' auto-size stays on.
            If Not blnScanUI Then
                oGdPictureImaging.TwainSetAutoSize(False)
                ' These setters run while the source is open and before the first acquire, so the
                ' values they send apply from the first page on.
                setBrit_cont_thresh()
                setpapersize()
                setresolution()
                setscanmode()
                oGdPictureImaging.TwainSetHideUI(True)
            Else
                oGdPictureImaging.TwainSetAutoSize(True)
                oGdPictureImaging.TwainSetHideUI(False)
            End If
            ' With the feeder, auto-feed and auto-scan let the source deliver sheet after sheet
            ' from one request. On the flatbed all three are turned off.
            If blnfeeder = True Then
                oGdPictureImaging.TwainSelectFeeder(True)
                oGdPictureImaging.TwainSetAutoFeed(True)
                oGdPictureImaging.TwainSetAutoScan(True)
            Else
                oGdPictureImaging.TwainSelectFeeder(False)
                oGdPictureImaging.TwainSetAutoFeed(False)
                oGdPictureImaging.TwainSetAutoScan(False)
            End If
            ' Duplex also changes blank-page separation: the front/back parity logic in the loop
            ' runs only while this box is checked.
            If chkDplx.Checked = True Then
                oGdPictureImaging.TwainEnableDuplex(True)
            Else
                oGdPictureImaging.TwainEnableDuplex(False)
            End If
            If chkAutoDeskew.Checked = True Then
                oGdPictureImaging.TwainSetAutomaticDeskew(True)
            Else
                oGdPictureImaging.TwainSetAutomaticDeskew(False)
            End If
            ' The checkbox hides the indicators, so its value is passed inverted.
            If chkHdIndi.Checked = True Then
                oGdPictureImaging.TwainSetIndicators(False)
            Else
                oGdPictureImaging.TwainSetIndicators(True)
            End If

            ' TIF and PDF output are both staged as one TIFF per page. {0} is filled with the
            ' running page counter, so page 7 gives "_tmpScan7.tif".
            If getExtension() = ".TIF" Then
                ' Multi-transfer is switched on for all five formats, so the source may deliver
                ' more than one image per acquire session.
                oGdPictureImaging.TwainSetMultiTransfer(True)
                oGdPictureImaging.TiffOpenMultiPageForWrite(True)
                strfilename = "_tmpScan{0}.tif"

            ElseIf getExtension() = ".PDF" Then
                strfilename = "_tmpScan{0}.tif"
                oGdPictureImaging.TwainSetMultiTransfer(True)

            ElseIf getExtension() = ".JPG" Then
                strfilename = "_tmpScan{0}.jpg"
                oGdPictureImaging.TwainSetMultiTransfer(True)

            ElseIf getExtension() = ".BMP" Then
                strfilename = "_tmpScan{0}.bmp"
                oGdPictureImaging.TwainSetMultiTransfer(True)

            ElseIf getExtension() = ".PNG" Then
                strfilename = "_tmpscan{0}.png"
                oGdPictureImaging.TwainSetMultiTransfer(True)

            End If

            ' Each pass handles one image. blnresponse, set at the bottom from the TWAIN state or
            ' from the user's answer, decides whether another pass follows.
            Do
                ' A zero image ID means nothing was acquired. The Else branch further down then
                ' reports this and ends the batch.
                m_imageid = oGdPictureImaging.TwainAcquireToGdPictureImage(Me.Handle)

                If m_imageid <> 0 Then
                    ' ScanPref gets the image before any separator test, so those tests see the
                    ' image in whatever state ScanPref leaves it.
                    TotalPagecount()
                    ScanPref(m_imageid)
                    ' ipagecnt is counted before any separator test, for every acquired page,
                    ' saved or not. Both the duplex parity and the fixed-count boundary depend on
                    ' it.
                    ipagecnt += 1
                    If blnblankpg Then
                        ' In duplex the code treats odd counts as front sides and even counts as
                        ' back sides. blblukpg_bck marks a blank front and blblukpg a blank back.
                        ' blblukpg_bck_flgset is raised only after both sides of one sheet were
                        ' blank, and only when the next page arrives. So the split lands on the
                        ' page after the blank sheet.
                        If chkDplx.Checked = True Then
                            ' Trace with blank pages 1 and 2 and a printed page 3: page 1 (odd)
                            ' sets blblukpg_bck, page 2 (even) sets blblukpg, and page 3, printed
                            ' with both flags set, raises blblukpg_bck_flgset. The split then
                            ' happens on page 3 once the current document holds a saved page.
                            If oGdPictureImaging.IsBlank(m_imageid, dblBlnkPg) Then
                                ' When both sides of the previous sheet were blank and this page
                                ' is blank too, the flag is raised and the parity flags are set
                                ' again for this page.
                                If blblukpg_bck And blblukpg Then
                                    blblukpg_bck_flgset = True
                                    If ipagecnt Mod 2 <> 0 Then
                                        blblukpg_bck = True
                                        blblukpg = False
                                    Else
                                        blblukpg = True
                                    End If
                                Else
                                    If ipagecnt Mod 2 <> 0 Then
                                        blblukpg_bck = True
                                        blblukpg = False
                                    Else
                                        blblukpg = True
                                    End If
                                    ' A blank page that does not complete a blank sheet lowers the
                                    ' flag. A split still pending because the document was empty
                                    ' is dropped here.
                                    blblukpg_bck_flgset = False
                                End If
                            Else
                                ' A printed page after only a blank front (odd page blank, even
                                ' page printed) clears all tracking, so a single blank side never
                                ' splits in duplex.
                                If blblukpg_bck And blblukpg Then
                                    blblukpg_bck_flgset = True
                                Else
                                    blblukpg_bck = False
                                    blblukpg = False
                                    blblukpg_bck_flgset = False
                                End If
                            End If
                        Else
                            ' Without duplex a single blank page raises the flag at once. That
                            ' blank page then becomes the first page of the new document, unless
                            ' blank pages are skipped further down. A blank page while the document
                            ' is still empty raises nothing.
                            If iCount <> 0 AndAlso oGdPictureImaging.IsBlank(m_imageid, dblBlnkPg) Then
                                blblukpg_bck_flgset = True
                            End If
                        End If
                        '#Blank page as Separator...
                        If iCount <> 0 Then
                            ' This runs only once the current document has a saved page. Otherwise
                            ' the flag stays raised, and the split is made on a later page
                            ' instead.
                            If blblukpg_bck_flgset Then
                                ' The name follows the same three-way choice used for the first
                                ' document.
                                If blncustomname = False Then
                                    If blnmrufilename = False Then
                                        strDocName = setdefaultFileName()
                                    Else
                                        strDocName = setDefaultfilename_MruFlNm()
                                    End If
                                Else
                                    strDocName = setFileName()
                                End If

                                ' iCount is reset before this page is saved, so the page that
                                ' triggered the split becomes page one of the new document.
                                iCount = 0
                                ' Every split mode repeats the same sequence: next DOCID, MASTER
                                ' row, blank gallery document and file details, then the name
                                ' clean-up and caption update.
                                iDocucnt += 1
                                dr = dsscan.Tables("MASTER").NewRow()
                                dr("DOCID") = iDocucnt
                                dr("DOCNAME") = strDocName
                                dr("ORDERID") = iDocucnt

                                dsscan.Tables("MASTER").Rows.Add(dr)
                                oItemgrp = sylaLin.CreateBlankDocument(dr("DOCID"), dr("DOCNAME"), dr("ORDERID"))
                                ' The filing location is read again at each split, so changing the
                                ' focused tree node during a batch affects later documents.
                                If trvLocation.FocusedNode("PATH") = "DV" Then
                                    strlocnid_folder = strfolderid
                                Else
                                    strlocnid_folder = trvLocation.FocusedNode("PATH")
                                End If

                                If strfilling_manual Then
                                    PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strlocnid_folder, section, RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)
                                Else
                                    PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strlocnid_folder, "", strDesciption, "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)
                                End If

                                ' The filters pick only the rows of the new document, because
                                ' iDocucnt was increased before setFiledetailsprofiledata ran.
                                drfiledetails = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                                drmaster = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                                If drfiledetails(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then
                                    drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Remove(drfiledetails(0)("NAME").ToString.Length - getExtension().Length)
                                End If
                                If drfiledetails(0)("NAME").ToString.Contains("♠") Then drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Replace("♠", "")
                                drmaster(0)("DOCNAME") = drfiledetails(0)("NAME").ToString
                                sylaLin.UpdateDocumentName(drmaster(0)("DOCID"), drmaster(0)("DOCNAME"))
                                ' All three flags are cleared so that blank-sheet tracking starts
                                ' again for the new document.
                                blblukpg_bck = False
                                blblukpg = False
                                blblukpg_bck_flgset = False
                            End If
                        End If
                    ElseIf componentscount Then
                        ' With a fixed count of iSepPgCnt = 3, counts 1, 4, 7 and so on open new
                        ' documents. The count includes skipped pages, and ipagecnt is not reset
                        ' in this method, so a follow-up pass continues the same rhythm. iSepPgCnt
                        ' must be non-zero or Mod throws.
                        If (ipagecnt - 1) Mod iSepPgCnt = 0 AndAlso iCount <> 0 Then
                            ' iCount is cleared first, so this page becomes page one of the new
                            ' document.
                            iCount = 0
                            ' Here the MASTER row is created before the name is chosen. Its fields
                            ' are filled only after iDocucnt is increased, so the values match
                            ' those of the other modes.
                            dr = dsscan.Tables("MASTER").NewRow()
                            If blncustomname = False Then ' new task
                                If blnmrufilename = False Then
                                    strDocName = setdefaultFileName()
                                Else
                                    strDocName = setDefaultfilename_MruFlNm()
                                End If
                            Else
                                strDocName = setFileName()
                            End If
                            iDocucnt += 1
                            dr("DOCID") = iDocucnt
                            dr("DOCNAME") = strDocName
                            dr("ORDERID") = iDocucnt

                            dsscan.Tables("MASTER").Rows.Add(dr)
                            oItemgrp = sylaLin.CreateBlankDocument(dr("DOCID"), dr("DOCNAME"), dr("ORDERID"))
                            If trvLocation.FocusedNode("PATH") = "DV" Then
                                strlocnid_folder = strfolderid
                            Else
                                strlocnid_folder = trvLocation.FocusedNode("PATH")
                            End If

                            If strfilling_manual Then
                                PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strlocnid_folder, section, RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)
                            Else
                                PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strlocnid_folder, "", strDesciption, "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)
                            End If

                            drfiledetails = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                            drmaster = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                            If drfiledetails(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then
                                drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Remove(drfiledetails(0)("NAME").ToString.Length - getExtension().Length)
                            End If
                            If drfiledetails(0)("NAME").ToString.Contains("♠") Then drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Replace("♠", "")
                            drmaster(0)("DOCNAME") = drfiledetails(0)("NAME").ToString
                            sylaLin.UpdateDocumentName(drmaster(0)("DOCID"), drmaster(0)("DOCNAME"))
                        End If
                    ElseIf sfpbref AndAlso iCount <> 0 Then
                        '#Patch code as Separator...
                        oGdPictureImaging.SetROI(0, 0, oGdPictureImaging.GetWidth(m_imageid), oGdPictureImaging.GetHeight(m_imageid))
                        ' blnsfp turns True when any configured symbology is found on the page;
                        ' barcode values are not compared. Only pages after the first saved page
                        ' of a document are checked. A separator sheet that arrives while the
                        ' document is still empty is kept as an ordinary page.
                        Dim blnsfp As Boolean = False
                        ' GetStat reports the status of the last imaging call, here SetROI. If
                        ' that failed, no reader runs and the page cannot split.
                        If oGdPictureImaging.GetStat() = GdPicture10.GdPictureStatus.OK Then
                            Dim strVer As String
                            Dim blQr, blPdf, blData As Boolean
                            ' The symbology list comes before "<". The 2D names are removed from
                            ' it, and what remains are 1D reader types as numbers. For example,
                            ' "8,16,QR Code" leaves "8,16" and sets the QR flag.
                            If strFlSepOption.Contains("<") Then
                                ' Only the part before "<" names symbologies. The part after it is
                                ' the skip flag read before the loop.
                                strVer = strFlSepOption.Split("<")(0)
                            Else
                                strVer = strFlSepOption
                            End If
                            ' 2D names are found by substring, so "QR Code" anywhere in the list
                            ' turns on the QR reader.
                            If strVer.Contains("QR Code") Then
                                blQr = True
                            End If
                            If strVer.Contains("PDF417") Then
                                blPdf = True
                            End If
                            If strVer.Contains("Data Matrix") Then
                                blData = True
                            End If

                            ' The names are removed with and without a leading comma, so a list
                            ' such as "8,QR Code,16" leaves "8,16".
                            If strVer.Contains(",") = True Then
                                strVer = strVer.Replace(",PDF417", "")
                                strVer = strVer.Replace(",QR Code", "")
                                strVer = strVer.Replace(",Data Matrix", "")
                                strVer = strVer.Replace("PDF417", "")
                                strVer = strVer.Replace("QR Code", "")
                                strVer = strVer.Replace("Data Matrix", "")
                            Else
                                strVer = strVer.Replace("PDF417", "")
                                strVer = strVer.Replace("QR Code", "")
                                strVer = strVer.Replace("Data Matrix", "")
                            End If
                            Dim arr1DBarcode As String() = strVer.Split(","c)
                            ' The ORed mask only tells whether any 1D type was configured. The
                            ' scan below reads with default settings, and each hit is matched
                            ' against the configured list by its numeric type.
                            Dim iBarcodeSymb1D As GdPicture10.Barcode1DReaderType = 0
                            If iCount <> 0 Then
                                For i = 0 To arr1DBarcode.Length - 1
                                    If arr1DBarcode(i) = "" Then Continue For
                                    If iBarcodeSymb1D = 0 Then
                                        iBarcodeSymb1D = CInt(arr1DBarcode(0))
                                    Else
                                        iBarcodeSymb1D = iBarcodeSymb1D Or CInt(arr1DBarcode(i))
                                    End If
                                Next
                            End If
                            ' blbrkval is True only when at least one non-empty 1D type was
                            ' configured, so a list made only of 2D names skips the 1D reader.
                            Dim blbrkval As Boolean
                            If iBarcodeSymb1D = 0 Then
                                blbrkval = False
                            Else
                                blbrkval = True
                            End If

                            If blbrkval Then
                                ' BestQuality mode is used for every reader call in this method.
                                oGdPictureImaging.Barcode1DReaderDoScan(m_imageid, GdPicture10.Barcode1DReaderScanMode.BestQuality)
                                Dim bar As Integer = oGdPictureImaging.Barcode1DReaderGetBarcodeCount()
                                If bar > 0 Then
                                    For iBarcodeIndex = 1 To bar
                                        If arr1DBarcode.Contains(oGdPictureImaging.Barcode1DReaderGetBarcodeType(iBarcodeIndex)) Then
                                            blnsfp = True
                                            Exit For
                                        End If
                                    Next
                                End If
                                ' Each reader's results are cleared after use so the next page
                                ' starts without old hits.
                                oGdPictureImaging.Barcode1DReaderClear()
                            End If

                            ' The 2D readers still run after a 1D hit has set blnsfp. They can
                            ' only set it again, never clear it.
                            If blQr Then
                                oGdPictureImaging.BarcodeQRReaderDoScan(m_imageid, GdPicture10.BarcodeQRReaderScanMode.BestQuality)
                                Dim iQRcode As Integer = oGdPictureImaging.BarcodeQRReaderGetBarcodeCount()
                                If iQRcode > 0 Then
                                    blnsfp = True
                                End If
                                oGdPictureImaging.BarcodeQRReaderClear()
                            End If

                            If blPdf Then
                                oGdPictureImaging.BarcodePDF417ReaderDoScan(m_imageid, GdPicture10.BarcodePDF417ReaderScanMode.BestQuality)
                                Dim iPdfcode As Integer = oGdPictureImaging.BarcodePDF417ReaderGetBarcodeCount()
                                If iPdfcode > 0 Then
                                    blnsfp = True
                                End If
                                oGdPictureImaging.BarcodePDF417ReaderClear()
                            End If

                            If blData Then
                                oGdPictureImaging.BarcodeDataMatrixReaderDoScan(m_imageid, GdPicture10.BarcodeDataMatrixReaderScanMode.BestQuality)
                                Dim idatacode As Integer = oGdPictureImaging.BarcodeDataMatrixReaderGetBarcodeCount()
                                If idatacode > 0 Then
                                    blnsfp = True
                                End If
                                oGdPictureImaging.BarcodeDataMatrixReaderClear()
                            End If

                            ' The document is created while the separator page is still being
                            ' handled. Whether that page is saved into it depends on blnSkipPage
                            ' below.
                            If blnsfp Then
                                iCount = 0
                                If blncustomname = False Then
                                    If blnmrufilename = False Then
                                        strDocName = setdefaultFileName()
                                    Else
                                        strDocName = setDefaultfilename_MruFlNm()
                                    End If
                                Else
                                    strDocName = setFileName()
                                End If

                                iDocucnt += 1
                                dr = dsscan.Tables("MASTER").NewRow()
                                dr("DOCID") = iDocucnt
                                dr("DOCNAME") = strDocName
                                dr("ORDERID") = iDocucnt

                                dsscan.Tables("MASTER").Rows.Add(dr)
                                oItemgrp = sylaLin.CreateBlankDocument(dr("DOCID"), dr("DOCNAME"), dr("ORDERID"))
                                ' When skipping is on, the separator sheet is not saved.
                                ' blnSkipPage is cleared again after every page.
                                If blnSkipBarcodeSeparator Then ' #CA-3906 - For skipping the barcode sheet
                                    blnSkipPage = True
                                Else
                                    blnSkipPage = False
                                End If
                                If trvLocation.FocusedNode("PATH") = "DV" Then
                                    strlocnid_folder = strfolderid
                                Else
                                    strlocnid_folder = trvLocation.FocusedNode("PATH")
                                End If

                                If strfilling_manual Then
                                    PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strlocnid_folder, section, RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)
                                Else
                                    PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strlocnid_folder, "", strDesciption, "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)
                                End If

                                drfiledetails = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                                drmaster = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                                If drfiledetails(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then
                                    drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Remove(drfiledetails(0)("NAME").ToString.Length - getExtension().Length)
                                End If
                                If drfiledetails(0)("NAME").ToString.Contains("♠") Then drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Replace("♠", "")
                                drmaster(0)("DOCNAME") = drfiledetails(0)("NAME").ToString
                                sylaLin.UpdateDocumentName(drmaster(0)("DOCID"), drmaster(0)("DOCNAME"))
                            End If
                        End If
                    ElseIf blbrokenDoc AndAlso iCount <> 0 Then
                        '#For ADR template...
                        Dim arratemp As Integer = oGdPictureImaging.ADRGetCloserTemplateForGdPictureImage(m_imageid)

                        ' The closest template counts only if it is one of the configured
                        ' templates and its confidence reaches ADRPercent. The matching page is
                        ' saved as the first page of the new document.
                        If arrAdrTmplt.Contains(arratemp) AndAlso oGdPictureImaging.ADRGetLastConfidenceFromTemplate(arratemp) >= ADRPercent Then
                            ' As in fixed-count mode, the MASTER row is created first and filled
                            ' only after iDocucnt is increased.
                            dr = dsscan.Tables("MASTER").NewRow()


                            iCount = 0
                            If blncustomname = False Then ' new task
                                If blnmrufilename = False Then
                                    strDocName = setdefaultFileName()
                                Else
                                    strDocName = setDefaultfilename_MruFlNm()
                                End If
                            Else
                                strDocName = setFileName()
                            End If
                            iDocucnt += 1
                            dr("DOCID") = iDocucnt
                            dr("DOCNAME") = strDocName
                            dr("ORDERID") = iDocucnt

                            dsscan.Tables("MASTER").Rows.Add(dr)
                            oItemgrp = sylaLin.CreateBlankDocument(dr("DOCID"), dr("DOCNAME"), dr("ORDERID"))
                            If trvLocation.FocusedNode("PATH") = "DV" Then
                                strlocnid_folder = strfolderid
                            Else
                                strlocnid_folder = trvLocation.FocusedNode("PATH")
                            End If

                            If strfilling_manual Then
                                ' Unlike the other branches, the description box text is not
                                ' trimmed before RemoveUnreadablechrs here.
                                PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strlocnid_folder, section, RemoveUnreadablechrs(txtSimDesc.Text), "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)
                            Else
                                PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strlocnid_folder, "", strDesciption, "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)
                            End If

                            drfiledetails = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                            drmaster = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                            If drfiledetails(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then 'MRP-531
                                drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Remove(drfiledetails(0)("NAME").ToString.Length - getExtension().Length)
                            End If
                            If drfiledetails(0)("NAME").ToString.Contains("♠") Then drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Replace("♠", "")
                            drmaster(0)("DOCNAME") = drfiledetails(0)("NAME").ToString
                            sylaLin.UpdateDocumentName(drmaster(0)("DOCID"), drmaster(0)("DOCNAME"))
                        End If
                    ElseIf blnbarcode Then
                        '#Barcode as Separator...
                        Dim arrfstpbrstr() As String
                        Dim arrscndpbrstr() As String
                        ' Both lists are rebuilt for each page. bc collects separator barcodes and
                        ' bcPart collects barcodes that fill properties. The reading region covers
                        ' the whole page.
                        oGdPictureImaging.SetROI(0, 0, oGdPictureImaging.GetWidth(m_imageid), oGdPictureImaging.GetHeight(m_imageid))
                        bc.Clear()
                        bcPart.Clear()
                        Dim strfstpbr, strscndpbr As String
                        Dim barcod1dread As GdPicture10.Barcode1DReaderType
                        Dim blQr, blPdf, blData As Boolean
                        Dim bar As Integer

                        ' Barcode mode needs all four ♠-fields: field 2 was already read before
                        ' the loop, and fields 0 and 3 are read here on every page.
                        If strFlSepOption.Contains("♠") Then
                            strfstpbr = strFlSepOption.Split("♠")(0)
                            strscndpbr = strFlSepOption.Split("♠")(3)
                        End If

                        ' A 2D reader runs when its name is in either list. Which list receives
                        ' each hit is decided per hit further down.
                        If strfstpbr.Contains("QR Code") Or strscndpbr.Contains("QR Code") Then
                            blQr = True
                        End If
                        If strfstpbr.Contains("PDF417") Or strscndpbr.Contains("PDF417") Then
                            blPdf = True
                        End If
                        If strfstpbr.Contains("Data Matrix") Or strscndpbr.Contains("Data Matrix") Then
                            blData = True
                        End If

                        If strfstpbr.Contains(",") = True Then
                            strfstpbr = strfstpbr.Replace(",PDF417", "")
                            strfstpbr = strfstpbr.Replace(",QR Code", "")
                            strfstpbr = strfstpbr.Replace(",Data Matrix", "")
                        Else
                            strfstpbr = strfstpbr.Replace("PDF417", "")
                            strfstpbr = strfstpbr.Replace("QR Code", "")
                            strfstpbr = strfstpbr.Replace("Data Matrix", "")
                        End If

                        If strscndpbr.Contains(",") = True Then
                            strscndpbr = strscndpbr.Replace(",PDF417", "")
                            strscndpbr = strscndpbr.Replace(",QR Code", "")
                            strscndpbr = strscndpbr.Replace(",Data Matrix", "")
                            strscndpbr = strscndpbr.Replace("PDF417", "")
                            strscndpbr = strscndpbr.Replace("QR Code", "")
                            strscndpbr = strscndpbr.Replace("Data Matrix", "")
                        Else
                            strscndpbr = strscndpbr.Replace("PDF417", "")
                            strscndpbr = strscndpbr.Replace("QR Code", "")
                            strscndpbr = strscndpbr.Replace("Data Matrix", "")
                        End If
                        ' After the 2D names are removed, each list holds only numeric 1D types.
                        ' For example, "8,QR Code" becomes "8" and splits into one entry.
                        arrfstpbrstr = strfstpbr.Split(","c)
                        arrscndpbrstr = strscndpbr.Split(","c)

                        ' The 1D mask always includes the property symbologies. Separator
                        ' symbologies are added only once the current document has a saved page.
                        ' On a document's first page, separator 1D codes are therefore read only
                        ' if they are also listed for properties.
                        barcod1dread = 0
                        ' Empty entries, left where only 2D names were listed, are skipped.
                        For i = 0 To arrscndpbrstr.Length - 1
                            If arrscndpbrstr(i) = "" Then Continue For
                            If i = 0 Then
                                barcod1dread = CInt(arrscndpbrstr(0))
                            Else
                                barcod1dread = barcod1dread Or CInt(arrscndpbrstr(i))
                            End If
                        Next

                        If iCount <> 0 Then
                            For i = 0 To arrfstpbrstr.Length - 1
                                If arrfstpbrstr(i) = "" Then Continue For
                                ' A separator type already listed for properties is not ORed in
                                ' again, because it is already in the mask.
                                If Not arrscndpbrstr.Contains(arrfstpbrstr(i)) Then
                                    If barcod1dread = 0 Then
                                        barcod1dread = CInt(arrfstpbrstr(0))
                                    Else
                                        barcod1dread = barcod1dread Or CInt(arrfstpbrstr(i))
                                    End If
                                End If
                            Next
                        End If

                        Dim blbrkval As Boolean
                        If barcod1dread = 0 Then
                            blbrkval = False
                        Else
                            blbrkval = True
                        End If

                        If blbrkval Then
                            ' Only the types in the mask are read. Each hit goes into bc, bcPart
                            ' or both, according to which list names its numeric type.
                            oGdPictureImaging.Barcode1DReaderDoScan(m_imageid, GdPicture10.Barcode1DReaderScanMode.BestQuality, barcod1dread, False, 10)
                            bar = oGdPictureImaging.Barcode1DReaderGetBarcodeCount()

                            If bar > 0 Then
                                ' Reader results are numbered from 1 up to the count.
                                For iBarcodeIndex = 1 To oGdPictureImaging.Barcode1DReaderGetBarcodeCount()
                                    Dim s As New BarcodeObj
                                    s.barcodeValue = oGdPictureImaging.Barcode1DReaderGetBarcodeValue(iBarcodeIndex)
                                    s.barcodesymb1D = oGdPictureImaging.Barcode1DReaderGetBarcodeType(iBarcodeIndex)
                                    ' A value of -1 marks the 2D fields as not applicable for a 1D
                                    ' hit. The filters further down select 2D hits by a value of 1
                                    ' in these fields.
                                    s.barcodesybPDF417 = -1
                                    s.barcodesymbDM = -1
                                    s.barcodesymbMicroQR = -1
                                    s.barcodesymbQR = -1
                                    s.barcodesybPatch = -1
                                    Dim ix, iy As Integer
                                    ix = oGdPictureImaging.Barcode1DReaderGetBarcodeX1(iBarcodeIndex)
                                    iy = oGdPictureImaging.Barcode1DReaderGetBarcodeY1(iBarcodeIndex)
                                    s.X = ix
                                    s.Y = iy
                                    ' A hit goes into both lists when its type is listed for
                                    ' separation and for properties.
                                    If arrfstpbrstr.Contains(s.barcodesymb1D) Then bc.Add(s)
                                    If arrscndpbrstr.Contains(s.barcodesymb1D) Then bcPart.Add(s)
                                Next
                                oGdPictureImaging.Barcode1DReaderClear()
                            End If
                        End If

                        ' QR hits are collected with their value and top-left position, and then
                        ' placed in either list or both.
                        If blQr Then
                            oGdPictureImaging.BarcodeQRReaderDoScan(m_imageid, GdPicture10.BarcodeQRReaderScanMode.BestQuality)
                            bar = oGdPictureImaging.BarcodeQRReaderGetBarcodeCount()
                            If bar > 0 Then
                                For iQRcodecnt = 1 To oGdPictureImaging.BarcodeQRReaderGetBarcodeCount()
                                    Dim s As New BarcodeObj
                                    s.barcodeValue = oGdPictureImaging.BarcodeQRReaderGetBarcodeValue(iQRcodecnt)
                                    ' 2D hits carry 0 as their 1D type, 1 in the field of their
                                    ' own symbology and -1 in the others. The filters further down
                                    ' select them by these markers.
                                    s.barcodesymb1D = 0
                                    s.barcodesybPDF417 = -1
                                    s.barcodesymbDM = -1
                                    s.barcodesymbQR = 1
                                    s.barcodesymbMicroQR = -1
                                    s.barcodesybPatch = -1
                                    Dim ix, iy As Integer
                                    ix = oGdPictureImaging.BarcodeQRReaderGetBarcodeX1(iQRcodecnt)
                                    iy = oGdPictureImaging.BarcodeQRReaderGetBarcodeY1(iQRcodecnt)
                                    s.X = ix
                                    s.Y = iy

                                    ' The raw option fields 0 and 3 are tested here, because
                                    ' strfstpbr and strscndpbr no longer contain the 2D names.
                                    If strFlSepOption.Split("♠")(0).Contains("QR Code") Then
                                        bc.Add(s)
                                    End If
                                    If strFlSepOption.Split("♠")(3).Contains("QR Code") Then
                                        bcPart.Add(s)
                                    End If
                                Next
                            End If
                            oGdPictureImaging.BarcodeQRReaderClear()
                        End If

                        If blPdf Then
                            oGdPictureImaging.BarcodePDF417ReaderDoScan(m_imageid, GdPicture10.BarcodePDF417ReaderScanMode.BestQuality)
                            bar = oGdPictureImaging.BarcodePDF417ReaderGetBarcodeCount()
                            If bar > 0 Then
                                For iPdfcodecnt = 1 To oGdPictureImaging.BarcodePDF417ReaderGetBarcodeCount()
                                    Dim s As New BarcodeObj
                                    s.barcodeValue = oGdPictureImaging.BarcodePDF417ReaderGetBarcodeValue(iPdfcodecnt)
                                    s.barcodesymb1D = 0
                                    s.barcodesybPDF417 = 1
                                    s.barcodesymbDM = -1
                                    s.barcodesymbQR = -1
                                    s.barcodesymbMicroQR = -1
                                    s.barcodesybPatch = -1
                                    Dim ix, iy As Integer
                                    ix = oGdPictureImaging.BarcodePDF417ReaderGetBarcodeX1(iPdfcodecnt)
                                    iy = oGdPictureImaging.BarcodePDF417ReaderGetBarcodeY1(iPdfcodecnt)
                                    s.X = ix
                                    s.Y = iy

                                    If strFlSepOption.Split("♠")(0).Contains("PDF417") Then
                                        bc.Add(s)
                                    End If
                                    If strFlSepOption.Split("♠")(3).Contains("PDF417") Then
                                        bcPart.Add(s)
                                    End If
                                Next
                            End If
                            oGdPictureImaging.BarcodePDF417ReaderClear()

                        End If
                        If blData Then
                            oGdPictureImaging.BarcodeDataMatrixReaderDoScan(m_imageid, GdPicture10.BarcodeDataMatrixReaderScanMode.BestQuality)
                            bar = oGdPictureImaging.BarcodeDataMatrixReaderGetBarcodeCount()
                            If bar > 0 Then
                                For iDMcode = 1 To oGdPictureImaging.BarcodeDataMatrixReaderGetBarcodeCount()
                                    Dim s As New BarcodeObj
                                    s.barcodeValue = oGdPictureImaging.BarcodeDataMatrixReaderGetBarcodeValue(iDMcode)
                                    s.barcodesymb1D = 0
                                    s.barcodesybPDF417 = -1
                                    s.barcodesymbDM = 1
                                    s.barcodesymbQR = -1
                                    s.barcodesymbMicroQR = -1
                                    s.barcodesybPatch = -1
                                    Dim ix, iy As Integer
                                    ix = oGdPictureImaging.BarcodeDataMatrixReaderGetBarcodeX1(iDMcode)
                                    iy = oGdPictureImaging.BarcodeDataMatrixReaderGetBarcodeY1(iDMcode)
                                    s.X = ix
                                    s.Y = iy

                                    If strFlSepOption.Split("♠")(0).Contains("Data Matrix") Then
                                        bc.Add(s)
                                    End If
                                    If strFlSepOption.Split("♠")(3).Contains("Data Matrix") Then
                                        bcPart.Add(s)
                                    End If
                                Next
                            End If
                            oGdPictureImaging.BarcodeDataMatrixReaderClear()
                        End If

                        Dim barcodP As Object = (From n In bcPart.OrderBy(Function(n) n.Y).ThenBy(Function(n) n.X) Select n)


                        ' The lists are split again from the raw option because the copies above
                        ' had the 2D names removed. The filters below need those names.
                        strfstpbr = strFlSepOption.Split("♠")(0)
                        strscndpbr = strFlSepOption.Split("♠")(3)

                        arrfstpbrstr = strfstpbr.Split(","c)
                        arrscndpbrstr = strscndpbr.Split(","c)


                        ' blcashkval decides whether this page starts a new document. It stays
                        ' False when no separator barcode of a configured type was found.
                        Dim blcashkval As Boolean = False
                        ' Only separator barcodes of the configured types are kept, sorted top to
                        ' bottom and then left to right. barcode(0) is the top-most, left-most
                        ' one.
                        Dim barcode = (From n In bc.Select(Function(n) n).Where(Function(n) arrfstpbrstr.Contains(n.barcodesymb1D)).Union(bc.Select(Function(N) N).Where(Function(n) n.barcodesymbQR = 1 AndAlso arrfstpbrstr.Contains("QR Code"))).Union(bc.Select(Function(n) n).Where(Function(n) n.barcodesybPDF417 = 1 AndAlso arrfstpbrstr.Contains("PDF417"))).Union(bc.Select(Function(n) n).Where(Function(n) n.barcodesymbDM = 1 AndAlso arrfstpbrstr.Contains("Data Matrix"))) Order By n.Y, n.X)


                        If barcode.Count > 0 Then

                            ' With split-on-change on, the first separator value is only recorded.
                            ' After that, a different value splits once the document has pages.
                            ' Both sides are trimmed, so "A1 " equals "A1". A change seen while
                            ' the document is still empty does not update the stored value. With
                            ' the option off, any separator barcode splits once the document has a
                            ' saved page.
                            If strFlSepOption.Split("♠")(1) Then
                                ' Trace with separator values "A1", "A1" and "B2" on pages 1, 4
                                ' and 7: page 1 records "A1" without splitting, page 4 matches and
                                ' keeps the document, and page 7 differs while saved pages exist,
                                ' so it splits and "B2" becomes the recorded value.
                                If prevbarcodeval = "" Then
                                    prevbarcodeval = barcode(0).barcodeValue.Trim
                                    blcashkval = False 'MRP-2077
                                ElseIf prevbarcodeval.Trim <> barcode(0).barcodeValue.Trim And iCount <> 0 Then
                                    prevbarcodeval = barcode(0).barcodeValue.Trim
                                    blcashkval = True
                                End If
                            Else
                                ' A separator sheet on a still-empty document is saved as an
                                ' ordinary page, because blnSkipPage is set only when a split
                                ' happens.
                                If iCount <> 0 Then
                                    blcashkval = True
                                Else
                                    blcashkval = False
                                End If
                            End If

                            If blcashkval Then
                                ' iCount is cleared before the page is saved or skipped, so the
                                ' new document starts empty.
                                iCount = 0
                                If blncustomname = False Then
                                    If blnmrufilename = False Then
                                        strDocName = setdefaultFileName()
                                    Else
                                        strDocName = setDefaultfilename_MruFlNm()
                                    End If
                                Else
                                    strDocName = setFileName()
                                End If

                                iDocucnt += 1
                                dr = dsscan.Tables("MASTER").NewRow()
                                dr("DOCID") = iDocucnt
                                dr("DOCNAME") = strDocName
                                dr("ORDERID") = iDocucnt

                                dsscan.Tables("MASTER").Rows.Add(dr)
                                oItemgrp = sylaLin.CreateBlankDocument(dr("DOCID"), dr("DOCNAME"), dr("ORDERID"))

                                If blnSkipBarcodeSeparator Then ' #CA-3906 - For skipping the barcode sheet
                                    blnSkipPage = True
                                Else
                                    blnSkipPage = False
                                End If

                                If trvLocation.FocusedNode("PATH") = "DV" Then
                                    strlocnid_folder = strfolderid
                                Else
                                    strlocnid_folder = trvLocation.FocusedNode("PATH")
                                End If

                                If strfilling_manual Then
                                    PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strlocnid_folder, section, RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)

                                Else
                                    PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strlocnid_folder, "", strDesciption, "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)

                                End If
                                drfiledetails = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                                drmaster = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                                If drfiledetails(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then
                                    drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Remove(drfiledetails(0)("NAME").ToString.Length - getExtension().Length)
                                End If
                                If drfiledetails(0)("NAME").ToString.Contains("♠") Then drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Replace("♠", "")
                                drmaster(0)("DOCNAME") = drfiledetails(0)("NAME").ToString
                                sylaLin.UpdateDocumentName(drmaster(0)("DOCID"), drmaster(0)("DOCNAME"))
                            End If
                        End If

                        If bcPart.Count > 0 Then
                            Dim barcodePart = (From n In bcPart.Select(Function(n) n).Where(Function(n) arrscndpbrstr.Contains(n.barcodesymb1D)).Union(bcPart.Select(Function(N) N).Where(Function(n) n.barcodesymbQR = 1 AndAlso arrscndpbrstr.Contains("QR Code"))).Union(bcPart.Select(Function(n) n).Where(Function(n) n.barcodesybPDF417 = 1 AndAlso arrscndpbrstr.Contains("PDF417"))).Union(bcPart.Select(Function(n) n).Where(Function(n) n.barcodesymbDM = 1 AndAlso arrscndpbrstr.Contains("Data Matrix"))) Order By n.Y, n.X)
                            ' Property barcodes are taken in reading order: index i matches
                            ' "Barcode(i+1)" in BARCODE_VALUES. For example, "Barcode2_3" takes
                            ' the second barcode and its third part.
                            If barcodePart.Count > 0 Then
                                ' Each property barcode is checked against every setting row, so
                                ' one barcode can fill several properties.
                                For i = 0 To barcodePart.Count - 1
                                    Dim barcodeitem = barcodePart(i)
                                    ' The setting rows come from the table at index 2 of
                                    ' dsScan_Setting, filtered by the active scansettingid. They
                                    ' are read again for each barcode.
                                    Dim drproperty() As DataRow = dsScan_Setting.Tables(2).Select("SCANSETTINGID='" & scansettingid & "'")
                                    If drproperty.Count > 0 Then
                                        For iproperty = 0 To drproperty.Count - 1
                                            ' drflds is one property's setting row, from which
                                            ' PROPERTYID, BARCODE_VALUES and PASSON are read.
                                            Dim drflds = drproperty(iproperty)
                                            ' BARCODE_VALUES is "BarcodeN", optionally followed by
                                            ' "_part". Without a part the whole value is used. An
                                            ' empty entry puts the property's default value back.
                                            Dim arrfldro() As String = drflds("BARCODE_VALUES").ToString.Split("_")
                                            If arrfldro(0).Trim <> "" Then
                                                ' The text after "Barcode" must be a whole number,
                                                ' or CInt throws and the batch ends through Catch.
                                                ' For example, "Barcode2" gives bcNum 2.
                                                Dim bcNum As Integer = CInt(arrfldro(0).Replace("Barcode", "").ToString)
                                                ' Only the setting rows that point to this barcode's
                                                ' position are applied. The others wait for their
                                                ' own barcode.
                                                If bcNum - 1 = i Then
                                                    Dim b As New BarcodeValues
                                                    b.propid = drflds("PROPERTYID").ToString
                                                    If arrfldro.Count > 1 Then
                                                        ' The splitting rules for a property are the
                                                        ' DTSCAN_BARCODE rows whose ID_MAPPEDPROPERTIES
                                                        ' equals its PROPERTYID. With several rules, a later
                                                        ' rule that yields a value overwrites the value from
                                                        ' an earlier one.
                                                        Dim aa = (From n In dsScan_Setting.Tables("DTSCAN_BARCODE") Where n("ID_MAPPEDPROPERTIES") = drflds("PROPERTYID").ToString Select n)
                                                        If aa.Count > 0 Then
                                                            For Each drbarcode In aa
                                                                ' The rule is split on MainModule.strseparator_2,
                                                                ' and its second field names the break. Text
                                                                ' matching the SpaceSprtr or NewLineSprtr resources
                                                                ' means a space or a CR. For example, value "INV
                                                                ' 1234 ACME" with the space rule and part 2 gives
                                                                ' "1234".
                                                                Dim barcodeflds() As String = drbarcode("RULE").ToString.Split(MainModule.strseparator_2)
                                                                ' A rule without a second field sets nothing for
                                                                ' this property.
                                                                If barcodeflds.Count > 1 Then
                                                                    Dim breakcode As String = barcodeflds(1)
                                                                    Dim barvalarr() As String
                                                                    ' The break name is trimmed and compared by prefix,
                                                                    ' ignoring case. Any other text is used as the break
                                                                    ' itself.
                                                                    If breakcode.Trim.ToLowerInvariant.StartsWith(My.Resources.SpaceSprtr.ToLowerInvariant) Then
                                                                        barvalarr = barcodeitem.barcodeValue.Split(Chr(32))
                                                                    ElseIf breakcode.Trim.ToLowerInvariant.StartsWith(My.Resources.NewLineSprtr.ToLowerInvariant) Then
                                                                        ' A new-line rule splits on CR only, so with CR LF
                                                                        ' endings each later part begins with LF, which the
                                                                        ' Trim below removes.
                                                                        barvalarr = barcodeitem.barcodeValue.Split(vbCr)
                                                                    Else
                                                                        barvalarr = barcodeitem.barcodeValue.Split(breakcode)
                                                                    End If
                                                                    ' If the value has fewer parts than the position
                                                                    ' asks for, propval is left unset.
                                                                    If barvalarr.Count >= CInt(arrfldro(1)) Then b.propval = barvalarr(CInt(arrfldro(1)) - 1).Trim
                                                                End If
                                                            Next
                                                        End If
                                                    Else
                                                        ' Without a part number the whole barcode value is
                                                        ' used, untrimmed.
                                                        b.propval = barcodeitem.barcodeValue
                                                    End If
                                                    ' A PASSON value is written into dtProp only when it
                                                    ' differs from the value already stored there.
                                                    b.blnpasson = drflds("PASSON").ToString
                                                    barcodeval.Add(b)
                                                    If drflds("PASSON").ToString Then
                                                        ' PASSON properties look up their row in dtProp by
                                                        ' PROPERTYID. If no row exists, nothing is written.
                                                        Dim drallProptab() As DataRow = PropProfSim.dtProp.Select("PROPERTYID='" & drflds("PROPERTYID").ToString & "'")
                                                        If drallProptab.Count > 0 Then
                                                            If drallProptab(0)("PROPERTYVALUE").ToString <> b.propval Then
                                                                drallProptab(0)("PROPERTYVALUE") = b.propval
                                                            Else
                                                                ' Continue For moves on to the next setting row.
                                                                ' When the value is unchanged, nothing is written.
                                                                Continue For
                                                            End If
                                                        End If
                                                    Else
                                                        ' Properties not marked PASSON are written every
                                                        ' time, even when the value is the same.
                                                        Dim drallProptab() As DataRow = PropProfSim.dtProp.Select("PROPERTYID='" & b.propid & "'")
                                                        If drallProptab.Count > 0 Then drallProptab(0)("PROPERTYVALUE") = b.propval
                                                    End If
                                                End If
                                            Else
                                                ' The default comes from dtdefaultprop. A property
                                                ' without a default row is left as it is.
                                                Dim drdefaultProp() As DataRow = dtdefaultprop.Select("PROPERTYID='" & drflds("PROPERTYID").ToString & "'")
                                                If drdefaultProp.Count > 0 Then
                                                    Dim drallProptab() As DataRow = PropProfSim.dtProp.Select("PROPERTYID='" & drflds("PROPERTYID").ToString & "'")
                                                    If drallProptab.Count > 0 Then drallProptab(0)("PROPERTYVALUE") = drdefaultProp(0)("PROPERTYVALUE").ToString
                                                End If
                                            End If
                                        Next
                                    End If
                                Next
                                ' The file details are written again only after every property
                                ' barcode on the page has been applied to dtProp.
                                If trvLocation.FocusedNode("PATH") = "DV" Then
                                    strlocnid_folder = strfolderid
                                Else
                                    strlocnid_folder = trvLocation.FocusedNode("PATH")
                                End If

                                If strfilling_manual Then
                                    ' This document's existing PROPERTIES rows are removed from
                                    ' the end backwards, so the indexes into the query stay valid
                                    ' as rows go. AcceptChanges then commits the table before the
                                    ' file details are written again.
                                    Dim drproperty = (From n In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Select n Where n("DOCID") = iDocucnt.ToString)
                                    If drproperty.Count > 0 Then
                                        For idr = drproperty.Count - 1 To 0 Step -1
                                            PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(drproperty(idr))
                                        Next
                                        PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                                    End If
                                    PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strlocnid_folder, section, RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)
                                Else
                                    Dim drproperty = (From n In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Select n Where n("DOCID") = iDocucnt.ToString)
                                    If drproperty.Count > 0 Then
                                        For idr = drproperty.Count - 1 To 0 Step -1
                                            PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(drproperty(idr))
                                        Next
                                        PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                                    End If
                                    PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strlocnid_folder, "", strDesciption, "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)

                                End If
                                ' This is the same name clean-up as at document creation, so the
                                ' caption stays in step with FILEDETAILS after the rewrite.
                                drfiledetails = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                                drmaster = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                                If drfiledetails(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then
                                    drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Remove(drfiledetails(0)("NAME").ToString.Length - getExtension().Length)
                                End If
                                If drfiledetails(0)("NAME").ToString.Contains("♠") Then drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Replace("♠", "")
                                drmaster(0)("DOCNAME") = drfiledetails(0)("NAME").ToString
                                sylaLin.UpdateDocumentName(drmaster(0)("DOCID"), drmaster(0)("DOCNAME"))
                            Else
                                ' A split happened but no property barcode was read. Properties
                                ' not marked PASSON go back to their defaults for the new
                                ' document.
                                If blcashkval And blnbarcode Then
                                    ' Setting rows marked PASSON are skipped, so their values
                                    ' carry over from the previous document.
                                    Dim drsetting() As DataRow = dsScan_Setting.Tables(2).Select("SCANSETTINGID='" & scansettingid & "'")
                                    If drsetting.Count > 0 Then
                                        For iproperty = 0 To drsetting.Count - 1
                                            Dim drflds = drsetting(iproperty)
                                            If drflds("PASSON").ToString Then Continue For
                                            Dim drdefaultProp() As DataRow = dtdefaultprop.Select("PROPERTYID='" & drflds("PROPERTYID").ToString & "'")
                                            If drdefaultProp.Count > 0 Then
                                                Dim drallProptab() As DataRow = PropProfSim.dtProp.Select("PROPERTYID='" & drflds("PROPERTYID").ToString & "'")
                                                If drallProptab.Count > 0 Then drallProptab(0)("PROPERTYVALUE") = drdefaultProp(0)("PROPERTYVALUE").ToString
                                            End If
                                        Next
                                    End If
                                    If trvLocation.FocusedNode("PATH") = "DV" Then
                                        strlocnid_folder = strfolderid
                                    Else
                                        strlocnid_folder = trvLocation.FocusedNode("PATH")
                                    End If

                                    If strfilling_manual Then
                                        Dim drproperty = (From n In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Select n Where n("DOCID") = iDocucnt.ToString)
                                        If drproperty.Count > 0 Then
                                            For idr = drproperty.Count - 1 To 0 Step -1
                                                PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(drproperty(idr))
                                            Next
                                            PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                                        End If
                                        PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strlocnid_folder, section, RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)
                                    Else
                                        Dim drproperty = (From n In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Select n Where n("DOCID") = iDocucnt.ToString)
                                        If drproperty.Count > 0 Then
                                            For idr = drproperty.Count - 1 To 0 Step -1
                                                PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(drproperty(idr))
                                            Next
                                            PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                                        End If
                                        PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strlocnid_folder, "", strDesciption, "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)
                                    End If
                                    drfiledetails = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                                    drmaster = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                                    If drfiledetails(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then
                                        drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Remove(drfiledetails(0)("NAME").ToString.Length - getExtension().Length)
                                    End If
                                    If drfiledetails(0)("NAME").ToString.Contains("♠") Then drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Replace("♠", "")
                                    drmaster(0)("DOCNAME") = drfiledetails(0)("NAME").ToString
                                    sylaLin.UpdateDocumentName(drmaster(0)("DOCID"), drmaster(0)("DOCNAME"))
                                End If
                            End If
                        Else
                            ' No property barcode was found on this page. On a page that starts a
                            ' document, properties not marked PASSON are cleared; with no setting
                            ' rows at all, every property gets its default. Later pages keep the
                            ' document's values shown.
                            Dim blnnomatchbcode As Boolean = False
                            ' This reset runs only while the current document has no saved page,
                            ' which includes a page that has just caused a split.
                            If blnbarcode And iCount = 0 Then
                                Dim drsetting() As DataRow = dsScan_Setting.Tables(2).Select("SCANSETTINGID='" & scansettingid & "'")
                                If drsetting.Count > 0 Then
                                    For iproperty = 0 To drsetting.Count - 1
                                        Dim drflds = drsetting(iproperty)
                                        If drflds("PASSON").ToString Then Continue For
                                        ' blnnomatchbcode is set only if at least one setting row
                                        ' is not PASSON. Otherwise nothing was changed and the
                                        ' file details are left as they are.
                                        blnnomatchbcode = True
                                        Dim drallProptab() As DataRow = PropProfSim.dtProp.Select("PROPERTYID='" & drflds("PROPERTYID").ToString & "'")
                                        If drallProptab.Count > 0 Then
                                            ' These properties are cleared to empty text, not
                                            ' reset to their defaults.
                                            drallProptab(0)("PROPERTYVALUE") = ""
                                        End If
                                    Next
                                Else
                                    ' With no setting rows for this scansettingid, every property
                                    ' in dtProp that has a default row gets that default back.
                                    blnnomatchbcode = True
                                    For Each drprop As DataRow In PropProfSim.dtProp.Rows
                                        Dim drdefaultProp() As DataRow = dtdefaultprop.Select("PROPERTYID='" & drprop("PROPERTYID").ToString & "'")
                                        If drdefaultProp.Count > 0 Then drprop("PROPERTYVALUE") = drdefaultProp(0)("PROPERTYVALUE").ToString
                                    Next
                                End If

                                ' File details are rewritten here only while the current document
                                ' has no saved page yet.
                                If iCount = 0 And blnnomatchbcode Then
                                    ' A separate variable is used here, so strlocnid_folder keeps
                                    ' its last value.
                                    Dim strbcdfolderid As String
                                    If trvLocation.FocusedNode("PATH") = "DV" Then
                                        strbcdfolderid = strfolderid
                                    Else
                                        strbcdfolderid = trvLocation.FocusedNode("PATH")
                                    End If

                                    If strfilling_manual Then
                                        Dim drproperty = (From n In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Select n Where n("DOCID") = iDocucnt.ToString)
                                        If drproperty.Count > 0 Then
                                            For idr = drproperty.Count - 1 To 0 Step -1
                                                PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(drproperty(idr))
                                            Next
                                            PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                                        End If
                                        PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strbcdfolderid, section, RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)
                                    Else
                                        Dim drproperty = (From n In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Select n Where n("DOCID") = iDocucnt.ToString)
                                        If drproperty.Count > 0 Then
                                            For idr = drproperty.Count - 1 To 0 Step -1
                                                PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(drproperty(idr))
                                            Next
                                            PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                                        End If
                                        PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strbcdfolderid, "", strDesciption, "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)

                                    End If
                                    drfiledetails = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt.ToString & "'")
                                    drmaster = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt.ToString & "'")
                                    If drfiledetails(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Remove(drfiledetails(0)("NAME").ToString.Length - getExtension().Length).Replace("♠", "")
                                    ' ♠ is removed from the MASTER name even when the extension
                                    ' was not cut.
                                    drmaster(0)("DOCNAME") = drfiledetails(0)("NAME").ToString.Replace("♠", "")
                                    sylaLin.UpdateDocumentName(drmaster(0)("DOCID"), drmaster(0)("DOCNAME"))
                                End If
                            End If
                            ' When this page split the document, the file details are written
                            ' again after the property changes above, so they can be written twice
                            ' for the same page.
                            If blcashkval Then
                                If trvLocation.FocusedNode("PATH") = "DV" Then
                                    strlocnid_folder = strfolderid
                                Else
                                    strlocnid_folder = trvLocation.FocusedNode("PATH")
                                End If

                                If strfilling_manual Then
                                    Dim drproperty = (From n In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Select n Where n("DOCID") = iDocucnt.ToString)
                                    If drproperty.Count > 0 Then
                                        For idr = drproperty.Count - 1 To 0 Step -1
                                            PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(drproperty(idr))
                                        Next
                                        PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                                    End If
                                    PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strlocnid_folder, section, RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)
                                Else
                                    Dim drproperty = (From n In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Select n Where n("DOCID") = iDocucnt.ToString)
                                    If drproperty.Count > 0 Then
                                        For idr = drproperty.Count - 1 To 0 Step -1
                                            PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(drproperty(idr))
                                        Next
                                        PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                                    End If
                                    PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strlocnid_folder, "", strDesciption, "", OCRProf.No_OCR, strNotes, -1, "", strfileextn, False, False, True)
                                End If
                                drfiledetails = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                                drmaster = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                                If drfiledetails(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then
                                    drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Remove(drfiledetails(0)("NAME").ToString.Length - getExtension().Length)
                                End If
                                If drfiledetails(0)("NAME").ToString.Contains("♠") Then drfiledetails(0)("NAME") = drfiledetails(0)("NAME").ToString.Replace("♠", "")
                                drmaster(0)("DOCNAME") = drfiledetails(0)("NAME").ToString
                                sylaLin.UpdateDocumentName(drmaster(0)("DOCID"), drmaster(0)("DOCNAME"))
                            End If
                        End If
                    End If
                    ' Blank-page skipping uses its own threshold, spnBlnkPg. A skipped blank page
                    ' only shows the status item and is not counted in iCount.
                    If chkSkpBlnkPg.Checked = False OrElse (chkSkpBlnkPg.Checked AndAlso oGdPictureImaging.IsBlank(m_imageid, CSng(spnBlnkPg.Value)) = False) Then
                        ' Pages that are not saved leave iCount unchanged. The next page therefore
                        ' cannot split again, and two separator sheets in a row do not leave an
                        ' empty document behind.
                        If Not blnSkipPage Then
                            ' ipagecnt only grows during the call, so each page in one batch gets
                            ' a different temporary name.
                            Dim sfilename As String = String.Format(strfilename, ipagecnt) 'MRP-2017

                            Dim dtPostData As New PostScanData

                            ' iCount is the number of saved pages in the current document. Every
                            ' split test requires it to be non-zero.
                            iCount += 1
                            ' CreateDirectory does nothing if the folder already exists. The path
                            ' is joined by plain concatenation, so strScanFolderName must end with
                            ' a directory separator.
                            Directory.CreateDirectory(strScanFolderName)

                            ' The saved format follows getExtension, which also chose the
                            ' temporary file extension in strfilename before the loop.
                            If getExtension() = ".TIF" Then
                                ' icompression records the compression for later steps: 1 for TIF
                                ' output in a scan mode containing "Black and White", and 0 for
                                ' other TIF and for PDF. JPG, BMP and PNG leave it as it was.
                                oGdPictureImaging.SaveAsTIFF(m_imageid, strScanFolderName & sfilename, GdPicture10.TiffCompression.TiffCompressionLZW)
                                If strscanmode.Contains("Black and White") = True Then
                                    icompression = 1
                                Else
                                    icompression = 0
                                End If
                            ElseIf getExtension() = ".PDF" Then
                                oGdPictureImaging.SaveAsTIFF(m_imageid, strScanFolderName & sfilename, GdPicture10.TiffCompression.TiffCompressionLZW)
                                icompression = 0
                            ElseIf getExtension() = ".JPG" Then
                                oGdPictureImaging.SaveAsJPEG(m_imageid, strScanFolderName & sfilename)
                            ElseIf getExtension() = ".BMP" Then
                                oGdPictureImaging.SaveAsBMP(m_imageid, strScanFolderName & sfilename)
                            ElseIf getExtension() = ".PNG" Then
                                oGdPictureImaging.SaveAsPNG(m_imageid, strScanFolderName & sfilename)
                            End If

                            ' Each saved page gets one CHILD row that links its temporary file to
                            ' the current DOCID.
                            dr = dsscan.Tables("CHILD").NewRow()
                            ' ORDERID is the running scan counter. Pages keep their acquisition
                            ' order across documents and show gaps where pages were skipped.
                            dr("PAGEID") = sylaLin.GetMaxPageId()
                            ' DOCID is the current iDocucnt, the newest document, which is also
                            ' the document behind oItemgrp.
                            dr("DOCID") = iDocucnt
                            dr("ORDERID") = ipagecnt
                            ' FILENAME holds the full temporary path, and AddPage receives the
                            ' same path.
                            dr("FILENAME") = strScanFolderName & sfilename
                            dsscan.Tables("CHILD").Rows.Add(dr)

                            ' Pages always go to oItemgrp, the most recently created document.
                            sylaLin.AddPage(oItemgrp, dr("PAGEID"), dr("DOCID"), dr("ORDERID"), dr("FILENAME"))
                            sylaLin.SetTopRowIndex(-1)
                            ' OptimizeMemory is called after every saved page.
                            DVImport.MainModule.OptimizeMemory()
                            TotalPagecount()
                        End If
                    Else
                        ' IsBlank runs again with the same threshold to decide on the notice. This
                        ' method only ever shows the notice and never hides it.
                        If chkSkpBlnkPg.Checked = True AndAlso oGdPictureImaging.IsBlank(m_imageid, CSng(spnBlnkPg.Value)) = True Then
                            tbstBlbkPg.Visibility = BarItemVisibility.Always
                        End If
                    End If
                    blnSkipPage = False ' #CA-3906 - For skipping the barcode sheet
                    ' The image is released for every page, saved or not, so native image memory
                    ' does not build up over long batches.
                    oGdPictureImaging.ReleaseGdPictureImage(m_imageid)
                Else
                    ' Exit Do skips the state check and the dialog, so a failed acquire ends the
                    ' session at once.
                    XtraMessageBox.Show(Message("A35"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    blnresponse = False
                    Exit Do
                End If
                ' A TWAIN state of 5 or lower means no transfer is pending, so the batch has
                ' stopped and the user is asked what to do next. Above 5, the loop goes straight
                ' on to the next image.
                If oGdPictureImaging.TwainGetState() <= 5 Then
                    TotalPagecount()
                    ' The dialog gets the current ireverse and blndonescanning values.
                    Dim obj As New frmdialogscan(ireverse, blndonescanning)
                    Dim ires As Integer
                    ' Later flags win: done beats reverse side, and reverse side beats scan more.
                    ' Closing the dialog any other way counts as done.
                    If obj.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        If obj.blnscanmore = True Then
                            ires = 1
                        End If
                        If obj.blnreverseside = True Then
                            ires = 2
                        End If
                        If obj.blndonescanning = True Then
                            ires = 3
                        End If
                    Else
                        ires = 3
                    End If
                    ' The dialog is disposed only after its flags have been read into ires.
                    obj.Dispose()
                    ' ires stays 0 when OK comes back with no flag set, and that continues like
                    ' scan more.
                    If ires <> 3 Then
                        blnresponse = True

                        If ires = 2 Then
                            ireverse = 1
                        Else

                        End If
                        ' The source is reopened for each further pass, so every capability is set
                        ' again just as before the loop.
                        If oGdPictureImaging.TwainOpenSource(Me.Handle, strDefaultScanner) Then ' Check if the source has been opened successfully
                            ' The capabilities are sent in the same order as before the loop: size
                            ' and scan settings, UI, feeder, duplex, deskew and indicators.
                            If Not blnScanUI Then
                                oGdPictureImaging.TwainSetAutoSize(False)
                                setBrit_cont_thresh()
                                setpapersize()
                                setresolution()
                                setscanmode()
                            Else
                                oGdPictureImaging.TwainSetAutoSize(True)
                            End If
                            If blnScanUI Then
                                oGdPictureImaging.TwainSetHideUI(False)
                            Else
                                oGdPictureImaging.TwainSetHideUI(True)
                            End If
                            If blnfeeder = True Then
                                oGdPictureImaging.TwainSelectFeeder(True)
                                oGdPictureImaging.TwainSetAutoFeed(True)
                                oGdPictureImaging.TwainSetAutoScan(True)
                            Else
                                oGdPictureImaging.TwainSelectFeeder(False)
                                oGdPictureImaging.TwainSetAutoFeed(False)
                                oGdPictureImaging.TwainSetAutoScan(False)

                            End If
                            If chkDplx.Checked = True Then
                                oGdPictureImaging.TwainEnableDuplex(True)
                            Else
                                oGdPictureImaging.TwainEnableDuplex(False)
                            End If
                            If chkAutoDeskew.Checked = True Then
                                oGdPictureImaging.TwainSetAutomaticDeskew(True)
                            Else
                                oGdPictureImaging.TwainSetAutomaticDeskew(False)
                            End If
                            If chkHdIndi.Checked = True Then
                                oGdPictureImaging.TwainSetIndicators(False)
                            Else
                                oGdPictureImaging.TwainSetIndicators(True)
                            End If
                        Else
                            XtraMessageBox.Show(Message("A35"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            blnresponse = False
                            ' This jumps past the loop. The Finally block still closes the source
                            ' and the source manager.
                            GoTo err1
                        End If
                    Else
                        ' Choosing done, or closing the dialog, ends the loop.
                        blnresponse = False
                    End If
                Else
                    blnresponse = True
                End If

            Loop While blnresponse
' This point is reached on a normal end and on open failures. An exception goes to the Catch
' instead and leaves ireverse at 1.
err1:
            ireverse = 0
        Catch ex As Exception
            ' Errors are logged and not rethrown, so the caller cannot tell a failed batch from a
            ' finished one.
            WriteLogError(LogLocation.Both, ex)
        Finally
            ' TotalPagecount runs on every exit, including after errors, before the source is
            ' closed.
            TotalPagecount()
            ' The source and the source manager are both closed on every exit, including after
            ' errors.
            oGdPictureImaging.TwainCloseSource()
            ' The source manager is closed after the source, in that order.
            oGdPictureImaging.TwainCloseSourceManager(Me.Handle)
        End Try
    End Sub


End Class
