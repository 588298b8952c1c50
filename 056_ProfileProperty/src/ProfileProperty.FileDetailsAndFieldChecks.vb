' Rebuilds the metadata rows and the file-detail row kept for one document in the shared dataset
' dsFl_Prof, copies the outcome into the control's fields, and checks the profile grid before a
' save. setFiledetailsprofiledata removes the document's earlier PROPERTIES rows and adds one new
' row per dtProp row. It then replaces the document's FILEDETAILS row with one built from mapped
' location, description, name and notes, calling GetPath for a folder name path when no mapped
' location supplied one. Copies of both tables are taken before they change, so a failure puts
' them back. checkrequiredField and checkMaskField walk gvProfile rows in order and stop at the
' first failing row, focusing it.
Imports System.IO
Imports System.Globalization
Imports DBOperation
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports GalbeRio.ModMain

Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns False at once when dtProp has no rows, True when both tables were rebuilt, and False
    ''' after restoring them on any exception. strprfid decides how each value is built: a new or
    ''' different profile, or blnapplytoall, lets dynamic properties be evaluated and mapped names,
    ''' descriptions and notes be applied, while a document already held under the same profile
    ''' keeps stored values as they are.
    ''' </summary>
    Public Function setFiledetailsprofiledata(ByVal docid As String, Optional strflnm As String = "", Optional strfldrpath As String = "", Optional strsecid As String = "", Optional strdes As String = "", Optional strFlNmPath As String = "", Optional iFLOCR As OCRProf = OCRProf.NotdoOCRImport, Optional docNotes As String = "", Optional FlagID As Short = -1, Optional WFID As String = "", Optional strExt As String = "", Optional blnapplytoall As Boolean = False, Optional blndonotupdatefldrname As Boolean = False, Optional blnupdatefldrpath As Boolean = True) As Boolean
        ' Both stay Nothing until their copies are taken, so the Catch restores only the tables
        ' already snapshotted.
        Dim dtFl_Prof As DataTable = Nothing
        Dim dtFILEDETAILS As DataTable = Nothing
        Try
            If dtProp.Rows.Count = 0 Then Return False
            Dim strprfid As String = ""
            ' The snapshot is taken before any row is removed, so the Catch can rebuild the table
            ' exactly as it was.
            dtFl_Prof = dsFl_Prof.Tables("PROPERTIES").Copy()
            Dim strflrfoldpath As String = ""
            ' The query is deferred and runs again at each Count and index. Removing from the last
            ' match down means each removal only drops a match above the index still to be read.
            Dim queryprop = From n In dsFl_Prof.Tables("PROPERTIES") Select prfid = n Where prfid.Field(Of String)("PROFILEID") <> "" AndAlso prfid.Field(Of String)("DOCID") = docid

            If queryprop.Count > 0 Then

                ' strprfid keeps the profile the document's rows already carried; it is compared
                ' with each dtProp PROFILEID below.
                strprfid = queryprop(0)!PROFILEID ' Reusable code to let Dynamic Index get its value from dtprop

                For i As Integer = queryprop.Count - 1 To 0 Step -1 ' removing pre existing data

                    dsFl_Prof.Tables("PROPERTIES").Rows.Remove(queryprop(i))

                Next

                dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
            End If

            Dim dynamicindexvalue As String = ""
            Dim arrmasterPropIDs As New ArrayList 'collection of livemaster properties
            ' Master property IDs are looked up only when the first dtProp row is live; otherwise
            ' the list stays empty and every row gets ISMASTER False.
            If dtProp.Rows(0).Item("ISLIVE") = True Then arrmasterPropIDs = GetLiveMasterPropIDs()

            For i As Integer = 0 To dtProp.Rows.Count - 1
                'Fills PROPERTIES Table with MetaData properties
                dynamicindexvalue = ""
                Dim rwProp As DataRow = dsFl_Prof.Tables("PROPERTIES").NewRow
                rwProp!DOCID = docid
                rwProp!PROPERTYID = dtProp.Rows(i).Item("PROPERTYID").ToString
                rwProp!PROPERTYNAME = dtProp.Rows(i).Item("PROPERTYNAME").ToString
                rwProp!REQUIREDFIELD = dtProp.Rows(i).Item("REQUIREDFIELD").ToString
                rwProp!DATATYPE = dtProp.Rows(i).Item("DATATYPE").ToString
                rwProp!ISLIVE = dtProp.Rows(i).Item("ISLIVE")

                If arrmasterPropIDs.Contains(dtProp.Rows(i).Item("PROPERTYID").ToString) Then
                    rwProp!ISMASTER = True 'If master mapped
                Else
                    rwProp!ISMASTER = False
                End If

                ' Example: strprfid "P1", row PROFILEID "P1" and blnapplytoall False take the Else
                ' branch, which copies the value without dynamic evaluation. The Or operators do
                ' not short-circuit, so the PROFILEID comparison runs even when strprfid is empty.
                If strprfid = "" Or strprfid <> dtProp.Rows(i).Item("PROFILEID") Or blnapplytoall Then

                    ' A row takes the plain value path when its flag is not "3", when dynamic
                    ' properties are hidden, or when applying to all with extension properties
                    ' present; only the remaining flag-3 rows are evaluated dynamically.
                    If (((dtProp.Rows(i).Item("PROPERTYFLAG").ToString <> "3") Or blnShowDynProp = False) Or (blnapplytoall = True And dtExt_prop.Rows.Count > 0)) Then

                        ' Date values are parsed with CDate and reformatted through
                        ' String_to_Date. An empty date leaves PROPERTYVALUE unassigned in the new
                        ' row.
                        If rwProp("DATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                            If dtProp.Rows(i).Item("PROPERTYVALUE").ToString <> "" Then

                                Dim strdate As String = (String_to_Date(CDate(dtProp.Rows(i).Item("PROPERTYVALUE").ToString)))
                                ' When UNIQUEVAL is "True" and UniqueVal returns True for the
                                ' value, the value is blanked instead of stored. And does not
                                ' short-circuit, so UniqueVal is called for every row.
                                If dtProp.Rows(i).Item("UNIQUEVAL").ToString = "True" And UniqueVal(dtProp.Rows(i).Item("PROPERTYID").ToString, strdate, False) Then rwProp!PROPERTYVALUE = "" Else rwProp!PROPERTYVALUE = strdate

                            End If
                        Else
                            ' Example: a value that is 300 characters after unreadable characters
                            ' are removed is stored as its first 255, and the uniqueness check
                            ' runs on that truncated text.
                            If RemoveUnreadablechrs(dtProp.Rows(i).Item("PROPERTYVALUE").ToString).Length > 255 Then
                                Dim strPropValue As String = RemoveUnreadablechrs(dtProp.Rows(i).Item("PROPERTYVALUE").ToString).Substring(0, 255) ' Length greater than 255 truncated to 255
                                If dtProp.Rows(i).Item("UNIQUEVAL").ToString = "True" And UniqueVal(dtProp.Rows(i).Item("PROPERTYID").ToString, strPropValue, False) Then rwProp!PROPERTYVALUE = "" Else rwProp!PROPERTYVALUE = strPropValue
                            Else
                                Dim strPropValue As String = RemoveUnreadablechrs(dtProp.Rows(i).Item("PROPERTYVALUE").ToString)
                                If dtProp.Rows(i).Item("UNIQUEVAL").ToString = "True" And UniqueVal(dtProp.Rows(i).Item("PROPERTYID").ToString, strPropValue, False) Then rwProp!PROPERTYVALUE = "" Else rwProp!PROPERTYVALUE = strPropValue
                            End If
                        End If

                    ElseIf blnShowDynProp = True And dtProp.Rows(i).Item("PROPERTYFLAG").ToString = "3" Then
                        ' For a USERGROUP property, a stored "0" is replaced by the current user's
                        ' ID; any other value is kept.
                        If rwProp("DATATYPE").ToString.ToUpper = "USERGROUP" Then
                            If dtProp.Rows(i).Item("PROPERTYVALUE").ToString = "0" Then
                                rwProp!PROPERTYVALUE = strUserID ' Current UserID
                            Else
                                rwProp!PROPERTYVALUE = dtProp.Rows(i).Item("PROPERTYVALUE").ToString ' Any other selected UserID 
                            End If
                        Else
                            ' Other dynamic types get their value from the tags in DYNAMIC_TAGS,
                            ' evaluated for the property's data type.
                            rwProp!PROPERTYVALUE = EVALUATE_DYNAMIC_INDEX(dtProp.Rows(i).Item("DYNAMIC_TAGS").ToString, dtProp.Rows(i).Item("DATATYPE").ToString)
                        End If
                        ' For numeric dynamic indexes, UpdateNumericIndex returns new tag text. It
                        ' is held in dynamicindexvalue and written back once the row has been
                        ' added.
                        If dtProp.Rows(i).Item("DATATYPE") = "Numeric" Then
                            dynamicindexvalue = UpdateNumericIndex(dtProp.Rows(i).Item("PROPERTYID").ToString, rwProp("PROPERTYVALUE").ToString, dtProp.Rows(i).Item("DYNAMIC_TAGS").ToString)
                        End If
                    End If


                Else

                    ' The same date, length and uniqueness rules as above apply, but flag-3
                    ' dynamic rows are not evaluated again: their stored value is taken as it is.
                    If rwProp!DATATYPE.ToString.ToUpper(Cl_En) = "DATE" Then
                        If dtProp.Rows(i).Item("PROPERTYVALUE").ToString <> "" Then
                            Dim strdate As String = (String_to_Date(CDate(dtProp.Rows(i).Item("PROPERTYVALUE").ToString())))
                            If dtProp.Rows(i).Item("UNIQUEVAL").ToString = "True" And UniqueVal(dtProp.Rows(i).Item("PROPERTYID").ToString, strdate, False) Then rwProp!PROPERTYVALUE = "" Else rwProp!PROPERTYVALUE = strdate
                        End If
                    Else
                        If RemoveUnreadablechrs(dtProp.Rows(i).Item("PROPERTYVALUE").ToString).Length > 255 Then ' Length greater than 255 truncated to 255
                            Dim strPropValue As String = RemoveUnreadablechrs(dtProp.Rows(i).Item("PROPERTYVALUE").ToString).Substring(0, 255)
                            If dtProp.Rows(i).Item("UNIQUEVAL").ToString = "True" And UniqueVal(dtProp.Rows(i).Item("PROPERTYID").ToString, strPropValue, False) Then rwProp!PROPERTYVALUE = "" Else rwProp!PROPERTYVALUE = strPropValue
                        Else
                            Dim strPropValue As String = RemoveUnreadablechrs(dtProp.Rows(i).Item("PROPERTYVALUE").ToString)
                            If dtProp.Rows(i).Item("UNIQUEVAL").ToString = "True" And UniqueVal(dtProp.Rows(i).Item("PROPERTYID").ToString, strPropValue, False) Then rwProp!PROPERTYVALUE = "" Else rwProp!PROPERTYVALUE = strPropValue
                        End If
                    End If


                End If

                ' The remaining columns are copied as they stand, whichever branch set the value.
                rwProp!UNIQUEVAL = dtProp.Rows(i).Item("UNIQUEVAL")
                rwProp!MASKNAME = dtProp.Rows(i).Item("MASKNAME")
                rwProp!EDITMASK = dtProp.Rows(i).Item("EDITMASK")
                rwProp!MASKTYPE = dtProp.Rows(i).Item("MASKTYPE")
                rwProp!MASKID = dtProp.Rows(i).Item("MASKID")
                rwProp!SAMPLE = dtProp.Rows(i).Item("SAMPLE")
                rwProp!PROPERTYFLAG = dtProp.Rows(i).Item("PROPERTYFLAG")
                rwProp!DYNAMIC_TAGS = dtProp.Rows(i).Item("DYNAMIC_TAGS")
                rwProp!LOCKED = dtProp.Rows(i).Item("LOCKED")
                rwProp!INHERITED = dtProp.Rows(i).Item("INHERITED")
                rwProp!KEY = dtProp.Rows(i).Item("KEY")
                rwProp!PROFILEID = dtProp.Rows(i).Item("PROFILEID")
                dsFl_Prof.Tables("PROPERTIES").Rows.Add(rwProp)
                'End of Fills PROPERTIES Table with MetaData properties
                If (strprfid = "" Or strprfid <> dtProp.Rows(i).Item("PROFILEID") Or blnapplytoall) AndAlso (dynamicindexvalue <> "" And blnShowDynProp = True And dtProp.Rows(i).Item("PROPERTYFLAG").ToString = "3" And dtProp.Rows(i).Item("DATATYPE") = "Numeric") Then
                    ' A new numeric dynamic index is written back to dtProp and to every
                    ' PROPERTIES row with the same PROPERTYID, in every document, so all of them
                    ' carry the updated tags.
                    dtProp.Rows(i).Item("PROPERTYVALUE") = rwProp!PROPERTYVALUE
                    dtProp.Rows(i).Item("DYNAMIC_TAGS") = dynamicindexvalue
                    ' The PROPERTYID is placed between single quotes inside the Select filter
                    ' text.
                    For Each rw As DataRow In dsFl_Prof.Tables!PROPERTIES.Select("PROPERTYID='" & dtProp.Rows(i)("PROPERTYID").ToString & "'")
                        rw!DYNAMIC_TAGS = dynamicindexvalue
                    Next
                End If
            Next

            ' The file-detail snapshot is taken only after PROPERTIES has been rebuilt, so a
            ' failure before this point restores PROPERTIES alone.
            dtFILEDETAILS = dsFl_Prof.Tables("FILEDETAILS").Copy()


            Dim strqueryFD = From n In dsFl_Prof.Tables("FILEDETAILS") Select prfid = n Where prfid.Field(Of String)("PROFILEID") <> "" AndAlso prfid.Field(Of String)("DOCID") = docid

            If strqueryFD.Count > 0 Then

                For i As Integer = strqueryFD.Count - 1 To 0 Step -1 ' removing pre existing data

                    ' When the caller gave no file name, it is taken from the existing rows.
                    ' Reading from the last match down, the first non-empty NAME found is kept.
                    If strflnm = "" Then strflnm = strqueryFD(i)!NAME
                    dsFl_Prof.Tables("FILEDETAILS").Rows.Remove(strqueryFD(i))
                Next
                dsFl_Prof.Tables("FILEDETAILS").AcceptChanges()
            End If

            'Fills FileDetaiuls Table 
            Dim rwFLDdetail As DataRow = dsFl_Prof.Tables("FILEDETAILS").NewRow
            ' The row is added before its fields are set, so a failure later leaves a partial row,
            ' which the Catch replaces from the snapshot.
            dsFl_Prof.Tables("FILEDETAILS").Rows.Add(rwFLDdetail)

            ' PROFILEID comes from the profile chosen in lkpProfile, not from dtProp.
            rwFLDdetail!PROFILEID = lkpProfile.EditValue

            rwFLDdetail!FOLDERPATH = strfldrpath
            ' A mapped location is read as "base,folderpath". Example: "X♠,Y" gives base "X",
            ' folder name path "Y" and HASRIGHTS False; a base without "♠" stores HASRIGHTS True.
            If blnupdatefldrpath Then
                Dim strLocation As String = SetMapped_BaseLocation(docid)
                Dim strbasefldrpath As String
                Dim strflrpath As String
                Dim blnNoRight As Boolean = False
                ' Only the first two comma-separated parts are used; a location without a comma
                ' makes the index 1 read throw.
                If strLocation <> "" Then
                    strbasefldrpath = strLocation.Split(",")(0)
                    strflrpath = strLocation.Split(",")(1)
                    If strbasefldrpath.Contains("♠") Then
                        strbasefldrpath = strbasefldrpath.Remove(strbasefldrpath.LastIndexOf("♠"))
                        blnNoRight = False
                    Else
                        blnNoRight = True
                    End If
                Else
                    strbasefldrpath = ""
                End If

                'Update Dynamic Location
                Dim strDyNLocation As String = SetMapped_DynamicLocation(docid, "", Nothing)
                ' A mapped base replaces the caller's folder path in the row and in strfldrpath,
                ' which later feeds strfolderpath.
                If strbasefldrpath <> "" Then
                    strfldrpath = strbasefldrpath
                    strflrfoldpath = strflrpath
                    rwFLDdetail!FOLDERPATH = strbasefldrpath
                    rwFLDdetail!DYNPATH = strDyNLocation
                    rwFLDdetail!BLNDYNPATH = True
                    rwFLDdetail!HASRIGHTS = blnNoRight
                Else
                    rwFLDdetail!DYNPATH = ""
                    rwFLDdetail!BLNDYNPATH = False
                    rwFLDdetail!HASRIGHTS = True
                End If
            Else
                rwFLDdetail!DYNPATH = ""
                rwFLDdetail!BLNDYNPATH = False
                rwFLDdetail!HASRIGHTS = True
            End If
            rwFLDdetail!SECTION = strsecid
            ' A mapped description is used only when name updates are allowed and the profile test
            ' passes. With no strExt, the mapping is asked without a file name. An empty mapping
            ' falls back to the caller's description with unreadable characters removed.
            If blndonotupdatefldrname = False Then
                If strprfid = "" Or strprfid <> dtProp.Rows(0).Item("PROFILEID") Or blnapplytoall Then

                    Dim strFDesc As String

                    If strExt = "" Then
                        strFDesc = SetMappedFileDesc(docid, "", Nothing)
                    Else
                        strFDesc = SetMappedFileDesc(docid, strflnm, Nothing)
                    End If
                    If strFDesc = "" Then
                        rwFLDdetail!DESC = RemoveUnreadablechrs(strdes)
                    Else
                        rwFLDdetail!DESC = strFDesc
                    End If

                Else
                    rwFLDdetail!DESC = RemoveUnreadablechrs(strdes)
                End If
            Else
                rwFLDdetail!DESC = RemoveUnreadablechrs(strdes)
            End If

            If blndonotupdatefldrname = False Then
                If strprfid = "" Or strprfid <> dtProp.Rows(0).Item("PROFILEID") Or blnapplytoall Then

                    Dim filename As String

                    If strExt = "" Then
                        ' With no extension passed, the extension of docid itself is handed to the
                        ' name mapping.
                        filename = SetMappedFileName(docid, Path.GetExtension(docid), "", Nothing)
                    Else
                        filename = SetMappedFileName(docid, strExt, strflnm, Nothing)
                    End If
                    If filename = "" Then
                        ' Path.GetFileName drops any directory part of strflnm before unreadable
                        ' characters are removed.
                        rwFLDdetail!NAME = RemoveUnreadablechrs(Path.GetFileName(strflnm))
                    Else
                        rwFLDdetail!NAME = filename
                    End If

                Else
                    rwFLDdetail!NAME = RemoveUnreadablechrs(Path.GetFileName(strflnm))
                End If
            Else
                rwFLDdetail!NAME = RemoveUnreadablechrs(Path.GetFileName(strflnm))
            End If
            rwFLDdetail!DOCID = docid
            rwFLDdetail!FILENAMEPATH = strFlNmPath
            rwFLDdetail!OCR = Convert.ToInt32(iFLOCR)
            ' Notes follow the same rules as the description, but the caller's docNotes are stored
            ' without removing unreadable characters.
            If blndonotupdatefldrname = False Then
                If strprfid = "" Or strprfid <> dtProp.Rows(0).Item("PROFILEID") Or blnapplytoall Then

                    Dim strDNotes As String
                    If strExt = "" Then
                        strDNotes = SetMappedDocNotes(docid, "", Nothing)
                    Else
                        strDNotes = SetMappedDocNotes(docid, strflnm, Nothing)
                    End If
                    If strDNotes = "" Then
                        rwFLDdetail!DOCNOTES = docNotes
                    Else
                        rwFLDdetail!DOCNOTES = strDNotes
                    End If
                Else
                    rwFLDdetail!DOCNOTES = docNotes
                End If
            Else
                rwFLDdetail!DOCNOTES = docNotes
            End If

            rwFLDdetail!FLAGID = FlagID
            rwFLDdetail!WFID = WFID

            ' The control-level fields receive the final values. StrDesc comes from the caller's
            ' description, not from the DESC column, so a mapped description is not reflected
            ' there.
            strProfId = CStr(lkpProfile.EditValue)
            strFilename = RemoveUnreadablechrs(rwFLDdetail!NAME)
            StrDesc = RemoveUnreadablechrs(strdes)
            strsectionid = strsecid
            strfolderpath = strfldrpath
            ' The folder name path comes from GetPath only when no mapped location supplied one.
            ' The part after ">" is kept; a failed GetPath ("FALSE>FALSE") makes the call return False.
            If strfolderpath <> "" And strflrfoldpath = "" Then
                ' Only the last segment of strfldrpath is passed, and GetPath uses just its first
                ' 10 characters as the ID. Example: "ROOT\ABCDEFGHIJ" passes "ABCDEFGHIJ".
                Dim strGetPath As String = GetPath(Path.GetFileName(strfldrpath), "N")
                If strGetPath = "FALSE>FALSE" Then Throw New Exception("Folder name path could not be read for " & strfldrpath)
                strfoldernamepath = strGetPath.Split(">")(1)
                rwFLDdetail!FOLDERNAMEPATH = strfoldernamepath
            Else
                strfoldernamepath = strflrfoldpath
                rwFLDdetail!FOLDERNAMEPATH = strfoldernamepath
            End If
            strfilenamepath = strFlNmPath
            StrWFID = WFID
            StrNotes = docNotes
            intFlagID = FlagID
            setFiledetailsprofiledata = True
        Catch ex As Exception
            ' The Catch restores both tables by clearing them and merging back the snapshots.
            ' Values written into dtProp earlier are not restored.
            WriteLog(ex.ToString)
            If dtFl_Prof IsNot Nothing Then
                dsFl_Prof.Tables("PROPERTIES").Clear()
                dsFl_Prof.Tables("PROPERTIES").Merge(dtFl_Prof)
            End If
            If dtFILEDETAILS IsNot Nothing Then
                dsFl_Prof.Tables("FILEDETAILS").Clear()
                dsFl_Prof.Tables("FILEDETAILS").Merge(dtFILEDETAILS)
            End If
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
            setFiledetailsprofiledata = False
        End Try
    End Function

    ''' <summary>
    ''' Calls the ABSOLUTENAMEPATH procedure with an ID made of the first 10 characters of
    ''' filefolderid and a one-character STATE, and returns its scalar result. Any exception,
    ''' including an ID shorter than 10 characters making Substring throw, returns "FALSE&gt;FALSE".
    ''' </summary>
    Public Function GetPath(ByVal filefolderid As String, Optional ByVal stateDelete As String = "N") As String
        Dim keys As ArrayList
        Dim values As ArrayList
        Try

            Dim spName As String = "DBO.[ABSOLUTENAMEPATH]" ' The Stored Procedure name which would return the Absolute Path of the Folder
            keys = New ArrayList
            values = New ArrayList
            Dim types As ArrayList
            types = New ArrayList

            Dim outKeys As New ArrayList
            Dim outTypes As New ArrayList
            Dim outLens As New ArrayList

            keys.Add("ID")
            values.Add(filefolderid.Substring(0, 10))
            types.Add(1)
            ' Each parameter adds one entry to keys, values and types, a SqlDbType to outKeys and
            ' a length to outLens, so the lists line up by position.
            outKeys.Add(SqlDbType.Char)
            outLens.Add(10)

            keys.Add("STATE")
            values.Add(stateDelete)
            types.Add(1)
            outKeys.Add(SqlDbType.Char)
            outLens.Add(1)

            GetPath = ObjDB.storeProcedureScalar(spName, keys, values, types, outTypes, outKeys, outLens)

        Catch exp As Exception
            WriteLog(exp.ToString)
            GetPath = "FALSE>FALSE"
            If GalbeRio.ModMain.show_error Then MsgBox(exp.ToString)
        Finally
            ' The shared command object on ObjDB is disposed on both success and failure.
            ObjDB.sqlcmd.Dispose()
            keys = Nothing
            values = Nothing
        End Try


    End Function
    ''' <summary>
    ''' Returns False at the first row whose trimmed value is empty while REQUIREDFIELD is "True";
    ''' it sets blnValidationFailed and focuses that row. Passing every row clears the flag. An
    ''' exception is logged and the function returns its default False without touching the flag.
    ''' </summary>
    Public Function checkrequiredField(Optional ByVal blnShowmsg As Boolean = True) As Boolean
        Try
            'Check for required Fields and check all conditions
            For i As Integer = 0 To gvProfile.RowCount - 1

                ' Whitespace-only values count as empty here.
                If gvProfile.GetRowCellValue(i, "PROPERTYVALUE").ToString.Trim = "" Then
                    If gvProfile.GetRowCellValue(i, "REQUIREDFIELD").ToString.Trim = "True" Then
                        If blnShowmsg = True Then XtraMessageBox.Show(My.Resources.Err_ReqFld, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        blnValidationFailed = True
                        gvProfile.FocusedRowHandle = i
                        Return False
                    End If
                End If
            Next
            blnValidationFailed = False
            Return True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Only rows with a non-empty value and a non-null MASKID are checked, so empty required fields
    ''' are left to checkrequiredField. The value is trimmed and validated against its edit mask,
    ''' mask type and sample under defaultculture. The first failure shows the property name with
    ''' STRERRORSTRING, focuses the row and returns False. blnValidationFailed is not changed, and
    ''' an exception also returns False.
    ''' </summary>
    Public Function checkMaskField(Optional ByVal blnShowmsg As Boolean = True) As Boolean
        Try
            For i As Integer = 0 To gvProfile.RowCount - 1
                If gvProfile.GetRowCellValue(i, "PROPERTYVALUE").ToString <> "" Then
                    If gvProfile.GetRowCellValue(i, "MASKID") IsNot DBNull.Value Then
                        If Not VALIDATEMASK(gvProfile.GetRowCellValue(i, "PROPERTYVALUE").ToString.Trim, gvProfile.GetRowCellValue(i, "EDITMASK").ToString, defaultculture, gvProfile.GetRowCellValue(i, "MASKTYPE").ToString, gvProfile.GetRowCellValue(i, "SAMPLE").ToString) Then
                            If blnShowmsg = True Then XtraMessageBox.Show("For " & gvProfile.GetRowCellValue(i, "PROPERTYNAME").ToString & " " & STRERRORSTRING, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                            gvProfile.FocusedRowHandle = i
                            Return False
                        End If
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Function
End Class
