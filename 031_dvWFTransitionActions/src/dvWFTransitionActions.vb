' Hosts an editable DevExpress grid of fourteen workflow transition actions, one row per
' ActionType. Each row's TOVALUE cell shows a readable target, and TOVALUE1 to TOVALUE3 hold the
' stored form. ConnectionString must be set before PopulateControl, which loads lookup lists from
' the database, builds the per-action editors, fills dtAction and binds it sorted by ACTIONCODE so
' that each row handle equals its enum value. SetActionValue loads saved settings into rows
' through those fixed handles. The editor button handlers open picker dialogs and write both
' display and stored values back, and GetItemDetails hands a row to the caller. Every event
' handler catches its own exceptions and logs them to the client or server log chosen by
' ControlUseAt.
Imports System.Reflection
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Drawing
Imports DevExpress.XtraEditors.ViewInfo
Imports OpenVault
Imports GalbeRio.ModMain
Public Class dvWFTransitionActions
    ''' <summary>
    ''' Backing table for the grid, with one row per ActionType, built in PopulateControl with FLG,
    ''' ACTIONCODE, ACTIONNAME and four loosely typed value columns. TOVALUE is the visible text and
    ''' TOVALUE1 holds the stored id, path or id list. TOVALUE2 and TOVALUE3 carry data only in the
    ''' SetIndex row, for raw values and display values; every other row keeps them at DBNull.
    ''' </summary>
    Dim dtAction As New DataTable
#Region "Properties"
    ''' <summary>
    ''' Relation picker dialog, created anew on each browse in repRelateTo_ButtonPressed and
    ''' disposed once it closes.
    ''' </summary>
    Private WithEvents objOpenVault As OpenVault.frmOpenvault
    ''' <summary>
    ''' Editors for the TOVALUE cell, one per kind of action; CustomRowCellEdit picks among them by
    ''' the row's ACTIONCODE. The ones declared without New (repFlag, repSection) are only created
    ''' in PopulateControl, so they are Nothing until it runs.
    ''' </summary>
    Private WithEvents repFlag As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Private WithEvents repDocNotes As New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    ''' <summary>
    ''' The four location editors repCopy, repMove, repLinkTo and repExportTo share one
    ''' ButtonPressed handler, which tells them apart by the Tag that PopulateControl sets.
    ''' </summary>
    Private WithEvents repCopy As New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Private WithEvents repMove As New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Private WithEvents repIndex As New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Private WithEvents repSection As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Private WithEvents repLinkTo As New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Private WithEvents repRelateTo As New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Private WithEvents repSecTemp As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Private WithEvents repExportTo As New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Private WithEvents repDesc As New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Private WithEvents repConvertToPdf As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Private WithEvents repRename As New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Private WithEvents repEmailTemplate As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    ''' <summary>
    ''' The numeric values, MoveFile = 0 up to SetLink = 13, double as grid row handles. The grid is
    ''' sorted by ACTIONCODE, so row handle n is the action with value n. SetActionValue,
    ''' GetItemDetails and the button handlers all rely on this, so reordering or inserting members
    ''' shifts every hard-coded handle.
    ''' </summary>
    Public Enum ActionType
        MoveFile
        SetIndex
        SetExportTo
        ConvertToPdf
        SetFlag
        SetSecurity
        RenameFile
        CopyFile
        EmailTemplate
        SetDescription
        SetDocNotes
        SetSection
        SetRelation
        SetLink
    End Enum
    ''' <summary>
    ''' Setting this chooses the log target used by every catch block and the icon loaded into
    ''' newImage: AppIconClient.ico for Client, AppIcon.ico for Server. Any other value leaves
    ''' newImage untouched.
    ''' </summary>
    Public Property ControlUseAt() As UseAt
        Set(value As UseAt)
            _controlUseAt = value
            If _controlUseAt = UseAt.Client Then
                ' GetManifestResourceStream with a Type scopes the resource name by mainModule's
                ' namespace within the executing assembly.
                newImage = New Icon(Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(mainModule), "AppIconClient.ico"))
            ElseIf ControlUseAt = UseAt.Server Then
                newImage = New Icon(Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(mainModule), "AppIcon.ico"))
            End If
        End Set
        Get
            Return _controlUseAt
        End Get
    End Property
    Private _ConString As String = "" 'Stores Connection String Value  
    ''' <summary>
    ''' Assigning opens the database at once through OpenConnection, so this must be set before
    ''' PopulateControl or any query. An empty string keeps whatever connection already exists.
    ''' </summary>
    Public Property ConnectionString() As String
        Set(ByVal Value As String)
            _ConString = Value
            OpenConnection(Value) 'Open Database Connection
        End Set
        Get
            Return _ConString 'Returns Connection String Value
        End Get
    End Property

    Private _UserId As String 'Stores User Id
    Public Property UserID() As String
        Set(ByVal Value As String)
            _UserId = Value
        End Set
        Get
            Return _UserId 'Returns User Id
        End Get
    End Property

    ''' <summary>
    ''' Queries SERVERSETTINGS on every read, so each use costs a database round trip. The relation
    ''' picker strips this name from paths, and the location dialogs receive it as their root.
    ''' </summary>
    Public ReadOnly Property DVRootNodeName() As String
        Get
            '---- Gets the Root Node Name
            Return objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='ROOTNODE'", False)
        End Get
    End Property
    ''' <summary>
    ''' Replaces the shared objDB connection by closing the old one first and then building a new
    ''' one from the given string. An empty string does nothing, so objDB stays as it was, possibly
    ''' Nothing.
    ''' </summary>
    Private Sub OpenConnection(ConnectionString As String)
        Try
            If ConnectionString <> "" Then
                CloseConnection()
                objDB = New DBOperation.clsSQLDBOperation(ConnectionString) 'Open Connection with the database
            End If
        Catch ex As Exception
            ' Failures are logged and never rethrown, and the log location follows ControlUseAt.
            ' If ControlUseAt is neither Client nor Server, the exception is dropped without a
            ' trace. Every catch block in this class follows this same pattern.
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub CloseConnection()
        ' Closes the Database Connection
        Try
            ' The guard lets the first OpenConnection pass when no connection exists yet. Clearing
            ' objDB means that a failed reopen leaves Nothing rather than the closed connection.
            If objDB IsNot Nothing Then
                objDB.closeConnection()  'Closes the Database Connection
                objDB = Nothing
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private _PropertyList As String
    ''' <summary>
    ''' Comma-separated ids. GenerateMenu matches them against PROFILEPROPERTIES.PROFILEID to limit
    ''' the rename tokens, and the copy/move/link browse passes them on as a quoted list such as
    ''' 'P1','P2'. Nothing or an empty string means no filter.
    ''' </summary>
    Public Property PropertyList() As String
        Set(ByVal Value As String)
            _PropertyList = Value
        End Set
        Get
            Return _PropertyList
        End Get
    End Property
#End Region

