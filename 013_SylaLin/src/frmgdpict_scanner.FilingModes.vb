' Switches the scanner form between profile-based, regular and append-page filing layouts,
' reapplies scan settings after the scan job dialog closes, and keeps each scanned document's
' name, description and notes in step with its profile properties. Property edits and the
' apply-to-all button both write through PropProfSim.setFiledetailsprofiledata. They then copy the
' resulting NAME from the FILEDETAILS table of PropProfSim.dsFl_Prof into DOCNAME of the matching
' MASTER row of dsscan, and into the viewer through sylaLin.UpdateDocumentName, matching rows by
' DOCID. The blnupdating flag is raised around these write-backs, and a spade character stands in
' for an empty name until it is stripped. GetFileDPI reads image resolutions from one page of a
' PDF through GdPicture.
Imports System.Drawing.Imaging
Imports System.Drawing
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes.Operations
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Controls
Imports System.IO
Imports System.ComponentModel
Imports System.Net.Mail
Imports System.IO.Path
Imports DevExpress.XtraSpreadsheet.Utils
Imports dvFilenameTemplate.dvFileNameTasks
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraSpellChecker
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraEditors.ButtonPanel
Imports DevExpress.XtraWizard

Imports GdPicture10
Imports DVImageViewer.DVViewer
Imports GalbeRio.ModMain
Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declared Variables"

    'These variables are used to track the sim templates description and notes
#End Region

#Region " Controls "
#End Region

#Region " Events at star up"


    ''' <summary>
    ''' Profile-based layout hides the append-page panel and the folder tree with its splitter, and
    ''' shows the profile, file-detail, simple-scan and bottom panels. The scan settings handler
    ''' also calls this directly with e as Nothing, which works because e is not read.
    ''' </summary>
    Private Sub tbtnProfilebasedfiling_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnProfilebasedfiling.ItemClick
        Try
            pnlapndpage.Visible = False
            pnltree.Visible = False
            SplitterControl2.Visible = False
            grpsimprofile.Visible = True
            grpFileDetails.Visible = True
            pnlSimpleScan.Visible = True
            SplitterControl1.Visible = True
            pnlbottom.Visible = True
        Catch ex As Exception
            WriteLogError(LogLocation.System, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Regular filing layout matches profile-based, except that the folder tree and
    ''' SplitterControl2 stay visible. That lets trvLocation supply the target folder used by the
    ''' write-back methods below.
    ''' </summary>
    Private Sub tbtnregularfilling_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnregularfilling.ItemClick
        Try
            pnlapndpage.Visible = False
            pnltree.Visible = True
            SplitterControl2.Visible = True
            SplitterControl1.Visible = True
            grpsimprofile.Visible = True
            grpFileDetails.Visible = True
            pnlSimpleScan.Visible = True
            pnlbottom.Visible = True
        Catch ex As Exception
            WriteLogError(LogLocation.System, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Append-page layout. SplitterControl1, SplitterControl2 and pnlbottom are not touched, so
    ''' they keep whatever visibility the previous mode left.
    ''' </summary>
    Private Sub tbtnApngPage_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnApngPage.ItemClick
        Try
            pnlapndpage.Visible = True
            pnltree.Visible = False
            grpsimprofile.Visible = False
            grpFileDetails.Visible = False
            pnlSimpleScan.Visible = False
        Catch ex As Exception
            WriteLogError(LogLocation.System, ex)
        End Try
    End Sub

    Private Sub tbtnScanSettings_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnScanSettings.ItemClick
        Try
            Dim objSimScanSetting As frmScanJobs
            Dim sSimScanSettingId As String = scansettingid
            ' Opens the scan job editor modally for the current scansettingid. FillScanJobs runs
            ' only after the dialog has closed and been disposed, so the job list reflects any
            ' edits made in it.
            objSimScanSetting = New frmScanJobs(sSimScanSettingId, dsScan_Setting, dtADR, DVImport.MainModule.blnIsAdmin, DVImport.MainModule.strUserId, MainModule.objdb)
            objSimScanSetting.ShowDialog()
            objSimScanSetting.Dispose()
            FillScanJobs()
            ' Looks up the user's default scan setting row by SCAN_SETTING_ID in the refreshed
            ' table; drr is empty when that default is not in the table.
            Dim drr() As DataRow = dsScan_Setting.Tables(0).Select("SCAN_SETTING_ID='" & MainModule.objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.ScanSetting, Nothing) & "'")
            ' Settings are applied when not in append mode, or in append mode only if the default
            ' row scans from SCANNER. For example, append mode with a default whose SCANFROM holds
            ' any other value falls through to the fixed defaults in the Else branch.
            If (blnApndFlg = True AndAlso drr.Count > 0 AndAlso (drr(0)("SCANFROM").ToString = "SCANNER")) Or blnApndFlg = False Then
                If drr.Count > 0 Then
                    SetScannerSettings("Batch", drr(0))
                Else
                    ' With no matching default, the first setting row is used instead. An empty
                    ' table throws here, and the Catch only logs it.
                    SetScannerSettings("Batch", dsScan_Setting.Tables(0).Rows(0))
                End If
                If blnApndFlg = True Then
                Else
                    ' Outside append mode the layout is re-applied. CBool turns the string True
                    ' into regular filing and False into profile-based filing; a string CBool
                    ' cannot parse throws and is logged.
                    If CBool(strfilling_manual) = True Then

                        tbtnregularfilling_ItemClick(tbtnregularfilling, Nothing)
                    Else
                        tbtnProfilebasedfiling_ItemClick(tbtnProfilebasedfiling, Nothing)
                    End If
                End If
            Else
                ' Append mode with a non-scanner default sets fixed control values by index. OCR
                ' is switched on only when strfladrs ends in .PDF, and it is never switched off
                ' here.
                cmbScanMode.SelectedIndex = 0
                cmbPaperSize.SelectedIndex = 2
                cmbQuality.SelectedIndex = 3
                chkDplx.Checked = True
                chkSkpBlnkPg.Checked = True
                If strfladrs.ToUpper(Cl_En).EndsWith(".PDF") Then
                    chkOCR.Checked = True
                End If
                chkScanUI.Checked = False
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.System, ex)
        End Try
    End Sub

