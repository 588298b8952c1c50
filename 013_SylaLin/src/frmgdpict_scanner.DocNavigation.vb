' Validates scanned-document names and required properties, maps the chosen output format to a
' file extension, and moves the viewer between scanned documents. The navigation routines share
' form state. They move the sylaLin viewer's focus and read the focused page's file, id and
' document page count from it. They then free the GdPicture image held in Main_image_id, load and
' show the new page, and refresh the document and page captions and the prev/next buttons. The
' MASTER table of dsscan supplies the document count shown in captions, and every routine logs
' exceptions instead of throwing them.
Imports GdPicture10.GdPictureImaging
Imports GalbeRio.ModMain
Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports GdPicture10
Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Returns True only when the top file name and every selected document pass all checks. On the
    ''' first failure it shows a message, focuses the offending control or document page and stops.
    ''' If an exception is logged, the function ends without assignment, so it returns False.
    ''' </summary>
    Private Function ChkParameters(ByVal sender As Object, Optional ByVal arrdocid As ArrayList = Nothing) As Boolean
        Try
            Dim dr As DataRow
            ' The top file name is checked first, so a bad name there stops validation before any
            ' document is examined.
            If mrusim_filename.Text = "" Then
                XtraMessageBox.Show(Message("A71"), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ChkParameters = False
                mrusim_filename.Focus()
                Exit Function
            ElseIf Checkstring(mrusim_filename.Text, "/\:*?<>|""") Or mrusim_filename.Text.Trim.StartsWith(".") Then
                XtraMessageBox.Show(Message("A62") & vbNewLine & "\/:*?<>|"" ", GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ChkParameters = False
                mrusim_filename.Focus()
                Exit Function
            ElseIf mrusim_filename.Text.Trim.Length >= 100 Then
                XtraMessageBox.Show(Me, Message("A258"), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ChkParameters = False
                mrusim_filename.Focus()
                Exit Function
            End If
            Dim dtf As DataTable = PropProfSim.dsFl_Prof.Tables("FILEDETAILS")
            Dim dtp As DataTable = PropProfSim.dsFl_Prof.Tables("PROPERTIES")
            ' With no list supplied, the list is empty, so no document rows are checked and only
            ' the top file name is validated.
            If arrdocid Is Nothing Then arrdocid = New ArrayList
            For Each dr In dtf.Rows
                ' ArrayList.Contains compares boxed values with Equals, so callers must store
                ' Integer ids. A Long or String 5 would not match DOCID 5.
                If arrdocid.Contains(CInt(dr.Item("DOCID"))) Then
                    ' DBNull.ToString gives an empty string, so a null NAME is treated as missing.
                    If dr.Item("NAME").ToString = "" Then
                        XtraMessageBox.Show(Message("A71"), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ChkParameters = False
                        sylaLin.SetPageFocus(CInt(dr.Item("DOCID")), 0)
                        Exit Function
                    End If
                    If Checkstring(dr.Item("NAME").ToString.Trim, "/\:*?<>|""") Or dr.Item("NAME").ToString.Trim.StartsWith(".") Then
                        XtraMessageBox.Show(Me, Message("A62") & vbNewLine & "\/:*?<>|"" ", GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ChkParameters = False
                        sylaLin.SetPageFocus(CInt(dr.Item("DOCID")), 0)
                        Exit Function
                    End If
                    ' Unlike the top file name, this 150-character limit is applied to the
                    ' untrimmed name.
                    If dr.Item("NAME").ToString.Length >= 150 Then
                        XtraMessageBox.Show(Me, Message("A258"), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ChkParameters = False
                        sylaLin.SetPageFocus(CInt(dr.Item("DOCID")), 0)
                        Exit Function
                    End If
                End If
            Next
            ' Sorting the default view only affects controls bound to that view. The query below
            ' sets its own order by DOCID, so the first failing document in DOCID order gets
            ' focus.
            dtp.DefaultView.Sort = "DOCID ASC"
            Dim query = From n In dtp Select n Order By n.Item("DOCID")
            For Each dtro In query
                If arrdocid.Contains(CInt(dtro.Item("DOCID"))) Then
                    ' REQUIREDFIELD is compared as text, and a Boolean column renders as "True". A
                    ' null PROPERTYVALUE renders as empty and also fails.
                    If dtro.Item("REQUIREDFIELD").ToString = "True" And dtro.Item("PROPERTYVALUE").ToString = "" Then
                        XtraMessageBox.Show(Message("A73"), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ChkParameters = False
                        sylaLin.SetDocumentFocus(CInt(dtro.Item("DOCID")))
                        Exit Function
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Any, ex)
        End Try
    End Function


    ''' <summary>
    ''' Sets the shared field ext from the first format tag found in strfileformat and returns it.
    ''' If nothing matches, ext keeps its previous value. If an exception is logged, the function
    ''' returns Nothing.
    ''' </summary>
    Private Function getExtension() As String
        Dim compTiff As GdPicture10.TiffCompression
        Dim KeepIndex As Integer = 0
        Try
            ' The checks run in order, so a format string containing both ".PDF" and ".PNG" yields
            ' ".PDF".
            If strfileformat.ToUpper(Cl_En).Contains(".PDF") Then
                ext = ".PDF"
            ElseIf strfileformat.ToUpper(Cl_En).Contains(".TIFF") Or strfileformat.ToUpper(Cl_En).Contains(".TIF") Then
                ext = ".TIF"
            ElseIf strfileformat.ToUpper(Cl_En).Contains(".PNG") Then
                ext = ".PNG"
            ElseIf strfileformat.ToUpper(Cl_En).Contains(".JPG") Then
                ext = ".JPG"
            ElseIf strfileformat.ToUpper(Cl_En).Contains(".BMP") Then
                ext = ".BMP"
            End If
            Return ext
        Catch ex As Exception
            WriteLogError(LogLocation.Any, ex)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Appends five rows to MASTER and five to CHILD, with ids 0 to 4. It shows a message box with
    ''' the DOCID of each CHILD row whose ORDERID is 1 or 2, so it shows "1" and then "2". It always
    ''' returns Nothing.
    ''' </summary>
    Private Function testinglinq() As Object
        Dim docidorderar As New ArrayList
        Try
            docidorderar.Add(1)
            docidorderar.Add(2)
            Dim row As DataRow
            For index = 0 To 4
                row = dsscan.Tables("MASTER").NewRow
                row("DOCID") = index
                row("DOCNAME") = "Document1-" & CStr(index)
                row("ORDERID") = index
                dsscan.Tables("MASTER").Rows.Add(row)
            Next
            For index1 = 0 To 4
                row = dsscan.Tables("CHILD").NewRow
                row("PAGEID") = index1
                row("DOCID") = index1
                row("ORDERID") = index1
                row("FILENAME") = index1
                dsscan.Tables("CHILD").Rows.Add(row)
            Next
            Dim id As IEnumerator = docidorderar.GetEnumerator
            ' Contains works here because the list holds Integer values and ORDERID is converted
            ' with CInt before the comparison.
            Dim query = From N In dsscan.Tables("CHILD") Where docidorderar.Contains(CInt(N.Item("ORDERID"))) Select N
            For Each dtro In query
                MessageBox.Show(CStr(dtro.Item("DOCID")))
            Next
            Dim query1 = From N In dsscan.Tables("MASTER")
                         Join DOCID In docidorderar On N.Item("DOCID") Equals DOCID
                         Select N
            Return Nothing
        Catch ex As Exception
            WriteLogError(LogLocation.Any, ex)
            Exit Function
        End Try
    End Function
#Region "navigation"
    ''' <summary>
    ''' Focuses the first page of the current document and reloads it. Unlike NextDoc, it does not
    ''' check for an empty MASTER table, update bstDoc1 or scroll the document list.
    ''' </summary>
    Private Sub NextDoc1()
        Try

            sylaLin.MovePosition(DVImageViewer.DVViewer.MoveTo.DocumentFirst)
            Dim Doc_ID As Integer = sylaLin.GetFocusedDocInfo.DocId
            iCrntDoc = CurrentDocIndx(Doc_ID)
            Dim iCount As Integer = dsscan.Tables("MASTER").Rows.Count
            bstDoc.Caption = My.Resources.Scanner_bstDoc_Caption & " " & iCrntDoc & "/" & iCount
            iDoc_CrntPg = 1

            ' An id of 0 means no image is held. Any other id is freed before the handle is
            ' overwritten, so the old image is released before the next one is loaded.
            If Not Main_image_id = 0 Then oGdPictureImaging.ReleaseGdPictureImage(Main_image_id)

            strCurrentfilename = sylaLin.GetFocusedPageInfo.FileName
            iCurrtentPageID = sylaLin.GetFocusedPageInfo.PageId
            iDocPageCount = sylaLin.GetFocusedDocumentPageCount
            Main_image_id = oGdPictureImaging.CreateGdPictureImageFromFile(strCurrentfilename)
            ' A failed load leaves Main_image_id at 0, and the viewer keeps showing its previous
            ' content.
            If Not Main_image_id = 0 Then GdViewer1.DisplayFromGdPictureImage(Main_image_id)

            tbstPageno.Caption = My.Resources.App_Page & ": " & "1" & "/" & iDocPageCount
            enable_Disable_prevNext()
            Exit Sub
        Catch ex As Exception
            WriteLogError(LogLocation.Any, ex)
        End Try
    End Sub
    ''' <summary>
    ''' When blnmovedocposition is True, it first moves the focused document to the next position in
    ''' sylaLin's order. It then reloads that document's first page. With False, it only refreshes
    ''' the display for the currently focused document.
    ''' </summary>
    Private Sub NextDoc(ByVal blnmovedocposition As Boolean)
        Try
            ' With no documents there is nothing to focus, so the display and captions are left
            ' unchanged.
            If dsscan.Tables("MASTER").Rows.Count = 0 Then Exit Sub
            If blnmovedocposition Then sylaLin.MoveDocumentPosition(DVImageViewer.DVViewer.MoveTo.DocumentNext)
            ResetTrackers()
            ' Navigation always lands on page 1 of the focused document, which is why iDoc_CrntPg
            ' and the page caption are reset to 1.
            sylaLin.MovePosition(DVImageViewer.DVViewer.MoveTo.DocumentFirst)
            Dim Doc_ID As Integer = sylaLin.GetFocusedDocInfo.DocId
            ' The caption shows iCrntDoc against the MASTER row count, so the third of five
            ' documents reads "… 3/5".
            iCrntDoc = CurrentDocIndx(Doc_ID)
            Dim iCount As Integer = dsscan.Tables("MASTER").Rows.Count
            bstDoc.Caption = My.Resources.Scanner_bstDoc_Caption & " " & iCrntDoc & "/" & iCount
            bstDoc1.Caption = My.Resources.Scanner_bstDoc_Caption & " " & iCrntDoc & "/" & iCount
            iDoc_CrntPg = 1

            If Not Main_image_id = 0 Then oGdPictureImaging.ReleaseGdPictureImage(Main_image_id)

            strCurrentfilename = sylaLin.GetFocusedPageInfo.FileName
            iCurrtentPageID = sylaLin.GetFocusedPageInfo.PageId
            iDocPageCount = sylaLin.GetFocusedDocumentPageCount
            Main_image_id = oGdPictureImaging.CreateGdPictureImageFromFile(strCurrentfilename)
            If Not Main_image_id = 0 Then GdViewer1.DisplayFromGdPictureImage(Main_image_id)

            tbstPageno.Caption = My.Resources.App_Page & ": " & "1" & "/" & iDocPageCount
            enable_Disable_prevNext()
            ' The row index is zero-based while iCrntDoc starts at 1, so document 3 is scrolled to
            ' top row index 2.
            sylaLin.SetTopRowIndex(CShort(iCrntDoc - 1))
            Exit Sub
        Catch ex As Exception
            WriteLogError(LogLocation.Any, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence as NextDoc, except that the optional move sends the focused document to the
    ''' last position.
    ''' </summary>
    Private Sub LastDoc(ByVal blnmovedocposition As Boolean)
        Try
            If dsscan.Tables("MASTER").Rows.Count = 0 Then Exit Sub
            If blnmovedocposition Then sylaLin.MoveDocumentPosition(DVImageViewer.DVViewer.MoveTo.DocumentLast)
            ResetTrackers()
            sylaLin.MovePosition(DVImageViewer.DVViewer.MoveTo.DocumentFirst)
            Dim Doc_ID As Integer = sylaLin.GetFocusedDocInfo.DocId
            iCrntDoc = CurrentDocIndx(Doc_ID)
            Dim iCount As Integer = dsscan.Tables("MASTER").Rows.Count
            bstDoc.Caption = My.Resources.Scanner_bstDoc_Caption & " " & iCrntDoc & "/" & iCount
            bstDoc1.Caption = My.Resources.Scanner_bstDoc_Caption & " " & iCrntDoc & "/" & iCount
            iDoc_CrntPg = 1

            If Not Main_image_id = 0 Then oGdPictureImaging.ReleaseGdPictureImage(Main_image_id)

            strCurrentfilename = sylaLin.GetFocusedPageInfo.FileName
            iCurrtentPageID = sylaLin.GetFocusedPageInfo.PageId
            iDocPageCount = sylaLin.GetFocusedDocumentPageCount
            Main_image_id = oGdPictureImaging.CreateGdPictureImageFromFile(strCurrentfilename)
            If Not Main_image_id = 0 Then GdViewer1.DisplayFromGdPictureImage(Main_image_id)

            tbstPageno.Caption = My.Resources.App_Page & ": " & "1" & "/" & iDocPageCount
            enable_Disable_prevNext()
            sylaLin.SetTopRowIndex(CShort(iCrntDoc - 1))
            Exit Sub
        Catch ex As Exception
            WriteLogError(LogLocation.Any, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence as NextDoc, except that the optional move sends the focused document to the
    ''' first position.
    ''' </summary>
    Private Sub FirstDoc(ByVal blnmovedocposition As Boolean)
        Try
            If dsscan.Tables("MASTER").Rows.Count = 0 Then Exit Sub
            If blnmovedocposition Then sylaLin.MoveDocumentPosition(DVImageViewer.DVViewer.MoveTo.DocumentFirst)
            ResetTrackers()
            sylaLin.MovePosition(DVImageViewer.DVViewer.MoveTo.DocumentFirst)
            Dim Doc_ID As Integer = sylaLin.GetFocusedDocInfo.DocId
            iCrntDoc = CurrentDocIndx(Doc_ID)
            Dim iCount As Integer = dsscan.Tables("MASTER").Rows.Count
            bstDoc.Caption = My.Resources.Scanner_bstDoc_Caption & " " & iCrntDoc & "/" & iCount
            bstDoc1.Caption = My.Resources.Scanner_bstDoc_Caption & " " & iCrntDoc & "/" & iCount
            iDoc_CrntPg = 1

            If Not Main_image_id = 0 Then oGdPictureImaging.ReleaseGdPictureImage(Main_image_id)

            strCurrentfilename = sylaLin.GetFocusedPageInfo.FileName
            iCurrtentPageID = sylaLin.GetFocusedPageInfo.PageId
            iDocPageCount = sylaLin.GetFocusedDocumentPageCount
            Main_image_id = oGdPictureImaging.CreateGdPictureImageFromFile(strCurrentfilename)
            If Not Main_image_id = 0 Then GdViewer1.DisplayFromGdPictureImage(Main_image_id)

            tbstPageno.Caption = My.Resources.App_Page & ": " & "1" & "/" & iDocPageCount
            enable_Disable_prevNext()
            ' Keeps the focused document's row at the top of the list, for example row 0 when it
            ' is first.
            sylaLin.SetTopRowIndex(CShort(iCrntDoc - 1))
            Exit Sub
        Catch ex As Exception
            WriteLogError(LogLocation.Any, ex)
        End Try
    End Sub
#End Region
End Class
