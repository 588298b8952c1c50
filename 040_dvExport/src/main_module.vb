' Runs one export job, named by a job ID on the command line, that copies stored files out of the
' database into a folder on disk. main reads connection settings from the registry and opens the
' shared connection objDb. startMirroring then loads the job row and asks the database for files
' changed since the job's cutoff time. For each file it calls DownloadFile, which prepares the
' target path and hands an open stream to ReadFromFileStream; that method fills the stream in one
' call or in 1 MB chunks. Paths whose export threw collect in dtExportFail, which main writes to a
' CSV at the end, and the scan start time is stored as the next cutoff.
Imports System.Data.SqlClient
Imports System.IO
Imports DBOperation
Imports GalbeRio.ModMain
Module main_module
    ''' <summary>
    ''' Filled from the registry in main before any query runs; connectionString is built from them,
    ''' and objDb is the one connection that every helper below queries through.
    ''' </summary>
    Public dbName As String
    Public dvSa As String
    Public sqlInstanceName As String
    Public objDb As clsSQLDBOperation
    Public dbUserName As String
    Public connectionString As String

    Public arrType As ArrayList
    Public arrReturn As ArrayList
    Public arrDbType As ArrayList
    Public arrSize As ArrayList

    ''' <summary>
    ''' dtFolder holds the job row returned by EXP_GETDATAJOBS; dtExport holds the changed-file list
    ''' returned by EXP_GETFILES.
    ''' </summary>
    Public dtFolder As DataTable
    Private dtExport As DataTable
    Public exportLocation As String
    ''' <summary>
    ''' Written under exportLocation, so the CSV lands beside the exported files.
    ''' </summary>
    Public exportFailFileName As String = "Failed_Exports.csv"
    Public dtVersion As DataTable
    ''' <summary>
    ''' Has a single FILEPATH column; the catch blocks in startMirroring add rows and main turns
    ''' them into the CSV.
    ''' </summary>
    Public dtExportFail As DataTable

    ''' <summary>
    ''' versioning = 1 also exports version files; source is either "DV", meaning every returned
    ''' file, or a folder ID that limits the export to that subtree.
    ''' </summary>
    Private jobId As Integer
    Public lastFileModTime As Date
    Private jobName As String
    Private versioning As Integer
    Private source As String

    ''' <summary>
    ''' args(0) must be the numeric job ID; if it is missing or not numeric the error is logged and
    ''' the run goes on with jobId still 0.
    ''' </summary>
    Public Sub main(ByVal args As String())
        Try
            Try
                jobId = CInt(args(0))
            Catch ex As Exception
                WriteLogServer("Data export process does not start because of input parameter error(JobId)")

            End Try

            ' If the registry key is absent, OpenSubKey returns Nothing and GetValue throws, which
            ' ends the run in the outer catch.
            dbName = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DBName")
            dvSa = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBSa")
            ' The stored value is decrypted here so the plain password can go into the connection
            ' string.
            dvSa = DecryptString(dvSa, "", False)
            dbUserName = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DBUser")
            dbUserName = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DBUser")
            sqlInstanceName = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("SQLInstanceName")
            connectionString = GetSQLConnectionStringBuilder(sqlInstanceName, "DVSBSA", dvSa, dbName, "True", "True", Nothing, Nothing, Nothing)
            objDb = New clsSQLDBOperation(connectionString)
            ' The run stops through End if blnDBpwd is set or if either blnDBused or blnConOpen is
            ' false; End ends the process without going through the outer catch.
            If (objDb.blnDBpwd Or Not objDb.blnDBused Or Not objDb.blnConOpen) Then
                WriteLogServer("Could not open a connection")
                End
            End If
            ' The table must exist before startMirroring, whose catch blocks add rows to it.
            dtExportFail = New DataTable
            Dim columns(1) As DataColumn
            columns(0) = New DataColumn("FILEPATH", Type.GetType("System.String"))
            dtExportFail.Columns.AddRange(columns)
            startMirroring()
            ' Each CreateCSVFile call rewrites the whole file from the full table, so the finished
            ' CSV lists every failed path once.
            If dtExportFail.Rows.Count > 0 Then
                For i As Integer = 0 To dtExportFail.Rows.Count - 1
                    main_module.CreateCSVFile(dtExportFail, exportLocation & exportFailFileName)
                Next
            End If
        Catch ex As Exception
            WriteLogServer("Data export process - " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Exports the files of one job, copies their recorded timestamps onto the disk copies,
    ''' optionally exports versions, and finally stores the scan time as the job's new cutoff.
    ''' </summary>
    Public Sub startMirroring()
        Dim arrCols As New ArrayList
        Dim arrValues As New ArrayList
        Dim fileCount As Integer = 0
        Dim versionCount As Integer = 0
        Dim startScanning As Date = Now()
        Dim target As String
        Dim sourceName As String
        Try
            dtExport = New DataTable
            ' INTID 2 and the job ID select the job; if no row comes back nothing is exported and
            ' the cutoff is left unchanged.
            arrCols.Add("INTID")
            arrValues.Add(2)
            arrCols.Add("JOBID")
            arrValues.Add(jobId)
            dtFolder = objDb.storeProcedureDataTable("EXP_GETDATAJOBS", arrCols, arrValues, Nothing)
            If dtFolder.Rows.Count > 0 Then
                lastFileModTime = CDate(dtFolder.Rows(0)("LASTFILEMODTIME"))
                jobName = dtFolder.Rows(0)("JOBNAME")
                source = CStr(dtFolder.Rows(0)("SOURCE"))
                versioning = dtFolder.Rows(0)("VERSIONING")
                exportLocation = CStr(dtFolder.Rows(0)("EXPORTTO"))
                ' Paths are joined by plain concatenation, so a root such as "D:\Out" must become
                ' "D:\Out\" first.
                If Not exportLocation.ToString.EndsWith("\") Then
                    exportLocation = exportLocation & "\"
                End If
                WriteLogDataExport("==================Start============================", "DataExport_" & jobName & "_Log")
                ' For a folder ID, the folder must exist; its FOLDERNAME becomes sourceName, which
                ' is later used to cut the name paths.
                If source <> "DV" Then
                    If Not IsFileFolderExist(source) Then
                        WriteLogDataExport("Source folder not found", "DataExport_" & jobName & "_Log")
                        Exit Sub
                    Else
                        sourceName = CStr(objDb.cmdExecuteScalar("SELECT FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERID =" & "'" & source.Replace("'", "''") & "'", False))
                    End If
                End If
                WriteLogDataExport("Querying for files newer than created or modified date of: " & lastFileModTime.ToString, "DataExport_" & jobName & "_Log")
                arrCols.Clear()
                arrValues.Clear()
                arrCols.Add("STARTDATE")
                arrValues.Add(lastFileModTime)
                arrCols.Add("STATE")
                arrValues.Add("N")
                dtExport = objDb.storeProcedureDataTable("EXP_GETFILES", arrCols, arrValues, Nothing)
                ' Taken after the query and before the copy loop; it is saved as the new cutoff at
                ' the end.
                startScanning = Now()
                For i As Integer = 0 To dtExport.Rows.Count - 1
                    Dim paths(2) As String
                    Dim sourcepathRelative As String
                    Dim targetpathRelative As String
                    ' IDPATH and NAMEPATH describe the same location, one as IDs and one as names,
                    ' and both are cut the same way below.
                    paths(0) = dtExport.Rows(i)("IDPATH").ToString
                    paths(1) = dtExport.Rows(i)("NAMEPATH").ToString
                    Dim tmpDate As String = CStr(dtExport.Rows(i)("FILEMODIFIEDDATE").ToString)
                    Try
                        'get all files (update and new file) with LASTMODTIME > lastFileModTime and which in folder
                        If InStr(paths(0).ToString, source) > 0 Or source = "DV" Then
                            If Path.GetExtension(paths(1)).ToUpper <> ".LNK" Then
                                If source <> "DV" Then
                                    ' Keeps only what follows the source folder name and its
                                    ' separator: with NAMEPATH "Root\Projects\A\b.txt" and
                                    ' sourceName "Projects", the result is "A\b.txt", and the file
                                    ' goes to exportLocation & "A\b.txt".
                                    targetpathRelative = paths(1).Substring(paths(1).ToString.IndexOf(sourceName) + Len(sourceName) + 1)
                                    ' The same cut applies to the ID path; its last segment (after
                                    ' either separator) is the file ID passed to DownloadFile.
                                    sourcepathRelative = paths(0).Substring(paths(0).ToString.IndexOf(source) + Len(source) + 1)
                                Else
                                    targetpathRelative = paths(1)
                                    sourcepathRelative = paths(0)
                                End If
                                ' For example, "X\Y\F1.txt" gives "F1.txt", and the extension is
                                ' dropped when the name is passed on.
                                sourcepathRelative = sourcepathRelative.Split("\"c, "/"c).Last
                                ' Current files are read with the version flag off. The return
                                ' value is not checked; the File.Exists test below keeps
                                ' timestamps from being set on a file that was never created.
                                DownloadFile(exportLocation & targetpathRelative, Path.GetFileNameWithoutExtension(sourcepathRelative), True, False)
                                Dim FilePath As String = exportLocation & targetpathRelative
                                ' The disk copy gets the created, modified and accessed dates
                                ' recorded in the database row.
                                If IO.File.Exists(FilePath) Then
                                    IO.File.SetCreationTime(FilePath, (dtExport.Rows(i)("FILECREATEDDATE")))
                                    IO.File.SetLastWriteTime(FilePath, (dtExport.Rows(i)("FILEMODIFIEDDATE")))
                                    IO.File.SetLastAccessTime(FilePath, (dtExport.Rows(i)("FILEACCESSEDDATE")))
                                End If
                                WriteLogDataExport("Exporting " & FilePath, "DataExport_" & jobName & "_Log")
                                If versioning = 1 Then
                                    ' The LIKE prefix match returns every FILEVERSION row whose
                                    ' FILEID starts with this file's ID.
                                    dtVersion = objDb.cmdDataTable("SELECT FILECREATEDATE,FILEID FROM FILEVERSION WHERE FILEID LIKE " & "'" & Path.GetFileNameWithoutExtension(sourcepathRelative).Replace("'", "''") & "%" & "'")
                                    For j As Integer = 1 To dtVersion.Rows.Count
                                        ' Builds the version name from the relative path without
                                        ' its extension, then "_v", then FILEID from character 10
                                        ' with every "0" removed, then the extension. A suffix
                                        ' "0003" turns "A\b.txt" into "A\b_v3.txt". A path with no
                                        ' dot makes Substring throw, and the outer catch records
                                        ' the file as failed.
                                        target = targetpathRelative.ToString.Substring(0, targetpathRelative.ToString.LastIndexOf("."))
                                        target = target & "_v" & dtVersion.Rows(j - 1)("FILEID").ToString.Substring(10).ToString.Replace("0", "") & Path.GetExtension(targetpathRelative.ToString)
                                        ' Versions already on disk are skipped, while DownloadFile
                                        ' always replaces the current file.
                                        If Not File.Exists(exportLocation & target) Then
                                            DownloadFile(exportLocation & target, dtVersion.Rows(j - 1)("FILEID").ToString, True, True)
                                            Try
                                                'set metadata of the downloaded file accordingly
                                                FilePath = exportLocation & target
                                                If IO.File.Exists(FilePath) Then
                                                    ' A version has only one recorded date, so all three
                                                    ' timestamps get FILECREATEDATE.
                                                    IO.File.SetCreationTime(FilePath, CDate(dtVersion.Rows(j - 1)("FILECREATEDATE")))
                                                    IO.File.SetLastWriteTime(FilePath, CDate(dtVersion.Rows(j - 1)("FILECREATEDATE")))
                                                    IO.File.SetLastAccessTime(FilePath, CDate(dtVersion.Rows(j - 1)("FILECREATEDATE")))
                                                End If
                                                versionCount = versionCount + 1
                                                WriteLogDataExport("Exporting version " & FilePath, "DataExport_" & jobName & "_Log")
                                            Catch ex As Exception
                                                ' Records the relative version path and moves on to
                                                ' the next version; the current file still counts as
                                                ' processed.
                                                Dim dr As DataRow
                                                dr = dtExportFail.NewRow
                                                dr("FILEPATH") = target
                                                dtExportFail.Rows.Add(dr)
                                            End Try
                                        End If
                                    Next
                                End If
                                ' Counts every non-shortcut file that got this far, whether or not
                                ' DownloadFile returned True.
                                fileCount = fileCount + 1
                            End If
                            ' Lets pending Windows messages run between files during a long
                            ' export.
                            Application.DoEvents()
                        End If
                    Catch ex As Exception
                        ' Any other error for this file records its name path and the loop goes on
                        ' to the next file.
                        Dim dr As DataRow
                        dr = dtExportFail.NewRow
                        dr("FILEPATH") = paths(1).ToString()
                        dtExportFail.Rows.Add(dr)
                    End Try
                Next

                ' Runs after the loop even when some files failed, so the stored cutoff always
                ' moves to startScanning after a pass.
                arrCols.Clear()
                arrValues.Clear()
                arrCols.Add("JOBID")
                arrValues.Add(jobId)
                arrCols.Add("LASTMODTIME")
                arrValues.Add(CDate(startScanning))
                objDb.storeProcedureNonQuery("EXP_UPDATEMODTIME", arrCols, arrValues) 'update last query modified time in exportjob table
                WriteLogDataExport("Completed! Total files processed: " & fileCount.ToString & " new and " & versionCount & " versions", "DataExport_" & jobName & "_Log")
            End If
        Catch ex As Exception
            ' An error here stops the pass before the cutoff update; main still writes whatever
            ' failures were collected.
            WriteLogServer(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The scalar function's result counts as true only when it equals "T"; errors are logged,
    ''' shown when show_error is set, and rethrown to the caller.
    ''' </summary>
    Function IsFileFolderExist(ByVal strFileID As String) As Boolean
        Try
            If objDb.cmdExecuteScalar("SELECT DBO.ISFILEFOLDEREXIST('" & strFileID.Replace("'", "''") & "')", False) = "T" Then
                IsFileFolderExist = True
            Else
                IsFileFolderExist = False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)

            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Passes the first 10 characters of the ID and a state flag to ABSOLUTENAMEPATH and returns
    ''' its scalar result. An ID shorter than 10 characters throws, and the function then returns
    ''' "FALSE&gt;FALSE".
    ''' </summary>
    Function GetPath(ByVal filefolderid As String, Optional ByVal stateDelete As String = "N") As String
        Dim arrCols, arrValues As ArrayList
        Try
            arrCols = New ArrayList
            arrValues = New ArrayList
            Dim arrColRevVers As New ArrayList
            Dim arrOutValues As New ArrayList

            ' In VB each name in an As New list gets its own new ArrayList, and these locals hide
            ' the module-level lists of the same names.
            Dim arrDbType, arrSize As New ArrayList

            arrCols.Add("ID")
            arrValues.Add(filefolderid.Substring(0, 10))
            arrColRevVers.Add(1)
            ' Each parameter adds one entry to each list at the same position, so a name, value,
            ' type and size always line up by index.
            arrDbType.Add(SqlDbType.Char)
            arrSize.Add(10)
            arrCols.Add("STATE")
            arrValues.Add(stateDelete)
            arrColRevVers.Add(1)
            arrDbType.Add(SqlDbType.Char)
            arrSize.Add(1)


            Return objDb.storeProcedureScalar("DBO.[ABSOLUTENAMEPATH]", arrCols, arrValues, arrColRevVers, arrOutValues, arrDbType, arrSize)
        Catch ex As Exception
            WriteLogServer(ex.ToString)

            GetPath = "FALSE>FALSE"
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            ' Runs on both success and failure and disposes the command object held by the shared
            ' connection.
            objDb.sqlcmd.Dispose()
            arrCols = Nothing
            arrValues = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Makes sure the target folder exists and the target file is gone, opens a new stream, and
    ''' lets ReadFromFileStream fill it. The version flag picks INIT "1" over "0".
    ''' </summary>
    Function DownloadFile(ByVal strFileNamePath As String, ByVal strFileID As String, Optional ByVal blnIsCheckoutFile As Boolean = False, Optional ByVal blnVersion As Boolean = False) As Boolean
        Try
            If (Not Directory.Exists(Path.GetDirectoryName(strFileNamePath.ToString))) Then
                Directory.CreateDirectory(Path.GetDirectoryName(strFileNamePath.ToString))
            End If
            If (File.Exists(strFileNamePath.ToString())) Then
                ' Clears read-only and other attributes so the delete below can succeed.
                File.SetAttributes(strFileNamePath, FileAttributes.Normal)
                Try
                    File.Delete(strFileNamePath.ToString())
                Catch ex As IO.IOException
                    ' If the existing file cannot be deleted, for example because it is in use,
                    ' the write goes to the path returned by chkFileExists.
                    strFileNamePath = chkFileExists(strFileNamePath)
                End Try
            End If
            ' CreateNew throws if a file is still at this path, so the steps above must have
            ' removed it or changed the path.
            Dim FileDownload As New FileStream(strFileNamePath.ToString(), FileMode.CreateNew, FileAccess.Write)

            If Not blnVersion Then
                Return ReadFromFileStream(FileDownload, strFileID, "0")
            Else
                Return ReadFromFileStream(FileDownload, strFileID, "1")
            End If

        Catch ex As UnauthorizedAccessException

            WriteLogServer(ex.ToString)

            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Return False
        Catch ex As Exception
            WriteLogServer(ex.ToString)

            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Reads a file's content from the database into FileDownload. The size comes first: zero
    ''' returns True at once, and the Finally still disposes the stream, leaving an empty file.
    ''' </summary>
    Function ReadFromFileStream(ByRef FileDownload As FileStream, ByVal strFileID As String, ByVal INIT As String) As Boolean
        Dim BUFFERSIZE As Long = 1048576  '1 MB
        Dim BufferedFiledata As New DataSet
        Dim filesize As Long
        Dim FiledataInByte() As Byte

        Dim arrCols As New ArrayList
        Dim arrColValues As New ArrayList
        Dim arrColRevVers As New ArrayList
        Dim arrDbType As New ArrayList
        Dim arrSize As New ArrayList
        Dim arrDbtypeOutput As New ArrayList

        Try
            'Calculation of File Size
            filesize = objDb.cmdExecuteScalar("SELECT DBO.GET_FILESIZE('" & INIT.Replace("'", "''") & "','" & strFileID.Replace("'", "''") & "')", False)
            If filesize = 0 Then
                Return True
            End If

            ' 104857600 bytes is 100 MB. Up to that size the whole content comes back in one call
            ' from offset 0, with INIT sent as INIT + 6, so "0" becomes "6" and "1" becomes "7".
            If filesize <= 104857600 Then     'file size upto 100MB
                arrCols.Add("INIT")
                arrColValues.Add((CDbl(INIT) + 6).ToString)
                arrColRevVers.Add(1)
                ' The list named arrSize carries the SqlDbType and arrDbtypeOutput carries the
                ' sizes; they are passed in that order, types before sizes, as in GetPath.
                arrSize.Add(SqlDbType.Char)
                arrDbtypeOutput.Add(1)
                arrCols.Add("FID")
                arrColValues.Add(strFileID)
                arrColRevVers.Add(1)
                arrSize.Add(SqlDbType.VarChar)
                arrDbtypeOutput.Add(strFileID.Length)
                arrCols.Add("FILEOFFSET")
                arrColValues.Add(0)
                arrColRevVers.Add(1)
                arrSize.Add(SqlDbType.BigInt)
                arrDbtypeOutput.Add(1)
                arrCols.Add("LENGTHOFDATA")
                arrColValues.Add(filesize)
                arrColRevVers.Add(1)
                arrSize.Add(SqlDbType.Int)
                arrDbtypeOutput.Add(filesize)

                BufferedFiledata = objDb.storeProcedureDataset("READFROMFILESTREAM", arrCols, arrColValues, Nothing, arrColRevVers, arrSize, arrDbtypeOutput)
                FiledataInByte = BufferedFiledata.Tables(0).Rows(0).Item(0)
                FileDownload.Write(FiledataInByte, 0, FiledataInByte.Length)
                FileDownload.Close()

                arrCols.Clear()
                arrColValues.Clear()
                arrColRevVers.Clear()
                arrDbType.Clear()
                arrSize.Clear()
                arrDbtypeOutput.Clear()
                BufferedFiledata.Clear()
            Else
                'file size more than 100 MB
                For i As Long = 1 To filesize Step BUFFERSIZE
                    ' The final chunk always takes the Else branch, even when the size is an exact
                    ' multiple of 1 MB, so the stream is closed there after the last write.
                    If i + BUFFERSIZE <= filesize Then
                        arrCols.Add("INIT")
                        arrColValues.Add(INIT.ToString)
                        arrColRevVers.Add(1)
                        arrSize.Add(SqlDbType.Char)
                        arrDbtypeOutput.Add(1)
                        arrCols.Add("FID")
                        arrColValues.Add(strFileID)
                        arrColRevVers.Add(1)
                        arrSize.Add(SqlDbType.VarChar)
                        arrDbtypeOutput.Add(strFileID.Length)
                        arrCols.Add("FILEOFFSET")
                        arrColValues.Add(i)
                        arrColRevVers.Add(1)
                        arrSize.Add(SqlDbType.BigInt)
                        arrDbtypeOutput.Add(i)
                        arrCols.Add("LENGTHOFDATA")
                        arrColValues.Add(BUFFERSIZE)
                        arrColRevVers.Add(1)
                        arrSize.Add(SqlDbType.Int)
                        arrDbtypeOutput.Add(BUFFERSIZE)

                        BufferedFiledata = objDb.storeProcedureDataset("READFROMFILESTREAM", arrCols, arrColValues, Nothing, arrColRevVers, arrSize, arrDbtypeOutput)
                        FiledataInByte = BufferedFiledata.Tables(0).Rows(0).Item(0)
                        FileDownload.Write(FiledataInByte, 0, FiledataInByte.Length)
                        arrCols.Clear()
                        arrColValues.Clear()
                        arrColRevVers.Clear()
                        arrDbType.Clear()
                        arrSize.Clear()
                        arrDbtypeOutput.Clear()
                        BufferedFiledata.Clear()
                    Else
                        arrCols.Add("INIT")
                        arrColValues.Add(INIT.ToString)
                        arrColRevVers.Add(1)
                        arrSize.Add(SqlDbType.Char)
                        arrDbtypeOutput.Add(1)
                        arrCols.Add("FID")
                        arrColValues.Add(strFileID)
                        arrColRevVers.Add(1)
                        arrSize.Add(SqlDbType.VarChar)
                        arrDbtypeOutput.Add(strFileID.Length)
                        arrCols.Add("FILEOFFSET")
                        arrColValues.Add(i)
                        arrColRevVers.Add(1)
                        arrSize.Add(SqlDbType.BigInt)
                        arrDbtypeOutput.Add(0)
                        arrCols.Add("LENGTHOFDATA")
                        ' Length of the remaining bytes counted from the 1-based offset i up to
                        ' and including the last byte.
                        arrColValues.Add(filesize - i + 1)
                        arrColRevVers.Add(1)
                        arrSize.Add(SqlDbType.Int)
                        arrDbtypeOutput.Add(0)

                        BufferedFiledata = objDb.storeProcedureDataset("READFROMFILESTREAM", arrCols, arrColValues, Nothing, arrColRevVers, arrSize, arrDbtypeOutput)
                        FiledataInByte = BufferedFiledata.Tables(0).Rows(0).Item(0)
                        'below code check to write the last file chunk content
                        FileDownload.Write(FiledataInByte, 0, FiledataInByte.Length)
                        FileDownload.Close()
                        arrCols.Clear()
                        arrColValues.Clear()
                        arrColRevVers.Clear()
                        arrDbType.Clear()
                        arrSize.Clear()
                        arrDbtypeOutput.Clear()
                        BufferedFiledata.Clear()
                    End If
                Next

            End If
            Return True
        Catch ex As UnauthorizedAccessException
            WriteLogServer(ex.ToString)

            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Return False
        Catch ex As Exception
            WriteLogServer(ex.ToString)

            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Return False
        Finally
            ' Runs on every path, so the stream is released after success, after an empty file and
            ' after an error.
            BufferedFiledata.Dispose()
            FiledataInByte = Nothing
            FileDownload.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Creates the file if needed, clears its attributes (errors there are ignored), then
    ''' overwrites it with a header line of column names and one line per row. Null fields are left
    ''' empty between the commas.
    ''' </summary>
    Public Sub CreateCSVFile(ByVal dt As DataTable, ByVal strFilePath As String)
        ' Create the CSV file to which grid data will be exported.
        If Not System.IO.File.Exists(strFilePath) Then
            Dim x As StreamWriter = New StreamWriter(strFilePath)
            x.Close()
        End If
        Try
            System.IO.File.SetAttributes(strFilePath, FileAttributes.Normal)
        Catch ex As Exception

        End Try
        Dim sw As New StreamWriter(strFilePath, False)
        ' First we will write the headers.
        Dim iColCount As Integer = dt.Columns.Count
        For i As Integer = 0 To iColCount - 1
            sw.Write(dt.Columns(i))
            If i < iColCount - 1 Then
                sw.Write(",")
            End If
        Next
        sw.Write(sw.NewLine)
        ' Now write all the rows.
        For Each dr As DataRow In dt.Rows
            For i As Integer = 0 To iColCount - 1
                If Not Convert.IsDBNull(dr(i)) Then
                    sw.Write(dr(i).ToString)
                End If
                If i < iColCount - 1 Then
                    sw.Write(",")
                End If
            Next
            sw.Write(sw.NewLine)
        Next
        sw.Close()
    End Sub

    ''' <summary>
    ''' Appends one "[time]&lt;tab&gt;message" line to the named log under the common application
    ''' data folder. Once a log passes 20 MB (20971520 bytes) it is renamed to "-old.log", replacing
    ''' any earlier one, and a new log is started. Errors are swallowed so logging never stops an
    ''' export.
    ''' </summary>
    Public Sub WriteLogDataExport(ByVal [action] As String, ByVal logFilename As String)
        Try
            Dim sw As StreamWriter
            If Not File.Exists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Melranex\" & logFilename & ".log") Then
                sw = File.CreateText(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Melranex\" & logFilename & ".log")

            Else
                Dim fi As FileInfo = New FileInfo(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Melranex\" & logFilename & ".log")
                If fi.Length > 20 * 1024 * 1024 Then
                    If File.Exists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Melranex\" & logFilename & "-old.log") Then
                        File.Delete(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Melranex\" & logFilename & "-old.log")
                        Rename(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Melranex\" & logFilename & ".log", System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Melranex\" & logFilename & "-old.log")
                    Else
                        Rename(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Melranex\" & logFilename & ".log", System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Melranex\" & logFilename & "-old.log")
                    End If

                    sw = File.CreateText(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Melranex\" & logFilename & ".log")
                Else
                    sw = File.AppendText(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Melranex\" & logFilename & ".log")
                End If
            End If
            sw.WriteLine("[" & Now & "]" & vbTab & [action])
            sw.Close()


        Catch ex As Exception

        End Try
    End Sub
End Module
