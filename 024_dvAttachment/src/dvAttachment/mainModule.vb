' Holds shared database state and helpers that answer permission and checkout questions for files
' and folders, whose ids start with FD for folders and FL for files. FileFolderRight first checks
' direct membership in group GR0001 and otherwise asks the FILEFOLDERRIGHT stored procedure. The
' two checkout functions pick the FOLDERSTRUCTURE or CONTAINER table by id prefix. All three use
' the module-level objDB, which must be assigned before any of them is called.
Namespace dvAttachment
Module mainModule
    Public objDB As DBOperation.clsSQLDBOperation
    Public newImage As Icon
    ''' <summary>
    ''' Parallel lists of parameter names and values for stored procedure calls; entries pair up by
    ''' position, and FileFolderRight replaces both lists on each call.
    ''' </summary>
    Public arrParam As ArrayList, arrValue As ArrayList
    ''' <summary>
    ''' Each member's number is the RIGHTID passed to the stored procedure.
    ''' </summary>
    Public Enum RIGHT
        LIST = 1
        PREVIEW = 2
        READ = 3
        NEWFILE = 4
        CREATEVERSION = 5
        UNDOCHECKOUT = 6
        OVERWRITEANDDELETE = 7
        CHANGESECURITY = 8
        CHANGEOWNER = 9
        NEWFOLDER = 10
        EXPORT = 11
        SETAVAILABLEPROFILE = 12
    End Enum
    Public Function FileFolderRight(ByVal fid As String, ByVal FR As RIGHT, ByVal UID As String) As Boolean
        Dim rid As Integer
        Try
            ' A user listed in group GR0001 gets every right without calling the stored procedure;
            ' a Nothing UID skips this check.
            If Not UID Is Nothing Then
                If objDB.cmdExecuteScalar("SELECT USERID FROM USERGROUP WHERE GROUPID='GR0001' AND USERID='" & Replace(UID, "'", "''") & "'", False).ToString = UID.ToString Then
                    Return True
                End If
            End If
            ' Maps the enum to the same number, so EXPORT gives 11; a value outside the list
            ' leaves rid at 0.
            Select Case FR
                Case RIGHT.LIST
                    rid = 1
                Case RIGHT.PREVIEW
                    rid = 2
                Case RIGHT.READ
                    rid = 3
                Case RIGHT.NEWFILE
                    rid = 4
                Case RIGHT.CREATEVERSION
                    rid = 5
                Case RIGHT.UNDOCHECKOUT
                    rid = 6
                Case RIGHT.OVERWRITEANDDELETE
                    rid = 7
                Case RIGHT.CHANGESECURITY
                    rid = 8
                Case RIGHT.CHANGEOWNER
                    rid = 9
                Case RIGHT.NEWFOLDER
                    rid = 10
                Case RIGHT.EXPORT
                    rid = 11
                Case RIGHT.SETAVAILABLEPROFILE
                    rid = 12
            End Select
            arrParam = New ArrayList()
            arrValue = New ArrayList()
            arrParam.Add("FLFDID")
            arrValue.Add(fid)
            arrParam.Add("UID")
            arrValue.Add(UID)
            arrParam.Add("SETEMPID")
            arrValue.Add(DBNull.Value)
            arrParam.Add("RIGHTID")
            arrValue.Add(rid)
            ' Any nonzero scalar from the procedure counts as the right being granted.
            If CInt(objDB.storeProcedureScalar("FILEFOLDERRIGHT", arrParam, arrValue, Nothing, Nothing, Nothing, Nothing)) <> 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Ids with neither an FD nor an FL prefix reach the end of the function and return the default
    ''' False.
    ''' </summary>
    Public Function IsCheckOut(ByVal strObjectID As String) As Boolean

        Try
            ' An id shorter than two characters makes Substring throw, which lands in the Catch
            ' and is rethrown.
            If strObjectID.Substring(0, 2) = "FD" Then
                If CBool(CStr(objDB.cmdExecuteScalar("SELECT CHECKOUTFLG FROM FOLDERSTRUCTURE WHERE FOLDERID='" & Replace(strObjectID, "'", "''") & "'", False))) Then
                    Return True
                End If
                Return False
            ElseIf strObjectID.Substring(0, 2) = "FL" Then
                ' An FL id exactly 15 characters long is reported as not checked out without
                ' querying CONTAINER.
                If strObjectID.Length = 15 Then
                    Return False
                End If
                If CBool(CStr(objDB.cmdExecuteScalar("SELECT CHECKOUTFLG FROM CONTAINER WHERE FILEID='" & Replace(strObjectID, "'", "''") & "'", False))) Then
                    Return True
                End If
                Return False
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MsgBox(ex.ToString)
            End If
            Throw ex
        End Try

    End Function
    Public Function IsCheckoutByMe(ByVal filefolderId As String, ByVal UserID As String) As Boolean
        Try
            If filefolderId.Substring(0, 2) = "FD" Then
                ' The item counts as checked out by this user only when exactly one row matches
                ' both the id and CHECKOUTBY.
                If CShort(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE   FOLDERID='" & Replace(filefolderId, "'", "''") & "' AND CHECKOUTBY = " & "'" & Replace(UserID, "'", "''") & "'", False)) = 1 Then
                    Return True
                End If
                Return False
            ElseIf filefolderId.Substring(0, 2) = "FL" Then
                If filefolderId.Length = 15 Then
                    Return False
                End If
                If CShort(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM CONTAINER WHERE   FILEID='" & Replace(filefolderId, "'", "''") & "' AND CHECKOUTBY = " & "'" & Replace(UserID, "'", "''") & "'", False)) = 1 Then
                    Return True
                End If
                Return False
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

End Module
End Namespace
