Imports GalbeRio.ModMain

''' <summary>
''' The connection, the user and the right and audit calls that the notes panel and the notes
''' dialog share.
''' </summary>
Module mainmod
    Public objDB As DBOperation.clsSQLDBOperation
    Public strUserId As String
    Public strUserName As String

    ' The right numbers FILEFOLDERRIGHT reads as RIGHTID (the position in URIGHTS).
    Public Enum RIGHT
        CREATEVERSION = 5
        OVERWRITEANDDELETE = 7
    End Enum

    Public Enum AuditEvent
        DocumentNoteChanged = 22
    End Enum

    Public Enum AuditAccess
        Access = 0
    End Enum

    ''' <summary>
    ''' True when the user (strUserId when UID is Nothing) holds right FR on file or folder fid;
    ''' an error is logged and denies it.
    ''' </summary>
    Public Function FileFolderRight(ByVal fid As String, ByVal FR As RIGHT, Optional ByVal UID As String = Nothing) As Boolean
        Try
            Dim arrParam As New ArrayList From {"FLFDID", "UID", "SETEMPID", "RIGHTID"}
            Dim arrValue As New ArrayList From {fid, If(UID, strUserId), DBNull.Value, CInt(FR)}
            Return CInt(objDB.storeProcedureScalar("FILEFOLDERRIGHT", arrParam, arrValue)) <> 0
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The server's date and time (style 100, e.g. "Dec 14 2026  4:05PM"); empty on failure.
    ''' </summary>
    Public Function GetServerDate_DocNotes() As String
        Try
            Return CStr(objDB.cmdExecuteScalar("SELECT CONVERT(VARCHAR(30), GETDATE(), 100)", False))
        Catch ex As Exception
            WriteLog(ex.ToString)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Writes one audit row for fileid through ADDAUDITEVENT as strUserId.
    ''' </summary>
    Public Sub AddEvent(ByVal fileid As String, ByVal Ev As AuditEvent, ByVal Remarks As String, ByVal access As AuditAccess, Optional ByVal ActionFlg As Integer = 2)
        Try
            Dim paramnames As New ArrayList From {"FILEIDS", "USERID", "EVENT", "FLG", "REMARKS", "ACCESS"}
            Dim paramvalues As New ArrayList From {fileid, strUserId, CInt(Ev), ActionFlg, Remarks, CInt(access)}
            objDB.storeProcedureNonQuery("ADDAUDITEVENT", paramnames, paramvalues)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Public Sub LoadApplicationIcon(ByVal frm As Form)
        Try
            frm.Icon = New Icon(GetType(mainmod).Assembly.GetManifestResourceStream(GetType(mainmod), "AppIconClient.ico"))
        Catch ex As Exception
            WriteLog(ex.ToString)
        End Try
    End Sub
End Module
