' Manages the filing side of the scanner form: removing blank scanned pages, applying a newly
' chosen profile to the selected document, loading sections for a folder and keeping the location
' tree's focus in step with the chosen folder. A focus change in the tree checks write rights,
' fills the section lookup through GetSection_Batch and reloads profile lookup data for the new
' folder id held in strfolderid. A profile change recomputes the mapped name, description and
' notes for the first selected document, writes them into the profile's FILEDETAILS and the scan
' MASTER table, then refreshes the viewer gallery. The shared flags blnupdating and blntrvfilling
' make the tree focus handler return early while values are pushed in code or the tree is moved
' programmatically. Blank page removal records each removed page in dtChanges under one shared
' change id before deleting the pages and serialising the scan dataset.
Imports JalraVex.DVBL
Imports Microsoft.Win32
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports System.IO
Imports DVImageViewer
Imports GdPicture10
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList
Imports JalraVex
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Controls
Imports DVImport
Imports GalbeRio
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Tests every page of each selected document for blankness and removes the blank ones in one
    ''' step; all pages removed by one click share a single PKID in dtChanges, because pkChangeid is
    ''' raised only when the first blank page is found.
    ''' </summary>
    Private Sub tbtnDelblnkpg_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnDelblnkpg.ItemClick
        Dim drrow As DataRow
        Dim dltcount As Integer
        Dim pgid As Integer
        Dim alpageids As New ArrayList
        Dim alselecteditems As New ArrayList
        Try
            ' Snapshot of the change id before the loops; comparing it with pkChangeid afterwards
            ' shows whether a change row was issued and the dataset needs serialising.
            pgid = Me.pkChangeid
            alselecteditems = Me.sylaLin.GetSelectedDocInfo()
            If alselecteditems.Count < 1 Then
                Exit Sub
            End If
            ' The query is deferred, so each per-document filter below enumerates the CHILD table
            ' afresh.
            Dim dtchildinfo = From child In Me.dsscan.Tables("CHILD")
            For itemloop As Integer = 0 To alselecteditems.Count - 1
                Dim docinfo1 As DVImageViewer.DVViewer.DocDetails = CType(alselecteditems(itemloop), DVImageViewer.DVViewer.DocDetails)
                Dim ccinfo1 = From child In dtchildinfo
                                    Where child("DOCID") = docinfo1.DocId
                For Each chksel As DataRow In ccinfo1
                    Me.strfilename = chksel("FILENAME")
                    Dim gpimageid As Integer
                    ' A zero image id means the page file could not be loaded, and that page is
                    ' then left untouched.
                    gpimageid = Me.oGdPictureImaging.CreateGdPictureImageFromFile(Me.strfilename)

                    If gpimageid <> 0 Then
                        ' The blankness threshold comes from the value of BarEditItem8.
                        If Me.oGdPictureImaging.IsBlank(gpimageid, Me.BarEditItem8.EditValue) Then
                            dltcount += 1
                            ' Example: three blank pages over two documents with pkChangeid at 5
                            ' raise it once to 6, and all three rows carry PKID 6.
                            If (dltcount = 1) Then
                                pkChangeid += 1
                            End If
                            Dim drnewrow As System.Data.DataRow = Me.dtChanges.NewRow
                            drnewrow("PKID") = Me.pkChangeid
                            drnewrow("ACTIONID") = ActionId.DeleteBlankPage
                            drnewrow("VIEWMODE") = 0
                            drnewrow("DSNAME") = "Scannerxml_" & Me.dscounter & ".xml"
                            drnewrow("UNDOFLAG") = 0
                            drnewrow("CURRENT_PAGENAME") = Me.strfilename
                            drnewrow("PAGEID") = chksel("PAGEID")
                            drnewrow("ACTION NAME") = My.Resources.Scanner_dtchanges_act_delblnkpg
                            Me.dtChanges.Rows.Add(drnewrow)

                            ' Accepting after each add leaves the change rows unmodified in the
                            ' table's own tracking.
                            Me.dtChanges.AcceptChanges()

                            alpageids.Add(chksel("PAGEID"))
                        End If
                    End If
                    ' The image handle is released after the test, whether or not the page was
                    ' blank.
                    oGdPictureImaging.ReleaseGdPictureImage(gpimageid)
                Next
            Next
            ' Page ids are gathered first and deleted together after the loops, and the page count
            ' is then recounted from the CHILD table.
            If alpageids.Count > 0 Then

                Me.sylaLin.DeletePages(alpageids)
                Me.ipagecnt = (From s In Me.dsscan.Tables("CHILD") Select s.Item("PageId")).Count
                ' Serialise only when a change id was issued during this click.
                If Not pgid = pkChangeid Then
                    SerialiseDataset()
                End If
            End If
            ' Runs after every pass, whether or not any page was deleted.
            Me.enable_Disable_Import(0)
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' While zone OCR is active, a click on the property grid pastes the captured OCR text into the
    ''' focused row, but only when that row's DATATYPE is TEXT. Clearing ocrtext afterwards means
    ''' the text is applied once. Every mouse down also clears the editing flag.
    ''' </summary>
    Private Sub PropProfSim_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PropProfSim.MouseDown
        Try
            If blnZoneOCR = True Then
                Dim gc As GridControl = Me.PropProfSim.gdProfile
                Dim gv As GridView = gc.DefaultView
                If gv.GetRowCellValue(gv.FocusedRowHandle, "DATATYPE").ToString.ToUpper(Cl_En) = "TEXT" Then
                    gv.SetFocusedRowCellValue("PROPERTYVALUE", ocrtext)
                    ocrtext = ""
                End If

            End If
            blngridisediting = False
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub
    Private Sub PropProfSim_gotfocus_profile(ByVal sender As Object) Handles PropProfSim.gotfocus_profile
        Try
            ' The focused profile control is recorded only in zone OCR mode.
            If Me.blnZoneOCR = True Then focusedcontrol = sender
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The Basic Location check runs only when fields are not being filled manually and a profile
    ''' id was passed. If it fails, both import buttons are disabled and the handler stops before
    ''' anything else changes.
    ''' </summary>
    Private Sub PropProfSim_profilechanged(ByVal str As Object) Handles PropProfSim.ProfileChanged
        Dim ofile As DVImageViewer.DVViewer.DocDetails

        ' Display a warning if no valid Basic Location can be found for the selected profile.
        Dim dr() As DataRow
        Dim strFormatname As String
        Dim alselecteditems As New ArrayList
        Try
            If Me.strfilling_manual = False And str.ToString <> "" Then

                dr = Me.PropProfSim.dtProfPropMap.Select("MAPPEDTO='BASLOC'")

                If dr.Count > 0 Then

                    ' A "FALSE" in the GetPath result for the mapped FORMAT file name is what
                    ' triggers the check that the FORMATNAME folder exists.
                    strFormatname = GetPath(IO.Path.GetFileName(dr(0)("FORMAT").ToString), "N")
                    If strFormatname.Contains("FALSE") Then
                        If Not MainModule.IsFileFolderExistByPath(dr(0)("FORMATNAME").ToString()) Then
                            XtraMessageBox.Show("Could not find a valid filing location for the selected profile.", ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Me.btnSimImport.Enabled = False
                            Me.btnImportSel.Enabled = False
                            Exit Sub
                        End If
                    End If

                End If

            End If

            ' The lookup dataset is discarded and recreated empty on each profile change.
            If Not dslkp Is Nothing Then
                dslkp.Dispose()
            End If

            dslkp = New DataSet
            If Not str Is Nothing Then

                Me.strProfID = str.ToString
            End If

            ' The lock state of the name, description and note fields is refreshed before the
            ' mapped values are computed.
            Call SETLOCKED_FILENAMEDESCNOTE()
            alselecteditems = Me.sylaLin.GetSelectedDocInfo()
            If Not alselecteditems Is Nothing Then
                If alselecteditems.Count > 0 Then
                    If blnupdating = False Then
                        ofile = CType(alselecteditems(0), DVImageViewer.DVViewer.DocDetails)
                        Dim strnewname As String
                        ' An empty document name is passed as the "♠" marker and stripped
                        ' afterwards. For example, with an extension of ".tif", a returned "♠.tif"
                        ' loses its last four characters and then the marker, leaving an empty
                        ' name box.
                        strnewname = Me.PropProfSim.SetMappedFileName(ofile.DocId, Me.getExtension, IIf(ofile.DocName = "", "♠", ofile.DocName), Nothing)
                        Me.mrusim_filename.Text = strnewname.Remove(strnewname.Length - Me.getExtension.Length).Replace("♠", "")
                        strDesciption = RemoveUnreadablechrs(Me.PropProfSim.SetMappedFileDesc(ofile.DocId, IIf(ofile.DocName = "", "♠", ofile.DocName), Nothing)).Replace("♠", "")
                        ' The description box is overwritten only when the mapping produced text,
                        ' whereas the notes are kept in strNotes only.
                        If strDesciption <> "" Then
                            Me.txtSimDesc.Text = strDesciption.Replace("♠", "")
                        End If
                        strNotes = RemoveUnreadablechrs(Me.PropProfSim.SetMappedDocNotes(ofile.DocId, IIf(ofile.DocName = "", "♠", ofile.DocName), Nothing)).Replace("♠", "")

                        Dim strtrvnodepath As String
                        ' When no node is focused or the DV root is focused, the current folder id
                        ' stands in for the node path.
                        If Me.trvLocation.FocusedNode Is Nothing OrElse Me.trvLocation.FocusedNode("PATH") = "DV" Then
                            strtrvnodepath = strfolderid
                        Else
                            strtrvnodepath = Me.trvLocation.FocusedNode("PATH")
                        End If

                        ' TRVLOCATION_FocusedNodeChanged returns early while this flag is set. It
                        ' is cleared at the end of this block and in the Catch.
                        Me.blnupdating = True
                        ' Manual filling passes the typed name (or "♠" when blank), the current
                        ' section and the box description. Otherwise, a profile that maps FLNAME
                        ' gets an empty name so the mapping supplies it, and any other profile
                        ' gets the typed name.
                        If Me.strfilling_manual = True Then

                            Me.PropProfSim.setFiledetailsprofiledata(ofile.DocId, IIf(Me.mrusim_filename.Text.Trim = "", "♠", Me.mrusim_filename.Text.Trim), strtrvnodepath, Me.section, RemoveUnreadablechrs(Me.txtSimDesc.Text.Trim), "", ProfileProperty.ProfileProperty.OCRProf.FromImport, Me.strNotes, -1, "", Me.getExtension, False, False, True)
                        Else
                            If Me.PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLNAME'").Count > 0 Then

                                Me.PropProfSim.setFiledetailsprofiledata(ofile.DocId, "", strtrvnodepath, "", Me.strDesciption, "", ProfileProperty.ProfileProperty.OCRProf.FromImport, Me.strNotes, -1, "", Me.getExtension, False, False, True)
                            Else

                                Me.PropProfSim.setFiledetailsprofiledata(ofile.DocId, Me.mrusim_filename.Text.Trim, strtrvnodepath, "", Me.strDesciption, "", ProfileProperty.ProfileProperty.OCRProf.FromImport, Me.strNotes, -1, "", Me.getExtension, False, False, True)
                            End If
                        End If


                        Dim drupdate1() As DataRow
                        Dim drupdate2() As DataRow

                        ' Both lookups are indexed at 0, so the document must exist in FILEDETAILS
                        ' and in MASTER.
                        drupdate1 = Me.PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & ofile.DocId & "'")
                        drupdate2 = Me.dsscan.Tables("MASTER").Select("DOCID='" & ofile.DocId & "'")
                        ' The extension is cut only when the upper-cased NAME ends with
                        ' getExtension exactly as returned.
                        If drupdate1(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(Me.getExtension) Then
                            drupdate1(0)("NAME") = drupdate1(0)("NAME").ToString.Remove(drupdate1(0)("NAME").ToString.Length - getExtension().Length)
                        End If
                        If drupdate1(0)("NAME").ToString.Contains("♠") Then
                            drupdate1(0)("NAME") = drupdate1(0)("NAME").ToString.Replace("♠", "")
                        End If
                        ' The cleaned name goes into MASTER, then to the viewer, and the gallery
                        ' is refilled with the same document kept selected.
                        drupdate2(0)("DOCNAME") = drupdate1(0)("NAME").ToString
                        Me.sylaLin.UpdateDocumentName(drupdate2(0)("DOCID"), drupdate2(0)("DOCNAME"))
                        Me.sylaLin.FillGallery(DVViewer.SelectDocPosition.Same, drupdate2(0)("DOCID"), -1)
                        blnupdating = False
                    End If


                Else
                    ' With no document selected, no file details are updated.
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            ' The flag is cleared on failure too, otherwise the tree focus handler would keep
            ' returning early.
            blnupdating = False
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the section lookup for a folder. For a path containing "\", the folder id is the first
    ''' ten characters of the last segment; for example, "P\0000000123Name" gives "0000000123". When
    ''' that folder has no type 0 sections and the parent segment is at least ten characters long,
    ''' type 1 sections are read using the parent's id instead.
    ''' </summary>
    Private Sub GetSection_Batch(ByVal sectionid As String)
        Dim ds As DataSet
        Dim drrow As DataRow
        Dim strdrpid As String
        Try

            Me.lkpSimSection.Properties.Columns.Clear()
            If sectionid.Contains("\") Then
                strdrpid = IO.Path.GetFileName(sectionid).ToString.Substring(0, 10)
                ' Single quotes are doubled so the id stays one SQL string literal.
                ds = objdb.cmdDataset("SELECT S.SECTIONNAME,S.SECTIONID,S.DEFAULTSECTION FROM  SECTION S WHERE S.FOLDERID='" & strdrpid.Replace("'", "''") & "' AND SECTYPE = 0 ORDER BY S.ORDERID")
                ' When the folder has no SECTYPE 0 sections, type 1 sections are read using the
                ' parent segment's id (a cabinet's parent is the root, which has none).
                If ds.Tables(0).Rows.Count = 0 AndAlso IO.Path.GetFileName(IO.Path.GetDirectoryName(sectionid)).Length >= 10 Then
                    strdrpid = IO.Path.GetFileName(IO.Path.GetDirectoryName(sectionid)).ToString.Substring(0, 10)
                    ds = objdb.cmdDataset("SELECT S.SECTIONNAME,S.SECTIONID,S.DEFAULTSECTION FROM  SECTION S WHERE S.FOLDERID='" & strdrpid.Replace("'", "''") & "' AND SECTYPE = 1 ORDER BY S.ORDERID")
                End If
            Else

                ds = objdb.cmdDataset("SELECT S.SECTIONNAME,S.SECTIONID,S.DEFAULTSECTION FROM  SECTION S WHERE S.FOLDERID='" & sectionid.Replace("'", "''") & "' AND SECTYPE = 0 ORDER BY S.ORDERID")

            End If


            ' Without sections the lookup is disabled and cleared, so no section can be picked.
            If ds.Tables(0).Rows.Count = 0 Then
                'no section found
                Me.lkpSimSection.Enabled = False
                Me.lkpSimSection.Properties.DataSource = Nothing
            Else
                Me.lkpSimSection.Enabled = True
                ' A blank first row, with DEFAULTSECTION 0, lets the user choose no section.
                drrow = ds.Tables(0).NewRow
                drrow(0) = ""
                drrow(1) = ""
                drrow(2) = 0
                ds.Tables(0).Rows.InsertAt(drrow, 0)
                ds.Tables(0).AcceptChanges()
                Me.lkpSimSection.Properties.DataSource = ds.Tables(0)
                ' All three columns are added, but only the name is shown; SECTIONID is the stored
                ' value.
                Me.lkpSimSection.Properties.Columns.Add(New LookUpColumnInfo(ds.Tables(0).Columns(0).ToString))
                Me.lkpSimSection.Properties.Columns.Add(New LookUpColumnInfo(ds.Tables(0).Columns(1).ToString))
                Me.lkpSimSection.Properties.Columns.Add(New LookUpColumnInfo(ds.Tables(0).Columns(2).ToString))
                Me.lkpSimSection.Properties.DisplayMember = ds.Tables(0).Columns(0).ToString
                Me.lkpSimSection.Properties.ValueMember = ds.Tables(0).Columns(1).ToString
                Me.lkpSimSection.Properties.Columns(0).Caption = My.Resources.Section_Cap_Name
                Me.lkpSimSection.Properties.Columns(1).Caption = My.Resources.Section_Cap_ID
                Me.lkpSimSection.Properties.Columns(2).Caption = My.Resources.Default_Text
                Me.lkpSimSection.Properties.Columns(ds.Tables(0).Columns(1).ToString).Visible = False

                Me.lkpSimSection.Properties.Columns(ds.Tables(0).Columns(2).ToString).Visible = False
                Me.lkpSimSection.Properties.DropDownRows = 5
                ' With no section chosen yet, the default is taken. If several rows are flagged as
                ' default, the loop leaves the last one, and the blank row is never picked.
                If Me.section = "" Then
                    Dim strsectionid As String


                    Dim drrows = From s In ds.Tables(0) Where s("DEFAULTSECTION") = 1
                                Select s("SECTIONID")
                    For Each strsectionid In drrows

                        Me.section = strsectionid
                    Next

                End If
                ' Setting the value can raise lkpSimSection_EditValueChanged, which pushes the
                ' section into the profile's file details when blnscanProf is set.
                Me.lkpSimSection.EditValue = Me.section.Trim
            End If
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)

        End Try
    End Sub

    Private Sub TRVLOCATION_AfterCollapse(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.NodeEventArgs) Handles trvLocation.AfterCollapse
        'Set Best Fit for Column, on collapsing
        Try
            ' Refits the first column to the nodes still visible after the collapse.
            Me.trvLocation.BestFitVisibleOnly = True
            Me.trvLocation.Columns(0).BestFit()

        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub TRVLOCATION_BeforeExpand(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.BeforeExpandEventArgs) Handles trvLocation.BeforeExpand
        Try
            ' Children are loaded lazily, only for nodes that have none yet. Top-level nodes are
            ' filled as drawers and deeper nodes as folders.
            If e.Node.FirstNode Is Nothing Then
                If e.Node.Level = 0 Then
                    Filldrawer_Batch(e.Node)
                Else
                    FillFolder_Batch(e.Node)

                End If
            End If
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Responds to a tree focus change by loading the sections and profile data for the newly
    ''' chosen folder, provided the user has write rights on it.
    ''' </summary>
    Private Sub TRVLOCATION_FocusedNodeChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs) Handles trvLocation.FocusedNodeChanged
        Dim strfolder As String
        Dim ofile As DVImageViewer.DVViewer.DocDetails
        Dim alselecteditems As New ArrayList
        Try
            If Me.blnupdating = True Then Exit Sub
            If e.Node Is Nothing Then
                ' A null focus is redirected to the first root node.
                Me.trvLocation.FocusedNode = Me.trvLocation.Nodes(0)
                Exit Sub
            End If
            ' Empty paths and the DV root do not select a folder.
            If e.Node("PATH") = "" OrElse e.Node("PATH") = "DV" Then
                Exit Sub
            End If
            ' A path containing "\" yields the first ten characters of its last segment. A path
            ' without one is used whole, unless the focused node is DV, in which case the current
            ' folder id is kept.
            If e.Node("PATH").ToString.Contains("\") Then
                strfolder = IO.Path.GetFileName(e.Node("PATH")).ToString.Substring(0, 10)
            Else
                If Me.trvLocation.FocusedNode Is Nothing OrElse Me.trvLocation.FocusedNode("PATH") = "DV" Then
                    strfolder = Me.strfolderid
                Else
                    strfolder = e.Node("PATH")
                End If
            End If
            ' Programmatic moves by setTreeFocusOnDV and setTreeFocusNode set this flag, so they
            ' stop here without loading data or checking rights.
            If Me.blntrvfilling = True Then Exit Sub
            If Me.FileFolderRight(e.Node("SEID"), e.Node("OWNERID"), DVImport.MainModule.RIGHT.WRITE1, Nothing, Nothing) = True Then
                If e.Node("PATH").ToString <> "" Then
                    ' Sections are read from the full node path before strfolderid changes.
                    ' Profile lookup data and the field locks are then loaded for the new folder
                    ' id.
                    Me.GetSection_Batch(e.Node("PATH"))
                    Me.strfolderid = strfolder
                    Me.PropProfSim.DyanmicProp = True
                    PropProfSim.AutoFillInheritedProps = True
                    Me.PropProfSim.GetLookupData(Me.strfolderid, False, False)
                    Me.SETLOCKED_FILENAMEDESCNOTE()

                End If
            Else
                XtraMessageBox.Show(MainModule.Message("A49"), ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Without write rights, focus returns to DV immediately and again through
                ' BeginInvoke, after the current focus event completes.
                Me.BeginInvoke(New MethodInvoker(AddressOf setTreeFocusOnDV))
                setTreeFocusOnDV()

            End If

            ' Leaves rename mode by making the tree read-only again and restoring inverted
            ' selection.
            If Me.blnRename_trvFillingLoc = True Then
                Me.trvLocation.OptionsBehavior.Editable = False
                Me.trvLocation.Columns(1).OptionsColumn.AllowEdit = False
                Me.trvLocation.Columns(0).OptionsColumn.AllowEdit = False
                Me.trvLocation.OptionsSelection.InvertSelection = True
                Me.blnRename_trvFillingLoc = False
            End If

        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub setTreeFocusOnDV()
        Try
            ' The flag makes the focus handler ignore this move, and the Finally clears it even
            ' when the lookup fails.
            Me.blntrvfilling = True
            Me.trvLocation.FocusedNode = Me.trvLocation.FindNodeByFieldValue("PATH", "DV")
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        Finally
            Me.blntrvfilling = False
        End Try
    End Sub

    ''' <summary>
    ''' Focuses the node for a stored path, walking it segment by segment. For "A\B\C" it looks up
    ''' "A", then "A\B", then "A\B\C". Each intermediate node found is focused, marked as having
    ''' children and expanded, so BeforeExpand loads the next level before its node is searched.
    ''' </summary>
    Private Sub setTreeFocusNode(ByVal Strnode As String)
        Dim drnode1 As DevExpress.XtraTreeList.Nodes.TreeListNode
        Dim stemppath As String
        Try

            If Strnode = "" Then
                Exit Sub
            End If
            Me.blntrvfilling = True


            If Strnode.Contains("\") Then
                Dim srt1a() As String = Strnode.Split("\")

                For icount As Integer = 0 To srt1a.Count - 1
                    If icount = 0 Then
                        stemppath = srt1a(icount)
                    Else
                        stemppath = stemppath & "\" & srt1a(icount).ToString
                    End If
                    drnode1 = Me.trvLocation.FindNodeByFieldValue("PATH", stemppath)

                    ' When a segment's node is absent, focus moves to the next node. On the last
                    ' segment the lookup is repeated, unless the focused node already has that
                    ' path.
                    If drnode1 Is Nothing Then
                        Me.trvLocation.MoveNext()
                        If icount = srt1a.Count - 1 Then
                            If Me.trvLocation.FocusedNode("PATH").ToString = stemppath Then

                            Else
                                Dim sss As DevExpress.XtraTreeList.Nodes.TreeListNode
                                sss = Me.trvLocation.FindNodeByFieldValue("PATH", stemppath)
                                Me.trvLocation.FocusedNode = sss
                            End If
                        End If

                    Else
                        Me.trvLocation.FocusedNode = drnode1

                        If Not icount = srt1a.Count() - 1 Then
                            Me.trvLocation.FocusedNode.HasChildren = True
                            Me.trvLocation.FocusedNode.Expanded = True

                        End If


                    End If

                Next

            Else


                ' A path without "\" is looked up directly, and focus falls back to DV when it is
                ' not found.
                Me.trvLocation.FocusedNode = Me.trvLocation.FindNodeByFieldValue("PATH", Strnode)
                If Me.trvLocation.FocusedNode Is Nothing Then
                    Me.setTreeFocusOnDV()
                End If
            End If


        Catch ex As Exception
            ' On error focus goes to the first root node, and the Finally still clears the flag.
            Me.trvLocation.FocusedNode = Me.trvLocation.Nodes(0)
            WriteLogError(ModMain.LogLocation.Client, ex)
            Exit Sub
        Finally
            Me.blntrvfilling = False
        End Try
    End Sub


    Private Sub btnApplyToAll_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Pushes the typed name, current folder, new section and description into the profile's file
    ''' details for the first selected document, only when blnscanProf is set. Notes are passed
    ''' empty.
    ''' </summary>
    Private Sub lkpSimSection_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lkpSimSection.EditValueChanged
        Dim ofile As DVImageViewer.DVViewer.DocDetails
        Dim alselecteditems As New ArrayList
        Try
            If blnscanProf = True Then
                alselecteditems = Me.sylaLin.GetSelectedDocInfo()
                If Not alselecteditems Is Nothing Then
                    If alselecteditems.Count > 0 Then
                        ofile = CType(alselecteditems(0), DVImageViewer.DVViewer.DocDetails)
                        Me.PropProfSim.setFiledetailsprofiledata(ofile.DocId, RemoveUnreadablechrs(Me.mrusim_filename.Text), Me.strfolderid, Me.lkpSimSection.EditValue, RemoveUnreadablechrs(Me.txtSimDesc.EditValue), "", ProfileProperty.ProfileProperty.OCRProf.FromImport, "", -1, "", Me.getExtension, False, False, True)
                    End If
                End If

            End If
        Catch ex As Exception
            ' Errors are logged, and shown in a message box only when show_error is set.
            WriteLog(ex.ToString)
            If show_error Then

                MessageBox.Show(ex.ToString)

            End If

        End Try
    End Sub

    ''' <summary>
    ''' Uses the same call as the section handler, so an edit in either field writes the file
    ''' details from both current values.
    ''' </summary>
    Private Sub txtSimDesc_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSimDesc.EditValueChanged
        Dim ofile As DVImageViewer.DVViewer.DocDetails
        Dim alselecteditems As New ArrayList
        Try
            If blnscanProf = True Then
                alselecteditems = Me.sylaLin.GetSelectedDocInfo()
                If Not alselecteditems Is Nothing Then
                    If alselecteditems.Count > 0 Then
                        ofile = CType(alselecteditems(0), DVImageViewer.DVViewer.DocDetails)
                        Me.PropProfSim.setFiledetailsprofiledata(ofile.DocId, RemoveUnreadablechrs(Me.mrusim_filename.Text), Me.strfolderid, Me.lkpSimSection.EditValue, RemoveUnreadablechrs(Me.txtSimDesc.EditValue), "", ProfileProperty.ProfileProperty.OCRProf.FromImport, "", -1, "", Me.getExtension, False, False, True)
                    End If
                End If

            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then

                MessageBox.Show(ex.ToString)

            End If

        End Try
    End Sub
End Class
