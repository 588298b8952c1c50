' Downloads stored documents from the database to local files or a memory stream, and holds shared
' settings and helpers used around import and filing. DownloadFile chooses and prepares the target
' file (download folder, IT folder or an export path), maps the file ID prefix to a storage
' selector and hands the open stream to ReadFromFileStream. ReadFromFileStream reads the bytes
' through the READFROMFILESTREAM procedure, in one block or in 1 MiB chunks, and closes the
' stream. After a default download, RunDVCleanup prunes empty files and folders under the download
' root. The other functions query the database for cabinet, document and profile facts, cache the
' Office save settings, and stage a copied document row in dsFile.
Imports System.IO
Imports Microsoft.Win32
Imports DevExpress.XtraEditors
Imports JalraVex
Imports JalraVex.MelranexUserSettings
Imports GalbeRio.ModMain

Partial Public Module MainModule
    ''' <summary>
    ''' User settings store read by DownloadFile (temp location, IT folder path) and by
    ''' fillcontainer (whether file dates come from the local file); it must be set before either
    ''' runs.
    ''' </summary>
    Public objUserDefaults As MelranexUserSettings.UserSettings
    ''' <summary>
    ''' Holds the CONTAINER table that fillcontainer appends staged rows to; the table must already
    ''' exist with the columns fillcontainer fills.
    ''' </summary>
    Public dsFile As DataSet
    ''' <summary>Set by the scanning station (013) around clsFile.Import; the import then lists in arrScanFilesImported the names (without extension) of the files it filed.</summary>
    Public blnScan As Boolean
    Public arrScanFilesImported As New ArrayList
    ''' <summary>
    ''' Base folder for default downloads. DownloadFile replaces it with the system temp folder plus
    ''' "Melranex" when the configured folder cannot be prepared.
    ''' </summary>
    Public strDownloadPath As String
    ''' <summary>
    ''' Filled by GetMSOfficeIntegrationSettings from the server settings, or from the registry
    ''' cache when the server query fails.
    ''' </summary>
    Public blnMSOfficeRmvLocalSave As Boolean
    Public blnMSOfficeSaveOverride As Boolean

    ''' <summary>
    ''' Returns True only when ReadFromFileStream finishes. Three target modes: a default download
    ''' under strDownloadPath (relative strFileNamePath), a checkout into the IT folder (relative
    ''' path, overwritten), or an export where strFileNamePath is already a full path.
    ''' FilestreamPDFViewer, when given, also receives the bytes.
    ''' </summary>
    Public Function DownloadFile(ByVal strFileNamePath As String, ByVal strFileID As String, Optional ByVal blnIsCheckoutFile As Boolean = False, Optional ByVal blnExport As Boolean = False, Optional ByRef FilestreamPDFViewer As MemoryStream = Nothing) As Boolean
        Try

            Dim FSDownload As FileStream
            Dim blnIsnull As Boolean
            ' In the default mode, any old copy is cleared first because the stream below is
            ' opened with CreateNew, which throws if the file still exists.
            If blnIsCheckoutFile = False Then
                Try
                    If Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(strDownloadPath.ToString & "\" & strFileNamePath.ToString)) Then
                        System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(strDownloadPath.ToString & "\" & strFileNamePath.ToString))
                    End If
                    If File.Exists(strDownloadPath.ToString & "\" & strFileNamePath.ToString) Then
                        ' Attributes are reset to Normal first so that a read-only file can still
                        ' be deleted.
                        File.SetAttributes(strDownloadPath.ToString & "\" & strFileNamePath.ToString, System.IO.FileAttributes.Normal)
                        File.Delete(strDownloadPath.ToString & "\" & strFileNamePath.ToString)
                    End If

                Catch ex As Exception
                    ' Save the current temp file location to registry so that while next login
                    ' DVSB gets the correct temp location without throwing the error
                    objUserDefaults.SetTagCodeValue(UserSettings.UserProperty.TemporaryLocation, Path.GetTempPath.ToString)
                    ' GetTempPath ends with a separator, so "Melranex" becomes a subfolder. The
                    ' setting saved above keeps the bare temp path without "Melranex". A failure
                    ' in this block goes to the outer handler.
                    strDownloadPath = Path.GetTempPath.ToString & "Melranex"
                    ' From here the fallback folder stays in strDownloadPath for later calls in
                    ' the session as well.
                    WriteLog("User defined Temp location not accessible due to UnauthorizedAccessException. Set to default temp location")
                    If Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(strDownloadPath.ToString & "\" & strFileNamePath.ToString)) Then
                        System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(strDownloadPath.ToString & "\" & strFileNamePath.ToString))
                    End If
                    If File.Exists(strDownloadPath.ToString & "\" & strFileNamePath.ToString) Then
                        File.SetAttributes(strDownloadPath.ToString & "\" & strFileNamePath.ToString, System.IO.FileAttributes.Normal)
                        File.Delete(strDownloadPath.ToString & "\" & strFileNamePath.ToString)
                    End If
                End Try

                ' Cleanup runs only after this stream exists. The new file is still empty, but the
                ' exclusive open in RunDVCleanup fails while this handle is open, so the file is
                ' skipped instead of deleted.
                FSDownload = New FileStream(strDownloadPath.ToString & "\" & strFileNamePath.ToString, FileMode.CreateNew, FileAccess.Write)
                RunDVCleanup(strDownloadPath) 'Run tool for cleanup
            Else
                If blnExport = False Then
                    ' Checkout path: the IT folder comes from the user settings. FileMode.Create
                    ' replaces an existing file, so no delete step is needed here.
                    Dim strITFolderPath As String = CType(objUserDefaults.GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.ITFolderPath, Nothing), String)
                    If Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(strITFolderPath & "\" & strFileNamePath.ToString)) Then
                        System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(strITFolderPath & "\" & strFileNamePath.ToString))
                    End If
                    FSDownload = New FileStream(strITFolderPath & "\" & strFileNamePath.ToString, FileMode.Create, FileAccess.Write)
                Else
                    ' Export path: strFileNamePath is used as an absolute path, with no base
                    ' folder added.
                    If Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(strFileNamePath.ToString)) Then
                        System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(strFileNamePath.ToString))
                    End If
                    If File.Exists(strFileNamePath.ToString) Then
                        File.SetAttributes(strFileNamePath, System.IO.FileAttributes.Normal)
                        Try
                            File.Delete(strFileNamePath.ToString)
                        Catch ex As IOException
                            ' If the old export file is locked and cannot be deleted, the name
                            ' returned by chkFileExists is used instead, and strFileNamePath is
                            ' rebound to it before CreateNew.
                            strFileNamePath = chkFileExists(strFileNamePath)
                        End Try
                    End If

                    FSDownload = New FileStream(strFileNamePath.ToString, FileMode.CreateNew, FileAccess.Write)
                End If
            End If

            ' The 15-character FL test must come before the plain FL test. For example, an ID of
            ' "FL" plus 13 characters gets selector "1", a longer or shorter FL ID gets "0", and a
            ' WF ID gets "2". An ID with neither prefix leaves blnIsnull False and reads nothing.
            If strFileID.StartsWith("FL") AndAlso strFileID.Length = 15 Then 'Call Sub to download actual Document/Wrokflow document/shared documents
                blnIsnull = ReadFromFileStream(FSDownload, strFileID, "1", FilestreamPDFViewer)
            ElseIf strFileID.StartsWith("FL") Then
                blnIsnull = ReadFromFileStream(FSDownload, strFileID, "0", FilestreamPDFViewer)
            ElseIf strFileID.StartsWith("WF") Then
                blnIsnull = ReadFromFileStream(FSDownload, strFileID, "2", FilestreamPDFViewer)
            End If
            Return blnIsnull
        Catch ex As UnauthorizedAccessException
            XtraMessageBox.Show(Message("A357"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return False

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the two Office flags from SERVERSETTINGS and writes them as "True"/"False" strings
    ''' under the current user's registry key, so a later run can fall back to that cached copy when
    ''' the database query fails.
    ''' </summary>
    Public Sub GetMSOfficeIntegrationSettings()
        Try
            blnMSOfficeRmvLocalSave = CType(objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='MSOFFICERMVLOCALSAVE'", False), Boolean)
            blnMSOfficeSaveOverride = CType(objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='MSOFFICESAVEOVERRIDE'", False), Boolean)

            Using regKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", True)
                regKey.SetValue("MSOFFICERMVLOCALSAVE", blnMSOfficeRmvLocalSave.ToString)
                regKey.SetValue("MSOFFICESAVEOVERRIDE", blnMSOfficeSaveOverride.ToString)
            End Using

        Catch ex As Exception
            Using regKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", False)
                ' The stored strings are converted back to Boolean on assignment; this only works
                ' when the key already holds both values from an earlier successful run.
                blnMSOfficeRmvLocalSave = regKey.GetValue("MSOFFICERMVLOCALSAVE").ToString
                blnMSOfficeSaveOverride = regKey.GetValue("MSOFFICESAVEOVERRIDE").ToString
            End Using
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Copies the stored bytes of strFileID into FileDownload and/or filestreampdfviewer. It
    ''' returns True for a zero-length file without writing anything, and False on any failure.
    ''' FileDownload is always disposed in Finally, so callers must not reuse it.
    ''' </summary>
    Public Function ReadFromFileStream(ByRef FileDownload As FileStream, ByVal strFileID As String, ByVal INIT As String, Optional ByRef filestreampdfviewer As MemoryStream = Nothing) As Boolean

        'Read from Filestream using below stream size
        Dim STREAMARRAYMAXSIZE As Int64 = 1048576
        ' One-based byte offset of the current chunk in the chunked path.
        Dim il_counter As Int64
        Dim dsrecFL As New DataSet
        Dim bArrFLBytes As Byte()
        Dim listImageName As New ArrayList
        Dim listImageData As New ArrayList
        Dim listDataSize As New ArrayList
        Dim listParamDirections As New ArrayList
        Dim listFieldTypes As New ArrayList
        Dim listLengths As New ArrayList
        Dim fileSize As Long
        Try
            ' GET_FILESIZE decides the read strategy: zero bytes, a single block up to 104857600
            ' bytes (100 × 1024 × 1024), or 1048576-byte chunks above that.
            fileSize = objDB.cmdExecuteScalar("SELECT DBO.GET_FILESIZE('" & Replace(INIT, "'", "''") & "','" & Replace(strFileID, "'", "''") & "')", False)
            If fileSize = 0 Then
                Return True
            ElseIf fileSize <= 104857600 Then
                'Small document is read in a single block
                listImageName.Add("INIT")
                ' With late binding the string INIT is converted to a number and 6 is added, so
                ' "1" is sent as "7". Only this single-block call shifts the selector; the chunked
                ' calls send INIT unchanged.
                listImageData.Add((INIT + 6).ToString)
                listDataSize.Add(1)
                listFieldTypes.Add(SqlDbType.Char)
                listLengths.Add(1)

                listImageName.Add("FID")
                listImageData.Add(strFileID)
                listDataSize.Add(1)
                listFieldTypes.Add(SqlDbType.VarChar)
                listLengths.Add(strFileID.Length)

                listImageName.Add("FILEOFFSET")
                ' The single block starts at offset 0 and asks for the whole fileSize in one call.
                listImageData.Add(0)
                listDataSize.Add(1)
                listFieldTypes.Add(SqlDbType.BigInt)
                listLengths.Add(1)

                'The size of data required for each block
                listImageName.Add("LENGTHOFDATA")
                listImageData.Add(fileSize)
                listDataSize.Add(1)
                listFieldTypes.Add(SqlDbType.Int)
                listLengths.Add(fileSize)

                dsrecFL = objDB.storeProcedureDataset("READFROMFILESTREAM", listImageName, listImageData, Nothing, listDataSize, listFieldTypes, listLengths)
                ' The first column of the first row is taken as the byte array; an empty result
                ' set throws and ends in the general handler.
                bArrFLBytes = dsrecFL.Tables(0).Rows(0)(0)
                If Not FileDownload Is Nothing Then FileDownload.Write(bArrFLBytes, 0, bArrFLBytes.Length)
                If Not FileDownload Is Nothing Then FileDownload.Close()

                ' The memory stream is rewound after writing so that a viewer reading it starts at
                ' the first byte.
                If Not filestreampdfviewer Is Nothing Then filestreampdfviewer.Write(bArrFLBytes, 0, bArrFLBytes.Length) : filestreampdfviewer.Seek(0, SeekOrigin.Begin)

                listImageName.Clear()
                listImageData.Clear()
                listDataSize.Clear()
                listParamDirections.Clear()
                listFieldTypes.Clear()
                listLengths.Clear()

                dsrecFL.Clear()
            Else
                'Get BLOB data based on read count for each 
                For il_counter = 1 To fileSize Step STREAMARRAYMAXSIZE

                    If il_counter + STREAMARRAYMAXSIZE <= fileSize Then

                        listImageName.Add("INIT")
                        listImageData.Add(INIT.ToString)
                        listDataSize.Add(1)
                        listFieldTypes.Add(SqlDbType.Char)
                        listLengths.Add(1)

                        listImageName.Add("FID")
                        listImageData.Add(strFileID)
                        listDataSize.Add(1)
                        listFieldTypes.Add(SqlDbType.VarChar)
                        listLengths.Add(strFileID.Length)

                        '1 / 15 / 2021 Bug#6858  Cannot open the files due to "Uploaded File Lost" Messages
                        listImageName.Add("FILEOFFSET")
                        ' Chunk offsets are one-based: the first full chunk asks for offset 1 and
                        ' length 1048576, and the next for offset 1048577.
                        listImageData.Add(il_counter) ' Bug#6858
                        listDataSize.Add(1)
                        listFieldTypes.Add(SqlDbType.BigInt)
                        listLengths.Add(il_counter)

                        'The size of data required for each block
                        listImageName.Add("LENGTHOFDATA")
                        listImageData.Add(STREAMARRAYMAXSIZE)
                        listDataSize.Add(1)
                        listFieldTypes.Add(SqlDbType.Int)
                        listLengths.Add(STREAMARRAYMAXSIZE)

                        dsrecFL = objDB.storeProcedureDataset("READFROMFILESTREAM", listImageName, listImageData, Nothing, listDataSize, listFieldTypes, listLengths)
                        bArrFLBytes = dsrecFL.Tables(0).Rows(0)(0)
                        If Not FileDownload Is Nothing Then FileDownload.Write(bArrFLBytes, 0, bArrFLBytes.Length)

                        ' The memory stream is not rewound between chunks, so the chunks are
                        ' appended in order; only the final chunk rewinds it.
                        If Not filestreampdfviewer Is Nothing Then filestreampdfviewer.Write(bArrFLBytes, 0, bArrFLBytes.Length)

                        listImageName.Clear()
                        listImageData.Clear()
                        listDataSize.Clear()
                        listParamDirections.Clear()
                        listFieldTypes.Clear()
                        listLengths.Clear()

                        dsrecFL.Clear()

                    Else
                        'Read remaining bytes from here
                        listImageName.Add("INIT")
                        listImageData.Add(INIT.ToString)
                        listDataSize.Add(1)
                        listFieldTypes.Add(SqlDbType.Char)
                        listLengths.Add(1)

                        listImageName.Add("FID")
                        listImageData.Add(strFileID)
                        listDataSize.Add(1)
                        listFieldTypes.Add(SqlDbType.VarChar)
                        listLengths.Add(strFileID.Length)

                        listImageName.Add("FILEOFFSET")
                        listImageData.Add(il_counter)
                        listDataSize.Add(1)
                        listFieldTypes.Add(SqlDbType.BigInt)
                        listLengths.Add(0)

                        'The size of data required for each block
                        listImageName.Add("LENGTHOFDATA")
                        ' Remaining length counts the byte at il_counter itself. For fileSize
                        ' 2097152 the second pass starts at 1048577 and reads 2097152 − 1048577 +
                        ' 1 = 1048576 bytes.
                        listImageData.Add(fileSize - il_counter + 1)
                        listDataSize.Add(1)
                        listFieldTypes.Add(SqlDbType.Int)
                        listLengths.Add(0)

                        dsrecFL = objDB.storeProcedureDataset("READFROMFILESTREAM", listImageName, listImageData, Nothing, listDataSize, listFieldTypes, listLengths)
                        bArrFLBytes = dsrecFL.Tables(0).Rows(0)(0)
                        If Not FileDownload Is Nothing Then FileDownload.Write(bArrFLBytes, 0, bArrFLBytes.Length)
                        ' The file stream is closed only after the final chunk, so every earlier
                        ' chunk goes into the same open file.
                        If Not FileDownload Is Nothing Then FileDownload.Close()

                        If Not filestreampdfviewer Is Nothing Then filestreampdfviewer.Write(bArrFLBytes, 0, bArrFLBytes.Length) : filestreampdfviewer.Seek(0, SeekOrigin.Begin) 'Bug #6273 Login issue,

                        listImageName.Clear()
                        listImageData.Clear()
                        listDataSize.Clear()
                        listParamDirections.Clear()
                        listFieldTypes.Clear()
                        listLengths.Clear()

                        dsrecFL.Clear()

                    End If


                Next

            End If

            Return True
        Catch ex As UnauthorizedAccessException
            XtraMessageBox.Show(Message("A357"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return False
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return False
        Finally
            ' Runs on every exit path, including the zero-size early return, so FileDownload is
            ' released even when nothing was written.
            dsrecFL.Dispose()
            bArrFLBytes = Nothing
            If Not FileDownload Is Nothing Then FileDownload.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' Recursively removes zero-length files and folders without files under dirname. Each deletion
    ''' error is swallowed, so a locked or in-use entry is simply left in place.
    ''' </summary>
    Public Sub RunDVCleanup(ByVal dirname As String)
        Try

            ' A trailing separator makes sure DirectoryInfo treats the last path segment as the
            ' folder itself.
            If Not dirname.EndsWith(Path.DirectorySeparatorChar) Then
                dirname = dirname & Path.DirectorySeparatorChar
            End If

            Dim directory As New DirectoryInfo(dirname)
            If directory.Exists Then
                For Each entry As FileSystemInfo In directory.GetFileSystemInfos()
                    If TypeOf entry Is FileInfo Then
                        If CType(entry, FileInfo).Length = 0 Then
                            Try
                                ' An exclusive open succeeds only when no other handle has the
                                ' file open, so files that are in use are skipped by the empty
                                ' catch rather than deleted.
                                System.IO.File.Open(entry.FullName, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
                                My.Computer.FileSystem.DeleteFile(entry.FullName)
                                ' Lets the UI process pending messages while a large tree is
                                ' walked.
                                Application.DoEvents()


                            Catch ex As Exception
                            End Try
                        End If
                    ElseIf TypeOf entry Is DirectoryInfo Then
                        Try
                            ' Subfolders are cleaned first so that their empty files are gone
                            ' before the file count is checked.
                            RunDVCleanup(entry.FullName)
                            If CType(entry, DirectoryInfo).GetFiles.Count = 0 Then
                                ' Delete without recursion fails when subfolders remain, so a
                                ' folder that holds only subfolders is kept and the error is
                                ' ignored.
                                CType(entry, DirectoryInfo).Delete()
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                Next
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Reads the whole file in one call. Convert.ToInt32 throws OverflowException for files larger
    ''' than Int32.MaxValue bytes, and an empty file gives an empty array because the upper bound
    ''' becomes −1.
    ''' </summary>
    Public Function GetBytesFromFile(fullFilePath As String) As Byte()
        ' this method is limited to 2^31 byte files (2.1 GB)

        Dim fs As FileStream = File.OpenRead(fullFilePath)
        Try
            Dim bytes(Convert.ToInt32(fs.Length - 1)) As Byte
            fs.Read(bytes, 0, Convert.ToInt32(fs.Length))
            fs.Close()
            Return bytes
        Finally
            ' Runs even after the Close in the Try; closing a FileStream twice is harmless.
            fs.Close()
        End Try
    End Function

    ''' <summary>
    ''' Does nothing when blnIsFolder is False. Otherwise it opens the new-folder dialog only when
    ''' the user holds the NEWFOLDER right on strpath, and shows message A49 when that right is
    ''' missing.
    ''' </summary>
    Public Sub NewCabinetFolder(ByVal blnIsFolder As Boolean, ByVal strpath As String, Optional ByVal blnTop As Boolean = True)
        Try
            'Check for folder create settings full control  from actual document

            If blnIsFolder Then
                If FileFolderRight(strpath, MainModule.RIGHT.NEWFOLDER, Nothing) Then
                    Dim objfolder As New frmNewfolder(strpath, "", False)

                    ' blnTop keeps the dialog above other windows while it is open; TopMost is
                    ' reset before Dispose.
                    objfolder.TopMost = blnTop
                    objfolder.ShowDialog()
                    objfolder.TopMost = False
                    objfolder.Dispose()
                Else
                    XtraMessageBox.Show(Message("A49"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' True when at least one CABINETRESTRICTION row for this folder ID joins to an existing folder
    ''' template; a restriction row whose template is missing does not count.
    ''' </summary>
    Public Function IsCabinetRestricted(ByVal CabinetID As String) As Boolean
        Try
            If Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM CABINETRESTRICTION C INNER JOIN FOLDERTEMPLATEMASTER FT ON C.TEMPLATEID=FT.TEMPLATEID WHERE C.FOLDERID='" & Replace(CabinetID, "'", "''") & "'", False)) > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.DV, ex)
            Return False 'If error assume that no restriction
        End Try
    End Function

    ''' <summary>
    ''' A document counts as local when its CONTAINER row has no FOLDERID. An unknown FileID gives a
    ''' count of 0 and returns False.
    ''' </summary>
    Public Function IsLocalDocument(ByVal FileID As String) As Boolean
        Try
            If Convert.ToInt32(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM CONTAINER WHERE  FOLDERID IS NULL AND FILEID='" & Replace(FileID, "'", "''") & "'", False)) > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.DV, ex)
            Return False 'If error assume that it is not a local document
        End Try
    End Function

    ''' <summary>
    ''' Finds the profile behind the ID and checks whether any property of it is mapped to BASLOC.
    ''' The prefix test ignores case: FL looks up the file's profile, FD the folder's profile, and
    ''' PF uses the ID itself as the profile.
    ''' </summary>
    Public Function IsAutoFillingApplied(ByVal filefolderprofid As String) As Boolean
        Try
            Dim i_temp As Integer = 0

            If filefolderprofid.ToUpperInvariant.StartsWith("FL") Then
                i_temp = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM PROFILEPROPMAPPING WHERE PROFILEID=( SELECT PROFID FROM CONTAINER WHERE FILEID='" & Replace(filefolderprofid, "'", "''") & "') AND MAPPEDTO='BASLOC'", False)
            ElseIf filefolderprofid.ToUpperInvariant.StartsWith("FD") Then
                i_temp = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM PROFILEPROPMAPPING WHERE PROFILEID=( SELECT PROFID FROM FOLDERSTRUCTURE WHERE FOLDERID='" & Replace(filefolderprofid, "'", "''") & "') AND MAPPEDTO='BASLOC'", False)
            ElseIf filefolderprofid.ToUpperInvariant.StartsWith("PF") Then
                i_temp = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM PROFILEPROPMAPPING WHERE PROFILEID='" & Replace(filefolderprofid, "'", "''") & "' AND MAPPEDTO='BASLOC'", False)
            Else
                ' −99 marks an unknown prefix so that it falls through to False below without a
                ' query.
                i_temp = -99
            End If

            If i_temp <= 0 Then   'if 0 or less then not available
                Return False
            End If

            If i_temp > 0 Then   'if > 0 then available 
                Return True
            End If



        Catch ex As Exception
            ' After an exception the function ends without a Return, so it yields the Boolean
            ' default, False.
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Stages a new CONTAINER row in dsFile for the local file strfilepath, copying folder, notes,
    ''' description, section and profile from the existing document copyFileID. It returns False,
    ''' and adds nothing, when that document is not found or any step fails.
    ''' </summary>
    Public Function fillcontainer(ByVal strfilepath As String, ByVal copyFileID As String) As Boolean
        Try
            Dim rowContainer As DataRow
            Dim dtProfile As DataTable

            ' NewRow only creates a detached row; the table is unchanged until the Rows.Add at the
            ' end, so the early returns leave dsFile as it was.
            rowContainer = dsFile.Tables("CONTAINER").NewRow

            dtProfile = objDB.cmdDataTable("SELECT FOLDERID,FILEDESC,NOTES,SECTIONID,PROFID FROM CONTAINER WHERE FILEID='" & Replace(copyFileID, "'", "''") & "'")

            'If something has been messed up with the database then just stop further processing
            If dtProfile.Rows.Count = 0 Then
                Return False
            End If

            Dim strFName(), strFpath As String

            If IO.File.Exists(strfilepath) Then
                ' A missing source file is staged with size 0 instead of throwing.
                rowContainer.Item("FILESIZE") = FileLen(strfilepath)
            Else
                rowContainer.Item("FILESIZE") = 0
            End If
            rowContainer.Item("PARENTFOLDERPATH") = "\File"
            rowContainer.Item("PARENTFOLDERIDPATH") = "\File"
            rowContainer.Item("FILEID") = ""

            ' Only the part of the path from GetPath before the first ">" is kept as the
            ' destination path.
            strFName = GetPath(Path.GetFileName(dtProfile.Rows(0)("FOLDERID")), "N").Split(">")
            ' FILEMAXNAME is given the local file name and the target folder; its result becomes
            ' the stored name.
            rowContainer.Item("FILENAME") = CStr(objDB.cmdExecuteScalar("SELECT DBO.FILEMAXNAME('" & Path.GetFileName(strfilepath).ToString.Replace("'", "''") & "','" & Replace(dtProfile.Rows(0)("FOLDERID").ToString, "'", "''") & "'," & 1 & ")", False))
            rowContainer.Item("FOLDERID") = dtProfile.Rows(0)("FOLDERID").ToString
            rowContainer.Item("VERSIONNOTE") = ""
            rowContainer.Item("SFILEPATH") = strfilepath
            strFpath = strFName(0)

            rowContainer.Item("DESTINATIONFILEPATH") = strFpath

            rowContainer.Item("FILEFOLDER") = "DF"

            If dtProfile.Rows.Count > 0 Then
                rowContainer.Item("NOTES") = dtProfile.Rows(0)("NOTES")
                rowContainer.Item("FILEDESC") = dtProfile.Rows(0)("FILEDESC")
                rowContainer.Item("SECTIONID") = dtProfile.Rows(0)("SECTIONID")
                ' OCR is requested only when the upper-cased path ends in "PDF", so "scan.pdf"
                ' gets OCR.Import and "scan.docx" gets OCR.NotdoOCRImport.
                rowContainer.Item("OCR_FLAG") = IIf(strfilepath.ToUpper(Cl_En).EndsWith("PDF"), OCR.Import, OCR.NotdoOCRImport)
                rowContainer.Item("PROFID") = dtProfile.Rows(0)("PROFID")
                rowContainer.Item("FLAGID") = System.DBNull.Value
                rowContainer.Item("WFID") = System.DBNull.Value
            End If

            rowContainer.Item("HASHCODE") = DBNull.Value
            rowContainer.Item("THUMBNAIL") = DBNull.Value

            rowContainer.Item("PAGECOUNT") = 0

            ''get the file creation date from system if enabled.
            If objUserDefaults.GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.FileDocDateFromIT, Nothing) = True Then
                Try
                    Dim iTInfo As FileInfo = New FileInfo(strfilepath)

                    rowContainer.Item("FILECREATEDDATE") = iTInfo.CreationTime
                    rowContainer.Item("FILEMODIFIEDDATE") = iTInfo.LastWriteTime
                    rowContainer.Item("FILEACCESSEDDATE") = System.DBNull.Value
                Catch ex As Exception
                    ' A failure reading file dates is logged but does not stop staging; the date
                    ' columns are simply not set.
                    WriteLog(ex.ToString)

                    If show_error Then
                        MsgBox(ex.ToString)
                    End If

                End Try

            Else
                Try
                    Dim iTInfo As FileInfo = New FileInfo(strfilepath)

                    rowContainer.Item("FILECREATEDDATE") = System.DBNull.Value
                    rowContainer.Item("FILEMODIFIEDDATE") = iTInfo.LastWriteTime
                    rowContainer.Item("FILEACCESSEDDATE") = System.DBNull.Value
                Catch ex As Exception
                    WriteLog(ex.ToString)
                    If show_error Then
                        MsgBox(ex.ToString)
                    End If
                End Try
            End If

            dsFile.Tables("CONTAINER").Rows.Add(rowContainer)
            Return True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            Return False
        End Try
    End Function


End Module
