' Collects the files and folders picked for import into a tree backed by the SOURCE table of
' dsTree, then fills profile-driven metadata for them. Each of the three constructors runs the
' same setup: it sets the connection string, adds TreeTable and builds the PropProf data while
' dsTree is empty, and locks the filing choice when no profile maps a property to BASLOC.
' FillListFileFolder shows the open dialog, keeps the chosen paths, adds rows through
' AddFileFolder and then fills the editor fields through AddProfPro. In edit mode CopyOFPrvData
' takes a snapshot of SOURCE first, so AddProfPro handles only the rows added since, found by
' Datatable_Difference.
Imports System.IO
Imports GalbeRio
Imports JalraVex
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls

Partial Public Class frmAddFileFolder
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Variables"
    Public blnFromWF As Boolean = False
    Dim erasersize As Single = 25
    ''' <summary>
    ''' File paths already added, stored trimmed; AddFileFolder checks this list so the same file
    ''' path is not added twice across batches.
    ''' </summary>
    Dim arrFileFolder As ArrayList = New ArrayList
    ''' <summary>
    ''' Every path the open dialog returns, folders included, accumulates here across calls; nothing
    ''' in this file clears it.
    ''' </summary>
    Public arrImpFilesFolders As ArrayList = New ArrayList()
    ''' <summary>
    ''' Applied as MinimumSize by every constructor so the form cannot shrink below 100 by 100
    ''' pixels.
    ''' </summary>
    Dim minwindowsize As System.Drawing.Size = New Size(100, 100)
    Public WithEvents rpilookupedit As RepositoryItemLookUpEdit = New RepositoryItemLookUpEdit()
    Private WithEvents repbtn_Add_Sim As RepositoryItemPictureEdit = New RepositoryItemPictureEdit()
    Dim oGdPictureImaging As GdPicture10.GdPictureImaging = New GdPicture10.GdPictureImaging()
    Private strSecID As String = ""
    Public dsTree As New DataSet
    Dim oldVal As String = String.Empty
    ''' <summary>
    ''' Three slots, indexes 0 to 2, exposed through the filePath property.
    ''' </summary>
    Public strfileIdPath(2) As String
    Dim dt As New DataTable
    Private blnpropvalchngd As Boolean = False
    Private blnprofchngd As Boolean = False
    Private blndescchngd As Boolean = False
    Private blnsectionchngd As Boolean = False
    ''' <summary>
    ''' Raised only while AddProfPro loads profile data for the first node, then lowered again.
    ''' </summary>
    Private blnDoNotFireProfileChng As Boolean = False
    Private blnNameUpdated As Boolean = False
    ''' <summary>
    ''' Set to True by AddProfPro when the first file's row has a dynamic path and the user has
    ''' rights to it.
    ''' </summary>
    Private blndynamicloc As Boolean = False
    Public Property LastImportFileID() As String
        Get
            Return _LastImportFileID
        End Get
        Set(value As String)
            _LastImportFileID = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only; callers can set the folder OCR flag but cannot read it back through this
    ''' property.
    ''' </summary>
    Public WriteOnly Property setOCRforFolder() As Boolean
        Set(ByVal value As Boolean)
            blnOCRFolder = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Default constructor: plain setup with no parent path and no import source.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ValvoTix1.ConnectionString = ConnectionString
        ' dsTree is a new DataSet on each instance, so the first construction adds TreeTable and
        ' builds the PropProf data once.
        If dsTree.Tables.Count = 0 Then
            dsTree.Tables.Add(TreeTable)
            PropProf.createDSFl_prof()
            trvAdd.ExpandAll()
        End If
        Dim strSQL As String
        ' Lists profiles that have at least one property mapped to BASLOC. With none, the filing
        ' choice is disabled and fixed at its first option.
        strSQL = "SELECT DISTINCT PROFILENAME,PR.PROFILEID FROM PROFILE PR " & _
                 "INNER JOIN PROFILEPROPMAPPING PM ON PM.PROFILEID =PR.PROFILEID " & _
                 "WHERE PM.MAPPEDTO ='BASLOC'"
        Dim DTPROF As DataTable = objDB.cmdDataTable(strSQL)
        If DTPROF.Rows.Count = 0 Then
            rdgFiling.Enabled = False
            rdgFiling.SelectedIndex = 0
        End If
        ' Passes the horizontal DPI scale to PropProf so its layout matches the screen scaling.
        PropProf.ScaleFactor = CDbl(ScaleDPI.ScaleFactorHorz)
        Me.MinimumSize = minwindowsize

    End Sub

    ''' <summary>
    ''' Constructor to open file and folder
    ''' </summary>
    ''' <param name="importFrom">ImportFrom</param>
    ''' <param name="strMessage">string</param>
    ''' <remarks>This is to call form from Addins</remarks>
    Public Sub New(ByVal importFrom As ImportFrom, ByVal strMessage As String)
        InitializeComponent()
        ValvoTix1.ConnectionString = ConnectionString
        ' Keeps the import source and the add-in message for later use by the form; the rest of
        ' the setup matches the default constructor.
        impFrom = importFrom
        strAddinsMsg = strMessage
        If dsTree.Tables.Count = 0 Then
            dsTree.Tables.Add(TreeTable)
            PropProf.createDSFl_prof()
            trvAdd.ExpandAll()
        End If
        Dim strSQL As String
        strSQL = "SELECT DISTINCT PROFILENAME,PR.PROFILEID FROM PROFILE PR " & _
                 "INNER JOIN PROFILEPROPMAPPING PM ON PM.PROFILEID =PR.PROFILEID " & _
                 "WHERE PM.MAPPEDTO ='BASLOC'"
        Dim DTPROF As DataTable = objDB.cmdDataTable(strSQL)
        If DTPROF.Rows.Count = 0 Then
            rdgFiling.Enabled = False
            rdgFiling.SelectedIndex = 0
        End If
        PropProf.ScaleFactor = CDbl(ScaleDPI.ScaleFactorHorz)
        Me.MinimumSize = minwindowsize

    End Sub

    ''' <summary>
    ''' Relays the dialog's NewCabinetFolder event with True as the third argument. Errors are
    ''' logged and shown only when show_error is set.
    ''' </summary>
    Private Sub openDLGSMB_NewCabinetFolder(ByVal blnIsFolder As Boolean, strpath As String) Handles openDLGSMB.NewCabinetFolder
        Try
            NewCabinetFolder(blnIsFolder, strpath, True)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Constructor for Add functionality
    ''' </summary>
    ''' <param name="strParentID"></param>
    ''' <param name="blnShowOpenDialog"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strParentID As String, Optional blnShowOpenDialog As Boolean = True)

        ' All setup sits inside this Try, so a failure is logged and the form is still created,
        ' possibly only partly set up.
        Try
            InitializeComponent()
            ValvoTix1.ConnectionString = ConnectionString
            intFileCount = 0
            intFolderCount = 0

            ' A path that starts with a double backslash loses one of them, so "\\CB00000001"
            ' becomes "\CB00000001" before the header and section are taken from it.
            If strParentID.ToString.StartsWith("\\") Then
                strParentID = strParentID.Substring(1)
            End If
            strFullParentIDPath = strParentID.ToString

            ' InStr returns 0 when there is no backslash; the whole ID then becomes the header and
            ' sectionID is left unset.
            If InStr(strParentID.ToString, "\", CompareMethod.Binary) <> 0 Then
                strFolderHeader = strParentID.ToString.Substring(strParentID.ToString.LastIndexOf("\") + 1)
                ' Takes the 10 characters just before the last backslash. For example,
                ' "\0000000001\Docs" gives header "Docs" and sectionID "0000000001". With fewer
                ' than 10 characters there (a cabinet, "\CB00000001"), no parent's sections apply
                ' and sectionID stays unset.
                If strParentID.LastIndexOf("\") >= 10 Then sectionID = strParentID.Substring(strParentID.LastIndexOf("\") - 10, 10)
            Else
                strFolderHeader = strParentID
            End If

            ' Passing False for blnShowOpenDialog also switches impFrom to DisableAddButton.
            blnOpenDialog = blnShowOpenDialog

            If Not blnOpenDialog Then
                impFrom = ImportFrom.DisableAddButton
            End If
            If dsTree.Tables.Count = 0 Then
                dsTree.Tables.Add(TreeTable)
                PropProf.createDSFl_prof()
                trvAdd.ExpandAll()
            End If
            Dim strSQL As String
            strSQL = "SELECT DISTINCT PROFILENAME,PR.PROFILEID FROM PROFILE PR " & _
                     "INNER JOIN PROFILEPROPMAPPING PM ON PM.PROFILEID =PR.PROFILEID " & _
                     "WHERE PM.MAPPEDTO ='BASLOC'"
            Dim DTPROF As DataTable = objDB.cmdDataTable(strSQL)
            If DTPROF.Rows.Count = 0 Then
                rdgFiling.Enabled = False
                rdgFiling.SelectedIndex = 0
            End If
            PropProf.ScaleFactor = CDbl(ScaleDPI.ScaleFactorHorz)
            Me.MinimumSize = minwindowsize

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

#Region "Property"
    Public Property filePath() As String()
        Get
            Return strfileIdPath
        End Get
        Set(ByVal value As String())
            strfileIdPath = value
        End Set
    End Property
#End Region

#Region "methods"

    ''' <summary>
    ''' Returns False when the dialog is cancelled, after refreshing the count label and disabling
    ''' Remove. Returns True after the files are added and profile data is filled. An exception is
    ''' logged and the function ends without a Return, so it yields False.
    ''' </summary>
    Private Function FillListFileFolder(ByVal blnEdit As Boolean) As Boolean
        Dim ofile As ArrayList = New ArrayList
        ' The dialog opens at the user's DEFAULTLOCATION setting.
        Dim Dlg1 As OpenDialog.clsOpenDialog = New OpenDialog.clsOpenDialog(objUserDefaults.GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.DEFAULTLOCATION, Nothing).ToString)
        Try
            With Dlg1
                .FilterPattern = My.Resources.Import_DialogFilter
                .Multiselect = True
                .Title = My.Resources.Import_DialogTitle
                .Icon = Me.Icon
                ofile = .showOpenDialog(strSkinName)
                Application.DoEvents()
                If ofile Is Nothing Then
                    lblCount.Text = intFileCount & " " & My.Resources.Files & " && " & intFolderCount & " " & My.Resources.Folders
                    btnRemove.Enabled = False
                    Return False
                End If

                arrImpFilesFolders.AddRange(ofile)

                ' Saves the folder the dialog ended in as the new default location for the next
                ' import.
                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.DEFAULTLOCATION, .strNewDefaultLoc)

                ' Index of the last backslash in the first chosen path; for "C:\Docs\a.pdf" this
                ' is 7, the length of the folder part "C:\Docs".
                intFolderPathLength = ofile(0).LastIndexOf("\")

                WaitDialogFrm(My.Resources.App_BuildingFileList_Data, Nothing)
                WaitCursor()
                ' The snapshot must be taken before AddFileFolder adds rows, because edit mode
                ' later compares SOURCE against it to find the new rows.
                If blnEdit = True Then
                    Call CopyOFPrvData()
                End If
                Call AddFileFolder(ofile)
                Call AddProfPro(blnEdit)
                WaitDialogFormClose(False)
                DefaultCursorSB()

                Return True
            End With

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            ' Clears only the dialog's list; the paths already copied into arrImpFilesFolders by
            ' AddRange stay there.
            If Not ofile Is Nothing Then ofile.Clear()
            Dlg1 = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Copies SOURCE as it stood before the next batch into dtTree1, named TEMPSOURCE, for
    ''' Datatable_Difference to compare against.
    ''' </summary>
    Sub CopyOFPrvData()
        dtTree1 = New DataTable("TEMPSOURCE")
        dtTree1 = dsTree.Tables("SOURCE").Copy()
        dtTree1.TableName = "TEMPSOURCE"
    End Sub

    ''' <summary>
    ''' Add mode handles every SOURCE row and fills the editor fields from the first tree node. Edit
    ''' mode handles only rows absent from the dtTree1 snapshot and refreshes the fields only when
    ''' the focused node is one of them. In both modes Import is disabled while any FILEDETAILS row
    ''' lacks rights.
    ''' </summary>
    Sub AddProfPro(ByVal blnEdit As Boolean)
        If blnEdit = False Then
            Dim intFLSource As Int32
            Dim drFl As DataRow() = dsTree.Tables("SOURCE").Select()
            intFLSource = drFl.Count()
            Dim blnflderpathHass As Boolean = False
            If intFLSource > 0 Then

                ' Builds the FILEDETAILS rows in PropProf.dsFl_Prof for all the given rows in ADD
                ' mode. The last argument is read afterward; when it is True, tree nodes take NAME
                ' and DIR from these rows.
                PropProf.setFiledetailsprofiledata_forimportonly(drFl, "", "", "", "", "", , "", -1, "", "ADD", "", False, blnflderpathHass)
                'BUG 4757. To check the rights of the destination folder mapped to the profile.(start)
                Dim dr As DataRow()
                ' A single FILEDETAILS row without rights to its mapped destination is enough to
                ' block the whole import until the list changes.
                dr = (From n In PropProf.dsFl_Prof.Tables("FILEDETAILS") Where n("HASRIGHTS") = False).ToArray

                If dr.Count() > 0 Then
                    XtraMessageBox.Show("The mapped destination either does not exist or you do not have rights to the destination folder or is restricted.", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    cmdImport.Enabled = False
                Else
                    cmdImport.Enabled = True
                End If
                'BUG 4757. To check the rights of the destination folder mapped to the profile.(end)

                If blnflderpathHass = True Then

                    ' BeginUpdate and EndUpdate batch the node edits into one redraw.
                    trvAdd.BeginUpdate()
                    For Each dr1 As DataRow In drFl
                        Dim source As TreeListNode = trvAdd.FindNodeByFieldValue("PATH", dr1("Path"))
                        If Not source Is Nothing Then
                            source("NAME") = dr1("NAME")
                            source("DIR") = dr1("DIR")
                        End If
                    Next

                    trvAdd.EndUpdate()
                End If

                Dim datarows As DataRow()
                ' Looks up the first tree node's details. Quotes are doubled for Select filter
                ' syntax, so "O'Neil.pdf" is matched as 'O''Neil.pdf'.
                datarows = PropProf.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" + Replace(trvAdd.Nodes(0)("PATH").ToString(), "'", "''") + "'")
                ' With a profile set, the editor fields come from the profile data for the first
                ' node. The flag is set around the load so handlers can tell this load apart from
                ' a user change.
                If (PropProf.ProfileId <> "") Then
                    blnDoNotFireProfileChng = True
                    PropProf.getFileDetailsprofiledata(trvAdd.Nodes(0)("PATH"))
                    blnDoNotFireProfileChng = False
                    FillWF()
                    txtfilename.Text = PropProf.FileName
                    txtDesc.Text = PropProf.Desc
                    lkupSection.EditValue = PropProf.Sectionid
                    txtNotes.Text = PropProf.Notes

                    cmbIcon.Value = CInt(PropProf.FlagID)

                    If PropProf.FolderNamePath <> "" Then
                        cmdPath.Text = PropProf.FolderNamePath
                        cmdPath.ToolTip = PropProf.FolderNamePath
                        cmdPath.Tag = PropProf.FolderPath
                    End If

                    ' Selects the icon item whose value equals FlagID; if none matches,
                    ' SelectedIndex is left as it was.
                    For i As Int16 = 0 To (cmbIcon.Properties.Items.Count - 1)
                        If cmbIcon.Value = CType(cmbIcon.Properties.Items.Item(i), DevExpress.XtraEditors.Controls.ComboBoxItem).Value Then
                            cmbIcon.SelectedIndex = i
                            Exit For
                        End If
                    Next

                    lkupWF.EditValue = PropProf.WFID
                    ' OCR is checked and enabled only when the first path ends with PDF, compared
                    ' in upper case with the Cl_En culture; any other file gets it unchecked and
                    ' disabled.
                    chkOCR.EditValue = IIf(trvAdd.Nodes(0)("PATH").ToString.ToUpper(Cl_En).EndsWith("PDF") = True, 1, 0)
                    If trvAdd.Nodes(0)("PATH").ToString.ToUpper(Cl_En).EndsWith("PDF") = True Then
                        chkOCR.Enabled = True
                    Else
                        chkOCR.Enabled = False
                    End If

                    SETLOCKED_FILENAMEDESCNOTE()
                Else
                    ' Without a profile, the fields come straight from the FILEDETAILS row of the
                    ' first node, so such a row must exist here.
                    txtfilename.Text = datarows(0).Item("NAME").ToString()
                    txtNotes.Text = datarows(0).Item("DOCNOTES").ToString()
                    txtDesc.Text = datarows(0).Item("DESC").ToString()
                    'SP-3540
                    SETLOCKED_FILENAMEDESCNOTE()
                End If

                ' A dynamic destination with rights replaces any path set from the profile above.
                ' Both conditions are evaluated because And does not short-circuit.
                If (datarows(0).Item("BLNDYNPATH") = True And datarows(0).Item("HASRIGHTS") = True) Then
                    blndynamicloc = True
                    cmdPath.Text = datarows(0).Item("FOLDERNAMEPATH").ToString()
                    cmdPath.ToolTip = datarows(0).Item("FOLDERNAMEPATH").ToString()
                    cmdPath.Tag = datarows(0).Item("FOLDERPATH").ToString()
                End If
            End If
        Else
            ' Only SOURCE rows with no identical row in the pre-batch snapshot are processed, so
            ' earlier files keep their edited metadata.
            Dim dr As DataRow() = Datatable_Difference(dsTree.Tables("SOURCE"), dtTree1).Select()
            Dim intFLSource As Int32

            intFLSource = dr.Count()
            Dim blnflderpathHass As Boolean = False
            If intFLSource > 0 Then

                PropProf.setFiledetailsprofiledata_forimportonly(dr, "", "", "", "", "", , "", -1, "", "EDIT", "", False, blnflderpathHass)

                'BUG 5137. To check the rights of the destination folder mapped to the profile.(start)
                Dim drRights As DataRow()
                ' Same rights check as add mode, but here the Import button is toggled without a
                ' message.
                drRights = (From n In PropProf.dsFl_Prof.Tables("FILEDETAILS") Where n("HASRIGHTS") = False).ToArray

                If drRights.Count() > 0 Then
                    cmdImport.Enabled = False
                Else
                    cmdImport.Enabled = True
                End If
                'BUG 5137. To check the rights of the destination folder mapped to the profile.(end)

                If blnflderpathHass = True Then

                    trvAdd.BeginUpdate()
                    For Each dr1 As DataRow In dr
                        Dim source As TreeListNode = trvAdd.FindNodeByFieldValue("PATH", dr1("Path"))
                        If Not source Is Nothing Then
                            source("NAME") = dr1("NAME")
                            source("DIR") = dr1("DIR")

                            Dim SourceDT As DataRow()
                            ' The underlying table row is updated too, so the data matches the
                            ' renamed node. Without this the node and its row would disagree.
                            SourceDT = dsTree.Tables(0).Select("PATH='" + dr1("PATH").ToString().Replace("'", "''") + "'")

                            If SourceDT.Count > 0 Then
                                SourceDT(0)("NAME") = dr1("NAME")
                                SourceDT(0)("DIR") = dr1("DIR")
                            End If
                        End If
                    Next

                    trvAdd.EndUpdate()
                End If

                ' Column 1 of each new row holds the path; only when it equals the focused node's
                ' PATH are the name, notes and description reloaded from the mapping.
                For k As Integer = 0 To dr.Count - 1
                    If trvAdd.FocusedNode("PATH") = dr(k)(1) Then
                        txtfilename.Text = PropProf.SetMappedFileName(dr(k)(1), System.IO.Path.GetExtension(dr(k)(1)), "", Nothing)
                        txtNotes.Text = PropProf.SetMappedDocNotes(dr(k)(1), "", Nothing)
                        txtDesc.Text = PropProf.SetMappedFileDesc(dr(k)(1), "", Nothing)
                    End If
                Next

            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns the rows of First that have no identical row in Second. A relation joins every
    ''' column of First to the column at the same position in Second, with no constraints. A First
    ''' row with no child rows therefore has no full match. For example, First rows A, B, C against
    ''' Second rows A, B give C. Both tables need the same column count and matching types;
    ''' otherwise the relation fails, the error is logged, and the function ends without returning a
    ''' table, so it yields Nothing.
    ''' </summary>
    Private Function Datatable_Difference(ByVal First As DataTable, ByVal Second As DataTable) As DataTable
        Try
            Dim ret As New DataTable("Difference")

            Using ds As New DataSet
                ' Copies are used because a DataTable can belong to only one DataSet, and SOURCE
                ' already belongs to dsTree.
                ds.Tables.AddRange(New DataTable() {First.Copy(), Second.Copy()})
                Dim join(ds.Tables(0).Columns.Count - 1) As DataColumn
                For i As Integer = 0 To join.Length - 1
                    join(i) = ds.Tables(0).Columns(i)
                Next
                Dim second_cols(ds.Tables(1).Columns.Count - 1) As DataColumn
                For i As Integer = 0 To second_cols.Length - 1
                    second_cols(i) = ds.Tables(1).Columns(i)
                Next
                Dim rel As New DataRelation(String.Empty, join, second_cols, False)
                ds.Relations.Add(rel)
                For i As Integer = 0 To First.Columns.Count - 1
                    ret.Columns.Add(First.Columns(i).ColumnName, First.Columns(i).DataType)
                Next
                ret.BeginLoadData()
                For Each parent As DataRow In ds.Tables(0).Rows
                    Dim child As DataRow() = parent.GetChildRows(rel)
                    ' LoadDataRow with True adds each unmatched row in the unchanged state.
                    If child Is Nothing OrElse (Not child Is Nothing AndAlso child.Length = 0) Then
                        ret.LoadDataRow(parent.ItemArray, True)
                    End If
                Next
                ret.EndLoadData()
            End Using
            Return ret
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Files are added unless they are .lnk shortcuts, already in arrFileFolder, already a key in
    ''' SOURCE, or carry one of three exact hidden-directory attribute sets. Folders go to the
    ''' string overload of AddFileFolder and to AddFiles. The counts label and buttons are refreshed
    ''' once after the whole list.
    ''' </summary>
    Sub AddFileFolder(ByVal arrFLFD As ArrayList, Optional ByVal arrCreatedDate() As String = Nothing)
        Try
            Dim i As Integer
            For i = 0 To arrFLFD.Count - 1

                If File.Exists(arrFLFD(i).ToString) Then
                    If Not System.IO.Path.GetExtension(arrFLFD(i).ToString).ToUpper(Cl_En) = ".LNK" Then
                        If arrFileFolder.Contains(arrFLFD(i).ToString) = False Then
                            ' Rows.Find looks the path up by the SOURCE table's primary key, which
                            ' catches files loaded before this batch.
                            If dsTree.Tables("source").Rows.Find(arrFLFD(i).ToString) Is Nothing Then
                                Dim attr As FileAttribute
                                attr = GetAttr(arrFLFD(i).ToString)
                                ' Attributes are compared as whole values, so only these exact
                                ' combinations are skipped; a file that is only hidden, for
                                ' example, still passes.
                                If Not (attr = (vbReadOnly Or vbHidden Or vbDirectory)) And Not (attr = (vbHidden Or vbSystem Or vbDirectory)) And Not (attr = (vbHidden Or vbDirectory)) Then
                                    arrFileFolder.Add(arrFLFD(i).ToString.Trim)
                                    If arrCreatedDate IsNot Nothing Then
                                        ' arrCreatedDate is read in step with arrFLFD, so date i
                                        ' belongs to path i.
                                        addRecord(arrFLFD(i).ToString, "direct", arrCreatedDate(i))
                                    Else
                                        addRecord(arrFLFD(i).ToString, "direct", Nothing)
                                    End If
                                End If
                            End If
                        End If
                    End If
                ElseIf Directory.Exists(arrFLFD(i).ToString) Then
                    AddFileFolder(arrFLFD(i).ToString)
                    AddFiles(arrFLFD(i).ToString)
                End If
            Next
            lblCount.Text = intFileCount & " " & My.Resources.Files & " && " & intFolderCount & " " & My.Resources.Folders
            ' The buttons are enabled once either count is positive and disabled when both are
            ' zero.
            If intFileCount <= 0 And intFolderCount <= 0 Then
                SetButtons(False)
            Else
                SetButtons(True)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

#End Region

End Class
