' Shows a strip of icon cards, one per attached document, folder, user or group, held in the
' in-memory table dtAttachment, which is bound to the grid gdIcon and drawn by the layout view
' layoutIcon. Items come in through lnkAddDoc_OpenLink, AddFileFromLC, AddListItem or
' RefreshAttachment, and each path ends in AddDocs, AddLCDocs or AddUser. Each of those writes a
' row, gives it the next SRNO and appends a matching image-combo item, so the SRNO card shows the
' right name and icon. Icon images are built on demand by GetIconIDX, which grows IconArrayMain
' and imglstMain together. Database work goes through objDB, which the ConnectionString setter
' recreates, and UserControlMode decides which add path, picker and card size apply.
Imports GalbeRio.ModMain

Namespace dvAttachment
Public Class dvAttachment
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Backing table for the grid. The constructor gives it seven columns and binds it to gdIcon.
    ''' Adds write rows here directly, while removals and clears go through layoutIcon, which edits
    ''' these same rows.
    ''' </summary>
    Private dtAttachment As New DataTable
    ''' <summary>
    ''' Next SRNO value. It is only ever incremented and is never reset, even by ClearAttachment, so
    ''' SRNO values are not reused within one control. As a Short it overflows on the 32768th add,
    ''' and that add's row is already in the table when the catch logs the error. It starts past the
    ''' values 0 to 3 of the four image items, whose empty text a card with the same SRNO would show.
    ''' </summary>
    Dim iconCounter As Short = 4
    ''' <summary>
    ''' Icon keys in image-list order: the position of a key is the image index stored in a row's
    ''' ICON column. The constructor seeds USER, GROUP, WORKFLOW and DVINDEX at positions 0 to 3.
    ''' GetIconIDX appends one key for each image it adds to imglstMain, so the two lists must only
    ''' ever grow together.
    ''' </summary>
    Dim IconArrayMain As New ArrayList
    Private WithEvents objOpenVault As OpenVault.frmOpenvault
    ''' <summary>
    ''' Editor for the SRNO column. A card looks up the item whose value equals its SRNO and draws
    ''' that item's text and image index, which is why every add method appends one item for each
    ''' new row.
    ''' </summary>
    Private WithEvents imgIcon As New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    ''' <summary>
    ''' Scratch row shared by AddUser, AddLCDocs and AddDocs. Each one builds and adds its own row
    ''' through it, then reads SRNO and ICON back from it to create the combo item.
    ''' </summary>
    Dim dr As DataRow
    ''' <summary>
    ''' Raised after each successful add, each confirmed removal and each clear, carrying the row
    ''' count read from layoutIcon at that moment.
    ''' </summary>
    Public Event ItemCountChanged(ByVal e As ItemInfo)
    Public Event DoubleClickItem(ByVal e As EventArgs)
    Public Event ShowItemContext(ByVal e As FocusArg)
    Public Event DocumentSelectionChanged(ByVal e As FocusArg)
    ''' <summary>
    ''' Raised with Nothing after the user picker has added its whole selection, and after a removal
    ''' in user modes on the client side.
    ''' </summary>
    Public Event ItemAdded(ByVal e As EventArgs)

    ''' <summary>
    ''' Payload of ItemCountChanged. ItemCount is a Short copied from the ItemCount property.
    ''' </summary>
    Public Class ItemInfo
        Public ItemCount As Short
    End Class
    ''' <summary>
    ''' Snapshot of one card, filled by GetFocusedItem and layoutIcon_MouseUp. User rows store
    ''' DBNull in ISCHECKOUT, which layoutIcon_MouseUp reports as False.
    ''' </summary>
    Public Class FocusArg
        Public IsCheckOut As Boolean
        Public AttachmentID As String
        Public AttachmentName As String
        Public FilePath As String
    End Class

    ''' <summary>
    ''' Chooses the add path, the picker and the card size. Files, Folders and FilesAndFolders go
    ''' through AddDocs with 115-pixel cards. Users and UsersOnly go through AddUser with 90-pixel
    ''' cards.
    ''' </summary>
    Public Enum BrowseMode
        Files = 0
        Users = 1
        Folders = 2
        FilesAndFolders = 3
        UsersOnly = 4
    End Enum

