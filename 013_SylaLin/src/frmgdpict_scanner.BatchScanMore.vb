' Runs a TWAIN batch scan that keeps acquiring pages, splits them into documents by the configured
' separator mode, and records each document and page in the dsscan MASTER and CHILD tables, in
' PropProfSim's profile data and through sylaLin calls. One document is opened before the first
' page arrives, and each later split opens another, so every saved page lands in the document
' created most recently through the shared group, iDocucnt and strDocName. Each page is tested for
' a separator before it is saved, and ipagecount, the number of pages saved into the current
' document, keeps a separator from opening a document while the current one is still empty. When
' the scanner stops transferring, a dialog decides whether to reopen the source and continue; at
' the end the dataset is serialised and the TWAIN source and manager are closed even after an
' error.
Imports System.Windows.Forms
Imports ProfileProperty.ProfileProperty
Imports dvFilenameTemplate
Imports GalbeRio.ModMain
Imports System.IO
Imports OpenVault
Imports DVImport.MainModule
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraTreeList
Imports GdPicture10
Imports DevExpress.XtraGrid
Imports DevExpress.XtraBars.Ribbon
Imports dvFilenameTemplateListing

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Reads the separator mode from intFlSepr and strFlSepOption once, then loops: acquire a page,
    ''' let the active mode decide whether to start a new document, save the page unless it is
    ''' skipped, and ask the user after each batch. Errors anywhere are logged and swallowed, and
    ''' the Finally block still closes TWAIN and clears blnupdating. ipagecnt must hold the number
    ''' of pages acquired by earlier calls, because page folders are numbered from it.
    ''' </summary>
    Private Sub BatchScan_scanmore()
        ' In patch-code mode, barcodes read from the current page whose type is listed in the
        ' first ♠ field of the option; emptied for every page.
        Dim brcdlistPtchCd As New List(Of BarcodeObj)
        ' Barcodes from the same page whose type is listed in the fourth ♠ field; these supply the
        ' property values.
        Dim ptchcdlistPtchCd As New List(Of BarcodeObj)
        ' Collects each property value taken from a barcode during this call.
        Dim lstBrcdValues As New List(Of BarcodeValues)
        ' Value of the last separator barcode when splitting on value change. It starts empty, so
        ' the first value read is only remembered and not treated as a change.
        Dim brcdtotal As String = ""
        ' Pages per document in page-count mode, taken from strFlSepOption.
        Dim intFlscanCount As Integer = 0
        ' Set when a separator page found in barcode or patch-code mode must not be saved; it is
        ' reset after every page.
        Dim blnpageskip As Boolean = False
        ' Choice taken from the end-of-batch dialog: 1 scan more, 2 reverse side, 3 done.
        Dim responce As Integer
        Try
            ' Page view is swapped for thumbnail view before scanning starts; the two buttons are
            ' only toggled here.
            If tbtnPageView.Checked = True Then
                tbtnThumbnail.Checked = True
                tbtnPageView.Checked = False
            End If
            ' group and rw are reused for every document created during the call; group must
            ' always point at the document that pages are being added to.
            Dim group As GalleryItemGroup
            Dim rw As DataRow
            Dim associt As String
            ' associt keeps the lower-case extension for the file-detail rows written in
            ' patch-code mode. JPG, BMP and PNG hold one image per file, so for them the separator
            ' is forced to page-count mode with a count of 1, and every page after the first
            ' starts its own document whatever mode was configured. The override is written to the
            ' shared fields, so it is still in place after this call.
            If getExtension() = ".TIF" Then
                associt = ".tif"
            ElseIf getExtension() = ".PDF" Then
                associt = ".pdf"
            ElseIf getExtension() = ".JPG" Then
                intFlSepr = 1
                strFlSepOption = 1
                associt = ".jpg"
            ElseIf getExtension() = ".BMP" Then
                intFlSepr = 1
                strFlSepOption = 1
                associt = ".bmp"
            ElseIf getExtension() = ".PNG" Then
                intFlSepr = 1
                strFlSepOption = 1
                associt = ".png"
            End If
            ' Both flags are cleared before decoding so a value left by an earlier call does not
            ' carry into a mode that never sets them.
            blnSkipBarcodeSeparator = False
            blnSepOnBrcdValChange = False
            ' Only one of these flags is set for the whole call; it decides which separator branch
            ' every page goes through.
            Dim blnblnk, blnbarcd, blnPtchcd, blnadrtmpt, blnPage As Boolean
            ' Mode codes: 0 blank page, 1 fixed page count, 2 barcode, 3 ADR template, 4 patch
            ' code. Each branch sets one of the five flags True; with any other code all of them
            ' stay False and pages are never split.
            If intFlSepr = 0 Then
                blnblnk = True
                blnadrtmpt = False
                blnbarcd = False
                blnPage = False
                blnPtchcd = False
                ' In blank-page mode, strFlSepOption carries the blankness threshold that is
                ' passed to IsBlank for every page.
                dblBlnkPg = strFlSepOption

            ElseIf intFlSepr = 2 Then
                blnbarcd = True
                blnblnk = False
                blnadrtmpt = False
                blnPage = False
                blnPtchcd = False
                ' Barcode mode stores the option as the type list, then "<", then Boolean text
                ' that says whether the separator page is dropped; an option ending in "<True"
                ' sets the skip flag.
                blnSkipBarcodeSeparator = strFlSepOption.Split("<")(1)
            ElseIf intFlSepr = 3 Then
                blnadrtmpt = True
                blnbarcd = False
                blnblnk = False
                blnPage = False
                blnPtchcd = False
                ' SetAdrtemplate is called before the loop; the ADR branch later checks matches
                ' against arrAdrTmplt and ADRPercent.
                SetAdrtemplate()
            ElseIf intFlSepr = 1 Then
                blnPage = True
                blnblnk = False
                blnadrtmpt = False
                blnbarcd = False
                blnPtchcd = False
                ' The page count comes from the option text by implicit conversion; a JPG, BMP or
                ' PNG scan arrives here with 1.
                intFlscanCount = strFlSepOption
            ElseIf intFlSepr = 4 Then
                blnPtchcd = True
                blnbarcd = False
                blnblnk = False
                blnadrtmpt = False
                blnPage = False
                ' Patch-code mode splits the option on ♠ into four fields: 0 the separator barcode
                ' types, 1 whether to split only when the separator value changes, 2 whether the
                ' separator page is dropped, 3 the types read for property values, which also
                ' limits which field-0 barcodes count as separators.
                blnSkipBarcodeSeparator = strFlSepOption.Split("♠")(2)
                blnSepOnBrcdValChange = strFlSepOption.Split("♠")(1)

            End If
            ' ireverse is handed to the end-of-batch dialog and is put back to 0 when scanning
            ' ends.
            ireverse = 1
            ' Pages saved into the current document. A value of 0 means the document is still
            ' empty, and every separator test checks it so that no split happens before the
            ' current document has a page.
            Dim ipagecount As Integer = 0
            ' With no document in MASTER, any rows left in the profile tables are cleared, so the
            ' DOCID lookups below only find rows for documents in MASTER.
            If dsscan.Tables("MASTER").Rows.Count = 0 Then
                PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Rows.Clear()
                PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Clear()
            End If
            ' Name choice: in append mode, the file name of strfladrs; otherwise setFileName when
            ' blncustomname is set, or else the MRU-based or default name. The same choice,
            ' without the append case, is repeated wherever a separator opens a new document.
            If blnApndFlg = False Then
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
                strDocName = IO.Path.GetFileName(strfladrs)
            End If
            ' iDocucnt is shared with the rest of the form and only grows here, so each document
            ' gets the next id. DOCID and ORDERID are both set to it, so documents sort in
            ' creation order.
            iDocucnt = iDocucnt + 1
            rw = dsscan.Tables("MASTER").NewRow()
            rw("DOCID") = iDocucnt
            rw("DOCNAME") = strDocName
            rw("ORDERID") = iDocucnt
            dsscan.Tables("MASTER").Rows.Add(rw)
            ' group now refers to the newest document; every page saved later is added to
            ' whichever group was assigned last.
            group = sylaLin.CreateBlankDocument(rw("DOCID"), rw("DOCNAME"), rw("ORDERID"))

            Dim strparntid As String
            ' Documents are filed under strfolderid when the focused location node's PATH is "DV",
            ' and otherwise under that PATH itself.
            If trvLocation.FocusedNode("PATH") = "DV" Then
                strparntid = strfolderid
            Else
                strparntid = trvLocation.FocusedNode("PATH")
            End If
            ' Manual filing passes section and the description box text with unreadable characters
            ' removed; otherwise an empty section and strDesciption are passed. The lookup below
            ' relies on this call having added the FILEDETAILS row for the new DOCID.
            If strfilling_manual = True Then
                PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strparntid, section, GalbeRio.ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", OCRProf.OFF, strNotes, -1, "", getExtension, False, False, True)
            Else
                PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strparntid, "", strDesciption, "", OCRProf.OFF, strNotes, -1, "", getExtension, False, False, True)
            End If

            ' DOCID is matched as a quoted string in the filter expression, so the integer is
            ' concatenated into the text.
            Dim rwprntdoc As DataRow() = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
            ' The same DOCID is looked up in MASTER so its DOCNAME can be overwritten with the
            ' cleaned name.
            Dim rwprntdocObj As DataRow() = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")

            ' getExtension is compared with upper-case literals, so NAME is upper-cased with Cl_En
            ' before the suffix test. For example, "Scan01.tif" becomes "SCAN01.TIF", matches
            ' ".TIF", and the last four characters are removed to leave "Scan01".
            If rwprntdoc(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then
                rwprntdoc(0)("NAME") = rwprntdoc(0)("NAME").ToString.Remove(rwprntdoc(0)("NAME").ToString.Length - getExtension().Length)
            End If
            ' ♠ is the field separator in option strings, and it is stripped from the stored name.
            If rwprntdoc(0)("NAME").ToString.Contains("♠") Then
                rwprntdoc(0)("NAME") = rwprntdoc(0)("NAME").ToString.Replace("♠", "")
            End If
            ' The cleaned name is copied back to MASTER so the profile row, MASTER and the name
            ' passed to sylaLin agree.
            rwprntdocObj(0)("DOCNAME") = rwprntdoc(0)("NAME").ToString

            ' The display name is updated after the clean-up so the new document shows the same
            ' name that MASTER holds.
            sylaLin.UpdateDocumentName(rwprntdocObj(0)("DOCID"), rwprntdocObj(0)("DOCNAME"))
            ' If the source cannot be opened, nothing is scanned: the message is shown, the empty
            ' first document stays in MASTER, and the dataset is still serialised.
            If oGdPictureImaging.TwainOpenSource(Me.Handle, strDefaultScanner) Then
                ' Without the driver's own dialog, auto size is turned off and
                ' setBrit_cont_thresh, setpapersize, setresolution and setscanmode are called;
                ' with the dialog shown, auto size is turned on and those helpers are not called.
                If blnScanUI = False Then
                    oGdPictureImaging.TwainSetAutoSize(False)

                    setBrit_cont_thresh()
                    setpapersize()
                    setresolution()
                    setscanmode()
                Else
                    oGdPictureImaging.TwainSetAutoSize(True)
                End If

                ' The source's own user interface is hidden exactly when blnScanUI is False,
                ' matching the choice above.
                If blnScanUI = False Then
                    oGdPictureImaging.TwainSetHideUI(True)
                Else
                    oGdPictureImaging.TwainSetHideUI(False)
                End If

                ' Feeder, auto feed and auto scan are switched as a group: all on for feeder
                ' scanning, all off otherwise.
                If blnfeeder = True Then
                    oGdPictureImaging.TwainSelectFeeder(True)
                    oGdPictureImaging.TwainSetAutoFeed(True)
                    oGdPictureImaging.TwainSetAutoScan(True)
                Else
                    oGdPictureImaging.TwainSelectFeeder(False)
                    oGdPictureImaging.TwainSetAutoFeed(False)
                    oGdPictureImaging.TwainSetAutoScan(False)
                End If

                ' Duplex and auto deskew follow their checkboxes directly; duplex also changes how
                ' blank-page mode pairs pages into sheets.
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

                ' The checkbox hides the indicators, so its state is inverted when passed on.
                If chkHdIndi.Checked = True Then
                    oGdPictureImaging.TwainSetIndicators(False)
                Else
                    oGdPictureImaging.TwainSetIndicators(True)
                End If

                ' TIFF and PDF scans enable multi-transfer so one session can deliver many pages,
                ' and PDF pages are held as TIFF files at this stage. Single-image formats disable
                ' it. strfilename is the same for every page; each page stays distinct because it
                ' is saved in its own numbered folder.
                If getExtension() = ".TIF" Then
                    oGdPictureImaging.TwainSetMultiTransfer(True)
                    oGdPictureImaging.TiffOpenMultiPageForWrite(True)
                    strfilename = "EtmpScan0.tif"
                ElseIf getExtension() = ".PDF" Then
                    strfilename = "EtmpScan0.tif"
                    oGdPictureImaging.TwainSetMultiTransfer(True)
                ElseIf getExtension() = ".JPG" Then
                    strfilename = "EtmpScan0.jpg"
                    oGdPictureImaging.TwainSetMultiTransfer(False)
                ElseIf getExtension() = ".BMP" Then
                    strfilename = "EtmpScan0.bmp"
                    oGdPictureImaging.TwainSetMultiTransfer(False)
                ElseIf getExtension() = ".PNG" Then
                    strfilename = "Etmpscan0.png"
                    oGdPictureImaging.TwainSetMultiTransfer(False)
                End If

                pkChangeid = pkChangeid + 1
                ' pagcnt counts every page acquired in this call, saved or not, and drives duplex
                ' parity, page-count splits and folder numbers. The three blnPageneeded flags
                ' carry blank-page state from one page to the next.
                Dim pagcnt As Integer = 0
                Dim blnPageneeded, blnPageneeded1, blnPageneeded2 As Boolean
                Do
                    ' A return value of 0 means no image was acquired; the Else branch shows a
                    ' message and leaves the loop.
                    m_imageid = oGdPictureImaging.TwainAcquireToGdPictureImage(Me.Handle)

                    If m_imageid <> 0 Then
                        ' TotalPagecount and ScanPref are called on each acquired page before any
                        ' separator test.
                        TotalPagecount()
                        ScanPref(m_imageid)

                        ' pagcnt is increased before the separator tests, so the first page of the
                        ' call is 1 and odd numbers are front sides in duplex.
                        pagcnt = pagcnt + 1
                        ' In duplex, blnPageneeded1 marks a blank front (odd pagcnt) and
                        ' blnPageneeded2 a blank back (even pagcnt); a split is requested only by
                        ' the page after a sheet that was blank on both sides. Trace: blank page 5
                        ' sets 1, blank page 6 sets 2, page 7 finds both set and requests a split,
                        ' so page 7 opens the new document while pages 5 and 6 stay in the old one
                        ' unless blank-page skipping drops them.
                        If blnblnk = True Then
                            If chkDplx.Checked = True Then

                                If oGdPictureImaging.IsBlank(m_imageid, dblBlnkPg) Then

                                    ' Both flags already set means the previous sheet was blank on
                                    ' front and back, so this page opens a new document.
                                    If blnPageneeded1 = True And blnPageneeded2 = True Then
                                        blnPageneeded = True
                                        If pagcnt Mod 2 <> 0 Then
                                            blnPageneeded1 = True
                                            blnPageneeded2 = False
                                        Else
                                            blnPageneeded2 = True
                                        End If
                                    Else
                                        If pagcnt Mod 2 <> 0 Then
                                            blnPageneeded1 = True
                                            blnPageneeded2 = False
                                        Else
                                            blnPageneeded2 = True
                                        End If
                                        blnPageneeded = False
                                    End If
                                Else
                                    ' A non-blank page keeps a pending split only when the
                                    ' previous sheet was blank on both sides; otherwise the
                                    ' half-set state is cleared, so a blank front with a printed
                                    ' back never separates.
                                    If blnPageneeded1 = True And blnPageneeded2 = True Then
                                        blnPageneeded = True
                                    Else
                                        blnPageneeded1 = False
                                        blnPageneeded2 = False
                                        blnPageneeded = False
                                    End If
                                End If
                            Else
                                ' Single-sided: a blank page requests a split, and the blank page
                                ' itself becomes the first page of the new document unless
                                ' blank-page skipping drops it.
                                If oGdPictureImaging.IsBlank(m_imageid, dblBlnkPg) Then
                                    blnPageneeded = True
                                End If

                            End If
                            ' The split waits until the current document holds a page. The new
                            ' document is created in the same steps as the one before the loop:
                            ' name chosen, MASTER row added, group replaced, file details written,
                            ' and extension and ♠ stripped from the name.
                            If ipagecount <> 0 AndAlso blnPageneeded = True Then
                                ipagecount = 0
                                If blncustomname = False Then
                                    If blnmrufilename = False Then
                                        strDocName = setdefaultFileName()
                                    Else
                                        strDocName = setDefaultfilename_MruFlNm()
                                    End If
                                Else
                                    strDocName = setFileName()
                                End If

                                iDocucnt = iDocucnt + 1
                                rw = dsscan.Tables("MASTER").NewRow()
                                rw("DOCID") = iDocucnt
                                rw("DOCNAME") = strDocName
                                rw("ORDERID") = iDocucnt
                                dsscan.Tables("MASTER").Rows.Add(rw)
                                group = sylaLin.CreateBlankDocument(rw("DOCID"), rw("DOCNAME"), rw("ORDERID"))
                                Dim strblnkprnt As String
                                If trvLocation.FocusedNode("PATH") = "DV" Then
                                    strblnkprnt = strfolderid
                                Else
                                    strblnkprnt = trvLocation.FocusedNode("PATH")
                                End If
                                If strfilling_manual = True Then
                                    PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strblnkprnt, section, GalbeRio.ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", OCRProf.OFF, strNotes, -1, "", getExtension, False, False, True)
                                Else
                                    PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strblnkprnt, "", strDesciption, "", OCRProf.OFF, strNotes, -1, "", getExtension, False, False, True)
                                End If

                                Dim rwprnt As DataRow() = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                                Dim rwprntObj As DataRow() = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                                If rwprnt(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then
                                    rwprnt(0)("NAME") = rwprnt(0)("NAME").ToString.Remove(rwprnt(0)("NAME").ToString.Length - getExtension().Length)
                                End If
                                If rwprnt(0)("NAME").ToString.Contains("♠") Then
                                    rwprnt(0)("NAME") = rwprnt(0)("NAME").ToString.Replace("♠", "")
                                End If
                                rwprntObj(0)("DOCNAME") = rwprnt(0)("NAME").ToString
                                sylaLin.UpdateDocumentName(rwprntObj(0)("DOCID"), rwprntObj(0)("DOCNAME"))
                                ' Cleared here so the blank sheet that caused this split cannot
                                ' cause a second one.
                                blnPageneeded1 = False
                                blnPageneeded2 = False
                                blnPageneeded = False
                            End If
                        ElseIf blnPage = True Then
                            ' Splits fall on pages 1, n+1, 2n+1 and so on. With n = 3, pages 4 and
                            ' 7 open new documents, and page 1 goes into the document opened
                            ' before the loop.
                            If (pagcnt - 1) Mod intFlscanCount = 0 Then
                                ' Without this test, page 1 would open a second document while the
                                ' first one is still empty.
                                If ipagecount <> 0 Then

                                    ipagecount = 0
                                    If blncustomname = False Then
                                        If blnmrufilename = False Then
                                            strDocName = setdefaultFileName()
                                        Else
                                            strDocName = setDefaultfilename_MruFlNm()
                                        End If
                                    Else
                                        strDocName = setFileName()
                                    End If

                                    iDocucnt = iDocucnt + 1
                                    rw = dsscan.Tables("MASTER").NewRow()
                                    rw("DOCID") = iDocucnt
                                    rw("DOCNAME") = strDocName
                                    rw("ORDERID") = iDocucnt
                                    dsscan.Tables("MASTER").Rows.Add(rw)
                                    group = sylaLin.CreateBlankDocument(rw("DOCID"), rw("DOCNAME"), rw("ORDERID"))
                                    Dim strprntid As String
                                    If trvLocation.FocusedNode("PATH") = "DV" Then
                                        strprntid = strfolderid
                                    Else
                                        strprntid = trvLocation.FocusedNode("PATH")
                                    End If
                                    If strfilling_manual = True Then
                                        PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strprntid, section, GalbeRio.ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", OCRProf.OFF, strNotes, -1, "", getExtension, False, False, True)
                                    Else
                                        PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strprntid, "", strDesciption, "", OCRProf.OFF, strNotes, -1, "", getExtension, False, False, True)
                                    End If

                                    Dim rwprnt As DataRow() = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                                    Dim rwprntObj As DataRow() = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                                    If rwprnt(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then
                                        rwprnt(0)("NAME") = rwprnt(0)("NAME").ToString.Remove(rwprnt(0)("NAME").ToString.Length - getExtension().Length)
                                    End If
                                    If rwprnt(0)("NAME").ToString.Contains("♠") Then
                                        rwprnt(0)("NAME") = rwprnt(0)("NAME").ToString.Replace("♠", "")

                                    End If
                                    rwprntObj(0)("DOCNAME") = rwprnt(0)("NAME").ToString
                                    sylaLin.UpdateDocumentName(rwprntObj(0)("DOCID"), rwprntObj(0)("DOCNAME"))

                                End If

                            End If

                        ElseIf blnbarcd = True Then
                            ' Barcode separators are looked for only once the current document
                            ' holds a page, so a barcode on a document's first page is not read.
                            If ipagecount <> 0 Then

                                ' The region of interest is reset to the whole page so the readers
                                ' scan all of it.
                                oGdPictureImaging.SetROI(0, 0, oGdPictureImaging.GetWidth(m_imageid), oGdPictureImaging.GetHeight(m_imageid))

                                Dim blnBrcdFound As Boolean = False
                                Dim strBarcode As String
                                Dim blnQR, blnDM, blnPDF As Boolean
                                ' Only the part before "<" is the type list. The 2D names are
                                ' turned into flags and removed, which leaves the 1D type names:
                                ' in a list "A,QR Code" the comma form ",QR Code" is removed to
                                ' leave "A" and blnQR is set, while a list holding only "QR Code"
                                ' becomes empty.
                                If strFlSepOption.Contains("<") Then
                                    strBarcode = strFlSepOption.Split("<")(0)

                                Else
                                    strBarcode = strFlSepOption
                                End If

                                If strBarcode.Contains("QR Code") Then
                                    blnQR = True
                                End If

                                If strBarcode.Contains("PDF417") Then
                                    blnPDF = True
                                End If
                                If strBarcode.Contains("Data Matrix") Then
                                    blnDM = True
                                End If
                                If strBarcode.Contains(",") Then
                                    strBarcode = strBarcode.Replace(",PDF417", "")
                                    strBarcode = strBarcode.Replace(",QR Code", "")
                                    strBarcode = strBarcode.Replace(",Data Matrix", "")
                                Else
                                    strBarcode = strBarcode.Replace("PDF417", "")
                                    strBarcode = strBarcode.Replace("QR Code", "")
                                    strBarcode = strBarcode.Replace("Data Matrix", "")
                                End If
                                ' The remaining names are combined with Or into b1d. Empty entries
                                ' are skipped, and b1d stays Nothing when no 1D type is left,
                                ' which turns the 1D scan off.
                                Dim blnrl() As String = strBarcode.Split(",")
                                Dim b1d As Barcode1DReaderType = Nothing
                                If ipagecount <> 0 Then
                                    For ibltyp As Integer = 0 To blnrl.Length - 1
                                        If blnrl(ibltyp) = "" Then Continue For
                                        If b1d = Nothing Then
                                            b1d = blnrl(0)
                                        Else
                                            b1d = b1d Or CType(blnrl(ibltyp), Barcode1DReaderType)
                                        End If
                                    Next
                                End If
                                Dim blnnobrcdtype As Boolean
                                If b1d = Nothing Then
                                    blnnobrcdtype = False
                                Else
                                    blnnobrcdtype = True
                                End If
                                If blnnobrcdtype = True Then
                                    ' A page counts as a separator if any 1D barcode found has a
                                    ' type in the list, or if any QR, PDF417 or Data Matrix code
                                    ' is found when that type was asked for. Each reader's results
                                    ' are cleared after use so counts do not carry over to the
                                    ' next page.
                                    oGdPictureImaging.Barcode1DReaderDoScan(m_imageid, Barcode1DReaderScanMode.BestQuality)
                                    Dim barcodecnt As Integer = oGdPictureImaging.Barcode1DReaderGetBarcodeCount()
                                    If barcodecnt > 0 Then
                                        For i As Integer = 1 To barcodecnt
                                            ' One listed-type match is enough, so the search stops
                                            ' at the first one.
                                            If blnrl.Contains(oGdPictureImaging.Barcode1DReaderGetBarcodeType(i)) Then
                                                blnBrcdFound = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    oGdPictureImaging.Barcode1DReaderClear()
                                End If

                                If blnQR = True Then
                                    oGdPictureImaging.BarcodeQRReaderDoScan(m_imageid, BarcodeQRReaderScanMode.BestQuality)
                                    Dim barcodecnt As Integer = oGdPictureImaging.BarcodeQRReaderGetBarcodeCount()
                                    If barcodecnt > 0 Then
                                        blnBrcdFound = True
                                    End If
                                    oGdPictureImaging.BarcodeQRReaderClear()
                                End If
                                If blnPDF = True Then
                                    oGdPictureImaging.BarcodePDF417ReaderDoScan(m_imageid, BarcodePDF417ReaderScanMode.BestQuality)
                                    Dim barcodecnt As Integer = oGdPictureImaging.BarcodePDF417ReaderGetBarcodeCount()
                                    If barcodecnt > 0 Then
                                        blnBrcdFound = True
                                    End If
                                    oGdPictureImaging.BarcodePDF417ReaderClear()
                                End If

                                If blnDM = True Then
                                    oGdPictureImaging.BarcodeDataMatrixReaderDoScan(m_imageid, BarcodeDataMatrixReaderScanMode.BestQuality)
                                    Dim barcodecnt As Integer = oGdPictureImaging.BarcodeDataMatrixReaderGetBarcodeCount()
                                    If barcodecnt > 0 Then
                                        blnBrcdFound = True
                                    End If
                                    oGdPictureImaging.BarcodeDataMatrixReaderClear()
                                End If
                                ' A separator opens the new document before the page is saved;
                                ' blnpageskip then decides whether the separator page is dropped
                                ' or becomes the new document's first page.
                                If blnBrcdFound = True Then
                                    ipagecount = 0
                                    If blncustomname = False Then
                                        If blnmrufilename = False Then
                                            strDocName = setdefaultFileName()
                                        Else
                                            strDocName = setDefaultfilename_MruFlNm()
                                        End If
                                    Else
                                        strDocName = setFileName()
                                    End If

                                    iDocucnt = iDocucnt + 1
                                    rw = dsscan.Tables("MASTER").NewRow()
                                    rw("DOCID") = iDocucnt
                                    rw("DOCNAME") = strDocName
                                    rw("ORDERID") = iDocucnt
                                    dsscan.Tables("MASTER").Rows.Add(rw)

                                    group = sylaLin.CreateBlankDocument(rw("DOCID"), rw("DOCNAME"), rw("ORDERID"))
                                    ' blnSkipBarcodeSeparator comes from the text after "<"; when
                                    ' it is True, the separator page is saved into neither
                                    ' document.
                                    If blnSkipBarcodeSeparator = True Then
                                        blnpageskip = True
                                    Else
                                        blnpageskip = False
                                    End If
                                    Dim strparentid As String
                                    If trvLocation.FocusedNode("PATH") = "DV" Then
                                        strparentid = strfolderid
                                    Else
                                        strparentid = trvLocation.FocusedNode("PATH")
                                    End If

                                    If strfilling_manual = True Then
                                        PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strparentid, section, GalbeRio.ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", OCRProf.OFF, strNotes, -1, "", getExtension, False, False, True)
                                    Else
                                        PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strparentid, "", strDesciption, "", OCRProf.OFF, strNotes, -1, "", getExtension, False, False, True)
                                    End If

                                    Dim rwprnt As DataRow() = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                                    Dim rwprntObj As DataRow() = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                                    If rwprnt(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then
                                        rwprnt(0)("NAME") = rwprnt(0)("NAME").ToString.Remove(rwprnt(0)("NAME").ToString.Length - getExtension().Length)
                                    End If
                                    If rwprnt(0)("NAME").ToString.Contains("♠") Then
                                        rwprnt(0)("NAME") = rwprnt(0)("NAME").ToString.Replace("♠", "")

                                    End If
                                    rwprntObj(0)("DOCNAME") = rwprnt(0)("NAME").ToString

                                    sylaLin.UpdateDocumentName(rwprntObj(0)("DOCID"), rwprntObj(0)("DOCNAME"))

                                End If
                            End If
                        ElseIf blnadrtmpt = True Then
                            ' ADR matching also starts only when the current document has a page.
                            If ipagecount <> 0 Then

                                ' The returned id is the nearest template for this page; a split
                                ' also needs it to be one of arrAdrTmplt and its confidence to be
                                ' at least ADRPercent.
                                Dim iadr As Integer = oGdPictureImaging.ADRGetCloserTemplateForGdPictureImage(m_imageid)

                                If arrAdrTmplt.Contains(iadr) Then
                                    Dim iadrConfidence As Integer = oGdPictureImaging.ADRGetLastConfidenceFromTemplate(iadr)

                                    ' The matching page becomes the first page of the new
                                    ' document; ADR mode does not mark it as a skipped separator
                                    ' page.
                                    If iadrConfidence >= ADRPercent Then

                                        If blncustomname = False Then
                                            If blnmrufilename = False Then
                                                strDocName = setdefaultFileName()
                                            Else
                                                strDocName = setDefaultfilename_MruFlNm()
                                            End If
                                        Else
                                            strDocName = setFileName()
                                        End If

                                        iDocucnt = iDocucnt + 1
                                        ipagecount = 0
                                        rw = dsscan.Tables("MASTER").NewRow()
                                        rw("DOCID") = iDocucnt
                                        rw("DOCNAME") = strDocName
                                        rw("ORDERID") = iDocucnt
                                        dsscan.Tables("MASTER").Rows.Add(rw)
                                        group = sylaLin.CreateBlankDocument(rw("DOCID"), rw("DOCNAME"), rw("ORDERID"))
                                        Dim strprnt As String
                                        If trvLocation.FocusedNode("PATH") = "DV" Then
                                            strprnt = strfolderid
                                        Else
                                            strprnt = trvLocation.FocusedNode("PATH")
                                        End If

                                        If strfilling_manual = True Then
                                            PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strprnt, section, GalbeRio.ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", OCRProf.OFF, strNotes, -1, "", getExtension, False, False, True)
                                        Else
                                            PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strprnt, "", strDesciption, "", OCRProf.OFF, strNotes, -1, "", getExtension, False, False, True)

                                        End If
                                        Dim rwprnt As DataRow() = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                                        Dim rwprntObj As DataRow() = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")

                                        If rwprnt(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then
                                            rwprnt(0)("NAME") = rwprnt(0)("NAME").ToString.Remove(rwprnt(0)("NAME").ToString.Length - getExtension().Length)
                                        End If

                                        If rwprnt(0)("NAME").ToString.Contains("♠") Then
                                            rwprnt(0)("NAME") = rwprnt(0)("NAME").ToString.Replace("♠", "")
                                        End If
                                        rwprntObj(0)("DOCNAME") = rwprnt(0)("NAME").ToString
                                        sylaLin.UpdateDocumentName(rwprntObj(0)("DOCID"), rwprntObj(0)("DOCNAME"))

                                    End If
                                End If
                            End If

                        ElseIf blnPtchcd = True Then
                            ' Patch-code mode reads every page, including a document's first page,
                            ' because the barcodes there also supply property values.
                            Dim rlbrcdid As String()
                            Dim rlPtchcd As String()
                            oGdPictureImaging.SetROI(0, 0, oGdPictureImaging.GetWidth(m_imageid), oGdPictureImaging.GetHeight(m_imageid))
                            ' Both lists are emptied for each page so results from the previous
                            ' page cannot cause a split or fill a property.
                            brcdlistPtchCd.Clear()
                            ptchcdlistPtchCd.Clear()
                            Dim blnPDF, blnQR, blnDM As Boolean
                            Dim brcdval As String
                            Dim brcdbtchval As String
                            ' Fields 0 and 3 are parsed like the barcode-mode list: a 2D flag is
                            ' set if either field names it, and the 2D names are removed to leave
                            ' the 1D names.
                            If strFlSepOption.Contains("♠") Then
                                brcdbtchval = strFlSepOption.Split("♠")(0)
                                brcdval = strFlSepOption.Split("♠")(3)
                            End If
                            Dim blnnobrcdtype As Boolean

                            If brcdbtchval.Contains("QR Code") Or brcdval.Contains("QR Code") Then
                                blnQR = True
                            End If

                            If brcdbtchval.Contains("PDF417") Or brcdval.Contains("PDF417") Then
                                blnPDF = True
                            End If
                            If brcdbtchval.Contains("Data Matrix") Or brcdval.Contains("Data Matrix") Then
                                blnDM = True
                            End If
                            If brcdbtchval.Contains(",") Then
                                brcdbtchval = brcdbtchval.Replace(",PDF417", "")
                                brcdbtchval = brcdbtchval.Replace(",QR Code", "")
                                brcdbtchval = brcdbtchval.Replace(",Data Matrix", "")
                            Else
                                brcdbtchval = brcdbtchval.Replace("PDF417", "")
                                brcdbtchval = brcdbtchval.Replace("QR Code", "")
                                brcdbtchval = brcdbtchval.Replace("Data Matrix", "")
                            End If
                            If brcdval.Contains(",") Then
                                brcdval = brcdval.Replace(",PDF417", "")
                                brcdval = brcdval.Replace(",QR Code", "")
                                brcdval = brcdval.Replace(",Data Matrix", "")
                            Else
                                brcdval = brcdval.Replace("PDF417", "")
                                brcdval = brcdval.Replace("QR Code", "")
                                brcdval = brcdval.Replace("Data Matrix", "")
                            End If
                            rlbrcdid = brcdbtchval.Split(",")
                            rlPtchcd = brcdval.Split(",")
                            ' The 1D flag set always includes the field-3 types; entries with an
                            ' empty name are skipped.
                            Dim b1d As Barcode1DReaderType = Nothing
                            For i As Integer = 0 To rlPtchcd.Length - 1
                                If rlPtchcd(i) = "" Then Continue For
                                If i = 0 Then
                                    b1d = rlPtchcd(0)
                                Else
                                    b1d = b1d Or CType(rlPtchcd(i), Barcode1DReaderType)
                                End If
                            Next
                            ' Field-0 types are added only when the document already holds pages,
                            ' and types already present in field 3 are skipped; on a document's
                            ' first page, a type listed only in field 0 is not read.
                            If ipagecount <> 0 Then

                                For ibltyp As Integer = 0 To rlbrcdid.Length - 1
                                    If rlbrcdid(ibltyp) = "" Then Continue For
                                    If rlPtchcd.Contains(rlbrcdid(ibltyp)) Then Continue For
                                    If b1d = Nothing Then
                                        b1d = rlbrcdid(0)
                                    Else
                                        b1d = b1d Or CType(rlbrcdid(ibltyp), Barcode1DReaderType)
                                    End If
                                Next
                            End If

                            If b1d = Nothing Then
                                blnnobrcdtype = False
                            Else
                                blnnobrcdtype = True
                            End If
                            If blnnobrcdtype = True Then

                                ' The 1D read is limited to the b1d types. Each result keeps its
                                ' value, type and top-left corner, and the other symbology markers
                                ' are set to -1 so later filters can tell 1D from 2D results.
                                oGdPictureImaging.Barcode1DReaderDoScan(m_imageid, Barcode1DReaderScanMode.BestQuality, b1d, False, 10)
                                Dim barcodecnt As Integer = oGdPictureImaging.Barcode1DReaderGetBarcodeCount()
                                If barcodecnt > 0 Then
                                    Dim barcodecnt1D As Integer = oGdPictureImaging.Barcode1DReaderGetBarcodeCount()
                                    For i As Integer = 1 To barcodecnt1D
                                        Dim objAnctBrcd As BarcodeObj = New BarcodeObj
                                        objAnctBrcd.barcodeValue = oGdPictureImaging.Barcode1DReaderGetBarcodeValue(i)
                                        objAnctBrcd.barcodesymb1D = oGdPictureImaging.Barcode1DReaderGetBarcodeType(i)

                                        objAnctBrcd.barcodesybPDF417 = -1
                                        objAnctBrcd.barcodesymbDM = -1
                                        objAnctBrcd.barcodesymbMicroQR = -1
                                        objAnctBrcd.barcodesymbQR = -1
                                        objAnctBrcd.barcodesybPatch = -1

                                        Dim x, y As Integer
                                        x = oGdPictureImaging.Barcode1DReaderGetBarcodeX1(i)
                                        y = oGdPictureImaging.Barcode1DReaderGetBarcodeY1(i)
                                        objAnctBrcd.X = x
                                        objAnctBrcd.Y = y
                                        ' A type listed in both fields puts the same object into
                                        ' both lists.
                                        If rlbrcdid.Contains(objAnctBrcd.barcodesymb1D) Then
                                            brcdlistPtchCd.Add(objAnctBrcd)
                                        End If
                                        If rlPtchcd.Contains(objAnctBrcd.barcodesymb1D) Then
                                            ptchcdlistPtchCd.Add(objAnctBrcd)
                                        End If
                                    Next
                                    oGdPictureImaging.Barcode1DReaderClear()
                                End If
                            End If

                            ' 2D results get a marker of 1 for their own symbology and Nothing as
                            ' 1D type.
                            If blnQR = True Then
                                oGdPictureImaging.BarcodeQRReaderDoScan(m_imageid, BarcodeQRReaderScanMode.BestQuality)
                                Dim barcodecnt As Integer = oGdPictureImaging.BarcodeQRReaderGetBarcodeCount()
                                If barcodecnt > 0 Then
                                    Dim barcodecntQR As Integer = oGdPictureImaging.BarcodeQRReaderGetBarcodeCount()
                                    For i As Integer = 1 To barcodecntQR
                                        Dim objAnctBrcd As BarcodeObj = New BarcodeObj
                                        objAnctBrcd.barcodeValue = oGdPictureImaging.BarcodeQRReaderGetBarcodeValue(i)
                                        objAnctBrcd.barcodesymb1D = Nothing
                                        objAnctBrcd.barcodesybPDF417 = -1
                                        objAnctBrcd.barcodesymbDM = -1
                                        objAnctBrcd.barcodesymbQR = 1
                                        objAnctBrcd.barcodesymbMicroQR = -1
                                        objAnctBrcd.barcodesybPatch = -1

                                        Dim x, y As Integer
                                        x = oGdPictureImaging.BarcodeQRReaderGetBarcodeX1(i)
                                        y = oGdPictureImaging.BarcodeQRReaderGetBarcodeY1(i)
                                        objAnctBrcd.X = x
                                        objAnctBrcd.Y = y
                                        ' The raw option is split again here because the parsed
                                        ' field copies no longer contain the 2D names.
                                        If strFlSepOption.Split("♠")(0).Contains("QR Code") Then
                                            brcdlistPtchCd.Add(objAnctBrcd)
                                        End If
                                        If strFlSepOption.Split("♠")(3).Contains("QR Code") Then
                                            ptchcdlistPtchCd.Add(objAnctBrcd)
                                        End If
                                    Next
                                End If
                                oGdPictureImaging.BarcodeQRReaderClear()
                            End If

                            If blnPDF = True Then
                                oGdPictureImaging.BarcodePDF417ReaderDoScan(m_imageid, BarcodePDF417ReaderScanMode.BestQuality)
                                Dim barcodecnt As Integer = oGdPictureImaging.BarcodePDF417ReaderGetBarcodeCount()
                                If barcodecnt > 0 Then
                                    Dim barcodecntPDF As Integer = oGdPictureImaging.BarcodePDF417ReaderGetBarcodeCount()
                                    For i As Integer = 1 To barcodecntPDF
                                        Dim objAnctBrcd As BarcodeObj = New BarcodeObj
                                        objAnctBrcd.barcodeValue = oGdPictureImaging.BarcodePDF417ReaderGetBarcodeValue(i)
                                        objAnctBrcd.barcodesymb1D = Nothing
                                        objAnctBrcd.barcodesybPDF417 = 1
                                        objAnctBrcd.barcodesymbDM = -1
                                        objAnctBrcd.barcodesymbQR = -1
                                        objAnctBrcd.barcodesymbMicroQR = -1
                                        objAnctBrcd.barcodesybPatch = -1

                                        Dim x, y As Integer
                                        x = oGdPictureImaging.BarcodePDF417ReaderGetBarcodeX1(i)
                                        y = oGdPictureImaging.BarcodePDF417ReaderGetBarcodeY1(i)
                                        objAnctBrcd.X = x
                                        objAnctBrcd.Y = y
                                        If strFlSepOption.Split("♠")(0).Contains("PDF417") Then
                                            brcdlistPtchCd.Add(objAnctBrcd)
                                        End If
                                        If strFlSepOption.Split("♠")(3).Contains("PDF417") Then
                                            ptchcdlistPtchCd.Add(objAnctBrcd)
                                        End If
                                    Next
                                End If
                                oGdPictureImaging.BarcodePDF417ReaderClear()
                            End If

                            If blnDM = True Then
                                oGdPictureImaging.BarcodeDataMatrixReaderDoScan(m_imageid, BarcodeDataMatrixReaderScanMode.BestQuality)
                                Dim barcodecnt As Integer = oGdPictureImaging.BarcodeDataMatrixReaderGetBarcodeCount()
                                If barcodecnt > 0 Then
                                    Dim barcodecntDM As Integer = oGdPictureImaging.BarcodeDataMatrixReaderGetBarcodeCount()
                                    For i As Integer = 1 To barcodecntDM
                                        Dim objAnctBrcd As BarcodeObj = New BarcodeObj
                                        objAnctBrcd.barcodeValue = oGdPictureImaging.BarcodeDataMatrixReaderGetBarcodeValue(i)
                                        objAnctBrcd.barcodesymb1D = Nothing
                                        objAnctBrcd.barcodesybPDF417 = -1
                                        objAnctBrcd.barcodesymbDM = 1
                                        objAnctBrcd.barcodesymbQR = -1
                                        objAnctBrcd.barcodesymbMicroQR = -1
                                        objAnctBrcd.barcodesybPatch = -1

                                        Dim x, y As Integer
                                        x = oGdPictureImaging.BarcodeDataMatrixReaderGetBarcodeX1(i)
                                        y = oGdPictureImaging.BarcodeDataMatrixReaderGetBarcodeY1(i)
                                        objAnctBrcd.X = x
                                        objAnctBrcd.Y = y
                                        If strFlSepOption.Split("♠")(0).Contains("Data Matrix") Then
                                            brcdlistPtchCd.Add(objAnctBrcd)
                                        End If
                                        If strFlSepOption.Split("♠")(3).Contains("Data Matrix") Then
                                            ptchcdlistPtchCd.Add(objAnctBrcd)
                                        End If
                                    Next
                                End If
                                oGdPictureImaging.BarcodeDataMatrixReaderClear()
                            End If

                            Dim sortedBarcode = ptchcdlistPtchCd.OrderBy(Function(n) n.Y).ThenBy(Function(n) n.X).Select(Function(n) n)
                            ' The fields are split again from the raw option so the lists keep the
                            ' 2D names, which the filters below test with Contains("QR Code") and
                            ' the like.
                            brcdbtchval = strFlSepOption.Split("♠")(0)
                            brcdval = strFlSepOption.Split("♠")(3)
                            rlbrcdid = brcdbtchval.Split(",")
                            rlPtchcd = brcdval.Split(",")

                            Dim blnSepFound As Boolean = False
                            ' Separator candidates are the field-0 barcodes whose type is also
                            ' listed in field 3, ordered top to bottom and then left to right, so
                            ' element 0 is the topmost, leftmost one.
                            Dim sortedPatchCode = brcdlistPtchCd.Where(Function(n) rlPtchcd.Contains(n.barcodesymb1D)).Union(brcdlistPtchCd.Where(Function(n) n.barcodesymbQR = 1 AndAlso rlPtchcd.Contains("QR Code"))).Union(brcdlistPtchCd.Where(Function(n) n.barcodesybPDF417 = 1 AndAlso rlPtchcd.Contains("PDF417"))).Union(brcdlistPtchCd.Where(Function(n) n.barcodesymbDM = 1 AndAlso rlPtchcd.Contains("Data Matrix"))).OrderBy(Function(n) n.Y).ThenBy(Function(n) n.X)

                            ' No candidate means no split, and brcdtotal stays as it was.
                            If sortedPatchCode.Count > 0 Then
                                ' With field 1 True, a split happens only when the topmost value
                                ' differs from brcdtotal and the document has pages. Trace: pages
                                ' carrying A, A, B: page one stores A without splitting, page two
                                ' matches, and page three differs, so B is stored and page three
                                ' opens a new document.
                                If CBool(strFlSepOption.Split("♠")(1)) = True Then
                                    If brcdtotal = "" Then
                                        brcdtotal = sortedPatchCode(0).barcodeValue
                                        blnSepFound = False
                                    Else
                                        ' The stored value changes only when a split happens; a
                                        ' different value on a document's first page is ignored.
                                        If brcdtotal.Trim <> sortedPatchCode(0).barcodeValue.Trim And ipagecount <> 0 Then
                                            brcdtotal = sortedPatchCode(0).barcodeValue.Trim
                                            blnSepFound = True
                                        End If
                                    End If

                                Else

                                    ' Without value tracking, a candidate on a document's first
                                    ' page is treated as part of that document.
                                    If ipagecount <> 0 Then
                                        blnSepFound = True
                                    Else
                                        blnSepFound = False

                                    End If
                                End If

                                ' The new document is created in the same steps as in the other
                                ' modes, except that the file details are written with associt,
                                ' the lower-case extension, and blnpageskip is taken from field 2.
                                If blnSepFound = True Then
                                    ipagecount = 0
                                    If blncustomname = False Then
                                        If blnmrufilename = False Then
                                            strDocName = setdefaultFileName()
                                        Else
                                            strDocName = setDefaultfilename_MruFlNm()

                                        End If
                                    Else
                                        strDocName = setFileName()
                                    End If

                                    iDocucnt = iDocucnt + 1
                                    rw = dsscan.Tables("MASTER").NewRow()
                                    rw("DOCID") = iDocucnt
                                    rw("DOCNAME") = strDocName
                                    rw("ORDERID") = iDocucnt
                                    dsscan.Tables("MASTER").Rows.Add(rw)

                                    group = sylaLin.CreateBlankDocument(rw("DOCID"), rw("DOCNAME"), rw("ORDERID"))
                                    If blnSkipBarcodeSeparator = True Then
                                        blnpageskip = True
                                    Else
                                        blnpageskip = False
                                    End If
                                    Dim strpnt As String = ""
                                    If trvLocation.FocusedNode("PATH") = "DV" Then
                                        strpnt = strfolderid
                                    Else
                                        strpnt = trvLocation.FocusedNode("PATH")
                                    End If

                                    If strfilling_manual = True Then
                                        PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpnt, section, GalbeRio.ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", OCRProf.OFF, strNotes, -1, "", associt, False, False, True)
                                    Else
                                        PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpnt, "", strDesciption, "", OCRProf.OFF, strNotes, -1, "", associt, False, False, True)
                                    End If

                                    Dim rwprnt As DataRow() = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                                    Dim rwprntObj As DataRow() = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")

                                    If rwprnt(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then
                                        rwprnt(0)("NAME") = rwprnt(0)("NAME").ToString.Remove(rwprnt(0)("NAME").ToString.Length - getExtension().Length)
                                    End If

                                    If rwprnt(0)("NAME").ToString.Contains("♠") Then
                                        rwprnt(0)("NAME") = rwprnt(0)("NAME").ToString.Replace("♠", "")
                                    End If
                                    rwprntObj(0)("DOCNAME") = rwprnt(0)("NAME").ToString

                                    sylaLin.UpdateDocumentName(rwprntObj(0)("DOCID"), rwprntObj(0)("DOCNAME"))
                                End If
                            End If

                            ' Field values are taken only when field-3 barcodes were captured. The
                            ' document whose properties are written is the current one, which is
                            ' the new document if a split has just happened.
                            If ptchcdlistPtchCd.Count > 0 Then
                                Dim sortedPtchcd = ptchcdlistPtchCd.Where(Function(n) rlPtchcd.Contains(n.barcodesymb1D)).Union(ptchcdlistPtchCd.Where(Function(n) n.barcodesymbQR = 1 AndAlso rlPtchcd.Contains("QR Code"))).Union(ptchcdlistPtchCd.Where(Function(n) n.barcodesybPDF417 = 1 AndAlso rlPtchcd.Contains("PDF417"))).Union(ptchcdlistPtchCd.Where(Function(n) n.barcodesymbDM = 1 AndAlso rlPtchcd.Contains("Data Matrix"))).OrderBy(Function(n) n.Y).ThenBy(Function(n) n.X)

                                If sortedPtchcd.Count > 0 Then
                                    ' The i-th barcode by position feeds every settings row for
                                    ' scansettingid whose BARCODE_VALUES names it, in the form
                                    ' Barcode<k> or Barcode<k>_<t>, where k - 1 must equal i. For
                                    ' example, "Barcode2_3" applies to the second barcode from the
                                    ' top, and 3 picks a token of its value.
                                    For i As Integer = 0 To sortedPtchcd.Count - 1
                                        Dim ptchcdlist = sortedPtchcd(i)

                                        Dim drsett As DataRow()
                                        drsett = dsScan_Setting.Tables(2).Select("SCANSETTINGID='" & scansettingid & "'")
                                        If drsett.Count > 0 Then
                                            For j As Integer = 0 To drsett.Count - 1
                                                Dim dr As DataRow = drsett(j)
                                                ' BARCODE_VALUES is split on "_": the part before it
                                                ' names the barcode, and the optional part after it
                                                ' is a 1-based token index.
                                                Dim brcdvalrl As String() = dr("BARCODE_VALUES").ToString.Split("_")
                                                ' The number after "Barcode" is converted to an
                                                ' Integer implicitly.
                                                Dim ibrcdval As Integer = brcdvalrl(0).Replace("Barcode", "").ToString
                                                If ibrcdval - 1 = i Then

                                                    ' For a pass-on row, an empty barcode value is
                                                    ' skipped, so the property keeps the value it
                                                    ' already holds; a row that is not pass-on takes the
                                                    ' value even when it is empty.
                                                    If CBool(dr("PASSON").ToString) = True Then

                                                        If ptchcdlist.barcodeValue = "" Then Continue For
                                                    End If
                                                    Dim objBrcdVal As BarcodeValues = New BarcodeValues
                                                    objBrcdVal.propid = dr("PROPERTYID").ToString
                                                    ' With a token index, the DTSCAN_BARCODE rule for
                                                    ' that barcode is split on strseparator_2, and its
                                                    ' second part names the delimiter: the SpaceSprtr
                                                    ' and NewLineSprtr resources select a space or a
                                                    ' carriage return, and any other text is used as
                                                    ' given.
                                                    If brcdvalrl.Count > 1 Then
                                                        Dim brcdsetrow = From n In dsScan_Setting.Tables("DTSCAN_BARCODE") Where n("SCAN_SETT_ID") = scansettingid And n("BARCODE") = brcdvalrl(0)
                                                                Select n
                                                        If brcdsetrow.Count > 0 Then
                                                            For Each R In brcdsetrow
                                                                Dim strrule As String() = R("RULE").ToString.Split(strseparator_2)
                                                                If strrule.Count > 1 Then
                                                                    Dim strspl As String = strrule(1)

                                                                    Dim rl() As String
                                                                    If strspl.Trim.ToLowerInvariant.StartsWith(My.Resources.SpaceSprtr.ToLowerInvariant) Then
                                                                        rl = ptchcdlist.barcodeValue.Split(" ")
                                                                    ElseIf strspl.Trim.ToLowerInvariant.StartsWith(My.Resources.NewLineSprtr.ToLowerInvariant) Then
                                                                        ' Only carriage returns split the value here; a line
                                                                        ' feed that follows stays at the start of the next
                                                                        ' token until Trim removes it.
                                                                        rl = ptchcdlist.barcodeValue.Split(vbCr)
                                                                    Else
                                                                        rl = ptchcdlist.barcodeValue.Split(strspl)
                                                                    End If

                                                                    ' The index is 1-based, so index 3 reads rl(2); a
                                                                    ' value with fewer tokens leaves propval unassigned
                                                                    ' for this rule.
                                                                    If rl.Count >= CInt(brcdvalrl(1)) Then
                                                                        objBrcdVal.propval = rl(CInt(brcdvalrl(1)) - 1).Trim
                                                                    End If
                                                                End If

                                                            Next
                                                        End If
                                                    Else
                                                        ' Without a token index, the whole barcode value is
                                                        ' used.
                                                        objBrcdVal.propval = ptchcdlist.barcodeValue

                                                    End If

                                                    objBrcdVal.blnpasson = CBool(dr("PASSON").ToString)
                                                    lstBrcdValues.Add(objBrcdVal)

                                                    Dim drprop As DataRow()
                                                    drprop = PropProfSim.dtProp.Select("PROPERTYID='" & objBrcdVal.propid & "'")
                                                    If drprop.Count > 0 Then
                                                        ' Only the first dtProp row with that PROPERTYID is
                                                        ' updated, and this happens before the document's
                                                        ' property rows are rebuilt below.
                                                        drprop(0)("PROPERTYVALUE") = objBrcdVal.propval
                                                    End If
                                                End If

                                            Next

                                        End If
                                    Next

                                    Dim strprt As String
                                    If trvLocation.FocusedNode("PATH") = "DV" Then
                                        strprt = strfolderid
                                    Else
                                        strprt = trvLocation.FocusedNode("PATH")
                                    End If
                                    ' The current document's PROPERTIES rows are deleted and
                                    ' setFiledetailsprofiledata is called again, so the document's
                                    ' profile is rebuilt after dtProp has changed.
                                    If strfilling_manual = True Then
                                        Dim propRows = From n In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Where n("DOCID") = iDocucnt.ToString
                                            Select n
                                        If propRows.Count > 0 Then
                                            Dim I As Integer = propRows.Count - 1
                                            ' propRows is a deferred query that is evaluated again
                                            ' for each index, so rows are removed from the last
                                            ' index down and each remaining index still names a
                                            ' row as the result shrinks. AcceptChanges then
                                            ' commits the table's pending changes.
                                            For Jj As Integer = I To 0 Step -1
                                                PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(propRows(Jj))
                                            Next
                                            PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                                        End If
                                        PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strprt, section, GalbeRio.ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", OCRProf.OFF, strNotes, -1, "", associt, False, False, True)

                                    Else
                                        Dim propRows = From n In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Where n("DOCID") = iDocucnt.ToString
                                            Select n
                                        If propRows.Count > 0 Then
                                            Dim I As Integer = propRows.Count - 1
                                            For Jj As Integer = I To 0 Step -1
                                                PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(propRows(Jj))
                                            Next
                                            PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                                        End If
                                        PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strprt, "", strDesciption, "", OCRProf.OFF, strNotes, -1, "", associt, False, False, True)

                                    End If

                                    ' The name clean-up is repeated on the rebuilt FILEDETAILS row
                                    ' so it stays free of the extension and ♠.
                                    Dim rwprnt As DataRow() = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                                    Dim rwprntObj As DataRow() = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                                    If rwprnt(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then
                                        rwprnt(0)("NAME") = rwprnt(0)("NAME").ToString.Remove(rwprnt(0)("NAME").ToString.Length - getExtension().Length)
                                    End If
                                    If rwprnt(0)("NAME").ToString.Contains("♠") Then
                                        rwprnt(0)("NAME") = rwprnt(0)("NAME").ToString.Replace("♠", "")
                                    End If
                                    rwprntObj(0)("DOCNAME") = rwprnt(0)("NAME").ToString

                                    sylaLin.UpdateDocumentName(rwprntObj(0)("DOCID"), rwprntObj(0)("DOCNAME"))
                                End If

                            Else
                                ' No separator-field barcode was captured on this page. On a page
                                ' that starts a document, if setting rows exist, properties that
                                ' are not pass-on are blanked and pass-on ones keep their last
                                ' value; if there are none, every property returns to its value in
                                ' dtdefaultprop. Later pages keep the document's values shown.
                                ' blnpassfields records that dtProp was changed.
                                Dim blnpassfields As Boolean = False
                                If blnPtchcd = True And ipagecount = 0 Then
                                    Dim drrows As DataRow() = dsScan_Setting.Tables(2).Select("SCANSETTINGID='" & scansettingid & "'")

                                    If drrows.Count > 0 Then
                                        For i As Integer = 0 To drrows.Count - 1
                                            Dim dr As DataRow
                                            dr = drrows(i)
                                            If CBool(dr("PASSON").ToString) = True Then
                                                Continue For
                                            Else
                                                blnpassfields = True
                                                Dim drprop As DataRow()
                                                drprop = PropProfSim.dtProp.Select("PROPERTYID='" & dr("PROPERTYID").ToString & "'")
                                                If drprop.Count > 0 Then
                                                    drprop(0)("PROPERTYVALUE") = ""
                                                End If
                                            End If
                                        Next

                                    Else
                                        blnpassfields = True

                                        For Each dr As DataRow In PropProfSim.dtProp.Rows

                                            Dim drdefault As DataRow()
                                            drdefault = dtdefaultprop.Select("PROPERTYID='" & dr("PROPERTYID").ToString & "'")
                                            If drdefault.Count > 0 Then
                                                dr("PROPERTYVALUE") = drdefault(0)("PROPERTYVALUE").ToString
                                            End If
                                        Next

                                    End If

                                    ' The profile is rebuilt only when dtProp was changed above.
                                    If ipagecount = 0 And blnpassfields = True Then

                                        Dim strprt As String
                                        If trvLocation.FocusedNode("PATH") = "DV" Then
                                            strprt = strfolderid
                                        Else
                                            strprt = trvLocation.FocusedNode("PATH")

                                        End If
                                        If strfilling_manual = True Then
                                            Dim propRows = From n In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Where n("DOCID") = iDocucnt.ToString
                                                Select n
                                            If propRows.Count > 0 Then
                                                Dim I As Integer = propRows.Count - 1
                                                For Jj As Integer = I To 0 Step -1
                                                    PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(propRows(Jj))
                                                Next
                                                PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                                            End If
                                            PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strprt, section, GalbeRio.ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", OCRProf.OFF, strNotes, -1, "", associt, False, False, True)
                                        Else
                                            Dim propRows = From n In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Where n("DOCID") = iDocucnt.ToString
                                                Select n
                                            If propRows.Count > 0 Then
                                                Dim I As Integer = propRows.Count - 1
                                                For Jj As Integer = I To 0 Step -1
                                                    PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(propRows(Jj))
                                                Next
                                                PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                                            End If
                                            PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strprt, "", strDesciption, "", OCRProf.OFF, strNotes, -1, "", associt, False, False, True)
                                        End If
                                        Dim rwprnt As DataRow() = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt.ToString & "'")
                                        Dim rwprntObj As DataRow() = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt.ToString & "'")
                                        ' Here the extension and ♠ are stripped in one step, and ♠
                                        ' is then removed from the name again without a test.
                                        If rwprnt(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then rwprnt(0)("NAME") = rwprnt(0)("NAME").ToString.Remove(rwprnt(0)("NAME").ToString.Length - getExtension().Length).Replace("♠", "")
                                        rwprnt(0)("NAME") = rwprnt(0)("NAME").ToString.Replace("♠", "")
                                        rwprntObj(0)("DOCNAME") = rwprnt(0)("NAME").ToString.Replace("♠", "")

                                        sylaLin.UpdateDocumentName(rwprntObj(0)("DOCID"), rwprntObj(0)("DOCNAME"))
                                    End If
                                End If

                                If blnSepFound = True Then
                                    Dim strprt As String
                                    If trvLocation.FocusedNode("PATH") = "DV" Then
                                        strprt = strfolderid
                                    Else
                                        strprt = trvLocation.FocusedNode("PATH")

                                    End If

                                    If strfilling_manual = True Then
                                        Dim propRows = From n In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Where n("DOCID") = iDocucnt.ToString
                                            Select n
                                        If propRows.Count > 0 Then
                                            Dim I As Integer = propRows.Count - 1
                                            For Jj As Integer = I To 0 Step -1
                                                PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(propRows(Jj))
                                            Next
                                            PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                                        End If
                                        PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strprt, section, GalbeRio.ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", OCRProf.OFF, strNotes, -1, "", associt, False, False, True)
                                    Else
                                        Dim propRows = From n In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Where n("DOCID") = iDocucnt.ToString
                                            Select n
                                        If propRows.Count > 0 Then
                                            Dim I As Integer = propRows.Count - 1
                                            For Jj As Integer = I To 0 Step -1
                                                PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(propRows(Jj))
                                            Next
                                            PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                                        End If
                                        PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strprt, "", strDesciption, "", OCRProf.OFF, strNotes, -1, "", associt, False, False, True)
                                    End If

                                    Dim rwprnt As DataRow() = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                                    Dim rwprntObj As DataRow() = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")

                                    If rwprnt(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) Then
                                        rwprnt(0)("NAME") = rwprnt(0)("NAME").ToString.Remove(rwprnt(0)("NAME").ToString.Length - getExtension().Length)
                                    End If

                                    If rwprnt(0)("NAME").ToString.Contains("♠") Then
                                        rwprnt(0)("NAME") = rwprnt(0)("NAME").ToString.Replace("♠", "")
                                    End If
                                    rwprntObj(0)("DOCNAME") = rwprnt(0)("NAME").ToString


                                    sylaLin.UpdateDocumentName(rwprntObj(0)("DOCID"), rwprntObj(0)("DOCNAME"))
                                End If
                            End If

                        End If

                        ' A page is saved unless blank-page skipping is on and IsBlank finds it
                        ' blank at the spnBlnkPg threshold, or unless a separator set blnpageskip.
                        If (Not (chkSkpBlnkPg.Checked = True) OrElse (chkSkpBlnkPg.Checked = True AndAlso (Not oGdPictureImaging.IsBlank(m_imageid, spnBlnkPg.Value)))) AndAlso blnpageskip = False Then

                            Dim strpath As String
                            ' & binds more loosely than +, so the folder number is ipagecnt +
                            ' pagcnt: with ipagecnt = 10 and pagcnt = 3, the page goes to
                            ' strScanFolderName followed by 13\EtmpScan0.tif.
                            strpath = strScanFolderName & ipagecnt + pagcnt & "\" & strfilename
                            ' The page counts toward the document as soon as it is chosen to be
                            ' saved, so later separator tests see the document as non-empty.
                            ipagecount = ipagecount + 1
                            ' CreateDirectory makes the numbered folder and does nothing if it
                            ' already exists.
                            Directory.CreateDirectory(strScanFolderName & ipagecnt + pagcnt)

                            ' TIFF pages are LZW compressed, and icompression records 1 for
                            ' black-and-white scan modes and 0 otherwise. PDF pages are saved as
                            ' TIFF as well, with icompression 0.
                            If getExtension() = ".TIF" Then

                                oGdPictureImaging.SaveAsTIFF(m_imageid, strpath, TiffCompression.TiffCompressionLZW)
                                If strscanmode.Contains("Black and White") Then
                                    icompression = 1
                                Else
                                    icompression = 0
                                End If


                            ElseIf getExtension() = ".PDF" Then
                                oGdPictureImaging.SaveAsTIFF(m_imageid, strpath, TiffCompression.TiffCompressionLZW)
                                icompression = 0
                            ElseIf getExtension() = ".JPG" Then
                                oGdPictureImaging.SaveAsJPEG(m_imageid, strpath)

                            ElseIf getExtension() = ".BMP" Then
                                oGdPictureImaging.SaveAsBMP(m_imageid, strpath)

                            ElseIf getExtension() = ".PNG" Then
                                oGdPictureImaging.SaveAsPNG(m_imageid, strpath)

                            End If
                            rw = dsscan.Tables("CHILD").NewRow()
                            ' The CHILD ORDERID is one more than the largest one already in the
                            ' table across all documents, so pages keep a single acquisition
                            ' order.
                            Dim P As Object = (From s In dsscan.Tables("CHILD").AsEnumerable Select s("ORDERID")).Max

                            P = P + 1
                            ' PAGEID is the value sylaLin.GetMaxPageId returns at this moment, and
                            ' DOCID ties the page to the current document.
                            rw("PAGEID") = sylaLin.GetMaxPageId()
                            rw("DOCID") = iDocucnt
                            rw("ORDERID") = P
                            rw("FILENAME") = strpath
                            dsscan.Tables("CHILD").Rows.Add(rw)

                            ' The page is added to group, the most recently created document,
                            ' which is why every split must replace group before the page is
                            ' saved.
                            sylaLin.AddPage(group, rw("PAGEID"), rw("DOCID"), rw("ORDERID"), rw("FILENAME"))
                            sylaLin.SetTopRowIndex(-1)
                            DVImport.MainModule.OptimizeMemory()

                        ElseIf chkSkpBlnkPg.Checked = True AndAlso oGdPictureImaging.IsBlank(m_imageid, spnBlnkPg.Value) Then
                            tbstBlbkPg.Visibility = BarItemVisibility.Always
                        End If
                        ' The skip flag applies to one page only.
                        blnpageskip = False
                        ' The acquired image is released whether or not it was saved, so only one
                        ' acquired image is held at a time.
                        oGdPictureImaging.ReleaseGdPictureImage(m_imageid)
                    Else
                        ' With no image, the loop ends without asking the user, and the pages
                        ' saved so far stay in the dataset.
                        XtraMessageBox.Show(Message("A35"), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        blnresponse = False
                        Exit Do
                    End If

                    ' TWAIN states above 5 mean a transfer is still pending, so the loop acquires
                    ' again without asking; at 5 or below the batch is over and the dialog
                    ' decides.
                    If oGdPictureImaging.TwainGetState() <= 5 Then
                        TotalPagecount()
                        Dim dlgscan As frmdialogscan
                        dlgscan = New frmdialogscan(ireverse, blndonescanning)
                        ' The dialog flags are read in order, so done overrides reverse side and
                        ' reverse side overrides scan more; closing the dialog without OK counts
                        ' as done.
                        If dlgscan.ShowDialog() = DialogResult.OK Then
                            If dlgscan.blnscanmore = True Then
                                responce = 1
                            End If
                            If dlgscan.blnreverseside = True Then
                                responce = 2
                            End If
                            If dlgscan.blndonescanning = True Then
                                responce = 3
                            End If
                        Else
                            responce = 3
                        End If
                        ' The dialog is disposed right after its flags are read.
                        dlgscan.Dispose()
                        ' Any choice other than done reopens the source and reapplies the same
                        ' settings as at the start, so a change to one setup block must be
                        ' mirrored in the other.
                        If responce = 3 Then
                            blnresponse = False
                            Exit Do
                        Else
                            blnresponse = True
                            If responce = 2 Then
                                ireverse = 1
                            End If
                            If oGdPictureImaging.TwainOpenSource(Me.Handle, strDefaultScanner) Then
                                If blnScanUI = False Then
                                    oGdPictureImaging.TwainSetAutoSize(False)

                                    setBrit_cont_thresh()
                                    setpapersize()
                                    setresolution()
                                    setscanmode()
                                Else
                                    oGdPictureImaging.TwainSetAutoSize(True)
                                End If

                                If blnScanUI = False Then
                                    oGdPictureImaging.TwainSetHideUI(True)
                                Else
                                    oGdPictureImaging.TwainSetHideUI(False)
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
                                ' If the source cannot be reopened, the message is shown and the
                                ' loop ends.
                                XtraMessageBox.Show(Message("A35"), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                                blnresponse = False
                            End If

                        End If
                    Else
                        ' While TWAIN is still transferring, blnresponse is kept True so the Do
                        ' loop goes straight to the next acquire.
                        blnresponse = True
                    End If
                Loop While blnresponse
                ' ipagecnt grows by every page acquired in this call, so folder numbers in the
                ' next call continue after this call's numbers.
                ipagecnt = ipagecnt + pagcnt

            Else

                XtraMessageBox.Show(Message("A35"), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

            ' Set back to 0 once scanning ends, whether or not the source opened.
            ireverse = 0

            ' The dataset is serialised only on the normal path; an exception skips this step and
            ' is only logged.
            SerialiseDataset()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        Finally
            ' Runs on success and on error: TotalPagecount is called again, the TWAIN source and
            ' the source manager are closed, and blnupdating is cleared.
            TotalPagecount()
            oGdPictureImaging.TwainCloseSource()
            oGdPictureImaging.TwainCloseSourceManager(Me.Handle)
            blnupdating = False
        End Try

    End Sub


End Class
