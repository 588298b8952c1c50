' Turns each row of the SOURCE table in dsTree into import rows: files go to dsFile's CONTAINER
' table, folders go to its FOLDERSTRUCTURE table, and EF rows go to both. Each row is matched by
' path against PropProf's FILEDETAILS table, and the first match supplies description, section,
' profile, flag, workflow and notes. When that match carries a dynamic path, the CREATEFOLDERPATH
' stored procedure is run through objDB, and its returned id path becomes the row's destination.
' The matched FILEDETAILS rows are then rewritten in place, so later lookups for the same path see
' the created folder. Form state supplies the folder header, default destination, user id, version
' note and the chkOriSystem choice of which file-system dates to keep. Errors are logged, and only
' a failure during folder creation is passed on to the caller.
#Region "Imports"
Imports System.IO
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports DVSBIPC
Imports GalbeRio
Imports GdPicture
Imports System.Runtime.InteropServices
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraSpellChecker
Imports DevExpress.XtraEditors
Imports System.Data.Common
#End Region
Partial Public Class frmAddFileFolder
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Methods"
    ''' <summary>
    ''' Expects dsTree's SOURCE table, dsFile's CONTAINER and FOLDERSTRUCTURE tables and
    ''' PropProf.dsFl_Prof to be loaded already, because it reads and appends to them without
    ''' checking that they exist. It never clears dsFile, so calling it again appends a second set
    ''' of rows after the first.
    ''' </summary>
    Private Sub FillContainer()
        ' True while a CREATEFOLDERPATH call and the read of its result run.
        Dim blnCreatingFolder As Boolean = False
        ' One outer Try wraps the whole loop, so an unexpected error anywhere ends the loop early.
        ' Rows already appended to CONTAINER and FOLDERSTRUCTURE before the error stay in dsFile.
        Try
            Dim drCont As DataRow
            Dim drStr As DataRow
            ' Running number for FOLDERSTRUCTURE rows, counted in the order they are met and
            ' starting at 0. DF and FF rows do not advance it, so SOURCE rows EF, DF, folder give
            ' folder ids 0 and 1.
            Dim intFolderId As Integer = 0
            ' SOURCE rows are processed in table order, and that order fixes both the folder
            ' numbering and the order in which rows land in the two output tables.
            For Each drItem As DataRow In dsTree.Tables("SOURCE").Rows
                ' A row whose PATH is blank or only whitespace is skipped entirely and takes no
                ' folder number.
                If drItem("PATH").ToString.Trim <> "" Then
                    ' An EF row produces a CONTAINER row first and then a FOLDERSTRUCTURE row for
                    ' the same path, so it appears both as a file and as a folder.
                    If drItem("FILEFOLDER") = "EF" Then
                        drCont = dsFile.Tables("CONTAINER").NewRow
                        ' An EF row's size is never read from disk. Only DF and FF rows look up
                        ' the file length.
                        drCont.Item("FILESIZE") = 0
                        drCont.Item("PARENTFOLDERPATH") = drItem("DIR").ToString
                        drCont.Item("PARENTFOLDERIDPATH") = drItem("DIRID").ToString
                        drCont.Item("FILEID") = ""
                        drCont.Item("FILENAME") = drItem("NAME").ToString
                        ' Every CONTAINER row takes the form's folder header as FOLDERID.
                        ' DESTINATIONFILEPATH starts as the form-wide parent id path, and a
                        ' FILEDETAILS match with a dynamic path or BLNDYNPATH may replace it.
                        drCont.Item("FOLDERID") = strFolderHeader
                        drCont.Item("VERSIONNOTE") = txtVersionNote.Text.Trim
                        drCont.Item("SFILEPATH") = drItem("PATH").ToString
                        drCont.Item("DESTINATIONFILEPATH") = strFullParentIDPath.ToString
                        drCont.Item("FILEFOLDER") = drItem("FILEFOLDER").ToString
                        ' This is a deferred LINQ query. Each Count and each (0) index re-runs the
                        ' match over FILEDETAILS, so later reads in this branch see any edits made
                        ' to those rows in between. Only the first matching row's values are ever
                        ' used.
                        Dim drFIleDets = (From n In PropProf.dsFl_Prof.Tables("FILEDETAILS").AsEnumerable Where n.Item("DOCID") = drItem.Item("PATH") Select n)
                        ' Without a FILEDETAILS match, the row keeps the header defaults and
                        ' leaves notes, description, section, profile, flag and workflow unset.
                        If drFIleDets.Count > 0 Then
                            drCont.Item("NOTES") = drFIleDets(0)("DOCNOTES")
                            drCont.Item("FILEDESC") = drFIleDets(0)("DESC")
                            drCont.Item("SECTIONID") = drFIleDets(0)("SECTION")
                            drCont.Item("PROFID") = drFIleDets(0)("PROFILEID")
                            drCont.Item("FLAGID") = drFIleDets(0)("FLAGID")
                            drCont.Item("WFID") = drFIleDets(0)("WFID")
                            ' A non-null, non-blank DYNPATH means the destination folder must be
                            ' created before the row can point at it. The ElseIf reads BLNDYNPATH
                            ' only when DYNPATH is null or empty.
                            If drFIleDets(0)("DYNPATH") IsNot DBNull.Value AndAlso drFIleDets(0)("DYNPATH") <> "" Then
                                ' These parallel lists describe the stored-procedure parameters.
                                ' Index i of names, values, size codes, SqlDbType and type length
                                ' all belong to the same parameter, so every entry must be added
                                ' to every list in the same order. arrCrtRetvals receives the
                                ' call's results.
                                Dim arrCrtFoldColNames As New ArrayList
                                Dim arrCrtFoldColVals As New ArrayList
                                Dim arrCrtFoldColSizes As New ArrayList
                                Dim arrCrtRetvals As New ArrayList
                                Dim arrCrtFoldColTypes As New ArrayList
                                Dim arrCrtFoldCoTypeSizes As New ArrayList
                                ' GetPath receives only the last segment of the stored FOLDERPATH,
                                ' with mode "N". Its result is split on '>', and only the first
                                ' piece is tested below.
                                Dim strChildFPath As String = GetPath(IO.Path.GetFileName(drFIleDets(0).Item("FOLDERPATH")), "N")
                                Dim strSplitPth() As String = strChildFPath.Split(CChar(">"))
                                Dim blnRootHasPath As Boolean = True
                                Dim strRootPath As String
                                ' A first piece containing FALSE marks a root without a path of
                                ' its own. In that case the root is the FORMATNAME of the property
                                ' mapped to BASLOC plus the dynamic path; for example, FORMATNAME
                                ' Archive and DYNPATH Region\North give Archive\Region\North. In
                                ' the same case FOLDERID is sent as null.
                                If strSplitPth(0).Contains("FALSE") Then
                                    blnRootHasPath = False
                                    Dim drRootProp = PropProf.dtProfPropMap.Select("MAPPEDTO='BASLOC'")
                                    If drRootProp.Count > 0 Then
                                        strRootPath = drRootProp(0).Item("FORMATNAME").ToString & "\" & drFIleDets(0).Item("DYNPATH")
                                    End If
                                Else
                                    ' Otherwise the dynamic path alone is the root, and FOLDERID
                                    ' will name the existing folder it hangs under.
                                    strRootPath = drFIleDets(0).Item("DYNPATH")
                                    blnRootHasPath = True
                                End If
                                Dim strFoldPropIds As String = ""
                                Dim strPropIds As String = ""
                                Dim strPropVals As String = ""
                                ' The id and value strings are handed over to be filled for this
                                ' path. Their lengths later set the declared sizes of the two
                                ' property parameters.
                                PropProf.GetFilePropIdPropval(drItem.Item("PATH").ToString, strPropIds, strFoldPropIds, strPropVals)
                                arrCrtFoldColNames.Add("FOLDERPATH")
                                ' FOLDERPATH is always sent with a trailing backslash, so
                                ' Archive\Region\North is passed as Archive\Region\North\,
                                ' declared VarChar of 255.
                                arrCrtFoldColVals.Add(strRootPath & "\")
                                arrCrtFoldColSizes.Add(1)
                                arrCrtFoldColTypes.Add(SqlDbType.VarChar)
                                arrCrtFoldCoTypeSizes.Add(255)
                                If blnRootHasPath = True Then
                                    arrCrtFoldColNames.Add("FOLDERID")
                                    ' FOLDERID is the last segment of the stored FOLDERPATH plus a
                                    ' backslash; for example, \Base\F00012 is sent as F00012\.
                                    arrCrtFoldColVals.Add(IO.Path.GetFileName(drFIleDets(0).Item("FOLDERPATH")) & "\")
                                    arrCrtFoldColSizes.Add(1)
                                    arrCrtFoldColTypes.Add(SqlDbType.Char)
                                    arrCrtFoldCoTypeSizes.Add(10)
                                Else
                                    arrCrtFoldColNames.Add("FOLDERID")
                                    arrCrtFoldColVals.Add(DBNull.Value)
                                    arrCrtFoldColSizes.Add(1)
                                    arrCrtFoldColTypes.Add(SqlDbType.Char)
                                    arrCrtFoldCoTypeSizes.Add(10)
                                End If
                                arrCrtFoldColNames.Add("UID")
                                ' UID carries the form's strUserId, declared Char of 6.
                                arrCrtFoldColVals.Add(strUserId)
                                arrCrtFoldColSizes.Add(1)
                                arrCrtFoldColTypes.Add(SqlDbType.Char)
                                arrCrtFoldCoTypeSizes.Add(6)
                                ' FOLDERIDPATH is the only parameter with size code 2 and a null
                                ' value. After the call, the result is read from the first slot of
                                ' the return list.
                                arrCrtFoldColNames.Add("FOLDERIDPATH")
                                arrCrtFoldColVals.Add(DBNull.Value)
                                arrCrtFoldColSizes.Add(2)
                                arrCrtFoldColTypes.Add(SqlDbType.Char)
                                arrCrtFoldCoTypeSizes.Add(10)
                                arrCrtFoldColNames.Add("PROPROPERTYIDS")
                                arrCrtFoldColVals.Add(strPropIds)
                                arrCrtFoldColSizes.Add(1)
                                arrCrtFoldColTypes.Add(SqlDbType.VarChar)
                                ' The declared length follows the string, so an empty id list is
                                ' declared with length 0.
                                arrCrtFoldCoTypeSizes.Add(strPropIds.Length)
                                arrCrtFoldColNames.Add("PROPROPERTYVALS")
                                arrCrtFoldColVals.Add(strFoldPropIds)
                                arrCrtFoldColSizes.Add(1)
                                arrCrtFoldColTypes.Add(SqlDbType.NVarChar)
                                arrCrtFoldCoTypeSizes.Add(strFoldPropIds.Length)
                                ' PROFID repeats the matched profile id, declared VarChar of 6.
                                ' The match is already known to exist at this point, so the null
                                ' branch is not taken here.
                                arrCrtFoldColNames.Add("PROFID")
                                If drFIleDets.Count > 0 Then
                                    arrCrtFoldColVals.Add(drFIleDets(0)("PROFILEID"))
                                Else
                                    arrCrtFoldColVals.Add(DBNull.Value)
                                End If
                                arrCrtFoldColSizes.Add(1)
                                arrCrtFoldColTypes.Add(SqlDbType.VarChar)
                                arrCrtFoldCoTypeSizes.Add(6)

                                blnCreatingFolder = True
                                ' If this call throws, or if it returns no results so that index 0
                                ' fails, blnCreatingFolder is still True when the outer handler
                                ' runs.
                                objDB.storeProcedureNonQuery("CREATEFOLDERPATH", arrCrtFoldColNames, arrCrtFoldColVals, arrCrtFoldColSizes, arrCrtRetvals, arrCrtFoldColTypes, arrCrtFoldCoTypeSizes)

                                Dim strParentFPIDPath As String = arrCrtRetvals(0).ToString
                                blnCreatingFolder = False
                                ' The id path returned by the procedure replaces the form-wide
                                ' default destination for this CONTAINER row.
                                drCont.Item("DESTINATIONFILEPATH") = strParentFPIDPath
                                ' Every FILEDETAILS row for this path is rewritten: DYNPATH is
                                ' cleared and FOLDERPATH is set to the created id path. In the
                                ' folder half below, this makes the same EF row take the
                                ' BLNDYNPATH branch, if that flag is True, instead of running
                                ' CREATEFOLDERPATH again.
                                Dim drCopyFFs = (From n In PropProf.dsFl_Prof.Tables("FILEDETAILS").AsEnumerable Where n.Item("DOCID") = drItem.Item("PATH") Select n)
                                If drCopyFFs.Count > 0 Then
                                    For Each dr2Upd As DataRow In drCopyFFs
                                        dr2Upd("DYNPATH") = ""
                                        dr2Upd("FOLDERPATH") = strParentFPIDPath
                                    Next
                                    ' AcceptChanges marks the edited rows unchanged in the
                                    ' DataTable, so the rewrite is not left as pending changes.
                                    ' Later lookups rely on the new FOLDERPATH, not on the row
                                    ' state.
                                    PropProf.dsFl_Prof.Tables("FILEDETAILS").AcceptChanges()
                                End If
                            ElseIf drFIleDets(0)("BLNDYNPATH") = True Then
                                ' With no dynamic path but BLNDYNPATH set, the stored FOLDERPATH
                                ' is used as the destination as it is. Rows whose folder was
                                ' created earlier in this run arrive here with the created path.
                                drCont.Item("DESTINATIONFILEPATH") = drFIleDets(0)("FOLDERPATH")
                            End If


                        End If
                        ' The file half of the EF row is appended before the folder half is built.
                        ' Both halves draw on the same FILEDETAILS match.
                        dsFile.Tables("CONTAINER").Rows.Add(drCont)
                        ' The folder half copies the same SOURCE values, but its FOLDERID is the
                        ' running counter rather than the folder header.
                        drStr = dsFile.Tables("FOLDERSTRUCTURE").NewRow
                        drStr.Item("PARENTFOLDERPATH") = drItem("DIR").ToString
                        drStr.Item("FOLDERID") = intFolderId
                        drStr.Item("FOLDERNAME") = drItem("NAME").ToString
                        drStr.Item("FOLDERHEADER") = strFolderHeader
                        drStr.Item("SFOLDERPATH") = drItem("PATH").ToString
                        drStr.Item("DESTINATIONFOLDERPATH") = strFullParentIDPath.ToString
                        drStr.Item("FILEFOLDER") = drItem("FILEFOLDER").ToString
                        ' Count re-runs the query, so the folder half sees FILEDETAILS as the file
                        ' half left it.
                        If drFIleDets.Count > 0 Then
                            drStr.Item("FOLDERDESC") = drFIleDets(0)("DESC")
                            drStr.Item("SECTIONID") = drFIleDets(0)("SECTION")
                            drStr.Item("PROFID") = drFIleDets(0)("PROFILEID")
                            drStr.Item("FLAGID") = drFIleDets(0)("FLAGID")
                            drStr.Item("WFID") = drFIleDets(0)("WFID")
                            drStr.Item("NOTES") = drFIleDets(0)("DOCNOTES")
                            ' DYNPATH is read afresh here. If the file half above created the
                            ' folder, DYNPATH is now empty and FOLDERPATH already holds the
                            ' created path.
                            If drFIleDets(0)("DYNPATH") IsNot DBNull.Value AndAlso drFIleDets(0)("DYNPATH") <> "" Then
                                Dim arrFoldColNames As New ArrayList
                                Dim arrFoldColVals As New ArrayList
                                Dim arrFoldColSizes As New ArrayList
                                Dim arrFoldRetvals As New ArrayList
                                Dim arrFoldColTypes As New ArrayList
                                Dim arrFoldCoTypeSizes As New ArrayList
                                ' Resolves the root the same way as the file half, but the result
                                ' goes into the folder row's DESTINATIONFOLDERPATH.
                                Dim strChildFPath As String = GetPath(IO.Path.GetFileName(drFIleDets(0).Item("FOLDERPATH")), "N")
                                Dim strSplitPth() As String = strChildFPath.Split(CChar(">"))
                                Dim blnRootHasPath As Boolean = True
                                Dim strRootPath As String
                                ' The BASLOC prefix is used when GetPath's first piece contains
                                ' FALSE; otherwise DYNPATH is used alone.
                                If strSplitPth(0).Contains("FALSE") Then
                                    blnRootHasPath = False
                                    Dim drRootProp = PropProf.dtProfPropMap.Select("MAPPEDTO='BASLOC'")
                                    If drRootProp.Count > 0 Then
                                        strRootPath = drRootProp(0).Item("FORMATNAME").ToString & "\" & drFIleDets(0).Item("DYNPATH")
                                    End If
                                Else
                                    strRootPath = drFIleDets(0).Item("DYNPATH")
                                    blnRootHasPath = True
                                End If
                                Dim strFoldPropIds As String = ""
                                Dim strPropIds As String = ""
                                Dim strPropVals As String = ""
                                PropProf.GetFilePropIdPropval(drItem.Item("PATH").ToString, strPropIds, strFoldPropIds, strPropVals)
                                ' The parameter order, types and lengths match the file half
                                ' exactly, so CREATEFOLDERPATH sees the same signature from every
                                ' caller here.
                                arrFoldColNames.Add("FOLDERPATH")
                                arrFoldColVals.Add(strRootPath & "\")
                                arrFoldColSizes.Add(1)
                                arrFoldColTypes.Add(SqlDbType.VarChar)
                                arrFoldCoTypeSizes.Add(255)
                                If blnRootHasPath = True Then
                                    arrFoldColNames.Add("FOLDERID")
                                    arrFoldColVals.Add(IO.Path.GetFileName(drFIleDets(0).Item("FOLDERPATH")) & "\")
                                    arrFoldColSizes.Add(1)
                                    arrFoldColTypes.Add(SqlDbType.Char)
                                    arrFoldCoTypeSizes.Add(10)
                                Else
                                    arrFoldColNames.Add("FOLDERID")
                                    arrFoldColVals.Add(DBNull.Value)
                                    arrFoldColSizes.Add(1)
                                    arrFoldColTypes.Add(SqlDbType.Char)
                                    arrFoldCoTypeSizes.Add(10)
                                End If
                                arrFoldColNames.Add("UID")
                                arrFoldColVals.Add(strUserId)
                                arrFoldColSizes.Add(1)
                                arrFoldColTypes.Add(SqlDbType.Char)
                                arrFoldCoTypeSizes.Add(6)
                                arrFoldColNames.Add("FOLDERIDPATH")
                                arrFoldColVals.Add(DBNull.Value)
                                arrFoldColSizes.Add(2)
                                arrFoldColTypes.Add(SqlDbType.Char)
                                arrFoldCoTypeSizes.Add(10)
                                arrFoldColNames.Add("PROPROPERTYIDS")
                                arrFoldColVals.Add(strPropIds)
                                arrFoldColSizes.Add(1)
                                arrFoldColTypes.Add(SqlDbType.VarChar)
                                arrFoldCoTypeSizes.Add(strPropIds.Length)
                                arrFoldColNames.Add("PROPROPERTYVALS")
                                arrFoldColVals.Add(strFoldPropIds)
                                arrFoldColSizes.Add(1)
                                arrFoldColTypes.Add(SqlDbType.NVarChar)
                                arrFoldCoTypeSizes.Add(strFoldPropIds.Length)
                                arrFoldColNames.Add("PROFID")
                                If drFIleDets.Count > 0 Then
                                    arrFoldColVals.Add(drFIleDets(0)("PROFILEID"))
                                Else
                                    arrFoldColVals.Add(DBNull.Value)
                                End If
                                arrFoldColSizes.Add(1)
                                arrFoldColTypes.Add(SqlDbType.VarChar)
                                arrFoldCoTypeSizes.Add(6)
                                blnCreatingFolder = True
                                ' The flag is raised just before the call and lowered only after
                                ' the result has been read, so a failure in either step is passed
                                ' on to the caller.
                                objDB.storeProcedureNonQuery("CREATEFOLDERPATH", arrFoldColNames, arrFoldColVals, arrFoldColSizes, arrFoldRetvals, arrFoldColTypes, arrFoldCoTypeSizes)
                                Dim strFoldParentFPIDPath As String = arrFoldRetvals(0).ToString
                                blnCreatingFolder = False
                                ' The folder row's destination becomes the id path the procedure
                                ' returned.
                                drStr.Item("DESTINATIONFOLDERPATH") = strFoldParentFPIDPath
                                ' The matched FILEDETAILS rows are redirected to the created
                                ' folder, so later rows with this path reuse it.
                                Dim drCopyFFs = (From n In PropProf.dsFl_Prof.Tables("FILEDETAILS").AsEnumerable Where n.Item("DOCID") = drItem.Item("PATH") Select n)
                                If drCopyFFs.Count > 0 Then
                                    For Each dr2Upd As DataRow In drCopyFFs
                                        dr2Upd("DYNPATH") = ""
                                        dr2Upd("FOLDERPATH") = strFoldParentFPIDPath
                                    Next
                                    PropProf.dsFl_Prof.Tables("FILEDETAILS").AcceptChanges()
                                End If
                            ElseIf drFIleDets(0)("BLNDYNPATH") = True Then
                                ' Without a dynamic path, a set BLNDYNPATH makes the stored
                                ' FOLDERPATH the folder row's destination.
                                drStr.Item("DESTINATIONFOLDERPATH") = drFIleDets(0)("FOLDERPATH")
                            End If
                        End If
                        ' The counter advances once per folder row, whether or not a FILEDETAILS
                        ' match was found.
                        intFolderId += 1
                        ' With chkOriSystem checked, a CREATEDDATE from SOURCE fills all three
                        ' dates. Without one, the creation and last-write times come from the
                        ' directory on disk and the access date stays null.
                        If chkOriSystem.Checked Then
                            Dim objDirInfo As DirectoryInfo
                            ' Date failures are caught here and logged, and the folder row is
                            ' still appended with whatever dates were set before the failure.
                            Try
                                If drItem("CREATEDDATE") IsNot DBNull.Value Then
                                    drStr.Item("FOLDERCREATEDATE") = drItem("CREATEDDATE")
                                    drStr.Item("FOLDERMODIFIEDDATE") = drItem("CREATEDDATE")
                                    drStr.Item("FOLDERACCESSEDDATE") = drItem("CREATEDDATE")
                                Else
                                    objDirInfo = New DirectoryInfo(drItem.Item("PATH"))
                                    drStr.Item("FOLDERCREATEDATE") = objDirInfo.CreationTime
                                    drStr.Item("FOLDERMODIFIEDDATE") = objDirInfo.LastWriteTime
                                    drStr.Item("FOLDERACCESSEDDATE") = DBNull.Value
                                End If
                            Catch ex As Exception
                                WriteLog(ex.ToString)
                                If show_error = True Then MsgBox(ex.ToString)
                            End Try
                            objDirInfo = Nothing
                        Else
                            Dim objDirInfo As DirectoryInfo
                            Try
                                objDirInfo = New DirectoryInfo(drItem.Item("PATH"))
                                drStr.Item("FOLDERCREATEDATE") = DBNull.Value
                                drStr.Item("FOLDERMODIFIEDDATE") = objDirInfo.LastWriteTime
                                drStr.Item("FOLDERACCESSEDDATE") = DBNull.Value
                            Catch ex As Exception
                                WriteLog(ex.ToString)
                                If show_error = True Then MsgBox(ex.ToString)
                            End Try
                            objDirInfo = Nothing
                        End If
                        ' The folder half of the EF row is appended only after its dates have been
                        ' filled.
                        dsFile.Tables("FOLDERSTRUCTURE").Rows.Add(drStr)
                    ElseIf drItem("FILEFOLDER") = "DF" OrElse drItem("FILEFOLDER") = "FF" Then
                        ' DF and FF rows are plain files. They produce only a CONTAINER row and
                        ' differ only in their parent folder values.
                        drCont = dsFile.Tables("CONTAINER").NewRow
                        ' FILESIZE is the file's length on disk in bytes when it exists, otherwise
                        ' 0, so a path that has disappeared still gets a row.
                        If File.Exists(drItem.Item("PATH")) Then
                            drCont.Item("FILESIZE") = FileLen(drItem.Item("PATH").ToString)
                        Else
                            drCont.Item("FILESIZE") = 0
                        End If
                        If drItem("FILEFOLDER") = "DF" Then
                            ' A DF row is placed under the fixed parent \File for both its name
                            ' path and its id path. An FF row keeps DIR and DIRID from SOURCE.
                            drCont.Item("PARENTFOLDERPATH") = "\File"
                            drCont.Item("PARENTFOLDERIDPATH") = "\File"
                        ElseIf drItem("FILEFOLDER") = "FF" Then
                            drCont.Item("PARENTFOLDERPATH") = drItem("DIR").ToString
                            drCont.Item("PARENTFOLDERIDPATH") = drItem("DIRID").ToString
                        End If
                        drCont.Item("FILEID") = ""
                        drCont.Item("FILENAME") = drItem("NAME").ToString
                        drCont.Item("FOLDERID") = strFolderHeader
                        drCont.Item("VERSIONNOTE") = txtVersionNote.Text.Trim
                        drCont.Item("SFILEPATH") = drItem("PATH").ToString
                        drCont.Item("DESTINATIONFILEPATH") = strFullParentIDPath.ToString
                        drCont.Item("FILEFOLDER") = drItem("FILEFOLDER").ToString
                        ' This is the same first-match lookup by path as for EF rows, re-run on
                        ' every Count and index.
                        Dim drFIleDet = (From N In PropProf.dsFl_Prof.Tables("FILEDETAILS").AsEnumerable Where N.Item("DOCID") = drItem.Item("PATH") Select N)
                        If drFIleDet.Count > 0 Then
                            drCont.Item("NOTES") = drFIleDet(0)("DOCNOTES")
                            drCont.Item("FILEDESC") = drFIleDet(0)("DESC")
                            drCont.Item("SECTIONID") = drFIleDet(0)("SECTION")
                            ' OCR_FLAG is set only when a FILEDETAILS match exists. It is an
                            ' upper-cased suffix test for PDF, so report.pdf and REPORT.PDF give
                            ' OCR.Import while report.docx gives OCR.NotdoOCRImport. IIf evaluates
                            ' both choices, but both are plain values.
                            drCont.Item("OCR_FLAG") = IIf(drItem.Item("PATH").ToString.ToUpper(Cl_En).EndsWith("PDF"), OCR.Import, OCR.NotdoOCRImport)
                            drCont.Item("PROFID") = drFIleDet(0)("PROFILEID")
                            drCont.Item("FLAGID") = drFIleDet(0)("FLAGID")
                            drCont.Item("WFID") = drFIleDet(0)("WFID")
                            ' A file whose match has a dynamic path first has its folder created,
                            ' and the file's destination is then set to that folder.
                            If drFIleDet(0)("DYNPATH") IsNot DBNull.Value AndAlso drFIleDet(0)("DYNPATH") <> "" Then
                                Dim arrCrtFoldColNames As New ArrayList
                                Dim arrCrtFoldColVals As New ArrayList
                                Dim arrCrtFoldColSizes As New ArrayList
                                Dim arrCrtRetvals As New ArrayList
                                Dim arrCrtFoldColTypes As New ArrayList
                                Dim arrCrtFoldCoTypeSizes As New ArrayList
                                Dim strChildFPath As String = GetPath(IO.Path.GetFileName(drFIleDet(0).Item("FOLDERPATH")), "N")
                                Dim strSplitPth() As String = strChildFPath.Split(CChar(">"))
                                Dim blnRootHasPath As Boolean = True
                                Dim strRootPath As String
                                ' The BASLOC fallback is applied here too when GetPath's first
                                ' piece contains FALSE.
                                If strSplitPth(0).Contains("FALSE") Then
                                    blnRootHasPath = False
                                    Dim drRootProp = PropProf.dtProfPropMap.Select("MAPPEDTO='BASLOC'")
                                    If drRootProp.Count > 0 Then
                                        strRootPath = drRootProp(0).Item("FORMATNAME").ToString & "\" & drFIleDet(0).Item("DYNPATH")
                                    End If
                                Else
                                    strRootPath = drFIleDet(0).Item("DYNPATH")
                                    blnRootHasPath = True
                                End If
                                Dim strFoldPropIds As String = ""
                                Dim strPropIds As String = ""
                                Dim strPropVals As String = ""
                                PropProf.GetFilePropIdPropval(drItem.Item("PATH").ToString, strPropIds, strFoldPropIds, strPropVals)

                                ' The parameters are added in the same order as in the other
                                ' CREATEFOLDERPATH calls: FOLDERPATH, FOLDERID, UID, FOLDERIDPATH,
                                ' PROPROPERTYIDS, PROPROPERTYVALS, PROFID.
                                arrCrtFoldColNames.Add("FOLDERPATH")
                                arrCrtFoldColVals.Add(strRootPath & "\")
                                arrCrtFoldColSizes.Add(1)
                                arrCrtFoldColTypes.Add(SqlDbType.VarChar)
                                arrCrtFoldCoTypeSizes.Add(255)
                                If blnRootHasPath = True Then
                                    arrCrtFoldColNames.Add("FOLDERID")
                                    arrCrtFoldColVals.Add(IO.Path.GetFileName(drFIleDet(0).Item("FOLDERPATH")) & "\")
                                    arrCrtFoldColSizes.Add(1)
                                    arrCrtFoldColTypes.Add(SqlDbType.Char)
                                    arrCrtFoldCoTypeSizes.Add(10)
                                Else
                                    arrCrtFoldColNames.Add("FOLDERID")
                                    arrCrtFoldColVals.Add(DBNull.Value)
                                    arrCrtFoldColSizes.Add(1)
                                    arrCrtFoldColTypes.Add(SqlDbType.Char)
                                    arrCrtFoldCoTypeSizes.Add(10)
                                End If
                                arrCrtFoldColNames.Add("UID")
                                arrCrtFoldColVals.Add(strUserId)
                                arrCrtFoldColSizes.Add(1)
                                arrCrtFoldColTypes.Add(SqlDbType.Char)
                                arrCrtFoldCoTypeSizes.Add(6)
                                arrCrtFoldColNames.Add("FOLDERIDPATH")
                                arrCrtFoldColVals.Add(DBNull.Value)
                                arrCrtFoldColSizes.Add(2)
                                arrCrtFoldColTypes.Add(SqlDbType.Char)
                                arrCrtFoldCoTypeSizes.Add(10)
                                arrCrtFoldColNames.Add("PROPROPERTYIDS")
                                arrCrtFoldColVals.Add(strPropIds)
                                arrCrtFoldColSizes.Add(1)
                                arrCrtFoldColTypes.Add(SqlDbType.VarChar)
                                arrCrtFoldCoTypeSizes.Add(strPropIds.Length)
                                arrCrtFoldColNames.Add("PROPROPERTYVALS")
                                arrCrtFoldColVals.Add(strFoldPropIds)
                                arrCrtFoldColSizes.Add(1)
                                arrCrtFoldColTypes.Add(SqlDbType.NVarChar)
                                arrCrtFoldCoTypeSizes.Add(strFoldPropIds.Length)
                                arrCrtFoldColNames.Add("PROFID")
                                If drFIleDet.Count > 0 Then
                                    arrCrtFoldColVals.Add(drFIleDet(0)("PROFILEID"))
                                Else
                                    arrCrtFoldColVals.Add(DBNull.Value)
                                End If
                                arrCrtFoldColSizes.Add(1)
                                arrCrtFoldColTypes.Add(SqlDbType.VarChar)
                                arrCrtFoldCoTypeSizes.Add(6)
                                blnCreatingFolder = True
                                ' The same guard flag surrounds the call and the read of its first
                                ' return value.
                                objDB.storeProcedureNonQuery("CREATEFOLDERPATH", arrCrtFoldColNames, arrCrtFoldColVals, arrCrtFoldColSizes, arrCrtRetvals, arrCrtFoldColTypes, arrCrtFoldCoTypeSizes)
                                Dim strParentFPIDPath As String = arrCrtRetvals(0).ToString
                                blnCreatingFolder = False
                                ' The created id path becomes the file's destination, replacing
                                ' the form-wide default.
                                drCont.Item("DESTINATIONFILEPATH") = strParentFPIDPath
                                ' FILEDETAILS rows for this path are redirected to the created
                                ' folder. A later SOURCE row with the same path then finds DYNPATH
                                ' empty and, if BLNDYNPATH is set, reuses this folder instead of
                                ' creating another.
                                Dim drCopyFFs = (From n In PropProf.dsFl_Prof.Tables("FILEDETAILS").AsEnumerable Where n.Item("DOCID") = drItem.Item("PATH") Select n)
                                If drCopyFFs.Count > 0 Then
                                    For Each dr2Upd As DataRow In drCopyFFs
                                        dr2Upd("DYNPATH") = ""
                                        dr2Upd("FOLDERPATH") = strParentFPIDPath
                                    Next
                                    PropProf.dsFl_Prof.Tables("FILEDETAILS").AcceptChanges()
                                End If

                            ElseIf drFIleDet(0)("BLNDYNPATH") = True Then
                                ' Without a dynamic path, a set BLNDYNPATH sends the file to the
                                ' stored FOLDERPATH.
                                drCont.Item("DESTINATIONFILEPATH") = drFIleDet(0)("FOLDERPATH")
                            End If

                        End If
                        ' HASHCODE is copied as text from SOURCE. The thumbnail starts null and
                        ' the page count starts at 0 for every file row.
                        drCont.Item("HASHCODE") = drItem.Item("HASHCODE").ToString
                        drCont.Item("THUMBNAIL") = DBNull.Value
                        drCont.Item("PAGECOUNT") = 0
                        ' With chkOriSystem checked, a SOURCE CREATEDDATE fills all three dates.
                        ' Otherwise the creation and last-write times come from FileInfo and the
                        ' access date is null.
                        If chkOriSystem.Checked Then
                            Dim objFileInfo As FileInfo
                            Try
                                If drItem("CREATEDDATE") IsNot DBNull.Value Then
                                    drCont.Item("FILECREATEDDATE") = drItem("CREATEDDATE")
                                    drCont.Item("FILEMODIFIEDDATE") = drItem("CREATEDDATE")
                                    drCont.Item("FILEACCESSEDDATE") = drItem("CREATEDDATE")
                                Else
                                    ' If reading the file's times fails, the error is logged and
                                    ' the date columns stay unset, but the row is still added.
                                    objFileInfo = New FileInfo(drItem.Item("PATH"))
                                    drCont.Item("FILECREATEDDATE") = objFileInfo.CreationTime
                                    drCont.Item("FILEMODIFIEDDATE") = objFileInfo.LastWriteTime
                                    drCont.Item("FILEACCESSEDDATE") = DBNull.Value
                                End If

                            Catch ex As Exception
                                WriteLog(ex.ToString)
                                If show_error = True Then MsgBox(ex.ToString)
                            End Try
                            objFileInfo = Nothing
                        Else
                            ' When chkOriSystem is unchecked, only the last-write time from disk
                            ' is kept.
                            Dim objFileInfo As FileInfo
                            Try
                                objFileInfo = New FileInfo(drItem.Item("PATH"))
                                drCont.Item("FILECREATEDDATE") = DBNull.Value
                                drCont.Item("FILEMODIFIEDDATE") = objFileInfo.LastWriteTime
                                drCont.Item("FILEACCESSEDDATE") = DBNull.Value
                            Catch ex As Exception
                                WriteLog(ex.ToString)
                                If show_error = True Then MsgBox(ex.ToString)
                            End Try
                            objFileInfo = Nothing
                        End If

                        ' The file row is appended after its dates are set; a date failure above
                        ' does not keep it out.
                        dsFile.Tables("CONTAINER").Rows.Add(drCont)
                        ' ReleaseGDPImage and CloseDoc run after every DF or FF row, whether or
                        ' not a FILEDETAILS match was found.
                        ValvoTix1.ReleaseGDPImage()
                        DvPDFViewer1.CloseDoc()
                    Else
                        ' Any FILEFOLDER value other than EF, DF or FF is treated as a folder and
                        ' gets only a FOLDERSTRUCTURE row, with PARENTFOLDERIDPATH taken from
                        ' DIRID.
                        drStr = dsFile.Tables("FOLDERSTRUCTURE").NewRow
                        drStr.Item("PARENTFOLDERPATH") = drItem("DIR").ToString
                        drStr.Item("PARENTFOLDERIDPATH") = drItem("DIRID").ToString
                        drStr.Item("FOLDERID") = intFolderId
                        drStr.Item("FOLDERNAME") = drItem("NAME").ToString
                        drStr.Item("FOLDERHEADER") = strFolderHeader
                        drStr.Item("SFOLDERPATH") = drItem("PATH").ToString
                        drStr.Item("DESTINATIONFOLDERPATH") = strFullParentIDPath.ToString
                        drStr.Item("FILEFOLDER") = drItem("FILEFOLDER").ToString
                        ' The folder's FILEDETAILS values are found by the same first match on
                        ' DOCID equal to PATH.
                        Dim drFIleDetf = (From N In PropProf.dsFl_Prof.Tables("FILEDETAILS").AsEnumerable Where N.Item("DOCID") = drItem.Item("PATH") Select N)
                        If drFIleDetf.Count > 0 Then
                            drStr.Item("FOLDERDESC") = drFIleDetf(0)("DESC")
                            drStr.Item("SECTIONID") = drFIleDetf(0)("SECTION")
                            drStr.Item("PROFID") = drFIleDetf(0)("PROFILEID")
                            drStr.Item("FLAGID") = drFIleDetf(0)("FLAGID")
                            drStr.Item("WFID") = drFIleDetf(0)("WFID")
                            drStr.Item("NOTES") = drFIleDetf(0)("DOCNOTES")
                            ' A folder whose match has a dynamic path has that folder created, and
                            ' its destination is replaced by the returned id path.
                            If drFIleDetf(0)("DYNPATH") IsNot DBNull.Value AndAlso drFIleDetf(0)("DYNPATH") <> "" Then
                                Dim arrFoldColNames As New ArrayList
                                Dim arrFoldColVals As New ArrayList
                                Dim arrFoldColSizes As New ArrayList
                                Dim arrFoldRetvals As New ArrayList
                                Dim arrFoldColTypes As New ArrayList
                                Dim arrFoldCoTypeSizes As New ArrayList
                                ' GetPath is again given only the last segment of the stored
                                ' FOLDERPATH, and only the first '>' piece of its result is
                                ' tested.
                                Dim strChildFPath As String = GetPath(IO.Path.GetFileName(drFIleDetf(0).Item("FOLDERPATH")), "N")
                                Dim strSplitPth() As String = strChildFPath.Split(CChar(">"))
                                Dim blnRootHasPath As Boolean = True
                                Dim strRootPath As String
                                If strSplitPth(0).Contains("FALSE") Then
                                    blnRootHasPath = False
                                    Dim drRootProp = PropProf.dtProfPropMap.Select("MAPPEDTO='BASLOC'")
                                    If drRootProp.Count > 0 Then
                                        strRootPath = drRootProp(0).Item("FORMATNAME").ToString & "\" & drFIleDetf(0).Item("DYNPATH")
                                    End If
                                Else
                                    strRootPath = drFIleDetf(0).Item("DYNPATH")
                                    blnRootHasPath = True
                                End If
                                Dim strFoldPropIds As String = ""
                                Dim strPropIds As String = ""
                                Dim strPropVals As String = ""
                                PropProf.GetFilePropIdPropval(drItem.Item("PATH").ToString, strPropIds, strFoldPropIds, strPropVals)
                                ' These are the same seven parameters, in the same order and with
                                ' the same types, as in every other CREATEFOLDERPATH call in this
                                ' method.
                                arrFoldColNames.Add("FOLDERPATH")
                                arrFoldColVals.Add(strRootPath & "\")
                                arrFoldColSizes.Add(1)
                                arrFoldColTypes.Add(SqlDbType.VarChar)
                                arrFoldCoTypeSizes.Add(255)
                                If blnRootHasPath = True Then
                                    arrFoldColNames.Add("FOLDERID")
                                    arrFoldColVals.Add(IO.Path.GetFileName(drFIleDetf(0).Item("FOLDERPATH")) & "\")
                                    arrFoldColSizes.Add(1)
                                    arrFoldColTypes.Add(SqlDbType.Char)
                                    arrFoldCoTypeSizes.Add(10)
                                Else
                                    arrFoldColNames.Add("FOLDERID")
                                    arrFoldColVals.Add(DBNull.Value)
                                    arrFoldColSizes.Add(1)
                                    arrFoldColTypes.Add(SqlDbType.Char)
                                    arrFoldCoTypeSizes.Add(10)
                                End If
                                arrFoldColNames.Add("UID")
                                arrFoldColVals.Add(strUserId)
                                arrFoldColSizes.Add(1)
                                arrFoldColTypes.Add(SqlDbType.Char)
                                arrFoldCoTypeSizes.Add(6)
                                arrFoldColNames.Add("FOLDERIDPATH")
                                arrFoldColVals.Add(DBNull.Value)
                                arrFoldColSizes.Add(2)
                                arrFoldColTypes.Add(SqlDbType.Char)
                                arrFoldCoTypeSizes.Add(10)
                                arrFoldColNames.Add("PROPROPERTYIDS")
                                arrFoldColVals.Add(strPropIds)
                                arrFoldColSizes.Add(1)
                                arrFoldColTypes.Add(SqlDbType.VarChar)
                                arrFoldCoTypeSizes.Add(strPropIds.Length)
                                arrFoldColNames.Add("PROPROPERTYVALS")
                                arrFoldColVals.Add(strFoldPropIds)
                                arrFoldColSizes.Add(1)
                                arrFoldColTypes.Add(SqlDbType.NVarChar)
                                arrFoldCoTypeSizes.Add(strFoldPropIds.Length)
                                arrFoldColNames.Add("PROFID")
                                If drFIleDetf.Count > 0 Then
                                    arrFoldColVals.Add(drFIleDetf(0)("PROFILEID"))
                                Else
                                    arrFoldColVals.Add(DBNull.Value)
                                End If
                                arrFoldColSizes.Add(1)
                                arrFoldColTypes.Add(SqlDbType.VarChar)
                                arrFoldCoTypeSizes.Add(6)
                                blnCreatingFolder = True
                                ' A failure in this call or in reading its result leaves
                                ' blnCreatingFolder True, so the outer handler passes it on.
                                objDB.storeProcedureNonQuery("CREATEFOLDERPATH", arrFoldColNames, arrFoldColVals, arrFoldColSizes, arrFoldRetvals, arrFoldColTypes, arrFoldCoTypeSizes)
                                Dim strFoldParentFPIDPath As String = arrFoldRetvals(0).ToString
                                blnCreatingFolder = False
                                drStr.Item("DESTINATIONFOLDERPATH") = strFoldParentFPIDPath
                                ' The matched FILEDETAILS rows are pointed at the created folder,
                                ' and their DYNPATH is cleared so the folder is not created twice.
                                Dim drCopyFFs = (From n In PropProf.dsFl_Prof.Tables("FILEDETAILS").AsEnumerable Where n.Item("DOCID") = drItem.Item("PATH") Select n)
                                If drCopyFFs.Count > 0 Then
                                    For Each dr2Upd As DataRow In drCopyFFs
                                        dr2Upd("DYNPATH") = ""
                                        dr2Upd("FOLDERPATH") = strFoldParentFPIDPath
                                    Next
                                    PropProf.dsFl_Prof.Tables("FILEDETAILS").AcceptChanges()
                                End If
                            ElseIf drFIleDetf(0)("BLNDYNPATH") = True Then
                                ' Without a dynamic path, a set BLNDYNPATH takes the stored
                                ' FOLDERPATH as the folder's destination.
                                drStr.Item("DESTINATIONFOLDERPATH") = drFIleDetf(0)("FOLDERPATH")
                            End If
                        End If
                        ' Each folder row takes one number, so the next folder row gets the next
                        ' id.
                        intFolderId += 1

                        ' With chkOriSystem checked, all three dates come from the directory on
                        ' disk, including last access. Unlike EF rows, CREATEDDATE from SOURCE is
                        ' not consulted here.
                        If chkOriSystem.Checked Then
                            Dim objDirInfo As DirectoryInfo
                            Try
                                objDirInfo = New DirectoryInfo(drItem.Item("PATH"))
                                drStr.Item("FOLDERCREATEDATE") = objDirInfo.CreationTime
                                drStr.Item("FOLDERMODIFIEDDATE") = objDirInfo.LastWriteTime
                                drStr.Item("FOLDERACCESSEDDATE") = objDirInfo.LastAccessTime
                            Catch ex As Exception
                                WriteLog(ex.ToString)
                                If show_error = True Then MsgBox(ex.ToString)
                            End Try
                            objDirInfo = Nothing
                        Else
                            Dim objDirInfo As DirectoryInfo
                            Try
                                objDirInfo = New DirectoryInfo(drItem.Item("PATH"))
                                ' When chkOriSystem is unchecked, folder rows keep only the
                                ' last-write time, as every other row kind does.
                                drStr.Item("FOLDERCREATEDATE") = DBNull.Value
                                drStr.Item("FOLDERMODIFIEDDATE") = objDirInfo.LastWriteTime
                                drStr.Item("FOLDERACCESSEDDATE") = DBNull.Value
                            Catch ex As Exception
                                WriteLog(ex.ToString)
                                If show_error = True Then MsgBox(ex.ToString)
                            End Try
                            objDirInfo = Nothing
                        End If

                        ' The folder row is appended even when reading its dates failed, since
                        ' that error was caught above.
                        dsFile.Tables("FOLDERSTRUCTURE").Rows.Add(drStr)
                    End If
                End If
            Next

        Catch ex As Exception
            ' Every exception that reaches here is logged, and the message box appears only when
            ' show_error is True. Any other failure simply ends the loop, keeping the rows added
            ' so far.
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
            ' A failed folder creation stops the import, so no partial list is imported.
            If blnCreatingFolder Then Throw
        End Try
    End Sub

#End Region


End Class
