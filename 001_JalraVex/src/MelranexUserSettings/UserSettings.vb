' Holds one user's settings in two in-memory tables, current values and defaults, which the
' constructor fills once from the USER_SETTINGS rows of the user and of UR0000. TagCode turns a
' UserProperty into the TAGCODE string that GetTagCodeValue and SetTagCodeValue use as the key.
' The typed properties read the same tables through Setting. Every read falls back from the
' current value to the default. Property setters change only the in-memory value, while
' SetTagCodeValue also writes the row.
Imports System.Reflection
Imports GalbeRio

Namespace MelranexUserSettings

    ''' <summary>
    ''' One user's settings, kept in USER_SETTINGS as one row per TAGCODE with a DEFAULTVALUE and a
    ''' CURRENTVALUE. The public properties are settings too (the defaults screen lists them), stored
    ''' under their own names. Booleans are stored as 1 and 0.
    ''' </summary>
    Public Class UserSettings
        Implements IDisposable

        ''' <summary>
        ''' Of these values only Server changes anything here: a load failure then goes to the
        ''' server log, and every other value sends it to the client log.
        ''' </summary>
        Public Enum UseAt
            Client = 0
            Server = 1
            Web = 2
            Desktop = 3
            DMS = 4
            Other = 5
        End Enum

        Public Enum ValueType
            DefaultValue
            CurrentValue
        End Enum

        ''' <summary>
        ''' A member's TAGCODE is the name of the first member declared with its value (spelled as the
        ''' property of that name, if any), so the later names with the same value are other
        ''' spellings of that setting. Some callers pass the
        ''' number (14, 46, 96, 98).
        ''' </summary>
        Public Enum UserProperty
            ''' <summary>
            ''' TagCode spells this value as the property LeftPanelWidth, so its row's TAGCODE is
            ''' "LeftPanelWidth", as are those of its aliases SideTreeWidth and Tag2.
            ''' </summary>
            LEFTPANELWIDTH = 2
            WebLogOutOnBrowserIdle = 3
            ShowTaskInNewTab = 4
            WEBSHOWDOCUMENTPREVIEW = 5
            WebDocumentPreviewWidth = 6
            ExtLogOutOnBrowserIdle = 7
            ExtShowDocumentPreview = 8
            ExtDocumentPreviewWidth = 9
            TempLocation = 10
            CheckOutLocation = 11
            Destination_Folder = 14
            FileNameMRU = 46
            WFAuditLogBounds = 96
            WFAuditLogColumnWidths = 98
            WebShowProfilePanel = 104
            WebProfilePanelWidth = 105
            General_EnableSearchOption = 114
            Tag123 = 123
            Advance_Search_Profile_Value = 200
            ''' <summary>
            ''' Members without a value count up from the one before, so AttachSign is 201 and
            ''' AttachmentsTypes is 202.
            ''' </summary>
            AttachSign
            AttachmentsTypes
            CadworkingFolder
            CopyFrom
            DEFAULTLOCATION
            ''' <summary>
            ''' This alias takes 104, so TagCode gives it WebShowProfilePanel's name. DVLocalDir
            ''' restarts the count at 210; without that it would be 105, the value of
            ''' WebProfilePanelWidth, and would share its row.
            ''' </summary>
            DSSHOWWEBPROFILEPANEL = WebShowProfilePanel
            DVLocalDir = 210
            DVPath
            DefaultLocalFolder
            ExpectedPanelWidth
            FILEPATH
            FileDocDateFromIT
            ITFolderPath
            LOCALWORKFLDR
            LocalCacheLocation
            LocalVaultLocation
            ModifiedFilenameWithPath
            ModifiedFolderSearch
            ModifiedSearchFor
            ModifiedSearchLocation
            ModuleAccessRight
            Msgattachmentasrelation
            OpenVaultWindowSize
            PK_ArchiveAttachment
            Profile_Indexing_Layer
            SEARCH_IN
            SEARCH_IN_FILE_OR_FOLDER
            SaveToMelranexFlag
            ScanDirectory
            ScanSetting
            Server_FolderPath
            SignatureReqNotifyAllUsers
            TASKEDITMODE
            TASKREMINDERLASTTIME
            TEMPFOLDER
            Tag_Code
            TaskPane_Rectangle
            TemporaryLocation
            WFAuditReportBounds
            WFSummaryHistoryDetails
            WFSummaryHistoryMater
            WORKFLOW_INITIATE
            _SetScrollWheelPreference
            eAlert_OnSaving_Email
            scan_man_filedet_size
            scan_man_prof_size
            scan_man_tree_size
            upcSearchFolder
            ''' <summary>
            ''' Each alias from here on shares the value of a member above, so TagCode maps it to
            ''' that member's name. IdleTime, for instance, reads and writes the
            ''' WebLogOutOnBrowserIdle row.
            ''' </summary>
            AutomaticLogoutIfBrowserIsIdle = WebLogOutOnBrowserIdle
            IdleTime = WebLogOutOnBrowserIdle
            OpenTklInNewBrowserTab = ShowTaskInNewTab
            ShowDocViewer = WebShowDocumentPreview
            DocViewerWidth = WebDocumentPreviewWidth
            DOCPREVIEWWIDTH = WebDocumentPreviewWidth
            ShowDocumentPreview = ExtShowDocumentPreview
            ShowSidePane = WebShowProfilePanel
            SideTreeWidth = LEFTPANELWIDTH
            Tag2 = LEFTPANELWIDTH
            Tag3 = WebLogOutOnBrowserIdle
            Tag4 = ShowTaskInNewTab
            Tag5 = WebShowDocumentPreview
            Tag6 = WebDocumentPreviewWidth
            Tag104 = WebShowProfilePanel
            Tag105 = WebProfilePanelWidth
            Tag114 = General_EnableSearchOption
            wsOpenvault = OpenVaultWindowSize
        End Enum

        Private ReadOnly _UserID As String
        Private ReadOnly _UseAt As UseAt
        ''' <summary>
        ''' Both tables are keyed by TAGCODE without regard to case, so "LEFTPANELWIDTH" and
        ''' "LeftPanelWidth" are one entry. A key present with Nothing means the user has a row but
        ''' no current value in it.
        ''' </summary>
        Private ReadOnly htCurrent As New Hashtable(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly htDefault As New Hashtable(StringComparer.OrdinalIgnoreCase)

        ''' <summary>Loads the user's current values; a value the user has none of falls back to his default, else to the
        ''' defaults user UR0000's (the rows a new user gets hold no values).</summary>
        Public Sub New(ByVal UserID As String, ByVal ControlUseAt As UseAt)
            _UserID = UserID
            _UseAt = ControlUseAt
            Try
                ' UR0000's rows come first, so a non-null DEFAULTVALUE in the user's own row
                ' overwrites UR0000's default for the same tag. Current values come only from the
                ' user's rows. For example, UR0000 holding a TempLocation default "X" and the
                ' user's row holding two nulls leave htDefault at "X" and htCurrent with an empty
                ' entry.
                For Each dr As DataRow In QueryTable("SELECT USERID,TAGCODE,DEFAULTVALUE,CURRENTVALUE FROM USER_SETTINGS WHERE USERID IN (@USERID,'UR0000') ORDER BY CASE WHEN USERID='UR0000' THEN 0 ELSE 1 END", "USERID", UserID).Rows
                    If Not IsDBNull(dr("DEFAULTVALUE")) Then htDefault(CStr(dr("TAGCODE")).Trim) = dr("DEFAULTVALUE")
                    If CStr(dr("USERID")).Trim = UserID Then htCurrent(CStr(dr("TAGCODE")).Trim) = If(IsDBNull(dr("CURRENTVALUE")), Nothing, dr("CURRENTVALUE"))
                Next
            Catch ex As Exception
                ' A failure keeps the rows read so far and is logged, not thrown, so the object
                ' still works with partial values.
                WriteLogError(If(ControlUseAt = UseAt.Server, LogLocation.Server, LogLocation.Client), ex)
            End Try
        End Sub

        Public Shared Function TagCode(ByVal prop As UserProperty) As String
            ' The walk returns at the first field whose value matches. If a public property has
            ' that name in any case, its spelling is used: WEBSHOWDOCUMENTPREVIEW becomes
            ' "WebShowDocumentPreview".
            For Each f As FieldInfo In GetType(UserProperty).GetFields(BindingFlags.Public Or BindingFlags.Static)
                If CInt(f.GetValue(Nothing)) = CInt(prop) Then
                    Dim p As PropertyInfo = GetType(UserSettings).GetProperty(f.Name, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                    Return If(p Is Nothing, f.Name, p.Name)
                End If
            Next
            ' A number that no member carries is used as its own text, so a UserProperty of 1
            ' gives the tag "1".
            Return CInt(prop).ToString
        End Function

        ''' <summary>Puts the default or the current values into the values the properties show.</summary>
        Public Sub GetAllSettings(ByVal type As ValueType)
            ' Copying the defaults over the current values changes only the in-memory tables;
            ' nothing is written back to USER_SETTINGS.
            If type = ValueType.DefaultValue Then
                For Each key As String In htDefault.Keys
                    htCurrent(key) = htDefault(key)
                Next
            End If
        End Sub

        Public Function GetTagCodeValue(ByVal prop As UserProperty, Optional ByVal DefaultValue As Object = Nothing) As Object
            ' This case is answered without reading the tables, so a stored ModuleAccessRight row
            ' is never returned.
            If prop = UserProperty.ModuleAccessRight Then
                ' The modules of the web client's tree the user may open: the workspace and the documents, and the
                ' workflows where the edition has them (GalbeRio's ShowWorkFlow).
                Dim ht As New Hashtable
                ht("My Workspace") = True
                ht("Documents") = True
                ht("Workflow") = ShowWorkFlow
                Return ht
            End If
            Dim strTag As String = TagCode(prop)
            ' The order is a non-Nothing current value, then the default, then the caller's
            ' DefaultValue. An empty string still counts as a value and is returned as it is.
            If htCurrent.ContainsKey(strTag) AndAlso htCurrent(strTag) IsNot Nothing Then Return htCurrent(strTag)
            If htDefault(strTag) IsNot Nothing Then Return htDefault(strTag)
            Return DefaultValue
        End Function

        Public Sub SetTagCodeValue(ByVal prop As UserProperty, ByVal value As Object)
            ' Writes for the user this object was built for, under the spelled tag name.
            SetTagCodeValue(_UserID, TagCode(prop), value)
        End Sub

        ''' <summary>
        ''' Stores a value for any user; for the defaults user UR0000 it is the DEFAULTVALUE, for
        ''' the others the CURRENTVALUE. A tag the user has no row for gets one.
        ''' </summary>
        Public Sub SetTagCodeValue(ByVal UserID As String, ByVal TagCode As String, ByVal value As Object)
            ' Booleans become "1" or "0" so that the typed getters read them back through Val.
            ' Nothing stays Nothing and is written as NULL. Any other value goes through ToString.
            Dim strValue As String = If(TypeOf value Is Boolean, If(CBool(value), "1", "0"), If(value Is Nothing, Nothing, value.ToString))
            ' Other users fall back to UR0000's defaults, so writing for UR0000 changes
            ' DEFAULTVALUE.
            Dim strColumn As String = If(UserID = "UR0000", "DEFAULTVALUE", "CURRENTVALUE")
            ' The in-memory tables change only when writing for this object's own user. Writing
            ' for any other user leaves them as they were.
            If UserID = _UserID Then
                htCurrent(TagCode) = strValue
                If UserID = "UR0000" Then htDefault(TagCode) = strValue
            End If
            ' The code checks for the row, then updates or inserts. The INSERT names only the one
            ' value column and leaves the other out.
            If QueryTable("SELECT 1 FROM USER_SETTINGS WHERE USERID=@USERID AND TAGCODE=@TAGCODE", "USERID", UserID, "TAGCODE", TagCode).Rows.Count > 0 Then
                Execute("UPDATE USER_SETTINGS SET " & strColumn & "=@VALUE WHERE USERID=@USERID AND TAGCODE=@TAGCODE", "VALUE", strValue, "USERID", UserID, "TAGCODE", TagCode)
            Else
                Execute("INSERT INTO USER_SETTINGS (USERID,TAGCODE," & strColumn & ") VALUES (@USERID,@TAGCODE,@VALUE)", "USERID", UserID, "TAGCODE", TagCode, "VALUE", strValue)
            End If
        End Sub

        ''' <summary>
        ''' Returns the current value when it is not Nothing, otherwise the default. The &amp; ""
        ''' turns Nothing into an empty string, so the typed getters never receive Nothing.
        ''' </summary>
        Private Function Setting(ByVal strTag As String) As String
            Return CStr(If(htCurrent(strTag), htDefault(strTag)) & "")
        End Function

        Public Property WebLogOutOnBrowserIdle As Integer
            Get
                ' Val reads the leading number and gives 0 for empty or non-numeric text, so an
                ' unset value reads as 0 and "15 min" reads as 15.
                Return CInt(Val(Setting("WebLogOutOnBrowserIdle")))
            End Get
            Set(value As Integer)
                ' Setters change only the in-memory value. Nothing reaches USER_SETTINGS unless
                ' SetTagCodeValue is called.
                htCurrent("WebLogOutOnBrowserIdle") = CStr(value)
            End Set
        End Property

        Public Property ExtLogOutOnBrowserIdle As Integer
            Get
                Return CInt(Val(Setting("ExtLogOutOnBrowserIdle")))
            End Get
            Set(value As Integer)
                htCurrent("ExtLogOutOnBrowserIdle") = CStr(value)
            End Set
        End Property

        Public Property ShowTaskInNewTab As Boolean
            Get
                ' A stored "1" reads True, and "0" or empty reads False. A stored "True" also
                ' reads False, because Val gives 0 for it.
                Return Val(Setting("ShowTaskInNewTab")) <> 0
            End Get
            Set(value As Boolean)
                htCurrent("ShowTaskInNewTab") = If(value, "1", "0")
            End Set
        End Property

        Public Property WebShowDocumentPreview As Boolean
            Get
                Return Val(Setting("WebShowDocumentPreview")) <> 0
            End Get
            Set(value As Boolean)
                htCurrent("WebShowDocumentPreview") = If(value, "1", "0")
            End Set
        End Property

        Public Property ExtShowDocumentPreview As Boolean
            Get
                Return Val(Setting("ExtShowDocumentPreview")) <> 0
            End Get
            Set(value As Boolean)
                htCurrent("ExtShowDocumentPreview") = If(value, "1", "0")
            End Set
        End Property

        Public Property WebShowProfilePanel As Boolean
            Get
                Return Val(Setting("WebShowProfilePanel")) <> 0
            End Get
            Set(value As Boolean)
                htCurrent("WebShowProfilePanel") = If(value, "1", "0")
            End Set
        End Property

        Public Property WebDocumentPreviewWidth As Integer
            Get
                Return CInt(Val(Setting("WebDocumentPreviewWidth")))
            End Get
            Set(value As Integer)
                htCurrent("WebDocumentPreviewWidth") = CStr(value)
            End Set
        End Property

        Public Property ExtDocumentPreviewWidth As Integer
            Get
                Return CInt(Val(Setting("ExtDocumentPreviewWidth")))
            End Get
            Set(value As Integer)
                htCurrent("ExtDocumentPreviewWidth") = CStr(value)
            End Set
        End Property

        Public Property WebProfilePanelWidth As Integer
            Get
                Return CInt(Val(Setting("WebProfilePanelWidth")))
            End Get
            Set(value As Integer)
                htCurrent("WebProfilePanelWidth") = CStr(value)
            End Set
        End Property

        Public Property LeftPanelWidth As String
            Get
                ' The value is kept as text, unlike the other widths. With neither a current value
                ' nor a default it returns an empty string.
                Return Setting("LeftPanelWidth")
            End Get
            Set(value As String)
                htCurrent("LeftPanelWidth") = value
            End Set
        End Property

        Public Property TempLocation As String
            Get
                Return Setting("TempLocation")
            End Get
            Set(value As String)
                htCurrent("TempLocation") = value
            End Set
        End Property

        Public Property CheckOutLocation As String
            Get
                Return Setting("CheckOutLocation")
            End Get
            Set(value As String)
                htCurrent("CheckOutLocation") = value
            End Set
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