#Region "Public Properties"
    ''' <summary>
    ''' Selects the log location and the application icon. The catch blocks that call WriteLogError
    ''' write only for Client or Server, so with PROPERTY those errors leave no log entry.
    ''' </summary>
    Public Enum UseAt
        Client
        Server
        [PROPERTY]
    End Enum

    ''' <summary>
    ''' Default link caption from the resources. lnkAddDoc only shows a new text when AddLinkCaption
    ''' is assigned.
    ''' </summary>
    Private _AddLinkCaption As String = My.Resources.LinkCaption
    Private _UserControlMode As BrowseMode = BrowseMode.Files
    Private _ConString As String = ""
    Private _UserId As String
    Private _DVRootNodeName As String = "Documents"
    Private _BorderStyle As DevExpress.XtraEditors.Controls.BorderStyles = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
    Private _ShowLinkButton As Boolean = True
    Private _AllowDelete As Boolean = False
    Private _GetFocusedItem As FocusArg
    Private _ItemCount As Short
    Private _controlUseAt As UseAt = dvAttachment.UseAt.Client
    Private _ShowWorkflowUser As Boolean = True
    Private _ShowDynamicIndexUser As Boolean = True
    Private _WFId As String = ""
    Private _IsTriggeredByUser As Boolean = False
    Private _ShowOnlyInitiator As Boolean = False
    Private _ShowItemBorder As Boolean = True
    Private _InstanceID As Integer
    Private _IsAllowReadOnlyUser As Boolean = False
    Private _ShowItemList As Boolean = True
    Private _IsAllowExternalUser As Boolean = False
    Private _ShowSelectAll As Boolean = False


    Public Property IsAllowReadOnlyUser() As Boolean
        Get
            Return _IsAllowReadOnlyUser
        End Get
        Set(ByVal value As Boolean)
            _IsAllowReadOnlyUser = value
        End Set
    End Property

    Public Property IsAllowExternalUser() As Boolean
        Get
            Return _IsAllowExternalUser
        End Get
        Set(ByVal value As Boolean)
            _IsAllowExternalUser = value
        End Set
    End Property

    Public Property ShowSelectAll() As Boolean
        Get
            Return _ShowSelectAll
        End Get
        Set(ByVal value As Boolean)
            _ShowSelectAll = value
        End Set
    End Property

    Public Property ShowItemBorder() As Boolean
        Get
            Return _ShowItemBorder
        End Get
        Set(ByVal value As Boolean)
            _ShowItemBorder = value
            ' Pushed to the layout view at once, so changing it after items exist also changes the
            ' cards already shown.
            layoutIcon.OptionsView.ShowCardBorderIfCaptionHidden = value
        End Set
    End Property

    ''' <summary>
    ''' Workflow instance that the user picker uses to replace WR0005 and WR0006 with real users.
    ''' Values of 0 or below, or use on the server side, keep the pseudo-user rows as they are.
    ''' </summary>
    Public Property InstanceID() As Integer
        Get
            Return _InstanceID
        End Get
        Set(ByVal value As Integer)
            _InstanceID = value
        End Set
    End Property

    Public Property ShowDynamicIndexUser() As Boolean
        Get
            Return _ShowDynamicIndexUser
        End Get
        Set(ByVal value As Boolean)
            _ShowDynamicIndexUser = value
        End Set
    End Property

    ''' <summary>
    ''' Only has an effect while ShowWorkflowUser is on. It limits the workflow pseudo-users offered
    ''' by the picker to WR0005 and WR0006 instead of WR0001 to WR0006.
    ''' </summary>
    Public Property ShowOnlyInitiator() As Boolean
        Get
            Return _ShowOnlyInitiator
        End Get
        Set(ByVal value As Boolean)
            _ShowOnlyInitiator = value
        End Set
    End Property

    ''' <summary>
    ''' Passed unchanged to the user selection dialog when lnkAddDoc_OpenLink creates it.
    ''' </summary>
    Public Property IsTriggeredByUser() As Boolean
        Get
            Return _IsTriggeredByUser
        End Get
        Set(ByVal value As Boolean)
            _IsTriggeredByUser = value
        End Set
    End Property

    ''' <summary>
    ''' When empty, ValidProfileFile accepts every document. Otherwise a document is accepted only
    ''' if WF_GETAVAILABLEWORKFLOWS lists this ID for the document's profile and UserID.
    ''' </summary>
    Public Property WorkflowID() As String
        Get
            Return _WFId
        End Get
        Set(ByVal value As String)
            _WFId = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the card size for the current mode and, as a side effect, sets the partial-card wrap
    ''' threshold to the same width. The five BrowseMode values are split across the two branches,
    ''' so each defined mode returns a size.
    ''' </summary>
    Private ReadOnly Property CardSize() As Size
        Get
            If UserControlMode = BrowseMode.Files Or UserControlMode = BrowseMode.Folders Or UserControlMode = BrowseMode.FilesAndFolders Then
                Me.layoutIcon.OptionsView.PartialCardWrapThreshold = 115
                Return New Size(115, 21)
            ElseIf UserControlMode = BrowseMode.Users Or UserControlMode = BrowseMode.UsersOnly Then
                Me.layoutIcon.OptionsView.PartialCardWrapThreshold = 90
                Return New Size(90, 21)
            End If

        End Get
    End Property

    Public Property ShowWorkflowUser() As Boolean
        Get
            Return _ShowWorkflowUser
        End Get
        Set(ByVal value As Boolean)
            _ShowWorkflowUser = value
        End Set
    End Property

    Public Property ControlUseAt() As UseAt
        Get
            Return _controlUseAt
        End Get
        Set(ByVal value As UseAt)
            _controlUseAt = value
            ' Loads the matching embedded icon into newImage. UseAt.PROPERTY leaves newImage as it
            ' was.
            If _controlUseAt = dvAttachment.UseAt.Client Then
                newImage = New Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(mainModule), "AppIconClient.ico"))
            ElseIf ControlUseAt = UseAt.Server Then
                newImage = New Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(mainModule), "AppIcon.ico"))
            End If
        End Set
    End Property

    Public Property AllowDelete() As Boolean
        Get
            Return _AllowDelete
        End Get
        Set(ByVal value As Boolean)
            _AllowDelete = value
        End Set
    End Property

    Public Property InnerBorderStyle() As DevExpress.XtraEditors.Controls.BorderStyles
        Get
            ' Returns through the property's implicit result variable rather than a Return
            ' statement. The effect is the same.
            InnerBorderStyle = _BorderStyle
        End Get
        Set(ByVal value As DevExpress.XtraEditors.Controls.BorderStyles)
            _BorderStyle = value
            Me.layoutIcon.BorderStyle = value
        End Set
    End Property

    Public Property ShowLinkButton() As Boolean
        Get
            Return _ShowLinkButton
        End Get
        Set(ByVal value As Boolean)
            _ShowLinkButton = value
            Me.lnkAddDoc.Visible = value
            ' Shrinks the grid to leave room for the link at the right edge plus a one-pixel gap.
            ' Example: a 300-pixel control with an 80-pixel link gives a 219-pixel grid and puts
            ' the link at x 220. These widths are set only here; the Resize handler changes height
            ' alone.
            If value = True Then
                Me.gdIcon.Width = Me.Width - Me.lnkAddDoc.Width - 1
                Me.lnkAddDoc.Left = Me.gdIcon.Width + 1
            Else
                Me.gdIcon.Width = Me.Width
            End If
        End Set
    End Property

    Public Property ShowItemList() As Boolean
        Get
            Return _ShowItemList
        End Get
        Set(ByVal value As Boolean)
            _ShowItemList = value
            ' Hides only the grid; lnkAddDoc keeps the visibility set by ShowLinkButton.
            Me.gdIcon.Visible = value
        End Set
    End Property

    <System.ComponentModel.Localizable(True)> _
    Public Property AddLinkCaption() As String
        Get
            Return _AddLinkCaption
        End Get
        Set(ByVal value As String)
            _AddLinkCaption = value
            Me.lnkAddDoc.Text = value
        End Set
    End Property

    Public Property UserControlMode() As BrowseMode
        Get
            Return _UserControlMode
        End Get
        Set(ByVal Value As BrowseMode)
            ' Resizes the card template, the minimum card size and the SRNO field limits from
            ' CardSize. This replaces the 100 by 17 size set in the constructor. Rows already in
            ' the table are not touched.
            _UserControlMode = Value
            Me.layoutIconCard.Size = CardSize
            Me.layoutIcon.CardMinSize = CardSize
            Me.layoutIcon.Columns.Item("SRNO").LayoutViewField.MinSize = CardSize
            Me.layoutIcon.Columns.Item("SRNO").LayoutViewField.MaxSize = CardSize
        End Set
    End Property

    Public Property ConnectionString() As String
        Get
            Return _ConString
        End Get
        Set(ByVal sValue As String)
            ' Storing the string also reopens objDB through OpenConnection. An empty string is
            ' stored but leaves any existing connection open.
            _ConString = sValue
            OpenConnection(sValue)
        End Set
    End Property

    Public ReadOnly Property DVRootNodeName() As String
        Get
            ' Reads the root node name from SERVERSETTINGS on every access, so each AddDocs call
            ' runs this query once more.
            DVRootNodeName = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='ROOTNODE'", False)
        End Get
    End Property

    Public Property UserID() As String
        Get
            Return _UserId
        End Get
        Set(ByVal Value As String)
            _UserId = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds a FocusArg from the values of the focused card. With no rows, each field is Nothing
    ''' and IsCheckOut is False.
    ''' </summary>
    Public ReadOnly Property GetFocusedItem() As FocusArg
        Get
            Dim arg As New FocusArg
            If Me.layoutIcon.RowCount <= 0 Then
                arg.AttachmentName = Nothing
                arg.AttachmentID = Nothing
                arg.FilePath = Nothing
                arg.IsCheckOut = False
            Else
                arg.AttachmentName = Me.layoutIcon.GetRowCellValue(Me.layoutIcon.FocusedRowHandle, "ATTACHMENTNAME")
                arg.AttachmentID = Me.layoutIcon.GetRowCellValue(Me.layoutIcon.FocusedRowHandle, "ATTACHMENTID")
                arg.FilePath = Me.layoutIcon.GetRowCellValue(Me.layoutIcon.FocusedRowHandle, "FILENAMEPATH")
                arg.IsCheckOut = Me.layoutIcon.GetRowCellValue(Me.layoutIcon.FocusedRowHandle, "ISCHECKOUT")
            End If
            Return arg
        End Get

    End Property

    ''' <summary>
    ''' Counts the rows in the view, so cards removed by DeleteRow or DeleteSelectedRows are no
    ''' longer included.
    ''' </summary>
    Public ReadOnly Property ItemCount() As Short
        Get
            Return Me.layoutIcon.RowCount
        End Get
    End Property

    ''' <summary>
    ''' Joins the ATTACHMENTID of every card, in view order, with commas, for example FL01,FL02.
    ''' With no rows it returns an empty string. RefreshAttachment, GetUserIDs and the user picker
    ''' all read this format.
    ''' </summary>
    Public ReadOnly Property GetItemList() As String
        Get
            Dim strItemList As String = ""
            For i As Short = 0 To Me.layoutIcon.RowCount - 1
                If i = 0 Then
                    strItemList = Me.layoutIcon.GetRowCellValue(i, "ATTACHMENTID").ToString
                Else
                    strItemList = strItemList & "," & Me.layoutIcon.GetRowCellValue(i, "ATTACHMENTID").ToString
                End If
            Next
            Return strItemList
        End Get
    End Property

    Public ReadOnly Property GetUserIDs() As String
        Get
            Dim strItemList As String = GetItemList
            ' Passes the comma list to the database function WF_GETUSERIDS with its other two
            ' arguments NULL. Single quotes in the list are doubled so they stay inside the SQL
            ' literal.
            Return objDB.cmdExecuteScalar("SELECT DBO.WF_GETUSERIDS('" & strItemList.Replace("'", "''") & "',NULL,NULL)", False)
        End Get
    End Property

    ''' <summary>
    ''' Joins ATTACHMENTNAME values in the same order as GetItemList, but puts the character
    ''' ChrW(9824) between names instead of a comma.
    ''' </summary>
    Public ReadOnly Property GetItemnNameList() As String
        Get
            Dim strItemList As String = ""
            For i As Short = 0 To Me.layoutIcon.RowCount - 1
                If i = 0 Then
                    strItemList = Me.layoutIcon.GetRowCellValue(i, "ATTACHMENTNAME").ToString
                Else
                    strItemList = strItemList & ChrW(9824) & Me.layoutIcon.GetRowCellValue(i, "ATTACHMENTNAME").ToString
                End If
            Next
            Return strItemList
        End Get
    End Property

#End Region

#Region "Private Procedures"

    ''' <summary>
    ''' An empty string does nothing. Otherwise the current objDB is closed and released before a
    ''' new one is created from the string.
    ''' </summary>
    Private Sub OpenConnection(ByVal ConnectionString As String)
        Try
            If ConnectionString <> "" Then
                ' Closing first means only one connection object is held at a time.
                CloseConnection()
                objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            End If

        Catch ex As Exception
            If Me.ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets objDB to Nothing after closing, so a later OpenConnection, or a second call here, skips
    ''' the close.
    ''' </summary>
    Private Sub CloseConnection()
        Try
            If objDB IsNot Nothing Then
                objDB.closeConnection()
                objDB = Nothing
            End If
        Catch ex As Exception
            If Me.ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Adds one user-mode card. The icon comes from the ID prefix: UR and EU give the USER icon, GR
    ''' the GROUP icon, PR and WR0006 the DVINDEX icon, and any other WR ID the WORKFLOW icon. These
    ''' keys are already in IconArrayMain, so no new image is built.
    ''' </summary>
    Private Sub AddUser(ByVal UserName As String, ByVal UserID As String)
        Try
            dr = dtAttachment.NewRow
            If UserID.StartsWith("UR") Or UserID.StartsWith("EU") Then
                dr("ICON") = GetIconIDX("USER", 0, 0, False)
            ElseIf UserID.StartsWith("GR") Then
                dr("ICON") = GetIconIDX("GROUP", 0, 0, False)
            ElseIf UserID.StartsWith("WR") Then
                If UserID = "WR0006" Then
                    dr("ICON") = GetIconIDX("DVINDEX", 0, 0, False)
                Else
                    dr("ICON") = GetIconIDX("WORKFLOW", 0, 0, False)
                End If
            ElseIf UserID.StartsWith("PR") Then
                dr("ICON") = GetIconIDX("DVINDEX", 0, 0, False)
            End If

            dr("ATTACHMENTNAME") = UserName
            ' FILENAMEPATH repeats the name. REFID is left empty, so the tooltip, which shows
            ' FILENAMEPATH in that case, shows the user name.
            dr("FILENAMEPATH") = UserName
            dr("ATTACHMENTID") = UserID
            dr("SRNO") = iconCounter
            ' DBNull marks a row that is not a document. layoutIcon_MouseUp turns it into False.
            dr("ISCHECKOUT") = DBNull.Value
            dtAttachment.Rows.Add(dr)
            ' iconCounter advances only after Rows.Add succeeds, so a failure earlier in the
            ' method does not use up a SRNO.
            iconCounter += 1
            ' Creates the combo item that the new card displays: the text is the name, the value
            ' is the SRNO and the image index is ICON. If the ID had none of the listed prefixes,
            ' ICON is still DBNull. CInt then throws here, the catch logs it, and the row stays in
            ' the table without a matching item.
            Dim imgcomboItem As New DevExpress.XtraEditors.Controls.ImageComboBoxItem(dr("ATTACHMENTNAME").ToString, CInt(dr("SRNO")), CInt(dr("ICON")))
            imgIcon.Items.Add(imgcomboItem)
            ' Keeps the focused card selected after the table changes. When no card has focus,
            ' nothing is selected.
            If Me.layoutIcon.FocusedRowHandle >= 0 Then
                Me.layoutIcon.SelectRow(Me.layoutIcon.FocusedRowHandle)
            End If
            Dim objItemInfo As New ItemInfo
            objItemInfo.ItemCount = Me.ItemCount
            RaiseEvent ItemCountChanged(objItemInfo)
            objItemInfo = Nothing
        Catch ex As Exception
            If Me.ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Maps the six workflow pseudo-user IDs to their resource captions and returns an empty string
    ''' for any other ID. No return type is declared, so the result is an Object. Errors are logged
    ''' to the server location whatever ControlUseAt is.
    ''' </summary>
    Private Function GetWFUserGroupName(ByVal ID As String)
        Try
            Select Case ID
                Case "WR0001"
                    Return My.Resources.WRManager
                Case "WR0002"
                    Return My.Resources.WRWatchers
                Case "WR0003"
                    Return My.Resources.WRInitiators
                Case "WR0004"
                    Return My.Resources.WRParticipants
                Case "WR0005"
                    Return My.Resources.WRInitiatorUser
                Case "WR0006"
                    Return My.Resources.WRDocumentOwner
                Case Else
                    Return ""
            End Select
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds every card from the current IDs. Each ID's name is looked up again and re-added
    ''' through AddListItem, which also recomputes the icon and checkout state for file rows.
    ''' </summary>
    Sub RefreshAttachment()
        Try
            Dim strItemList As String
            ' GetItemList must run before ClearAttachment, because ClearAttachment empties the
            ' rows it reads.
            strItemList = GetItemList
            Call ClearAttachment()
            Dim strItemName As String = ""
            ' With no items, Split returns one empty string, so the loop still runs once with an
            ' empty ID.
            For Each strItemID In strItemList.Split(",").ToList
                Select Case UserControlMode
                    Case BrowseMode.Files, BrowseMode.Folders, BrowseMode.FilesAndFolders
                        ' In file modes an FL prefix marks a file looked up in CONTAINER; every
                        ' other ID is treated as a folder in FOLDERSTRUCTURE. Both use the
                        ' database function NAMEPATH, whose result AddDocs then trims.
                        If strItemID.StartsWith("FL") Then
                            strItemName = objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH(FILEID,'X') AS FILENAME FROM CONTAINER WHERE FILEID='" & strItemID.Replace("'", "''") & "'", False)
                        Else
                            strItemName = objDB.cmdExecuteScalar("SELECT DBO.NAMEPATH(FOLDERID,'X') AS FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERID='" & strItemID.Replace("'", "''") & "'", False)
                        End If

                    Case BrowseMode.Users, BrowseMode.UsersOnly
                        ' In user modes, UR IDs are named from USERMASTER, GR IDs from GROUPMASTER
                        ' and WR IDs from the resource captions in GetWFUserGroupName.
                        If strItemID.StartsWith("UR") Then
                            strItemName = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & strItemID.Replace("'", "''") & "'", False)
                        ElseIf strItemID.StartsWith("GR") Then
                            strItemName = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & strItemID.Replace("'", "''") & "'", False)
                        ElseIf strItemID.StartsWith("WR") Then
                            strItemName = GetWFUserGroupName(strItemID)
                        End If
                End Select
                ' A looked-up name of -1 skips the ID, so it is not re-added.
                If strItemName <> "-1" Then
                    AddListItem(strItemName, strItemID)
                End If
            Next
        Catch ex As Exception
            If Me.ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Adds a card for a file on the local disk instead of one in the database. No query runs,
    ''' ISCHECKOUT is False and the icon comes from the extension alone. The ID is whatever the
    ''' caller passes; AddFileFromLC gives each file a new GUID.
    ''' </summary>
    Private Sub AddLCDocs(ByVal Filename As String, ByVal Fileid As String)
        Try
            Dim strExt As String
            ' The extension runs from the last dot to the end. Example: C:\Docs\plan.v2.xlsx gives
            ' .xlsx. A path with no dot uses the fixed key Dirgh instead.
            If InStr(Filename, ".") > 0 Then
                strExt = Filename.Substring(Filename.LastIndexOf("."))
            Else
                strExt = "Dirgh"
            End If
            dr = dtAttachment.NewRow
            dr("ICON") = GetIconIDX(strExt, 0, 0, False)
            dr("ISCHECKOUT") = False
            dr("ATTACHMENTNAME") = System.IO.Path.GetFileName(Filename)
            dr("FILENAMEPATH") = Filename
            dr("ATTACHMENTID") = Fileid
            dr("SRNO") = iconCounter
            dtAttachment.Rows.Add(dr)
            iconCounter += 1
            Dim imgcomboItem As New DevExpress.XtraEditors.Controls.ImageComboBoxItem(dr("ATTACHMENTNAME").ToString, CInt(dr("SRNO")), CInt(dr("ICON")))
            imgIcon.Items.Add(imgcomboItem)
            If Me.layoutIcon.FocusedRowHandle >= 0 Then
                Me.layoutIcon.SelectRow(Me.layoutIcon.FocusedRowHandle)
            End If
            Dim objItemInfo As New ItemInfo
            objItemInfo.ItemCount = Me.ItemCount
            RaiseEvent ItemCountChanged(objItemInfo)
            objItemInfo = Nothing
        Catch ex As Exception
            If Me.ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Adds a card for a database file or folder. Files (FL IDs) take their extension from the name
    ''' and their DOCUMENTTYPE from CONTAINER. Folders get a key of AUM plus their ICONID, which
    ''' GetDefaultIcon turns into an ICONMASTER lookup. The name is then trimmed for display, the
    ''' checkout state picks the icon variant, and RefID is stored for the tooltip.
    ''' </summary>
    Private Sub AddDocs(ByVal Filename As String, ByVal Fileid As String, Optional ByVal RefID As String = "")
        Try
            Dim strExt As String
            ' Stays 0 for folders; it is read from CONTAINER only for FL IDs.
            Dim ICONID As Short = 0
            If Fileid.StartsWith("FL") Then
                If InStr(Filename, ".") > 0 Then
                    strExt = Filename.Substring(Filename.LastIndexOf("."))
                Else
                    strExt = "Dirgh"
                End If
                ICONID = objDB.cmdExecuteScalar("SELECT DOCUMENTTYPE FROM CONTAINER WHERE FILEID='" & Fileid.Replace("'", "''") & "'", False)
            Else
                ' Example: a folder whose ICONID is 12 gets the key AUM12. Its image is read from
                ' ICONMASTER row 12 and cached under that key.
                strExt = "AUM" & objDB.cmdExecuteScalar("SELECT ICONID FROM FOLDERSTRUCTURE WHERE FOLDERID='" & Fileid.Replace("'", "''") & "'", False)
            End If
            Dim strDVRoot As String
            strDVRoot = DVRootNodeName
            ' Strips the root node name plus a backslash. With a root of Documents,
            ' Documents\Finance\plan.pdf becomes Finance\plan.pdf. Replace removes every
            ' occurrence of that text, not only the leading one.
            If Filename.StartsWith(strDVRoot & "\") Then Filename = Filename.Replace(strDVRoot & "\", "")
            ' Keeps only the text after the first >, so everything before it is dropped from both
            ' the displayed name and FILENAMEPATH.
            If Filename.Contains(">") Then Filename = Filename.Substring(Filename.IndexOf(">") + 1)
            ' A checked-out document gets variant 1 when UserID holds the checkout and variant 2
            ' otherwise. GetIconIDX keys these as the extension plus Me or Others and draws a
            ' checkout overlay on them.
            If IsCheckOut(Fileid) Then
                If IsCheckoutByMe(Fileid, UserID) Then
                    dr = dtAttachment.NewRow
                    dr("ICON") = GetIconIDX(strExt, 1, ICONID, False)
                Else
                    dr = dtAttachment.NewRow
                    dr("ICON") = GetIconIDX(strExt, 2, ICONID, False)
                End If
                dr("ISCHECKOUT") = True
            Else
                dr = dtAttachment.NewRow
                dr("ICON") = GetIconIDX(strExt, 0, ICONID, False)
                dr("ISCHECKOUT") = False
            End If
            ' ATTACHMENTNAME is the last part of the path. FILENAMEPATH keeps the whole trimmed
            ' path for the tooltip and GetPathByID.
            dr("ATTACHMENTNAME") = System.IO.Path.GetFileName(Filename)
            dr("FILENAMEPATH") = Filename
            dr("ATTACHMENTID") = Fileid
            dr("SRNO") = iconCounter
            ' REFID drives the tooltip: empty shows the path, REFDOC shows a fixed text, and any
            ' other value is loaded as a workflow action ID.
            dr("REFID") = RefID
            dtAttachment.Rows.Add(dr)
            iconCounter += 1
            Dim imgcomboItem As New DevExpress.XtraEditors.Controls.ImageComboBoxItem(dr("ATTACHMENTNAME").ToString, CInt(dr("SRNO")), CInt(dr("ICON")))
            imgIcon.Items.Add(imgcomboItem)
            If Me.layoutIcon.FocusedRowHandle >= 0 Then
                Me.layoutIcon.SelectRow(Me.layoutIcon.FocusedRowHandle)
            End If
            Dim objItemInfo As New ItemInfo
            objItemInfo.ItemCount = Me.ItemCount
            RaiseEvent ItemCountChanged(objItemInfo)
            objItemInfo = Nothing
        Catch ex As Exception
            If Me.ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every selected card after a Yes/No prompt whose wording depends on the mode. It does
    ''' nothing when AllowDelete is False or nothing is selected. The Delete and Backspace keys and
    ''' the popup menu item all come here.
    ''' </summary>
    Private Sub RemoveAttachment()
        Try
            If Me.AllowDelete = False Then Return
            If Me.layoutIcon.SelectedRowsCount > 0 Then
                Dim DialogTitle As String
                ' Files and FilesAndFolders share the Document noun; Users, UsersOnly and Folders
                ' each have their own.
                If Me.UserControlMode = BrowseMode.Files OrElse Me.UserControlMode = BrowseMode.FilesAndFolders Then
                    DialogTitle = String.Format(My.Resources.M1, My.Resources.Document)
                ElseIf Me.UserControlMode = BrowseMode.Users Then
                    DialogTitle = String.Format(My.Resources.M1, My.Resources.UserGroup)
                ElseIf Me.UserControlMode = BrowseMode.UsersOnly Then
                    DialogTitle = String.Format(My.Resources.M1, "User")
                ElseIf Me.UserControlMode = BrowseMode.Folders Then
                    DialogTitle = String.Format(My.Resources.M1, My.Resources.Folder)
                End If
                ' DialogTitle is passed as the message text here; the box caption is the shared
                ' title string.
                If DevExpress.XtraEditors.XtraMessageBox.Show(Me, DialogTitle, strGalbeRioTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Me.layoutIcon.DeleteSelectedRows()
                    ' AcceptChanges removes the rows marked deleted from dtAttachment instead of
                    ' leaving them in the Deleted state. Their combo items stay in imgIcon.
                    dtAttachment.AcceptChanges()
                    Dim objItemInfo As New ItemInfo
                    objItemInfo.ItemCount = Me.ItemCount
                    RaiseEvent ItemCountChanged(objItemInfo)
                    objItemInfo = Nothing
                    ' In user modes on the client, a removal also raises ItemAdded, the same event
                    ' the picker raises after a selection.
                    If (Me.UserControlMode = BrowseMode.Users Or Me.UserControlMode = BrowseMode.UsersOnly) And (Me.ControlUseAt = UseAt.Client) Then
                        RaiseEvent ItemAdded(Nothing)
                    End If

                End If

            End If
        Catch ex As Exception
            If Me.ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Deletes rows from the last handle down to 0, so removing one never shifts the handles still
    ''' to be visited. imgIcon keeps all its items.
    ''' </summary>
    Public Sub ClearAttachment()
        Try
            For i As Short = Me.layoutIcon.RowCount - 1 To 0 Step -1
                Me.layoutIcon.DeleteRow(i)
            Next
            dtAttachment.AcceptChanges()
            Dim objItemInfo As New ItemInfo
            objItemInfo.ItemCount = Me.ItemCount
            RaiseEvent ItemCountChanged(objItemInfo)
            objItemInfo = Nothing
        Catch ex As Exception
            If Me.ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Scans a snapshot of the bound view for the first row whose ATTACHMENTID equals ID and
    ''' returns its FILENAMEPATH. With no match, or on an error, it returns Nothing.
    ''' </summary>
    Public Function GetPathByID(ByVal ID As String) As String
        Try
            Dim dt As DataTable
            ' The view's DataSource is cast to DataView and copied with ToTable, so the loop reads
            ' the rows in view order without touching the grid.
            dt = CType(layoutIcon.DataSource, DataView).ToTable
            For i As Short = 0 To dt.Rows.Count - 1
                If dt.Rows.Item(i).Item("ATTACHMENTID") = ID Then
                    Return dt.Rows.Item(i).Item("FILENAMEPATH")
                End If
            Next
        Catch ex As Exception
            If Me.ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds the seven-column table, binds it, and sets up the layout view so that SRNO is the
    ''' only visible field and is drawn through imgIcon. The hidden columns are still read by the
    ''' properties and handlers. The columns must exist before PopulateColumns, and the Columns.Item
    ''' lookups by name only work after it.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            ' ICON holds an image index into imglstMain; SRNO is Int32 even though iconCounter is
            ' a Short.
            dtAttachment.Columns.Add("ICON", Type.GetType("System.Int32"))
            dtAttachment.Columns.Add("ATTACHMENTNAME", Type.GetType("System.String"))
            dtAttachment.Columns.Add("ATTACHMENTID", Type.GetType("System.String"))
            dtAttachment.Columns.Add("FILENAMEPATH", Type.GetType("System.String"))
            dtAttachment.Columns.Add("SRNO", Type.GetType("System.Int32"))
            dtAttachment.Columns.Add("ISCHECKOUT", Type.GetType("System.Boolean"))
            dtAttachment.Columns.Add("REFID", Type.GetType("System.String"))
            gdIcon.DataSource = dtAttachment
            ' The image indices in ICON and in the combo items refer to imglstMain, the list
            ' GetIconIDX adds to.
            imgIcon.SmallImages = imglstMain
            gdIcon.RepositoryItems.Add(imgIcon)
            layoutIcon.PopulateColumns()
            ' Multi-select lets RemoveAttachment delete several cards in one prompt.
            layoutIcon.OptionsSelection.MultiSelect = True
            layoutIcon.CardHorzInterval = 0
            layoutIcon.CardVertInterval = 0
            layoutIcon.Appearance.ViewBackground.BackColor = Me.BackColor
            layoutIcon.Appearance.Card.BackColor = Me.BackColor
            layoutIcon.TemplateCard.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
            ' MultiRow lays the cards out in rows. The row-scroll handler counts cards per row by
            ' their Y position, which depends on this layout.
            layoutIcon.OptionsView.ViewMode = DevExpress.XtraGrid.Views.Layout.LayoutViewMode.MultiRow
            imgIcon.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            ' This 100 by 17 size lasts until UserControlMode is set, when CardSize replaces it.
            layoutIconCard.Size = New Size(100, 17)
            ' Hides the field caption so a card shows only the combo item's image and text.
            layoutIcon.Columns.Item("SRNO").LayoutViewField.TextVisible = False
            layoutIcon.Columns.Item("SRNO").LayoutViewField.AllowHotTrack = True
            layoutIcon.Columns.Item("SRNO").LayoutViewField.Padding = New DevExpress.XtraLayout.Utils.Padding(0)
            layoutIcon.Columns.Item("SRNO").LayoutViewField.MinSize = New Size(100, 17)
            layoutIcon.Columns.Item("SRNO").LayoutViewField.MaxSize = New Size(100, 17)
            layoutIcon.OptionsBehavior.Editable = False
            layoutIcon.Columns.Item("SRNO").OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
            layoutIcon.Columns.Item("SRNO").OptionsFilter.AllowFilter = True
            layoutIcon.Columns.Item("SRNO").OptionsFilter.AllowAutoFilter = True
            layoutIcon.Columns.Item("SRNO").OptionsColumn.AllowFocus = True
            layoutIcon.Columns.Item("SRNO").ColumnEdit = imgIcon
            layoutIcon.Columns.Item("SRNO").LayoutViewField.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
            layoutIcon.OptionsFilter.AllowFilterEditor = False
            ' No scroll bar is shown; layoutIcon_VisibleRecordIndexChanged turns each scroll step
            ' into a whole-row step.
            layoutIcon.OptionsBehavior.ScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Never
            layoutIcon.CardMinSize = New Size(100, 17)
            layoutIcon.OptionsView.PartialCardWrapThreshold = layoutIcon.CardMinSize.Width
            imgIcon.ReadOnly = True
            ' Removes the editor's first button so the card shows only the image and text.
            ' imgIcon.ReadOnly above and Editable False keep it display-only.
            imgIcon.Buttons.RemoveAt(0)
            layoutIcon.Columns.Item("ATTACHMENTNAME").Visible = False
            layoutIcon.Columns.Item("FILENAMEPATH").Visible = False
            layoutIcon.Columns.Item("ATTACHMENTID").Visible = False
            layoutIcon.Columns.Item("ICON").Visible = False
            layoutIcon.Columns.Item("ISCHECKOUT").Visible = False
            layoutIcon.Columns.Item("REFID").Visible = False
            ' Four preset items with values 0 to 3 and image indices 0 to 3, at the same positions
            ' as the four keys added to IconArrayMain below.
            imgIcon.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 0, 0)})
            imgIcon.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 1, 1)})
            imgIcon.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 2, 2)})
            imgIcon.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 3, 3)})
            ' Add the user Icon 
            IconArrayMain.Add("USER")
            ' Add the group Icon 
            IconArrayMain.Add("GROUP")
            ' Add the workflow Icon 
            IconArrayMain.Add("WORKFLOW")
            ' Add the Dynamic Index Users Icon 
            IconArrayMain.Add("DVINDEX")
        Catch ex As Exception
            If Me.ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