#Region "Populate Control and Set Resources"
    ''' <summary>
    ''' Builds every editor, fills dtAction and binds the grid, so ConnectionString has to be set
    ''' first. dtAction starts with no columns and the Add calls below assume that, so a second call
    ''' would throw on the duplicate column names and only log it.
    ''' </summary>
    Public Sub PopulateControl()
        Try
            ' Reconnects using the stored string; this closes and recreates objDB even if the
            ' ConnectionString setter has just opened it.
            OpenConnection(ConnectionString)
            '**********************************************RepositoryItemImageComboBox START
            repFlag = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
            ' Flag images come from the ImgFlag image list, and each item's image index is its
            ' FLAGIMAGEID.
            repFlag.SmallImages = ImgFlag
            Dim dtFlag As New DataTable

            dtFlag = objDB.cmdDataTable("SELECT FLAGID,FLGNAME,FLAGIMAGEID  FROM FLAGMASTER ORDER BY UPPER(FLGNAME)")
            ' Two fixed items come before the database flags. The blank item has value 0, matching
            ' the SetFlag row's default TOVALUE, and the ClearFlag item has value -1. Real flags
            ' use FLAGID as their value.
            repFlag.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 0, -1)})
            repFlag.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(My.Resources.ClearFlag, -1, -1)})
            ' Items keep the query's order, which is flag name compared case-insensitively through
            ' UPPER.
            For inC As Integer = 0 To dtFlag.Rows.Count - 1
                repFlag.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(dtFlag.Rows(inC).Item("FLGNAME"), dtFlag.Rows(inC).Item("FLAGID"), dtFlag.Rows(inC).Item("FLAGIMAGEID"))})
            Next
            '**********************************************RepositoryItemImageComboBox END

            '**********************************************RepositoryItemMemoEdit START
            repDocNotes.LinesCount = 2
            repDocNotes.ScrollBars = ScrollBars.Vertical
            '**********************************************RepositoryItemMemoEdit END

            '**********************************************repCopy START
            repCopy.ReadOnly = True
            ' Tags C, M, E and L route the shared repCopy_ButtonPressed handler to rows 7, 0, 2
            ' and 13.
            repCopy.Tag = "C"
            repCopy.Buttons(0).ToolTip = My.Resources.BrowseLocation
            ' The added Combo-kind button acts as the clear button. The handlers test the button
            ' kind, not its index, to tell clearing from browsing.
            repCopy.Buttons.Add(New DevExpress.XtraEditors.Controls.EditorButton(ButtonPredefines.Combo, My.Resources.ClearLocation))
            '**********************************************repCopy END

            '**********************************************repMove START
            repMove.ReadOnly = True
            repMove.Tag = "M"
            repMove.Buttons(0).ToolTip = My.Resources.BrowseLocation
            repMove.Buttons.Add(New DevExpress.XtraEditors.Controls.EditorButton(ButtonPredefines.Combo, My.Resources.ClearLocation))
            '**********************************************repMove End


            '**********************************************repExportTo START
            repExportTo.ReadOnly = True
            repExportTo.Tag = "E"
            repExportTo.Buttons(0).ToolTip = My.Resources.BrowseLocation
            repExportTo.Buttons.Add(New DevExpress.XtraEditors.Controls.EditorButton(ButtonPredefines.Combo, My.Resources.ClearLocation))
            '**********************************************repExportTo END

            '**********************************************Index START
            repIndex.ReadOnly = True
            ' repIndex has no Tag because it has its own ButtonClick handler.
            repIndex.Buttons(0).ToolTip = My.Resources.ActIndex

            repIndex.Buttons.Add(New DevExpress.XtraEditors.Controls.EditorButton(ButtonPredefines.Combo, My.Resources.ClearIndexes))

            '**********************************************repIndex END

            '**********************************************Section START
            repSection = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
            ' A combo box rather than a fixed list, so free text up to 240 characters is accepted
            ' beside the listed sections. The first entry is the ClearSection resource text.
            repSection.MaxLength = 240
            repSection.Items.Add(My.Resources.ClearSection)
            Dim dtSection As New DataTable
            ' DISTINCT keeps each section name once even when several SECTION rows share it.
            dtSection = objDB.cmdDataTable("SELECT DISTINCT SECTIONNAME  FROM SECTION ORDER BY SECTIONNAME")
            For inC As Int16 = 0 To dtSection.Rows.Count - 1
                repSection.Items.Add(dtSection.Rows(inC).Item("SECTIONNAME"))
            Next
            '**********************************************Section END

            '**********************************************repSecTemp START
            Dim dtSecTemp As New DataTable
            ' Only security ('SE') templates flagged USERTEMPLATE = 1 are listed. The Enterprise
            ' edition also offers template SE00000000, which the other query excludes.
            If blnEnterpriseEdition Then
                dtSecTemp = objDB.cmdDataTable("SELECT TEMPLATEID,TEMPNAME,TEMPDESC AS DESCRIPTION  FROM TEMPLATEMASTER WHERE TEMPTYPE = 'SE' AND  USERTEMPLATE = 1")
            Else
                dtSecTemp = objDB.cmdDataTable("SELECT TEMPLATEID,TEMPNAME,TEMPDESC AS DESCRIPTION  FROM TEMPLATEMASTER WHERE TEMPTYPE = 'SE' AND  USERTEMPLATE = 1 AND TEMPLATEID<>'SE00000000'")
            End If

            ' Two rows are placed ahead of the templates. The blank row at index 0 matches the
            ' SetSecurity row's default empty TOVALUE. The row at index 1 has the literal id
            ' <<CLEAR>>, so choosing it stores a value that differs from leaving the cell empty.
            Dim drTemp As DataRow
            drTemp = dtSecTemp.NewRow
            drTemp.Item(0) = ""
            drTemp.Item(1) = ""
            drTemp.Item(2) = ""
            dtSecTemp.Rows.InsertAt(drTemp, 0)

            drTemp = dtSecTemp.NewRow
            drTemp.Item(0) = "<<CLEAR>>"
            drTemp.Item(1) = My.Resources.ClearSecurity
            drTemp.Item(2) = My.Resources.ClearSecurityDesc
            dtSecTemp.Rows.InsertAt(drTemp, 1)

            repSecTemp.NullText = ""
            repSecTemp.Columns.Clear()
            repSecTemp.DataSource = dtSecTemp

            ' Lookup columns follow the query's column order: TEMPLATEID is hidden and used as the
            ' stored value, TEMPNAME is what the cell shows, and DESCRIPTION is shown in the
            ' drop-down.
            repSecTemp.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dtSecTemp.Columns(0).ToString))
            repSecTemp.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dtSecTemp.Columns(1).ToString))
            repSecTemp.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dtSecTemp.Columns(2).ToString))

            repSecTemp.DisplayMember = dtSecTemp.Columns(1).ToString
            repSecTemp.ValueMember = dtSecTemp.Columns(0).ToString

            repSecTemp.Columns(0).Caption = "ID"
            repSecTemp.Columns(1).Caption = My.Resources.Cap_Security
            repSecTemp.Columns(2).Caption = My.Resources.Cap_Description
            repSecTemp.Columns(0).Visible = False
            '**********************************************repSecTemp END

            '**********************************************repLinkTo START
            repLinkTo.ReadOnly = True
            ' Link targets reuse the copy/move pattern: read-only text plus a browse button and a
            ' clear button.
            repLinkTo.Tag = "L"
            repLinkTo.Buttons(0).ToolTip = My.Resources.BrowseLocation
            repLinkTo.Buttons.Add(New DevExpress.XtraEditors.Controls.EditorButton(ButtonPredefines.Combo, My.Resources.ClearLocation))
            '**********************************************repLinkTo End

            '**********************************************repRelateTo START
            repRelateTo.ReadOnly = True
            repRelateTo.Tag = "R"
            repRelateTo.Buttons(0).ToolTip = My.Resources.BrowseLocation
            repRelateTo.Buttons.Add(New DevExpress.XtraEditors.Controls.EditorButton(ButtonPredefines.Combo, My.Resources.ClearLocation))
            '**********************************************repRelateTo End

            '**********************************************repRename START
            repRename.Tag = "RENAME"
            repRename.Buttons(0).ToolTip = My.Resources.SetDynamicValue
            repRename.Buttons(0).Kind = ButtonPredefines.Glyph
            repRename.Buttons.Add(New DevExpress.XtraEditors.Controls.EditorButton(ButtonPredefines.Combo, My.Resources.ClearValue))
            '**********************************************repRename END

            '**********************************************EmailTemplate START
            Dim dtEmail As New DataTable
            ' Template EM00000011 is left out of the choices, and a blank row inserted at index 0
            ' lets the cell stay empty.
            dtEmail = objDB.cmdDataTable("SELECT ID,NAME FROM ET_EMAILTEMPLATE_MASTER WHERE ID<>'EM00000011'")

            Dim drEmail As DataRow

            drEmail = dtEmail.NewRow
            drEmail.Item(0) = ""
            drEmail.Item(1) = ""

            dtEmail.Rows.InsertAt(drEmail, 0)

            repEmailTemplate.NullText = ""
            repEmailTemplate.Columns.Clear()
            repEmailTemplate.DataSource = dtEmail

            repEmailTemplate.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dtEmail.Columns(0).ToString))
            repEmailTemplate.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dtEmail.Columns(1).ToString))

            ' The cell shows NAME and stores ID, with the ID column hidden in the drop-down.
            repEmailTemplate.DisplayMember = dtEmail.Columns(1).ToString
            repEmailTemplate.ValueMember = dtEmail.Columns(0).ToString

            repEmailTemplate.Columns(0).Caption = "ID"
            repEmailTemplate.Columns(1).Caption = My.Resources.Cap_EmailTemplate
            repEmailTemplate.Columns(0).Visible = False
            '**********************************************EmailTemplate END

            '**********************************************repDesc START
            repDesc.MaxLength = 499
            '**********************************************repDesc END

            repConvertToPdf.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked
            repConvertToPdf.GlyphAlignment = DevExpress.Utils.HorzAlignment.Near
            ' The check box shows no caption. ConvertToPdf's default TOVALUE is False, and a null
            ' value still draws unchecked because NullStyle is Unchecked.
            repConvertToPdf.Caption = ""
            ' Registering the editors with the grid lets CustomRowCellEdit hand them out to
            ' individual cells.
            gdAction.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {repFlag, repCopy, repMove, repIndex, repDocNotes, repSection, repSecTemp, repLinkTo, repRelateTo, repExportTo, repRename, repEmailTemplate, repDesc, repConvertToPdf})
            gvAction.Appearance.Row.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            ' The value columns are typed Object because, depending on the row, the cells hold a
            ' flag id, a Boolean for PDF conversion, or strings.
            dtAction.Columns.Add("FLG", Type.GetType("System.Boolean"))
            dtAction.Columns.Add("ACTIONCODE", Type.GetType("System.Int32"))
            dtAction.Columns.Add("ACTIONNAME", Type.GetType("System.String"))
            dtAction.Columns.Add("TOVALUE", Type.GetType("System.Object"))
            dtAction.Columns.Add("TOVALUE1", Type.GetType("System.Object"))
            dtAction.Columns.Add("TOVALUE2", Type.GetType("System.Object"))
            dtAction.Columns.Add("TOVALUE3", Type.GetType("System.Object"))
            Dim drAction As DataRow
            'Action Data(SetFlag)
            drAction = dtAction.NewRow
            drAction.Item("FLG") = False
            drAction.Item("ACTIONCODE") = ActionType.SetFlag
            drAction.Item("ACTIONNAME") = My.Resources.ActSetFlag
            ' 0 selects the blank flag item added to repFlag.
            drAction.Item("TOVALUE") = 0
            drAction.Item("TOVALUE1") = DBNull.Value
            drAction.Item("TOVALUE2") = DBNull.Value
            drAction.Item("TOVALUE3") = DBNull.Value
            dtAction.Rows.Add(drAction)
            'Action Data(CopyLocation)
            drAction = dtAction.NewRow
            drAction.Item("FLG") = False
            drAction.Item("ACTIONCODE") = ActionType.CopyFile
            drAction.Item("ACTIONNAME") = My.Resources.ActCopyLoc
            drAction.Item("TOVALUE") = ""
            drAction.Item("TOVALUE1") = DBNull.Value
            drAction.Item("TOVALUE2") = DBNull.Value
            drAction.Item("TOVALUE3") = DBNull.Value
            dtAction.Rows.Add(drAction)
            'Action Data(MoveLocation)
            drAction = dtAction.NewRow
            drAction.Item("FLG") = False
            drAction.Item("ACTIONCODE") = ActionType.MoveFile
            drAction.Item("ACTIONNAME") = My.Resources.ActMoveLoc
            drAction.Item("TOVALUE") = ""
            drAction.Item("TOVALUE1") = DBNull.Value
            drAction.Item("TOVALUE2") = DBNull.Value
            drAction.Item("TOVALUE3") = DBNull.Value
            dtAction.Rows.Add(drAction)
            'Action Data(ExportTo)
            drAction = dtAction.NewRow
            drAction.Item("FLG") = False
            drAction.Item("ACTIONCODE") = ActionType.SetExportTo
            drAction.Item("ACTIONNAME") = My.Resources.ActExportTo
            drAction.Item("TOVALUE") = ""
            drAction.Item("TOVALUE1") = DBNull.Value
            drAction.Item("TOVALUE2") = DBNull.Value
            drAction.Item("TOVALUE3") = DBNull.Value
            dtAction.Rows.Add(drAction)
            'Action Data(DocumentNotes)
            drAction = dtAction.NewRow
            drAction.Item("FLG") = False
            drAction.Item("ACTIONCODE") = ActionType.SetDocNotes
            drAction.Item("ACTIONNAME") = My.Resources.ActDocNotes
            drAction.Item("TOVALUE") = ""
            drAction.Item("TOVALUE1") = DBNull.Value
            drAction.Item("TOVALUE2") = DBNull.Value
            drAction.Item("TOVALUE3") = DBNull.Value
            dtAction.Rows.Add(drAction)
            'Action Data(SetIndex)
            drAction = dtAction.NewRow
            drAction.Item("FLG") = False
            drAction.Item("ACTIONCODE") = ActionType.SetIndex
            drAction.Item("ACTIONNAME") = My.Resources.ActIndex
            drAction.Item("TOVALUE") = ""
            drAction.Item("TOVALUE1") = DBNull.Value
            drAction.Item("TOVALUE2") = DBNull.Value
            drAction.Item("TOVALUE3") = DBNull.Value
            dtAction.Rows.Add(drAction)
            'Action Data(Section)
            drAction = dtAction.NewRow
            drAction.Item("FLG") = False
            drAction.Item("ACTIONCODE") = ActionType.SetSection
            drAction.Item("ACTIONNAME") = My.Resources.ActSection
            drAction.Item("TOVALUE") = ""
            drAction.Item("TOVALUE1") = DBNull.Value
            drAction.Item("TOVALUE2") = DBNull.Value
            drAction.Item("TOVALUE3") = DBNull.Value
            dtAction.Rows.Add(drAction)
            'Action Data(SetSecurity)
            drAction = dtAction.NewRow
            drAction.Item("FLG") = False
            drAction.Item("ACTIONCODE") = ActionType.SetSecurity
            drAction.Item("ACTIONNAME") = My.Resources.ActSecTemp
            drAction.Item("TOVALUE") = ""
            drAction.Item("TOVALUE1") = DBNull.Value
            drAction.Item("TOVALUE2") = DBNull.Value
            drAction.Item("TOVALUE3") = DBNull.Value
            dtAction.Rows.Add(drAction)
            'Action Data(LinkTo)
            drAction = dtAction.NewRow
            drAction.Item("FLG") = False
            drAction.Item("ACTIONCODE") = ActionType.SetLink
            drAction.Item("ACTIONNAME") = My.Resources.ActLinkLoc
            drAction.Item("TOVALUE") = ""
            drAction.Item("TOVALUE1") = DBNull.Value
            drAction.Item("TOVALUE2") = DBNull.Value
            drAction.Item("TOVALUE3") = DBNull.Value
            dtAction.Rows.Add(drAction)
            'Action Data(RelationTo)
            drAction = dtAction.NewRow
            drAction.Item("FLG") = False
            drAction.Item("ACTIONCODE") = ActionType.SetRelation
            drAction.Item("ACTIONNAME") = My.Resources.ActRelationTo
            drAction.Item("TOVALUE") = ""
            drAction.Item("TOVALUE1") = DBNull.Value
            drAction.Item("TOVALUE2") = DBNull.Value
            drAction.Item("TOVALUE3") = DBNull.Value
            dtAction.Rows.Add(drAction)
            'Action Data(Rename)
            drAction = dtAction.NewRow
            drAction.Item("FLG") = False
            drAction.Item("ACTIONCODE") = ActionType.RenameFile
            drAction.Item("ACTIONNAME") = My.Resources.ActRename
            drAction.Item("TOVALUE") = ""
            drAction.Item("TOVALUE1") = DBNull.Value
            drAction.Item("TOVALUE2") = DBNull.Value
            drAction.Item("TOVALUE3") = DBNull.Value
            dtAction.Rows.Add(drAction)
            'Action Data(EmailTemplate)
            drAction = dtAction.NewRow
            drAction.Item("FLG") = False
            drAction.Item("ACTIONCODE") = ActionType.EmailTemplate
            drAction.Item("ACTIONNAME") = My.Resources.ActEmailTemplate
            drAction.Item("TOVALUE") = ""
            drAction.Item("TOVALUE1") = DBNull.Value
            drAction.Item("TOVALUE2") = DBNull.Value
            drAction.Item("TOVALUE3") = DBNull.Value
            dtAction.Rows.Add(drAction)
            'Action Data(Description)
            drAction = dtAction.NewRow
            drAction.Item("FLG") = False
            drAction.Item("ACTIONCODE") = ActionType.SetDescription
            drAction.Item("ACTIONNAME") = My.Resources.ActDesc
            drAction.Item("TOVALUE") = ""
            drAction.Item("TOVALUE1") = DBNull.Value
            drAction.Item("TOVALUE2") = DBNull.Value
            drAction.Item("TOVALUE3") = DBNull.Value
            dtAction.Rows.Add(drAction)
            'Action Data(ConvertToPdf)
            drAction = dtAction.NewRow
            drAction.Item("FLG") = False
            drAction.Item("ACTIONCODE") = ActionType.ConvertToPdf
            drAction.Item("ACTIONNAME") = My.Resources.ActConvertToPDF
            ' ConvertToPdf starts as a Boolean False for the check editor, unlike the string
            ' defaults of the other rows.
            drAction.Item("TOVALUE") = False
            drAction.Item("TOVALUE1") = DBNull.Value
            drAction.Item("TOVALUE2") = DBNull.Value
            drAction.Item("TOVALUE3") = DBNull.Value
            dtAction.Rows.Add(drAction)
            '**********************************************Action Master FILL START
            gdAction.DataSource = dtAction
            ' PopulateColumns builds grid columns from dtAction's schema, so the column names used
            ' below are dtAction's column names.
            gvAction.PopulateColumns()
            ' Sorting by the numeric value of ACTIONCODE maps row handle n to ActionType n. For
            ' example, MoveFile, added third, gets handle 0, and SetFlag, added first, gets handle
            ' 4.
            gvAction.Columns("ACTIONCODE").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            gvAction.Columns("ACTIONCODE").SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
            gvAction.Columns("ACTIONCODE").Visible = False
            gvAction.Columns("ACTIONNAME").Caption = My.Resources.capAction
            gvAction.Columns("TOVALUE").Caption = My.Resources.capTovalue
            gvAction.Columns("TOVALUE1").Visible = False
            gvAction.Columns("TOVALUE2").Visible = False
            gvAction.Columns("TOVALUE3").Visible = False
            gvAction.Columns("FLG").VisibleIndex = 0
            gvAction.Columns("FLG").Width = 30
            ' FLG is placed first but hidden, and this class only ever sets it to False.
            gvAction.Columns("FLG").Visible = False
            gvAction.Columns("FLG").OptionsColumn.ShowCaption = False
            gvAction.Columns("ACTIONNAME").Width = 180
            ' TOVALUE fills the width left after the 180-pixel action name column, and the Resize
            ' handler recomputes this.
            gvAction.Columns("TOVALUE").Width = gdAction.Width - 180
            ' Only TOVALUE is editable; CustomRowCellEdit also turns AllowEdit on for that column
            ' each time it runs.
            gvAction.Columns("ACTIONNAME").OptionsColumn.AllowEdit = False
            '**********************************************Action Master FILL END
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Loads one saved setting into its row and turns stored ids into display text. value is the
    ''' stored form and value1 a second part whose meaning depends on the action; both are
    ''' late-bound Objects. A value of Nothing becomes an empty string. Every action except the four
    ''' location ones and SetIndex ignores value1 and sets its spare columns to DBNull.
    ''' </summary>
    Public Sub SetActionValue(action As ActionType, value As Object, value1 As Object)
        Try
            Dim strlocation As String
            If value Is Nothing Then
                value = ""
            End If
            Select Case action
                Case ActionType.SetFlag

                    ' The flag value is a FLAGID, which repFlag matches to show the flag's name
                    ' and image.
                    gvAction.SetRowCellValue(4, gvAction.Columns("TOVALUE"), value)
                    gvAction.SetRowCellValue(4, gvAction.Columns("TOVALUE1"), DBNull.Value)
                    gvAction.SetRowCellValue(4, gvAction.Columns("TOVALUE2"), DBNull.Value)
                    gvAction.SetRowCellValue(4, gvAction.Columns("TOVALUE3"), DBNull.Value)
                ' For copy, value is either a location id or 'id♠dynamic'. The id is resolved
                ' through GetPath, and the text after the first '>' in its result becomes the
                ' path. In the ♠ form, a path of FALSE shows the LocationDeleted text; otherwise
                ' the dynamic part is appended, so 'id♠<<YYYY>>' shows as the resolved path
                ' followed by '\<<YYYY>>'. TOVALUE1 takes value1 as the stored form, because value
                ' now holds display text.
                Case ActionType.CopyFile
                    If value = "" Then
                        value = ""
                    Else
                        If value.Contains("♠") Then
                            Dim arrStr() As String = value.Split("♠")
                            strlocation = GetPath(arrStr(0), "N").Split(">")(1)
                            If strlocation.ToUpper(Cl_En) = "FALSE" Then
                                value = My.Resources.LocationDeleted
                            Else
                                value = strlocation & "\" & arrStr(1)
                            End If
                        Else
                            value = GetPath(value, "N").Split(">")(1)
                        End If
                    End If
                    gvAction.SetRowCellValue(7, gvAction.Columns("TOVALUE"), value.ToString)
                    gvAction.SetRowCellValue(7, gvAction.Columns("TOVALUE1"), value1)
                    gvAction.SetRowCellValue(7, gvAction.Columns("TOVALUE2"), DBNull.Value)
                    gvAction.SetRowCellValue(7, gvAction.Columns("TOVALUE3"), DBNull.Value)
                ' Move resolves its value exactly as copy does, but writes to row 0.
                Case ActionType.MoveFile
                    If value = "" Then
                        value = ""
                    Else
                        If value.Contains("♠") Then
                            Dim arrStr() As String = value.Split("♠")
                            strlocation = GetPath(arrStr(0), "N").Split(">")(1)
                            If strlocation.ToUpper(Cl_En) = "FALSE" Then
                                value = My.Resources.LocationDeleted
                            Else
                                value = strlocation & "\" & arrStr(1)
                            End If
                        Else
                            value = GetPath(value, "N").Split(">")(1)
                        End If
                    End If
                    gvAction.SetRowCellValue(0, gvAction.Columns("TOVALUE"), value.ToString)
                    gvAction.SetRowCellValue(0, gvAction.Columns("TOVALUE1"), value1)
                    gvAction.SetRowCellValue(0, gvAction.Columns("TOVALUE2"), DBNull.Value)
                    gvAction.SetRowCellValue(0, gvAction.Columns("TOVALUE3"), DBNull.Value)

                ' Export values are stored as 'base♠dynamic♥option♥csv', as repCopy_ButtonPressed
                ' builds them, and only base and dynamic are shown. For 'D:\Out♠Sub♥0♥T' the cell
                ' shows 'D:\Out\Sub'. A value without ♠ is shown unchanged.
                Case ActionType.SetExportTo
                    If value = "" Then
                        value = ""
                    Else
                        If value.Contains("♠") Then
                            Dim arrStr() As String = value.Split("♠")
                            If arrStr(1) = "" Then
                                value = arrStr(0)
                            Else
                                value = arrStr(0) & "\" & arrStr(1).Split("♥")(0)
                            End If
                        End If
                    End If
                    gvAction.SetRowCellValue(2, gvAction.Columns("TOVALUE"), value.ToString)
                    gvAction.SetRowCellValue(2, gvAction.Columns("TOVALUE1"), value1)
                    gvAction.SetRowCellValue(2, gvAction.Columns("TOVALUE2"), DBNull.Value)
                    gvAction.SetRowCellValue(2, gvAction.Columns("TOVALUE3"), DBNull.Value)
                ' ConvertToPdf expects a Boolean; a value that was Nothing has already become an
                ' empty string by this point.
                Case ActionType.ConvertToPdf
                    gvAction.SetRowCellValue(3, gvAction.Columns("TOVALUE"), value)
                    gvAction.SetRowCellValue(3, gvAction.Columns("TOVALUE1"), DBNull.Value)
                    gvAction.SetRowCellValue(3, gvAction.Columns("TOVALUE2"), DBNull.Value)
                    gvAction.SetRowCellValue(3, gvAction.Columns("TOVALUE3"), DBNull.Value)
                Case ActionType.SetDocNotes
                    gvAction.SetRowCellValue(10, gvAction.Columns("TOVALUE"), value)
                    gvAction.SetRowCellValue(10, gvAction.Columns("TOVALUE1"), DBNull.Value)
                    gvAction.SetRowCellValue(10, gvAction.Columns("TOVALUE2"), DBNull.Value)
                    gvAction.SetRowCellValue(10, gvAction.Columns("TOVALUE3"), DBNull.Value)
                ' value is a comma-separated list of property ids and value1 the matching
                ' ♠-separated values. Two database functions return the properties' names and data
                ' types as comma lists, where -1 or an empty string means nothing to show. Each
                ' value is paired with its name, and USERGROUP values starting with UR or GR are
                ' swapped for a user's full name or a group name. For ids 'P1,P2', values
                ' 'UR001♠Blue', names 'Owner,Color' and types 'USERGROUP,TEXT', the cell shows
                ' 'Owner = <full name>; Color = Blue'.
                Case ActionType.SetIndex
                    Dim StrDiplayIndexName As String = ""
                    ' Apostrophes are doubled so the id list can sit inside the SQL string
                    ' literal.
                    Dim sIndexNameList As String = objDB.cmdExecuteScalar("SELECT DBO.WF_GETINDEXNAMELIST('" & value.ToString.Replace("'", "''") & "')", False)
                    If sIndexNameList <> "-1" And sIndexNameList <> "" Then
                        Dim sTypeNameList As String = objDB.cmdExecuteScalar("SELECT DBO.WF_GETINDEXTYPELIST('" & value.ToString.Replace("'", "''") & "')", False)
                        Dim arrIndexName As String() = sIndexNameList.Split(",")
                        Dim strUserGroupName As String = ""
                        Dim strArrIndexSplit() As String = value1.Split("♠")
                        ' The loop runs over the values, so the name and type lists need at least
                        ' as many entries; otherwise the index goes out of range and the exception
                        ' is caught and logged.
                        For i As Int16 = 0 To strArrIndexSplit.Length - 1
                            If sTypeNameList.Split(",")(i).ToUpper = "USERGROUP" Then
                                If strArrIndexSplit(i).StartsWith("UR") Then
                                    strUserGroupName = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & strArrIndexSplit(i).Replace("'", "''") & "'", False)
                                ElseIf strArrIndexSplit(i).StartsWith("GR") Then
                                    strUserGroupName = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & strArrIndexSplit(i).Replace("'", "''") & "'", False)
                                End If
                                If i = 0 Then
                                    StrDiplayIndexName = arrIndexName(i) & " = " & strUserGroupName
                                Else
                                    StrDiplayIndexName = StrDiplayIndexName & "; " & arrIndexName(i) & " = " & strUserGroupName
                                End If
                            Else
                                If i = 0 Then
                                    StrDiplayIndexName = arrIndexName(i) & " = " & strArrIndexSplit(i)
                                Else
                                    StrDiplayIndexName = StrDiplayIndexName & "; " & arrIndexName(i) & " = " & strArrIndexSplit(i)
                                End If

                            End If

                        Next
                    End If


                    ' TOVALUE1 keeps the id list, and TOVALUE2 and TOVALUE3 both receive the raw
                    ' values. repIndex_ButtonClick pre-fills its dialog from TOVALUE1 and
                    ' TOVALUE2.
                    gvAction.SetRowCellValue(1, gvAction.Columns("TOVALUE"), StrDiplayIndexName)
                    gvAction.SetRowCellValue(1, gvAction.Columns("TOVALUE1"), value)
                    gvAction.SetRowCellValue(1, gvAction.Columns("TOVALUE2"), value1)
                    gvAction.SetRowCellValue(1, gvAction.Columns("TOVALUE3"), value1)
                ' Section, security template, rename pattern, e-mail template and description are
                ' stored straight into TOVALUE; the lookup editors turn stored ids into their
                ' display names.
                Case ActionType.SetSection
                    gvAction.SetRowCellValue(11, gvAction.Columns("TOVALUE"), value)
                    gvAction.SetRowCellValue(11, gvAction.Columns("TOVALUE1"), DBNull.Value)
                    gvAction.SetRowCellValue(11, gvAction.Columns("TOVALUE2"), DBNull.Value)
                    gvAction.SetRowCellValue(11, gvAction.Columns("TOVALUE3"), DBNull.Value)
                Case ActionType.SetSecurity
                    gvAction.SetRowCellValue(5, gvAction.Columns("TOVALUE"), value)
                    gvAction.SetRowCellValue(5, gvAction.Columns("TOVALUE1"), DBNull.Value)
                    gvAction.SetRowCellValue(5, gvAction.Columns("TOVALUE2"), DBNull.Value)
                    gvAction.SetRowCellValue(5, gvAction.Columns("TOVALUE3"), DBNull.Value)
                ' Link targets are resolved as for copy and move, either an id or 'id♠dynamic',
                ' and go to row 13.
                Case ActionType.SetLink
                    If value = "" Then
                        value = ""
                    Else
                        If value.Contains("♠") Then
                            Dim arrStr() As String = value.Split("♠")
                            strlocation = GetPath(arrStr(0), "N").Split(">")(1)
                            If strlocation.ToUpper(Cl_En) = "FALSE" Then
                                value = My.Resources.LocationDeleted
                            Else
                                value = strlocation & "\" & arrStr(1)
                            End If
                        Else
                            value = GetPath(value, "N").Split(">")(1)
                        End If
                    End If
                    gvAction.SetRowCellValue(13, gvAction.Columns("TOVALUE"), value.ToString)
                    gvAction.SetRowCellValue(13, gvAction.Columns("TOVALUE1"), value1)
                    gvAction.SetRowCellValue(13, gvAction.Columns("TOVALUE2"), DBNull.Value)
                    gvAction.SetRowCellValue(13, gvAction.Columns("TOVALUE3"), DBNull.Value)
                Case ActionType.SetRelation
                    ' value is a comma-separated list of document ids. The database function
                    ' returns their name paths joined with ';', and any FALSE inside that text,
                    ' standing for a missing location, is replaced by the LocationDeleted
                    ' resource.
                    Dim StrDisplayNameList As String = objDB.cmdExecuteScalar("SELECT DBO.WF_GETDOCNAMEPATHLIST('" & value.ToString.Replace("'", "''") & "',';' )", False)
                    If StrDisplayNameList <> "-1" And StrDisplayNameList <> "" Then
                        gvAction.SetRowCellValue(12, gvAction.Columns("TOVALUE"), StrDisplayNameList.Replace("FALSE", My.Resources.LocationDeleted))
                    Else
                        gvAction.SetRowCellValue(12, gvAction.Columns("TOVALUE"), "")
                    End If
                    gvAction.SetRowCellValue(12, gvAction.Columns("TOVALUE1"), value)
                    gvAction.SetRowCellValue(12, gvAction.Columns("TOVALUE2"), DBNull.Value)
                    gvAction.SetRowCellValue(12, gvAction.Columns("TOVALUE3"), DBNull.Value)
                Case ActionType.RenameFile
                    gvAction.SetRowCellValue(6, gvAction.Columns("TOVALUE"), value.ToString)
                    gvAction.SetRowCellValue(6, gvAction.Columns("TOVALUE1"), DBNull.Value)
                    gvAction.SetRowCellValue(6, gvAction.Columns("TOVALUE2"), DBNull.Value)
                    gvAction.SetRowCellValue(6, gvAction.Columns("TOVALUE3"), DBNull.Value)
                Case ActionType.EmailTemplate
                    gvAction.SetRowCellValue(8, gvAction.Columns("TOVALUE"), value)
                    gvAction.SetRowCellValue(8, gvAction.Columns("TOVALUE1"), DBNull.Value)
                    gvAction.SetRowCellValue(8, gvAction.Columns("TOVALUE2"), DBNull.Value)
                    gvAction.SetRowCellValue(8, gvAction.Columns("TOVALUE3"), DBNull.Value)
                Case ActionType.SetDescription
                    gvAction.SetRowCellValue(9, gvAction.Columns("TOVALUE"), value)
                    gvAction.SetRowCellValue(9, gvAction.Columns("TOVALUE1"), DBNull.Value)
                    gvAction.SetRowCellValue(9, gvAction.Columns("TOVALUE2"), DBNull.Value)
                    gvAction.SetRowCellValue(9, gvAction.Columns("TOVALUE3"), DBNull.Value)
            End Select
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Keeps a minimum height of 100 pixels and keeps TOVALUE filling the width beside the
    ''' 180-pixel name column. The Columns.Count check skips the widths until PopulateControl has
    ''' created the columns.
    ''' </summary>
    Private Sub dvWFTransitionActions_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            If Me.Height <= 100 Then
                Me.Height = 100
            End If
            If gvAction.Columns.Count > 0 Then
                gvAction.Columns("ACTIONNAME").Width = 180
                gvAction.Columns("TOVALUE").Width = gdAction.Width - 182
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

