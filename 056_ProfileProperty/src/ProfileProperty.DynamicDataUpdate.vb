' Applies a profile's mapped values to one file or folder record. UpdateFilfolderDynamicData reads
' the class-level id strFlFldrId and the mapping table dtProfPropMap, then builds one UPDATE for
' the mapped name, description and notes. It may also resolve or create a mapped destination
' folder and move the item there. Only after that does it run the UPDATE and any follow-up rename
' to a non-clashing name. cutDS builds the table that collects the items to move, and
' UpdateRecentAccessed records an access when the name changed. Ids starting with "FL" use the
' CONTAINER table and all other ids use FOLDERSTRUCTURE.
Imports System.IO
Imports DevExpress.XtraEditors
Imports System.Resources
Imports System.Globalization
Imports DevExpress.XtraEditors.Mask
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports System.Data.SqlClient
Imports GalbeRio
Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl

#Region "GLOBAL VARIABLE"

#End Region

#Region "Property update"

    ''' <summary>
    ''' The steps run in a fixed order: build the pending SET clauses, resolve the base and mapped
    ''' location, move the item if its parent differs, and finally append the WHERE clause and
    ''' execute. Each early Exit Function shows a message and leaves the record's name, description
    ''' and notes unchanged.
    ''' </summary>
    Private Function UpdateFilfolderDynamicData(ByVal strpropid As String, ByVal strpropval As String)
        Dim strDestPath As String
        ' Only the last path segment of strFlFldrId is passed to GetPath, so a full path and a
        ' bare id give the same lookup.
        Dim strFullPath As String = GetPath(System.IO.Path.GetFileName(strFlFldrId), "N")
        Dim pathArray() As String
        Dim strCurFileName As String
        Dim strOrigPath As String

        ' The code needs the GetPath result to contain a ">". Element 1 is the current name and
        ' element 0 is the full path, whose parent part is used later to detect a move.
        pathArray = strFullPath.Split(">")

        strCurFileName = pathArray(1)
        strOrigPath = pathArray(0)
        Dim strQry As String
        Dim blnRename As Boolean = False
        Dim strRenameQry As String
        ' When the profile has no mapping rows, the method does nothing at all.
        If dtProfPropMap.Rows.Count > 0 Then

            'assign mapped description,file name & notes if present...
            Dim strMapdesc As String = RemoveUnreadablechrs(SetMappedFileDesc(strCurFileName, "", Nothing))
            Dim strMapNotes As String = RemoveUnreadablechrs(SetMappedDocNotes(strCurFileName, "", Nothing))
            Dim strTemp = ""
            Dim strExt = Path.GetExtension(strCurFileName)
            ' Folders are mapped without an extension, so a dot in a folder name is never treated
            ' as an extension.
            If strFlFldrId.StartsWith("FD") Then
                strExt = ""
            End If
            Dim strMappedFileName As String = SetMappedFileName(strCurFileName, strExt, "", Nothing)
            'Checking whether file name is same as previous file name on which frmProfilePropertiesDynamicProperty form load is loaded. if not rename will be done
            Dim blnImgNameChanged As Boolean = False
            ' The names are compared without extensions and in upper case. A mapped name that
            ' differs only in letter case or extension therefore does not count as a rename.
            If Path.GetFileNameWithoutExtension(strMappedFileName.ToUpper(Cl_En)) <> Path.GetFileNameWithoutExtension(strCurFileName).ToUpper(Cl_En) Then
                ' An item that is checked out cannot be renamed, so the method stops before any
                ' statement is built.
                Dim blnCheckOut As Boolean = IsCheckOut(Path.GetFileName(strFlFldrId))
                'If not checkouted then rename will be done
                If blnCheckOut = False Then
                    If strFlFldrId.StartsWith("FL") Then
                        ' strTemp is started without a WHERE clause. The description, notes and
                        ' accessed-date clauses are appended to it, and the WHERE clause is added
                        ' only just before execution.
                        strTemp = "UPDATE CONTAINER SET FILENAME =N'" & Trim(strMappedFileName.Replace("'", "''")) & "'"
                    Else
                        strTemp = "UPDATE FOLDERSTRUCTURE SET FOLDERNAME =N'" & Trim(strMappedFileName.Replace("'", "''")) & "'"
                    End If
                    blnImgNameChanged = True
                Else
                    XtraMessageBox.Show(My.Resources.PP1, ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Function
                End If
            End If

            ' The description joins the same statement: it starts the UPDATE when no rename is
            ' pending and is added after a comma otherwise.
            If strMapdesc <> "" Then
                If strFlFldrId.StartsWith("FL") Then
                    If strTemp = "" Then
                        strTemp = "UPDATE CONTAINER SET FILEDESC =N'" & Trim(strMapdesc.Replace("'", "''")) & "'"
                    Else
                        strTemp = strTemp & ", FILEDESC =N'" & Trim(strMapdesc.Replace("'", "''")) & "'"
                    End If
                Else
                    If strTemp = "" Then
                        strTemp = "UPDATE FOLDERSTRUCTURE SET FOLDERDESC =N'" & Trim(strMapdesc.Replace("'", "''")) & "'"
                    Else
                        strTemp = strTemp & ", FOLDERDESC =N'" & Trim(strMapdesc.Replace("'", "''")) & "'"
                    End If
                End If
            End If

            If strMapNotes <> "" Then 'Append notes to existing notes. User name is prefixed to notes 
                ' The notes header is "serverdate by USER:" followed by a line break. For example,
                ' user "abc" with notes "Checked" gives "<date> by ABC:", a CRLF, "Checked", then
                ' two CRLFs.
                Dim strDate As String = String.Format("{0} by {1}:{2}", GetServerDate_DocNotes(), strusername.ToUpper(Cl_En).Replace("'", "''"), vbCrLf)
                If strFlFldrId.StartsWith("FL") Then
                    ' The existing notes are read only to decide whether the new entry should be
                    ' joined in front of them.
                    Dim strprevNOtes As String = ObjDB.cmdExecuteScalar("SELECT NOTES FROM CONTAINER WHERE FILEID='" & Path.GetFileName(strFlFldrId) & "'", False)
                    If strTemp = "" Then
                        If strprevNOtes = "" Then
                            strTemp = "UPDATE CONTAINER SET NOTES =  N'" & strDate & Trim(strMapNotes.Replace("'", "''")) & vbCrLf & vbCrLf & "'"
                        Else
                            ' With " + NOTES" the SQL concatenation puts the newest entry first
                            ' and keeps the older notes below it.
                            strTemp = "UPDATE CONTAINER SET NOTES =  N'" & strDate & Trim(strMapNotes.Replace("'", "''")) & vbCrLf & vbCrLf & "'" & " + NOTES"
                        End If
                    Else
                        If strprevNOtes = "" Then
                            strTemp = strTemp & ", NOTES =  N'" & strDate & Trim(strMapNotes.Replace("'", "''")) & vbCrLf & vbCrLf & "'"
                        Else
                            strTemp = strTemp & ", NOTES =  N'" & strDate & Trim(strMapNotes.Replace("'", "''")) & vbCrLf & vbCrLf & "'" & " + NOTES"
                        End If
                    End If
                Else
                    ' The folder branch repeats the file logic, but it reads and writes
                    ' FOLDERSTRUCTURE keyed by FOLDERID.
                    Dim strprevNOtes As String = ObjDB.cmdExecuteScalar("SELECT NOTES FROM FOLDERSTRUCTURE WHERE FOLDERID='" & Path.GetFileName(strFlFldrId) & "'", False)
                    If strTemp = "" Then
                        If strprevNOtes = "" Then
                            strTemp = "UPDATE FOLDERSTRUCTURE SET NOTES =  N'" & strDate & Trim(strMapNotes.Replace("'", "''")) & vbCrLf & vbCrLf & "'"
                        Else
                            strTemp = "UPDATE FOLDERSTRUCTURE SET NOTES =  N'" & strDate & Trim(strMapNotes.Replace("'", "''")) & vbCrLf & vbCrLf & "'" & " + NOTES"
                        End If
                    Else
                        If strprevNOtes = "" Then
                            strTemp = strTemp & ", NOTES =  N'" & strDate & Trim(strMapNotes.Replace("'", "''")) & vbCrLf & vbCrLf & "'"
                        Else
                            strTemp = strTemp & ", NOTES =  N'" & strDate & Trim(strMapNotes.Replace("'", "''")) & vbCrLf & vbCrLf & "'" & " + NOTES"
                        End If
                    End If
                End If
            End If

            'findout base location
            Dim strBasLoc As String = SetMapped_BaseLocation(strCurFileName)
            Dim strBasePath As String
            Dim strBasFld As String
            ' The base location is stored as "path,folder". For example, "P\Q,Docs" gives
            ' strBasePath "P\Q" and strBasFld "Docs".
            If strBasLoc <> "" Then
                strBasePath = strBasLoc.Split(",")(0)
                strBasFld = strBasLoc.Split(",")(1)
            Else
                strBasePath = ""
                strBasFld = ""
            End If

            ' Without a base location, no destination is resolved and no move takes place; only
            ' the pending UPDATE and rename are applied.
            If strBasePath <> "" Then
                Dim strMappedLocation As String = SetMapped_DynamicLocation(strCurFileName, "", Nothing)
                Dim strFolderPathRes As String = ""
                If strMappedLocation <> "" Then

                    Dim basPath As String 'Append base path if base location of the profile  is choosen.
                    If strBasePath <> "" Then
                        basPath = strBasePath
                    Else
                        basPath = ""
                    End If
                    ' For example, base folder "Docs" and mapped location "2024\Inv" give
                    ' "Docs\2024\Inv", which is looked up by name path.
                    Dim strPath As String = strBasFld & "\" & strMappedLocation
                    ' An empty result or "-1" means the target path does not resolve to an
                    ' existing id yet. In that case only the checkout test applies before the path
                    ' is created below.
                    Dim strBaseLocation As String = ObjDB.cmdExecuteScalar("SELECT  DBO.GETID_BYNAMEPATH('" & strPath.Replace("'", "''") & "')", False).ToString
                    'Checking whether created path is same as previous path  on which frmProfilePropertiesDynamicProperty form load is loaded. if not move will be done

                    If strBaseLocation = "" Or strBaseLocation = "-1" Then
                        Dim blnCheckOutflg As Boolean = IsCheckOut(Path.GetFileName(strFlFldrId))
                        If blnCheckOutflg = True Then
                            XtraMessageBox.Show(My.Resources.PP1, ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Function
                        End If
                    Else
                        ' The parent part of the item's own path is compared with the resolved
                        ' target path. A difference means the item would have to move.
                        Dim strOldPath As String = GetPath(strBaseLocation, "N")
                        Dim pathArrayOld() As String
                        pathArrayOld = strOldPath.Split(">")

                        ' For example, strOrigPath "A\B\item" has the parent "A\B". A move is
                        ' needed when that parent differs from the target's path.
                        If strOrigPath.Substring(0, strOrigPath.LastIndexOf("\")) <> pathArrayOld(0) Then

                            Dim blnCheckOutflg As Boolean = IsCheckOut(Path.GetFileName(strFlFldrId))
                            If blnCheckOutflg = True Then
                                XtraMessageBox.Show(My.Resources.PP1, ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Function
                            End If
                            ' A folder is not allowed to move when its current name contains the
                            ' target's name, and the method stops with a message.
                            If strFlFldrId.StartsWith("FD") = True AndAlso InStr(strCurFileName, pathArrayOld(1)) > 0 Then
                                XtraMessageBox.Show(My.Resources.PP5, ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Function
                            End If
                        End If
                    End If
                    'new logic for getting base path start                                   
                    Dim strBaspath As String
                    Dim pathArrayBase() As String
                    ' GetPath on the base id decides how the folder path is formed. A first
                    ' element containing "FALSE" switches to the BASLOC row's format name as the
                    ' prefix.
                    pathArrayBase = GetPath(Path.GetFileName(basPath), "N").Split(">")
                    strBaspath = ""
                    Dim isRootTrue As Boolean = True
                    If pathArrayBase(0).Contains("FALSE") Then
                        isRootTrue = False
                        Dim RowsBase() As DataRow
                        RowsBase = dtProfPropMap.Select("MAPPEDTO='BASLOC'")
                        If RowsBase.Count > 0 Then
                            ' When no BASLOC row exists, strBaspath stays empty and the folder
                            ' path sent becomes just "\".
                            strBaspath = RowsBase(0)("FORMATNAME").ToString & "\" & strMappedLocation
                        End If
                    Else
                        strBaspath = strMappedLocation
                        isRootTrue = True
                    End If
                    'new logic for getting base path end  
                    arrParam1 = New ArrayList
                    ' Fresh lists are created for each call, so no parameters are left over from
                    ' an earlier stored-procedure call on the shared class-level lists.
                    arrValue1 = New ArrayList
                    arrType1 = New ArrayList
                    arrReturn1 = New ArrayList
                    arrDbType1 = New ArrayList
                    arrSize1 = New ArrayList

                    arrParam1.Add("FOLDERPATH")
                    ' The folder path is always sent with a trailing backslash.
                    arrValue1.Add(strBaspath & "\")
                    arrType1.Add(1)
                    arrDbType1.Add(SqlDbType.VarChar)
                    arrSize1.Add(255)

                    ' In the root case the base folder id is passed, also with a trailing
                    ' backslash. Otherwise FOLDERID is sent as DBNull and the path alone
                    ' identifies the location.
                    If isRootTrue = True Then
                        arrParam1.Add("FOLDERID")
                        arrValue1.Add(Path.GetFileName(basPath) & "\")
                        arrType1.Add(1)
                        arrDbType1.Add(SqlDbType.Char)
                        arrSize1.Add(10)
                    Else
                        arrParam1.Add("FOLDERID")
                        arrValue1.Add(DBNull.Value)
                        arrType1.Add(1)
                        arrDbType1.Add(SqlDbType.Char)
                        arrSize1.Add(10)
                    End If

                    arrParam1.Add("UID")
                    arrValue1.Add(strUserID)
                    arrType1.Add(1)
                    arrDbType1.Add(SqlDbType.Char)
                    arrSize1.Add(6)

                    ' FOLDERIDPATH is the only parameter added with type 2. After the call the
                    ' resulting folder id is read from arrReturn1(0).
                    arrParam1.Add("FOLDERIDPATH")
                    arrValue1.Add(DBNull.Value)
                    arrType1.Add(2)
                    arrDbType1.Add(SqlDbType.Char)
                    arrSize1.Add(10)

                    arrParam1.Add("PROPROPERTYIDS")
                    arrValue1.Add(strpropid)
                    arrType1.Add(1)
                    arrDbType1.Add(SqlDbType.VarChar)
                    ' The declared sizes follow the actual string lengths, so the joined id and
                    ' value lists are never cut to a fixed width.
                    arrSize1.Add(strpropid.Length)

                    arrParam1.Add("PROPROPERTYVALS")
                    arrValue1.Add(strpropval)
                    arrType1.Add(1)
                    arrDbType1.Add(SqlDbType.NVarChar)
                    arrSize1.Add(strpropval.Length)

                    arrParam1.Add("PROFID")
                    arrValue1.Add(lkpProfile.EditValue.ToString)
                    arrType1.Add(1)
                    arrDbType1.Add(SqlDbType.VarChar)
                    arrSize1.Add(6)

                    ' The procedure creates any missing folders along the mapped path. It runs
                    ' before the destination check below, so a later exit can leave the created
                    ' folders in place.
                    ObjDB.storeProcedureNonQuery("CREATEFOLDERPATH", arrParam1, arrValue1, arrType1, arrReturn1, arrDbType1, arrSize1)
                    strFolderPathRes = arrReturn1(0).ToString
                Else
                    ' Without a mapped location, the destination is the last segment of the base
                    ' path itself.
                    strFolderPathRes = Path.GetFileName(strBasePath)
                End If

                ' This takes the last folder name above the item. For example, "A\B\item" gives
                ' "A\B" and then "B".
                Dim strCaseContentFolderName As String = strOrigPath.Substring(0, strOrigPath.LastIndexOf("\"))
                If strCaseContentFolderName.Contains("\") Then
                    strCaseContentFolderName = strCaseContentFolderName.Substring(strCaseContentFolderName.LastIndexOf("\") + 1)
                End If

                ' The same decision value "1" is sent with every move.
                Dim strUserProfileDecision As Char = "1"
                ' No move happens when the item already sits in the destination, or when the
                ' parent segment equals the item's own id.
                If strCaseContentFolderName <> strFolderPathRes And strCaseContentFolderName <> Path.GetFileName(strFlFldrId) Then

                    Dim flType As String = "Cut"
                    Dim arrAlfl As New ArrayList
                    Dim arrAlfl2 As New ArrayList
                    Dim strFflid As String = strFlFldrId
                    ' Only the item being edited is queued, and only if it still exists. flType is
                    ' always "Cut" here.
                    If strFflid <> "" _
                            AndAlso IsFileFolderExist(strFflid) _
                            AndAlso flType = "Cut" Then
                        arrAlfl.Add(strFlFldrId)
                    End If
                    Dim pathe = GetPath(strFolderPathRes, "N")
                    Dim patheArray() As String
                    patheArray = pathe.Split(">")
                    ' When the destination folder no longer exists, the method stops before any
                    ' move or record update.
                    If IsFileFolderExist(Path.GetFileNameWithoutExtension(patheArray(0))) = False Then
                        XtraMessageBox.Show(My.Resources.PP2, ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Function
                    Else
                        If InStr(patheArray(0).ToString, "\") <> 0 Then
                            ' DESTID is the last segment of the destination path, or the whole
                            ' string when it has no backslash.
                            strDestPath = patheArray(0).ToString.Substring(patheArray(0).ToString.LastIndexOf("\") + 1)

                        Else
                            strDestPath = patheArray(0).ToString
                        End If
                    End If
                    Dim arrCBPath As ArrayList
                    arrCBPath = New ArrayList
                    arrCBPath = arrAlfl
                    dsFile = New DataSet
                    dsFileDetails = New DataSet
                    ' cutDS adds its table to dsFileDetails and returns that same DataSet, so
                    ' dsFile and dsFileDetails refer to one object from here on.
                    dsFile = cutDS()
                    For i As Int16 = 0 To arrCBPath.Count - 1
                        strFflid = arrCBPath(i).ToString.Substring(arrCBPath(i).ToString.LastIndexOf("\") + 1)
                        ' Items whose first 10 characters resolve to a "False" status are skipped,
                        ' so they are neither queued nor moved.
                        Dim strstatus As String = GetPath(strFflid.ToString.Substring(0, 10), "N").Split(">")(0)
                        If (strstatus <> "False") Then
                            Dim rwCut As DataRow

                            If strFlFldrId.StartsWith("FL") = True Then
                                strQry = "SELECT FILEID,FILENAME,FILESIZE,FILECREATEDDATE,CHECKOUTFLG,LINKTO,DOCUMENTTYPE FROM CONTAINER WHERE FOLDERID ='" & strFolderPathRes & "' AND FILEDELETEFLAG='" & "N" & "' "
                                ' This looks for another undeleted item with the same name,
                                ' ignoring case, in the destination folder. The item itself is
                                ' left out of the check.
                                strQry &= " AND UPPER(FILENAME) = '" & Replace(strMappedFileName.ToUpper, "'", "''") & "' AND FILEID<>'" & strFlFldrId & "'"
                                Dim dsCheck As DataSet
                                dsCheck = ObjDB.cmdDataset(strQry)
                                If dsCheck.Tables(0).Rows.Count > 0 Then
                                    blnRename = True
                                    ' FILEMAXNAME returns a free name in the destination, with
                                    ' flag 1 for files and 0 for folders. blnRename makes sure
                                    ' that name is written after the main UPDATE.
                                    strRenameQry = "Select DBO.FILEMAXNAME('" & Replace(strMappedFileName, "'", "''") & "','" & strFolderPathRes & "',1)"
                                    Dim strText = ObjDB.cmdExecuteScalar(strRenameQry, False)
                                    strMappedFileName = strText
                                End If
                            Else
                                strQry = "SELECT FOLDERID,FOLDERNAME,FOLDERCREATEDATE,CHECKOUTFLG FROM FOLDERSTRUCTURE WHERE FOLDERHEADER ='" & strFolderPathRes & "' AND FOLDERDELETEFLAG='" & "N" & "' "
                                strQry &= " AND UPPER(FOLDERNAME) = '" & Replace(strMappedFileName.ToUpper, "'", "''") & "' AND FOLDERID<>'" & strFlFldrId & "'"
                                Dim dsCheck As DataSet
                                dsCheck = ObjDB.cmdDataset(strQry)
                                If dsCheck.Tables(0).Rows.Count > 0 Then
                                    blnRename = True

                                    strRenameQry = "Select DBO.FILEMAXNAME('" & Replace(strMappedFileName, "'", "''") & "','" & strFolderPathRes & "',0)"
                                    Dim strText = ObjDB.cmdExecuteScalar(strRenameQry, False)
                                    strMappedFileName = strText
                                End If

                            End If


                            If strFflid.StartsWith("FL") Then

                                Dim ds12 As DataSet
                                ds12 = ObjDB.cmdDataset("SELECT FILENAME,FILESIZE FROM CONTAINER WHERE FILEID='" & strFflid & "'")
                                ' File rows carry their name and size; the folder rows below carry
                                ' only the name. Both kinds go into the same CONTAINER table.
                                rwCut = dsFile.Tables("CONTAINER").NewRow
                                rwCut("FFID") = strFflid
                                rwCut("FILENAME") = ds12.Tables(0).Rows(0).Item("FILENAME")
                                rwCut("FILESIZE") = ds12.Tables(0).Rows(0).Item("FILESIZE")
                                dsFile.Tables("CONTAINER").Rows.Add(rwCut)
                            ElseIf strFflid.StartsWith("FD") Then
                                Dim ds12 As DataSet
                                ds12 = ObjDB.cmdDataset("SELECT FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERID='" & strFflid & "'")
                                rwCut = dsFile.Tables("CONTAINER").NewRow
                                rwCut("FFID") = strFflid
                                rwCut("FILENAME") = ds12.Tables(0).Rows(0).Item("FOLDERNAME")
                                dsFile.Tables("CONTAINER").Rows.Add(rwCut)
                            End If
                        End If

                    Next
                End If
                ' The same condition as the queueing block guards this loop, so strDestPath and
                ' dsFile have always been set when it runs.
                If strCaseContentFolderName <> strFolderPathRes And strCaseContentFolderName <> Path.GetFileName(strFlFldrId) Then
                    For i As Integer = 0 To dsFile.Tables("CONTAINER").Rows.Count - 1
                        arrParam1 = New ArrayList
                        arrValue1 = New ArrayList
                        arrType1 = New ArrayList
                        arrReturn1 = New ArrayList
                        arrDbType1 = New ArrayList
                        arrSize1 = New ArrayList

                        arrParam1.Add("FFID")
                        arrValue1.Add(dsFile.Tables("CONTAINER").Rows(i).Item("FFID"))
                        arrType1.Add(1)
                        arrDbType1.Add(SqlDbType.Char)
                        arrSize1.Add(10)

                        arrParam1.Add("DESTID")
                        arrValue1.Add(strDestPath)
                        arrType1.Add(1)
                        arrDbType1.Add(SqlDbType.Char)
                        arrSize1.Add(10)

                        arrParam1.Add("UID")
                        arrValue1.Add(strUserID)
                        arrType1.Add(1)
                        arrDbType1.Add(SqlDbType.Char)
                        arrSize1.Add(6)

                        arrParam1.Add("DUPLICATE")
                        arrValue1.Add(False)
                        arrType1.Add(1)
                        arrDbType1.Add(SqlDbType.Bit)
                        arrSize1.Add(1)

                        arrParam1.Add("CREATEVERSION")
                        arrValue1.Add(False)
                        arrType1.Add(1)
                        arrDbType1.Add(SqlDbType.Bit)
                        arrSize1.Add(1)

                        arrParam1.Add("VERSIONNOTE")
                        arrValue1.Add("")
                        arrType1.Add(1)
                        arrDbType1.Add(SqlDbType.NVarChar)
                        arrSize1.Add(255)
                        arrParam1.Add("USERPROFILEDECISION")
                        arrValue1.Add(strUserProfileDecision)
                        arrType1.Add(1)
                        arrDbType1.Add(SqlDbType.Char)
                        arrSize1.Add(1)

                        ' Each queued row gets its own CUTPASTE call without duplication or
                        ' versioning. The lists are cleared afterwards so the next row starts
                        ' empty.
                        ObjDB.storeProcedureNonQuery("CUTPASTE", arrParam1, arrValue1, arrType1, arrReturn1, arrDbType1, arrSize1)

                        arrParam1.Clear()
                        arrValue1.Clear()
                        arrType1.Clear()
                        arrReturn1.Clear()
                        arrDbType1.Clear()
                        arrSize1.Clear()

                    Next
                    ' Both names point to the same DataSet, which is disposed once the moves are
                    ' finished.
                    dsFileDetails.Dispose()
                    dsFile.Dispose()
                End If
            End If

            'update notes,desc & image name
            If strFlFldrId.StartsWith("FL") Then
                ' The main UPDATE runs only if at least one clause was built. It also stamps the
                ' accessed date and targets the item by the last segment of its id.
                If strTemp <> "" Then


                    strTemp = strTemp & ", FILEACCESSEDDATE = GETDATE()  WHERE FILEID='" & Path.GetFileName(strFlFldrId) & "'"

                    ObjDB.cmdExecuteNonQuery(strTemp, Nothing, Nothing, Nothing, Nothing)
                End If


                ' The rename runs after the main UPDATE on purpose. If FILEMAXNAME changed the
                ' name during the move, this overwrites the FILENAME that strTemp had just set.
                If blnRename = True Then
                    Dim strImgRename As String
                    strImgRename = "UPDATE CONTAINER SET FILENAME=N'" & Replace(strMappedFileName, "'", "''") & "' WHERE FILEID='" & Path.GetFileName(strFlFldrId) & "'"
                    ObjDB.cmdExecuteNonQuery(strImgRename, Nothing, Nothing, Nothing, Nothing)
                End If

                ' The access is recorded only when the mapped name differed from the current one.
                ' Description-only or notes-only changes do not record it.
                If blnImgNameChanged = True Then
                    UpdateRecentAccessed(Path.GetFileName(strFlFldrId))
                End If
            Else
                ' The folder branch repeats the same sequence: main UPDATE, then the de-duplicated
                ' rename, then the access record.
                If strTemp <> "" Then

                    strTemp = strTemp & ", FOLDERACCESSEDDATE = GETDATE()  WHERE FOLDERID='" & Path.GetFileName(strFlFldrId) & "'"
                    ObjDB.cmdExecuteNonQuery(strTemp, Nothing, Nothing, Nothing, Nothing)
                End If
                If blnRename = True Then
                    Dim strImgRename As String
                    strImgRename = "UPDATE FOLDERSTRUCTURE SET FOLDERNAME=N'" & Replace(strMappedFileName, "'", "''") & "' WHERE FOLDERID='" & Path.GetFileName(strFlFldrId) & "'"
                    ObjDB.cmdExecuteNonQuery(strImgRename, Nothing, Nothing, Nothing, Nothing)
                End If
                If blnImgNameChanged = True Then
                    UpdateRecentAccessed(Path.GetFileName(strFlFldrId))
                End If

            End If
        End If
    End Function
    ''' <summary>
    ''' Builds a three-column untyped "CONTAINER" table on the class-level dsFileDetails and returns
    ''' that DataSet.
    ''' </summary>
    Function cutDS() As DataSet
        Try

            ' The table name must not already exist in dsFileDetails. The caller makes a new
            ' DataSet just before calling, so this holds there.
            dsFileDetails.Tables.Add("CONTAINER")

            Dim ColFFID As New DataColumn("FFID")
            dsFileDetails.Tables("CONTAINER").Columns.Add(ColFFID)

            ColFFID = New DataColumn("FILENAME")
            dsFileDetails.Tables("CONTAINER").Columns.Add(ColFFID)

            ColFFID = New DataColumn("FILESIZE")
            dsFileDetails.Tables("CONTAINER").Columns.Add(ColFFID)

            Return dsFileDetails
        Catch ex As Exception
            ' On failure the exception is logged and shown only when show_error is set. The
            ' function then returns Nothing, so the caller's later table access would fail.
            ModMain.WriteLog(ex.ToString)
            If ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Records that the current user accessed the given file or folder id by calling the
    ''' RECENTACCESSED procedure.
    ''' </summary>
    Public Sub UpdateRecentAccessed(ByVal flid As String)
        Try
            Dim arrParam As New ArrayList
            Dim arrValue As New ArrayList
            Dim arrType As New ArrayList
            Dim arrReturn As New ArrayList
            Dim arrDbType As New ArrayList
            Dim arrSize As New ArrayList
            arrParam.Add("FLID")
            arrValue.Add(flid)
            arrType.Add(1)
            arrDbType.Add(SqlDbType.Char)
            ' The id is sent as a 10-character char and the user id as a 6-character char,
            ' matching the widths used for the same values elsewhere in this class.
            arrSize.Add(10)
            arrParam.Add("UID")
            arrValue.Add(strUserID)
            arrType.Add(1)
            arrDbType.Add(SqlDbType.Char)
            arrSize.Add(6)
            ' Errors are logged and optionally shown but not rethrown, so a failed access record
            ' never undoes or interrupts the rename that triggered it.
            ObjDB.storeProcedureScalar("RECENTACCESSED", arrParam, arrValue, arrType, arrReturn, arrDbType, arrSize)

        Catch ex As Exception
            ModMain.WriteLog(ex.ToString)
            If ModMain.show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

#End Region
End Class
