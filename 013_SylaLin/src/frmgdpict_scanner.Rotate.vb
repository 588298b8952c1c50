' Handles the scanner form's toolbar and menu actions: rotating pages left or right, picking a
' highlight colour, showing or hiding navigation buttons, and turning a barcode-type setting
' string into readable names. Rotation takes one of two paths. In page view, the in-memory
' Main_image_id is rotated, shown, and written by ShowPageAfterChanges to a new numbered file.
' Otherwise each page selected in sylaLin is loaded from disk, rotated and saved. Both paths add
' rows to dtChanges, repoint the page's FILENAME in dsscan's CHILD table and call
' sylaLin.UpdateImage with the changed page ids; errors are logged through WriteLogError and never
' rethrown.
Imports DevExpress.XtraTreeList.Nodes
Imports MelraNexApp
Imports DevExpress.XtraEditors
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.ViewInfo
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports System.IO
Imports System.Drawing.Printing
Imports DVImageViewer
Imports System.Drawing.Drawing2D
Imports DBOperations
Imports DVImport
Imports GalbeRio

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Turns a setting string such as "32, 4096&lt;1" into a comma-separated list of barcode type
    ''' names. The text before the first "&lt;" is a comma list of numeric codes, and the text after
    ''' it goes into blnSkipBarcodeSeparator; without a "&lt;" that field is set to 0. For example,
    ''' "32, 4096&lt;1" returns "Code 39,Code 128" and sets the field from "1". Codes not in the
    ''' table are skipped, and a null input, or one with no known code, returns Nothing.
    ''' </summary>
    Private Function DecodeBarcd(ByVal str As String) As String

        Dim strdecodedbarcd As String
        Try
            If str IsNot Nothing Then
                Dim bararr() As String
                Dim barstr As String

                If str.Contains("<") Then
                    barstr = str.Split("<")(0)
                    ' Only the text between the first and second "<" is used; it is converted
                    ' implicitly to the field's type.
                    blnSkipBarcodeSeparator = str.Split("<")(1)
                Else
                    barstr = str
                    blnSkipBarcodeSeparator = 0
                End If
                bararr = barstr.Split(",")

                ' Names come out in input order and duplicates are kept, so "32,32" yields "Code
                ' 39,Code 39".
                For Each val As String In bararr
                    ' Comparing the trimmed text with a number converts the text to a number, so "
                    ' 32" matches. A non-numeric entry throws, the Catch logs it, and the function
                    ' returns Nothing.
                    If val.Trim = 32 Then
                        ' strdecodedbarcd starts as Nothing, which VB treats as equal to "", so
                        ' the first match is stored without a leading comma and each later match
                        ' appends ",Name".
                        If strdecodedbarcd = "" Then
                            strdecodedbarcd = "Code 39"
                        Else : strdecodedbarcd = strdecodedbarcd & ",Code 39"
                        End If

                    ElseIf val.Trim = 16384 Then
                        If strdecodedbarcd = "" Then
                            strdecodedbarcd = "Code 93"
                        Else : strdecodedbarcd = strdecodedbarcd & ",Code 93"
                        End If

                    ElseIf val.Trim = 1 Then
                        If strdecodedbarcd = "" Then
                            strdecodedbarcd = "Industrial 2 of 5"
                        Else : strdecodedbarcd = strdecodedbarcd & ",Industrial 2 of 5"
                        End If
                    ElseIf val.Trim = 2 Then
                        If strdecodedbarcd = "" Then
                            strdecodedbarcd = "Inverted 2 of 5"
                        Else : strdecodedbarcd = strdecodedbarcd & ",Inverted 2 of 5"
                        End If
                    ElseIf val.Trim = 4 Then
                        If strdecodedbarcd = "" Then
                            strdecodedbarcd = "Interleaved 2 of 5"
                        Else : strdecodedbarcd = strdecodedbarcd & ",Interleaved 2 of 5"
                        End If
                    ElseIf val.Trim = 16 Then
                        If strdecodedbarcd = "" Then
                            strdecodedbarcd = "Matrix 2 of 5"
                        Else : strdecodedbarcd = strdecodedbarcd & ",Matrix 2 of 5"
                        End If
                    ElseIf val.Trim = 64 Then
                        If strdecodedbarcd = "" Then
                            strdecodedbarcd = "Codabar"
                        Else : strdecodedbarcd = strdecodedbarcd & ",Codabar"
                        End If
                    ElseIf val.Trim = 128 Then
                        If strdecodedbarcd = "" Then
                            strdecodedbarcd = "Bcd Matrix"
                        Else : strdecodedbarcd = strdecodedbarcd & ",Bcd Matrix"
                        End If

                    ElseIf val.Trim = 256 Then
                        If strdecodedbarcd = "" Then
                            strdecodedbarcd = "DataLogic 2 of 5"
                        Else : strdecodedbarcd = strdecodedbarcd & ",DataLogic 2 of 5"
                        End If

                    ElseIf val.Trim = 4096 Then
                        If strdecodedbarcd = "" Then
                            strdecodedbarcd = "Code 128"
                        Else : strdecodedbarcd = strdecodedbarcd & ",Code 128"
                        End If
                    ElseIf val.Trim = 131072 Then
                        If strdecodedbarcd = "" Then
                            strdecodedbarcd = "EAN 8"
                        Else : strdecodedbarcd = strdecodedbarcd & ",EAN 8"
                        End If
                    ElseIf val.Trim = 32768 Then
                        If strdecodedbarcd = "" Then
                            strdecodedbarcd = "EAN 13"
                        Else : strdecodedbarcd = strdecodedbarcd & ",EAN 13"
                        End If
                    ElseIf val.Trim = 65536 Then
                        If strdecodedbarcd = "" Then
                            strdecodedbarcd = "UPC Version A"
                        Else : strdecodedbarcd = strdecodedbarcd & ",UPC Version A"
                        End If
                    ElseIf val.Trim = 262144 Then
                        If strdecodedbarcd = "" Then
                            strdecodedbarcd = "UPC Version E"
                        Else : strdecodedbarcd = strdecodedbarcd & ",UPC Version E"
                        End If
                    ElseIf val.Trim = 1048576 Then
                        If strdecodedbarcd = "" Then
                            strdecodedbarcd = "ADD 2"
                        Else : strdecodedbarcd = strdecodedbarcd & ",ADD 2"
                        End If
                    ElseIf val.Trim = 524288 Then
                        If strdecodedbarcd = "" Then
                            strdecodedbarcd = "ADD 5"
                        Else : strdecodedbarcd = strdecodedbarcd & ",ADD 5"
                        End If
                    End If
                Next


                Return strdecodedbarcd
            End If
        Catch ex As Exception
            WriteLogError(0, ex)
        End Try
    End Function


    ''' <summary>
    ''' Simulates an F4 keypress with SendKeys; the key goes to whichever control has the keyboard
    ''' focus.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs)

        Try

            SendKeys.Send("{F4}")

        Catch ex As Exception

            WriteLogError(0, ex)

        End Try
    End Sub
    ''' <summary>
    ''' An argument of 0 hides the pan, zoom and area-selection buttons, and any other value shows
    ''' all three.
    ''' </summary>
    Private Sub visible_invisible_navigationbar(ByVal i As Integer)

        Try

            If i = 0 Then
                tbtnpan.Visibility = BarItemVisibility.Never
                tbtnZoom.Visibility = BarItemVisibility.Never
                tbtnAreaSelection.Visibility = BarItemVisibility.Never

            Else
                tbtnpan.Visibility = BarItemVisibility.Always
                tbtnZoom.Visibility = BarItemVisibility.Always
                tbtnAreaSelection.Visibility = BarItemVisibility.Always


            End If
        Catch ex As Exception
            WriteLogError(0, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the highlight colour to yellow with alpha 100 of 255, so highlighted areas stay
    ''' see-through, then arms highlight mode. For a bitonal image the user must first confirm
    ''' message A237. Answering No exits before the highlight flags or mouse mode change, although
    ''' clr already holds yellow by then.
    ''' </summary>
    Private Sub popyellow_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles popyellow.ItemClick
        Try
            clr = Color.FromArgb(100, Color.Yellow.R, Color.Yellow.G, Color.Yellow.B)
            PopupMenu7.HidePopup()
            If oGdPictureImaging.IsBitonal(Main_image_id) = True = True Then
                ' Processes pending window messages before the modal question opens.
                Application.DoEvents()
                If XtraMessageBox.Show(Me, Message("A237"), strDVTitleClient, Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

            End If
            ' Highlight and stamp are kept exclusive: turning highlight on clears the stamp flag,
            ' so code reading these flags sees a single active mode.
            blnhighlight = True
            blnstamp = False

            tbtnHighlight.LargeGlyph = My.Resources.highlight_yellow

            ' Area selection lets the user drag a rectangle on the viewer; the flags set above
            ' mark that rectangle as a highlight.
            GdViewer1.MouseMode = GdPicture10.ViewerMouseMode.MouseModeAreaSelection
        Catch ex As Exception
            WriteLogError(0, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the yellow handler, but with lime green at alpha 100. The glyph, flags and
    ''' mouse mode end in the same state.
    ''' </summary>
    Private Sub popgreen_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles popgreen.ItemClick
        Try

            clr = Color.FromArgb(100, Color.Lime.R, Color.Lime.G, Color.Lime.B)
            PopupMenu7.HidePopup()
            If oGdPictureImaging.IsBitonal(Main_image_id) = True Then
                Application.DoEvents()
                If XtraMessageBox.Show(Me, Message("A237"), strDVTitleClient, Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub
            End If
            tbtnHighlight.LargeGlyph = My.Resources.highlight_green
            blnhighlight = True
            blnstamp = False
            GdViewer1.MouseMode = GdPicture10.ViewerMouseMode.MouseModeAreaSelection

        Catch ex As Exception
            WriteLogError(0, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rotates pages 90° counterclockwise (Rotate270FlipNone is 270° clockwise). With page view
    ''' checked, only the page in the viewer is rotated in memory and saved through
    ''' ShowPageAfterChanges. Otherwise every page selected in sylaLin is loaded from disk, rotated
    ''' and saved to a new file. The outer Finally closes the wait dialog and restores the cursor on
    ''' every exit, including the early Exit Sub.
    ''' </summary>
    Private Sub tbtnRotateleft_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnRotateleft.ItemClick
        Try
            Try
                WaitDialogFrm("", Me)
                WaitCursor()

                If tbtnPageView.Checked = True Then 'adds rotated page as new page at current location
                    Dim imgpageidarr As New ArrayList
                    ' Rotates the shared image in place, so the save done by ShowPageAfterChanges
                    ' below writes the rotated pixels.
                    oGdPictureImaging.Rotate(Main_image_id, RotateFlipType.Rotate270FlipNone)
                    GdViewer1.DisplayFromGdPictureImage(Main_image_id)
                    Dim dr As DataRow = dtChanges.NewRow()
                    ' pkChangeid is advanced, so each action gets a PKID one above the last; for
                    ' example, 7 becomes 8 for this row.
                    dr("PKID") = pkChangeid + 1
                    pkChangeid = pkChangeid + 1
                    dr("ACTIONID") = ActionId.RotateLeft
                    ' VIEWMODE 1 marks a change made in page view; the multi-page path writes 0.
                    dr("VIEWMODE") = 1
                    dr("DSNAME") = "Scannerxml_" & dscounter & ".xml"
                    dr("UNDOFLAG") = 0
                    ' Read before ShowPageAfterChanges replaces strCurrentfilename, so the row
                    ' holds the file name the page had before this rotation.
                    dr("CURRENT_PAGENAME") = strCurrentfilename
                    dr("PAGEID") = iCurrtentPageID
                    dr("ACTION NAME") = My.Resources.Scanner_dtchanges_act_rotateleft
                    dtChanges.Rows.Add(dr)
                    dtChanges.AcceptChanges()
                    ' Writes the rotated image to the next numbered file and points the page's
                    ' CHILD row at it.
                    ShowPageAfterChanges()
                    imgpageidarr.Add(iCurrtentPageID)
                    ' UpdateImage takes a list of page ids; here the list holds only the current
                    ' page.
                    sylaLin.UpdateImage(imgpageidarr)
                    SetBlns()
                    tbtnUndo.Enabled = True
                Else 'replaces current page with rotated page
                    Dim strFileName As String
                    Dim pageid As Integer
                    Dim curcheckedArrayList As New ArrayList()
                    Dim PageDetailsCollection As New ArrayList()
                    ' Each item is a DVViewer.PageDetails that supplies the page's FileName and
                    ' PageId.
                    PageDetailsCollection = sylaLin.GetSelectedPageInfo
                    Dim i As Integer = 0

                    If (PageDetailsCollection.Count > 0) Then
                        ' One PKID is shared by every row of this batch, so the pages rotated
                        ' together are recorded as one action.
                        pkChangeid = pkChangeid + 1

                    Else
                        ' With nothing selected, no row is written; Exit Sub still runs the outer
                        ' Finally.
                        Exit Sub

                    End If

                    While i < PageDetailsCollection.Count

                        Dim currentPageDetails = New DVViewer.PageDetails
                        currentPageDetails = PageDetailsCollection.Item(i)
                        strFileName = currentPageDetails.FileName
                        pageid = currentPageDetails.PageId

                        Dim dr As DataRow = dtChanges.NewRow()
                        dr("PKID") = pkChangeid
                        dr("ACTIONID") = ActionId.RotateLeft
                        dr("VIEWMODE") = 0
                        dr("DSNAME") = "Scannerxml_" & dscounter & ".xml"
                        dr("UNDOFLAG") = 0
                        dr("CURRENT_PAGENAME") = strFileName
                        dr("PAGEID") = pageid
                        dr("ACTION NAME") = My.Resources.Scanner_dtchanges_act_rotateleft
                        dtChanges.Rows.Add(dr)
                        dtChanges.AcceptChanges()

                        ' Loads the page file into a new GdPicture handle, separate from
                        ' Main_image_id; a handle of 0 means the load failed.
                        Dim pageIDForRotate As Integer = oGdPictureImaging.CreateGdPictureImageFromFile(strFileName)
                        If pageIDForRotate = 0 Then
                            ' The failed page's row is removed and the loop stops. Pages already
                            ' handled keep their rotation and are still refreshed, committed and
                            ' serialised after the loop.
                            dtChanges.Rows.Remove(dr)
                            Exit While
                        End If

                        oGdPictureImaging.Rotate(pageIDForRotate, RotateFlipType.Rotate270FlipNone)
                        Dim strrefsuffix As String
                        ' A file name starting with "_" has no version yet. Its first rotated copy
                        ' is named Etmpscan0 and placed in a folder named after the page id under
                        ' strScanFolderName, which is created here if it is missing.
                        If strFileName.Substring(strFileName.LastIndexOf("\") + 1).StartsWith("_") Then
                            strrefsuffix = "Etmpscan0"
                            System.IO.Directory.CreateDirectory(strScanFolderName & pageid)
                        Else


                            ' Otherwise the name is read as "Etmpscan" plus a counter. The 8
                            ' prefix characters are skipped and the digits up to the first dot are
                            ' incremented, so Etmpscan0.tif leads to Etmpscan1 and Etmpscan12.png
                            ' to Etmpscan13. A name that does not fit this pattern throws here,
                            ' and the Catch logs it and ends the action.
                            Dim pos As Integer = System.IO.Path.GetFileName(strFileName).IndexOf(".")
                            Dim intnext As Integer = CInt(System.IO.Path.GetFileName(strFileName).Substring(8, pos - 8)) + 1
                            strrefsuffix = String.Format("Etmpscan{0}", intnext)
                        End If

                        ' The output format follows the old file's extension. A file with none of
                        ' the four extensions is not saved, and its CHILD row keeps the old name.
                        If strFileName.ToLower(Cl_En).EndsWith("tif") = True Then

                            strFileName = strScanFolderName & pageid & "\" & strrefsuffix & ".tif"


                            ' icompression 0 and 1 both save with LZW compression; 2 saves the
                            ' TIFF with JPEG compression.
                            If icompression = 0 Then
                                oGdPictureImaging.SaveAsTIFF(pageIDForRotate, strScanFolderName & pageid & "\" & strrefsuffix & ".tif", GdPicture10.TiffCompression.TiffCompressionLZW)
                            ElseIf icompression = 1 Then
                                oGdPictureImaging.SaveAsTIFF(pageIDForRotate, strScanFolderName & pageid & "\" & strrefsuffix & ".tif", GdPicture10.TiffCompression.TiffCompressionLZW)
                            ElseIf icompression = 2 Then
                                oGdPictureImaging.SaveAsTIFF(pageIDForRotate, strScanFolderName & pageid & "\" & strrefsuffix & ".tif", GdPicture10.TiffCompression.TiffCompressionJPEG)
                            End If

                        ElseIf strFileName.ToLower(Cl_En).EndsWith("jpg") = True Then

                            strFileName = strScanFolderName & pageid & "\" & strrefsuffix & ".jpg"
                            oGdPictureImaging.SaveAsJPEG(pageIDForRotate, strScanFolderName & pageid & "\" & strrefsuffix & ".jpg")
                        ElseIf strFileName.ToLower(Cl_En).EndsWith("bmp") = True Then
                            strFileName = strScanFolderName & pageid & "\" & strrefsuffix & ".bmp"
                            oGdPictureImaging.SaveAsBMP(pageIDForRotate, strScanFolderName & pageid & "\" & strrefsuffix & ".bmp")
                        ElseIf strFileName.ToLower(Cl_En).EndsWith("png") = True Then
                            strFileName = strScanFolderName & pageid & "\" & strrefsuffix & ".png"
                            oGdPictureImaging.SaveAsPNG(pageIDForRotate, strScanFolderName & pageid & "\" & strrefsuffix & ".png")
                        End If

                        ' Rows.Find searches the CHILD table's primary key, so that key must be
                        ' the page id.
                        Dim curdrow As DataRow = dsscan.Tables("CHILD").Rows.Find(currentPageDetails.PageId)
                        curdrow("FILENAME") = strFileName
                        ' Each loop pass releases the handle it loaded once the new file is
                        ' written.
                        oGdPictureImaging.ReleaseGdPictureImage(pageIDForRotate)

                        i = i + 1
                        ' Only pages that finished are listed, so UpdateImage refreshes exactly
                        ' those.
                        curcheckedArrayList.Add(currentPageDetails.PageId)
                    End While
                    ' The changed pages are refreshed in sylaLin, then the CHILD edits are
                    ' committed and written out by SerialiseDataset.
                    sylaLin.UpdateImage(curcheckedArrayList)
                    dsscan.Tables("CHILD").AcceptChanges()
                    SerialiseDataset()
                    tbtnUndo.Enabled = True
                End If
            Catch ex As Exception
                WriteLogError(0, ex)
            End Try
        Finally
            ' Forces a garbage collection after the full-image work, before OptimizeMemory runs.
            GC.Collect()
            OptimizeMemory()
            WaitDialogFormClose(False)
            DefaultCursorSB()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the larger side and multiplies the other by 1.5. For example, 800×600 gives 800×900
    ''' and 600×800 gives 900×800; equal sides take the second branch, so 400×400 gives 600×400. The
    ''' Double product is rounded into the Integer (1.5×333 = 499.5 becomes 500). An overflow is
    ''' logged and an empty Size is returned.
    ''' </summary>
    Private Function maintain_aspectratio(ByVal wd As Integer, ByVal ht As Integer) As System.Drawing.Size

        Dim hei As Integer
        Dim wid As Integer
        Dim actual_ar As Double = 1.5
        Dim aspectratio As Size

        Try
            If wd > ht Then
                wid = wd
                hei = actual_ar * ht
            Else
                hei = ht
                wid = actual_ar * wd
            End If

            aspectratio = New Size(wid, hei)
        Catch ex As Exception
            WriteLogError(0, ex)
        End Try
        Return aspectratio

    End Function
    ''' <summary>
    ''' Saves Main_image_id, which the caller has already changed, as the next version of the
    ''' current page and repoints strCurrentfilename and the page's CHILD row at it. Names follow
    ''' the rotate loops' scheme: Etmpscan0 in a new page-id folder for names starting with "_",
    ''' otherwise the counter after "Etmpscan" plus one. The previous file is left untouched. CHILD
    ''' changes are accepted but not serialised, and iundocntr counts one more step.
    ''' </summary>
    Private Sub ShowPageAfterChanges()
        Try
            Dim strrefsuffix As String
            If strCurrentfilename.Substring(strCurrentfilename.LastIndexOf("\") + 1).StartsWith("_") Then
                strrefsuffix = "Etmpscan0"
                System.IO.Directory.CreateDirectory(strScanFolderName & iCurrtentPageID)
            Else
                Dim pos As Integer = System.IO.Path.GetFileName(strCurrentfilename).IndexOf(".")
                Dim intnext As Integer = CInt(System.IO.Path.GetFileName(strCurrentfilename).Substring(8, pos - 8)) + 1
                strrefsuffix = String.Format("Etmpscan{0}", intnext)
            End If


            ' Follows the same extension and icompression rules as the rotate loops. With an
            ' unmatched extension nothing is saved and strCurrentfilename stays as it was.
            If strCurrentfilename.ToLower(Cl_En).EndsWith("tif") = True Then

                strCurrentfilename = strScanFolderName & iCurrtentPageID & "\" & strrefsuffix & ".tif"
                If icompression = 0 Then
                    oGdPictureImaging.SaveAsTIFF(Main_image_id, strScanFolderName & iCurrtentPageID & "\" & strrefsuffix & ".tif", GdPicture10.TiffCompression.TiffCompressionLZW)
                ElseIf icompression = 1 Then
                    oGdPictureImaging.SaveAsTIFF(Main_image_id, strScanFolderName & iCurrtentPageID & "\" & strrefsuffix & ".tif", GdPicture10.TiffCompression.TiffCompressionLZW)
                ElseIf icompression = 2 Then
                    oGdPictureImaging.SaveAsTIFF(Main_image_id, strScanFolderName & iCurrtentPageID & "\" & strrefsuffix & ".tif", GdPicture10.TiffCompression.TiffCompressionJPEG)
                End If
            ElseIf strCurrentfilename.ToLower(Cl_En).EndsWith("jpg") = True Then
                strCurrentfilename = strScanFolderName & iCurrtentPageID & "\" & strrefsuffix & ".jpg"
                oGdPictureImaging.SaveAsJPEG(Main_image_id, strScanFolderName & iCurrtentPageID & "\" & strrefsuffix & ".jpg")
            ElseIf strCurrentfilename.ToLower(Cl_En).EndsWith("bmp") = True Then
                strCurrentfilename = strScanFolderName & iCurrtentPageID & "\" & strrefsuffix & ".bmp"
                oGdPictureImaging.SaveAsBMP(Main_image_id, strScanFolderName & iCurrtentPageID & "\" & strrefsuffix & ".bmp")
            ElseIf strCurrentfilename.ToLower(Cl_En).EndsWith("png") = True Then
                strCurrentfilename = strScanFolderName & iCurrtentPageID & "\" & strrefsuffix & ".png"
                oGdPictureImaging.SaveAsPNG(Main_image_id, strScanFolderName & iCurrtentPageID & "\" & strrefsuffix & ".png")
            End If

            ' Looks the page up by the CHILD table's primary key, which must be the page id.
            Dim curdrow As DataRow = dsscan.Tables("CHILD").Rows.Find(iCurrtentPageID)
            curdrow("FILENAME") = strCurrentfilename

            dsscan.Tables("CHILD").AcceptChanges()
            iundocntr = iundocntr + 1
            tbtnUndo.Enabled = True
        Catch ex As Exception
            WriteLogError(0, ex)
        Finally
            ' OptimizeMemory runs whether or not the save succeeded.
            OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the left-rotate handler, but uses Rotate90FlipNone (90° clockwise) and
    ''' ActionId.RotateRight. Here the change rows are added without AcceptChanges, no garbage
    ''' collection is forced, and OptimizeMemory runs only when no exception reaches the Catch. The
    ''' Finally still closes the wait dialog and resets the cursor on every exit.
    ''' </summary>
    Private Sub tbtnRotateright_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnRotateright.ItemClick

        Try
            Try
                WaitDialogFrm("", Me)
                WaitCursor()
                If tbtnPageView.Checked = True Then 'adds rotated page as new page at current location
                    Dim imgpageidarr As New ArrayList
                    oGdPictureImaging.Rotate(Main_image_id, RotateFlipType.Rotate90FlipNone)
                    GdViewer1.DisplayFromGdPictureImage(Main_image_id)
                    Dim dr As DataRow = dtChanges.NewRow()
                    ' The new PKID is one above the last action's.
                    dr("PKID") = pkChangeid + 1
                    pkChangeid = pkChangeid + 1
                    dr("ACTIONID") = ActionId.RotateRight
                    dr("VIEWMODE") = 1
                    dr("DSNAME") = "Scannerxml_" & dscounter & ".xml"
                    dr("UNDOFLAG") = 0
                    ' Recorded before ShowPageAfterChanges renames the current file, so it names
                    ' the pre-rotation file.
                    dr("CURRENT_PAGENAME") = strCurrentfilename
                    dr("PAGEID") = iCurrtentPageID
                    dr("ACTION NAME") = My.Resources.Scanner_dtchanges_act_rotateright
                    dtChanges.Rows.Add(dr)
                    ShowPageAfterChanges()
                    imgpageidarr.Add(iCurrtentPageID)
                    sylaLin.UpdateImage(imgpageidarr)
                    SetBlns()
                    tbtnUndo.Enabled = True
                Else 'replaces current page with rotated page
                    Dim strFileName As String
                    Dim pageid As Integer
                    Dim curcheckedArrayList As New ArrayList()
                    Dim PageDetailsCollection As New ArrayList()
                    PageDetailsCollection = sylaLin.GetSelectedPageInfo
                    Dim i As Integer = 0

                    If (PageDetailsCollection.Count > 0) Then
                        ' All rows of this batch share this single PKID.
                        pkChangeid = pkChangeid + 1

                    Else
                        ' Exit Sub with no selection still runs the Finally block.
                        Exit Sub

                    End If
                    While i < PageDetailsCollection.Count

                        Dim currentPageDetails As DVViewer.PageDetails = PageDetailsCollection.Item(i)
                        strFileName = currentPageDetails.FileName
                        pageid = currentPageDetails.PageId

                        Dim dr As DataRow = dtChanges.NewRow()
                        dr("PKID") = pkChangeid
                        dr("ACTIONID") = ActionId.RotateRight
                        dr("VIEWMODE") = 0
                        dr("DSNAME") = "Scannerxml_" & dscounter & ".xml"
                        dr("UNDOFLAG") = 0
                        dr("CURRENT_PAGENAME") = strFileName
                        dr("PAGEID") = pageid
                        dr("ACTION NAME") = My.Resources.Scanner_dtchanges_act_rotateright
                        dtChanges.Rows.Add(dr)


                        ' A zero handle means the file could not be loaded; its row is dropped and
                        ' the pages already rotated are kept.
                        Dim pageIDForRotate As Integer = oGdPictureImaging.CreateGdPictureImageFromFile(strFileName)

                        If pageIDForRotate = 0 Then
                            dtChanges.Rows.Remove(dr)
                            Exit While
                        End If

                        oGdPictureImaging.Rotate(pageIDForRotate, RotateFlipType.Rotate90FlipNone)
                        Dim strrefsuffix As String
                        ' Uses the same versioning as the left rotate: Etmpscan0 in a new page-id
                        ' folder for "_" names, otherwise the parsed counter plus one.
                        If strFileName.Substring(strFileName.LastIndexOf("\") + 1).StartsWith("_") Then
                            strrefsuffix = "Etmpscan0"
                            System.IO.Directory.CreateDirectory(strScanFolderName & pageid)

                        Else
                            Dim pos As Integer = System.IO.Path.GetFileName(strFileName).IndexOf(".")
                            Dim intnext As Integer = CInt(System.IO.Path.GetFileName(strFileName).Substring(8, pos - 8)) + 1
                            strrefsuffix = String.Format("Etmpscan{0}", intnext)
                        End If

                        ' The old extension picks the save format; an unmatched extension leaves
                        ' the file unsaved and the CHILD row unchanged.
                        If strFileName.ToLower(Cl_En).EndsWith("tif") = True Then

                            strFileName = strScanFolderName & pageid & "\" & strrefsuffix & ".tif"

                            If icompression = 0 Then
                                oGdPictureImaging.SaveAsTIFF(pageIDForRotate, strScanFolderName & pageid & "\" & strrefsuffix & ".tif", GdPicture10.TiffCompression.TiffCompressionLZW)
                            ElseIf icompression = 1 Then
                                oGdPictureImaging.SaveAsTIFF(pageIDForRotate, strScanFolderName & pageid & "\" & strrefsuffix & ".tif", GdPicture10.TiffCompression.TiffCompressionLZW)
                            ElseIf icompression = 2 Then
                                oGdPictureImaging.SaveAsTIFF(pageIDForRotate, strScanFolderName & pageid & "\" & strrefsuffix & ".tif", GdPicture10.TiffCompression.TiffCompressionJPEG)
                            End If
                        ElseIf strFileName.ToLower(Cl_En).EndsWith("jpg") = True Then

                            strFileName = strScanFolderName & pageid & "\" & strrefsuffix & ".jpg"

                            oGdPictureImaging.SaveAsJPEG(pageIDForRotate, strScanFolderName & pageid & "\" & strrefsuffix & ".jpg")
                        ElseIf strFileName.ToLower(Cl_En).EndsWith("bmp") = True Then
                            strFileName = strScanFolderName & pageid & "\" & strrefsuffix & ".bmp"
                            oGdPictureImaging.SaveAsBMP(pageIDForRotate, strScanFolderName & pageid & "\" & strrefsuffix & ".bmp")
                        ElseIf strFileName.ToLower(Cl_En).EndsWith("png") = True Then
                            strFileName = strScanFolderName & pageid & "\" & strrefsuffix & ".png"
                            oGdPictureImaging.SaveAsPNG(pageIDForRotate, strScanFolderName & pageid & "\" & strrefsuffix & ".png")
                        End If

                        ' Rows.Find relies on the page id being the CHILD table's primary key.
                        Dim curdrow As DataRow = dsscan.Tables("CHILD").Rows.Find(currentPageDetails.PageId)
                        curdrow("FILENAME") = strFileName
                        oGdPictureImaging.ReleaseGdPictureImage(pageIDForRotate)

                        i = i + 1
                        ' Only pages that completed the save are passed on to UpdateImage.
                        curcheckedArrayList.Add(pageid)
                    End While
                    ' Refreshes the completed pages, then commits and serialises the CHILD table.
                    sylaLin.UpdateImage(curcheckedArrayList)
                    dsscan.Tables("CHILD").AcceptChanges()
                    SerialiseDataset()
                    tbtnUndo.Enabled = True
                End If
                ' Sits inside the Try, so it is skipped when an exception is logged.
                OptimizeMemory()
            Catch ex As Exception
                WriteLogError(0, ex)
            End Try
        Finally
            WaitDialogFormClose(False)
            DefaultCursorSB()
        End Try

    End Sub



End Class
