' Handles deleting, permanently purging and restoring files and folders held in the database
' tables CONTAINER, FOLDERSTRUCTURE and AUDITEVENT, mostly through stored procedures. Each public
' entry point starts a transaction only when objdb has none open. It records this in a local flag,
' so it commits or rolls back only a transaction it began itself, and a caller's open transaction
' stays under the caller's control. Delete routes ids starting with "FL" to an in-place flag
' update and sends every other id to DelFileFolders. DeleteDrawer either flags the folder and
' hands off to PermanentDelete, or removes it outright. The stored-procedure helpers fill the
' shared arrParam/arrvalue lists afresh on every call.
Imports GalbeRio.ModMain
Imports DVImport.MainModule
Imports SylaLin.MainModule
Imports JalraVex

Public Class clsDeleteFileFolders
    ''' <summary>
    ''' Parameter names for the next stored-procedure call; arrvalue holds the values at matching
    ''' indexes. Both are recreated before each use, so nothing carries over between calls.
    ''' </summary>
    Private arrParam As ArrayList
    Private arrvalue As ArrayList
    Public Sub DeleteDrawer(ByVal DrID As String)
        Dim blnExecute As Boolean
        Try
            WaitCursor()
            Dim count As Int16
            ' Looks first for FOLDERSTRUCTURE rows headed by this id that are already flagged
            ' deleted; only if there are none does it check CONTAINER for deleted files in this
            ' folder.
            count = objdb.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERHEADER='" & Replace(DrID, "'", "''") & "' AND FOLDERDELETEFLAG='Y'", False)
            If count = 0 Then
                count = objdb.cmdExecuteScalar("SELECT COUNT(*) FROM CONTAINER WHERE FOLDERID='" & Replace(DrID, "'", "''") & "' AND FILEDELETEFLAG='Y'", False)
            End If
            ' If anything beneath the folder is already flagged deleted, the folder is flagged too
            ' and purged through PermanentDelete, whose result is ignored here. Otherwise the else
            ' branch deletes its rows directly.
            If count > 0 Then
                Dim strQuery As String
                strQuery = "UPDATE FOLDERSTRUCTURE  SET FOLDERDELETEFLAG='Y' WHERE FOLDERID='" & Replace(DrID, "'", "''") & "'"
                objdb.cmdExecuteNonQuery(strQuery, Nothing, Nothing, Nothing, Nothing)
                If PermanentDelete(DrID) Then
                End If
            Else
                If objdb.blnTran = False Then
                    objdb.BeginTran()
                    blnExecute = True
                End If
                ' The audit event is written before the rows are removed, inside the same
                ' transaction.
                AddEvent(DrID, AuditEvent.PermanentDelete, "", AuditAccess.sbDocumentAudit, 3)
                Dim pathFld() As String
                ' Splits the path on '>' and passes the second segment on; a path without '>'
                ' makes pathFld(1) throw, and the catch block then rolls back.
                pathFld = GetPath(DrID.ToString, "X").Split(">")
                arrParam = New System.Collections.ArrayList()
                arrvalue = New System.Collections.ArrayList()
                arrParam.Add("FILEID")
                arrvalue.Add(DrID)
                arrParam.Add("FILEPATH")
                arrvalue.Add(pathFld(1))
                objdb.storeProcedureNonQuery("PERMANENT_DELTRAIL", arrParam, arrvalue)
                Dim strQuery As String
                ' Removes the audit rows for the id before the FOLDERSTRUCTURE row itself, after
                ' the trail procedure has used them.
                strQuery = "DELETE FROM AUDITEVENT WHERE FILEID='" & Replace(DrID, "'", "''") & "'"
                objdb.cmdExecuteNonQuery(strQuery, Nothing, Nothing, Nothing, Nothing)
                strQuery = "DELETE FROM FOLDERSTRUCTURE WHERE FOLDERID='" & Replace(DrID, "'", "''") & "'"
                objdb.cmdExecuteNonQuery(strQuery, Nothing, Nothing, Nothing, Nothing)
                If blnExecute Then objdb.CommitTran()
                blnDeleteFailed = False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            ' Rolls back only when this method opened the transaction, and only while it is still
            ' open.
            If blnExecute And objdb.blnTran Then objdb.RollbackTran()
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
        Finally
            ' Runs whether or not deletion failed, so the wait cursor set at the start is always
            ' cleared.
            DefaultCursorSB()
        End Try
    End Sub

    ''' <summary>
    ''' Runs PERMANENT_DELETEFILEFOLDER for one id with the state "Y". Returns True if no exception
    ''' occurs and False after logging one.
    ''' </summary>
    Public Function PermanentDelete(ByVal strFileFolderID As String) As Boolean
        Dim blnExecute As Boolean
        Try
            arrParam = New System.Collections.ArrayList()
            arrvalue = New System.Collections.ArrayList()
            ' These four lists run parallel to arrParam/arrvalue, one entry per parameter in the
            ' same order, so adding a parameter means adding to all of them together.
            Dim mParamOrder = New ArrayList
            Dim vParamRetVal = New ArrayList
            Dim mParamTypes = New ArrayList
            Dim mParamSize = New ArrayList
            arrParam.Add("FILEFOLDERID")
            arrvalue.Add(strFileFolderID)
            mParamOrder.Add(1) : mParamTypes.Add(SqlDbType.Char) : mParamSize.Add(10)
            arrParam.Add("UID")
            arrvalue.Add(strUserId)
            mParamOrder.Add(1) : mParamTypes.Add(SqlDbType.Char) : mParamSize.Add(6)
            arrParam.Add("STATE")
            arrvalue.Add("Y")
            mParamOrder.Add(1) : mParamTypes.Add(SqlDbType.Char) : mParamSize.Add(1)
            arrParam.Add("VERID")
            arrvalue.Add(DBNull.Value)
            mParamOrder.Add(2) : mParamTypes.Add(SqlDbType.NVarChar) : mParamSize.Add(4000)
            arrParam.Add("FEXTN")
            arrvalue.Add(DBNull.Value)
            mParamOrder.Add(2) : mParamTypes.Add(SqlDbType.NVarChar) : mParamSize.Add(4000)
            If objdb.blnTran = False Then
                objdb.BeginTran()
                blnExecute = True
            End If
            objdb.storeProcedureNonQuery("PERMANENT_DELETEFILEFOLDER", arrParam, arrvalue, mParamOrder, vParamRetVal, mParamTypes, mParamSize)
            If blnExecute Then objdb.CommitTran()
            If Not IsNothing(objProg) Then
            End If
            Return True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If blnExecute And objdb.blnTran Then objdb.RollbackTran()
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
            Return False
        Finally
            ' MemoryRefresh runs only when this call owned the transaction; OptimizeMemory runs
            ' every time.
            If blnExecute Then objdb.MemoryRefresh()
            OptimizeMemory()
        End Try
    End Function

    ''' <summary>
    ''' Ids starting with "FL" are soft-deleted by setting flags; any other id goes to
    ''' DelFileFolders. An id shorter than two characters makes Substring throw, which is logged.
    ''' </summary>
    Public Sub Delete(ByVal FileFolderID As String)
        Dim blnExecute As Boolean
        Dim byMyData(512) As Byte
        Try
            If FileFolderID.Substring(0, 2) = "FL" Then
                If objdb.blnTran = False Then
                    objdb.BeginTran()
                    blnExecute = True
                End If
                Dim strFilepath As String
                strFilepath = GetPath(FileFolderID, "N")
                strFilepath = strFilepath.Split(">")(1)
                AddEvent(FileFolderID, AuditEvent.Delete, String.Format(My.Resources.AuditRemarks_Delete, strFilepath), AuditAccess.sbDocumentAudit, 2)
                ' The file itself gets SELFDELETEFLAG 'Y'. Rows linked to it through LINKTO get
                ' 'N', marking them as deleted because of this file rather than on their own.
                objdb.cmdExecuteNonQuery("UPDATE CONTAINER SET FILEDELETEFLAG='Y',DELETEDDATE= GETDATE(),SELFDELETEFLAG='Y',DELETEBY='" & Replace(strUserId, "'", "''") & "' WHERE FILEID='" & Replace(FileFolderID, "'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
                objdb.cmdExecuteNonQuery("UPDATE CONTAINER SET FILEDELETEFLAG='Y',DELETEDDATE= GETDATE(),SELFDELETEFLAG='N',DELETEBY='" & Replace(strUserId, "'", "''") & "' WHERE  LINKTO= '" & Replace(FileFolderID, "'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
                If blnExecute Then objdb.CommitTran()
                ' Runs after the commit, and CheckOutFileToDeleteFromPhysicalLocation catches its
                ' own errors, so a failed local file removal cannot undo the database updates.
                If DVImport.MainModule.IsCheckoutByMe(FileFolderID) Then CheckOutFileToDeleteFromPhysicalLocation(FileFolderID)
            Else
                If DelFileFolders(FileFolderID) Then
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
            If blnExecute And objdb.blnTran Then objdb.RollbackTran()
        End Try
    End Sub
    ''' <summary>
    ''' Calls DELETEFILEFOLDER and returns True only when the first returned value converts to True.
    ''' If that value is False, the function ends without a Return and yields False; the same
    ''' happens after an exception.
    ''' </summary>
    Private Function DelFileFolders(ByVal strFLFD As String) As Boolean
        Dim blnExecute As Boolean
        Try
            arrParam = New System.Collections.ArrayList()
            arrvalue = New System.Collections.ArrayList()
            Dim mParamOrder = New ArrayList
            Dim vParamRetVal = New ArrayList
            Dim mParamTypes = New ArrayList
            Dim mParamSize = New ArrayList
            arrParam.Add("FILEFOLDERID")
            arrvalue.Add(strFLFD)
            mParamOrder.Add(1) : mParamTypes.Add(SqlDbType.Char) : mParamSize.Add(10)
            arrParam.Add("UID")
            arrvalue.Add(strUserId)
            mParamOrder.Add(1) : mParamTypes.Add(SqlDbType.Char) : mParamSize.Add(6)
            arrParam.Add("ISRIGHT")
            arrvalue.Add(DBNull.Value)
            mParamOrder.Add(2) : mParamTypes.Add(SqlDbType.Bit) : mParamSize.Add(1)
            If objdb.blnTran = False Then
                objdb.BeginTran()
                blnExecute = True
            End If
            objdb.storeProcedureNonQuery("DELETEFILEFOLDER", arrParam, arrvalue, mParamOrder, vParamRetVal, mParamTypes, mParamSize)
            ' vParamRetVal is read only after the procedure call, which fills it; its first entry
            ' becomes the global rights flag.
            blnGlbCheckRights = vParamRetVal(0).ToString
            ExistMessage = False
            blnDeleteFailed = False
            If blnExecute Then objdb.CommitTran()
            If blnGlbCheckRights Then
                Return True
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
            If blnExecute Then
                If objdb.blnTran Then objdb.RollbackTran()
            End If
        Finally
            ' Unlike PermanentDelete, both memory calls here run whether or not this method opened
            ' the transaction.
            OptimizeMemory()
            objdb.MemoryRefresh()
        End Try

    End Function

    ''' <summary>
    ''' Removes the local copy of a file from the user's scan directory, if that directory is set
    ''' and the file exists there. The file name comes from the CONTAINER row. Errors are logged,
    ''' not rethrown.
    ''' </summary>
    Private Function CheckOutFileToDeleteFromPhysicalLocation(ByVal strfilefolder As String)
        Try
            Dim strFilename As String
            strFilename = objdb.cmdExecuteScalar("SELECT FILENAME FROM CONTAINER WHERE FILEID = '" & Replace(strfilefolder, "'", "''") & "'", False)
            Dim strPath As String() = GetPath(strfilefolder.ToString, "N").Split(">")
            Dim ioScandir As String = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.ScanDirectory, Nothing)
            If Not String.IsNullOrEmpty(ioScandir) AndAlso IO.File.Exists(IO.Path.Combine(ioScandir, strFilename)) Then
                IO.File.Delete(IO.Path.Combine(ioScandir, strFilename))
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Restores each selected recycle-bin row through RESTOREFILEFOLDER. It opens and commits a
    ''' transaction per row, so an exception rolls back only the current row, and earlier rows stay
    ''' restored.
    ''' </summary>
    Public Sub Restore(ByRef gViewRecyclebin As DevExpress.XtraGrid.Views.Grid.GridView)
        Dim blnRestore As Boolean
        Try
            Dim arrRows() As Integer
            Dim irow As Short
            Dim missingfile As Boolean = False
            Dim encmissed As Boolean = False
            Dim strFileFolderID As String
            Dim strFileFolderName As String
            Dim missingid As String = ""
            arrRows = gViewRecyclebin.GetSelectedRows
            For irow = 0 To arrRows.Length - 1
                If objdb.blnTran = False Then
                    objdb.BeginTran()
                    blnRestore = True
                End If
                ' A null IDPATH marks the row as unresolvable; the warning for it is shown once,
                ' after the loop.
                If gViewRecyclebin.GetRowCellValue(arrRows(irow), gViewRecyclebin.Columns("IDPATH")) Is DBNull.Value Then
                    encmissed = True
                Else
                    strFileFolderID = gViewRecyclebin.GetRowCellValue(arrRows(irow), gViewRecyclebin.Columns("FILE_FOLDERID"))
                    strFileFolderName = gViewRecyclebin.GetRowCellValue(arrRows(irow), gViewRecyclebin.Columns("FILEFOLDERNAME"))
                    Dim parentid As String = gViewRecyclebin.GetRowCellValue(arrRows(irow), gViewRecyclebin.Columns("PARENTID"))
                    ' Restores the row only if the database still reports it as deleted; otherwise
                    ' the user is told it cannot be restored.
                    If IsFileFolderDeleted(strFileFolderID) Then
                        arrParam = New ArrayList()
                        arrvalue = New ArrayList()
                        arrParam.Add("FILEFOLDERID")
                        arrvalue.Add(strFileFolderID)
                        arrParam.Add("PARENTID")
                        arrvalue.Add(parentid)
                        arrParam.Add("UID")
                        arrvalue.Add(strUserId)
                        objdb.storeProcedureNonQuery("RESTOREFILEFOLDER", arrParam, arrvalue)
                    Else
                        ' With one selected row the message appears at once. With several,
                        ' missingfile defers a single A67 message until all rows are processed.
                        If arrRows.Length = 1 Then
                            DevExpress.XtraEditors.XtraMessageBox.Show(Message("A68"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            missingfile = True
                        End If

                    End If
                End If
                ' blnRestore stays True after the first row, so each later row begins and commits
                ' its own transaction.
                If blnRestore Then objdb.CommitTran()
            Next
            If encmissed Then
                encmissed = False
                DevExpress.XtraEditors.XtraMessageBox.Show(My.Resources.FileNotFound1 & " '" & strFileFolderName & "' " & My.Resources.FileNotFound2, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            If missingfile Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("A67"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
            If blnRestore Then objdb.RollbackTran()
        End Try
    End Sub
End Class
