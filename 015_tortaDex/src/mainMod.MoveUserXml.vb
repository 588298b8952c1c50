' Copies each user's settings out of an XML blob stored on the user's row into one USER_SETTINGS
' row per setting tag, once for internal web users and once for external users. Both public
' functions follow the same path: load the user rows with cmdDataTable, pass any user whose blob
' is NULL or zero-length to AddDefaultUserSettings, otherwise parse the bytes into an XmlDocument,
' read selected values with getXml, and issue one INSERT per tag. The INSERTs go through the
' shared module-level cmd on the shared conn. Values are placed into a format string after
' EscapeSqlLiteral doubles their quotes. Any exception stops the whole run, is logged together
' with LastReadTag, and makes the function return False; this code does not undo inserts that
' already ran.
Imports DevExpress.XtraEditors
Imports JalraVex
Imports System.ServiceProcess
Imports UnRAR
Imports System.Runtime.InteropServices
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Partial Module mainMod

    ''' <summary>
    ''' Module-wide command object that both migration functions replace with a new SqlCommand for
    ''' each user and dispose at the end of that user's inserts. Because it is Public, other code
    ''' holding a reference to it sees it change as these loops run.
    ''' </summary>
    Public cmd As SqlClient.SqlCommand
#Region "Move XML Data To DB Tables"
    ''' <summary>
    ''' Only read here, by the two error handlers, which add its current value to the log text.
    ''' Whatever code last assigned it decides which tag name the log reports.
    ''' </summary>
    Dim LastReadTag As String
    ''' <summary>
    ''' Makes a value usable inside a single-quoted SQL literal by doubling every apostrophe, so
    ''' "O'Brien" becomes "O''Brien". A Nothing input returns an empty string, so a missing value is
    ''' stored as '' rather than NULL.
    ''' </summary>
    Private Function EscapeSqlLiteral(value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Returns True only if every internal user row was processed without an exception. For a user
    ''' with XML it inserts eight rows: six tags taken from the XML and two fixed profile-panel
    ''' defaults.
    ''' </summary>
    Public Function MoveWebUserXMLtoDB() As Boolean
        Try
            ' The row with USERID 'UR0000' is excluded by the query, so it gets neither migrated
            ' rows nor default settings from this method.
            Dim dt As DataTable = cmdDataTable("SELECT WEBUSERSETTING,USERID FROM USERMASTER WHERE USERID <>'UR0000'")
            Dim xmlDoc As System.Xml.XmlDocument
            Dim SettingValue As String
            ' Template with three quoted placeholders for user, tag and value. Every argument must
            ' already be quote-escaped or free of apostrophes; the fixed literals used below
            ' contain none.
            Dim sq As String = "INSERT INTO USER_SETTINGS (USERID,TAGCODE,CURRENTVALUE) VALUES ('{0}','{1}','{2}')"
            Dim User As String
            Dim Memory As IO.MemoryStream
            Dim Settings As Byte()
            ' The loop runs zero times when the query returns no rows, and the function then
            ' returns True.
            For index As Int16 = 0 To dt.Rows.Count - 1
                ' A NULL or zero-length blob has nothing to parse, so that user receives the Web
                ' default set instead. Continue For skips the XML and INSERT steps for them. A
                ' non-binary column value would make the CType cast throw, which ends the whole
                ' run through the Catch.
                If IsDBNull(dt.Rows(index)("WEBUSERSETTING")) OrElse CType(dt.Rows(index)("WEBUSERSETTING"), Byte()).Length = 0 Then
                    AddDefaultUserSettings(dt.Rows(index)("USERID").ToString, SettingFor.Web)
                    Continue For
                End If
                Settings = dt.Rows(index)("WEBUSERSETTING")
                xmlDoc = New System.Xml.XmlDocument
                ' XmlDocument.Load reads the whole stream, so the stream can be disposed right
                ' after loading. A blob that is not well-formed XML throws here and aborts every
                ' remaining user.
                Memory = New IO.MemoryStream(Settings)
                xmlDoc.Load(Memory)
                Memory.Dispose()
                ' The user id is escaped once here and reused in every INSERT for this user.
                User = EscapeSqlLiteral(dt.Rows(index)("USERID").ToString)
                cmd = New SqlClient.SqlCommand
                ' The command is given the shared connection but never opens it. ExecuteNonQuery
                ' throws unless conn is already open, so callers must open it before calling
                ' either function.
                cmd.Connection = conn
                SettingValue = getXml(xmlDoc, "APPLICATIONCLOSETIME")
                cmd.CommandText = String.Format(sq, User, "WebAppCloseTime", EscapeSqlLiteral(SettingValue))
                cmd.ExecuteNonQuery()

                SettingValue = getXml(xmlDoc, "LEFTPANELWIDTH")
                cmd.CommandText = String.Format(sq, User, "LeftPanelWidth", EscapeSqlLiteral(SettingValue))
                cmd.ExecuteNonQuery()

                ' The idle-logout value depends on SYSIDLE. When SYSIDLE is "1", the stored value
                ' is IDLEINTERVAL; for example, with IDLEINTERVAL 15 the row holds "15". Any other
                ' SYSIDLE, such as "0", is stored as it is. A Nothing result compares unequal to
                ' "1" and is stored as ''.
                SettingValue = getXml(xmlDoc, "SYSIDLE")
                If SettingValue = "1" Then
                    SettingValue = getXml(xmlDoc, "IDLEINTERVAL")
                End If
                cmd.CommandText = String.Format(sq, User, "WebLogOutOnBrowserIdle", EscapeSqlLiteral(SettingValue))
                cmd.ExecuteNonQuery()

                SettingValue = getXml(xmlDoc, "SHOWTASKINNEWPAGE")
                cmd.CommandText = String.Format(sq, User, "ShowTaskInNewTab", EscapeSqlLiteral(SettingValue))
                cmd.ExecuteNonQuery()

                SettingValue = getXml(xmlDoc, "SHOWDOCVIEWER")
                cmd.CommandText = String.Format(sq, User, "WebShowDocumentPreview", EscapeSqlLiteral(SettingValue))
                cmd.ExecuteNonQuery()

                SettingValue = getXml(xmlDoc, "DOCVIEWERWIDTH")
                cmd.CommandText = String.Format(sq, User, "WebDocumentPreviewWidth", EscapeSqlLiteral(SettingValue))
                cmd.ExecuteNonQuery()

                ' These two tags have no source in the XML, so every migrated web user gets the
                ' same fixed values.
                cmd.CommandText = String.Format(sq, User, "WebProfilePanelWidth", "260")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "WebShowProfilePanel", "0")
                cmd.ExecuteNonQuery()

                ' Disposing here releases the per-user command before the next iteration creates a
                ' new one. The shared connection stays open for later users.
                cmd.Dispose()
                Settings = Nothing
            Next
            ' Nothing here checks for existing USER_SETTINGS rows, so running this function a
            ' second time issues the same INSERTs again.
            Return True
        Catch ex As Exception
            ' The log holds the full exception text and the current LastReadTag. Rows already
            ' inserted for earlier users, and for earlier tags of the failing user, are left in
            ' place.
            WriteLogServer("Error in MoveWebUserXMLtoDB:" & vbNewLine & ex.ToString() & vbNewLine & "Last successful Tag: " & LastReadTag)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs the same flow for external users, with two differences. No user is excluded, and
    ''' blankness is judged on EXTWEBUSERSETTING. For a user with XML, only three values come from
    ''' the XML; all the other tags get fixed defaults, so such a user receives a complete settings
    ''' set in one pass.
    ''' </summary>
    Public Function MoveExtUserXMLtoDB() As Boolean
        Try
            Dim dt As DataTable = cmdDataTable("SELECT EXTWEBUSERSETTING,USERID FROM EXTERNALUSER")
            Dim xmlDoc As System.Xml.XmlDocument
            Dim SettingValue As String
            Dim sq As String = "INSERT INTO USER_SETTINGS (USERID,TAGCODE,CURRENTVALUE) VALUES ('{0}','{1}','{2}')"
            Dim User As String
            For index As Int16 = 0 To dt.Rows.Count - 1
                ' External users with no blob get the External default set rather than the Web
                ' one.
                If IsDBNull(dt.Rows(index)("EXTWEBUSERSETTING")) OrElse CType(dt.Rows(index)("EXTWEBUSERSETTING"), Byte()).Length = 0 Then
                    AddDefaultUserSettings(dt.Rows(index)("USERID").ToString, SettingFor.External)
                    Continue For
                End If
                Dim Settings As Byte() = dt.Rows(index)("EXTWEBUSERSETTING")
                xmlDoc = New System.Xml.XmlDocument
                ' This stream is declared inside the loop, unlike the web variant, but it is
                ' likewise disposed as soon as the document has loaded.
                Dim Memory As New IO.MemoryStream(Settings)
                xmlDoc.Load(Memory)
                Memory.Dispose()
                User = EscapeSqlLiteral(dt.Rows(index)("USERID").ToString)
                cmd = New SqlClient.SqlCommand
                cmd.Connection = conn

                ' The web-prefixed tags below are written with fixed values even when the external
                ' user's XML holds related data. LeftPanelWidth, for example, is always "230"
                ' here, while the web migration reads it from the XML.
                cmd.CommandText = String.Format(sq, User, "WebAppCloseTime", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "LeftPanelWidth", "230")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "WebLogOutOnBrowserIdle", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ShowTaskInNewTab", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "WebShowDocumentPreview", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "WebDocumentPreviewWidth", "500")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "WebShowProfilePanel", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "WebProfilePanelWidth", "260")
                cmd.ExecuteNonQuery()

                ' The same SYSIDLE/IDLEINTERVAL choice as the web migration. Here the result is
                ' stored under the Ext-prefixed tag, and the next two XML values also go to
                ' Ext-prefixed tags.
                SettingValue = getXml(xmlDoc, "SYSIDLE")
                If SettingValue = "1" Then
                    SettingValue = getXml(xmlDoc, "IDLEINTERVAL")
                End If
                cmd.CommandText = String.Format(sq, User, "ExtLogOutOnBrowserIdle", EscapeSqlLiteral(SettingValue))
                cmd.ExecuteNonQuery()

                SettingValue = getXml(xmlDoc, "SHOWDOCVIEWER")
                cmd.CommandText = String.Format(sq, User, "ExtShowDocumentPreview", EscapeSqlLiteral(SettingValue))
                cmd.ExecuteNonQuery()

                SettingValue = getXml(xmlDoc, "DOCVIEWERWIDTH")
                cmd.CommandText = String.Format(sq, User, "ExtDocumentPreviewWidth", EscapeSqlLiteral(SettingValue))
                cmd.ExecuteNonQuery()

                ' From here to the end of the loop, every tag is a constant default written
                ' identically for each external user. Empty-string defaults are stored as ''
                ' rather than NULL.
                cmd.CommandText = String.Format(sq, User, "AppCloseTime", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "EnableAppearanceEvenRow", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "EnableAppearanceOddRow", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ShowPDFInMelranexViewer", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ShowImageInMelranexViewer", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "DefaultTheme", "Default Style")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "LogOutOnSystemIdle", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "TempLocation", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "DVMouseWheelMode", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "SmartSearchKey", "None+None")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "DefaultView", "GRIDVIEW")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "PopupDelayTime", "7")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "NotifyPendingCheckInOnExit", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ExitDocvaultOnWindowClose", "0")
                cmd.ExecuteNonQuery()

                ' Several defaults are comma-separated lists stored as a single string value. They
                ' are inserted exactly as written, including the spaces inside some of them, and
                ' any parsing is left to whatever reads USER_SETTINGS.
                cmd.CommandText = String.Format(sq, User, "MainPanelsWidth", "190,190,550")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ShowDocumentNotes", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ShowDocumentTasks", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ShowProfile", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "MainWindowSize", "0,0,0,0,0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ShowBottomPanel", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ShowDocumentPreview", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "RightPanelControlSize", "200,150")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "DefaultCalenderView", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "LeftPanelMode", "My Workspace,Workflow,Documents,Shared Space")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ViewerPageMode", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "PDFViewerWindowSize", "1170,700,50,25,0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ThumbnailPanelMode", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "RightPanelMode", "1,True,True,True")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "SignaturePanelMode", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "PDFEditorWindowSize", "1170,700,50,25,0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "RightPanelModeEditor", "1,True,True,True")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ExtractAttachments", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "AttachmentTypesFilter", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "WordMetaPanelOptions", "1,1,1,1,200,150,300")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "WordMetaPanelMode", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "OPDefaultLocation", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "NavDlgSearchScope", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "NavDlgSearchType", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "OpFolderSearch", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "OpFileSearch", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "OpenFileOnCheckout", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "DefaultFileCheckoutMode", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "CheckoutToMelranexPDFEditor", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "IncludeSubFoldersFilesOnCheckOut", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "CheckOutLocation", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "DisplayCheckoutDialog", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "FileDoubleClickBehavior", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "CreateNewVersion", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "DeleteFile", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "KeepCheckOut", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "IncludeSubFoldersFilesOnCheckIn", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "DefaultExportLocation", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "DeleteDefaultAfterImport", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "DateDefaultAfterImport", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ImportWindowSize", "924,554,341, 156, 190, 340")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "DefaultImportBehaviour", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "DisplayPopupReminders", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "DisplaySystemTrayAlert", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "AutoFileTaskDuration", "7")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "FavoriteTaskUsers", "ALL")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "TaskInSort", "DUEDATE")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "TaskOutSort", "DUEDATE")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "TaskPersonalSort", "DUEDATE")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "FolderSearch", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "FileSearch", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "DigSign_Size", "1075,722,50,25,0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "FilingAreaLeft", "200")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "FilingAreaRight", "200")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "FilingAreaSize", "1044, 726, 140")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "FilingAreaSort", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "SortWFMyWork", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "SortWFPartbyMe", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "SortWFManage", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "gvWF_ColumnsWidth", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "gvWFDetails_ColumnsWidth", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "HTWF_ColumnsWidth", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "HTWFMain_ColumnsWidth", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "dvWFMasterColumnWidth", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "dvWF_DetailedColumnWidth", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "WFHistorySize", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "WFMoreHistorySize", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "WFHistoryColumnsWidth", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ImageEditorSize", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ImageEditorLocation", "")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ImageEditorEDGEFillup", "5,5,5,5")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ImageEditorEDGEFillupClr", "-1")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ScannerSize", "1044,726,0,5,0")
                cmd.ExecuteNonQuery()

                ' Fixed identifiers and codes such as this one are copied literally. Nothing in
                ' this method checks them against other tables.
                cmd.CommandText = String.Format(sq, User, "ScanSettingID", "sc0007")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ScanLeftPanelWidth", "238")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ScanThumbnailSize", "50")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "OCRLang", "ENG")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "WindowsExplorerIntegration", "0")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ScanManualTreeSize", "228,223")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ScanManualProfileSize", "228,130")
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format(sq, User, "ScanManualFileDetailSize", "228,130")
                cmd.ExecuteNonQuery()

                ' The command is disposed before the next user's command is created, as in the web
                ' variant. Clearing Settings drops the reference to this row's byte array.
                cmd.Dispose()
                Settings = Nothing
            Next
            ' True means every external user row was either migrated or handed to
            ' AddDefaultUserSettings without an exception escaping.
            Return True
        Catch ex As Exception
            ' Failure handling matches the web variant: the message names this function and
            ' includes LastReadTag. Partial inserts from the interrupted user and from all earlier
            ' users remain.
            WriteLogServer("Error in MoveExtUserXMLtoDB:" & vbNewLine & ex.ToString() & vbNewLine & "Last successful Tag: " & LastReadTag)
            Return False
        End Try
    End Function

#End Region


End Module
