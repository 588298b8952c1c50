' Decides whether a user holds a given right on a file or folder. A user listed in USERGROUP under
' GR0001 passes at once. Otherwise the right's number, the file or folder id and the user id go to
' the FILEFOLDERRIGHT stored procedure, and a nonzero scalar result grants the right. objDB must
' be set before any call.
Imports GalbeRio

Module mainMod
    Dim arrParam As ArrayList
    Dim arrValue As ArrayList
    Public objDB As DBOperation.clsSQLDBOperation
    ''' <summary>
    ''' Each member's value is the RIGHTID number sent to the stored procedure.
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
        Dim intRight As Integer
        Try
            If objDB.cmdExecuteScalar("SELECT USERID FROM USERGROUP WHERE GROUPID='GR0001' AND USERID='" & UID.Replace("'", "''") & "'", False).ToString = UID.ToString Then
                Return True
            End If
            ' Each case yields the enum's own value, so EXPORT gives 11; a value outside the list
            ' leaves intRight at 0.
            Select Case FR
                Case RIGHT.LIST
                    intRight = 1
                Case RIGHT.PREVIEW
                    intRight = 2
                Case RIGHT.READ
                    intRight = 3
                Case RIGHT.NEWFILE
                    intRight = 4
                Case RIGHT.CREATEVERSION
                    intRight = 5
                Case RIGHT.UNDOCHECKOUT
                    intRight = 6
                Case RIGHT.OVERWRITEANDDELETE
                    intRight = 7
                Case RIGHT.CHANGESECURITY
                    intRight = 8
                Case RIGHT.CHANGEOWNER
                    intRight = 9
                Case RIGHT.NEWFOLDER
                    intRight = 10
                Case RIGHT.EXPORT
                    intRight = 11
                Case RIGHT.SETAVAILABLEPROFILE
                    intRight = 12
            End Select
            ' Both lists are rebuilt on every call. Names and values pair by index, so they must
            ' be added in matching order.
            arrParam = New ArrayList
            arrValue = New ArrayList

            arrParam.Add("FLFDID")
            arrValue.Add(fid)
            arrParam.Add("UID")
            arrValue.Add(UID)
            arrParam.Add("SETEMPID")
            arrValue.Add(DBNull.Value)
            arrParam.Add("RIGHTID")
            arrValue.Add(intRight)


            If CInt(objDB.storeProcedureScalar("FILEFOLDERRIGHT", arrParam, arrValue, Nothing, Nothing, Nothing, Nothing)) <> 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' Any exception is logged and treated as no right.
            WriteLogError(, ex)
            Return False
        End Try

    End Function 'FileFolderRight
End Module