#Region "CustomRowCellEdit"
    ''' <summary>
    ''' Picks the TOVALUE editor for each row from its ACTIONCODE, so a single column can show a
    ''' flag picker, a check box or a browse button depending on the row. Other columns keep their
    ''' default editors.
    ''' </summary>
    Private Sub gvAction_CustomRowCellEdit(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvAction.CustomRowCellEdit
        Try
            If e.Column.FieldName = "TOVALUE" Then
                e.Column.OptionsColumn.AllowEdit = True
                ' ACTIONCODE is read through the row handle being drawn, so the choice stays right
                ' whatever order the rows appear in.
                Select Case CType(gvAction.GetRowCellValue(e.RowHandle, "ACTIONCODE"), ActionType)
                    Case ActionType.SetFlag
                        e.RepositoryItem = repFlag
                    Case ActionType.CopyFile
                        e.RepositoryItem = repCopy
                    Case ActionType.MoveFile
                        e.RepositoryItem = repMove
                    Case ActionType.SetDocNotes
                        e.RepositoryItem = repDocNotes
                    Case ActionType.SetIndex
                        e.RepositoryItem = repIndex
                    Case ActionType.SetSection
                        e.RepositoryItem = repSection
                    Case ActionType.SetSecurity
                        e.RepositoryItem = repSecTemp
                    Case ActionType.SetLink
                        e.RepositoryItem = repLinkTo
                    Case ActionType.SetRelation
                        e.RepositoryItem = repRelateTo
                    Case ActionType.RenameFile
                        e.RepositoryItem = repRename
                    Case ActionType.EmailTemplate
                        e.RepositoryItem = repEmailTemplate
                    Case ActionType.SetDescription
                        e.RepositoryItem = repDesc
                    Case ActionType.SetExportTo
                        e.RepositoryItem = repExportTo
                    Case ActionType.ConvertToPdf
                        e.RepositoryItem = repConvertToPdf
                End Select
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
#End Region

#Region "Get Action Details"
    ''' <summary>
    ''' Returns the live DataRow for an action, using the enum value directly as the row handle
    ''' because the rows are sorted by ACTIONCODE. Callers read TOVALUE to TOVALUE3 from it. If an
    ''' exception occurs, it is logged and Nothing is returned.
    ''' </summary>
    Public Function GetItemDetails(aType As ActionType) As DataRow
        Try
            Return gvAction.GetDataRow(aType)
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return Nothing
        End Try
    End Function
