' Decides, for one scanned image, whether it begins a new document and then stores it in the
' batch. The separation mode comes from intFlSepr and strFlSepOption: blank page, fixed page
' count, barcode, ADR template match, or a multi-barcode mode that can also copy barcode text into
' profile properties. Opening a document follows the same steps in every mode: pick a name, add a
' MASTER row, get a new group from sylaLin.CreateBlankDocument, write file details through
' PropProfSim, and clean the stored name. Unless the page is skipped, it is then saved under
' strScanFolderName and added as a CHILD row and a sylaLin page. Form fields iDocucnt, ipagecnt
' and strDocName, plus the ByRef arguments, carry state from one call to the next, so pages must
' be passed in scan order.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Nodes.Operations
Imports JalraVex
Imports DocuVault_DBOperations
Imports DocuVault_WS_Udf
Imports DocuVault_WS_UtilityFunctions
Imports DocVault.UI
Imports GalbeRio
Imports DVFilenameTemplate
Imports DVImageViewer
Imports DocVault.General_Utilities
Imports DVSBIPC
Imports GdPicture10
Imports System.IO
Imports TwainControl
Imports GdPicture10.Barcode1DReaderType

Partial Public Class frmgdpict_scanner
    Inherits XtraForm


    ''' <summary>
    ''' Handles one scanned page, m_imageid. It may start a new document and replaces Batgroup with
    ''' that document's group, so sylaLin.AddPage below puts the page there. ipgs_in_file counts saved pages
    ''' in the current document. The function never sets a return value.
    ''' </summary>
    Private Function FolderScan_checkSep(ByRef Batgroup As GalleryItemGroup, ByRef ipgs_in_file As Integer, ByRef barcodesep_value As String)
        ' The intFlSepr dispatch below sets exactly one of these mode flags. If intFlSepr is not 0
        ' to 4, all of them stay False, no separation branch runs, and every page goes into the
        ' current document.
        Dim blnBlnkPg, blnPgs, blnBrCode, blnADR, blnNone As Boolean
        ' Pages per document in page-count mode. It is read only in that mode, and only after it
        ' has been set from strFlSepOption.
        Dim pgperdoc As Integer = 0
        Dim blnBlankPage As Boolean = False
        ' Set when a barcode separator page has just opened a document and the options say the
        ' separator page itself must not be stored. The save step at the end reads it.
        Dim blnSkipImage As Boolean = False
        ' Barcodes found on this page whose symbology is listed in the first ♠ field of the
        ' multi-separator options. These are the candidates for splitting the document.
        Dim lstBarcodeValues As New List(Of frmgdpict_scanner.BarcodeObj)
        ' Barcodes found on this page whose symbology is listed in the fourth ♠ field. Their text
        ' is used to fill profile properties.
        Dim lstBarcodeValues_afterSep As New List(Of frmgdpict_scanner.BarcodeObj)
        ' Collects each property id/value pair derived from a barcode in the multi-separator
        ' property mapping.
        Dim lstBarcodeValues_Val As New List(Of frmgdpict_scanner.BarcodeValues)
        ' Holds the new MASTER row whenever a document is opened, and is reused for the CHILD row
        ' when the page is saved.
        Dim drnewmaster As DataRow
        ' Equals the ".pdf" literal that the other setFiledetailsprofiledata calls pass, so every
        ' branch records the same extension.
        Dim strFileExt As String = ".pdf"
        Try
            ' Cleared at the start of every page, so it describes only the current call.
            blnExceptionOccur = False
            ' The first matching substring wins. "300 dpi" matches "300" and gives DPI 300. Text
            ' that contains none of the five values leaves DPI unchanged from earlier pages.
            If strdpi.Contains("100") Then
                DPI = 100
            ElseIf strdpi.Contains("150") Then
                DPI = 150
            ElseIf strdpi.Contains("200") Then
                DPI = 200
            ElseIf strdpi.Contains("300") Then
                DPI = 300
            ElseIf strdpi.Contains("600") Then
                DPI = 600
            End If
            ' Both flags are reset on every call. Without this, a value read under an earlier mode
            ' would still apply after the mode changes.
            blnSkipBarcodeSeparator = False
            blnSepOnBrcdValChange = False
            ' The mode numbers map as follows: 0 blank page, 1 page count, 2 barcode, 3 ADR
            ' template, 4 multi-barcode. Mode 4 sets the flag named blnNone. strFlSepOption is
            ' read differently in each mode.
            If intFlSepr = 0 Then
                blnBlnkPg = True
                blnBrCode = False
                blnADR = False
                blnPgs = False
                blnNone = False
                ' Here the whole option text is converted implicitly to the threshold that IsBlank
                ' uses below.
                dblBlnkPg = strFlSepOption
            ElseIf intFlSepr = 2 Then
                blnBrCode = True
                blnBlnkPg = False
                blnADR = False
                blnPgs = False
                blnNone = False
                ' In barcode mode the option has the form "symbologies<flag". The part after "<"
                ' is converted to Boolean, and True means the separator page is dropped. An option
                ' with no "<" makes index 1 fail, and the Catch below logs it.
                blnSkipBarcodeSeparator = strFlSepOption.Split("<")(1)
            ElseIf intFlSepr = 3 Then
                blnADR = True
                blnBrCode = False
                blnBlnkPg = False
                blnPgs = False
                blnNone = False
                ' Runs on every page in ADR mode, before the ADR template lookups in the ADR
                ' branch further down.
                SetAdrtemplate()
            ElseIf intFlSepr = 1 Then
                blnBlnkPg = False
                blnBrCode = False
                blnADR = False
                blnPgs = True
                blnNone = False
                ' Implicit conversion of the option text. An option of "3" means three saved pages
                ' per document.
                pgperdoc = strFlSepOption
            ElseIf intFlSepr = 4 Then
                blnBlnkPg = False
                blnBrCode = False
                blnADR = False
                blnPgs = False
                blnNone = True
                ' In multi-barcode mode strFlSepOption has at least four ♠-separated fields. Field
                ' 0 lists symbologies that split documents. Field 1 says whether to split only
                ' when the barcode value changes. Field 2 says whether to drop the separator page.
                ' Field 3 lists symbologies whose values fill properties. Fields 1 and 2 are
                ' converted to Boolean.
                blnSkipBarcodeSeparator = strFlSepOption.Split("♠")(2)
                blnSepOnBrcdValChange = strFlSepOption.Split("♠")(1)
            End If

            ' Format pattern for the stored page file. The batch page number fills the
            ' placeholder, so page 7 becomes "_tmpScan7.tif". The same ".tif" name is used
            ' whatever format getExtension selects below.
            strfilename = "_tmpScan{0}.tif"
            ' Called here and again in Finally, so it also runs after an exception.
            TotalPagecount()
            ' Runs before any blank or barcode detection, so detection sees the image as ScanPref
            ' leaves it.
            ScanPref(m_imageid)

            ' Counts every page of the batch, including skipped ones. With pages 1 and 2 saved,
            ' page 3 skipped and page 4 saved, the files are _tmpScan1, _tmpScan2 and _tmpScan4,
            ' and the CHILD ORDERIDs are 1, 2 and 4.
            ipagecnt = ipagecnt + 1
            If blnBlnkPg = True Then
                ' The blank test uses dblBlnkPg, the separator threshold. The skip-blank-page
                ' option at the end uses its own threshold, spnBlnkPg.Value.
                If oGdPictureImaging.IsBlank(m_imageid, dblBlnkPg) Then
                    blnBlankPage = True
                End If
                ' The first page of a batch, or any point before a page has been saved, never
                ' opens a document. A leading blank page therefore does not create an empty one.
                ' This branch resets ipgs_in_file when it opens a document.
                If ipgs_in_file = 0 Then
                    blnBlankPage = False
                Else
                    ' A blank page in the middle of a document opens the next document. The blank
                    ' page itself is not dropped here: unless the skip-blank option removes it, it
                    ' is saved as the first page of the new document.
                    If blnBlankPage = True Then
                        ' All five branches choose the name the same way. A custom name comes from
                        ' setFileName. Otherwise the MRU flag picks setDefaultfilename_MruFlNm or
                        ' setdefaultFileName. The name is fixed before iDocucnt is incremented.
                        If blncustomname = False Then
                            If blnmrufilename = False Then
                                strDocName = setdefaultFileName()
                            Else
                                strDocName = setDefaultfilename_MruFlNm()
                            End If
                        Else
                            strDocName = setFileName()
                        End If
                        ' Reset so that the page saved next counts as page 1 of the new document.
                        ' The page-count and barcode checks depend on this.
                        ipgs_in_file = 0
                        ' DOCID and ORDERID both take the new document count. When the batch's
                        ' third document is opened, both are 3, and every later CHILD row uses
                        ' this DOCID until the next split.
                        iDocucnt = iDocucnt + 1
                        drnewmaster = dsscan.Tables("MASTER").NewRow()
                        drnewmaster("DOCID") = iDocucnt
                        drnewmaster("DOCNAME") = strDocName
                        drnewmaster("ORDERID") = iDocucnt
                        dsscan.Tables("MASTER").Rows.Add(drnewmaster)
                        ' Batgroup is ByRef, so the group returned here replaces the caller's
                        ' group. The AddPage call at the end then puts this page and later ones
                        ' into the new document.
                        Batgroup = sylaLin.CreateBlankDocument(drnewmaster("DOCID"), drnewmaster("DOCNAME"), drnewmaster("ORDERID"))
                        Dim strpath As String
                        ' A focused tree node whose PATH is "DV" means the target is strfolderid.
                        ' Any other PATH value is used directly as the storage path. There must be
                        ' a focused node when a document is opened.
                        If trvLocation.FocusedNode("PATH") = "DV" Then
                            strpath = strfolderid
                        Else
                            strpath = trvLocation.FocusedNode("PATH")
                        End If
                        ' In manual filing mode the section and the cleaned, trimmed text of
                        ' txtSimDesc go into the profile. Otherwise the section is empty and
                        ' strDesciption is the description.
                        If strfilling_manual Then
                            PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpath, section, ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", ProfileProperty.ProfileProperty.OCRProf.NO, strNotes, -1, "", ".pdf", False, False, True)
                        Else
                            PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpath, "", strDesciption, "", ProfileProperty.ProfileProperty.OCRProf.NO, strNotes, -1, "", ".pdf", False, False, True)
                        End If
                        ' Both lookups take element 0 without a count check.
                        ' setFiledetailsprofiledata must therefore have left a FILEDETAILS row for
                        ' this DOCID, and a MASTER row must exist. If not, the exception goes to
                        ' the Catch.
                        Dim drfiledetails As DataRow() = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                        Dim drmaster = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                        ' Only an upper-cased copy is compared with getExtension(), which returns
                        ' forms such as ".PDF". The cut is made on the original text. With ".PDF",
                        ' "Invoice.pdf" becomes "Invoice".
                        If drfiledetails(0).Item("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) = True Then
                            drfiledetails(0).Item("NAME") = drfiledetails(0).Item("NAME").ToString.Remove(drfiledetails(0).Item("NAME").ToString.Length - getExtension().Length)
                        End If
                        ' Any ♠ characters are removed from the stored name.
                        If drfiledetails(0).Item("NAME").ToString.Contains("♠") Then
                            drfiledetails(0).Item("NAME") = drfiledetails(0).Item("NAME").ToString.Replace("♠", "")
                        End If
                        ' The cleaned name is copied back to MASTER and pushed to sylaLin, so all
                        ' three places show the same document name.
                        drmaster(0).Item("DOCNAME") = drfiledetails(0).Item("NAME").ToString
                        sylaLin.UpdateDocumentName(drmaster(0).Item("DOCID"), drmaster(0).Item("DOCNAME"))
                        blnBlankPage = False
                    End If
                End If
            ElseIf blnPgs = True Then
                ' A new document starts when the saved-page count is a nonzero multiple of
                ' pgperdoc. The count is reset each time, so in practice this means it has reached
                ' pgperdoc. With pgperdoc 3, pages 1 to 3 stay together and the fourth page opens
                ' document 2.
                If ipgs_in_file Mod pgperdoc = 0 Then
                    ' A count of zero means nothing has been saved in this document yet, so
                    ' nothing happens.
                    If ipgs_in_file = 0 Then
                    Else
                        ipgs_in_file = 0
                        drnewmaster = dsscan.Tables("MASTER").NewRow()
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
                        drnewmaster("DOCID") = iDocucnt
                        drnewmaster("DOCNAME") = strDocName
                        drnewmaster("ORDERID") = iDocucnt
                        dsscan.Tables("MASTER").Rows.Add(drnewmaster)
                        Batgroup = sylaLin.CreateBlankDocument(drnewmaster("DOCID"), drnewmaster("DOCNAME"), drnewmaster("ORDERID"))
                        Dim strpath As String
                        If trvLocation.FocusedNode("PATH") = "DV" Then
                            strpath = strfolderid
                        Else
                            strpath = trvLocation.FocusedNode("PATH")
                        End If
                        If strfilling_manual Then
                            PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpath, section, ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", ProfileProperty.ProfileProperty.OCRProf.NO, strNotes, -1, "", ".pdf", False, False, True)
                        Else
                            PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpath, "", strDesciption, "", ProfileProperty.ProfileProperty.OCRProf.NO, strNotes, -1, "", ".pdf", False, False, True)
                        End If
                        Dim drfiledetails As DataRow() = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                        Dim drmaster = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                        If drfiledetails(0).Item("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) = True Then
                            drfiledetails(0).Item("NAME") = drfiledetails(0).Item("NAME").ToString.Remove(drfiledetails(0).Item("NAME").ToString.Length - getExtension().Length)
                        End If
                        If drfiledetails(0).Item("NAME").ToString.Contains("♠") Then
                            drfiledetails(0).Item("NAME") = drfiledetails(0).Item("NAME").ToString.Replace("♠", "")
                        End If
                        drmaster(0).Item("DOCNAME") = drfiledetails(0).Item("NAME").ToString
                        sylaLin.UpdateDocumentName(drmaster(0).Item("DOCID"), drmaster(0).Item("DOCNAME"))
                    End If
                End If
            ElseIf blnBrCode = True Then
                ' No barcode is looked for until at least one page has been saved. A barcode on
                ' the first page cannot open a document.
                If ipgs_in_file = 0 Then
                Else
                    ' The region of interest is set to the whole page so the decoders search all
                    ' of it.
                    oGdPictureImaging.SetROI(0, 0, oGdPictureImaging.GetWidth(m_imageid), oGdPictureImaging.GetHeight(m_imageid))
                    Dim blnBarCode As Boolean = False
                    ' GetStat reports the status of the last imaging call. If it is not OK, no
                    ' barcode is read and the page stays in the current document.
                    If oGdPictureImaging.GetStat() = GdPictureStatus.OK Then
                        Dim strBarcode As String
                        Dim DecodeQRCode, DecodeDataMatrix, DecodePDF417 As Boolean
                        Dim blnIs1DBarcode As Boolean

                        ' The symbology list is the text before "<". Each 2D name found turns on
                        ' its own decoder. Those names are then removed so that only 1D entries
                        ' remain.
                        If strFlSepOption.Contains("<") Then
                            strBarcode = strFlSepOption.Split("<")(0)
                        Else
                            strBarcode = strFlSepOption
                        End If
                        If strBarcode.Contains("QR Code") Then
                            DecodeQRCode = True
                        End If
                        If strBarcode.Contains("PDF417") Then
                            DecodePDF417 = True
                        End If

                        If strBarcode.Contains("Data Matrix") Then
                            DecodeDataMatrix = True
                        End If

                        ' When the list has commas, the 2D names are removed together with their
                        ' leading comma. A list made only of "QR Code" has no comma, so the bare
                        ' name is removed and an empty string is left.
                        If strBarcode.Contains(",") Then
                            strBarcode = strBarcode.Replace(",PDF417", "")
                            strBarcode = strBarcode.Replace(",QR Code", "")
                            strBarcode = strBarcode.Replace(",Data Matrix", "")
                        Else
                            strBarcode = strBarcode.Replace("PDF417", "")
                            strBarcode = strBarcode.Replace("QR Code", "")
                            strBarcode = strBarcode.Replace("Data Matrix", "")

                        End If

                        Dim arrBarcode() As String
                        ' Empty entries from the split are skipped below, so an emptied list gives
                        ' no 1D symbology.
                        arrBarcode = strBarcode.Split(",")

                        ' The 1D entries are converted implicitly to Barcode1DReaderType and OR-ed
                        ' into one flag mask. A result of zero means no 1D symbology is
                        ' configured.
                        Dim barcode_1d As Barcode1DReaderType = 0

                        If ipgs_in_file <> 0 Then
                            For i = 0 To arrBarcode.Length - 1
                                If arrBarcode(i) = "" Then
                                    Continue For
                                End If

                                If barcode_1d = 0 Then
                                    barcode_1d = arrBarcode(0)
                                Else
                                    barcode_1d = barcode_1d Or arrBarcode(i)
                                End If
                            Next
                        End If
                        If barcode_1d = 0 Then
                            blnIs1DBarcode = False
                        Else
                            blnIs1DBarcode = True
                        End If

                        If blnIs1DBarcode = True Then
                            ' Every 1D barcode on the page is read. The page counts as a separator
                            ' as soon as one found type appears in the configured list. Result
                            ' indices start at 1.
                            oGdPictureImaging.Barcode1DReaderDoScan(m_imageid, Barcode1DReaderScanMode.BestQuality)
                            Dim barcount As Integer = oGdPictureImaging.Barcode1DReaderGetBarcodeCount
                            If barcount > 0 Then
                                For i As Integer = 1 To barcount

                                    If (arrBarcode.Contains(oGdPictureImaging.Barcode1DReaderGetBarcodeType(i))) Then
                                        blnBarCode = True
                                        Exit For
                                    End If
                                Next
                            End If

                            ' Results are cleared after each decoder so that the counts read later
                            ' come only from their own scan.
                            oGdPictureImaging.Barcode1DReaderClear()
                        End If
                        ' For each enabled 2D decoder, any barcode found marks a separator. Its
                        ' value is not checked.
                        If DecodeQRCode = True Then
                            oGdPictureImaging.BarcodeQRReaderDoScan(m_imageid, BarcodeQRReaderScanMode.BestQuality)
                            Dim barcount As Integer = oGdPictureImaging.BarcodeQRReaderGetBarcodeCount
                            If barcount > 0 Then
                                blnBarCode = True
                            End If
                            oGdPictureImaging.BarcodeQRReaderClear()
                        End If
                        If DecodePDF417 = True Then
                            oGdPictureImaging.BarcodePDF417ReaderDoScan(m_imageid, BarcodePDF417ReaderScanMode.BestQuality)
                            Dim barcount As Integer = oGdPictureImaging.BarcodePDF417ReaderGetBarcodeCount
                            If barcount > 0 Then
                                blnBarCode = True
                            End If
                            oGdPictureImaging.BarcodePDF417ReaderClear()
                        End If


                        If DecodeDataMatrix = True Then
                            oGdPictureImaging.BarcodeDataMatrixReaderDoScan(m_imageid, BarcodeDataMatrixReaderScanMode.BestQuality)
                            Dim barcount As Integer = oGdPictureImaging.BarcodeDataMatrixReaderGetBarcodeCount
                            If barcount > 0 Then
                                blnBarCode = True
                            End If
                            oGdPictureImaging.BarcodeDataMatrixReaderClear()
                        End If

                        ' A separator opens the next document in the same way as the other modes.
                        ' If the option after "<" is True, blnSkipImage keeps the separator page
                        ' out of the new document. The saved-page count then stays at 0, so the
                        ' page after it cannot split again.
                        If blnBarCode Then

                            ipgs_in_file = 0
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
                            drnewmaster = dsscan.Tables("MASTER").NewRow()
                            drnewmaster("DOCID") = iDocucnt
                            drnewmaster("DOCNAME") = strDocName
                            drnewmaster("ORDERID") = iDocucnt
                            dsscan.Tables("MASTER").Rows.Add(drnewmaster)
                            Batgroup = sylaLin.CreateBlankDocument(drnewmaster("DOCID"), drnewmaster("DOCNAME"), drnewmaster("ORDERID"))
                            ' The skip is for this page only. The save step clears blnSkipImage
                            ' again once it has acted on it.
                            If blnSkipBarcodeSeparator Then
                                blnSkipImage = True
                            Else

                                blnSkipImage = False

                            End If
                            Dim strpath As String
                            If trvLocation.FocusedNode("PATH") = "DV" Then
                                strpath = strfolderid
                            Else
                                strpath = trvLocation.FocusedNode("PATH")
                            End If
                            If strfilling_manual Then
                                PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpath, section, ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", ProfileProperty.ProfileProperty.OCRProf.NO, strNotes, -1, "", ".pdf", False, False, True)

                            Else
                                PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpath, "", strDesciption, "", ProfileProperty.ProfileProperty.OCRProf.NO, strNotes, -1, "", ".pdf", False, False, True)
                            End If



                            Dim drfiledetails As DataRow() = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                            Dim drmaster = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                            If drfiledetails(0).Item("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) = True Then
                                drfiledetails(0).Item("NAME") = drfiledetails(0).Item("NAME").ToString.Remove(drfiledetails(0).Item("NAME").ToString.Length - getExtension().Length)
                            End If
                            If drfiledetails(0).Item("NAME").ToString.Contains("♠") Then
                                drfiledetails(0).Item("NAME") = drfiledetails(0).Item("NAME").ToString.Replace("♠", "")

                            End If
                            drmaster(0).Item("DOCNAME") = drfiledetails(0).Item("NAME").ToString
                            sylaLin.UpdateDocumentName(drmaster(0).Item("DOCID"), drmaster(0).Item("DOCNAME"))

                        End If
                        oGdPictureImaging.Barcode1DReaderClear()

                    End If
                End If

            ElseIf blnADR = True Then
                ' The page is matched against the closest ADR template. It opens a document only
                ' if that template is one of arrAdrTmplt and its confidence is at least
                ' ADRPercent. With ADRPercent 80, a confidence of 85 splits and a confidence of 79
                ' keeps the page in the current document.
                If ipgs_in_file = 0 Then
                Else
                    ' Returns the template closest to this image. The confidence of that same
                    ' template is read next.
                    Dim arr = oGdPictureImaging.ADRGetCloserTemplateForGdPictureImage(m_imageid)
                    If arrAdrTmplt.Contains(arr) Then
                        Dim Confidence As Short = oGdPictureImaging.ADRGetLastConfidenceFromTemplate(arr)
                        If Confidence >= ADRPercent Then
                            drnewmaster = dsscan.Tables("MASTER").NewRow()
                            ipgs_in_file = 0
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

                            drnewmaster("DOCID") = iDocucnt
                            drnewmaster("DOCNAME") = strDocName
                            drnewmaster("ORDERID") = iDocucnt
                            dsscan.Tables("MASTER").Rows.Add(drnewmaster)
                            Batgroup = sylaLin.CreateBlankDocument(drnewmaster("DOCID"), drnewmaster("DOCNAME"), drnewmaster("ORDERID"))
                            Dim strpath As String
                            If trvLocation.FocusedNode("PATH") = "DV" Then
                                strpath = strfolderid
                            Else
                                strpath = trvLocation.FocusedNode("PATH")
                            End If
                            If strfilling_manual Then
                                PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpath, section, ModMain.RemoveUnreadablechrs(txtSimDesc.Text), "", ProfileProperty.ProfileProperty.OCRProf.NO, strNotes, -1, "", strFileExt, False, False, True)
                            Else
                                PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpath, "", strDesciption, "", ProfileProperty.ProfileProperty.OCRProf.NO, strNotes, -1, "", strFileExt, False, False, True)
                            End If
                            Dim drfiledetails As DataRow() = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                            Dim drmaster = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                            If drfiledetails(0).Item("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) = True Then
                                drfiledetails(0).Item("NAME") = drfiledetails(0).Item("NAME").ToString.Remove(drfiledetails(0).Item("NAME").ToString.Length - getExtension().Length)
                            End If

                            If drfiledetails(0).Item("NAME").ToString.Contains("♠") Then
                                drfiledetails(0).Item("NAME") = drfiledetails(0).Item("NAME").ToString.Replace("♠", "")

                            End If

                            drmaster(0).Item("DOCNAME") = drfiledetails(0).Item("NAME").ToString
                            sylaLin.UpdateDocumentName(drmaster(0).Item("DOCID"), drmaster(0).Item("DOCNAME"))
                        End If
                    End If
                End If
            ElseIf blnNone Then

                ' The multi-barcode mode always decodes, even on a document's first page. Barcode
                ' values can then fill properties even when no split happens.
                oGdPictureImaging.SetROI(0, 0, oGdPictureImaging.GetWidth(m_imageid), oGdPictureImaging.GetHeight(m_imageid))
                ' The lists are locals, but they are cleared before this page fills them.
                lstBarcodeValues.Clear()
                lstBarcodeValues_afterSep.Clear()

                'MULTI SEPERATOR
                Dim strsepOption As String
                Dim strsepOptionCurrent As String
                Dim DecodeQRCode, DecodeDataMatrix, DecodePDF417 As Boolean
                Dim blnIs1DBarcode As Boolean

                Dim barcode_1d As Barcode1DReaderType

                ' strFlSepOption must contain ♠ here. Without it both strings stay Nothing, the
                ' Contains calls below raise, and the Catch logs the error, so the page is neither
                ' split nor saved.
                If strFlSepOption.Contains("♠") Then
                    strsepOption = strFlSepOption.Split("♠")(0) 'String of previous scanned page
                    strsepOptionCurrent = strFlSepOption.Split("♠")(3) 'String of current page
                End If
                ' A 2D decoder is turned on if its name appears in either list. One scan then
                ' serves both the split check and the property fill.
                If strsepOption.Contains("QR Code") Or strsepOptionCurrent.Contains("QR Code") Then
                    DecodeQRCode = True
                End If
                If strsepOption.Contains("PDF417") Or strsepOptionCurrent.Contains("PDF417") Then
                    DecodePDF417 = True
                End If
                If strsepOption.Contains("Data Matrix") Or strsepOptionCurrent.Contains("Data Matrix") Then
                    DecodeDataMatrix = True
                End If
                'Remvoing extra chrs from string of multisepr
                If strsepOption.Contains(",") Then
                    strsepOption = strsepOption.Replace(",PDF417", "")
                    strsepOption = strsepOption.Replace(",QR Code", "")
                    strsepOption = strsepOption.Replace(",Data Matrix", "")
                Else
                    strsepOption = strsepOption.Replace("PDF417", "")
                    strsepOption = strsepOption.Replace("QR Code", "")
                    strsepOption = strsepOption.Replace("Data Matrix", "")
                End If
                If strsepOptionCurrent.Contains(",") Then
                    strsepOptionCurrent = strsepOptionCurrent.Replace(",PDF417", "")
                    strsepOptionCurrent = strsepOptionCurrent.Replace(",QR Code", "")
                    strsepOptionCurrent = strsepOptionCurrent.Replace(",Data Matrix", "")
                Else
                    strsepOptionCurrent = strsepOptionCurrent.Replace("PDF417", "")
                    strsepOptionCurrent = strsepOptionCurrent.Replace("QR Code", "")
                    strsepOptionCurrent = strsepOptionCurrent.Replace("Data Matrix", "")
                End If
                Dim arrBarcode() As String = strsepOption.Split(",")
                Dim arrBarcodeCurrentScanned() As String = strsepOptionCurrent.Split(",")
                'Though arrBarcode and arrBarcodesCurrentScanned are differnet but to do same processing on both arrays ,we are passing arrBarcode nomenclature 
                barcode_1d = 0 ''checking Barcode Array as none or not
                ' The mask starts from the current-page list. Empty entries are skipped.
                For i = 0 To arrBarcodeCurrentScanned.Length - 1 'Looping for current scanned page array latst 
                    If arrBarcodeCurrentScanned(i) = "" Then
                        Continue For
                    End If
                    If i = 0 Then
                        barcode_1d = arrBarcodeCurrentScanned(0)
                    Else
                        barcode_1d = barcode_1d Or arrBarcodeCurrentScanned(i) 'Adding into Array to check whether Barcode Array contains any value
                    End If
                Next

                ' The split list is added only after a page has been saved, because the first page
                ' of a document cannot split. Types already in the current list are skipped, since
                ' they are already in the mask.
                If ipgs_in_file <> 0 Then 'Add array to Pevious Scanned page array (i.e OR it to determine whether its 0 or not to detect barcode present or not ) 
                    For i = 0 To arrBarcode.Length - 1
                        If arrBarcode(i) = "" Then
                            Continue For
                        End If
                        If arrBarcodeCurrentScanned.Contains(arrBarcode(i)) Then
                            'If None is first value in sepr array then we are initializing array by its 0 index value then barcode_1d becomes none again hence adding value 0 which makes barcode_1d 0 
                        Else
                            If barcode_1d = 0 Then ' check either 0 or not
                                barcode_1d = arrBarcode(0)
                            Else
                                barcode_1d = barcode_1d Or arrBarcode(i) 'Add into Array previous page to check Barcode Array contains any value
                            End If
                        End If
                    Next
                End If
                ' A zero mask means no 1D symbology is selected in either list, so the 1D reader
                ' is not run at all.
                If barcode_1d = 0 Then
                    blnIs1DBarcode = False ''False value indicates  '' None option is Selected
                Else
                    blnIs1DBarcode = True
                End If
                If blnIs1DBarcode = True Then 'to to read barcode when its any barcode symbology Selected
                    ' Unlike barcode mode, this scan passes the mask, so only the selected 1D
                    ' types are reported.
                    oGdPictureImaging.Barcode1DReaderDoScan(m_imageid, Barcode1DReaderScanMode.BestQuality, barcode_1d, False, 10)
                    Dim barcount As Integer = oGdPictureImaging.Barcode1DReaderGetBarcodeCount
                    If barcount > 0 Then
                        Dim barcodeLength As Integer = oGdPictureImaging.Barcode1DReaderGetBarcodeCount
                        For count As Integer = 1 To barcodeLength
                            ' Each found barcode becomes one BarcodeObj. -1 marks the symbology
                            ' fields that do not apply. X and Y are the barcode's first corner,
                            ' which sets its reading order below.
                            Dim barcode As New frmgdpict_scanner.BarcodeObj
                            barcode.barcodeValue = oGdPictureImaging.Barcode1DReaderGetBarcodeValue(count)
                            barcode.barcodesymb1D = oGdPictureImaging.Barcode1DReaderGetBarcodeType(count)
                            barcode.barcodesybPDF417 = -1
                            barcode.barcodesymbDM = -1
                            barcode.barcodesymbMicroQR = -1
                            barcode.barcodesymbQR = -1
                            barcode.barcodesybPatch = -1
                            Dim x As Integer = oGdPictureImaging.Barcode1DReaderGetBarcodeX1(count)
                            Dim y As Integer = oGdPictureImaging.Barcode1DReaderGetBarcodeY1(count)
                            barcode.X = x
                            barcode.Y = y




                            ' A barcode is listed once for each list whose symbologies include its
                            ' type, so it can feed both the split check and the property fill.
                            If arrBarcode.Contains(barcode.barcodesymb1D) Then

                                lstBarcodeValues.Add(barcode)
                            End If
                            If arrBarcodeCurrentScanned.Contains(barcode.barcodesymb1D) Then

                                lstBarcodeValues_afterSep.Add(barcode)
                            End If

                        Next
                        oGdPictureImaging.Barcode1DReaderClear()
                    End If
                End If
                If DecodeQRCode = True Then
                    oGdPictureImaging.BarcodeQRReaderDoScan(m_imageid, BarcodeQRReaderScanMode.BestQuality)
                    Dim barcount As Integer = oGdPictureImaging.BarcodeQRReaderGetBarcodeCount
                    If barcount > 0 Then
                        Dim barcodeLength As Integer = oGdPictureImaging.BarcodeQRReaderGetBarcodeCount
                        For count As Integer = 1 To barcodeLength
                            Dim barcode As New frmgdpict_scanner.BarcodeObj
                            barcode.barcodeValue = oGdPictureImaging.BarcodeQRReaderGetBarcodeValue(count)
                            ' For 2D results the 1D type is 0 and the matching 2D field is 1. The
                            ' filters below use these values to pick them out.
                            barcode.barcodesymb1D = 0
                            barcode.barcodesybPDF417 = -1
                            barcode.barcodesymbDM = -1
                            barcode.barcodesymbQR = 1
                            barcode.barcodesymbMicroQR = -1
                            barcode.barcodesybPatch = -1
                            Dim x As Integer = oGdPictureImaging.BarcodeQRReaderGetBarcodeX1(count)
                            Dim y As Integer = oGdPictureImaging.BarcodeQRReaderGetBarcodeY1(count)
                            barcode.X = x
                            barcode.Y = y
                            ' Here the raw ♠ fields are tested, because strsepOption and
                            ' strsepOptionCurrent have had their 2D names removed.
                            If strFlSepOption.Split("♠")(0).Contains("QR Code") Then
                                lstBarcodeValues.Add(barcode)
                            End If
                            If strFlSepOption.Split("♠")(3).Contains("QR Code") Then
                                lstBarcodeValues_afterSep.Add(barcode)
                            End If
                        Next
                    End If
                    oGdPictureImaging.BarcodeQRReaderClear()
                End If
                If DecodePDF417 = True Then
                    oGdPictureImaging.BarcodePDF417ReaderDoScan(m_imageid, BarcodePDF417ReaderScanMode.BestQuality)
                    Dim barcount As Integer = oGdPictureImaging.BarcodePDF417ReaderGetBarcodeCount
                    If barcount > 0 Then
                        Dim barcodeLength As Integer = oGdPictureImaging.BarcodePDF417ReaderGetBarcodeCount
                        For count As Integer = 1 To barcodeLength
                            Dim barcode As New frmgdpict_scanner.BarcodeObj
                            barcode.barcodeValue = oGdPictureImaging.BarcodePDF417ReaderGetBarcodeValue(count)
                            barcode.barcodesymb1D = 0
                            barcode.barcodesybPDF417 = 1
                            barcode.barcodesymbDM = -1
                            barcode.barcodesymbQR = -1
                            barcode.barcodesymbMicroQR = -1
                            barcode.barcodesybPatch = -1
                            Dim x As Integer = oGdPictureImaging.BarcodePDF417ReaderGetBarcodeX1(count)
                            Dim y As Integer = oGdPictureImaging.BarcodePDF417ReaderGetBarcodeY1(count)
                            barcode.X = x
                            barcode.Y = y
                            If strFlSepOption.Split("♠")(0).Contains("PDF417") Then
                                lstBarcodeValues.Add(barcode)
                            End If
                            If strFlSepOption.Split("♠")(3).Contains("PDF417") Then
                                lstBarcodeValues_afterSep.Add(barcode)
                            End If
                        Next
                    End If
                    oGdPictureImaging.BarcodePDF417ReaderClear()
                End If
                If DecodeDataMatrix = True Then
                    ' The Data Matrix scan uses BestSpeed. The other decoders use BestQuality.
                    oGdPictureImaging.BarcodeDataMatrixReaderDoScan(m_imageid, BarcodeDataMatrixReaderScanMode.BestSpeed)
                    Dim barcount As Integer = oGdPictureImaging.BarcodeDataMatrixReaderGetBarcodeCount
                    If barcount > 0 Then
                        Dim barcodeLength As Integer = oGdPictureImaging.BarcodeDataMatrixReaderGetBarcodeCount
                        For count As Integer = 1 To barcodeLength
                            Dim barcode As New frmgdpict_scanner.BarcodeObj
                            barcode.barcodeValue = oGdPictureImaging.BarcodeDataMatrixReaderGetBarcodeValue(count)
                            barcode.barcodesymb1D = 0
                            barcode.barcodesybPDF417 = -1
                            barcode.barcodesymbDM = 1
                            barcode.barcodesymbQR = -1
                            barcode.barcodesymbMicroQR = -1
                            barcode.barcodesybPatch = -1
                            Dim x As Integer = oGdPictureImaging.BarcodeDataMatrixReaderGetBarcodeX1(count)
                            Dim y As Integer = oGdPictureImaging.BarcodeDataMatrixReaderGetBarcodeY1(count)
                            barcode.X = x
                            barcode.Y = y
                            If strFlSepOption.Split("♠")(0).Contains("Data Matrix") Then
                                lstBarcodeValues.Add(barcode)
                            End If
                            If strFlSepOption.Split("♠")(3).Contains("Data Matrix") Then
                                lstBarcodeValues_afterSep.Add(barcode)
                            End If
                        Next
                    End If
                    oGdPictureImaging.BarcodeDataMatrixReaderClear()
                End If


                'Separator ntg specific----------------
                Dim unionVals = lstBarcodeValues_afterSep.OrderBy(Function(n) n.Y).ThenBy(Function(n) n.X).Select(Function(n) n)
                ' The raw fields are split again, so arrBarcode and arrBarcodeCurrentScanned now
                ' include 2D names such as "QR Code" for the Contains checks below.
                strsepOption = strFlSepOption.Split("♠")(0)
                strsepOptionCurrent = strFlSepOption.Split("♠")(3)
                arrBarcode = strsepOption.Split(",")
                arrBarcodeCurrentScanned = strsepOptionCurrent.Split(",")
                ' Stays False unless a split barcode below opens a document. The property fill
                ' uses it later.
                Dim blnNextDoc As Boolean = False
                ''#5511 Documents are not getting separate for same Barcode value
                ''Check Condition for Separation with  Barcode Value Option
                Dim previoudvalues = lstBarcodeValues.Where(Function(n) arrBarcode.Contains(n.barcodesymb1D)) _
                    .Union(lstBarcodeValues.Where(Function(n) n.barcodesybPDF417 = 1 AndAlso arrBarcode.Contains("PDF417"))) _
                    .Union(lstBarcodeValues.Where(Function(n) n.barcodesymbQR = 1 AndAlso arrBarcode.Contains("QR Code"))) _
                    .Union(lstBarcodeValues.Where(Function(n) n.barcodesymbDM = 1 AndAlso arrBarcode.Contains("Data Matrix"))) _
                    .OrderBy(Function(n) n.Y).ThenBy(Function(n) n.X)
                If (previoudvalues.Count > 0) Then
                    ' In value-change mode the first value seen is stored in barcodesep_value,
                    ' which is ByRef and so carries over between pages. The next split happens
                    ' only when a later page shows a different value. With "A1" remembered, a page
                    ' reading "A1" stays in the document, while "B2" becomes the new value and
                    ' opens a document.
                    If CType(strFlSepOption.Split("♠")(1), Boolean) Then
                        If barcodesep_value = "" Then
                            barcodesep_value = previoudvalues(0).barcodeValue.Trim
                            blnNextDoc = False
                        ElseIf barcodesep_value.Trim <> previoudvalues(0).barcodeValue.Trim And ipgs_in_file <> 0 Then
                            barcodesep_value = previoudvalues(0).barcodeValue.Trim
                            blnNextDoc = True
                        End If
                    Else
                        ' Without value-change mode, any matching barcode splits, except on the
                        ' document's first page.
                        If ipgs_in_file <> 0 Then
                            blnNextDoc = True
                        Else
                            blnNextDoc = False
                        End If
                    End If
                    If blnNextDoc Then
                        ipgs_in_file = 0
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
                        drnewmaster = dsscan.Tables("MASTER").NewRow()
                        drnewmaster("DOCID") = iDocucnt
                        drnewmaster("DOCNAME") = strDocName
                        drnewmaster("ORDERID") = iDocucnt
                        dsscan.Tables("MASTER").Rows.Add(drnewmaster)
                        Batgroup = sylaLin.CreateBlankDocument(drnewmaster("DOCID"), drnewmaster("DOCNAME"), drnewmaster("ORDERID"))
                        ' The skip flag comes from field 2. If the separator page is dropped, its
                        ' barcodes are still used for the property fill below.
                        If blnSkipBarcodeSeparator Then
                            blnSkipImage = True
                        Else

                            blnSkipImage = False

                        End If
                        Dim strpath As String
                        If trvLocation.FocusedNode("PATH") = "DV" Then
                            strpath = strfolderid
                        Else
                            strpath = trvLocation.FocusedNode("PATH")
                        End If
                        If strfilling_manual Then
                            PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpath, section, ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", ProfileProperty.ProfileProperty.OCRProf.NO, strNotes, -1, "", ".pdf", False, False, True)
                        Else
                            PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpath, "", strDesciption, "", ProfileProperty.ProfileProperty.OCRProf.NO, strNotes, -1, "", strFileExt, False, False, True)
                        End If
                        Dim drfiledetails As DataRow() = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                        Dim drmaster = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                        If drfiledetails(0).Item("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) = True Then
                            drfiledetails(0).Item("NAME") = drfiledetails(0).Item("NAME").ToString.Remove(drfiledetails(0).Item("NAME").ToString.Length - getExtension().Length)
                        End If
                        If drfiledetails(0).Item("NAME").ToString.Contains("♠") Then
                            drfiledetails(0).Item("NAME") = drfiledetails(0).Item("NAME").ToString.Replace("♠", "")

                        End If
                        drmaster(0).Item("DOCNAME") = drfiledetails(0).Item("NAME").ToString
                        sylaLin.UpdateDocumentName(drmaster(0).Item("DOCID"), drmaster(0).Item("DOCNAME"))

                    End If

                End If

                'separator for blank page-----------------
                If lstBarcodeValues_afterSep.Count > 0 Then

                    ' The order here decides which barcode is "BarcodeN". The first barcode from
                    ' the top is index 0 and matches a setting of "Barcode1".
                    Dim current_val_AfterScanned = lstBarcodeValues_afterSep.Where(Function(n) arrBarcodeCurrentScanned.Contains(n.barcodesymb1D)) _
                        .Union(lstBarcodeValues_afterSep.Where(Function(n) n.barcodesybPDF417 = 1 AndAlso arrBarcodeCurrentScanned.Contains("PDF417"))) _
                        .Union(lstBarcodeValues_afterSep.Where(Function(n) n.barcodesymbQR = 1 AndAlso arrBarcodeCurrentScanned.Contains("QR Code"))) _
                        .Union(lstBarcodeValues_afterSep.Where(Function(n) n.barcodesymbDM = 1 AndAlso arrBarcodeCurrentScanned.Contains("Data Matrix"))) _
                        .OrderBy(Function(n) n.Y).ThenBy(Function(n) n.X)

                    If current_val_AfterScanned.Count > 0 Then

                        ' Every settings row is checked against every barcode. A row with an empty
                        ' BARCODE_VALUES resets its property to the default once per barcode
                        ' found.
                        For i As Integer = 0 To current_val_AfterScanned.Count - 1


                            Dim barc As BarcodeObj = current_val_AfterScanned(i)
                            ' Table 2 of dsScan_Setting holds the barcode-to-property mappings for
                            ' the active scan setting, one row per property.
                            Dim arr = dsScan_Setting.Tables(2).Select("SCANSETTINGID='" & scansettingid & "'")

                            If (arr.Count > 0) Then
                                For j As Integer = 0 To arr.Count - 1
                                    Dim rrdd As DataRow = arr(j)
                                    ' BARCODE_VALUES has the form "BarcodeN" or "BarcodeN_k". N
                                    ' picks the barcode, and k picks one part after splitting its
                                    ' text.
                                    Dim valuearr = rrdd("BARCODE_VALUES").ToString.Split("_")
                                    If valuearr(0).Trim <> "" Then

                                        ' "Barcode2" gives 2, which becomes index 1, so the
                                        ' setting matches only the second barcode in reading
                                        ' order.
                                        Dim val As Integer = valuearr(0).Replace("Barcode", "").ToString()
                                        val = val - 1
                                        If val = i Then
                                            Dim bcobnew As New BarcodeValues
                                            bcobnew.propid = rrdd("PROPERTYID").ToString()

                                            If valuearr.Count > 1 Then 'CHECK FOR BARCODE VALUE SEPARATOR
                                                ' With a part number present, the split rule is
                                                ' taken from DTSCAN_BARCODE rows whose BARCODEID is
                                                ' N.
                                                Dim rows0 = dsScan_Setting.Tables("DTSCAN_BARCODE").AsEnumerable().Where(Function(n) n("BARCODEID").ToString() = valuearr(0).Replace("Barcode", "").ToString)
                                                Dim rows As EnumerableRowCollection(Of DataRow) = (From m In rows0 Select m)
                                                If rows.Count > 0 Then

                                                    For Each rwrule As DataRow In rows
                                                        ' CChar uses the first character of strseparator_2.
                                                        ' The text after it in RULE names the separator.
                                                        Dim ruleArray = rwrule("RULE").ToString.Split(CChar(strseparator_2))
                                                        If ruleArray.Count > 1 Then
                                                            Dim strSpearator = ruleArray(1)
                                                            Dim Barcodeval = barc.barcodeValue
                                                            Dim arr2 As String()
                                                            ' Resource texts name the space and new-line
                                                            ' separators. A rule starting with either one is
                                                            ' split on " " or vbCr. Any other rule is split on
                                                            ' its own text.
                                                            If strSpearator.Trim.ToLowerInvariant.StartsWith(My.Resources.Resources.SpaceSprtr.ToLowerInvariant) = True Then
                                                                arr2 = Barcodeval.Split(" "c)
                                                            ElseIf strSpearator.Trim.ToLowerInvariant.StartsWith(My.Resources.Resources.NewLineSprtr.ToLowerInvariant) = True Then
                                                                arr2 = Barcodeval.Split(vbCr)
                                                            Else
                                                                arr2 = Barcodeval.Split(strSpearator)
                                                            End If
                                                            ' The part number counts from 1. Splitting "AB-12-X"
                                                            ' on "-" with k = 2 gives "12". If there are fewer
                                                            ' parts than k, propval is left unset.
                                                            If arr2.Count >= CInt(valuearr(1)) Then
                                                                bcobnew.propval = arr2(CInt(valuearr(1)) - 1).Trim
                                                            End If
                                                        End If
                                                    Next
                                                End If

                                            Else
                                                bcobnew.propval = barc.barcodeValue
                                            End If
                                            ' PASSON is stored in its text form. It is converted
                                            ' to Boolean just below.
                                            bcobnew.blnpasson = rrdd("PASSON").ToString()
                                            lstBarcodeValues_Val.Add(bcobnew)
                                            ' A pass-on property is written only when its value
                                            ' changes. An equal value leaves dtProp untouched.
                                            If rrdd("PASSON").ToString = True Then

                                                Dim result = PropProfSim.dtProp.Select("PROPERTYID='" & rrdd("PROPERTYID").ToString & "'")
                                                If result.Count > 0 Then
                                                    If result(0).Item("PROPERTYVALUE").ToString <> bcobnew.propval Then
                                                        result(0).Item("PROPERTYVALUE") = bcobnew.propval
                                                    Else
                                                        Continue For
                                                    End If
                                                End If

                                            Else
                                                ' A property without pass-on is always overwritten
                                                ' with the value taken from this barcode.
                                                Dim result = PropProfSim.dtProp.Select("PROPERTYID='" & bcobnew.propid & "'")
                                                If result.Count > 0 Then
                                                    result(0).Item("PROPERTYVALUE") = bcobnew.propval
                                                End If
                                            End If
                                        End If
                                    Else

                                        ' No barcode named in the setting, so the property goes
                                        ' back to its value in dtdefaultprop. Properties with no
                                        ' default row are left as they are.
                                        Dim result = dtdefaultprop.Select("PROPERTYID='" & rrdd("PROPERTYID").ToString & "'")
                                        If result.Count > 0 Then
                                            Dim result1 = PropProfSim.dtProp.Select("PROPERTYID='" & rrdd("PROPERTYID").ToString & "'")
                                            If result1.Count > 0 Then
                                                result1(0).Item("PROPERTYVALUE") = result(0).Item("PROPERTYVALUE").ToString
                                            End If
                                        End If
                                    End If
                                Next
                            End If


                        Next

                        Dim strpath As String
                        If trvLocation.FocusedNode("PATH") = "DV" Then
                            strpath = strfolderid
                        Else
                            strpath = trvLocation.FocusedNode("PATH")
                        End If
                        If strfilling_manual Then
                            ' The query is lazy and is evaluated again on each index. Deleting
                            ' from the last row to the first keeps the remaining indices valid.
                            ' The changes are committed before setFiledetailsprofiledata is called
                            ' again for this DOCID with the dtProp values just updated.
                            Dim arr = (From m In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Select m Where m("DOCID") = iDocucnt.ToString)
                            If arr.Count > 0 Then
                                For m = arr.Count - 1 To 0 Step -1
                                    PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(arr(m))
                                Next
                                PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                            End If
                            ' The current document's file details are written again, so the
                            ' property values just read from this page's barcodes reach its
                            ' profile.
                            PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpath, section, ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", ProfileProperty.ProfileProperty.OCRProf.NO, strNotes, -1, "", ".pdf", False, False, True)
                        Else
                            Dim arr = (From m In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Select m Where m("DOCID") = iDocucnt.ToString)
                            If arr.Count > 0 Then
                                For m = arr.Count - 1 To 0 Step -1
                                    PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(arr(m))
                                Next
                                PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                            End If
                            PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpath, "", strDesciption, "", ProfileProperty.ProfileProperty.OCRProf.NO, strNotes, -1, "", ".pdf", False, False, True)
                        End If

                        ' The name is cleaned again after the rewrite. It must match the MASTER
                        ' row and sylaLin as it did when the document was opened.
                        Dim drfiledetails As DataRow() = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                        Dim drmaster = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                        If drfiledetails(0).Item("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) = True Then
                            drfiledetails(0).Item("NAME") = drfiledetails(0).Item("NAME").ToString.Remove(drfiledetails(0).Item("NAME").ToString.Length - getExtension().Length)
                        End If
                        If drfiledetails(0).Item("NAME").ToString.Contains("♠") Then
                            drfiledetails(0).Item("NAME") = drfiledetails(0).Item("NAME").ToString.Replace("♠", "")
                        End If
                        drmaster(0).Item("DOCNAME") = drfiledetails(0).Item("NAME").ToString
                        sylaLin.UpdateDocumentName(drmaster(0).Item("DOCID"), drmaster(0).Item("DOCNAME"))
                    Else
                        ' A document was opened but this page has no property barcodes. Every
                        ' property without pass-on goes back to its default before the new
                        ' document's profile is written.
                        If (blnNextDoc And blnNone) Then
                            Dim arrSettings = dsScan_Setting.Tables(2).Select("SCANSETTINGID='" & scansettingid & "'")
                            If (arrSettings.Count > 0) Then
                                For j As Integer = 0 To arrSettings.Count - 1
                                    Dim rrdd As DataRow = arrSettings(j)
                                    ' Pass-on properties keep the value from the previous
                                    ' document.
                                    If rrdd("PASSON").ToString = True Then
                                        Continue For
                                    Else
                                        'CLEAR PROPERTY WITH DEFAULT PROPERTY VALUE

                                        Dim result = dtdefaultprop.Select("PROPERTYID='" & rrdd("PROPERTYID").ToString & "'")
                                        If result.Count > 0 Then
                                            Dim result1 = PropProfSim.dtProp.Select("PROPERTYID='" & rrdd("PROPERTYID").ToString & "'")
                                            If result1.Count > 0 Then
                                                result1(0).Item("PROPERTYVALUE") = result(0).Item("PROPERTYVALUE").ToString
                                            End If
                                        End If
                                    End If
                                Next
                            End If

                            Dim strpath As String
                            If trvLocation.FocusedNode("PATH") = "DV" Then
                                strpath = strfolderid
                            Else
                                strpath = trvLocation.FocusedNode("PATH")
                            End If
                            If strfilling_manual Then
                                Dim arr = (From m In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Select m Where m("DOCID") = iDocucnt.ToString)
                                If arr.Count > 0 Then
                                    For m = arr.Count - 1 To 0 Step -1
                                        PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(arr(m))
                                    Next
                                    PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                                End If
                                PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpath, section, ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", ProfileProperty.ProfileProperty.OCRProf.NO, strNotes, -1, "", ".pdf", False, False, True)
                            Else
                                Dim arr = (From m In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Select m Where m("DOCID") = iDocucnt.ToString)
                                If arr.Count > 0 Then
                                    For m = arr.Count - 1 To 0 Step -1
                                        PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(arr(m))
                                    Next
                                    PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                                End If
                                PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpath, "", strDesciption, "", ProfileProperty.ProfileProperty.OCRProf.NO, strNotes, -1, "", ".pdf", False, False, True)
                            End If
                            Dim drfiledetails As DataRow() = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                            Dim drmaster = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                            If drfiledetails(0).Item("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) = True Then
                                drfiledetails(0).Item("NAME") = drfiledetails(0).Item("NAME").ToString.Remove(drfiledetails(0).Item("NAME").ToString.Length - getExtension().Length)
                            End If
                            If drfiledetails(0).Item("NAME").ToString.Contains("♠") Then
                                drfiledetails(0).Item("NAME") = drfiledetails(0).Item("NAME").ToString.Replace("♠", "")
                            End If

                            drmaster(0).Item("DOCNAME") = drfiledetails(0).Item("NAME").ToString
                            sylaLin.UpdateDocumentName(drmaster(0).Item("DOCID"), drmaster(0).Item("DOCNAME"))
                        End If

                    End If
                Else
                    ' Becomes True when properties were cleared or reset. The profile below is
                    ' rewritten only in that case.
                    Dim blnupdprop As Boolean = False

                    '' Clear Values Applied to Profile on Default Value Chnage (at a document's first page)
                    If blnNone = True And ipgs_in_file = 0 Then
                        Dim arr = dsScan_Setting.Tables(2).Select("SCANSETTINGID='" & scansettingid & "'")
                        If (arr.Count > 0) Then
                            For j As Integer = 0 To arr.Count - 1
                                Dim rrdd As DataRow = arr(j)
                                If rrdd("PASSON").ToString = True Then
                                    Continue For
                                Else
                                    blnupdprop = True
                                    'CLEAR PROPERTY WITH DEFAULT PROPERTY VALUE
                                    Dim result1 = PropProfSim.dtProp.Select("PROPERTYID='" & rrdd("PROPERTYID").ToString & "'")
                                    If result1.Count > 0 Then
                                        result1(0).Item("PROPERTYVALUE") = "" 'Clear Props of Page if Pass on is False

                                    End If
                                End If
                            Next

                        Else
                            blnupdprop = True
                            For Each r As DataRow In PropProfSim.dtProp.Rows
                                Dim result = dtdefaultprop.Select("PROPERTYID='" & r("PROPERTYID").ToString & "'")
                                If result.Count > 0 Then
                                    r("PROPERTYVALUE") = result(0).Item("PROPERTYVALUE").ToString
                                End If
                            Next

                        End If
                    End If

                    'No Seperator
                    If ipgs_in_file = 0 And blnupdprop = True Then

                        'MULTI SEPERATOR
                        Dim strpath As String
                        If trvLocation.FocusedNode("PATH") = "DV" Then
                            strpath = strfolderid
                        Else
                            strpath = trvLocation.FocusedNode("PATH")
                        End If
                        If strfilling_manual Then
                            Dim arr = (From m In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Select m Where m("DOCID") = iDocucnt.ToString)
                            If arr.Count > 0 Then
                                For m = arr.Count - 1 To 0 Step -1
                                    PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(arr(m))
                                Next
                                PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                            End If
                            PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpath, section, ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", ProfileProperty.ProfileProperty.OCRProf.NO, strNotes, -1, "", ".pdf", False, False, True)
                        Else
                            Dim arr = (From m In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Select m Where m("DOCID") = iDocucnt.ToString)
                            If arr.Count > 0 Then
                                For m = arr.Count - 1 To 0 Step -1
                                    PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(arr(m))
                                Next
                                PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                            End If
                            PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpath, "", strDesciption, "", ProfileProperty.ProfileProperty.OCRProf.NO, strNotes, -1, "", ".pdf", False, False, True)
                        End If

                        Dim drfiledetails As DataRow() = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                        Dim drmaster = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                        If drfiledetails(0).Item("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) = True Then
                            ' This branch removes ♠ from NAME in every case, not only when the
                            ' extension is cut.
                            drfiledetails(0).Item("NAME") = drfiledetails(0).Item("NAME").ToString.Remove(drfiledetails(0).Item("NAME").ToString.Length - getExtension().Length).Replace("♠", "")
                        End If
                        drfiledetails(0).Item("NAME") = drfiledetails(0).Item("NAME").ToString.Replace("♠", "")

                        drmaster(0).Item("DOCNAME") = drfiledetails(0).Item("NAME").ToString.Replace("♠", "")
                        sylaLin.UpdateDocumentName(drmaster(0).Item("DOCID"), drmaster(0).Item("DOCNAME"))
                    End If


                    'separator for barcode separation
                    If blnNextDoc Then
                        Dim strpath As String
                        If trvLocation.FocusedNode("PATH") = "DV" Then
                            strpath = strfolderid
                        Else
                            strpath = trvLocation.FocusedNode("PATH")
                        End If
                        If strfilling_manual Then
                            Dim arr = (From m In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Select m Where m("DOCID") = iDocucnt.ToString)
                            If arr.Count > 0 Then
                                For m = arr.Count - 1 To 0 Step -1
                                    PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(arr(m))
                                Next
                                PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                            End If

                            PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpath, section, ModMain.RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", ProfileProperty.ProfileProperty.OCRProf.NO, strNotes, -1, "", ".pdf", False, False, True)
                        Else
                            Dim arr = (From m In PropProfSim.dsFl_Prof.Tables("PROPERTIES") Select m Where m("DOCID") = iDocucnt.ToString)
                            If arr.Count > 0 Then
                                For m = arr.Count - 1 To 0 Step -1
                                    PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Remove(arr(m))
                                Next
                                PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                            End If
                            PropProfSim.setFiledetailsprofiledata(iDocucnt.ToString, strDocName, strpath, "", strDesciption, "", ProfileProperty.ProfileProperty.OCRProf.NO, strNotes, -1, "", ".pdf", False, False, True)
                        End If

                        Dim drfiledetails As DataRow() = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & iDocucnt & "'")
                        Dim drmaster = dsscan.Tables("MASTER").Select("DOCID='" & iDocucnt & "'")
                        If drfiledetails(0).Item("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension()) = True Then
                            drfiledetails(0).Item("NAME") = drfiledetails(0).Item("NAME").ToString.Remove(drfiledetails(0).Item("NAME").ToString.Length - getExtension().Length).Replace("♠", "")
                        End If
                        drfiledetails(0).Item("NAME") = drfiledetails(0).Item("NAME").ToString.Replace("♠", "")


                        drmaster(0).Item("DOCNAME") = drfiledetails(0).Item("NAME").ToString.Replace("♠", "")
                        sylaLin.UpdateDocumentName(drmaster(0).Item("DOCID"), drmaster(0).Item("DOCNAME"))

                    End If

                End If

            End If

            ' Decides whether the page is stored. Either a blank page under the skip-blank option
            ' or a dropped separator page skips it.
            Dim skipimage = False
            'Skip Blank Page Save----------------------------
            If chkSkpBlnkPg.Checked = True AndAlso oGdPictureImaging.IsBlank(m_imageid, spnBlnkPg.Value) Then
                skipimage = True

            End If
            ' The flag is cleared as soon as it is used, so only the separator page itself is
            ' skipped.
            If blnSkipImage = True Then
                skipimage = True
                blnSkipImage = False
            End If
            If skipimage = False Then
                Dim str = String.Format(strfilename, ipagecnt)
                Dim ftt As New PostScanData

                ' Incremented only for stored pages. A skipped page leaves the count unchanged, so
                ' the checks that need a saved page still see 0 on the next call.
                ipgs_in_file = ipgs_in_file + 1

                ' CreateDirectory does nothing if the folder already exists, so calling it for
                ' every page is harmless.
                IO.Directory.CreateDirectory(strScanFolderName)
                ' getExtension selects the save format. For PDF output the page is kept as an LZW
                ' TIFF. icompression is 1 only for TIFF output in a "Black and White" scan mode.
                ' The JPG, BMP and PNG branches leave icompression unchanged.
                If getExtension() = ".TIF" Then
                    oGdPictureImaging.SaveAsTIFF(m_imageid, strScanFolderName + str, TiffCompression.TiffCompressionLZW)
                    If strscanmode.Contains("Black and White") = True Then
                        icompression = 1
                    Else
                        icompression = 0
                    End If
                ElseIf getExtension() = ".PDF" Then
                    oGdPictureImaging.SaveAsTIFF(m_imageid, strScanFolderName + str, TiffCompression.TiffCompressionLZW)
                    icompression = 0
                ElseIf getExtension() = ".JPG" Then
                    oGdPictureImaging.SaveAsJPEG(m_imageid, strScanFolderName + str)
                ElseIf getExtension() = ".BMP" Then
                    oGdPictureImaging.SaveAsBMP(m_imageid, strScanFolderName + str)
                ElseIf getExtension() = ".PNG" Then
                    oGdPictureImaging.SaveAsPNG(m_imageid, strScanFolderName + str)
                End If
                ' drnewmaster is reused for the CHILD row. DOCID ties the page to the latest
                ' document, and ORDERID is its batch-wide page number.
                drnewmaster = dsscan.Tables("CHILD").NewRow()
                ' PAGEID comes from sylaLin.GetMaxPageId. The row's FILENAME is the full path the
                ' page was just saved to.
                drnewmaster("PAGEID") = sylaLin.GetMaxPageId()
                drnewmaster("DOCID") = iDocucnt
                drnewmaster("ORDERID") = ipagecnt
                drnewmaster("FILENAME") = strScanFolderName + str
                dsscan.Tables("CHILD").Rows.Add(drnewmaster)
                ' AddPage uses Batgroup, which may have just been replaced above, so the page
                ' appears under the document that DOCID names.
                sylaLin.AddPage(Batgroup, drnewmaster("PAGEID"), drnewmaster("DOCID"), drnewmaster("ORDERID"), drnewmaster("FILENAME"))
                sylaLin.SetTopRowIndex(-1)
                DVImport.MainModule.OptimizeMemory()
            ElseIf chkSkpBlnkPg.Checked = True AndAlso oGdPictureImaging.IsBlank(m_imageid, spnBlnkPg.Value) Then

                tbstBlbkPg.Visibility = BarItemVisibility.Always

            End If
            blnSkipImage = False
        Catch ex As Exception
            ' Errors are logged and not re-thrown. Any document rows already added stay in place,
            ' and the page may not be saved.
            WriteLogError(ModMain.LogLocation.ErrorLog, ex)

        Finally
            ' Runs after success or an exception, matching the call made before the page was
            ' processed.
            TotalPagecount()
        End Try
    End Function
End Class
