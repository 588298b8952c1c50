Imports System.IO
Imports DBOperation
Imports GalbeRio

''' <summary>
''' Imports the files that appear in the server's watch folders (the Server Manager's Watch Folders tab, WATCHFOLDER
''' rows with LOCAL_GLOBALWATCHFOLDER 1 and no advanced import): every CHECKMINUTES minutes the files of FOLDERPATH
''' (with its subfolders when INCLUDESUBFOL) written after LASTMODIFYDATETIME, of the FILTEREXTENSION types when it
''' is set, go into the repository folder LOCATION through NEWFILE with the folder's profile and index values
''' (WATCHFOLDERPROPERTIES), owned by IMPORTOWNER, keeping their own dates when KEEPORIGINALDATE; DELETEFROMSOURCE
''' removes each imported file. LASTMODIFYDATETIME then moves to the newest file imported.
''' </summary>
Public Class watchfolder
    Implements IDisposable

    Private objDB As clsSQLDBOperation
    ' The last check of each watch folder in this run of the service.
    Private Shared lastCheck As New Dictionary(Of Integer, Date)

    Public Sub New(ByVal connectionString As String)
        objDB = New clsSQLDBOperation(connectionString)
    End Sub

    Public Sub GetDet()
        objDB.OpenConnection()
        If Not objDB.blnConOpen Then Exit Sub
        Dim dtFolders As DataTable = objDB.cmdDataTable("SELECT * FROM WATCHFOLDER WHERE LOCAL_GLOBALWATCHFOLDER = 1 AND ADVANCEDIMPORT = 0")
        For Each dr As DataRow In dtFolders.Rows
            Try
                Dim wfid As Integer = CInt(dr("WFID"))
                If lastCheck.ContainsKey(wfid) AndAlso lastCheck(wfid).AddMinutes(CInt(dr("CHECKMINUTES"))) > Now Then Continue For
                lastCheck(wfid) = Now
                If Not Directory.Exists(dr("FOLDERPATH").ToString) OrElse IsDBNull(dr("LOCATION")) Then Continue For
                ImportFolder(dr)
            Catch ex As Exception
                WriteLogServer(ex.ToString)
            End Try
        Next
    End Sub

    Private Sub ImportFolder(ByVal dr As DataRow)
        Dim since As Date = If(IsDBNull(dr("LASTMODIFYDATETIME")), Date.MinValue, CDate(dr("LASTMODIFYDATETIME")))
        Dim newest As Date = since
        Dim extensions() As String = dr("FILTEREXTENSION").ToString.ToUpper(Cl_En).Replace("*", "").Replace(".", "").Split(New Char() {","c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
        Dim folder As DataTable = Query("SELECT SECURITYID, AUDITID FROM FOLDERSTRUCTURE WHERE FOLDERID = @FOLDERID", "FOLDERID", dr("LOCATION").ToString.Trim)
        If folder.Rows.Count = 0 Then Exit Sub
        Dim props As DataTable = Query("SELECT PROPERTYID, PROPERTYVALUE FROM WATCHFOLDERPROPERTIES WHERE WFID = @WFID", "WFID", dr("WFID"))
        Dim propertyIds As String = "", propertyValues As String = ""
        For Each p As DataRow In props.Rows
            propertyIds &= p("PROPERTYID").ToString & ","
            propertyValues &= p("PROPERTYVALUE").ToString & "♠"
        Next
        Dim option_ As SearchOption = If(CBool(dr("INCLUDESUBFOL")), SearchOption.AllDirectories, SearchOption.TopDirectoryOnly)
        For Each strFile As String In Directory.GetFiles(dr("FOLDERPATH").ToString, "*", option_)
            Dim info As New FileInfo(strFile)
            ' Compared to the second, as the database keeps the time.
            Dim written As Date = info.LastWriteTime.AddTicks(-(info.LastWriteTime.Ticks Mod TimeSpan.TicksPerSecond))
            If written <= since Then Continue For
            If extensions.Length > 0 AndAlso Not extensions.Contains(info.Extension.TrimStart("."c).ToUpper(Cl_En)) Then Continue For
            Dim bytes() As Byte
            Try
                bytes = File.ReadAllBytes(strFile)
            Catch ex As IOException
                ' Still being written: the next check takes it.
                Continue For
            End Try
            Dim names As New ArrayList From {"OPERATION", "FILE_STATUS", "FID", "FNAME", "FSIZE", "UID", "VERNOTE", "PAGECOUNT", "OCRFLAG", "SEID", "ATID",
                "PROFILEID", "PROPERTYIDS", "PROPERTYVALS", "CREATEDDATE", "MODIFIEDDATE", "ACCESSEDDATE", "DOCUMENT", "FILEID"}
            Dim values As New ArrayList From {"IMPORT", "NEWFILE", dr("LOCATION").ToString.Trim, info.Name, info.Length, If(IsDBNull(dr("IMPORTOWNER")), "UR0001", dr("IMPORTOWNER")),
                "Original File", 0, If(info.Extension.ToUpper(Cl_En) = ".PDF", 3, 2), folder.Rows(0)("SECURITYID"), folder.Rows(0)("AUDITID"), dr("PROFILEID"),
                If(propertyIds = "", DBNull.Value, CObj(propertyIds)), If(propertyIds = "", DBNull.Value, CObj(propertyValues)),
                If(CBool(dr("KEEPORIGINALDATE")), info.CreationTime, Now), If(CBool(dr("KEEPORIGINALDATE")), info.LastWriteTime, Now),
                If(CBool(dr("KEEPORIGINALDATE")), info.LastAccessTime, Now), bytes, DBNull.Value}
            Dim directions As New ArrayList From {1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 3}
            Dim types As New ArrayList From {SqlDbType.VarChar, SqlDbType.VarChar, SqlDbType.VarChar, SqlDbType.NVarChar, SqlDbType.BigInt, SqlDbType.Char, SqlDbType.NVarChar,
                SqlDbType.Int, SqlDbType.SmallInt, SqlDbType.VarChar, SqlDbType.VarChar, SqlDbType.VarChar, SqlDbType.VarChar, SqlDbType.NVarChar, SqlDbType.DateTime,
                SqlDbType.DateTime, SqlDbType.DateTime, SqlDbType.VarBinary, SqlDbType.Char}
            Dim sizes As New ArrayList From {20, 20, 10, 255, 8, 6, 100, 4, 2, 10, 10, 6, 1000, 1000, 8, 8, 8, Math.Max(bytes.Length, 1), 10}
            Dim output As New ArrayList
            objDB.storeProcedureNonQuery("NEWFILE", names, values, directions, output, types, sizes)
            WriteLogServer("Watch folder " & dr("FOLDERNAME").ToString & ": imported " & strFile & " as " & output(0).ToString)
            If CBool(dr("DELETEFROMSOURCE")) Then File.Delete(strFile)
            If written > newest Then newest = written
        Next
        If newest > since Then
            objDB.cmdExecuteNonQuery("UPDATE WATCHFOLDER SET LASTMODIFYDATETIME = @LASTMODIFY WHERE WFID = @WFID", New ArrayList From {"LASTMODIFY", "WFID"}, New ArrayList From {newest, dr("WFID")})
        End If
    End Sub

    Private Function Query(ByVal sql As String, ByVal name As String, ByVal value As Object) As DataTable
        Dim dt As New DataTable
        Using cmd As New SqlClient.SqlCommand(sql, objDB.sqlcon)
            cmd.Parameters.AddWithValue("@" & name, value)
            Using da As New SqlClient.SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        objDB.Dispose()
    End Sub
End Class