#End Region

#Region "Index"
    ''' <summary>
    ''' The Combo button clears all four values of the SetIndex row. Any other button loads every
    ''' property into a table, marks and fills the ones already chosen, lets frmSetIndex edit that
    ''' table, and rebuilds the row from the rows still flagged.
    ''' </summary>
    Private Sub repIndex_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles repIndex.ButtonClick
        Try
            If e.Button.Kind = ButtonPredefines.Combo Then
                gvAction.SetRowCellValue(1, gvAction.Columns("TOVALUE1"), "")
                gvAction.SetRowCellValue(1, gvAction.Columns("TOVALUE2"), "")
                gvAction.SetRowCellValue(1, gvAction.Columns("TOVALUE"), "")
                gvAction.SetRowCellValue(1, gvAction.Columns("TOVALUE3"), "")
            Else
                Dim indexTable As New DataTable
                ' FLG, PROPERTYVALUE and DTPROPERTYVALUE start empty and are filled below and by
                ' the dialog. DTPROPERTYVALUE is the column used for the user and group name
                ' lookups.
                indexTable = objDB.cmdDataTable("SELECT CAST(0 AS BIT) AS FLG,PROPERTYID,PROPERTYNAME,DATATYPE,CAST('' AS NVARCHAR) AS PROPERTYVALUE,CAST('' AS NVARCHAR) AS DTPROPERTYVALUE,DYNAMIC_TAGS FROM PROPERTIES ORDER BY PROPERTYNAME")
                Dim drAction As DataRow = GetItemDetails(ActionType.SetIndex)

                ' TOVALUE1 holds comma-separated ids and TOVALUE2 ♠-separated values in the same
                ' order, so index inC pairs them. Ids not found among the properties are skipped.
                If drAction("TOVALUE1").ToString <> "" Then
                    Dim strIndexId_arr As String() = drAction("TOVALUE1").ToString.Split(",")
                    Dim strIndexValue_arr As String() = drAction("TOVALUE2").Split("♠")
                    For inC As Int16 = 0 To strIndexId_arr.Length - 1
                        ' Apostrophes are doubled because the id sits inside a DataTable.Select
                        ' filter literal.
                        Dim drProperty() As DataRow = indexTable.Select("PROPERTYID='" & strIndexId_arr(inC).Replace("'", "''") & "'")
                        If drProperty.Length > 0 Then
                            drProperty(0).Item("PROPERTYVALUE") = strIndexValue_arr(inC)
                            drProperty(0).Item("DTPROPERTYVALUE") = strIndexValue_arr(inC)
                            drProperty(0).Item("FLG") = True
                        End If
                    Next
                End If
                ' frmSetIndex receives indexTable itself, and after OK the loop below reads the
                ' choices back from that same table.
                Dim Objform As New frmSetIndex(indexTable)
                If Objform.ShowDialog = DialogResult.OK Then
                    Dim strPropertyID As String = "", strPropertyValue As String = "", strDisplaypropertyValue As String = "", strDisplayCtrlList As String = ""
                    Dim strUserGroupValue As String = ""
                    ' The first flagged row starts each list and later rows append with
                    ' separators: ',' between ids, ♠ (ChrW(9824)) between values, and '; ' in the
                    ' display text.
                    Dim flgfirstRecord As Boolean = True
                    For inC As Int16 = 0 To indexTable.Rows.Count - 1
                        If Convert.ToBoolean(indexTable.Rows(inC)("FLG")) = True Then
                            If flgfirstRecord Then
                                ' For USERGROUP properties, a value starting with UR is shown as
                                ' the user's full name and one starting with GR as the group name;
                                ' other data types show the value itself.
                                If indexTable.Rows(inC)("DATATYPE").ToString.ToUpper(Cl_En) = "USERGROUP" Then
                                    If indexTable.Rows(inC).Item("PROPERTYVALUE").ToString.Trim.StartsWith("UR") Then
                                        strDisplaypropertyValue = (objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & indexTable.Rows(inC).Item("DTPROPERTYVALUE").ToString.Trim.Replace("'", "''") & "'", False))
                                    ElseIf indexTable.Rows(inC).Item("PROPERTYVALUE").ToString.StartsWith("GR") Then
                                        strDisplaypropertyValue = (objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & indexTable.Rows(inC).Item("DTPROPERTYVALUE").ToString.Trim.Replace("'", "''") & "'", False))
                                    End If
                                Else
                                    strDisplaypropertyValue = indexTable.Rows(inC).Item("DTPROPERTYVALUE").ToString.Trim
                                End If
                                strPropertyValue = indexTable.Rows(inC).Item("PROPERTYVALUE").ToString.Trim
                                strPropertyID = indexTable.Rows(inC).Item("PROPERTYID")
                                strDisplayCtrlList = indexTable.Rows(inC).Item("PROPERTYNAME") & " = " & strDisplaypropertyValue
                                flgfirstRecord = False
                            Else
                                If indexTable.Rows(inC)("DATATYPE").ToString.ToUpper(Cl_En) = "USERGROUP" Then
                                    strUserGroupValue = ""
                                    If indexTable.Rows(inC).Item("PROPERTYVALUE").ToString.Trim.StartsWith("UR") Then
                                        strUserGroupValue = (objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & indexTable.Rows(inC).Item("DTPROPERTYVALUE").ToString.Trim.Replace("'", "''") & "'", False))
                                    ElseIf indexTable.Rows(inC).Item("PROPERTYVALUE").ToString.StartsWith("GR") Then
                                        strUserGroupValue = (objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & indexTable.Rows(inC).Item("DTPROPERTYVALUE").ToString.Trim.Replace("'", "''") & "'", False))
                                    End If
                                    ' TOVALUE3 thus collects display values, using names for user
                                    ' or group properties, while TOVALUE2 keeps the raw values.
                                    strDisplaypropertyValue = strDisplaypropertyValue & ChrW(9824) & strUserGroupValue
                                    strDisplayCtrlList = strDisplayCtrlList & "; " & indexTable.Rows(inC).Item("PROPERTYNAME") & " = " & strUserGroupValue
                                Else
                                    strDisplaypropertyValue = strDisplaypropertyValue & ChrW(9824) & indexTable.Rows(inC).Item("DTPROPERTYVALUE").ToString.Trim
                                    strDisplayCtrlList = strDisplayCtrlList & "; " & indexTable.Rows(inC).Item("PROPERTYNAME") & " = " & indexTable.Rows(inC).Item("DTPROPERTYVALUE").ToString.Trim
                                End If
                                strPropertyValue = strPropertyValue & ChrW(9824) & indexTable.Rows(inC).Item("PROPERTYVALUE").ToString.Trim
                                strPropertyID = strPropertyID & "," & indexTable.Rows(inC).Item("PROPERTYID")

                            End If
                        End If
                    Next
                    ' Example: with Color flagged as Blue and Owner as UR001, in property-name
                    ' order, TOVALUE1 gets the two ids joined by ',', TOVALUE2 'Blue♠UR001',
                    ' TOVALUE3 'Blue♠' plus the full name, and TOVALUE 'Color = Blue; Owner = '
                    ' plus the full name. If no row is flagged, all four become empty.
                    gvAction.SetRowCellValue(1, gvAction.Columns("TOVALUE"), strDisplayCtrlList)
                    gvAction.SetRowCellValue(1, gvAction.Columns("TOVALUE1"), strPropertyID)
                    gvAction.SetRowCellValue(1, gvAction.Columns("TOVALUE2"), strPropertyValue)
                    gvAction.SetRowCellValue(1, gvAction.Columns("TOVALUE3"), strDisplaypropertyValue)
                End If
                ' The dialog is disposed whether or not it returned OK.
                Objform.Dispose()
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
#End Region

#Region "Copy,Move,Linkto,ExportTo,Imgview"
    ''' <summary>
    ''' Shared by the copy, move, link and export editors, with the sender's Tag picking the row: C
    ''' is 7, M is 0, E is 2 and L is 13. The Combo button clears that row's stored and shown
    ''' values. Any other button opens frmBaseLocation seeded with the current stored value.
    ''' </summary>
    Private Sub repCopy_ButtonPressed(sender As Object, e As ButtonPressedEventArgs) Handles repCopy.ButtonPressed, repLinkTo.ButtonPressed, repExportTo.ButtonPressed, repMove.ButtonPressed
        Try
            If e.Button.Kind = ButtonPredefines.Combo Then
                If CType(sender, ButtonEdit).Properties.Tag = "C" Then
                    gvAction.SetRowCellValue(7, gvAction.Columns("TOVALUE1"), "")
                    gvAction.SetRowCellValue(7, gvAction.Columns("TOVALUE"), "")
                ElseIf CType(sender, ButtonEdit).Properties.Tag = "M" Then
                    gvAction.SetRowCellValue(0, gvAction.Columns("TOVALUE1"), "")
                    gvAction.SetRowCellValue(0, gvAction.Columns("TOVALUE"), "")
                ElseIf CType(sender, ButtonEdit).Properties.Tag = "E" Then
                    gvAction.SetRowCellValue(2, gvAction.Columns("TOVALUE1"), "")
                    gvAction.SetRowCellValue(2, gvAction.Columns("TOVALUE"), "")
                ElseIf CType(sender, ButtonEdit).Properties.Tag = "L" Then
                    gvAction.SetRowCellValue(13, gvAction.Columns("TOVALUE1"), "")
                    gvAction.SetRowCellValue(13, gvAction.Columns("TOVALUE"), "")
                End If
            Else
                If CType(sender, ButtonEdit).Properties.Tag = "E" Then
                    ' The focused row is the one whose editor raised the event, so its TOVALUE1 is
                    ' the current export setting handed to the dialog.
                    Dim rowValue As String = gvAction.GetFocusedRowCellValue(gvAction.Columns("TOVALUE1")).ToString()
                    Dim ObjForm As New frmBaseLocation(frmBaseLocation.Openfor.ExportLocation, DVRootNodeName, UserID, rowValue, "")
                    Dim strExportOptions As String
                    Dim strlocation, strLocfullpath As String
                    If ObjForm.ShowDialog() = DialogResult.OK Then
                        ' Option 0 stores the CSV check box as T or F, and option 1 always stores
                        ' F. For any other index the options string stays Nothing and concatenates
                        ' as empty.
                        If ObjForm.rdExpOption.SelectedIndex = 0 Then
                            strExportOptions = "♥" & ObjForm.rdExpOption.SelectedIndex & "♥" & IIf(ObjForm.chkSepCsv.Checked, "T", "F")
                        ElseIf ObjForm.rdExpOption.SelectedIndex = 1 Then
                            strExportOptions = "♥" & ObjForm.rdExpOption.SelectedIndex & "♥F"
                        End If
                        ' With no dynamic part the stored form is 'base♠' plus the options; with
                        ' one it is 'base♠dynamic' plus the options, and the shown path joins base
                        ' and dynamic with a single backslash. Example: base 'D:\Out\', dynamic
                        ' '<<YYYY>>', option 0 with CSV checked shows 'D:\Out\<<YYYY>>' and stores
                        ' 'D:\Out\♠<<YYYY>>♥0♥T'.
                        If ObjForm.txtDynamicLoc.Text.Trim = "" Then
                            strlocation = ObjForm.btnBrowseBaseLoc.Text
                            strLocfullpath = ObjForm.btnBrowseBaseLoc.Text & "♠" & strExportOptions
                        Else
                            strlocation = IIf(ObjForm.btnBrowseBaseLoc.Text.EndsWith("\"), ObjForm.btnBrowseBaseLoc.Text.Substring(0, ObjForm.btnBrowseBaseLoc.Text.Length - 1), ObjForm.btnBrowseBaseLoc.Text) & "\" & ObjForm.txtDynamicLoc.Text.Trim
                            strLocfullpath = ObjForm.btnBrowseBaseLoc.Text & "♠" & ObjForm.txtDynamicLoc.Text.Trim & strExportOptions
                        End If
                        gvAction.SetRowCellValue(2, gvAction.Columns("TOVALUE1"), strLocfullpath)
                        gvAction.SetRowCellValue(2, gvAction.Columns("TOVALUE"), strlocation)
                    End If
                    ObjForm.Dispose()
                Else
                    Dim rowValue As String = gvAction.GetFocusedRowCellValue(gvAction.Columns("TOVALUE1")).ToString()
                    Dim strPropertyIdList As String = ""
                    ' Quotes each PropertyList id for the dialog, so 'A, B' becomes 'A','B', and
                    ' then trims the trailing comma.
                    If PropertyList = "" Or PropertyList Is Nothing Then
                        strPropertyIdList = ""
                    Else
                        Dim arrPropIdlist As String() = PropertyList.Split(",")
                        For Each s As String In arrPropIdlist
                            strPropertyIdList = strPropertyIdList & "'" & s.Trim & "',"
                        Next
                        If strPropertyIdList.EndsWith(",") Then
                            strPropertyIdList = strPropertyIdList.Substring(0, strPropertyIdList.Length - 1)
                        End If
                    End If
                    Dim ObjForm As New frmBaseLocation(frmBaseLocation.Openfor.CopyToMoveTo, DVRootNodeName, UserID, rowValue, strPropertyIdList)
                    If ObjForm.ShowDialog() = DialogResult.OK Then
                        Dim strlocation, strLocfullpath As String
                        ' The shown text uses the base location's display text, while the stored
                        ' value uses the button's Tag, which SetActionValue later resolves through
                        ' GetPath. A dynamic part is appended with '\' for display and ♠ for
                        ' storage.
                        If ObjForm.txtDynamicLoc.Text.Trim = "" Then
                            strlocation = ObjForm.btnBrowseBaseLoc.Text
                            strLocfullpath = ObjForm.btnBrowseBaseLoc.Tag
                        Else
                            strlocation = ObjForm.btnBrowseBaseLoc.Text & "\" & ObjForm.txtDynamicLoc.Text.Trim
                            strLocfullpath = ObjForm.btnBrowseBaseLoc.Tag & ChrW(9824) & ObjForm.txtDynamicLoc.Text.Trim
                        End If
                        If CType(sender, ButtonEdit).Properties.Tag = "C" Then
                            gvAction.SetRowCellValue(7, gvAction.Columns("TOVALUE1"), strLocfullpath)
                            gvAction.SetRowCellValue(7, gvAction.Columns("TOVALUE"), strlocation)
                        ElseIf CType(sender, ButtonEdit).Properties.Tag = "M" Then
                            gvAction.SetRowCellValue(0, gvAction.Columns("TOVALUE1"), strLocfullpath)
                            gvAction.SetRowCellValue(0, gvAction.Columns("TOVALUE"), strlocation)
                        ElseIf CType(sender, ButtonEdit).Properties.Tag = "L" Then
                            gvAction.SetRowCellValue(13, gvAction.Columns("TOVALUE1"), strLocfullpath)
                            gvAction.SetRowCellValue(13, gvAction.Columns("TOVALUE"), strlocation)
                        End If
                    End If
                    ObjForm.Dispose()
                End If
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
#End Region

#Region "Rename Value"
    ''' <summary>
    ''' The Combo button empties the rename pattern. The Glyph button opens popupRenameMenu just
    ''' below the button, after rebuilding the menu's items so the property tokens follow the
    ''' current PropertyList.
    ''' </summary>
    Private Sub repRename_ButtonPressed(sender As Object, e As ButtonPressedEventArgs) Handles repRename.ButtonPressed
        Try
            Try
                If e.Button.Kind = ButtonPredefines.Combo Then
                    gvAction.SetRowCellValue(6, gvAction.Columns("TOVALUE1"), "")
                    gvAction.SetRowCellValue(6, gvAction.Columns("TOVALUE"), "")

                ElseIf e.Button.Kind = ButtonPredefines.Glyph Then
                    Dim b As ButtonEdit = TryCast(sender, ButtonEdit)
                    ' The button's bounds are relative to the editor, so its bottom-left corner is
                    ' converted to screen coordinates for the popup.
                    Dim bi As EditorButtonObjectInfoArgs = TryCast(b.GetViewInfo(), ButtonEditViewInfo).ButtonInfoByButton(e.Button)
                    Dim p As New Point(bi.Bounds.Left, bi.Bounds.Bottom)
                    p = b.PointToScreen(p)
                    GenerateMenu()
                    popupRenameMenu.ShowPopup(p)
                End If
            Catch ex As Exception
                If _controlUseAt = UseAt.Client Then
                    WriteLogError(LogLocation.Client, ex)
                ElseIf _controlUseAt = UseAt.Server Then
                    WriteLogError(LogLocation.Server, ex)
                End If
            End Try
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
#End Region

#Region "Relate To"
    ''' <summary>
    ''' Adds documents to the SetRelation row from an OpenVault selection while keeping the earlier
    ''' relations; the Combo button clears them instead.
    ''' </summary>
    Private Sub repRelateTo_ButtonPressed(sender As Object, e As ButtonPressedEventArgs) Handles repRelateTo.ButtonPressed
        Try
            If e.Button.Kind = ButtonPredefines.Combo Then
                gvAction.SetRowCellValue(12, gvAction.Columns("TOVALUE1"), "")
                gvAction.SetRowCellValue(12, gvAction.Columns("TOVALUE"), "")
            Else
                ' The last constructor argument is 0 for client use and 1 for server use. Any
                ' other ControlUseAt value leaves objOpenVault unassigned by this call.
                If _controlUseAt = UseAt.Client Then
                    objOpenVault = New OpenVault.frmOpenvault(UserID, "RELATION", "", False, "*.msg", "DV", False, 0)
                ElseIf _controlUseAt = UseAt.Server Then
                    objOpenVault = New OpenVault.frmOpenvault(UserID, "RELATION", "", False, "*.msg", "DV", False, 1)
                End If
                Dim strRelID As String = "", strRootNodeName As String = DVRootNodeName, strRelName As String = ""
                Dim strOtherRelIds As String = gvAction.GetRowCellValue(12, gvAction.Columns("TOVALUE1")).ToString()
                Dim strOtherRelNames As String = gvAction.GetRowCellValue(12, gvAction.Columns("TOVALUE")).ToString()

                If objOpenVault.ShowDialog = DialogResult.OK Then
                    For cnt As Integer = 0 To objOpenVault.arrIDPath.Count - 1
                        ' Entries equal to DV are skipped, and each id is the last segment of its
                        ' selected path. Ids already present, in this pick or in the existing
                        ' list, are not added again. The check is by substring, so a new id
                        ' contained within a listed one is skipped as well.
                        If objOpenVault.arrIDPath(cnt) <> "DV" Then
                            If Not (strRelID.Contains(IO.Path.GetFileName(objOpenVault.arrIDPath(cnt))) Or strOtherRelIds.Contains(IO.Path.GetFileName(objOpenVault.arrIDPath(cnt)))) Then
                                If strRelID = "" Then
                                    strRelID = IO.Path.GetFileName(objOpenVault.arrIDPath(cnt))
                                    strRelName = objOpenVault.arrNamePath(cnt)
                                    ' Names under the root node lose the root prefix; with root
                                    ' Vault, 'Vault\A\b.msg' is shown as 'A\b.msg'.
                                    If objOpenVault.arrNamePath(cnt).StartsWith(strRootNodeName & "\") Then
                                        strRelName = strRelName.Substring(strRootNodeName.Length + 1)
                                    End If
                                Else
                                    strRelID = strRelID & "," & IO.Path.GetFileName(objOpenVault.arrIDPath(cnt))
                                    If objOpenVault.arrNamePath(cnt).StartsWith(strRootNodeName & "\") Then
                                        strRelName = strRelName & ";" & CStr(objOpenVault.arrNamePath(cnt)).Substring(strRootNodeName.Length + 1)
                                    Else
                                        strRelName = strRelName & ";" & objOpenVault.arrNamePath(cnt)
                                    End If

                                End If

                            End If
                        End If
                    Next
                    ' Existing relations are kept in front: existing id 'D1' and a new pick 'D2'
                    ' give 'D1,D2', and the names are joined by ';' in the same order.
                    If strOtherRelIds <> "" Then
                        If strRelID = "" Then
                            strRelID = strOtherRelIds
                            strRelName = strOtherRelNames
                        Else
                            strRelID = strOtherRelIds & "," & strRelID
                            strRelName = strOtherRelNames & ";" & strRelName
                        End If
                    End If
                    gvAction.SetRowCellValue(12, gvAction.Columns("TOVALUE1"), strRelID)
                    gvAction.SetRowCellValue(12, gvAction.Columns("TOVALUE"), strRelName)
                End If
                ' The dialog is disposed whatever its result.
                objOpenVault.Dispose()

            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
#End Region

#Region "Popup Method"
    ''' <summary>
    ''' Holds the most recently created menu item. Clicks on every item are wired with AddHandler,
    ''' not through this field.
    ''' </summary>
    Private WithEvents WFItem As DevExpress.XtraBars.BarButtonItem
    ''' <summary>
    ''' Rebuilds the three sub-menus of the rename popup: date tokens, time tokens, and one
    ''' &lt;&lt;name&gt;&gt; token per property. Each item's Tag is the token that WFItem_ItemClick
    ''' appends to the rename pattern. This runs on every glyph press and clears each sub-menu's
    ''' existing links first.
    ''' </summary>
    Private Sub GenerateMenu()
        Try
            barDate.ItemLinks.Clear()
            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.DtMenu_DDMMYYY
            WFItem.Tag = "<<DDMMYYYY>>"
            WFItem.Enabled = True
            barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.DtMenu_MMDDYYYY
            WFItem.Tag = "<<MMDDYYYY>>"
            WFItem.Enabled = True
            barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.DtMenu_YYYYMMDD
            WFItem.Tag = "<<YYYYMMDD>>"
            WFItem.Enabled = True
            barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.DtMenu_DD
            WFItem.Tag = "<<DD>>"
            WFItem.Enabled = True
            barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.DtMenu_DDD
            WFItem.Tag = "<<DDD>>"
            WFItem.Enabled = True
            barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.DtMenu_MM
            WFItem.Tag = "<<MM>>"
            WFItem.Enabled = True
            barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.DtMenu_MMM
            WFItem.Tag = "<<MMM>>"
            WFItem.Enabled = True
            barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.DtMenu_YY
            WFItem.Tag = "<<YY>>"
            WFItem.Enabled = True
            barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.DtMenu_YYYY
            WFItem.Tag = "<<YYYY>>"
            WFItem.Enabled = True
            barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            ' Time tokens use 'mi' for minutes, as in <<HHmiss>>, which differs from the caption
            ' resource names; the Tag, not the caption, is what goes into the pattern.
            barTime.ItemLinks.Clear()
            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.TmMenu_HHmmss
            WFItem.Tag = "<<HHmiss>>"
            WFItem.Enabled = True
            barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.TmMenu_hhmmsstt
            WFItem.Tag = "<<hhmisstt>>"
            WFItem.Enabled = True
            barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.TmMenu_HH
            WFItem.Tag = "<<HH>>"
            WFItem.Enabled = True
            barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.TmMenu__hh
            WFItem.Tag = "<<hh>>"
            WFItem.Enabled = True
            barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.TmMenu_mm
            WFItem.Tag = "<<mi>>"
            WFItem.Enabled = True
            barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.TmMenu_ss
            WFItem.Tag = "<<ss>>"
            WFItem.Enabled = True
            barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick
            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.TmMenu_tt
            WFItem.Tag = "<<tt>>"
            WFItem.Enabled = True
            barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            barIndex.ItemLinks.Clear() 'Clears all Items

            Dim dt As New DataTable
            ' This local PropertyList shadows the property, which is reached through
            ' Me.PropertyList. Apostrophes in the ids are doubled before they go into the SQL.
            Dim PropertyList As String = ""
            If Me.PropertyList = "" Or Me.PropertyList Is Nothing Then
                PropertyList = ""
            Else
                Dim arrPropIdlist As String() = Me.PropertyList.Split(",")
                For Each s As String In arrPropIdlist
                    PropertyList = PropertyList & "'" & s.Trim.Replace("'", "''") & "',"
                Next

                If PropertyList.EndsWith(",") Then
                    PropertyList = PropertyList.Substring(0, PropertyList.Length - 1)
                End If
            End If
            ' With no filter, every property attached to any profile is offered; otherwise only
            ' the properties of the listed profile ids are offered.
            If PropertyList = "" Then
                dt = objDB.cmdDataTable("SELECT DISTINCT PR.PROPERTYNAME,PR.PROPERTYID FROM PROPERTIES PR, PROFILEPROPERTIES PP WHERE PP.PROPERTYID = PR.PROPERTYID ORDER BY PR.PROPERTYNAME")
            Else
                dt = objDB.cmdDataTable("SELECT DISTINCT PR.PROPERTYNAME,PR.PROPERTYID FROM PROPERTIES PR, PROFILEPROPERTIES PP WHERE PP.PROFILEID IN (" & PropertyList & ") AND PP.PROPERTYID = PR.PROPERTYID ORDER BY PR.PROPERTYNAME")
            End If

            For cnt As Int16 = 0 To dt.Rows.Count - 1
                WFItem = New DevExpress.XtraBars.BarButtonItem
                ' Caption and Tag are both the property name wrapped in << >>, for example
                ' <<Invoice No>>.
                WFItem.Caption = "<<" & dt.Rows(cnt).Item("PROPERTYNAME").ToString & ">>"
                WFItem.Tag = "<<" & dt.Rows(cnt).Item("PROPERTYNAME").ToString & ">>"
                WFItem.Enabled = True
                barIndex.AddItem(WFItem)
                AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick
            Next
            dt.Dispose()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Appends the clicked token to the rename row's TOVALUE, so tokens build up in click order:
    ''' '&lt;&lt;YYYY&gt;&gt;' then '&lt;&lt;MM&gt;&gt;' gives
    ''' '&lt;&lt;YYYY&gt;&gt;&lt;&lt;MM&gt;&gt;'.
    ''' </summary>
    Private Sub WFItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)
        Try
            gvAction.SetRowCellValue(6, gvAction.Columns("TOVALUE"), gvAction.GetRowCellValue(6, gvAction.Columns("TOVALUE")) & e.Item.Tag)
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Empties only the visible rename pattern in TOVALUE and leaves TOVALUE1 as it is, whereas the
    ''' Combo button in repRename_ButtonPressed empties both.
    ''' </summary>
    Private Sub barClear_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles barClear.ItemClick
        Try
            gvAction.SetRowCellValue(6, gvAction.Columns("TOVALUE"), "")
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
#End Region

End Class