#End Region

#Region " Functions  Proc "

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '  Proc Name   : PropProfSim_PropValChanged
    '  Purpose     : This procedure fires when any rows value is being changed.
    '                accepts key filed values from batch control and copyies into 
    '                appropriate grids.
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub PropProfSim_PropValChanged(ByVal irow As Integer, ByVal col As DevExpress.XtraGrid.Columns.GridColumn, ByVal value As Object) Handles PropProfSim.PropValChanged
        Try
            Dim strprop, strval As String
            Dim arr As New ArrayList
            Dim row As DVImageViewer.DVViewer.DocDetails
            Dim strSimfilename As String
            ' dslkp is disposed and recreated on every property change, even when the update below
            ' is skipped.
            If dslkp IsNot Nothing Then
                dslkp.Dispose()
            End If
            dslkp = New DataSet
            If blngridisediting = False Then ' to check whether user is using FNT while editing cell in profGrid

                'ENABLE OR DISABLE FILENAME DESCRIPTION NOTE
                SETLOCKED_FILENAMEDESCNOTE()
                'Update filename,desc,notes to UI and dsscan + focused incr begin
                arr = sylaLin.GetSelectedDocInfo
                ' Only the first selected document, arr(0), is updated. strprop is the PROPERTYID
                ' of the edited grid row.
                If arr Is Nothing = False AndAlso arr.Count > 0 Then

                    row = arr(0)
                    strprop = CStr(PropProfSim.gvProfile.GetRowCellValue(irow, "PROPERTYID"))

                    'MODIFY SIMILAR TEMPLATES PROPERTY
                    If PropProfSim.dtExt_prop.Rows.Count = 0 Then 'code added to modidy simi templates proeprty
                        'MODIFY SIMILAR TEMPLATES PROPERTY
                        If PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLNAME'").Length > 0 Then
                            ' A field is regenerated only when the FORMAT of the first FLNAME
                            ' mapping row contains the edited property id as a substring. Other
                            ' edits leave the file name as it is.
                            If PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLNAME'")(0)("FORMAT").ToString.Contains(strprop) Then

                                ' An empty DocName is passed as the spade placeholder so the
                                ' mapper receives a non-empty value; the placeholder is stripped
                                ' again from the result.
                                strSimfilename = PropProfSim.SetMappedFileName(row.DocId, getExtension, CStr(IIf(row.DocName = "", "♠", row.DocName)), Nothing)
                                ' SetMappedFileName returns the name with the extension appended,
                                ' so the last getExtension.Length characters are cut off before
                                ' the placeholder is removed. For example, a 15-character result
                                ' with a 4-character extension keeps its first 11 characters.
                                mrusim_filename.Text = strSimfilename.Remove(strSimfilename.Length - getExtension.Length).Replace("♠", "")
                            End If
                        End If
                        'MODIFY SIMILAR TEMPLATES DESCRIPTION
                        If PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLDESC'").Length > 0 Then
                            If PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLDESC'")(0)("FORMAT").ToString.Contains(strprop) Then

                                ' The regenerated description is shown in txtSimDesc, and
                                ' strDesciption receives the trimmed version cleaned by
                                ' RemoveUnreadablechrs.
                                txtSimDesc.Text = PropProfSim.SetMappedFileDesc(row.DocId, CStr(IIf(row.DocName = "", "♠", row.DocName)), Nothing).Replace("♠", "")
                                strDesciption = RemoveUnreadablechrs(txtSimDesc.Text.Trim)
                            End If
                        Else
                            ' Without an FLDESC mapping, the typed description goes into
                            ' strDesciption trimmed but without RemoveUnreadablechrs.
                            strDesciption = txtSimDesc.Text.Trim
                        End If


                        'MODIFY SIMILAR TEMPLATES NOTES
                        If PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLNOTE'").Length > 0 Then
                            If PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLNOTE'")(0)("FORMAT").ToString.Contains(strprop) Then

                                strNotes = RemoveUnreadablechrs(PropProfSim.SetMappedDocNotes(row.DocId, CStr(IIf(row.DocName = "", "♠", row.DocName)), Nothing)).Replace("♠", "")

                            End If
                        Else
                            ' Without an FLNOTE mapping, the notes are cleared.
                            strNotes = ""
                        End If

                    ElseIf PropProfSim.dtExt_prop.Rows.Count > 0 Then
                        ' Same regeneration of name, description and notes as the branch above,
                        ' run once for each row of dtExt_prop.
                        For Each dr1 As DataRow In PropProfSim.dtExt_prop.Rows

                            'MODIFY SIMILAR TEMPLATES PROPERTY
                            If PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLNAME'").Length > 0 Then
                                If PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLNAME'")(0)("FORMAT").ToString.Contains(strprop) Then

                                    strSimfilename = PropProfSim.SetMappedFileName(row.DocId, getExtension, CStr(IIf(row.DocName = "", "♠", row.DocName)), Nothing)
                                    mrusim_filename.Text = strSimfilename.Remove(strSimfilename.Length - getExtension.Length).Replace("♠", "")
                                End If
                            End If
                            'MODIFY SIMILAR TEMPLATES DESCRIPTION
                            If PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLDESC'").Length > 0 Then
                                If PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLDESC'")(0)("FORMAT").ToString.Contains(strprop) Then

                                    txtSimDesc.Text = PropProfSim.SetMappedFileDesc(row.DocId, CStr(IIf(row.DocName = "", "♠", row.DocName)), Nothing).Replace("♠", "")
                                    strDesciption = RemoveUnreadablechrs(txtSimDesc.Text.Trim)
                                End If
                            Else
                                strDesciption = txtSimDesc.Text.Trim
                            End If


                            'MODIFY SIMILAR TEMPLATES NOTES
                            If PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLNOTE'").Length > 0 Then
                                If PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLNOTE'")(0)("FORMAT").ToString.Contains(strprop) Then

                                    strNotes = RemoveUnreadablechrs(PropProfSim.SetMappedDocNotes(row.DocId, CStr(IIf(row.DocName = "", "♠", row.DocName)), Nothing)).Replace("♠", "")

                                End If
                            Else
                                strNotes = ""
                            End If
                        Next
                    End If

                    ' blnupdating is raised for the write-back and lowered in the Finally even if
                    ' a step throws, so any handler that checks it skips while document names
                    ' change.
                    If blnupdating = False Then
                        blnupdating = True
                        Try

                        SETLOCKED_FILENAMEDESCNOTE()
                        Dim strfoldid As String
                        ' Target folder is the focused tree node's PATH. It is strfolderid when no
                        ' node is focused or when the node's PATH is DV.
                        If trvLocation.FocusedNode Is Nothing = False Then
                            If trvLocation.FocusedNode("PATH") = "DV" Then
                                strfoldid = strfolderid
                            Else
                                strfoldid = trvLocation.FocusedNode("PATH")
                            End If
                        Else
                            strfoldid = strfolderid
                        End If
                        ' Manual filing passes the edited file name, the section and the cleaned
                        ' textbox description. Profile-based filing passes an empty name and
                        ' section, plus the mapped strDesciption.
                        If strfilling_manual = "True" Then
                            PropProfSim.setFiledetailsprofiledata(row.DocId, mrusim_filename.Text, strfoldid, section, RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", ProfileProperty.ProfileProperty.OCRProf.EnableOCR, strNotes, -1, "", getExtension, False, False, True)
                        Else
                            PropProfSim.setFiledetailsprofiledata(row.DocId, "", strfoldid, "", strDesciption, "", ProfileProperty.ProfileProperty.OCRProf.EnableOCR, strNotes, -1, "", getExtension, False, False, True)
                        End If
                        Dim dr() As DataRow
                        Dim drcoll() As DataRow
                        ' The FILEDETAILS and MASTER rows for the document are found by DOCID.
                        ' Indexing with (0) requires both to exist; otherwise the exception
                        ' reaches the outer Catch after the Finally has run.
                        dr = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & row.DocId & "'")
                        drcoll = dsscan.Tables("MASTER").Select("DOCID='" & row.DocId & "'")

                        ' The name is upper-cased before the test, so it only matches when
                        ' getExtension is upper case. The placeholder is stripped only inside this
                        ' branch.
                        If dr(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension) Then
                            dr(0)("NAME") = dr(0)("NAME").ToString.Remove(dr(0)("NAME").ToString.Length - getExtension.Length).Replace("♠", "")
                        End If
                        ' DOCNAME in dsscan and the viewer's name are both set from the final
                        ' FILEDETAILS name, so all three agree.
                        drcoll(0)("DOCNAME") = dr(0)("NAME").ToString()

                        sylaLin.UpdateDocumentName(drcoll(0)("DOCID"), drcoll(0)("DOCNAME"))
                        Finally
                            blnupdating = False
                        End Try
                        'Update filename,desc,notes to UI and dsscan + focused incr end

                    End If
                End If
            Else

            End If

        Catch ex As Exception
            WriteLogError(LogLocation.System, ex)
        End Try

    End Sub

    Private Sub hypApplyToAll_Click(sender As Object, e As EventArgs) Handles btnapplytoall.Click
        Try
            Dim strfoldid As String
            If trvLocation.FocusedNode Is Nothing = False Then
                If trvLocation.FocusedNode("PATH") = "DV" Then
                    strfoldid = strfolderid
                Else
                    strfoldid = trvLocation.FocusedNode("PATH")
                End If
            Else
                strfoldid = strfolderid
            End If
            ' blnupdating stays raised for the whole loop and is cleared in the outer Finally,
            ' including on the early Exit Sub.
            blnupdating = True

            ' The button's Tag decides the scope. When it equals the Scanner_btnApplyToAll_Text1
            ' resource, every MASTER row gets the focused document's details; otherwise only the
            ' documents selected in the viewer do. In both cases the focused document itself is
            ' skipped.
            If btnapplytoall.Tag.Trim = My.Resources.Resources.Scanner_btnApplyToAll_Text1 Then
                Dim row As DVImageViewer.DVViewer.DocDetails

                row = sylaLin.GetFocusedDocInfo
                If row Is Nothing Then Exit Sub
                For Each dr As DataRow In dsscan.Tables("MASTER").Rows
                    If row.DocId <> dr("DOCID") Then
                        ' Takes the document's current NAME from FILEDETAILS; filename stays
                        ' Nothing when no row matches.
                        Dim dr1 = From Row1 In PropProfSim.dsFl_Prof.Tables("FILEDETAILS")
                                  Where Row1("DOCID") = dr("DOCID")

                        Dim dr2 = From dr1_1 In dr1
                                  Select dr1_1("NAME")

                        Dim filename As String = Nothing
                        Dim strname As String

                        For Each r As String In dr2
                            filename = r
                            Exit For
                        Next

                        If strfilling_manual = "True" Then
                            ' In VB, Nothing compares equal to an empty string, so a missing or
                            ' empty name becomes the placeholder here.
                            PropProfSim.setFiledetailsprofiledata(dr("DOCID"), CStr(IIf(filename = "", "♠", filename)), strfoldid, lkpSimSection.EditValue.ToString, RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", ProfileProperty.ProfileProperty.OCRProf.EnableOCR, strNotes, -1, "", getExtension, True, False, True)
                        Else

                            ' A document keeps its own name only when no FLNAME mapping exists or
                            ' the name editor is enabled. strDesciption is refreshed from the
                            ' textbox under the matching FLDESC rule; otherwise it keeps the value
                            ' left by the last property change.
                            If PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLNAME'").Length = 0 Or mrusim_filename.Enabled = True Then
                                strname = filename
                            End If
                            If PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLDESC'").Length = 0 Or txtSimDesc.Enabled = True Then
                                strDesciption = txtSimDesc.Text.Trim
                            End If
                            ' An empty name is sent as the placeholder so the call receives a
                            ' non-empty name, and the placeholder is removed again after the
                            ' write-back.
                            If strname = "" Then
                                strname = "♠"
                            End If
                            PropProfSim.setFiledetailsprofiledata(dr("DOCID"), strname, strfoldid, "", strDesciption, "", ProfileProperty.ProfileProperty.OCRProf.EnableOCR, strNotes, -1, "", getExtension, True, False, True)
                        End If


                        Dim drr1() As DataRow
                        Dim drcoll() As DataRow
                        drr1 = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & dr("DOCID") & "'")
                        drcoll = dsscan.Tables("MASTER").Select("DOCID='" & dr("DOCID") & "'")

                        ' The extension is cut off when present, and then the placeholder is
                        ' removed in every case before the name is copied to DOCNAME and the
                        ' viewer.
                        If drr1(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension) Then
                            drr1(0)("NAME") = drr1(0)("NAME").ToString.Remove(drr1(0)("NAME").ToString.Length - getExtension.Length)
                        End If
                        drr1(0)("NAME") = drr1(0)("NAME").ToString.Replace("♠", "")
                        drcoll(0)("DOCNAME") = drr1(0)("NAME").ToString()

                        sylaLin.UpdateDocumentName(drcoll(0)("DOCID"), drcoll(0)("DOCNAME"))
                    End If
                Next
                ' The gallery is refreshed once, focused on the original document. That document's
                ' details are then reloaded into the profile grid and the lock states
                ' re-evaluated.
                sylaLin.FillGallery(SelectDocPosition.Focused, row.DocId, -1)
                PropProfSim.getFileDetailsprofiledata(row.DocId)
                SETLOCKED_FILENAMEDESCNOTE()
            Else
                Dim row As DVImageViewer.DVViewer.DocDetails
                row = sylaLin.GetFocusedDocInfo
                If row Is Nothing Then Exit Sub
                ' In the selected-documents scope under profile-based filing, the name argument is
                ' empty and the twelfth argument is False, unlike the all-documents scope.
                For Each rw As DocDetails In sylaLin.GetSelectedDocInfo
                    If row.DocId <> rw.DocId Then
                        Dim dr1 = From Row1 In PropProfSim.dsFl_Prof.Tables("FILEDETAILS")
                                  Where Row1("DOCID") = rw.DocId

                        Dim dr2 = From dr1_1 In dr1
                                  Select dr1_1("NAME")
                        Dim filename As String = Nothing
                        For Each r As String In dr2
                            filename = r
                            Exit For
                        Next


                        If strfilling_manual = "True" Then
                            PropProfSim.setFiledetailsprofiledata(rw.DocId, CStr(IIf(filename = "", "♠", filename)), strfoldid, lkpSimSection.EditValue.ToString, RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", ProfileProperty.ProfileProperty.OCRProf.EnableOCR, strNotes, -1, "", getExtension, True, False, True)
                        Else
                            PropProfSim.setFiledetailsprofiledata(rw.DocId, "", strfoldid, "", strDesciption, "", ProfileProperty.ProfileProperty.OCRProf.EnableOCR, strNotes, -1, "", getExtension, False, False, True)
                        End If

                        Dim drr1() As DataRow
                        Dim drcoll() As DataRow
                        drr1 = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & rw.DocId & "'")
                        drcoll = dsscan.Tables("MASTER").Select("DOCID='" & rw.DocId & "'")

                        If drr1(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension) Then
                            drr1(0)("NAME") = drr1(0)("NAME").ToString.Remove(drr1(0)("NAME").ToString.Length - getExtension.Length)
                        End If
                        drr1(0)("NAME") = drr1(0)("NAME").ToString.Replace("♠", "")
                        drcoll(0)("DOCNAME") = drr1(0)("NAME").ToString()

                        sylaLin.UpdateDocumentName(drcoll(0)("DOCID"), drcoll(0)("DOCNAME"))
                        ' Here the gallery is refreshed after each document, which is why focus is
                        ' moved back to the original document once the loop ends.
                        sylaLin.FillGallery(SelectDocPosition.Focused, drcoll(0)("DOCID"), -1)
                    End If
                Next
                sylaLin.SetDocumentFocus(row.DocId)
                PropProfSim.getFileDetailsprofiledata(row.DocId)
                SETLOCKED_FILENAMEDESCNOTE()
            End If
        Catch ex As Exception
            Call WriteLogError(LogLocation.System, ex)
        Finally
            blnupdating = False
        End Try

    End Sub

    ''' <summary>
    ''' Returns the highest resolution of any image on the given page of the PDF, at least 100, or 0
    ''' if the file cannot be read.
    ''' </summary>
    Function GetFileDPI(ByVal path As String, ByVal page As Int16) As Integer
        ' DPI starts at 100, so resolutions at or below 100 never replace it.
        Dim GDP As New GdPicturePDF()
        Dim DPI As Single = 100.0F
        Try
            ' A load failure returns 0 at once. Any exception also ends with 0, because Exit
            ' Function returns the Integer default after logging.
            If GDP.LoadFromFile(path, False) <> GdPictureStatus.OK Then
                GDP.Dispose()
                Return 0
            End If
            GDP.SelectPage(page)
            Dim intPagecount = GDP.GetPageImageCount()
            'extract page
            Dim gdPictureImage As Integer


            ' page1 runs over image indexes from 1 to the count on the selected page, not over
            ' pages.
            For page1 As Integer = 1 To intPagecount
                gdPictureImage = GDP.ExtractPageImage(page1)
                ' A zero image handle converts to False and is skipped.
                If gdPictureImage Then
                    'Get image HorizontalResolution/ VerticalResolution
                    Dim HorizontalResolution As Single = oGdPictureImaging.GetHorizontalResolution(gdPictureImage)
                    Dim VerticalResolution As Single = oGdPictureImaging.GetVerticalResolution(gdPictureImage)
                    ' The larger of the two axes wins if it beats the current maximum. For
                    ' example, images at 200x200 and then 300x150 raise DPI to 200 and then 300; a
                    ' later image at 150x400 takes the ElseIf branch and gives 400.
                    If HorizontalResolution >= VerticalResolution And HorizontalResolution > DPI Then
                        DPI = HorizontalResolution
                    ElseIf VerticalResolution > DPI Then
                        DPI = VerticalResolution
                    End If
                    ' Finaly ask GdPictureImageImaging to release the GdPicture image buffer
                    oGdPictureImaging.ReleaseGdPictureImage(gdPictureImage)
                End If
            Next page1
            ' The returned Single is converted to Integer by rounding to the nearest whole number.
            GDP.CloseDocument()
            GDP.Dispose()
            'Get image Resolution
            Return DPI
        Catch ex As Exception
            WriteLogOCR(ex.ToString)
            GDP.CloseDocument()
            GDP.Dispose()
            Exit Function
        End Try
    End Function


#End Region


End Class
