' Merges each scanned document's page images into a multipage TIFF and, when the target extension
' is PDF, turns that TIFF into a PDF. It uses the MASTER and CHILD tables of dsscan and the
' FILEDETAILS table of the property profile to find the pages and output names. The save routine
' reads form fields such as blnApndFlg, strfladrs and strScanFolderName. Two shared helpers sit
' beside it: one reads a string setting from the current user's registry with a fallback default,
' and one builds an empty two-column dataset for names and descriptions.
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Columns
Imports GalbeRio
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports DevExpress.XtraEditors
Imports DVImport
Imports System.IO
Imports System.Threading
Imports ProfileProfertyControls
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.FileIO
Imports System.Net.Mail
Imports DevExpress.XtraSpellChecker
Imports DVImport.CommonModule
Imports GdPicture10
Imports DevExpress.XtraEditors.ImageAlign
Imports DVSBIPC
Imports DevExpress.Data.Helpers

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaration"

#End Region

#Region "Save Document"
    ''' <summary>
    ''' Writes one output file per MASTER row into strScanFolderName; when the sender is
    ''' btnSimImport, ChkParameters must first accept the distinct DOCID list. Any exception is
    ''' logged and ends the run, and documents already written stay on disk.
    ''' </summary>
    Private Function save_2(sender As System.Object)

        Dim pagecount As Integer
        Dim sim_filename As String
        Dim ArrayForMerging As ArrayList = New ArrayList()
        Dim dtStruct As DataTable
        Dim dtProp As DataTable
        Dim tifCompression As GdPicture10.TiffCompression
        Dim pages_porder As EnumerableRowCollection
        Dim docs_master As EnumerableRowCollection

        Try
            Call WaitCursor()
            ' Reset on entry and again in Finally, so the flag holds -1 on every exit path,
            ' including the early Exit Function.
            iScan_OCR_apnd = -1
            sylaLin.DeleteAllEmptyDocument()
            ' Accepting changes after empty documents are removed commits their deletion, so the
            ' later loops see only the remaining rows.
            dtMaster.AcceptChanges()
            dtChild.AcceptChanges()

            dsscan.Tables("CHILD").AcceptChanges()
            dsscan.Tables("MASTER").AcceptChanges()


            Dim i As Integer
            sim_filename = RemoveUnreadablechrs(mrusim_filename.Text)
            dtStruct = PropProfSim.dsFl_Prof.Tables("FILEDETAILS")
            dtProp = PropProfSim.dsFl_Prof.Tables("PROPERTIES")

            If pagecount = 0 Then
                tifCompression = TiffCompression.TiffCompressionLZW
            Else
                tifCompression = TiffCompression.TiffCompressionLZW
            End If
            ' In append mode the output keeps the existing file's extension, upper-cased;
            ' otherwise getExtension chooses it.
            If Not blnApndFlg Then
                ext = getExtension()
            Else
                ext = System.IO.Path.GetExtension(strfladrs).ToUpper(Cl_En)
            End If

            ' Sorting CHILD rows by ORDERID once fixes page order for every document filtered from
            ' this sequence below.
            pages_porder = From ro In dsscan.Tables("CHILD")
                           Select ro
                           Order By ro("ORDERID")

            docs_master = dsscan.Tables("MASTER").AsEnumerable()

            If sender Is btnSimImport Then
                If tbtnPageView.Checked Then
                    tbtnPageView.Checked = False
                    tbtnThumbnail.Checked = True
                End If

                ' Distinct collapses repeated DOCIDs, so ChkParameters gets each document once.
                Dim docs_porder = From ro In dsscan.Tables("MASTER")
                                  Select ro("DOCID")
                                  Distinct
                For Each drw As Integer In docs_porder
                    ArrayForMerging.Add(drw)
                Next


                ' The parameter check is skipped when appending, so an append never stops here.
                If Not blnApndFlg Then
                    If ChkParameters(sender, ArrayForMerging) = False Then
                        Exit Function
                    End If
                End If

            End If

            For Each madrw As DataRow In docs_master

                Dim madrwindex As Int32
                Dim docid As Integer

                madrwindex = 0
                docid = madrw("DOCID")
                Dim ImageRow = From img In pages_porder
                               Where img("DOCID") = docid
                               Select img
                               Order By img("ORDERID")

                ' Only FILEDETAILS rows with the same DOCID name this document's output.
                Dim structrows = From res In dtStruct
                                  Where res("DOCID") = docid
                                  Select res

                Dim mname As String
                ' Each matching row gets FILENAMEPATH set to NAME plus the extension; if several
                ' match, mname keeps the last one's value and that names the file.
                For Each srow In structrows
                    If sender Is btnSimImport Then
                        mname = srow("NAME") & ext
                    Else
                        mname = srow("NAME") & ext
                    End If
                    srow("FILENAMEPATH") = mname
                    dtStruct.AcceptChanges()
                Next

                Dim arrymerge As ArrayList = New ArrayList()
                Dim finarrymerge As String()

                ' Page file names are collected only for TIF, TIFF or PDF output; for any other
                ' extension the list stays empty.
                For Each irow As DataRow In ImageRow
                    Dim imgval As String = CStr(irow("FILENAME"))
                    If ext.ToUpper(Cl_En) = ".TIF" Or ext.ToUpper(Cl_En) = ".TIFF" Or ext.ToUpper(Cl_En) = ".PDF" Then
                        arrymerge.Add(imgval)
                    End If
                Next
                ' With no pages, ReDim to -1 gives a zero-length array and the copy loop does
                ' nothing.
                ReDim finarrymerge(arrymerge.Count - 1)
                Dim cnttiff As Integer = CInt(finarrymerge.Count)
                For i1 As Integer = 0 To cnttiff - 1
                    finarrymerge(i1) = CStr(arrymerge.Item(i1))
                Next
                Dim tiffpath As String = strScanFolderName & mname & ".TIFF"
                If ext.ToUpper(Cl_En) <> ".PDF" Then
                    tiffpath = strScanFolderName & mname
                End If
                If ext.ToUpper(Cl_En) = ".TIF" Or ext.ToUpper(Cl_En) = ".TIFF" Or ext.ToUpper(Cl_En) = ".PDF" Then
                    ' For PDF the merged TIFF is named from mname plus ".TIFF", for example
                    ' strScanFolderName & "Invoice.PDF.TIFF"; for TIF and TIFF it is mname itself.
                    oGdPictureImaging.TiffMergeFiles(finarrymerge, tiffpath, tifCompression)
                End If
                ' Waits one second between writing the merged TIFF and opening it again.
                Thread.Sleep(1000)

                Dim gDoc As Integer
                ' The merged TIFF is loaded as an image handle; for PDF output that handle is the
                ' source for the PDF written to strScanFolderName & mname, e.g. Invoice.PDF beside
                ' Invoice.PDF.TIFF.
                oGdPictureImaging.TiffOpenMultiPageForWrite(False)
                gDoc = oGdPictureImaging.CreateGdPictureImageFromFile(tiffpath)
                If ext.ToUpper(Cl_En) = ".PDF" Then
                    oGdPictureImaging.PdfCreateFromMultipageTIFF(gDoc, strScanFolderName & mname, False, "", "", "", "", "Melranex")
                End If
                ' A handle of 0 means nothing was loaded, so only nonzero handles are released.
                If gDoc <> 0 Then
                    oGdPictureImaging.ReleaseGdPictureImage(gDoc)
                End If
            Next

        Catch ex As Exception
            WriteLogError(LogLocation.Event, ex)
        Finally
            Call DefaultCursorSB()
            iScan_OCR_apnd = -1
        End Try
    End Function
#End Region

#Region "Reading Registry"
    ''' <summary>
    ''' Returns defVal when the key or value is missing, reading fails, the value kind is neither
    ''' String nor MultiString, or the stored text is empty.
    ''' </summary>
    Public Shared Function GetOptStr(ByVal valName As String, Optional ByVal keyName As String = "", Optional ByVal defVal As String = "") As String

        Dim keyStr As String = "Software\Tracker Software\PDFEditorSDKExamples"
        ' A keyName such as "Print" is appended as a subkey under the fixed base path.
        If keyName <> "" Then
            keyStr += "\"
            keyStr += keyName
        End If

        Dim retStr As String = ""
        Try
            'Open key
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(keyStr)
            ' If the key is absent, key is Nothing and this call throws; a missing value also
            ' throws, and the Catch below turns both into the default.
            Select Case key.GetValueKind(valName)


                Case RegistryValueKind.[String]
                    retStr = CStr(key.GetValue(valName, defVal))

                    Exit Select
                ' Lines of a multi-string value are joined with CRLF, so {"a","b"} becomes "a" &
                ' vbCrLf & "b"; an empty array gives an empty string, which then falls back to
                ' defVal.
                Case RegistryValueKind.MultiString, RegistryValueKind.MultiString
                    Dim strArr As String() = CType(key.GetValue(valName, defVal), String())
                    For Each s As String In strArr
                        If retStr.Length <> 0 Then
                            retStr += ControlChars.CrLf
                        End If
                        retStr += s
                    Next
                    Exit Select

            End Select
            End Using

        Catch
            retStr = ""
        End Try
        ' An empty result of any kind becomes defVal, so a stored empty string is never returned.
        If retStr.Length = 0 Then
            retStr = defVal
        End If
        Return retStr
    End Function
#End Region

#Region "Create table to keep not done foldername and filenames"
    ''' <summary>
    ''' Replaces the caller's dataset with a new one holding a single table with string columns NAME
    ''' and DESCRIPTION and no rows.
    ''' </summary>
    Public Shared Sub NotDoneFileFolderTable(ByRef dsNotDoneFileFolders As DataSet)

        Dim dtFileFolders As DataTable = New DataTable()
        Dim NotFileFolder(1) As DataColumn
        Try


            NotFileFolder(0) = New DataColumn("NAME", System.Type.GetType("System.String"))
            NotFileFolder(1) = New DataColumn("DESCRIPTION", System.Type.GetType("System.String"))

            NotFileFolder(0).Caption = "Name"
            NotFileFolder(1).Caption = "Description"


            dtFileFolders.Columns.AddRange(NotFileFolder)
            ' The dataset is only assigned after the columns are built, so an exception before
            ' this line leaves the caller's reference unchanged.
            dsNotDoneFileFolders = New DataSet
            dsNotDoneFileFolders.Tables.Add(dtFileFolders)

        Catch ex As Exception
            WriteLog(ex.ToString)
            ' The error is always written to the log; a message box appears only when show_error
            ' is set.
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Sub
#End Region

End Class
