' Loads one saved watch folder's settings from the database into this wizard's controls, and
' prepares the property table that the grid edits. FillWatchFolderData runs a single joined query
' for the folder whose id is in strwfid. It fills the general options from the first row, then
' walks every row to collect assigned users and groups into dsUser's ASSUSER table and static
' properties into dsProperty. When blnadvancedCapture is set, it also restores the index-file
' capture settings and the links from captured indexes to properties in dtindex.
' dsProperty.Tables(0) must already exist with the four property columns, which SetPropertyGrid
' creates. Both methods log errors and may show them, but never rethrow.
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain
Imports DVUser.Main
Imports Microsoft.SqlServer.Management.Smo.Agent
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Environment
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Partial Friend Class frmWatchFolderWizard
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' The LEFT OUTER JOINs return one row for each combination of security entry, property and (in
    ''' advanced mode) index mapping, so one user or property can repeat across rows. Folder-level
    ''' columns hold the same value on every row, which is why they are read from row 0, and why
    ''' per-row items are filtered for duplicates.
    ''' </summary>
    Private Sub FillWatchFolderData()
        Dim dsMaster As New DataSet
        Dim arrAsstUsr As ArrayList
        Dim arrAsstProp As ArrayList


        Try
            ' The advanced query also joins WATCHFOLDERPROP_MAPPING, adding CAPTUREDINDEX,
            ' CAP_PROPID and FORMAT. Those columns exist only in this result, so all code that
            ' reads them sits inside the blnadvancedCapture branch further down.
            If blnadvancedCapture Then
                objDB.cmdDataset("SELECT WF.* ,ISNULL(G.GROUPNAME,U.USERNAME) NAME,WFS.USERID AS WFUSRID ,WFP.PROPERTYID,WFP.PROPERTYVALUE,PR.PROPERTYNAME, PR.DATATYPE, WFI.CAPTUREDINDEX, WFI.PROPERTYID AS CAP_PROPID, WFI.FORMAT " &
                                 "FROM WATCHFOLDER WF LEFT OUTER JOIN WATCHFOLDERSECURITY WFS ON WF.WFID=WFS.WFID " &
                                 "LEFT OUTER JOIN WATCHFOLDERPROPERTY WFP ON WF.WFID=WFP.WFID LEFT OUTER JOIN WATCHFOLDERPROP_MAPPING WFI ON WF.WFID=WFI.WFID LEFT OUTER JOIN USERMASTER U ON WFS.USERID=U.USERID LEFT OUTER JOIN GROUPMASTER G ON WFS.USERID=G.GROUPID " &
                                 "LEFT OUTER JOIN PROPERTIES PR ON PR.PROPERTYID=WFP.PROPERTYID " &
                                 "WHERE LOCAL_GLOBALWATCHFOLDER=1 AND WF.WFID=" & strwfid & " ORDER BY FOLDERNAME", dsMaster, Nothing)
            Else
                objDB.cmdDataset("SELECT WF.* ,ISNULL(G.GROUPNAME,U.USERNAME) NAME,WFS.USERID AS WFUSRID ,WFP.PROPERTYID,WFP.PROPERTYVALUE,PR.PROPERTYNAME, PR.DATATYPE  " &
                                "FROM WATCHFOLDER WF LEFT OUTER JOIN WATCHFOLDERSECURITY WFS ON WF.WFID=WFS.WFID " &
                                "LEFT OUTER JOIN WATCHFOLDERPROPERTY WFP ON WF.WFID=WFP.WFID LEFT OUTER JOIN USERMASTER U ON WFS.USERID=U.USERID LEFT OUTER JOIN GROUPMASTER G ON WFS.USERID=G.GROUPID " &
                                "LEFT OUTER JOIN PROPERTIES PR ON PR.PROPERTYID=WFP.PROPERTYID " &
                                "WHERE LOCAL_GLOBALWATCHFOLDER=1 AND WF.WFID=" & strwfid & " ORDER BY FOLDERNAME", dsMaster, Nothing)
            End If

            ' If no row comes back, every control keeps its current value.
            If dsMaster.Tables(0).Rows.Count > 0 Then
                txtName.Text = dsMaster.Tables(0).Rows(0).Item("FOLDERNAME")
                ' The name is locked because an existing folder is being edited.
                txtName.Enabled = False
                txtwatchfolderpath.Text = dsMaster.Tables(0).Rows(0).Item("FOLDERPATH")
                spnMinutes.EditValue = dsMaster.Tables(0).Rows(0).Item("CHECKMINUTES")
                If dsMaster.Tables(0).Rows(0).Item("INCLUDESUBFOL") = True Then
                    chkIncludeSubFolder.Checked = True
                Else
                    chkIncludeSubFolder.Checked = False
                End If
                If dsMaster.Tables(0).Rows(0).Item("KEEPORIGINALDATE") = True Then
                    chkOrgDate.Checked = True
                Else
                    chkOrgDate.Checked = False
                End If
                txtFileDesc.Text = dsMaster.Tables(0).Rows(0).Item("DESCRIPTION")
                ' A null modify time is stored as year 1, January 1 (Date.MinValue), so later code
                ' always gets a Date value.
                If dsMaster.Tables(0).Rows(0).Item("LASTMODIFYDATETIME") IsNot DBNull.Value Then
                    dtLastModfyDate = dsMaster.Tables(0).Rows(0).Item("LASTMODIFYDATETIME")
                Else
                    dtLastModfyDate = New Date(1, 1, 1)
                End If
                ' DELETEFROMSOURCE wins over KEEPORIGINALOBJ. If both are true the option is 2, if
                ' only keep is true it is 0, and if neither is true it is 1.
                If dsMaster.Tables(0).Rows(0).Item("DELETEFROMSOURCE") = True Then
                    rbtnWFOption.SelectedIndex = 2
                ElseIf dsMaster.Tables(0).Rows(0).Item("KEEPORIGINALOBJ") = True Then
                    rbtnWFOption.SelectedIndex = 0
                Else
                    rbtnWFOption.SelectedIndex = 1
                End If

                'destination
                If dsMaster.Tables(0).Rows(0).Item("LOCATION") Is DBNull.Value Then
                    RbtnDestOpt.SelectedIndex = 0
                    cmdBrowse.Enabled = False
                Else
                    RbtnDestOpt.SelectedIndex = 1
                    ' GetPath's result is split on '>'. When the first part is not "FALSE" (any
                    ' case), the second part is shown and the file name of the first part goes
                    ' into Tag. For a result "X>Y", Text is Y and Tag is the last segment of X.
                    ' This needs at least one '>' in the result.
                    Dim strLocation As String() = GetPath(dsMaster.Tables(0).Rows(0).Item("LOCATION"), "N").Split(">"c)

                    If strLocation(0).ToUpper(Cl_En) <> "FALSE" Then
                        txtLocation.Text = strLocation(1)
                        txtLocation.Tag = Path.GetFileName(strLocation(0))
                    End If
                    cmdBrowse.Enabled = True
                End If

                ' ENCODING is stored as a position in cmbEncrption's item list.
                cmbEncrption.SelectedIndex = dsMaster.Tables(0).Rows(0).Item("ENCODING")
                Dim dtAsgnUser As New DataTable

                ' ASSUSER is built only when it is missing and destination option 0 is active. Its
                ' key is USERID, so adding the same id twice would raise a constraint error, and
                ' arrAsstUsr guards against that.
                If dsUser.Tables.Contains("ASSUSER") = False Then
                    If RbtnDestOpt.SelectedIndex = 0 Then
                        dtAsgnUser.TableName = "ASSUSER"
                        dtAsgnUser.Columns.Add("USERID")
                        dtAsgnUser.Columns.Add("USERNAME")
                        dtAsgnUser.Columns.Add("TYPE")
                        Dim pk(1) As DataColumn
                        pk(0) = dtAsgnUser.Columns(0)
                        dtAsgnUser.PrimaryKey = pk
                        dsUser.Tables.Add(dtAsgnUser)
                    End If
                End If

                ' arrAsstUsr holds the user or group ids already added, and arrAsstProp holds the
                ' property ids already added. Both stop the repeats caused by the joins.
                arrAsstUsr = New ArrayList()
                arrAsstProp = New ArrayList()
                For Each dr As DataRow In dsMaster.Tables(0).Rows
                    If RbtnDestOpt.SelectedIndex = 0 Then
                        If (Not arrAsstUsr.Contains(dr("WFUSRID").ToString())) Then
                            ' Ids that start with "UR" (any case) are treated as users, and ids
                            ' that start with "GR" as groups. Any other id is skipped, including
                            ' the empty string that DBNull.ToString gives for a folder with no
                            ' security rows.
                            If dr("WFUSRID").ToString().ToUpper(Cl_En).StartsWith("UR") Then
                                Dim drANewRowUser As DataRow
                                drANewRowUser = dsUser.Tables("ASSUSER").NewRow()
                                drANewRowUser(0) = dr("WFUSRID").ToString()
                                drANewRowUser(1) = dr("NAME").ToString()
                                drANewRowUser(2) = "USER"

                                dsUser.Tables("ASSUSER").Rows.Add(drANewRowUser)

                                ' The assigned user is removed from the USER table so the
                                ' available list no longer offers it. AcceptChanges after Delete
                                ' drops the row outright instead of leaving it marked Deleted.
                                Dim drArrUsr As DataRow() = dsUser.Tables("USER").Select("USERID='" & drANewRowUser(0) & "'")
                                If drArrUsr.Length > 0 Then
                                    drArrUsr(0).Delete()
                                End If
                                arrAsstUsr.Add(dr("WFUSRID").ToString())
                                dsUser.Tables("User").AcceptChanges()
                            ElseIf dr("WFUSRID").ToString().ToUpper(Cl_En).StartsWith("GR") Then
                                Dim drANewRowGroup As DataRow
                                drANewRowGroup = dsUser.Tables("ASSUSER").NewRow()
                                drANewRowGroup(0) = dr("WFUSRID").ToString()
                                drANewRowGroup(1) = dr("NAME").ToString()
                                drANewRowGroup(2) = "GROUP"
                                dsUser.Tables("AssUser").Rows.Add(drANewRowGroup)
                                ' The same step for groups: the assigned group is taken out of
                                ' GROUPMASTER and the removal is committed at once.
                                Dim drArrGr As DataRow() = dsUser.Tables("GROUPMASTER").Select("GROUPID='" & drANewRowGroup(0) & "'")
                                If drArrGr.Length > 0 Then
                                    drArrGr(0).Delete()
                                    dsUser.Tables("GROUPMASTER").AcceptChanges()
                                End If

                                arrAsstUsr.Add(dr("WFUSRID").ToString())
                                dsUser.Tables("USER").AcceptChanges()
                            End If
                        End If
                    End If

                    ' Rows with no property have a null PROPERTYID. The first row that has one
                    ' sets blnstatic_prpset, which marks that this folder carries static property
                    ' values.
                    If dr("PROPERTYID") IsNot DBNull.Value Then
                        blnstatic_prpset = True
                        ' ArrayList.Contains compares the boxed ids with Equals, so the same id
                        ' from another joined row is added only once.
                        If (Not arrAsstProp.Contains(dr("PROPERTYID"))) Then
                            arrAsstProp.Add(dr("PROPERTYID"))
                            Dim drWFProperty As DataRow
                            drWFProperty = dsProperty.Tables(0).NewRow()
                            drWFProperty("PROPERTYID") = dr("PROPERTYID")
                            drWFProperty("DATATYPE") = dr("DATATYPE")
                            drWFProperty("PROPERTYNAME") = dr("PROPERTYNAME")
                            ' For DATE properties, a blank value leaves PROPERTYVALUE null.
                            ' Otherwise formatdate parses the text and .Date drops the time. The
                            ' column is untyped (String), so the date is stored as its text form.
                            If dr("DATATYPE").ToString().ToUpper(Cl_En) = "DATE" Then
                                If dr("PROPERTYVALUE").ToString() Is Nothing Or dr("PROPERTYVALUE").ToString().Trim() = "" Then
                                Else
                                    drWFProperty("PROPERTYVALUE") = formatdate(dr("PROPERTYVALUE").ToString().Trim).Date
                                End If
                            Else
                                drWFProperty("PROPERTYVALUE") = dr("PROPERTYVALUE")
                            End If
                            dsProperty.Tables(0).Rows.Add(drWFProperty)
                            ' Committing leaves the loaded rows in the Unchanged state, so later
                            ' edits in the grid show up as Modified.
                            dsProperty.Tables(0).AcceptChanges()
                        End If
                    End If
                    ' IMPORTOWNER is a folder column and is the same on every row, so setting it
                    ' inside the loop gives the same result as setting it once.
                    LkpUsers.EditValue = dr("IMPORTOWNER").ToString()
                Next

                ' The assigned list is bound only for destination option 0, the only case in which
                ' ASSUSER was filled above.
                If RbtnDestOpt.SelectedIndex = 0 Then
                    lstAssignUser.DataSource = dsUser.Tables("ASSUSER").DefaultView
                    lstAssignUser.DisplayMember = dsUser.Tables("ASSUSER").Columns(1).Caption
                    lstAssignUser.ValueMember = dsUser.Tables("ASSUSER").Columns(0).Caption
                    lstAssignUser.ImageIndexMember = "Icon"
                End If

                'advanced

                If blnadvancedCapture Then
                    ' The full sample path is kept in Tag, while Text shows only its file name.
                    btnBrowseIndexFile.Text = dsMaster.Tables(0).Rows(0).Item("SAMPLEINDEXFILENAME").ToString.Trim
                    btnBrowseIndexFile.Tag = dsMaster.Tables(0).Rows(0).Item("SAMPLEINDEXFILENAME").ToString.Trim
                    btnBrowseIndexFile.Text = Path.GetFileName(btnBrowseIndexFile.Text)
                    If dsMaster.Tables(0).Rows(0).Item("SAMPLEINDEXFILE") IsNot DBNull.Value Then
                        SAMPLEINDEXFILE = dsMaster.Tables(0).Rows(0).Item("SAMPLEINDEXFILE")
                    End If
                    createtable_IndexMapped()
                    ' The file format is restored only when stored sample-file content exists.
                    If SAMPLEINDEXFILE IsNot Nothing Then
                        lkpFileformat.EditValue = dsMaster.Tables(0).Rows(0).Item("INDEXFILEFORMAT").ToString.Trim
                    End If
                    If dsMaster.Tables(0).Rows(0).Item("INDEXFILELOCATION") IsNot DBNull.Value Then
                        rdgIndxFile.SelectedIndex = dsMaster.Tables(0).Rows(0).Item("INDEXFILELOCATION")
                    End If

                    ' An INDEXFILENAME of "-1" means no name is set. The box then shows the
                    ' resource hint text in light-gray italics, while a real name is shown in
                    ' regular black.
                    If dsMaster.Tables(0).Rows(0).Item("INDEXFILENAME").ToString() = "-1" Then
                        txtFilename.Text = My.Resources.Resources.Watchfolder_lblstaticIndx
                        txtFilename.Font = New Font("Verdana", 8.25!, FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
                        txtFilename.ForeColor = System.Drawing.Color.LightGray
                    Else
                        txtFilename.Text = dsMaster.Tables(0).Rows(0).Item("INDEXFILENAME").ToString
                        txtFilename.Font = New Font("Verdana", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                        txtFilename.ForeColor = System.Drawing.Color.Black
                    End If

                    If dsMaster.Tables(0).Rows(0).Item("IMPORTINDEXFILE") IsNot DBNull.Value Then
                        chkImprtIndx.Checked = dsMaster.Tables(0).Rows(0).Item("IMPORTINDEXFILE")
                    End If

                    txtFolderName_Format.Text = dsMaster.Tables(0).Rows(0).Item("FOLDERLOCATION").ToString.Trim
                    txtFileName_Format.Text = dsMaster.Tables(0).Rows(0).Item("FILENAME").ToString.Trim

                    If dsMaster.Tables(0).Rows(0).Item("MAINTAINFOLDERSTRUC") IsNot DBNull.Value Then
                        chkMaintainFoldstruc.Checked = dsMaster.Tables(0).Rows(0).Item("MAINTAINFOLDERSTRUC")
                    End If

                    If dsMaster.Tables(0).Rows(0).Item("TIFFTOPDF") IsNot DBNull.Value Then
                        chkConverttoPDF.Checked = dsMaster.Tables(0).Rows(0).Item("TIFFTOPDF")
                    End If

                    lkpuser_adv.EditValue = dsMaster.Tables(0).Rows(0).Item("IMPORTOWNER").ToString.Trim
                    If dsMaster.Tables(0).Rows(0).Item("PROFILEID") IsNot DBNull.Value Then
                        lkpProfile.EditValue = dsMaster.Tables(0).Rows(0).Item("PROFILEID").ToString.Trim
                    End If

                    ' A null separator clears both the check box and the text box, so no separator
                    ' from an earlier folder remains.
                    If dsMaster.Tables(0).Rows(0).Item("VALUESEPARATOR") IsNot DBNull.Value Then
                        chkValSep.Checked = True
                        txtValSep.Text = dsMaster.Tables(0).Rows(0).Item("VALUESEPARATOR").ToString.Trim
                    Else
                        chkValSep.Checked = False
                        txtValSep.Text = ""
                    End If

                    ' The sample index file is read only for the XML and CSV formats. Any other
                    ' format leaves dtindex as it is.
                    If lkpFileformat.EditValue = "XML" Then
                        ReadSampleIndexFile("", ".XML", SAMPLEINDEXFILE)
                    ElseIf lkpFileformat.EditValue = "CSV" Then
                        ReadSampleIndexFile("", ".CSV", SAMPLEINDEXFILE)
                    End If

                    ' The file-name field is restored only for index-file location options 0 and
                    ' 1.
                    If rdgIndxFile.SelectedIndex = 0 Or rdgIndxFile.SelectedIndex = 1 Then
                        cmbFieldNames.EditValue = dsMaster.Tables(0).Rows(0).Item("FILENAMEFIELD").ToString()
                    End If
                    ' Each row that carries a mapping (CAPTUREDINDEX and CAP_PROPID both
                    ' non-blank) copies its property id and format onto every dtindex row whose
                    ' MAPPEDINDEXNAME equals the trimmed captured index. For example, " Subject "
                    ' matches "Subject". Repeats from the joins only write the same values again.
                    Dim queryindx = From N In dsMaster.Tables(0) _
        Where N("CAPTUREDINDEX").ToString.Trim <> "" And N("CAP_PROPID").ToString.Trim <> "" _
        Select N
                    If queryindx.Count > 0 Then
                        For Each dr As DataRow In queryindx
                            Dim querydt = From M In dtindex.AsEnumerable _
                            Where M("MAPPEDINDEXNAME").ToString = dr("CAPTUREDINDEX").ToString.Trim _
                               Select M
                            If querydt.Count > 0 Then
                                For Each ds As DataRow In querydt
                                    ds("PROPERTYID") = dr("CAP_PROPID")
                                    ds("FORMAT") = dr("FORMAT")
                                Next
                            End If
                        Next
                    End If
                    addmenus_BarSubIndex()

                    chkfirstlvlfldr.Checked = dsMaster.Tables(0).Rows(0).Item("SKIPFIRSTLEVELFLDR")
                    ' The capture type is set as follows. If READINDEXFILEFIRST is true, the type
                    ' is 0. Otherwise it is 2 when no sample index file is stored, and 1 when one
                    ' is stored.
                    If dsMaster.Tables(0).Rows(0).Item("READINDEXFILEFIRST") = True Then
                        rdgCapture_Type.SelectedIndex = 0
                    Else
                        If dsMaster.Tables(0).Rows(0).Item("SAMPLEINDEXFILE") Is System.DBNull.Value Then
                            rdgCapture_Type.SelectedIndex = 2
                            ' In this mode dtindex is cleared and rebuilt from arrEmail, so the
                            ' mappings applied above are thrown away. They are applied again to
                            ' the new rows below.
                            dtindex.Rows.Clear()
                            CHKEMAILMETADATA.Checked = dsMaster.Tables(0).Rows(0).Item("EMAILMETADATA")
                            ' The field-name choices are replaced by the email field names, so
                            ' only those can be chosen as the file-name field.
                            cmbFieldNames.Properties.Items.Clear()
                            For i As Integer = 0 To arrEmail.Count - 1 Step 1
                                Dim drIndex As DataRow
                                drIndex = dtindex.NewRow
                                drIndex("MAPPEDINDEXNAME") = arrEmail(i)

                                ' The Received field gets a default date format. A matching stored
                                ' mapping below overwrites FORMAT with whatever was saved, even a
                                ' null.
                                If arrEmail(i) = My.Resources.Prop_Received Then
                                    drIndex("FORMAT") = "yyyy-MM-dd"
                                End If

                                dtindex.Rows.Add(drIndex)

                                cmbFieldNames.Properties.Items.Add(arrEmail(i))
                            Next
                            ' This repeats the earlier mapping step against the rebuilt email
                            ' rows. CAPTUREDINDEX is trimmed and compared exactly with
                            ' MAPPEDINDEXNAME.
                            Dim queryindxmail = From N In dsMaster.Tables(0) _
          Where N("CAPTUREDINDEX").ToString.Trim <> "" And N("CAP_PROPID").ToString.Trim <> "" _
          Select N
                            If queryindxmail.Count > 0 Then
                                For Each dr As DataRow In queryindxmail
                                    Dim querydtmail = From M In dtindex.AsEnumerable _
                              Where M("MAPPEDINDEXNAME").ToString = dr("CAPTUREDINDEX").ToString.Trim _
                                 Select M
                                    If querydtmail.Count > 0 Then
                                        For Each ds As DataRow In querydtmail
                                            ds("PROPERTYID") = dr("CAP_PROPID")
                                            ds("FORMAT") = dr("FORMAT")
                                        Next
                                    End If
                                Next
                            End If

                            addmenus_BarSubIndex()
                        Else
                            rdgCapture_Type.SelectedIndex = 1
                        End If
                    End If

                    txtcapturedpath.Text = dsMaster.Tables(0).Rows(0).Item("CAPTUREDPATHTOREPLACE").ToString()
                    ' An empty extension filter shows the resource hint in light-gray italics,
                    ' following the same pattern as the index file name above.
                    If dsMaster.Tables(0).Rows(0).Item("FILTEREXTENSION").ToString() = "" Then
                        txtfilter.Text = My.Resources.WatchFolder_FileExtension
                        txtfilter.Font = New Font("Verdana", 8.25!, FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
                        txtfilter.ForeColor = System.Drawing.Color.LightGray
                    Else
                        txtfilter.Text = dsMaster.Tables(0).Rows(0).Item("FILTEREXTENSION").ToString
                        txtfilter.Font = New Font("Verdana", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                        txtfilter.ForeColor = System.Drawing.Color.Black
                    End If
                End If
            End If
        Catch ex As Exception
            ' Whatever was filled before the failure stays in the controls. The full exception
            ' text is logged, and it is shown to the user only when show_error is set.
            WriteLogServer(ex.ToString())
            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Replaces dsProperty with a new DataSet holding one empty PROPERTY table, so any earlier rows
    ''' are lost. The four columns are added without a type and so hold String values.
    ''' FillWatchFolderData adds its rows to this table.
    ''' </summary>
    Private Sub SetPropertyGrid()
        Try
            Dim dtWFProperty As New DataTable
            dtWFProperty.TableName = "PROPERTY"
            dtWFProperty.Columns.Add("PROPERTYID")
            dtWFProperty.Columns.Add("PROPERTYNAME")
            dtWFProperty.Columns.Add("DATATYPE")
            dtWFProperty.Columns.Add("PROPERTYVALUE")

            dsProperty = New DataSet
            dsProperty.Tables.Add(dtWFProperty)

            ' The gvProperty column lookups below need the grid view to have columns named after
            ' this table's columns.
            grdProperty.DataSource = dsProperty.Tables(0)
            gvProperty.Columns("PROPERTYID").Visible = False
            gvProperty.Columns("DATATYPE").Visible = False
            gvProperty.Columns("PROPERTYNAME").Caption = My.Resources.Resources.Cap_Index
            gvProperty.Columns("PROPERTYVALUE").Caption = My.Resources.Resources.Cap_Index_Value
            ' The view stays editable, but only the value column accepts input. The id and data
            ' type columns are hidden, and the name column is read-only.
            gvProperty.OptionsBehavior.Editable = True
            gvProperty.Columns("PROPERTYNAME").OptionsColumn.AllowEdit = False
            gvProperty.Columns("PROPERTYVALUE").OptionsColumn.AllowEdit = True

        Catch ex As Exception
            ' A failure is logged and may be shown to the user. dsProperty may already have been
            ' replaced at that point even if the grid setup did not finish.
            WriteLogServer(ex.ToString())
            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub
End Class
