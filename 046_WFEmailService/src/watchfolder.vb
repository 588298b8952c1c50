Imports System.IO
Imports System.Text.RegularExpressions
Imports DBOperation
Imports GalbeRio
Imports GdPicture10

''' <summary>
''' Imports the files that appear in the server's watch folders (the Server Manager's Watch Folders tab, WATCHFOLDER
''' rows with LOCAL_GLOBALWATCHFOLDER 1): every CHECKMINUTES minutes the files of FOLDERPATH (with its subfolders when
''' INCLUDESUBFOL) written after LASTMODIFYDATETIME, of the FILTEREXTENSION types when it is set, go into the repository
''' folder LOCATION through NEWFILE with the folder's profile and index values (WATCHFOLDERPROPERTY), owned by
''' IMPORTOWNER, keeping their own dates when KEEPORIGINALDATE; DELETEFROMSOURCE removes each imported file.
''' LASTMODIFYDATETIME then moves to the newest file imported. MAINTAINFOLDERSTRUC keeps the subfolders of the watch
''' folder below LOCATION (made through CREATEFOLDERPATH), without their first level when SKIPFIRSTLEVELFLDR.
''' The advanced import (ADVANCEDIMPORT, while the licence shows it) adds: index files (INDEXFILEFORMAT CSV with a
''' header row, or XML of DOCUMENT/FIELD elements), whose fields give the index values through WATCHFOLDERPROP_MAPPING
''' (a date read in its FORMAT); READINDEXFILEFIRST: each new index file names its documents in FILENAMEFIELD (a path
''' as captured, CAPTUREDPATHTOREPLACE standing for the watch folder), else each new file waits for its index file:
''' one for all files or one per file (INDEXFILELOCATION 0, 1: the row whose FILENAMEFIELD names the file) or one
''' named after the file (2: INDEXFILENAME with &lt;&lt;Image_Filename&gt;&gt;), imported too when IMPORTINDEXFILE;
''' FILENAME and FOLDERLOCATION name the file and its folders below LOCATION from &lt;&lt;field&gt;&gt;, date and
''' &lt;&lt;Image_Filename&gt;&gt; tokens; TIFFTOPDF imports TIFF files as PDF.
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
        Dim dtFolders As DataTable = objDB.cmdDataTable("SELECT * FROM WATCHFOLDER WHERE LOCAL_GLOBALWATCHFOLDER = 1")
        For Each dr As DataRow In dtFolders.Rows
            Try
                If CBool(dr("ADVANCEDIMPORT")) AndAlso Not ModMain.ShowAdvanceImport Then Continue For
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
        Dim newest As Date = since, waiting As Date = Date.MaxValue
        Dim extensions() As String = dr("FILTEREXTENSION").ToString.ToUpper(Cl_En).Replace("*", "").Replace(".", "").Split(New Char() {","c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
        If Query(objDB, "SELECT FOLDERID FROM FOLDERSTRUCTURE WHERE FOLDERID = @FOLDERID", "FOLDERID", dr("LOCATION").ToString.Trim).Rows.Count = 0 Then Exit Sub
        Dim props As New Dictionary(Of String, String)
        For Each p As DataRow In Query(objDB, "SELECT PROPERTYID, PROPERTYVALUE FROM WATCHFOLDERPROPERTY WHERE WFID = @WFID", "WFID", dr("WFID")).Rows
            props(p("PROPERTYID").ToString) = p("PROPERTYVALUE").ToString
        Next
        Dim advanced As Boolean = CBool(dr("ADVANCEDIMPORT"))
        ' The index file's format when the files come with index files (the wizard keeps a sample of one).
        Dim format As String = If(advanced AndAlso Not IsDBNull(dr("SAMPLEINDEXFILE")), dr("INDEXFILEFORMAT").ToString.Trim.TrimStart("."c).ToUpper(Cl_En), "")
        Dim root As String = dr("FOLDERPATH").ToString
        Dim option_ As SearchOption = If(CBool(dr("INCLUDESUBFOL")), SearchOption.AllDirectories, SearchOption.TopDirectoryOnly)
        ' Each file to import with its index row (Nothing: none) and the index file imported beside it.
        Dim files As New List(Of Tuple(Of String, DataRow, String))
        Dim indexFiles As New List(Of String)
        If format <> "" AndAlso CBool(dr("READINDEXFILEFIRST")) Then
            For Each indexFile As String In Directory.GetFiles(root, "*", option_).Where(Function(f) Path.GetExtension(f).ToUpper(Cl_En) = "." & format)
                Dim written As Date = Written_(indexFile)
                If written <= since OrElse Not NameFits(Path.GetFileName(indexFile), dr("INDEXFILENAME").ToString, "") Then Continue For
                Dim rows As DataTable = ReadIndexFile(indexFile, format)
                If rows Is Nothing Then waiting = If(written < waiting, written, waiting) : Continue For
                For Each row As DataRow In rows.Rows
                    Dim doc As String = row(dr("FILENAMEFIELD").ToString).ToString.Trim
                    Dim captured As String = dr("CAPTUREDPATHTOREPLACE").ToString.Trim
                    If captured <> "" AndAlso doc.StartsWith(captured, StringComparison.OrdinalIgnoreCase) Then doc = root & doc.Substring(captured.Length)
                    doc = doc.Replace("\"c, Path.DirectorySeparatorChar)
                    If Not Path.IsPathRooted(doc) Then doc = Path.Combine(Path.GetDirectoryName(indexFile), doc)
                    If File.Exists(doc) Then files.Add(Tuple.Create(doc, row, CStr(Nothing))) Else WriteLogServer("Watch folder " & dr("FOLDERNAME").ToString & ": " & doc & " named in " & indexFile & " not found")
                Next
                indexFiles.Add(indexFile)
                If written > newest Then newest = written
            Next
        Else
            ' Oldest first: a file waiting for its index file holds back the newer ones, taken with it at a later check.
            For Each strFile As String In Directory.GetFiles(root, "*", option_).OrderBy(Function(f) File.GetLastWriteTime(f))
                Dim written As Date = Written_(strFile)
                If written <= since Then Continue For
                If extensions.Length > 0 AndAlso Not extensions.Contains(Path.GetExtension(strFile).TrimStart("."c).ToUpper(Cl_En)) Then Continue For
                If format <> "" AndAlso Path.GetExtension(strFile).TrimStart("."c).ToUpper(Cl_En) = format Then Continue For
                Dim row As DataRow = Nothing, indexFile As String = Nothing
                If format <> "" Then
                    indexFile = FindIndex(strFile, dr, format, row)
                    ' Its index file is not there yet: the file waits for the next check.
                    If row Is Nothing Then waiting = written : Exit For
                End If
                files.Add(Tuple.Create(strFile, row, If(CBool(dr("IMPORTINDEXFILE")), indexFile, Nothing)))
                If written > newest Then newest = written
            Next
        End If
        For Each f As Tuple(Of String, DataRow, String) In files
            Try
                If Not ImportFile(dr, f.Item1, f.Item2, props, advanced) Then Continue For
                If f.Item3 IsNot Nothing AndAlso File.Exists(f.Item3) Then ImportFile(dr, f.Item3, f.Item2, props, False)
                If CBool(dr("DELETEFROMSOURCE")) Then File.Delete(f.Item1)
            Catch ex As IOException
                ' Still being written: the next check takes it.
                Dim written As Date = Written_(f.Item1)
                waiting = If(written < waiting, written, waiting)
            End Try
        Next
        If CBool(dr("DELETEFROMSOURCE")) Then
            For Each indexFile As String In indexFiles.Concat(files.Where(Function(f) f.Item3 IsNot Nothing).Select(Function(f) f.Item3)).Distinct
                If File.Exists(indexFile) Then File.Delete(indexFile)
            Next
        End If
        ' A file left waiting is taken again at the next check.
        If waiting <> Date.MaxValue AndAlso waiting.AddSeconds(-1) < newest Then newest = If(waiting.AddSeconds(-1) > since, waiting.AddSeconds(-1), since)
        If newest > since Then
            objDB.cmdExecuteNonQuery("UPDATE WATCHFOLDER SET LASTMODIFYDATETIME = @LASTMODIFY WHERE WFID = @WFID", New ArrayList From {"LASTMODIFY", "WFID"}, New ArrayList From {newest, dr("WFID")})
        End If
    End Sub

    ''' <summary>The file's last write, to the second, as the database keeps the time.</summary>
    Private Shared Function Written_(ByVal strFile As String) As Date
        Dim t As Date = File.GetLastWriteTime(strFile)
        Return t.AddTicks(-(t.Ticks Mod TimeSpan.TicksPerSecond))
    End Function

    ''' <summary>Imports one file through NEWFILE; False when it is still being written.</summary>
    Private Function ImportFile(ByVal dr As DataRow, ByVal strFile As String, ByVal row As DataRow, ByVal fixedProps As Dictionary(Of String, String), ByVal advanced As Boolean) As Boolean
        Dim info As New FileInfo(strFile)
        Dim bytes() As Byte
        bytes = File.ReadAllBytes(strFile)
        Dim name As String = info.Name, pageCount As Integer = 0
        If advanced AndAlso dr("FILENAME").ToString.Trim <> "" Then name = Clean(Expand(dr("FILENAME").ToString.Trim, row, strFile, dr)) & info.Extension
        If advanced AndAlso CBool(dr("TIFFTOPDF")) AndAlso (info.Extension.ToUpper(Cl_En) = ".TIF" OrElse info.Extension.ToUpper(Cl_En) = ".TIFF") Then
            bytes = TiffToPdf(strFile, pageCount)
            name = Path.GetFileNameWithoutExtension(name) & ".pdf"
        End If
        Dim props As New Dictionary(Of String, String)(fixedProps)
        If row IsNot Nothing Then
            For Each m As DataRow In Query(objDB, "SELECT PROPERTYID, CAPTUREDINDEX, FORMAT FROM WATCHFOLDERPROP_MAPPING WHERE WFID = @WFID", "WFID", dr("WFID")).Rows
                If row.Table.Columns.Contains(m("CAPTUREDINDEX").ToString) Then props(m("PROPERTYID").ToString) = Value(row(m("CAPTUREDINDEX").ToString).ToString, m("FORMAT").ToString)
            Next
        End If
        Dim propertyIds As String = String.Concat(props.Keys.Select(Function(k) k & ","))
        Dim propertyValues As String = String.Concat(props.Values.Select(Function(v) v & "♠"))
        Dim folderId As String = Destination(dr, strFile, row, advanced)
        Dim folder As DataTable = Query(objDB, "SELECT SECURITYID, AUDITID FROM FOLDERSTRUCTURE WHERE FOLDERID = @FOLDERID", "FOLDERID", folderId)
        Dim keep As Boolean = CBool(dr("KEEPORIGINALDATE"))
        Dim names As New ArrayList From {"OPERATION", "FILE_STATUS", "FID", "FNAME", "FDESC", "FSIZE", "UID", "VERNOTE", "PAGECOUNT", "OCRFLAG", "SEID", "ATID",
            "PROFILEID", "PROPERTYIDS", "PROPERTYVALS", "CREATEDDATE", "MODIFIEDDATE", "ACCESSEDDATE", "DOCUMENT", "FILEID"}
        Dim values As New ArrayList From {"IMPORT", "NEWFILE", folderId, name, dr("DESCRIPTION"), bytes.Length, If(IsDBNull(dr("IMPORTOWNER")), "UR0001", dr("IMPORTOWNER")),
            "Original File", pageCount, If(Path.GetExtension(name).ToUpper(Cl_En) = ".PDF", 3, 2), folder.Rows(0)("SECURITYID"), folder.Rows(0)("AUDITID"), dr("PROFILEID"),
            If(propertyIds = "", DBNull.Value, CObj(propertyIds)), If(propertyIds = "", DBNull.Value, CObj(propertyValues)),
            If(keep, info.CreationTime, Now), If(keep, info.LastWriteTime, Now), If(keep, info.LastAccessTime, Now), bytes, DBNull.Value}
        Dim directions As New ArrayList From {1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 3}
        Dim types As New ArrayList From {SqlDbType.VarChar, SqlDbType.VarChar, SqlDbType.VarChar, SqlDbType.NVarChar, SqlDbType.NVarChar, SqlDbType.BigInt, SqlDbType.Char, SqlDbType.NVarChar,
            SqlDbType.Int, SqlDbType.SmallInt, SqlDbType.VarChar, SqlDbType.VarChar, SqlDbType.VarChar, SqlDbType.VarChar, SqlDbType.NVarChar, SqlDbType.DateTime,
            SqlDbType.DateTime, SqlDbType.DateTime, SqlDbType.VarBinary, SqlDbType.Char}
        Dim sizes As New ArrayList From {20, 20, 10, 255, -1, 8, 6, 100, 4, 2, 10, 10, 6, 1000, 1000, 8, 8, 8, Math.Max(bytes.Length, 1), 10}
        Dim output As New ArrayList
        objDB.storeProcedureNonQuery("NEWFILE", names, values, directions, output, types, sizes)
        WriteLogServer("Watch folder " & dr("FOLDERNAME").ToString & ": imported " & strFile & " as " & output(0).ToString)
        Return True
    End Function

    ''' <summary>
    ''' The repository folder a file goes to: LOCATION, below it the FOLDERLOCATION folders (advanced import), then the
    ''' file's own subfolders of the watch folder when MAINTAINFOLDERSTRUC; missing folders are made.
    ''' </summary>
    Private Function Destination(ByVal dr As DataRow, ByVal strFile As String, ByVal row As DataRow, ByVal advanced As Boolean) As String
        Dim parts As New List(Of String)
        If advanced AndAlso dr("FOLDERLOCATION").ToString.Trim <> "" Then
            parts.AddRange(Expand(dr("FOLDERLOCATION").ToString.Trim, row, strFile, dr).Split("\"c).Select(Function(p) Clean(p)))
        End If
        If CBool(dr("MAINTAINFOLDERSTRUC")) Then
            Dim relative As String = Path.GetDirectoryName(Path.GetFullPath(strFile)).Substring(Path.GetFullPath(dr("FOLDERPATH").ToString).TrimEnd(Path.DirectorySeparatorChar).Length)
            Dim subfolders As String() = relative.Split(New Char() {Path.DirectorySeparatorChar, "\"c}, StringSplitOptions.RemoveEmptyEntries)
            parts.AddRange(If(CBool(dr("SKIPFIRSTLEVELFLDR")), subfolders.Skip(1), subfolders))
        End If
        parts.RemoveAll(Function(p) p.Trim = "")
        If parts.Count = 0 Then Return dr("LOCATION").ToString.Trim
        Dim output As New ArrayList
        objDB.storeProcedureNonQuery("CREATEFOLDERPATH", New ArrayList From {"FOLDERPATH", "FOLDERID", "UID", "FOLDERIDPATH", "PROPROPERTYIDS", "PROPROPERTYVALS", "PROFID"},
            New ArrayList From {String.Join("\", parts) & "\", dr("LOCATION").ToString.Trim, If(IsDBNull(dr("IMPORTOWNER")), "UR0001", dr("IMPORTOWNER")), DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value},
            New ArrayList From {1, 1, 1, 2, 1, 1, 1}, output,
            New ArrayList From {SqlDbType.VarChar, SqlDbType.Char, SqlDbType.Char, SqlDbType.Char, SqlDbType.VarChar, SqlDbType.NVarChar, SqlDbType.VarChar},
            New ArrayList From {255, 10, 6, 10, 10, 10, 6})
        Return output(0).ToString.Trim
    End Function

    ''' <summary>
    ''' A name pattern filled in: &lt;&lt;field&gt;&gt; (with ": Date", ": DD", ": MM", ": MMM" or ": YYYY" for a part of a date
    ''' field), &lt;&lt;Image_Filename&gt;&gt; and the date and time of the import (&lt;&lt;YYYYMMDD&gt;&gt;, &lt;&lt;JJJ&gt;&gt; ...).
    ''' </summary>
    Private Function Expand(ByVal pattern As String, ByVal row As DataRow, ByVal strFile As String, ByVal dr As DataRow) As String
        Return Regex.Replace(pattern, "<<(.+?)>>",
            Function(m As Match)
                Dim token As String = m.Groups(1).Value
                If token = "Image_Filename" Then Return Path.GetFileNameWithoutExtension(strFile)
                Dim field As String = token, part As String = ""
                If token.Contains(": ") Then field = token.Substring(0, token.LastIndexOf(": ")) : part = token.Substring(token.LastIndexOf(": ") + 2)
                If row IsNot Nothing AndAlso row.Table.Columns.Contains(field) Then
                    Dim v As String = row(field).ToString.Trim
                    If part = "" Then Return v
                    Dim d As Date
                    Dim f As String = Query(objDB, "SELECT FORMAT FROM WATCHFOLDERPROP_MAPPING WHERE WFID = @WFID AND CAPTUREDINDEX = @CAPTUREDINDEX", "WFID", dr("WFID"), "CAPTUREDINDEX", field).Rows.Cast(Of DataRow).Select(Function(x) x(0).ToString).FirstOrDefault
                    If Not Date.TryParseExact(v, If(f, ""), Cl_En, Globalization.DateTimeStyles.None, d) AndAlso Not Date.TryParse(v, d) Then Return v
                    Select Case part
                        Case "DD" : Return d.ToString("dd", Cl_En)
                        Case "MM" : Return d.ToString("MM", Cl_En)
                        Case "MMM" : Return d.ToString("MMM", Cl_En)
                        Case "YYYY" : Return d.ToString("yyyy", Cl_En)
                        Case Else : Return d.ToString("MM-dd-yyyy", Cl_En)
                    End Select
                End If
                Dim n As Date = Now
                Select Case token
                    Case "DDMMYYYY" : Return n.ToString("ddMMyyyy", Cl_En)
                    Case "MMDDYYYY" : Return n.ToString("MMddyyyy", Cl_En)
                    Case "YYYYMMDD" : Return n.ToString("yyyyMMdd", Cl_En)
                    Case "JJJ" : Return n.DayOfYear.ToString("000")
                    Case "YYJJJ" : Return n.ToString("yy", Cl_En) & n.DayOfYear.ToString("000")
                    Case "DD" : Return n.ToString("dd", Cl_En)
                    Case "DDD" : Return n.ToString("ddd", Cl_En)
                    Case "MM" : Return n.ToString("MM", Cl_En)
                    Case "MMM" : Return n.ToString("MMM", Cl_En)
                    Case "YY" : Return n.ToString("yy", Cl_En)
                    Case "YYYY" : Return n.ToString("yyyy", Cl_En)
                    Case "HHmmss", "hhmmsstt", "HH", "hh", "mm", "ss", "tt" : Return n.ToString(If(token.Length = 2, "%" & token, token), Cl_En)
                End Select
                Return ""
            End Function)
    End Function

    ''' <summary>A file or folder name without the characters Windows refuses in one.</summary>
    Private Shared Function Clean(ByVal name As String) As String
        Return Regex.Replace(name, "[\\/:*?""<>|]", "").Trim
    End Function

    ''' <summary>An index value in the repository's form: a date read in its FORMAT, a number with a decimal comma.</summary>
    Private Shared Function Value(ByVal v As String, ByVal format As String) As String
        v = v.Trim
        Dim d As Date
        If format.StartsWith(",") Then Return v.Replace(".", "").Replace(",", ".")
        If format <> "" AndAlso Not format.StartsWith(".") AndAlso Date.TryParseExact(v, format, Cl_En, Globalization.DateTimeStyles.None, d) Then Return d.ToString("MM/dd/yyyy", Cl_En)
        Return v
    End Function

    ''' <summary>True when the file name fits the index file name pattern (* for any text, &lt;&lt;Image_Filename&gt;&gt;).</summary>
    Private Shared Function NameFits(ByVal fileName As String, ByVal pattern As String, ByVal imageName As String) As Boolean
        pattern = pattern.Trim
        If pattern = "" OrElse pattern = "-1" Then Return True
        Dim rx As String = "^" & Regex.Escape(pattern).Replace("\*", ".*").Replace("<<Image_Filename>>", Regex.Escape(imageName)).Replace("<<Foldername>>", "[^\\/]*")
        Return Regex.IsMatch(fileName, rx & "$", RegexOptions.IgnoreCase) OrElse Regex.IsMatch(Path.GetFileNameWithoutExtension(fileName), rx & "$", RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' The index file of a file and its row (Nothing when there is none yet): one named after the file
    ''' (INDEXFILELOCATION 2), else the one in the file's folder whose FILENAMEFIELD names the file.
    ''' </summary>
    Private Function FindIndex(ByVal strFile As String, ByVal dr As DataRow, ByVal format As String, ByRef row As DataRow) As String
        Dim image As String = Path.GetFileNameWithoutExtension(strFile)
        For Each indexFile As String In Directory.GetFiles(Path.GetDirectoryName(strFile)).Where(Function(f) Path.GetExtension(f).ToUpper(Cl_En) = "." & format)
            Dim byName As Boolean = CInt(dr("INDEXFILELOCATION")) = 2
            If byName Then
                Dim pattern As String = dr("INDEXFILENAME").ToString.Trim
                If Not NameFits(Path.GetFileName(indexFile), If(pattern = "" OrElse pattern = "-1", "<<Image_Filename>>", pattern), image) Then Continue For
            ElseIf Not NameFits(Path.GetFileName(indexFile), dr("INDEXFILENAME").ToString, image) Then
                Continue For
            End If
            Dim rows As DataTable = ReadIndexFile(indexFile, format)
            If rows Is Nothing OrElse rows.Rows.Count = 0 Then Continue For
            If byName Then row = rows.Rows(0) : Return indexFile
            For Each r As DataRow In rows.Rows
                Dim named As String = r(dr("FILENAMEFIELD").ToString).ToString.Trim
                If named <> "" AndAlso named.Split("\"c, "/"c).Last.Equals(Path.GetFileName(strFile), StringComparison.OrdinalIgnoreCase) Then row = r : Return indexFile
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The rows of an index file as the wizard reads its sample: CSV with a header row (a dot in a field name
    ''' read as #), or XML with DOCUMENT elements (ARCHIVE_FILE) holding FIELD elements (name, text); Nothing
    ''' while it cannot be read.
    ''' </summary>
    Private Shared Function ReadIndexFile(ByVal indexFile As String, ByVal format As String) As DataTable
        Try
            Dim dt As New DataTable
            If format = "XML" Then
                Dim ds As New DataSet
                ds.ReadXml(indexFile)
                dt.Columns.Add("ARCHIVE_FILE")
                For Each doc As DataRow In ds.Tables("DOCUMENT").Rows
                    Dim r As DataRow = dt.NewRow
                    r("ARCHIVE_FILE") = doc("ARCHIVE_FILE").ToString
                    For Each fld As DataRow In ds.Tables("FIELD").Select("HEADER_Id='" & doc("DOCUMENT_Id").ToString & "'")
                        If Not dt.Columns.Contains(fld("name").ToString) Then dt.Columns.Add(fld("name").ToString)
                        r(fld("name").ToString) = fld("FIELD_Text").ToString
                    Next
                    dt.Rows.Add(r)
                Next
            Else
                Using reader As New FileIO.TextFieldParser(indexFile)
                    reader.TextFieldType = FileIO.FieldType.Delimited
                    reader.SetDelimiters(",")
                    For Each field As String In reader.ReadFields()
                        dt.Columns.Add(field.Replace(".", "#"))
                    Next
                    While Not reader.EndOfData
                        Dim fields() As String = reader.ReadFields()
                        If fields.Length > 0 Then dt.Rows.Add(fields.Take(dt.Columns.Count).Cast(Of Object).ToArray)
                    End While
                End Using
            End If
            Return dt
        Catch ex As Exception
            WriteLogServer(indexFile & ": " & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>A TIFF file as a PDF of its pages (the imaging library).</summary>
    Private Shared Function TiffToPdf(ByVal strFile As String, ByRef pageCount As Integer) As Byte()
        Dim imaging As New GdPictureImaging
        Dim pdf As New GdPicturePDF
        Dim temp As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".pdf")
        Dim image As Integer = imaging.CreateGdPictureImageFromFile(strFile)
        Try
            If image = 0 Then Throw New IOException("Cannot read " & strFile)
            pageCount = Math.Max(imaging.TiffGetPageCount(image), 1)
            pdf.NewPDF()
            For page As Integer = 1 To pageCount
                If pageCount > 1 Then imaging.TiffSelectPage(image, page)
                pdf.AddImageFromGdPictureImage(image, False, True)
            Next
            pdf.SaveToFile(temp)
            Return File.ReadAllBytes(temp)
        Finally
            imaging.ReleaseGdPictureImage(image)
            pdf.CloseDocument()
            If File.Exists(temp) Then File.Delete(temp)
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        objDB.Dispose()
    End Sub
End Class
