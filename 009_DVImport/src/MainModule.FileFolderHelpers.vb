' Shared helpers and module-level state: functions that ask the document database about folder and
' file status, check-outs, rights, paths and audit events, manage local files and folders, and
' render PDF page thumbnails. Most database checks build SQL text with single quotes in IDs
' doubled and run it through objDB, while rights, path and audit calls go through stored
' procedures that take parallel lists of parameter names and values. Icon lookups all go through
' GetIconIDX, which keeps IconArrayMain and the main form's image list growing in step and adds a
' matching combo item on the UI thread. Nearly every routine logs its exceptions with WriteLog and
' shows a message box only when show_error is set.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Data.SqlClient
Imports System.Reflection
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList
Imports GalbeRio
Imports DBOperation
Imports OpenDialog
Imports MelraNexApp
Imports System.Xml
Imports System.Globalization
Imports DevExpress.XtraRichEdit.API.Native

Partial Public Module MainModule
    ''' <summary>
    ''' Main form whose image list holds the icon images and whose Invoke runs combo updates on its
    ''' UI thread.
    ''' </summary>
    Public objMain As DVImport.UploadFile
    Public LocRM As Resources.ResourceManager
    ''' <summary>
    ''' Shared scratch lists for stored-procedure parameter names and values; FileFolderRight
    ''' replaces both on every call.
    ''' </summary>
    Public arrParam As ArrayList
    Public arrValue As ArrayList
    ''' <summary>
    ''' When set, IsFileFolderPhysicallyExist reports every path as existing without touching the
    ''' disk.
    ''' </summary>
    Public blnServerWF As Boolean
    ''' <summary>
    ''' Icon cache keys built by GetIconIDX; a key's index equals the index of its image in
    ''' objMain.imglstmain because both lists are appended together.
    ''' </summary>
    Public IconArrayMain As ArrayList
    Public iconCombo As RepositoryItemImageComboBox
    Public clsIcon As clsGetIcon
    ''' <summary>
    ''' When set and no user ID is passed, FileFolderRight grants every right without calling the
    ''' database.
    ''' </summary>
    Public blnIsAdmin As Boolean
    Public WT As Single
    Public HT As Single
    ''' <summary>
    ''' Appends a child element with an upper-cased tag name (Cl_En culture) to doc's root, so doc
    ''' must already hold a root element; otherwise the failure is only logged.
    ''' </summary>
    Public Sub addXml(ByVal tagname As String, ByVal value As String)
        Try
            Dim root As XmlElement = doc.DocumentElement
            Dim con As XmlElement = doc.CreateElement(tagname.ToUpper(Cl_En))
            con.InnerText = value
            root.AppendChild(con)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' The time comes from the database server's GETDATE, not the client clock; on failure the
    ''' default Date value is returned.
    ''' </summary>
    Public Function GetServerDateTime() As Date
        Try
            GetServerDateTime = CDate(objDB.cmdExecuteScalar("SELECT GETDATE() ", 0))
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' ResourceManager.GetString returns Nothing for a tag that isn't in the resources.
    ''' </summary>
    Public Function Message(ByVal Tag As String) As String
        Try
            Message = LocRM.GetString(Tag)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Checks the path as either a directory or a file; an exception, including one from a null
    ''' path, gives False.
    ''' </summary>
    Public Function IsFileFolderPhysicallyExist(ByVal strPath As String) As Boolean
        Try
            If strPath.ToString() Is Nothing Then
                Return True
            Else
                If blnServerWF Then
                    Return True
                End If
                If IO.Directory.Exists(strPath) OrElse IO.File.Exists(strPath) Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The database function answers "T" for an existing ID; anything else gives False, and errors
    ''' are logged and rethrown to the caller.
    ''' </summary>
    Public Function IsFileFolderExist(ByVal strFileID As String) As Boolean
        Try
            If objDB.cmdExecuteScalar("SELECT DBO.ISFILEFOLDEREXIST('" & Replace(strFileID, "'", "''") & "')", False) = "T" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The first two characters choose the table: "FD" reads FOLDERSTRUCTURE, "FL" reads CONTAINER.
    ''' Any other prefix falls through and returns False; errors are rethrown.
    ''' </summary>
    Public Function IsCheckOut(ByVal strObjectID As String) As Boolean
        Try
            If String.IsNullOrEmpty(strObjectID) = True Then Return False
            If strObjectID.Substring(0, 2) = "FD" Then

                If CBool(CStr(objDB.cmdExecuteScalar("SELECT CHECKOUTFLG FROM FOLDERSTRUCTURE WHERE FOLDERID='" & Replace(strObjectID, "'", "''") & "'", False))) Then
                    Return True
                Else
                    Return False
                End If
            ElseIf strObjectID.Substring(0, 2) = "FL" Then
                ' A 15-character "FL" ID is answered as not checked out without a query.
                If strObjectID.Length = 15 Then Return False
                If CBool(CStr(objDB.cmdExecuteScalar("SELECT CHECKOUTFLG FROM CONTAINER WHERE FILEID='" & Replace(strObjectID, "'", "''") & "'", False))) Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' True only when exactly one row matches the ID with CHECKOUTBY equal to the current
    ''' strUserId; on an error the function returns False without rethrowing.
    ''' </summary>
    Public Function IsCheckoutByMe(ByVal filefolderId As String) As Boolean
        Try
            If String.IsNullOrEmpty(filefolderId) = True Then
                Return False
            End If
            If filefolderId.Substring(0, 2) = "FD" Then
                If CShort(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE   FOLDERID='" & Replace(filefolderId, "'", "''") & "' AND CHECKOUTBY = '" & Replace(strUserId, "'", "''") & "'", False)) = 1 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf filefolderId.Substring(0, 2) = "FL" Then
                If filefolderId.Length = 15 Then Return False
                If CShort(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM CONTAINER WHERE   FILEID='" & Replace(filefolderId, "'", "''") & "' AND CHECKOUTBY = '" & Replace(strUserId, "'", "''") & "'", False)) = 1 Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' True when at least one TASKDOCUMENTS row references the ID; errors give False.
    ''' </summary>
    Public Function IsRoute(ByVal strObjectID As String) As Boolean
        Try
            If CShort(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM TASKDOCUMENTS WHERE FILEID='" & Replace(strObjectID, "'", "''") & "'", False)) > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Returns one more than the current maximum, e.g. a maximum of 41 gives 42. If the query
    ''' fails, s stays 0 and the result is 1. The field and table names go into the SQL text as
    ''' given.
    ''' </summary>
    Public Function MAX_ID(ByVal fieldname As String, ByVal tabname As String) As Long
        Dim s As Long
        Try
            s = CLng(objDB.cmdExecuteScalar("SELECT MAX(" & fieldname & ") FROM " & tabname, 0))
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        Finally
            If s = -1 Then s = 0
            MAX_ID = s + 1
        End Try
    End Function
    Public Sub OptimizeMemory()
        Try
            ' Passing -1 for both sizes asks Windows to trim the process working set.
            SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, -1, -1)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Without UID, the current user's admin flag grants everything; with UID, membership in group
    ''' GR0001 grants everything. Otherwise the right maps to IDs 1 to 12 and the FILEFOLDERRIGHT
    ''' procedure decides, any nonzero result meaning granted.
    ''' </summary>
    Public Function FileFolderRight(ByVal fid As String, ByVal FR As RIGHT, Optional ByVal UID As String = Nothing) As Boolean
        Dim RIGHTID As Integer
        Try
            If Not UID Is Nothing Then 'UID IS PASSED
                If objDB.cmdExecuteScalar("SELECT USERID FROM USERGROUP WHERE GROUPID='GR0001' AND USERID='" & Replace(UID, "'", "''") & "'", False).ToString = UID.ToString Then
                    Return True
                End If
            Else
                If blnIsAdmin Then Return True
            End If
            ' A right not listed here leaves RIGHTID at 0.
            Select Case FR
                Case RIGHT.LIST : RIGHTID = 1
                Case RIGHT.PREVIEW : RIGHTID = 2
                Case RIGHT.READ : RIGHTID = 3
                Case RIGHT.NEWFILE : RIGHTID = 4
                Case RIGHT.CREATEVERSION : RIGHTID = 5
                Case RIGHT.UNDOCHECKOUT : RIGHTID = 6
                Case RIGHT.OVERWRITEANDDELETE : RIGHTID = 7
                Case RIGHT.CHANGESECURITY : RIGHTID = 8
                Case RIGHT.CHANGEOWNER : RIGHTID = 9
                Case RIGHT.NEWFOLDER : RIGHTID = 10
                Case RIGHT.EXPORT : RIGHTID = 11
                Case RIGHT.SETAVAILABLEPROFILE : RIGHTID = 12
            End Select
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("FLFDID") : arrValue.Add(fid)
            arrParam.Add("UID")
            If UID Is Nothing Then
                arrValue.Add(strUserId)
            Else
                arrValue.Add(UID)
            End If
            ' SETEMPID is always sent as a database null.
            arrParam.Add("SETEMPID") : arrValue.Add(System.DBNull.Value)
            arrParam.Add("RIGHTID") : arrValue.Add(RIGHTID)

            If CInt(objDB.storeProcedureScalar("FILEFOLDERRIGHT", arrParam, arrValue, Nothing, Nothing, Nothing, Nothing)) <> 0 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Only the first 10 characters of the ID are sent. On failure the result is the text
    ''' "FALSE&gt;FALSE", which callers can tell apart from a real path.
    ''' </summary>
    Public Function GetPath(ByVal filefolderid As String, Optional ByVal stateDelete As String = "N") As String
        ' These locals hide the module-level arrParam and arrValue, so this call leaves the shared
        ' lists untouched.
        Dim arrParam As New ArrayList
        Dim arrValue As New ArrayList
        Try
            Dim arrPType As New ArrayList
            Dim arrDBsize As New ArrayList
            Dim arrDBtype As New ArrayList
            ' The max-length list is passed empty; only type and size are set for the two Char
            ' parameters.
            Dim arrMaxlenth As New ArrayList

            arrParam.Add("ID")
            arrValue.Add(filefolderid.Substring(0, 10))
            arrPType.Add(1)
            arrDBtype.Add(SqlDbType.Char)
            arrDBsize.Add(10)
            arrParam.Add("STATE")
            arrValue.Add(stateDelete)
            arrPType.Add(1)
            arrDBtype.Add(SqlDbType.Char)
            arrDBsize.Add(1)
            Return CStr(objDB.storeProcedureScalar("DBO.[ABSOLUTENAMEPATH]", arrParam, arrValue, arrPType, arrMaxlenth, arrDBtype, arrDBsize))
        Catch ex As Exception
            WriteLog(ex.ToString)
            GetPath = "FALSE>FALSE"
            If show_error = True Then MsgBox(ex.ToString)
        Finally
            ' Disposes objDB's shared command whether the call succeeded or failed.
            objDB.sqlcmd.Dispose()
            arrParam = Nothing
            arrValue = Nothing
        End Try
    End Function
    Public Function GetHeaderID(ByVal hdrid As String) As String
        Try
            ' Returns the parent folder ID from FOLDERHEADER; on error the result is Nothing.
            GetHeaderID = objDB.cmdExecuteScalar("SELECT FOLDERHEADER FROM FOLDERSTRUCTURE WHERE FOLDERID='" & Replace(hdrid, "'", "''") & "'", 0)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Files with no extension, .lnk files (any case), and .exe or .ico files (lowercase only) are
    ''' keyed by full path so each gets its own icon entry; all other files share one entry per
    ''' extension.
    ''' </summary>
    Public Function GetLocalIcon(ByVal fullPath As String) As Integer
        Try
            Dim ext As String = IO.Path.GetExtension(fullPath)
            If ext.Trim = "" Then
                ext = fullPath
            ElseIf ext.ToUpper(Cl) = ".LNK" Then
                ext = fullPath
            ElseIf ext = ".exe" Then
                ext = fullPath
            ElseIf ext = ".ico" Then
                ext = fullPath
            End If
            Return GetIconIDX(ext, 0, 0, False)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function
    Public Sub AddEvent(ByVal fileid As String, ByVal Ev As AuditEvent, ByVal Remarks As String, ByVal access As AuditAccess, Optional ByVal ActionFlg As Integer = 2)
        Try

            ' IDs longer than 10 characters are silently skipped, so no audit row is written for
            ' them.
            If fileid.Length > 10 Then

                Exit Sub
            End If
            Dim arrsp As New ArrayList
            Dim arrspvalue As New ArrayList
            arrsp.Add("FILEIDS") : arrspvalue.Add(fileid)
            arrsp.Add("USERID") : arrspvalue.Add(strUserId)
            ' Both enums are sent as their integer values; ActionFlg defaults to 2.
            arrsp.Add("EVENT") : arrspvalue.Add(Convert.ToInt32(Ev))
            arrsp.Add("FLG") : arrspvalue.Add(ActionFlg)
            arrsp.Add("REMARKS") : arrspvalue.Add(Remarks)
            arrsp.Add("ACCESS") : arrspvalue.Add(Convert.ToInt32(access))
            objDB.storeProcedureNonQuery("ADDAUDITEVENT", arrsp, arrspvalue)
            arrsp = Nothing
            arrspvalue = Nothing
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes a directory tree depth-first, resetting attributes to Normal first so read-only
    ''' files and folders can be removed.
    ''' </summary>
    Public Sub DeleteFolder(ByVal dirName As String)
        Try
            If dirName.EndsWith(Path.DirectorySeparatorChar) = False Then
                dirName &= Path.DirectorySeparatorChar
            End If
            Dim Files As String() = Directory.GetFileSystemEntries(dirName)
            Dim File As String
            For Each File In Files
                If Directory.Exists(File) Then
                    ' A failure inside a subfolder is caught at that level, so the loop goes on
                    ' with the remaining entries, but the final Directory.Delete of this folder
                    ' then fails and is only logged.
                    DeleteFolder(File)
                ElseIf IO.File.Exists(File) Then
                    IO.File.SetAttributes(File, FileAttributes.Normal)
                    IO.File.Delete(File)
                End If
            Next File
            Dim Attr As New DirectoryInfo(dirName)
            Attr.Attributes = FileAttributes.Normal
            ' finally delete the empty directory
            Directory.Delete(dirName)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' An ID starting with "DR" is a drawer without a query; other IDs are passed to the database
    ''' function ISDRAWER. Errors give False.
    ''' </summary>
    Public Function IsDrawer(ByVal FID As String) As Boolean
        Try
            If FID.Substring(0, 2) = "DR" Then
                Return True
            Else
                If objDB.cmdExecuteScalar("SELECT DBO.ISDRAWER('" & Replace(FID, "'", "''") & "')", False) = True Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' True when the ID has at least one subfolder not flagged as deleted ('Y') or one file whose
    ''' delete flag is 'N'; subfolders are checked first.
    ''' </summary>
    Private Function HasChild(ByVal DrID As String) As Boolean
        Try
            If CShort(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERHEADER='" & Replace(DrID, "'", "''") & "' AND  FOLDERDELETEFLAG<>'Y'", False)) > 0 Then Return True
            If CShort(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM CONTAINER WHERE FOLDERID='" & Replace(DrID, "'", "''") & "' AND FILEDELETEFLAG='N'", False)) > 0 Then Return True
            Return False
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Builds an icon cache key and mode from the extension, check-out mode (0 none, 1 me, 2
    ''' others), link flag and document type. Example: ".doc", mode 2, link, DocType 1 gives
    ''' ".docOthersO" and mode 5, then "RNOthers" and mode 8, then "RNOthersO" and mode 11. DocType
    ''' 2 gives ext plus "R10" and mode 12, dropping the other suffixes. On error the result is 0.
    ''' </summary>
    Public Function GetIconIDX(ByVal ext As String, ByVal chkmode As Integer, ByVal DocType As Short, ByVal blnIsLink As Boolean) As Integer
        Try
            Dim idx As Integer = -1
            Dim s As String
            ' An empty extension uses the key "Dirgh".
            If ext.Trim = "" Then ext = "Dirgh"
            s = ext
            Select Case chkmode
                Case 1 : s = ext & "Me"
                Case 2 : s = ext & "Others"
            End Select
            If blnIsLink = True Then
                If chkmode = 0 Then
                    s &= "N"
                    chkmode = 3
                ElseIf chkmode = 1 Then
                    s &= "M"
                    chkmode = 4
                ElseIf chkmode = 2 Then
                    s &= "O"
                    chkmode = 5
                End If
            End If

            If DocType <> 0 Then
                If DocType = 1 Then
                    If chkmode = 0 Or chkmode = 3 Then
                        s = "RN"
                        chkmode = 6
                    ElseIf chkmode = 1 Or chkmode = 4 Then
                        s = "RNMe"
                        chkmode = 7
                    ElseIf chkmode = 2 Or chkmode = 5 Then
                        s = "RNOthers"
                        chkmode = 8
                    End If
                    If blnIsLink = True Then
                        If chkmode = 0 Or chkmode = 6 Then
                            s &= "N"
                            chkmode = 9
                        ElseIf chkmode = 1 Or chkmode = 7 Then
                            s &= "M"
                            chkmode = 10
                        ElseIf chkmode = 2 Or chkmode = 8 Then
                            s &= "O"
                            chkmode = 11
                        End If
                    End If
                ElseIf DocType = 2 Then
                    s = ext & "R10"
                    chkmode = 12
                End If
            End If

            idx = IconArrayMain.IndexOf(s)

            ' On a cache miss, the image is added first, then the combo item for the last image is
            ' added on the UI thread, then the key is stored, keeping key index, image index and
            ' combo value equal.
            If idx = -1 Then
                objMain.imglstmain.Images.Add(clsIcon.GetDefaultIcon(ext, CShort(chkmode), True))
                objMain.Invoke(New DISPLAY(AddressOf ADDICONE))
                IconArrayMain.Add(s)
                idx = IconArrayMain.IndexOf(s)
            End If

            Return idx
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try

    End Function
    ''' <summary>
    ''' Uses the last image index as both image and value, so it must run right after an image is
    ''' added.
    ''' </summary>
    Private Sub ADDICONE()
        iconCombo.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", objMain.imglstmain.Images.Count - 1, objMain.imglstmain.Images.Count - 1)})
    End Sub
    ''' <summary>
    ''' Points are 1/72 inch, so 12 pt at 96 dpi gives 16 pixels; 10 pt gives 13.33, rounded to 13.
    ''' </summary>
    Private Function Pt2Pixel(ByVal pt As Double, ByVal dpi As Integer) As Integer
        Try
            Return CInt((pt * dpi) / 72)
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Function
    ''' <summary>
    ''' Loads a PDF from the stream, selects the 1-based page intCurrPage, renders a WT by HT
    ''' thumbnail and returns it as PNG bytes, setting intPageCount to the document's page count.
    ''' These WT and HT parameters hide the module fields of the same names. On an exception the
    ''' result is Nothing.
    ''' </summary>
    Public Function CreateThumbnailNew_Stream(ByVal _FileMemorystream As MemoryStream, ByVal WT As Integer, ByVal HT As Integer, Optional ByRef intPageCount As Integer = 0, Optional ByVal intCurrPage As Integer = 1) As Byte()
        Dim imgGDThumb As GdPicture10.GdPictureImaging = New GdPicture10.GdPictureImaging
        Dim pdfImage As New GdPicture10.GdPicturePDF
        Dim resImgID As Integer
        Dim ms As MemoryStream = New MemoryStream()
        Dim _FileByteArray() As Byte
        Dim bmp As Bitmap = Nothing
        Try
            Dim licenseManager As New GdPicture10.LicenseManager()
            Dim RegisterOK As GdPicture10.GdPictureStatus = licenseManager.RegisterKEY("YOUR_GDPICTURE_LICENSE_KEY")
            imgGDThumb.SetLicenseNumber("YOUR_GDPICTURE_LICENSE_KEY")
            pdfImage.SetLicenseNumber("YOUR_GDPICTURE_LICENSE_KEY")
            pdfImage.LoadFromStream(_FileMemorystream)
            pdfImage.SelectPage(intCurrPage)
            resImgID = pdfImage.GetPageThumbnail(WT, HT, Color.Transparent)
            ' A result of 0 means no thumbnail was made. The method then returns Nothing and
            ' leaves intPageCount as the caller passed it; the document is still closed below.
            If resImgID Then
                ' The GdPicture image is copied into a new Bitmap so it can be saved to the memory
                ' stream as PNG.
                bmp = New Bitmap(imgGDThumb.GetBitmapFromGdPictureImage(resImgID))
                bmp.Save(ms, ImageFormat.Png)
                ' The array is sized to the exact PNG length before the stream is rewound and read
                ' into it.
                ReDim _FileByteArray(Convert.ToInt32(ms.Length) - 1)
                ms.Position = 0
                ms.Read(_FileByteArray, 0, Convert.ToInt32(ms.Length))
                ms.Close()
                ms.Dispose()
                bmp.Dispose()
                intPageCount = pdfImage.GetPageCount
            End If
            Return _FileByteArray
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        Finally
            If bmp IsNot Nothing Then bmp.Dispose()
            ms.Dispose()
            ' The GdPicture image is released only when one was created; the document is closed
            ' and both GdPicture objects are disposed on every path.
            If resImgID <> 0 Then imgGDThumb.ReleaseGdPictureImage(resImgID)
            pdfImage.CloseDocument()
            imgGDThumb.Dispose()
            pdfImage.Dispose()
        End Try
    End Function
End Module