#End Region

#Region "Add List"

    ''' <summary>
    ''' Public way to add an item by name and ID. File modes go to AddDocs together with RefID; user
    ''' modes go to AddUser, which takes no RefID. Unlike the interactive pickers, there is no
    ''' duplicate check here.
    ''' </summary>
    Public Sub AddListItem(ByVal Itemname As String, ByVal itemid As String, Optional ByVal RefID As String = "")
        Try
            If UserControlMode = BrowseMode.Files Or UserControlMode = BrowseMode.Folders Or UserControlMode = BrowseMode.FilesAndFolders Then
                AddDocs(Itemname, itemid, RefID)
            ElseIf UserControlMode = BrowseMode.Users Or UserControlMode = BrowseMode.UsersOnly Then
                AddUser(Itemname, itemid)
            End If
        Catch ex As Exception
            If Me.ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

#End Region

#Region "Get Icon Index"
    ''' <summary>
    ''' Returns the image index for an extension and a checkout or link state, building and caching
    ''' the image on first use. The key is the extension, plus Me or Others for chkmode 1 or 2, plus
    ''' N, M or O for a link, which also turns chkmode into 3, 4 or 5 for GetDefaultIcon. Example:
    ''' .pdf checked out by others gives .pdfOthers. If only the four preset keys exist, it is
    ''' stored at index 4, and later calls return 4 without building an image.
    ''' </summary>
    Private Function GetIconIDX(ByVal ext As String, ByVal chkmode As Integer, ByVal DocType As Short, ByVal blnIsLink As Boolean) As Integer
        Try
            Dim strKey As String
            Dim iIdx As Integer
            'Arraylist of icons with a string of all extensions as key
            iIdx = -1
            ' Blank or whitespace extensions share the Dirgh key with dotless names.
            If ext.Trim = "" Then ext = "Dirgh"
            strKey = ext
            Select Case chkmode
                Case 0
                    'key with no suffix
                Case 1
                    'checked out by me
                    strKey = ext + "Me"
                Case 2
                    'checked out by Others
                    strKey = ext + "Others"
            End Select
            'add suffixes to denote whether image is a link or not
            If blnIsLink Then
                ' Example: a link to a document checked out by me goes from key .docxMe to
                ' .docxMeM, with chkmode 4.
                If chkmode = 0 Then
                    'normal link
                    strKey = strKey + "N"
                    chkmode = 3
                ElseIf chkmode = 1 Then
                    'link to checked out by me doc
                    strKey = strKey + "M"
                    chkmode = 4
                ElseIf chkmode = 2 Then
                    'link to checked out by others doc
                    strKey = strKey + "O"
                    chkmode = 5
                End If

            End If

            ' Keys are compared with exact case, so .PDF and .pdf get separate cache entries even
            ' though GetDefaultIcon upper-cases the extension before resolving it.
            iIdx = IconArrayMain.IndexOf(strKey)
            If iIdx = -1 Then
                ' The image and the key are appended together, so the key's position matches the
                ' image's index in imglstMain.
                imglstMain.Images.Add(GetDefaultIcon(ext, chkmode, True))
                IconArrayMain.Add(strKey)
                iIdx = IconArrayMain.IndexOf(strKey)
            End If
            Return iIdx
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Builds the base image, then applies an overlay according to the mode. AUM keys read image
    ''' bytes from the ICONMASTER row whose ID follows the prefix; other keys are upper-cased with
    ''' Cl_En and resolved by the module function of the same name. Modes 3 and 9 add the link
    ''' overlay, 0 and 6 add none, and any other mode adds the checkout overlay. Any exception
    ''' leaves the result Nothing.
    ''' </summary>
    Private Function GetDefaultIcon(ByVal extension As String, ByVal flgMode As Short, Optional ByVal UseSmallIcon As Boolean = True) As Image

        Try
            If extension.StartsWith("AUM") Then
                ' The part after the three-letter prefix goes into the SQL unquoted; for example,
                ' AUM12 queries ICONID=12.
                Dim buffer As Byte() = objDB.cmdExecuteScalar("SELECT ICON FROM ICONMASTER WHERE ICONID=" & extension.Substring(3), False)
                GetDefaultIcon = CType(System.Drawing.Image.FromStream(New System.IO.MemoryStream(buffer)), System.Drawing.Bitmap)
            Else
                extension = extension.ToUpper(Cl_En)
                GetDefaultIcon = GalbeRio.ModMain.GetDefaultIcon(extension)
            End If
            ' GetIconIDX passes modes 0 to 5 here, from its chkmode after the link adjustment.
            If flgMode = 3 Or flgMode = 9 Then
                'Link
                GetDefaultIcon = GetLinkImage(GetDefaultIcon)
            ElseIf flgMode = 0 Or flgMode = 6 Then
                'normal
            Else
                'checked out
                GetDefaultIcon = CustomizeImage(GetDefaultIcon, flgMode)
            End If
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Draws a checkout overlay onto ExistingIcon itself. It uses imgChkOut image 0 for modes 1 and
    ''' 4 (checked out by me) and image 1 for modes 2 and 5 (checked out by others). The overlay is
    ''' turned into an icon and drawn unstretched in the top-left 16 by 16 area. Modes 4 and 5 then
    ''' also get the link overlay on top.
    ''' </summary>
    Private Function CustomizeImage(ByVal ExistingIcon As Image, ByVal flgMode As Short) As Image
        Dim objBitmap As Bitmap
        If flgMode = 1 Or flgMode = 4 Then
            objBitmap = New Bitmap(imgChkOut.Images(0))
        ElseIf flgMode = 2 Or flgMode = 5 Then
            objBitmap = New Bitmap(imgChkOut.Images(1))
        End If
        Try
            Dim g As Graphics = Graphics.FromImage(objBitmap)
            Dim iconChkout As Icon = System.Drawing.Icon.FromHandle(objBitmap.GetHicon)
            Dim bppSource As Integer = Image.GetPixelFormatSize(System.Drawing.Imaging.PixelFormat.Format32bppArgb)

            ' CType on a reference only changes its static type, so the caller's image is drawn on
            ' in place and the same object is returned.
            Dim objIcon As Bitmap = CType(ExistingIcon, Bitmap)
            Dim g1 As Graphics = Graphics.FromImage(objIcon)

            g1.DrawIconUnstretched(iconChkout, New Rectangle(0, 0, 16, 16))
            CustomizeImage = objIcon
            If flgMode = 4 Or flgMode = 5 Or flgMode = 10 Or flgMode = 11 Then
                CustomizeImage = GetLinkImage(CustomizeImage)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Loads link.ico from the embedded resources in this type's namespace and draws it unstretched
    ''' over the top-left 16 by 16 pixels of ExistingIcon, returning that same bitmap. On failure it
    ''' returns Nothing and shows the error only when show_error is set.
    ''' </summary>
    Private Function GetLinkImage(ByVal ExistingIcon As Image) As Image
        Dim iconName As String = "link.ico"
        Try
            Dim AssemblyName As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name.ToString()
            Dim objLinkIcon As Icon
            objLinkIcon = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(Me.GetType, iconName))
            Dim bppSource As Integer = Image.GetPixelFormatSize(System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Dim objIcon As Bitmap = CType(ExistingIcon, Bitmap)
            Dim g11 As Graphics = Graphics.FromImage(objIcon)
            g11.DrawIconUnstretched(objLinkIcon, New Rectangle(0, 0, 16, 16))
            GetLinkImage = objIcon
        Catch ex As Exception
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Checks that the item's profile offers the workflow in WorkflowID to UserID. The profile ID
    ''' comes from CONTAINER for FL IDs and from FOLDERSTRUCTURE otherwise. It is passed with UserID
    ''' to WF_GETAVAILABLEWORKFLOWS, and any returned WFID equal to WorkflowID accepts the item. An
    ''' empty WorkflowID accepts everything; an error rejects.
    ''' </summary>
    Private Function ValidProfileFile(ByVal FileID As String) As Boolean
        Try
            If WorkflowID = "" Then Return True
            Dim strProfileID As String
            If FileID.StartsWith("FL") Then
                strProfileID = objDB.cmdExecuteScalar("SELECT PROFID FROM CONTAINER WHERE FILEID='" & FileID.Replace("'", "''") & "'", False).ToString()
            Else
                strProfileID = objDB.cmdExecuteScalar("SELECT PROFID FROM FOLDERSTRUCTURE WHERE FOLDERID='" & FileID.Replace("'", "''") & "'", False).ToString()
            End If
            ' The procedure receives parallel lists of parameter names and values, so each Add to
            ' arrParam is matched by an Add to arrValue in the same order.
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("PROFILEID")
            arrValue.Add(strProfileID)
            arrParam.Add("USERID")
            arrValue.Add(UserID)
            Dim objDT As DataTable = objDB.storeProcedureDataTable("WF_GETAVAILABLEWORKFLOWS", arrParam, arrValue)
            For i As Short = 0 To objDT.Rows.Count - 1
                If objDT.Rows(i)("WFID").ToString = WorkflowID Then
                    Return True
                End If
            Next
            objDT.Dispose()
            arrParam = Nothing
            arrValue = Nothing
            Return False
        Catch ex As Exception
            If Me.ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reports whether the item already has a workflow instance. Only FilesAndFolders mode checks;
    ''' every other mode returns False. A WFINSTANCEID of -1 means none. Errors return True, which
    ''' makes lnkAddDoc_OpenLink turn the item away.
    ''' </summary>
    Private Function IsWorkFlowApply(ByVal FileID As String, ByVal usrcntmode As BrowseMode) As Boolean
        Try
            If usrcntmode = BrowseMode.FilesAndFolders Then
                Dim strSQL As String
                If FileID.StartsWith("FL") Then
                    strSQL = "SELECT WFINSTANCEID FROM CONTAINER WHERE FILEID='" & FileID.Replace("'", "''") & "'"
                Else
                    strSQL = "SELECT WFINSTANCEID FROM FOLDERSTRUCTURE WHERE FOLDERID='" & FileID.Replace("'", "''") & "'"
                End If
                If objDB.cmdExecuteScalar(strSQL, False).ToString = "-1" Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            If Me.ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return True
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Opens the picker that matches UserControlMode and adds what the user chose: a vault dialog
    ''' for Files and FilesAndFolders, a quick-search dialog for Folders, and a checklist of users,
    ''' groups and workflow pseudo-users for user modes. The Finally block marks the link event
    ''' handled and disposes the vault dialog whichever branch ran.
    ''' </summary>
    Public Sub lnkAddDoc_OpenLink(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles lnkAddDoc.OpenLink
        Try
            ' blnfound starts True and turns False on a duplicate; the other flags start False.
            ' Each flag turns on one message shown after the loop, so a batch with several
            ' rejections of the same kind shows that message once.
            Dim blnfound As Boolean = True
            Dim blnNotInProfile As Boolean
            Dim strFileID As String
            Dim blnWFapply As Boolean
            Dim blnweak As Boolean
            If Me.UserControlMode = BrowseMode.Files Or Me.UserControlMode = BrowseMode.FilesAndFolders Then
                If Me.UserControlMode = BrowseMode.Files Then
                    ' Files mode passes ONLYFILES as the dialog's mode string; FilesAndFolders
                    ' passes RELATION below. The last argument tells the dialog whether it is
                    ' called from the client or the server side.
                    objOpenVault = New OpenVault.frmOpenvault(Me.UserID, "ONLYFILES", "", False, "*.msg", "DV", False, IIf(ControlUseAt = UseAt.Client, OpenVault.frmOpenvault.OpenVaultCallFrom.ClientSide, OpenVault.frmOpenvault.OpenVaultCallFrom.ServerSide))
                    Me.objOpenVault.Text = strGalbeRioTitle & " - " & My.Resources.SelectFile
                ElseIf Me.UserControlMode = BrowseMode.FilesAndFolders Then
                    objOpenVault = New OpenVault.frmOpenvault(Me.UserID, "RELATION", "", False, "*.msg", "DV", False, IIf(ControlUseAt = UseAt.Client, OpenVault.frmOpenvault.OpenVaultCallFrom.ClientSide, OpenVault.frmOpenvault.OpenVaultCallFrom.ServerSide))
                    Me.objOpenVault.Text = strGalbeRioTitle & " - " & My.Resources.SelectFileFolders
                End If
                Me.objOpenVault.blnfile = True
                Me.objOpenVault.btnOk.Text = My.Resources.ButtonCaptionAdd
                ' The dialog result is not checked; the loop runs over whatever arrIDPath holds
                ' after the dialog closes.
                Me.objOpenVault.ShowDialog()
                For i As Short = 0 To Me.objOpenVault.arrIDPath.Count - 1
                    ' The ID is the last backslash-separated part of the ID path, the same value
                    ' later compared with ATTACHMENTID.
                    strFileID = objOpenVault.arrIDPath.Item(i).ToString.Substring(objOpenVault.arrIDPath.Item(i).ToString.LastIndexOf("\") + 1)
                    ' Checks run in this order and the first failing one decides the outcome: .LNK
                    ' names, ID paths of length 10 or 11, profile, existing workflow, read or
                    ' preview right, then duplicate.
                    If objOpenVault.arrNamePath.Item(i).ToString.ToUpper(Cl_En).EndsWith(".LNK") Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(Me, My.Resources.M4, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ElseIf objOpenVault.arrIDPath.Item(i).ToString.Length = 10 Or objOpenVault.arrIDPath.Item(i).ToString.Length = 11 Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(Me, My.Resources.M10, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        If Me.ValidProfileFile(strFileID) Then
                            If Not IsWorkFlowApply(strFileID, Me.UserControlMode) Then
                                Dim flgfound As Boolean = False
                                ' An item is accepted with READ right, or with PREVIEW right when
                                ' its extension passes the viewer check.
                                If (FileFolderRight(strFileID, mainModule.RIGHT.READ, Me.UserID)) OrElse (CanOpenbyGDPictureViewer(System.IO.Path.GetExtension(objOpenVault.arrNamePath.Item(i))) = True AndAlso FileFolderRight(strFileID, mainModule.RIGHT.PREVIEW, Me.UserID)) Then
                                    ' A card counts as a duplicate when its ATTACHMENTID equals
                                    ' the file-name part of the picked ID path.
                                    For j As Short = 0 To Me.layoutIcon.RowCount - 1
                                        If Me.layoutIcon.GetRowCellValue(j, "ATTACHMENTID").ToString = System.IO.Path.GetFileName(objOpenVault.arrIDPath.Item(i)) Then
                                            flgfound = True
                                        End If
                                    Next
                                    If flgfound = False Then
                                        AddDocs(objOpenVault.arrNamePath.Item(i), System.IO.Path.GetFileName(objOpenVault.arrIDPath.Item(i)))
                                    Else
                                        blnfound = False
                                    End If
                                Else
                                    blnweak = True
                                End If
                            Else
                                blnWFapply = True
                            End If
                        Else
                            blnNotInProfile = True
                        End If
                    End If
                Next
                If blnNotInProfile Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(Me, My.Resources.M9, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                If blnWFapply Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(Me, My.Resources.M7, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

                If blnweak Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(Me, My.Resources.M5, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                If blnfound = False Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(Me, My.Resources.M3, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            ElseIf Me.UserControlMode = BrowseMode.Folders Then
                ' Folders mode opens the dialog in QSEARCH mode and uses only the first selected
                ' entry; an entry that is exactly DV is ignored.
                objOpenVault = New OpenVault.frmOpenvault(Me.UserID, "QSEARCH", "", False, "*.msg", "DV", False, IIf(ControlUseAt = UseAt.Client, OpenVault.frmOpenvault.OpenVaultCallFrom.ClientSide, OpenVault.frmOpenvault.OpenVaultCallFrom.ServerSide))
                If Me.objOpenVault.ShowDialog() = DialogResult.OK Then
                    If Me.objOpenVault.arrIDPath(0) <> "DV" Then
                        ' Uses the same length test as the file modes, with message M8, and leaves
                        ' through Exit Try; the Finally block still runs.
                        If Me.objOpenVault.arrIDPath(0).ToString.Length = 10 Or Me.objOpenVault.arrIDPath(0).ToString.Length = 11 Then
                            DevExpress.XtraEditors.XtraMessageBox.Show(Me, My.Resources.M8, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Try
                        Else
                            Dim flgfound As Boolean = False
                            For j As Short = 0 To Me.layoutIcon.RowCount - 1
                                If Me.layoutIcon.GetRowCellValue(j, "ATTACHMENTID").ToString = System.IO.Path.GetFileName(objOpenVault.arrIDPath.Item(0)) Then
                                    flgfound = True
                                End If
                            Next
                            If flgfound = False Then
                                AddDocs(Me.objOpenVault.arrNamePath(0), System.IO.Path.GetFileName(Me.objOpenVault.arrIDPath(0)))
                            Else
                                DevExpress.XtraEditors.XtraMessageBox.Show(Me, My.Resources.M6, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        End If
                    End If
                End If
            ElseIf Me.UserControlMode = BrowseMode.Users Or Me.UserControlMode = BrowseMode.UsersOnly Then
                ' Builds a checklist table whose FLG column holds the ticks. The current IDs are
                ' then used to pre-tick rows.
                Dim strIDList As String
                Dim dt As New DataTable
                If UserControlMode = BrowseMode.Users Then
                    If IsAllowReadOnlyUser Then
                        ' Both branches union active users with groups and sort by the first two
                        ' ID characters, then by name, so GR rows come before UR rows. Without
                        ' IsAllowReadOnlyUser, read-only users and groups are left out.
                        dt = objDB.cmdDataTable("SELECT * FROM (SELECT CAST(0 AS BIT) AS FLG,USERID AS ATTACHMENTID,FULLNAME AS ATTACHMENTNAME FROM USERMASTER WHERE DELFLAG='1' AND ACTIVE='1'  UNION SELECT CAST(0 AS BIT) AS FLG,GROUPID AS ATTACHMENTID,GROUPNAME FROM GROUPMASTER ) TBL ORDER BY SUBSTRING(ATTACHMENTID,1,2),ATTACHMENTNAME")
                    Else
                        dt = objDB.cmdDataTable("SELECT * FROM (SELECT CAST(0 AS BIT) AS FLG,USERID AS ATTACHMENTID,FULLNAME AS ATTACHMENTNAME FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER=0 AND ACTIVE='1' UNION SELECT CAST(0 AS BIT) AS FLG, GROUPID,GROUPNAME FROM GROUPMASTER WHERE READONLYGROUP=0) TBL ORDER BY SUBSTRING(ATTACHMENTID,1,2),ATTACHMENTNAME")
                    End If
                ElseIf UserControlMode = BrowseMode.UsersOnly Then
                    If IsAllowReadOnlyUser Then
                        dt = objDB.cmdDataTable("SELECT CAST(0 AS BIT) AS FLG,USERID AS ATTACHMENTID,FULLNAME AS ATTACHMENTNAME FROM USERMASTER WHERE DELFLAG='1' AND ACTIVE='1' ORDER BY SUBSTRING(USERID,1,2),ATTACHMENTNAME")
                    Else
                        dt = objDB.cmdDataTable("SELECT CAST(0 AS BIT) AS FLG,USERID AS ATTACHMENTID,FULLNAME AS ATTACHMENTNAME FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER=0 AND ACTIVE='1' ORDER BY SUBSTRING(USERID,1,2),ATTACHMENTNAME")
                    End If
                End If
                If IsAllowExternalUser Then
                    ' External users are merged in only when IsAllowExternalUser is set.
                    dt.Merge(objDB.cmdDataTable("SELECT CAST(0 AS BIT) AS FLG,USERID  AS ATTACHMENTID ,USERNAME AS FULLNAME FROM EXTERNALUSER WHERE DELFLAG='1' AND ACTIVE='1'"))
                End If
                ' Workflow pseudo-users are inserted at the top: WR0005 and WR0006 alone with
                ' ShowOnlyInitiator, otherwise WR0001 to WR0006. intFirstIdx records where the
                ' next inserted row goes.
                If ShowWorkflowUser Then
                    Dim intFirstIdx As Short = 0
                    Dim dr1 As DataRow
                    If ShowOnlyInitiator Then
                        dr1 = dt.NewRow()
                        dr1.Item("FLG") = 0
                        dr1.Item("ATTACHMENTID") = "WR0005"
                        dr1.Item("ATTACHMENTNAME") = My.Resources.WRInitiatorUser
                        dt.Rows.InsertAt(dr1, 0)
                        dr1 = dt.NewRow()
                        dr1.Item("FLG") = 0
                        dr1.Item("ATTACHMENTID") = "WR0006"
                        dr1.Item("ATTACHMENTNAME") = My.Resources.WRDocumentOwner
                        dt.Rows.InsertAt(dr1, 1)
                        intFirstIdx = 2
                    Else
                        dr1 = dt.NewRow()
                        dr1.Item("FLG") = 0
                        dr1.Item("ATTACHMENTID") = "WR0001"
                        dr1.Item("ATTACHMENTNAME") = My.Resources.WRManager
                        dt.Rows.InsertAt(dr1, 0)
                        dr1 = dt.NewRow()
                        dr1.Item("FLG") = 0
                        dr1.Item("ATTACHMENTID") = "WR0002"
                        dr1.Item("ATTACHMENTNAME") = My.Resources.WRWatchers
                        dt.Rows.InsertAt(dr1, 1)
                        dr1 = dt.NewRow()
                        dr1.Item("FLG") = 0
                        dr1.Item("ATTACHMENTID") = "WR0003"
                        dr1.Item("ATTACHMENTNAME") = My.Resources.WRInitiators
                        dt.Rows.InsertAt(dr1, 2)
                        dr1 = dt.NewRow()
                        dr1.Item("FLG") = 0
                        dr1.Item("ATTACHMENTID") = "WR0004"
                        dr1.Item("ATTACHMENTNAME") = My.Resources.WRParticipants
                        dt.Rows.InsertAt(dr1, 3)
                        dr1 = dt.NewRow()
                        dr1.Item("FLG") = 0
                        dr1.Item("ATTACHMENTID") = "WR0005"
                        dr1.Item("ATTACHMENTNAME") = My.Resources.WRInitiatorUser
                        dt.Rows.InsertAt(dr1, 4)
                        dr1 = dt.NewRow()
                        dr1.Item("FLG") = 0
                        dr1.Item("ATTACHMENTID") = "WR0006"
                        dr1.Item("ATTACHMENTNAME") = My.Resources.WRDocumentOwner
                        dt.Rows.InsertAt(dr1, 5)
                        intFirstIdx = 6
                    End If
                    ' Properties of type USERGROUP are inserted right after the pseudo-users in
                    ' query order, and only while ShowWorkflowUser is on. Example: with all six
                    ' pseudo-users, the first property lands at row 6 and the next at row 7.
                    If ShowDynamicIndexUser Then
                        Dim dtDIIndexGroup = objDB.cmdDataTable("SELECT PROPERTYID,PROPERTYNAME FROM PROPERTIES WHERE DATATYPE='USERGROUP'")
                        For ida As Integer = 0 To dtDIIndexGroup.Rows.Count - 1
                            dr1 = dt.NewRow()
                            dr1.Item("FLG") = 0
                            dr1.Item("ATTACHMENTID") = dtDIIndexGroup.Rows(ida).Item("PROPERTYID")
                            dr1.Item("ATTACHMENTNAME") = dtDIIndexGroup.Rows(ida).Item("PROPERTYNAME")
                            dt.Rows.InsertAt(dr1, intFirstIdx)
                            intFirstIdx = intFirstIdx + 1
                        Next
                        dtDIIndexGroup.Dispose()
                    End If
                End If

                strIDList = GetItemList
                If strIDList <> "" Then
                    For i As Integer = 0 To dt.Rows.Count - 1
                        ' A row is pre-ticked when its ID occurs anywhere in the comma-joined
                        ' list, because the test is a substring search.
                        If strIDList.Contains(dt.Rows(i).Item("ATTACHMENTID").ToString) Then
                            dt.Rows(i).Item("FLG") = 1
                        End If
                    Next
                End If
                ' Commits the inserted rows and the pre-ticks as the table's original values
                ' before the dialog is shown.
                dt.AcceptChanges()
                ' After OK, the ticks are read back from dt's FLG column, so the dialog's choices
                ' must end up in that same table.
                Dim dlg = New cylaFen.frmSelectUser(dt, IsTriggeredByUser)
                dlg.setFindPanel = True
                dlg.ShowSelectAll = ShowSelectAll
                If dlg.ShowDialog(Me) = DialogResult.OK Then
                    ' On OK the list is rebuilt from scratch: all cards are cleared and each
                    ' ticked row is re-added, so unticking a row removes its item.
                    Me.ClearAttachment()
                    For i As Short = 0 To dt.Rows.Count - 1
                        If dt.Rows(i).Item("FLG") Then
                            Dim blnAlreadyAdded As Boolean = False
                            ' On the client with an InstanceID above 0, WR0005 is replaced by the
                            ' user who triggered that instance, named from USERMASTER. If that
                            ' user is also ticked, this row is skipped so the user is added only
                            ' once.
                            If dt.Rows(i).Item("ATTACHMENTID") = "WR0005" Then
                                If Me.InstanceID > 0 AndAlso Me.ControlUseAt = UseAt.Client Then
                                    Dim strTrigrID As String = objDB.cmdExecuteScalar("SELECT TRIGGEREDBY FROM WFINSTANCEMASTER WHERE INSTANCEID =" & Me.InstanceID & "", False)
                                    Dim strUserName As String = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & strTrigrID.Replace("'", "''") & "'", False)
                                    For j As Short = 0 To dt.Rows.Count - 1
                                        If dt.Rows(j).Item("ATTACHMENTID") = strTrigrID Then
                                            If dt.Rows(j).Item("FLG") Then
                                                blnAlreadyAdded = True
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    dt.Rows(i).Item("ATTACHMENTNAME") = strUserName
                                    dt.Rows(i).Item("ATTACHMENTID") = strTrigrID
                                End If
                            ElseIf dt.Rows(i).Item("ATTACHMENTID") = "WR0006" Then
                                If Me.InstanceID > 0 AndAlso Me.ControlUseAt = UseAt.Client Then
                                    Dim strDocId As String = objDB.cmdExecuteScalar("SELECT SUBSTRING(DOCIDS,1,10) FROM WFINSTANCEMASTER WHERE INSTANCEID =" & Me.InstanceID & "", False)
                                    Dim strOwnerID As String
                                    If strDocId.StartsWith("FL") Then
                                        strOwnerID = objDB.cmdExecuteScalar("SELECT OWNERID FROM CONTAINER WHERE FILEID ='" & strDocId.Replace("'", "''") & "'", False)
                                    Else
                                        strOwnerID = objDB.cmdExecuteScalar("SELECT OWNERID FROM FOLDERSTRUCTURE WHERE FOLDERID ='" & strDocId.Replace("'", "''") & "'", False)
                                    End If
                                    Dim strUserName As String = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & strOwnerID.Replace("'", "''") & "'", False)
                                    For j As Short = 0 To dt.Rows.Count - 1
                                        If dt.Rows(j).Item("ATTACHMENTID") = strOwnerID Then
                                            If dt.Rows(j).Item("FLG") Then
                                                blnAlreadyAdded = True
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    dt.Rows(i).Item("ATTACHMENTNAME") = strUserName
                                    dt.Rows(i).Item("ATTACHMENTID") = strOwnerID
                                End If
                            End If
                            ' Each row that is not skipped goes through AddUser, which picks the
                            ' icon from the ID prefix of the possibly rewritten ID.
                            If blnAlreadyAdded = False Then
                                AddUser(dt.Rows(i).Item("ATTACHMENTNAME").ToString, dt.Rows(i).Item("ATTACHMENTID"))
                            End If
                        End If
                    Next
                    ' Raised once after the whole batch, even when no row was ticked.
                    RaiseEvent ItemAdded(Nothing)
                End If
                dlg.Dispose()
            Else
                Exit Try
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        Finally
            ' Marks the link event handled, then disposes the vault dialog created by whichever
            ' file or folder branch ran.
            If Not e Is Nothing Then e.Handled = True
            If objOpenVault IsNot Nothing Then objOpenVault.Dispose()
        End Try

    End Sub

#Region "Show Tool Tip"

    ''' <summary>
    ''' Supplies a tooltip only for the SRNO field of the card under the mouse. REFID decides the
    ''' text: empty shows FILENAMEPATH, REFDOC shows a fixed sentence, and any other value is loaded
    ''' as a workflow action whose step, user, date and comments are shown.
    ''' </summary>
    Private Sub ToolTipController1_GetActiveObjectInfo(ByVal sender As Object, ByVal e As DevExpress.Utils.ToolTipControllerGetActiveObjectInfoEventArgs) Handles ToolTipController1.GetActiveObjectInfo
        Try
            If e.SelectedControl Is gdIcon Then
                Dim view As DevExpress.XtraGrid.Views.Layout.LayoutView = TryCast(gdIcon.GetViewAt(e.ControlMousePosition), DevExpress.XtraGrid.Views.Layout.LayoutView)
                If view Is Nothing Then Return
                Dim info As New DevExpress.XtraGrid.Views.Layout.ViewInfo.LayoutViewHitInfo
                info = view.CalcHitInfo(e.ControlMousePosition)
                If info.InField AndAlso info.HitField.FieldName = "SRNO" Then
                    If Convert.ToString(view.GetRowCellValue(info.RowHandle, "REFID")) <> "" Then
                        If Convert.ToString(view.GetRowCellValue(info.RowHandle, "REFID")) = "REFDOC" Then
                            e.Info = New DevExpress.Utils.ToolTipControlInfo(info.HitField, "Reference document associated with this step.")
                        Else

                            Dim objWFAction As New JalraVex.MelranexWorkflow.WFUserActions(Convert.ToString(view.GetRowCellValue(info.RowHandle, "REFID")))
                            Dim strtips As String = "<B>Step:</B> <i>{0}</i>{1}<B>By:</B> <I>{2}</I>{3}<B>Date:</B> <I>{4}</I>{5}<B>Comments:</B> <I>{6}</I>"
                            e.Info = New DevExpress.Utils.ToolTipControlInfo(info.HitField, String.Format(strtips, objWFAction.StepName, vbNewLine, objWFAction.UserFullname, vbNewLine, objWFAction.ActionDate, vbNewLine, objWFAction.Comments), "Attachment Information", True, DevExpress.Utils.ToolTipIconType.Information, DevExpress.Utils.DefaultBoolean.True)
                            objWFAction.Dispose()
                        End If
                    Else
                        e.Info = New DevExpress.Utils.ToolTipControlInfo(info.HitField, Convert.ToString(view.GetRowCellValue(info.RowHandle, "FILENAMEPATH")))
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Carries no data; the card that was double-clicked is the focused one, available from
    ''' GetFocusedItem.
    ''' </summary>
    Private Sub layoutIcon_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles layoutIcon.DoubleClick
        Try
            RaiseEvent DoubleClickItem(Nothing)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A click on a card focuses and selects it before the FocusArg is built. The right button
    ''' raises ShowItemContext and opens removePopUp only when AllowDelete is set. In Files and
    ''' FilesAndFolders mode, any click on a card also raises DocumentSelectionChanged. Clicks that
    ''' miss every card do nothing.
    ''' </summary>
    Private Sub layoutIcon_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles layoutIcon.MouseUp
        Try
            Dim info As DevExpress.XtraGrid.Views.Layout.ViewInfo.LayoutViewHitInfo = Me.layoutIcon.CalcHitInfo(New Point(e.X, e.Y))
            If info.RowHandle >= 0 Then
                Dim args As New FocusArg
                Me.layoutIcon.FocusedRowHandle = info.RowHandle
                Me.layoutIcon.SelectRow(info.RowHandle)
                args.AttachmentID = Me.layoutIcon.GetRowCellValue(info.RowHandle, "ATTACHMENTID")
                args.AttachmentName = Me.layoutIcon.GetRowCellValue(info.RowHandle, "ATTACHMENTNAME")
                args.FilePath = Me.layoutIcon.GetRowCellValue(info.RowHandle, "FILENAMEPATH")
                ' User rows hold DBNull in ISCHECKOUT, which is mapped to False here.
                args.IsCheckOut = IIf(IsDBNull(Me.layoutIcon.GetRowCellValue(info.RowHandle, "ISCHECKOUT")), False, Me.layoutIcon.GetRowCellValue(info.RowHandle, "ISCHECKOUT"))
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    'Show Menu
                    RaiseEvent ShowItemContext(args)
                    If Me.AllowDelete Then
                        Me.removePopUp.ShowPopup(Cursor.Position)
                    End If
                End If
                If Me.UserControlMode = BrowseMode.Files Or Me.UserControlMode = BrowseMode.FilesAndFolders Then
                    RaiseEvent DocumentSelectionChanged(args)
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub layoutIcon_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles layoutIcon.KeyDown
        ' Delete and Backspace both remove; RemoveAttachment applies the AllowDelete check and the
        ' prompt.
        If e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Then
            Try
                RemoveAttachment()
            Catch ex As Exception
                WriteLog(ex.ToString)
                If show_error Then MessageBox.Show(ex.ToString)
            End Try
        End If
    End Sub

    Private Sub barRemove_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles barRemove.ItemClick
        Try
            RemoveAttachment()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub dvAttachment_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            ' Keeps the control at least 22 pixels high; a smaller height is raised back to 22
            ' during the resize.
            If Me.Height <= 22 Then Me.Height = 22
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Re-entry guard for layoutIcon_VisibleRecordIndexChanged. If setting VisibleRecordIndex
    ''' inside the handler raises the event again, the flag makes that nested call do nothing.
    ''' </summary>
    Dim CALLindex As Boolean = True
    ''' <summary>
    ''' Turns each scroll step into a whole row. The cards per row are the leading visible cards
    ''' that share the first card's Y, and the new index moves that many records from the previous
    ''' one. Example: with 5 cards per row, moving forward from 10 goes to 15, and moving back from
    ''' 10 goes to 5.
    ''' </summary>
    Private Sub layoutIcon_VisibleRecordIndexChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Layout.Events.LayoutViewVisibleRecordIndexChangedEventArgs) Handles layoutIcon.VisibleRecordIndexChanged
        Dim view As DevExpress.XtraGrid.Views.Layout.LayoutView
        Dim viewInfo As DevExpress.XtraGrid.Views.Layout.ViewInfo.LayoutViewInfo
        Dim cardsPerRow As Short
        Dim firstRowY As Integer
        Try
            If CALLindex Then
                CALLindex = False
                view = CType(sender, DevExpress.XtraGrid.Views.Layout.LayoutView)
                viewInfo = TryCast(view.GetViewInfo(), DevExpress.XtraGrid.Views.Layout.ViewInfo.LayoutViewInfo)
                ' With no visible cards, firstRowY and cardsPerRow stay 0, so the index is set
                ' back to the previous one.
                If viewInfo.VisibleCards.Count > 0 Then firstRowY = viewInfo.VisibleCards(0).Y
                For i As Integer = 0 To viewInfo.VisibleCards.Count - 1
                    If firstRowY <> viewInfo.VisibleCards(i).Y Then Exit For
                    cardsPerRow += 1
                Next
                If e.PrevVisibleRecordIndex < e.VisibleRecordIndex Then
                    view.VisibleRecordIndex = e.PrevVisibleRecordIndex + cardsPerRow
                Else
                    view.VisibleRecordIndex = e.PrevVisibleRecordIndex - cardsPerRow
                End If
                CALLindex = True
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Makes the grid create its view before display and takes the background color from the
    ''' parent, replacing the control's own BackColor set in the constructor.
    ''' </summary>
    Private Sub dvAttachment_Load(sender As Object, e As EventArgs) Handles Me.Load
        gdIcon.ForceInitialize()
        layoutIcon.Appearance.ViewBackground.BackColor = Me.Parent.BackColor

    End Sub

    ''' <summary>
    ''' Public way for a host to make the grid create its view before the control loads; errors are
    ''' only logged.
    ''' </summary>
    Public Sub ForceInitialize()
        Try
            gdIcon.ForceInitialize()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Works only in FilesAndFolders mode. The user picks several local files, and each one not
    ''' already shown is added through AddLCDocs with a fresh GUID as its ID. A file counts as shown
    ''' when its full path matches a card's FILENAMEPATH. One M3 message follows if any picked file
    ''' was already present.
    ''' </summary>
    Public Sub AddFileFromLC()
        Dim blnfound As Boolean

        Try
            If Me.UserControlMode = BrowseMode.FilesAndFolders Then
                Dim strSelectedFiles As New ArrayList
                Dim fileopendlg As New OpenFileDialog
                fileopendlg.DefaultExt = My.Resources.Import_DialogFilter
                fileopendlg.Multiselect = True
                fileopendlg.Title = My.Resources.Import_DialogTitle
                If fileopendlg.ShowDialog(Me) = DialogResult.OK Then
                    For i As Short = 0 To fileopendlg.FileNames.Length - 1
                        Dim flgfound As Boolean = False
                        For j As Short = 0 To Me.layoutIcon.RowCount - 1
                            ' FILENAMEPATH of a local card is the full path AddLCDocs received, so
                            ' this compares full paths as exact strings.
                            If Me.layoutIcon.GetRowCellValue(j, "FILENAMEPATH").ToString = fileopendlg.FileNames(i) Then
                                flgfound = True
                            End If
                        Next
                        If flgfound = False Then
                            AddLCDocs(fileopendlg.FileNames(i), Guid.NewGuid.ToString)
                        Else
                            blnfound = True

                        End If
                    Next
                End If
                If blnfound Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(Me, My.Resources.M3, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try

    End Sub

End Class
End Namespace
