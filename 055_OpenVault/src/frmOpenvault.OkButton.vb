' Runs the dialog's OK action in one of two modes. When the Search link is selected and the
' profile search panel is showing, it builds a search request from the condition grid and the
' profile grid and runs it. It keeps only rows the user may LIST, and rebuilds lvdrfl, the tree
' and the path combo from them. Otherwise it checks the current tree node and list selection
' against the mode in strOpenFor and stores the last location in the registry. It then fills
' arrIDPath and arrNamePath, sets SecurityID and OwnerID, and closes with DialogResult.OK. Form
' fields such as strfolid and strnamepath are changed in place, so a click that stops after the
' mode block leaves them extended. Any exception is written to the log and shown only when
' show_error is set.
Imports DevExpress.Utils.Menu
Imports DevExpress.Utils
Imports System.IO
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain
Imports DBOpenvault
Imports DBOperation
Imports System.Drawing.Imaging
Imports Microsoft.Win32
Imports DevExpress.XtraEditors.Controls

Partial Public Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Each early Exit Sub or Return leaves the dialog open, because DialogResult is assigned only
    ''' at the ends of the QSEARCH root case and the selection branch.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim eFlag As Boolean = False
        Dim ds As DataSet
        Dim imgTyp As String = ""
        Try
            ' Both result lists are emptied on every click. A click that stops part way through
            ' keeps only what it added before stopping. In TASK, for example, items before the
            ' first non-file pick stay in the lists.
            arrIDPath.Clear()
            arrNamePath.Clear()
            ' The tag test ignores case. Any other link, or a hidden profile panel, goes to the
            ' selection branch. A link or tag that is Nothing throws here, and the catch below
            ' handles it.
            If ((NavBarControl1.SelectedLink.Item.Tag.ToString.ToUpperInvariant = "SEARCH") And pnlProfileSearch.Visible = True) Then
                Dim sr As New JalraVex.Search
                sr.CONDFLG = JalraVex.Search.SearchConditional.CONT
                Dim srs As DataTable = gdContentSearch.DataSource
                ' The DV0008 row takes precedence over every other condition. If its VALUE is not
                ' empty, the text, content, date and flag criteria are all blanked or set to "N",
                ' and the per-row loop below is skipped.
                Dim drDocID() As DataRow = srs.Select("ID='DV0008'")
                Dim blnsearchbydocid As Boolean = False
                If drDocID.Length > 0 Then
                    If Not drDocID(0)("VALUE").ToString = "" Then
                        blnsearchbydocid = True
                        sr.PS_DOCID = drDocID(0)("VALUE").ToString
                        sr.SEARCHTEXT = ""
                        sr.SFNAME = "N"
                        sr.SDESC = "N"
                        sr.SVERSION = "N"
                        sr.SNOTE = "N"
                        sr.SCONT = "N"
                        sr.PS_TEXTINFILE = ""
                        sr.PS_CRDTCRITERIA = ""
                        sr.PS_CRDTVALUE = ""
                        sr.PS_MDDTCRITERIA = ""
                        sr.PS_MDDTVALUE = ""
                        sr.FLAGNAME = ""

                    End If

                End If

                ' Each condition row is matched by its ID. A row ID missing from the table leaves
                ' those Search fields as the new object has them. FROM_DT and THROUGH_DT stay
                ' blank unless a DV0005 or DV0006 row has a value.
                If blnsearchbydocid = False Then
                    sr.PS_DOCID = ""
                    sr.FROM_DT = ""
                    sr.THROUGH_DT = ""
                    sr.DAYS = 0
                    For Each drcont As DataRow In srs.Rows
                        ' One text value turns on four search flags together and becomes
                        ' SEARCHTEXT. An empty value sets all four to "N".
                        If drcont("ID").ToString = "DV0001" Then
                            If Not drcont("VALUE").ToString = "" Then
                                sr.SFNAME = "Y"
                                sr.SDESC = "Y"
                                sr.SVERSION = "Y"
                                sr.SNOTE = "Y"

                                sr.SEARCHTEXT = drcont("VALUE").ToString
                            Else
                                sr.SFNAME = "N"
                                sr.SDESC = "N"
                                sr.SVERSION = "N"
                                sr.SNOTE = "N"

                                sr.SEARCHTEXT = ""
                            End If

                        End If
                        ' A value in the DV0004 row turns on SCONT and is passed as PS_TEXTINFILE.
                        If drcont("ID").ToString = "DV0004" Then
                            If Not drcont("VALUE").ToString = "" Then
                                sr.SCONT = "Y"
                                sr.PS_TEXTINFILE = drcont("VALUE").ToString
                            Else
                                sr.SCONT = "N"
                                sr.PS_TEXTINFILE = ""
                            End If
                        End If
                        ' The date rows take their criteria from CRITERIA and the compared value
                        ' from VALUE1. VALUE only decides whether the row is used. Both dates are
                        ' set to today. If DV0005 and DV0006 are both filled, the row that comes
                        ' later in the table sets FILEMODE, while each row keeps its own criteria
                        ' fields.
                        If drcont("ID").ToString = "DV0005" Then
                            If Not drcont("VALUE").ToString = "" Then
                                sr.FILEMODE = "CREATEDDATE"
                                sr.THROUGH_DT = String_to_Date(Now.Date)
                                sr.FROM_DT = String_to_Date(Now.Date)
                                sr.PS_CRDTCRITERIA = drcont("CRITERIA").ToString
                                sr.PS_CRDTVALUE = drcont("VALUE1").ToString

                            Else
                                sr.PS_CRDTCRITERIA = ""
                                sr.PS_CRDTVALUE = ""
                            End If
                        End If
                        ' Works like the DV0005 block, but for FILEMODE MODIFIEDDATE and the
                        ' PS_MDDT fields.
                        If drcont("ID").ToString = "DV0006" Then
                            If Not drcont("VALUE").ToString = "" Then

                                sr.FILEMODE = "MODIFIEDDATE"
                                sr.THROUGH_DT = String_to_Date(Now.Date)
                                sr.FROM_DT = String_to_Date(Now.Date)

                                sr.PS_MDDTCRITERIA = drcont("CRITERIA").ToString
                                sr.PS_MDDTVALUE = drcont("VALUE1").ToString
                            Else
                                sr.PS_MDDTCRITERIA = ""
                                sr.PS_MDDTVALUE = ""
                            End If
                        End If
                        ' DV0007 supplies FLAGNAME directly, or an empty string when its value is
                        ' blank.
                        If drcont("ID").ToString = "DV0007" Then
                            If Not drcont("VALUE").ToString = "" Then
                                sr.FLAGNAME = drcont("VALUE").ToString
                            Else
                                sr.FLAGNAME = ""
                            End If
                        End If
                    Next
                End If

                ' These fields get the same fixed values on every profile search, whatever the
                ' grid holds.
                sr.SPATH = "MELRANEX"
                sr.FILECREATED = ""
                sr.CHECKEDBY = ""
                sr.SIZEMODE = ""
                sr.FSIZE = ""
                sr.OWNERID = ""

                sr.SFOLDERFILE = JalraVex.Search.eSearchType.ALL
                sr.Archived = False
                sr.UserID = strUserId

                ' The lookup value PF-999 selects no profile: SPROFILE becomes "0" and
                ' PROFILEDETAILS is left unset. Any other profile sends "1" and a details list.
                If Not lkpProfile.EditValue = "PF-999" Then
                    sr.SPROFILE = "1"

                    Dim tblProfileDetail As DataTable = gdProfile.DataSource
                    Dim blnhasentry As Boolean = False
                    ' Only a PROPERTYVALUE that is not blank after trimming counts as an entry.
                    For Each dr As DataRow In tblProfileDetail.Rows
                        If dr("PROPERTYVALUE").ToString.Trim <> "" Then
                            blnhasentry = True

                        End If

                    Next
                    sr.PROFILEDETAILS = New List(Of JalraVex.SearchProfile)
                    ' With no property filled in, one placeholder row is sent for the chosen
                    ' profile. It uses Propertyid "-99", value "Any" and criteria "IS".
                    If Not blnhasentry Then
                        Dim srprofile As New JalraVex.SearchProfile
                        srprofile.SSNO = ""
                        srprofile.Condition = "AND"
                        srprofile.Profileid = lkpProfile.EditValue
                        srprofile.Propertyid = "-99"
                        srprofile.PropertyValue = "Any"
                        srprofile.DataType = "Text"
                        srprofile.Criteria = "IS"
                        srprofile.Withabove = "AND"

                        sr.PROFILEDETAILS.Add(srprofile)
                    Else
                        ' Rows are read through gvProfile, the grid view, not the bound table, so
                        ' they come in the view's current row order. Only rows with a non-empty
                        ' PROPERTYVALUE become profile entries, each joined with AND.
                        For i As Integer = 0 To gvProfile.RowCount - 1
                            If Not gvProfile.GetRowCellValue(i, "PROPERTYVALUE").ToString = "" Then
                                Dim srprofile As New JalraVex.SearchProfile
                                srprofile.SSNO = ""
                                srprofile.Condition = "AND"
                                srprofile.Profileid = gvProfile.GetRowCellValue(i, "PROFILEID").ToString
                                srprofile.Propertyid = gvProfile.GetRowCellValue(i, "PROPERTYID").ToString
                                srprofile.PropertyValue = gvProfile.GetRowCellValue(i, "PROPERTYVALUE").ToString
                                srprofile.DataType = gvProfile.GetRowCellValue(i, "DATATYPE").ToString

                                srprofile.Criteria = gvProfile.GetRowCellValue(i, "CRITERIA").ToString
                                ' The grid's criteria is normalised by data type. TEXT becomes
                                ' CONTAINS. STATIC becomes IS and is sent as Text. DATE keeps the
                                ' criteria chosen in the grid. Every other type is forced to "=",
                                ' so a numeric row with criteria ">" is sent as "=".
                                If srprofile.DataType.ToString.ToUpperInvariant = "TEXT" Then
                                    srprofile.Criteria = "CONTAINS"
                                ElseIf srprofile.DataType.ToString.ToUpperInvariant = "STATIC" Then
                                    srprofile.Criteria = "IS"
                                    srprofile.DataType = "Text"
                                ElseIf srprofile.DataType.ToString.ToUpperInvariant = "DATE" Then
                                    srprofile.Criteria = srprofile.Criteria
                                Else
                                    srprofile.Criteria = "="
                                End If

                                srprofile.Withabove = "AND"
                                sr.PROFILEDETAILS.Add(srprofile)
                            End If

                        Next
                    End If
                Else
                    sr.SPROFILE = "0"
                End If
                sr.VERSION = 0
                sr.CalledFrom = JalraVex.Search.eCalledFrom.FromOpenvault

                sr.TYPEOFSEARCH = "2"
                sr.SRCH_IN_CURNT_FOLDER = False
                ' The request is run here. A result of Nothing skips the whole display rebuild,
                ' but the caption restore and the blnSearch reset below still run.
                ds = sr.SetSearchQueryFromDB
                If ds IsNot Nothing Then
                    pnlSpaceser.Visible = True
                    pnlProfileSearch.Visible = False
                    ' blnSearch stays True while the list is rebuilt and is cleared again at the
                    ' end of this branch.
                    blnSearch = True
                    ' The previous result table is disposed before fillSecurity supplies a new
                    ' one, so dtSearch always holds only this search's rows.
                    If dtSearch IsNot Nothing Then
                        dtSearch.Dispose()
                    End If
                    dtSearch = fillSecurity()

                    For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                        ' Rows with FFID FD99999998 are skipped, and so are rows the user lacks
                        ' the LIST right on. The list build below checks the right a second time.
                        If Not ds.Tables(0).Rows(i)("FFID") = "FD99999998" Then
                            If FileFolderRight(ds.Tables(0).Rows(i)("FFID").ToString, modOpenvault.RIGHT.LIST, Nothing) Then
                                Dim dr As DataRow = dtSearch.NewRow()
                                dr("FFID") = ds.Tables(0).Rows(i)("FFID").ToString
                                dr("FNAME") = ds.Tables(0).Rows(i)("FNAME").ToString
                                dr("ICONID") = ds.Tables(0).Rows(i)("ICONID").ToString
                                dr("FDESC") = ds.Tables(0).Rows(i)("FDESC").ToString
                                dr("MDDATE") = ds.Tables(0).Rows(i)("MDDATE").ToString
                                dr("SEID") = ds.Tables(0).Rows(i)("SEID").ToString
                                dr("OWNERID") = ds.Tables(0).Rows(i)("OWNERID").ToString
                                dr("FSIZE") = ds.Tables(0).Rows(i)("FSIZE").ToString
                                ' PATH is the text after the first ">" in IDNAMEPATH, with its
                                ' last segment dropped. For example, "x>\A\B\f.doc" gives "\A\B".
                                ' A value with no ">" makes index 1 throw, and the outer catch
                                ' ends the click.
                                Dim strPath As String = System.IO.Path.GetDirectoryName(ds.Tables(0).Rows(i)("IDNAMEPATH").ToString.Split(New Char() {">"c})(1))
                                dr("PATH") = strPath
                                dtSearch.Rows.Add(dr)

                            End If
                        End If
                    Next

                    If ds IsNot Nothing Then
                        ds.Dispose()
                    End If

                    objDB.MemoryRefresh()
                    OptimizeMemory()
                    lvdrfl.Clear()
                    lvdrfl.BeginUpdate()
                    itemcol.Clear()
                    ' Folders always pass this filter. Only IDs starting with FL go through
                    ' FilterExtension on their file name. OrElse skips that check for non-FL rows.
                    For i As Integer = 0 To dtSearch.Rows.Count - 1
                        If FileFolderRight(dtSearch.Rows(i)("FFID").ToString, modOpenvault.RIGHT.LIST, Nothing) Then
                            If Not dtSearch.Rows(i)("FFID").ToString.StartsWith("FL") OrElse FilterExtension(dtSearch.Rows(i)("FNAME").ToString) Then
                                Dim item As New System.Windows.Forms.ListViewItem(dtSearch.Rows(i)("FNAME").ToString)
                                item.Tag = dtSearch.Rows(i)("FFID").ToString
                                item.SubItems.Add(dtSearch.Rows(i)("FDESC").ToString)
                                ' FD rows take their icon from IconArrayMain under "AUM" plus
                                ' ICONID, and their size column is left blank. Every other row
                                ' gets a size and an icon chosen by file extension.
                                If dtSearch.Rows(i)("FFID").ToString.StartsWith("FD") Then
                                    imgTyp = ""
                                    item.ImageIndex = IconArrayMain.IndexOf("AUM" & dtSearch.Rows(i)("ICONID"))
                                Else
                                    ' The size is Val(FSIZE)/1024 rounded by CInt, which rounds
                                    ' halves to even. For example, 1500 bytes gives 1.46, shown as
                                    ' "1 KB". 300 bytes or 512 bytes both round to 0, and the
                                    ' leading "0" check turns that into "1 KB".
                                    imgTyp = CInt(Val(dtSearch.Rows(i)("FSIZE")) / 1024).ToString & " KB"
                                    If imgTyp.Substring(0, 1) = "0" Then imgTyp = "1 KB"
                                    ' DoEvents lets pending window messages run once for each file
                                    ' row, so other event handlers may run during the rebuild.
                                    System.Windows.Forms.Application.DoEvents()
                                    item.ImageIndex = GetIconIDX(imgMainList, System.IO.Path.GetExtension(dtSearch.Rows(i)("FNAME").ToString))
                                End If
                                item.ToolTipText = dtSearch.Rows(i)("FNAME").ToString
                                item.SubItems.Add(imgTyp)

                                ' Column order matters. SubItems(0) is the name, then come the
                                ' description, size and MDDATE, with SEID at index 4 and OWNERID
                                ' at index 5. The selection branch reads SecurityID and OwnerID
                                ' from those two indexes.
                                item.SubItems.Add(dtSearch.Rows(i)("MDDATE").ToString)
                                item.SubItems.Add(dtSearch.Rows(i)("SEID").ToString)
                                item.SubItems.Add(dtSearch.Rows(i)("OWNERID").ToString)
                                item.SubItems.Add(dtSearch.Rows(i)("FFID").ToString)
                                item.SubItems.Add(dtSearch.Rows(i)("PATH").ToString)
                                itemcol.Add(item)
                            End If
                        End If
                    Next
                    ' All items are added in one AddRange between BeginUpdate and EndUpdate, so
                    ' the list view redraws once instead of once per item.
                    AddListviewColumns()
                    lvdrfl.Items.AddRange(itemcol.ToArray)
                    lvdrfl.EndUpdate()
                    ' The tree is cleared and refilled, and the Up button is disabled for the
                    ' result view.
                    trvDir.ClearNodes()
                    FillDocsvauttOnTree()
                    btnUp.Enabled = False
                    ' The second combo entry is swapped for one built from the focused tree node's
                    ' first column and its state image, and then selected. RemoveAt(1) needs the
                    ' combo to hold at least two items.
                    imgcmbDir.Properties.Items.RemoveAt(1)
                    Dim item1 As New ImageComboBoxItem(trvDir.FocusedNode.GetValue(0), trvDir.FocusedNode.GetValue(0), trvDir.FocusedNode.StateImageIndex)
                    imgcmbDir.Properties.Items.AddRange(New Object() {item1})
                    imgcmbDir.SelectedIndex = 1

                    ' The file-type handler is called directly with no sender or event arguments.
                    lkupFileType_EditValueChanged(Nothing, Nothing)
                End If
                ' The OK caption is put back only when a previous caption was saved.
                If Not strbtnokCaptionPrev = "" Then
                    btnOk.Text = strbtnokCaptionPrev
                End If
                blnSearch = False
            Else
                ' A single leading "0" is removed from strfolid before it is used as a path.
                If strfolid.StartsWith("0") Then strfolid = strfolid.Substring(1).ToString
                ' Under a tree node tagged MW, the user must pick a list item whose tag does not
                ' start with MW. Otherwise warning A14 is shown and nothing else happens.
                If trvDir.FocusedNode.Tag.ToString.StartsWith("MW") Then
                    If lvdrfl.SelectedItems.Count > 0 Then
                        If lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("MW") Then
                            XtraMessageBox.Show(Me, Message("A14"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Return
                        End If
                    Else
                        XtraMessageBox.Show(Me, Message("A14"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return
                    End If
                End If
                ' The last location is stored as "OpenVault" under HKCU Software\Melranex\DVSB. A
                ' denied LIST right resets it to mainNodeName. OpenSubKey returns Nothing when the
                ' key is absent, and the caught exception then ends the click.
                If lvdrfl.SelectedItems.Count > 0 Then
                    ' Before the location is saved, the picked item, or else the last segment of
                    ' strfolid, must pass the LIST check.
                    If Not FileFolderRight(lvdrfl.SelectedItems(0).Tag, modOpenvault.RIGHT.LIST, Nothing) Then
                        XtraMessageBox.Show(Me, Message("A10"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Dim regKey3 As RegistryKey
                        regKey3 = Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", True)
                        regKey3.SetValue("OpenVault", mainNodeName)
                        Exit Sub
                    End If
                    ' IIf evaluates both arguments. The value stored is strfolid when it is not
                    ' empty. Otherwise it is a backslash followed by the picked item's tag.
                    Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", True).SetValue("OpenVault", IIf((strfolid <> ""), strfolid, "\" + lvdrfl.SelectedItems(0).Tag))
                ElseIf strfolid <> "" Then
                    ' Only the last backslash-separated segment is checked, so for "\A\B" the
                    ' right is checked on "B".
                    If Not FileFolderRight(strfolid.Substring(strfolid.LastIndexOf("\") + 1), modOpenvault.RIGHT.LIST, Nothing) Then
                        XtraMessageBox.Show(Me, Message("A10"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Dim regKey3 As RegistryKey
                        regKey3 = Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", True)
                        regKey3.SetValue("OpenVault", mainNodeName)
                        Exit Sub
                    End If
                    Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", True).SetValue("OpenVault", strfolid)
                Else
                    ' With no pick and no current folder, the root name is stored. Only the
                    ' WTCHFLDR and QSEARCH modes continue past this point.
                    Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", True).SetValue("OpenVault", mainNodeName)
                    If strOpenFor <> "WTCHFLDR" AndAlso strOpenFor <> "QSEARCH" Then
                        Exit Sub
                    End If
                End If
                ' In save-hotkey mode, writing needs the NEWFILE right. At the root node it is
                ' checked on the picked list item. Elsewhere it is checked on the focused node,
                ' but only when that node's tag starts with FD. eFlag is set only when a check ran
                ' and passed.
                If (btnOk.Text = My.Resources.Button_SaveHotkey) Then
                    If (trvDir.FocusedNode.Item(0).ToString = mainNodeName) Then
                        If lvdrfl.SelectedItems.Count > 0 Then
                            If Not FileFolderRight(lvdrfl.SelectedItems(0).Tag.ToString, modOpenvault.RIGHT.NEWFILE, Nothing) Then
                                XtraMessageBox.Show(Me, Message("A10"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                                Exit Sub
                            End If
                            eFlag = True
                        End If
                    Else
                        If trvDir.FocusedNode.Tag.ToString.StartsWith("FD") Then
                            If Not FileFolderRight(trvDir.FocusedNode.Tag.ToString, modOpenvault.RIGHT.NEWFILE, Nothing) Then
                                XtraMessageBox.Show(Me, Message("A10"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Exit Sub
                            End If
                            eFlag = True
                        End If

                    End If
                End If
                ' The file name is checked only after a passed NEWFILE check, and only when
                ' blnAddins_Att is off. A blank name shows A5. A name starting with "." shows A11.
                If eFlag Then
                    eFlag = False
                    If Not blnAddins_Att Then
                        If Len(MruFilename.Text.Trim) = 0 Then
                            XtraMessageBox.Show(Me, Message("A5"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        ElseIf Len(MruFilename.Text.Trim) > 0 Then
                            If MruFilename.Text.Trim.StartsWith(".") Then
                                XtraMessageBox.Show(Me, Message("A11"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If
                        End If
                    End If
                End If
                Select Case strOpenFor
                    ' SCAN needs a folder. A picked file shows A4. A picked folder is appended to
                    ' both paths. With nothing picked, the root node (tag "0") ends the click.
                    Case "SCAN"
                        If lvdrfl.SelectedItems.Count > 0 Then
                            If lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("FL") Then
                                XtraMessageBox.Show(Me, Message("A4"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            Else
                                strfolid = strfolid & "\" & lvdrfl.SelectedItems(0).Tag
                                strnamepath = strnamepath & "\" & lvdrfl.SelectedItems(0).Text
                            End If
                        Else
                            If trvDir.FocusedNode.Tag = "0" Then
                                Exit Sub
                            End If
                        End If
                        arrIDPath.Add(strfolid)
                        arrNamePath.Add(strnamepath)
                        ' LastID is the ten characters after the last backslash. A final segment
                        ' shorter than that makes Substring throw, and the catch handles it.
                        LastID = strfolid.Substring(strfolid.LastIndexOf("\") + 1, 10)
                    Case "SEARCH", "WTCHFLDR"
                        If lvdrfl.SelectedItems.Count > 0 Then
                            If lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("FL") Then
                                XtraMessageBox.Show(Me, Message("A4"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            Else
                                strfolid = strfolid & "\" & lvdrfl.SelectedItems(0).Tag
                                strnamepath = strnamepath & "\" & lvdrfl.SelectedItems(0).Text
                            End If
                        Else
                            ' At the root with nothing picked, SEARCH stops. WTCHFLDR instead uses
                            ' "\DV" and the root name, so after Substring(1) drops the leading
                            ' backslash, the ID path added is "DV".
                            If strOpenFor = "SEARCH" Then
                                If trvDir.FocusedNode.Tag = "0" Then Exit Sub
                            Else
                                If trvDir.FocusedNode.Tag = "0" Then
                                    strfolid = "\" & "DV"
                                    strnamepath = mainNodeName
                                End If
                            End If
                        End If
                        arrIDPath.Add(strfolid.Substring(1))
                        arrNamePath.Add(strnamepath)
                    Case "QSEARCH"
                        If lvdrfl.SelectedItems.Count > 0 Then
                            If lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("FL") Then
                                XtraMessageBox.Show(Me, Message("A4"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            Else
                                strfolid = strfolid & "\" & lvdrfl.SelectedItems(0).Tag
                                strnamepath = strnamepath & "\" & lvdrfl.SelectedItems(0).Text
                            End If
                        Else
                            ' QSEARCH at the root with nothing picked returns "DV" in both lists
                            ' and blank security fields, and closes at once without the later
                            ' checks.
                            If trvDir.FocusedNode.Tag = "0" Then
                                arrIDPath.Add("DV")
                                arrNamePath.Add("DV")
                                SecurityID = ""

                                OwnerID = ""
                                Me.DialogResult = DialogResult.OK
                                Exit Sub
                            End If
                        End If
                        arrIDPath.Add(strfolid.Substring(1))
                        arrNamePath.Add(strnamepath)
                    Case "TASK"
                        ' TASK accepts only files. The first non-file pick shows A7, but earlier
                        ' picks have already been added.
                        If lvdrfl.SelectedItems.Count > 0 Then
                            For i As Int16 = 0 To lvdrfl.SelectedItems.Count - 1
                                If Not lvdrfl.SelectedItems(i).Tag.ToString.StartsWith("FL") Then
                                    XtraMessageBox.Show(Me, Message("A7"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Exit Sub
                                End If
                                arrIDPath.Add(strfolid & "\" & lvdrfl.SelectedItems(i).Tag)
                                arrNamePath.Add(strnamepath & "\" & lvdrfl.SelectedItems(i).Text)
                            Next
                        Else
                            ' With no list pick, TASK uses the typed path together with
                            ' strFileIdSelected, but only if that path has an extension. Otherwise
                            ' A12 is shown. An empty path adds nothing and the click goes on.
                            If Len(txtPath.Text) <> 0 Then
                                If System.IO.Path.GetExtension(txtPath.Text) <> "" Then
                                    arrIDPath.Add(strfolid & "\" & strFileIdSelected)
                                    arrNamePath.Add(txtPath.Text)
                                Else
                                    XtraMessageBox.Show(Me, Message("A12"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Exit Sub
                                End If
                            End If
                        End If
                    Case "RELATION"
                        ' RELATION accepts files and folders alike, one entry per selected item.
                        If lvdrfl.SelectedItems.Count > 0 Then
                            For i As Int16 = 0 To lvdrfl.SelectedItems.Count - 1
                                arrIDPath.Add(strfolid & "\" & lvdrfl.SelectedItems(i).Tag)
                                arrNamePath.Add(strnamepath & "\" & lvdrfl.SelectedItems(i).Text)
                            Next
                            ' Each pick's name path starts at the folder shown; strnamepath then
                            ' names the first pick, as in the single-pick modes (the root check below).
                            strnamepath = strnamepath & "\" & lvdrfl.SelectedItems(0).Text
                        Else
                            ' With no pick, the current folder ID is paired with the typed path
                            ' text.
                            If Len(txtPath.Text) <> 0 Then
                                arrIDPath.Add(strfolid)
                                arrNamePath.Add(txtPath.Text)

                            End If
                        End If
                    Case "ADDINS", "ADDINS_O"
                        ' ADDINS modes need a file name that contains none of the characters in
                        ' the Checkstring list.
                        If MruFilename.text = "" Then
                            XtraMessageBox.Show(Me, Message("A5"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            MruFilename.Focus()

                            Exit Sub
                        Else
                            If modOpenvault.Checkstring(MruFilename.text, "/\:|<>?*""") Then
                                XtraMessageBox.Show(Me, "\/:*?<>|"" " & Message("A3"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                MruFilename.Focus()
                                Exit Sub
                            End If

                            ' The stored name is the trimmed text with MruFilename.Tag appended.
                            ' That combined length is what the limit below measures.
                            strFileName = MruFilename.text.Trim & MruFilename.Tag.trim

                            ' The name is rejected when the server folder path length plus 18 plus
                            ' the name length reaches 255. For example, a 200-character folder
                            ' path and a 37-character name total 255 and are rejected, while a
                            ' 36-character name (254) passes.
                            If objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.Server_FolderPath, Nothing).Length + 18 + strFileName.Length >= 255 Then
                                XtraMessageBox.Show(Me, Message("A6"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                MruFilename.Focus()
                                Exit Sub
                            End If
                            If lvdrfl.SelectedItems.Count > 0 Then
                                ' Both branches append the pick the same way, so ADDINS accepts a
                                ' file or a folder here.
                                If Not lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("FL") Then

                                    strfolid = strfolid & "\" & lvdrfl.SelectedItems(0).Tag
                                    strnamepath = strnamepath & "\" & lvdrfl.SelectedItems(0).Text
                                Else
                                    strfolid = strfolid & "\" & lvdrfl.SelectedItems(0).Tag
                                    strnamepath = strnamepath & "\" & lvdrfl.SelectedItems(0).Text
                                End If
                            Else
                                If trvDir.FocusedNode.Tag = "0" Then
                                    Exit Sub
                                End If
                            End If
                            arrIDPath.Add(strfolid)
                            arrNamePath.Add(strnamepath)

                        End If
                    Case "ADDINSVIEW", "WORDCOMPARE", "EXCELCOMPARE"
                        ' These modes need exactly a file to be picked. A folder (tag FD) shows
                        ' A8. With nothing selected, A8 is also shown and the click ends.
                        ' strFileName takes the picked item's display name.
                        If lvdrfl.SelectedItems.Count > 0 Then

                            If lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("FD") Then
                                XtraMessageBox.Show(Me, Message("A8"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            Else
                                strfolid = strfolid & "\" & lvdrfl.SelectedItems(0).Tag
                                strnamepath = strnamepath & "\" & lvdrfl.SelectedItems(0).Text
                            End If
                            arrIDPath.Add(strfolid)
                            arrNamePath.Add(strnamepath)
                            strFileName = lvdrfl.SelectedItems(0).Text
                        Else
                            If lvdrfl.SelectedItems.Count = 0 Or trvDir.FocusedNode.Tag = "0" Then
                                XtraMessageBox.Show(Me, Message("A8"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If

                        End If
                    Case "APPEND_PDF_VISAGE"

                        ' Uses the same file-only rule as the compare modes, but does not set
                        ' strFileName.
                        If lvdrfl.SelectedItems.Count > 0 Then
                            If lvdrfl.SelectedItems(0).Tag.ToString.StartsWith("FD") Then
                                XtraMessageBox.Show(Me, Message("A8"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            Else
                                strfolid = strfolid & "\" & lvdrfl.SelectedItems(0).Tag
                                strnamepath = strnamepath & "\" & lvdrfl.SelectedItems(0).Text
                            End If
                            arrIDPath.Add(strfolid)
                            arrNamePath.Add(strnamepath)
                        Else
                            If lvdrfl.SelectedItems.Count = 0 Or trvDir.FocusedNode.Tag = "0" Then
                                XtraMessageBox.Show(Me, Message("A8"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If
                        End If
                    Case "MERGE_PDF", "ONLYFILES", "EFORMBROWSEFILE"
                        ' Every selection is checked before anything is added, so one folder among
                        ' the picks rejects all of them and leaves both lists empty.
                        For i As Int16 = 0 To lvdrfl.SelectedItems.Count - 1
                            If lvdrfl.SelectedItems(i).Tag.ToString.StartsWith("FD") Then
                                XtraMessageBox.Show(Me, Message("A8"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If
                        Next
                        If lvdrfl.SelectedItems.Count > 0 Then
                            For i As Int16 = 0 To lvdrfl.SelectedItems.Count - 1
                                arrIDPath.Add(strfolid & "\" & lvdrfl.SelectedItems(i).Tag)
                                arrNamePath.Add(strnamepath & "\" & lvdrfl.SelectedItems(i).Text)
                            Next
                        Else
                            If lvdrfl.SelectedItems.Count = 0 Or trvDir.FocusedNode.Tag = "0" Then
                                XtraMessageBox.Show(Me, Message("A8"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            Else

                                If Len(txtPath.Text) <> 0 Then
                                    arrIDPath.Add(strfolid)
                                    arrNamePath.Add(txtPath.Text)
                                End If
                            End If
                        End If

                End Select
                ' SecurityID and OwnerID come from the picked item's SEID and OWNERID columns.
                ' With no pick they come from the focused tree node's columns 4 and 5, or are
                ' blank when column 4 is Nothing.
                If lvdrfl.SelectedItems.Count > 0 Then
                    SecurityID = lvdrfl.SelectedItems(0).SubItems(4).Text
                    OwnerID = lvdrfl.SelectedItems(0).SubItems(5).Text
                Else
                    If trvDir.FocusedNode.item(4) Is Nothing Then
                        SecurityID = ""
                        OwnerID = ""
                    Else
                        SecurityID = trvDir.FocusedNode.item(4)
                        OwnerID = trvDir.FocusedNode.item(5)
                    End If
                End If
                ' Outside WTCHFLDR, a name path still equal to the root name means no folder below
                ' the root was chosen, so the dialog stays open.
                If Not strOpenFor = "WTCHFLDR" Then
                    If strnamepath = mainNodeName Then
                        Exit Sub
                    End If
                End If

                ' Setting DialogResult closes the modal dialog with OK, leaving the collected
                ' paths and IDs in the form's fields.
                Me.DialogResult = DialogResult.OK
            End If

        Catch ex As Exception
            ' A failure is always logged with its full text. The message box appears only when
            ' show_error is True, and the dialog stays open either way.
            WriteLog(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub
End Class
