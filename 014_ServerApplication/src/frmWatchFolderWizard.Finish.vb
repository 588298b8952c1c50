' Saves the watch folder settings collected by this wizard when either finish button is clicked.
' The handler first checks the entries: the folder name must be unique, the watched path must
' exist, a location is needed for one destination option, and the advanced name formats must not
' be blank. It then builds six parallel ArrayLists (parameter names, values, direction flags, SQL
' types, sizes and return values), one entry per parameter in a fixed order, and passes them to
' the NEWWATCHFOLDER stored procedure inside a transaction on objDB. The sender decides whether
' the index-file parameters come from the advanced page or take fixed defaults. After the commit,
' editing an existing folder restarts the misc service; any exception rolls back and is logged.
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain

Partial Friend Class frmWatchFolderWizard
    Inherits DevExpress.XtraEditors.XtraForm

#Region "EventsBtnHandlers"
    ''' <summary>
    ''' Handles both finish buttons, and later steps compare sender with btnFinish_Adv to choose the
    ''' parameter source. A failed check exits before BeginTran, leaves the form open and puts focus
    ''' on the field at fault where the code sets it.
    ''' </summary>
    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click, btnFinish_Adv.Click
        ' These lists are positional: entry i in AL, AL_ParamValue, AL_Param, al_ParamType and
        ' al_ParamSize all describe the same parameter, so each block below must add exactly one
        ' item to each of them. AL_Param gets 1 for every parameter, and al_ReturnValue is passed
        ' empty.
        Dim AL, AL_Param, AL_ParamValue, al_ParamType, al_ParamSize, al_ReturnValue As ArrayList
        Dim strPropID, strPropValue, strUserRights, strFPath As String
        Dim nCount As Integer
        Try
            '/* Get the Users from the listview to a String for inserting temp values */
            If dsUser.Tables("ASSUSER") IsNot Nothing Then
                ' An empty or missing ASSUSER table yields an empty SECURITY value rather than
                ' null.
                If dsUser.Tables("ASSUSER").Rows.Count = 0 Then
                    strUserRights = ""
                Else
                    ' Joins the USERID of every assigned user with commas; rows U1 and U2 give
                    ' "U1,U2". strUserRights starts as Nothing, which VB treats as equal to "", so
                    ' the first row is assigned without a leading comma.
                    For nCount = 0 To dsUser.Tables("ASSUSER").Rows.Count - 1
                        If strUserRights = "" Then
                            strUserRights = dsUser.Tables("ASSUSER").Rows(nCount).Item("USERID")
                        Else
                            strUserRights = strUserRights & "," & dsUser.Tables("ASSUSER").Rows(nCount).Item("USERID")
                        End If
                    Next
                End If
            Else
                strUserRights = ""
            End If

            'Checks if the watch folder already exist 
            If strwfid = "" Then
                ' For a new folder, counts global watch folders (LOCAL_GLOBALWATCHFOLDER = 1)
                ' whose upper-cased name equals the trimmed, upper-cased entry. Single quotes are
                ' doubled so the name stays inside the N'' literal. Any match stops the save.
                If objDB.cmdExecuteScalar("SELECT COUNT(FOLDERNAME) FROM WATCHFOLDER WHERE LOCAL_GLOBALWATCHFOLDER = 1 AND UPPER(FOLDERNAME) = N'" & Replace(UCase(Trim(txtName.Text)), "'", "''") & "'", False) >= "1" Then
                    XtraMessageBox.Show(Me, Message("WF5") & " '" & Trim(txtName.Text) & "' " & Message("WF6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtName.Focus()
                    Exit Sub
                End If
            Else
                ' In edit mode the same check excludes the row with this WFID, so an edited folder
                ' can keep its own name.
                If objDB.cmdExecuteScalar("SELECT COUNT(FOLDERNAME) FROM WATCHFOLDER WHERE LOCAL_GLOBALWATCHFOLDER = 1 AND UPPER(FOLDERNAME) = N'" & Replace(UCase(Trim(txtName.Text)), "'", "''") & "' AND WFID <> " & strwfid, False) >= "1" Then
                    XtraMessageBox.Show(Me, Message("WF5") & " '" & Trim(txtName.Text) & "' " & Message("WF6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtName.Focus()
                    Exit Sub
                End If
            End If
            'Check For the watch folder path exists 
            If System.IO.Directory.Exists(txtwatchfolderpath.Text) = False Then
                XtraMessageBox.Show(Message("WF3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtwatchfolderpath.Focus()
                Exit Sub
            End If
            'Validation is to ensure taht a valid path is entered.
            If RbtnDestOpt.SelectedIndex = 1 Then
                If txtLocation.Text.Trim() = "" Then
                    XtraMessageBox.Show(Message("WF7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If
            ' Name-format checks run only when blnadvancedCapture is set.
            If blnadvancedCapture = True Then
                If txtFileName_Format.Text.Trim() <> "" Then
                    ' Removes the << and >> markers and rejects a format that is empty afterwards;
                    ' "<<>>" reduces to "" and is refused, while "<<Name>>.pdf" passes.
                    Dim strFileformat As String = txtFileName_Format.Text.Trim()
                    If txtFileName_Format.Text.Trim().Contains("<<") Then
                        strFileformat = txtFileName_Format.Text.Replace("<<", "")
                    End If
                    If txtFileName_Format.Text.Trim().Contains(">>") Then
                        strFileformat = strFileformat.Replace(">>", "")
                    End If
                    If strFileformat.Trim() = "" Then
                        XtraMessageBox.Show(Me, "Cannot specify blank field as filename", strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtFileName_Format.Focus()
                        Exit Sub
                    End If
                End If
                ' Removes one trailing and one leading backslash and writes the result back to the
                ' textbox, so the FOLDERLOCATION saved later is the normalized text;
                ' "\<<Year>>\Docs\" becomes "<<Year>>\Docs".
                If txtFolderName_Format.Text.Trim() <> "" Then
                    If txtFolderName_Format.Text.Trim().EndsWith("\") Then
                        txtFolderName_Format.Text = txtFolderName_Format.Text.Substring(0, txtFolderName_Format.Text.Length - 1)
                    End If
                    If txtFolderName_Format.Text.Trim().StartsWith("\") Then
                        txtFolderName_Format.Text = txtFolderName_Format.Text.Substring(1, txtFolderName_Format.Text.Length - 1)
                    End If

                    ' Each backslash-separated segment is checked on its own.
                    Dim strFolder As String() = txtFolderName_Format.Text.Trim().Split("\")

                    For Each strf As String In strFolder
                        ' An empty segment, as in "A\\B" after splitting, is rejected.
                        If strf.Trim() = "" Then
                            XtraMessageBox.Show(Me, "Cannot specify blank foldername", strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            txtFolderName_Format.Focus()
                            Exit Sub
                        End If
                        If strf.Trim().Contains("<<") Then
                            strf = strf.Replace("<<", "")
                        End If
                        If strf.Contains(">>") Then
                            strf = strf.Replace(">>", "")
                        End If
                    Next
                End If
            End If
            AL = New ArrayList
            AL_Param = New ArrayList
            AL_ParamValue = New ArrayList
            al_ParamType = New ArrayList
            al_ParamSize = New ArrayList
            al_ReturnValue = New ArrayList

            ' Everything from here to CommitTran runs in one transaction; an exception anywhere
            ' below reaches the Catch, which rolls it back.
            objDB.BeginTran() '/* To have all inserts/updates under a single transaction */
            ' Start: When in edit mode Insert with the same wfid i.e. Insert WFID also
            AL.Add("WFID") '0
            If strwfid = "" Then
                AL_ParamValue.Add(System.DBNull.Value)
            Else
                AL_ParamValue.Add(strwfid)
            End If
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.Int)
            al_ParamSize.Add(4)
            ' End
            AL.Add("FNAME") '1
            AL_ParamValue.Add(txtName.Text)
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.NVarChar)
            al_ParamSize.Add(250)

            AL.Add("FPATH") '2
            ' Drive-letter paths are rewritten to UNC form when possible: the first two characters
            ' (such as "Z:") go to UNCPath, and a non-blank result replaces them. With "Z:\Scans"
            ' and a result of "\\host\share", FPATH becomes "\\host\share\Scans". Paths already
            ' starting with "\\" are kept as entered.
            strFPath = txtwatchfolderpath.Text
            If strFPath.StartsWith("\\") = False Then
                Dim strout As String
                strout = UNCPath(Mid(strFPath, 1, 2))
                If strout.Trim() <> "" Then
                    strFPath = strout.ToString.Trim() & Mid(strFPath, 3, strFPath.Length)
                    ' Drops a trailing backslash left by the rewrite; "Z:\" becomes "\\host\share"
                    ' rather than "\\host\share\".
                    If strFPath.EndsWith("\") Then
                        strFPath = strFPath.Remove(strFPath.Length - 1, 1) 'Prefix drive letter fix 
                    End If
                End If
            End If
            AL_ParamValue.Add(strFPath)
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.NVarChar)
            al_ParamSize.Add(1000)

            AL.Add("LOC_OR_GLOBAL") '3
            ' LOC_OR_GLOBAL is always sent as True from this form.
            AL_ParamValue.Add(True)
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.Bit)
            al_ParamSize.Add(1)

            AL.Add("USERID") '4
            AL_ParamValue.Add(strUserId)
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.Char)
            al_ParamSize.Add(6)

            ' COMPNAME is always an empty string here, not null.
            AL.Add("COMPNAME")
            AL_ParamValue.Add("")
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.NVarChar)
            al_ParamSize.Add(100)

            AL.Add("INCLUDESUBFOL")
            AL_ParamValue.Add(chkIncludeSubFolder.Checked)
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.Bit)
            al_ParamSize.Add(1)

            AL.Add("PRESERVEFOL")
            AL_ParamValue.Add(True)
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.Bit)
            al_ParamSize.Add(1)

            AL.Add("KEEPORIGINALDATE")
            AL_ParamValue.Add(chkOrgDate.Checked)
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.Bit)
            al_ParamSize.Add(1)

            AL.Add("DELETEFROMSOURCE")
            ' DELETEFROMSOURCE is true only for option index 2, and KEEPORIGINALFILE only for
            ' index 0, so index 1 sends both as false.
            If rbtnWFOption.SelectedIndex = 2 Then
                AL_ParamValue.Add(True)
            Else
                AL_ParamValue.Add(False)
            End If
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.Bit)
            al_ParamSize.Add(1)

            AL.Add("LASTMODIFYDATE")
            ' LASTMODIFYDATE is null for a new folder, after the path was edited (blneditpath), or
            ' when dtLastModfyDate still holds the default Date value. Otherwise the stored date
            ' is sent back unchanged.
            If strwfid = "" Then
                AL_ParamValue.Add(System.DBNull.Value)
            ElseIf blneditpath Then
                AL_ParamValue.Add(System.DBNull.Value)
            ElseIf dtLastModfyDate = New Date Then
                AL_ParamValue.Add(System.DBNull.Value)
            Else
                AL_ParamValue.Add(dtLastModfyDate)
            End If
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.DateTime)
            al_ParamSize.Add(8)
            AL.Add("CHECKMINUTES")
            ' CHECKMINUTES takes the spin editor's EditValue as is.
            AL_ParamValue.Add(spnMinutes.EditValue)
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.Int)
            al_ParamSize.Add(4)
            AL.Add("DESC")
            AL_ParamValue.Add(txtFileDesc.Text)
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.NVarChar)
            al_ParamSize.Add(500)

            ' Builds two aligned ♠-separated lists from the property grid: property ids and their
            ' values. Rows with an empty PROPERTYID are skipped, so positions stay paired. DATE
            ' rows use the display text, parsed by CDate and formatted by String_to_Date. Rows
            ' (P1,"abc") and (P2,"") give "P1♠P2" and "abc♠", and then "P1♠P2♠" and "abc♠♠" after
            ' the closing separators.
            For i As Integer = 0 To gvProperty.RowCount - 1
                If gvProperty.GetRowCellValue(i, "PROPERTYID").ToString() = "" Then Continue For
                If strPropID = "" Then
                    strPropID = gvProperty.GetRowCellValue(i, "PROPERTYID")
                    '                Added the date format fix here
                    If gvProperty.GetRowCellValue(i, "DATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                        If gvProperty.GetRowCellDisplayText(i, "PROPERTYVALUE").ToString <> "" Then
                            ' A DATE cell whose display text CDate cannot parse raises an
                            ' exception, which rolls back the save in the Catch.
                            strPropValue = String_to_Date(CDate(gvProperty.GetRowCellDisplayText(i, "PROPERTYVALUE").ToString()))
                        Else
                            strPropValue = ""
                        End If
                    Else
                        strPropValue = gvProperty.GetRowCellValue(i, "PROPERTYVALUE").ToString
                    End If
                    If strPropValue <> "" Then
                        ' Trim applies to the whole joined string, so only spaces at its two ends
                        ' are removed, not spaces inside earlier values.
                        strPropValue = strPropValue.Trim
                    End If
                Else
                    strPropID = strPropID & "♠" & gvProperty.GetRowCellValue(i, "PROPERTYID")
                    '                Added the date format fix here
                    If gvProperty.GetRowCellValue(i, "DATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                        If gvProperty.GetRowCellDisplayText(i, "PROPERTYVALUE").ToString <> "" Then
                            strPropValue = strPropValue & "♠" & String_to_Date(CDate(gvProperty.GetRowCellDisplayText(i, "PROPERTYVALUE").ToString()))
                        Else
                            strPropValue = strPropValue & "♠" & ""
                        End If
                    Else
                        strPropValue = strPropValue & "♠" & gvProperty.GetRowCellValue(i, "PROPERTYVALUE").ToString
                    End If
                    If strPropValue <> "" Then
                        strPropValue = strPropValue.Trim
                    End If
                End If
            Next
            ' A trailing separator is added only when at least one property row was taken, so both
            ' lists end with ♠ and have the same number of fields.
            If strPropID <> "" Then
                strPropID = strPropID & "♠"
                strPropValue = strPropValue & "♠"
            End If


            AL.Add("PROPERTYID")
            ' An empty list is sent as DBNull. A single row with an empty value still sends "♠"
            ' for PROPERTYVALUE, not null.
            If strPropID = "" Then
                AL_ParamValue.Add(System.DBNull.Value)
            Else
                AL_ParamValue.Add(strPropID)
            End If
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.NVarChar)
            al_ParamSize.Add(1000)

            AL.Add("PROPERTYVALUE")
            If strPropValue = "" Then
                AL_ParamValue.Add(System.DBNull.Value)
            Else
                AL_ParamValue.Add(strPropValue)
            End If
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.NVarChar)
            al_ParamSize.Add(1000)

            AL.Add("SECURITY")
            AL_ParamValue.Add(strUserRights)
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.NVarChar)
            al_ParamSize.Add(1000)

            AL.Add("KEEPORIGINALFILE")
            If rbtnWFOption.SelectedIndex = 0 Then
                AL_ParamValue.Add(True)
            Else
                AL_ParamValue.Add(False)
            End If
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.Bit)
            al_ParamSize.Add(1)

            AL.Add("LOCATION")
            ' LOCATION comes from txtLocation.Tag; a missing or blank Tag sends null.
            If txtLocation.Tag IsNot Nothing Then
                If txtLocation.Tag.ToString.Trim() <> "" Then
                    AL_ParamValue.Add(txtLocation.Tag.ToString.Trim())
                Else
                    AL_ParamValue.Add(System.DBNull.Value)
                End If
            Else
                AL_ParamValue.Add(System.DBNull.Value)
            End If
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.Char)
            al_ParamSize.Add(10)

            AL.Add("IMPORTOWNER")
            ' From the main page the owner comes from LkpUsers only when destination index 1 is
            ' chosen, otherwise null. The advanced page always uses lkpuser_adv.
            If Not sender Is btnFinish_Adv Then
                If RbtnDestOpt.SelectedIndex = 1 Then
                    AL_ParamValue.Add(LkpUsers.EditValue)
                Else
                    AL_ParamValue.Add(System.DBNull.Value)
                End If
            Else
                AL_ParamValue.Add(lkpuser_adv.EditValue)
            End If
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.Char)
            al_ParamSize.Add(6)
            ' Advanced page: the index-file and naming parameters are read from the advanced
            ' controls.
            If sender Is btnFinish_Adv Then
                ' Capture type index 2 clears the index-file controls and SAMPLEINDEXFILE before
                ' they are read below. The parameters then come out as null, location 0,
                ' INDEXFILENAME "-1" and import off, and the form shows the cleared fields too.
                If rdgCapture_Type.SelectedIndex = 2 Then
                    btnBrowseIndexFile.Tag = Nothing
                    btnBrowseIndexFile.EditValue = Nothing
                    SAMPLEINDEXFILE = Nothing
                    rdgIndxFile.SelectedIndex = 0
                    txtFilename.Text = ""
                    cmbFieldNames.Properties.Items.Clear()
                    cmbFieldNames.SelectedItem = Nothing
                    chkImprtIndx.Checked = False
                    txtcapturedpath.Text = ""
                End If

                AL.Add("SAMPLEINDEXFILENAME")
                If btnBrowseIndexFile.Tag IsNot Nothing Then
                    AL_ParamValue.Add(btnBrowseIndexFile.Tag.Trim)
                Else
                    AL_ParamValue.Add(System.DBNull.Value)
                End If
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(256)

                AL.Add("SAMPLEINDEXFILE")
                ' The sample index file is sent as VarBinary sized to its byte length, or as null
                ' with size 0.
                If SAMPLEINDEXFILE IsNot Nothing Then
                    AL_ParamValue.Add(SAMPLEINDEXFILE)
                    AL_Param.Add(1)
                    al_ParamType.Add(SqlDbType.VarBinary)
                    al_ParamSize.Add(SAMPLEINDEXFILE.Length)
                Else
                    AL_ParamValue.Add(System.DBNull.Value)
                    AL_Param.Add(1)
                    al_ParamType.Add(SqlDbType.VarBinary)
                    al_ParamSize.Add(0)
                End If

                AL.Add("INDEXFILEFORMAT")
                If lkpFileformat.EditValue IsNot Nothing Then
                    AL_ParamValue.Add(lkpFileformat.EditValue)
                    AL_Param.Add(1)
                    al_ParamType.Add(SqlDbType.NVarChar)
                    al_ParamSize.Add(5)
                Else
                    AL_ParamValue.Add(System.DBNull.Value)
                    AL_Param.Add(1)
                    al_ParamType.Add(SqlDbType.NVarChar)
                    al_ParamSize.Add(0)
                End If

                AL.Add("INDEXFILELOCATION")
                AL_ParamValue.Add(rdgIndxFile.SelectedIndex)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.SmallInt)
                al_ParamSize.Add(4)


                AL.Add("INDEXFILENAME") 'Index File Integration
                ' A blank file name, or one still equal to the placeholder text from resources, is
                ' sent as "-1" instead of null.
                If txtFilename.Text.Trim() <> My.Resources.Watchfolder_lblstaticIndx And txtFilename.Text.Trim() <> "" Then
                    AL_ParamValue.Add(txtFilename.Text.Trim)
                Else
                    AL_ParamValue.Add("-1")
                End If
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(256)

                AL.Add("FILENAMEFIELD")
                If cmbFieldNames.SelectedItem Is Nothing Then
                    AL_ParamValue.Add(System.DBNull.Value)
                Else
                    AL_ParamValue.Add(cmbFieldNames.SelectedItem)
                End If
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(50)

                AL.Add("IMPORTINDEXFILE")
                AL_ParamValue.Add(chkImprtIndx.Checked)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.Bit)
                al_ParamSize.Add(1)

                AL.Add("FOLDERLOCATION")
                AL_ParamValue.Add(txtFolderName_Format.Text.Trim())
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(256)

                AL.Add("FILENAME")
                AL_ParamValue.Add(txtFileName_Format.Text.Trim())
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(256)

                AL.Add("TIFFTOPDF")
                AL_ParamValue.Add(chkConverttoPDF.Checked)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.Bit)
                al_ParamSize.Add(1)

                AL.Add("MAINTAINFOLDERSTRUC")
                AL_ParamValue.Add(chkMaintainFoldstruc.Checked)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.Bit)
                al_ParamSize.Add(1)

                ' These start as Nothing, which compares equal to "", so the first mapped row
                ' needs no leading separator.
                Dim strPropID_captured As String
                Dim strPropvalue_Captured As String
                Dim strPropFormat As String

                ' Same join as the property grid, for three aligned lists: property id, mapped
                ' index name and format. Rows with an empty PROPERTYID are skipped, and each kept
                ' row adds one field to each list, so their positions line up.
                For i As Integer = 0 To gvIndexMapped.RowCount - 1
                    If gvIndexMapped.GetRowCellValue(i, "PROPERTYID").ToString() = "" Then Continue For
                    If strPropID_captured = "" Then
                        strPropID_captured = gvIndexMapped.GetRowCellValue(i, "PROPERTYID").ToString
                        strPropvalue_Captured = gvIndexMapped.GetRowCellValue(i, "MAPPEDINDEXNAME").ToString()
                        If strPropvalue_Captured <> "" Then
                            strPropvalue_Captured = strPropvalue_Captured.Trim
                        End If
                        strPropFormat = gvIndexMapped.GetRowCellValue(i, "FORMAT").ToString()
                        If strPropFormat <> "" Then
                            strPropFormat = strPropFormat.Trim
                        End If
                    Else
                        strPropID_captured = strPropID_captured & "♠" & gvIndexMapped.GetRowCellValue(i, "PROPERTYID").ToString
                        strPropvalue_Captured = strPropvalue_Captured & "♠" & gvIndexMapped.GetRowCellValue(i, "MAPPEDINDEXNAME").ToString()
                        If strPropvalue_Captured <> "" Then
                            strPropvalue_Captured = strPropvalue_Captured.Trim
                        End If
                        strPropFormat = strPropFormat & "♠" & gvIndexMapped.GetRowCellValue(i, "FORMAT").ToString()
                        If strPropFormat <> "" Then
                            strPropFormat = strPropFormat.Trim
                        End If
                    End If
                Next
                ' Each of the three lists gets a closing ♠ only when at least one row was taken.
                If strPropID_captured <> "" Then
                    strPropID_captured = strPropID_captured & "♠"
                    strPropvalue_Captured = strPropvalue_Captured & "♠"
                    strPropFormat = strPropFormat & "♠"
                End If

                AL.Add("DV_PROPID")
                If strPropID_captured = "" Then
                    AL_ParamValue.Add(System.DBNull.Value)
                Else
                    AL_ParamValue.Add(strPropID_captured)
                End If
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(1000)

                AL.Add("CAPTUREDINDEX")
                If strPropvalue_Captured = "" Then
                    AL_ParamValue.Add(System.DBNull.Value)
                Else
                    AL_ParamValue.Add(strPropvalue_Captured)
                End If
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(1000)

                AL.Add("FORMAT")
                If strPropFormat = "" Then
                    AL_ParamValue.Add(System.DBNull.Value)
                Else
                    AL_ParamValue.Add(strPropFormat)
                End If
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(1000)

                AL.Add("CAPTUREDPATHTOREPLACE")
                AL_ParamValue.Add(txtcapturedpath.Text.Trim())
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(256)

                ' READINDEXFILEFIRST is true only for capture type index 0.
                If rdgCapture_Type.SelectedIndex = 0 Then
                    AL.Add("READINDEXFILEFIRST")
                    AL_ParamValue.Add(True)
                Else
                    AL.Add("READINDEXFILEFIRST")
                    AL_ParamValue.Add(False)
                End If
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.Bit)
                al_ParamSize.Add(1)

                AL.Add("SKIPFIRSTLEVELFLDR")
                AL_ParamValue.Add(chkfirstlvlfldr.Checked)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.Bit)
                al_ParamSize.Add(1)


                AL.Add("FILTEREXTENSION")
                ' An empty filter, or one still showing the placeholder resource text, is sent as
                ' null with size 0.
                If txtfilter.Text = "" Or txtfilter.Text = My.Resources.WatchFolder_FileExtension Then
                    AL_ParamValue.Add(System.DBNull.Value)
                    AL_Param.Add(1)
                    al_ParamType.Add(SqlDbType.NVarChar)
                    al_ParamSize.Add(0)
                Else
                    AL_ParamValue.Add(txtfilter.Text)
                    AL_Param.Add(1)
                    al_ParamType.Add(SqlDbType.NVarChar)
                    al_ParamSize.Add(256)
                End If
            Else
                ' Without the advanced page, the same parameter names are added in the same order
                ' with fixed defaults, so the procedure receives the same parameter set either
                ' way. MAINTAINFOLDERSTRUC defaults to True, and the other flags default to False.
                AL.Add("SAMPLEINDEXFILENAME")
                AL_ParamValue.Add(System.DBNull.Value)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(256)


                AL.Add("SAMPLEINDEXFILE")
                AL_ParamValue.Add(System.DBNull.Value)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.VarBinary)
                al_ParamSize.Add(0)

                AL.Add("INDEXFILEFORMAT")
                AL_ParamValue.Add(System.DBNull.Value)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(5)

                AL.Add("INDEXFILELOCATION")
                AL_ParamValue.Add(System.DBNull.Value)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.SmallInt)
                al_ParamSize.Add(4)


                AL.Add("INDEXFILENAME") 'Index File Integration
                AL_ParamValue.Add(System.DBNull.Value)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(256)

                AL.Add("FILENAMEFIELD")
                AL_ParamValue.Add(System.DBNull.Value)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(50)

                AL.Add("IMPORTINDEXFILE")
                AL_ParamValue.Add(False)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.Bit)
                al_ParamSize.Add(1)

                AL.Add("FOLDERLOCATION")
                AL_ParamValue.Add(System.DBNull.Value)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(256)

                AL.Add("FILENAME")
                AL_ParamValue.Add(System.DBNull.Value)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(256)

                AL.Add("TIFFTOPDF")
                AL_ParamValue.Add(False)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.Bit)
                al_ParamSize.Add(1)

                AL.Add("MAINTAINFOLDERSTRUC")
                AL_ParamValue.Add(True)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.Bit)
                al_ParamSize.Add(1)

                AL.Add("DV_PROPID")
                AL_ParamValue.Add(System.DBNull.Value)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(1000)

                AL.Add("CAPTUREDINDEX")
                AL_ParamValue.Add(System.DBNull.Value)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(1000)

                AL.Add("FORMAT")
                AL_ParamValue.Add(System.DBNull.Value)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(1000)

                AL.Add("CAPTUREDPATHTOREPLACE")
                AL_ParamValue.Add(System.DBNull.Value)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(256)

                AL.Add("READINDEXFILEFIRST")
                AL_ParamValue.Add(False)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.Bit)
                al_ParamSize.Add(1)

                AL.Add("SKIPFIRSTLEVELFLDR")
                AL_ParamValue.Add(False)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.Bit)
                al_ParamSize.Add(1)

                AL.Add("FILTEREXTENSION")
                AL_ParamValue.Add(System.DBNull.Value)
                AL_Param.Add(1)
                al_ParamType.Add(SqlDbType.NVarChar)
                al_ParamSize.Add(0)
            End If

            AL.Add("ADVANCEDIMPORT")
            ' ADVANCEDIMPORT reflects blnadvancedCapture, not which button was pressed.
            AL_ParamValue.Add(blnadvancedCapture)
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.Bit)
            al_ParamSize.Add(1)

            AL.Add("ENCODING")
            ' ENCODING sends the selected index of cmbEncrption as an Int.
            AL_ParamValue.Add(cmbEncrption.SelectedIndex)
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.Int)
            al_ParamSize.Add(1)

            AL.Add("PROFILEID")
            ' A profile value of "-1" or Nothing is stored as null.
            If lkpProfile.EditValue <> "-1" And lkpProfile.EditValue IsNot Nothing Then
                AL_ParamValue.Add(lkpProfile.EditValue)
            Else
                AL_ParamValue.Add(System.DBNull.Value)
            End If
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.Char)
            al_ParamSize.Add(6)

            AL.Add("VALUESEPARATOR")
            ' With email metadata on, the separator is forced to ♠, the same character used to
            ' join the lists above. Otherwise txtValSep is used when chkValSep is checked, and
            ' null when it is not. The size is always the trimmed length of txtValSep, whichever
            ' branch supplied the value.
            If CHKEMAILMETADATA.Checked = True Then
                AL_ParamValue.Add("♠")
            Else
                If chkValSep.Checked = True Then
                    AL_ParamValue.Add(txtValSep.Text.Trim())
                Else
                    AL_ParamValue.Add(System.DBNull.Value)
                End If
            End If
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.NVarChar)
            al_ParamSize.Add(txtValSep.Text.Trim().Length)

            AL.Add("EMAILMETADATA")
            If CHKEMAILMETADATA.Checked = True Then
                AL_ParamValue.Add(True)
            Else

                AL_ParamValue.Add(False)
            End If
            AL_Param.Add(1)
            al_ParamType.Add(SqlDbType.Bit)
            al_ParamSize.Add(1)

            ' Runs NEWWATCHFOLDER with the parallel lists built above, inside the open
            ' transaction.
            objDB.storeProcedureNonQuery("NEWWATCHFOLDER", AL, AL_ParamValue, AL_Param, al_ReturnValue, al_ParamType, al_ParamSize)
            AL.Clear()
            AL_ParamValue.Clear()
            ' Committed only after the procedure returns without an exception.
            objDB.CommitTran() 'To have all inserts/updates under a single transaction
            ' Only an edit (non-empty strwfid) stops and restarts Misc_Service; a new folder skips
            ' this.
            If strwfid <> "" Then
                Stop_Service(Service.Misc_Service, True)
                Start_Service(Service.Misc_Service)

            End If

            ' OK tells the caller that the settings were saved before the form closes.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ' Rolls back the transaction and writes the full exception text to the server log. The
            ' message box appears only when show_error is set, and the form stays open.
            objDB.RollbackTran() ''To have all inserts/updates under a single transaction
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub
#End Region
End Class
