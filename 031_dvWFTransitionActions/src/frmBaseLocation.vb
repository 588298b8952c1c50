' A dialog for choosing a base location and composing a dynamic sub-path from placeholder tokens,
' in one of two modes. The constructor only stores its arguments. Load splits the incoming DyLoc
' string into the base-location editor and the dynamic-path text box, then calls GenerateMenu to
' fill the date, time and property token menus. Token clicks append to txtDynamicLoc. OK closes
' the form only when a base location is present, and the chosen values stay in the controls.
Imports System.IO
Imports OpenVault
Imports OpenVault.frmOpenvault
Imports System.Resources
Imports DevExpress.XtraEditors
Imports GalbeRio
Imports GalbeRio.ModMain

''' <summary>
''' Every handler catches its own exceptions and logs them to the client or server log chosen by
''' _controlUseAt. If that value is neither, the exception is swallowed without a log entry.
''' </summary>
Public Class frmBaseLocation
    ''' <summary>
    ''' Chooses the layout Load applies. CopyToMoveTo picks the base by browsing the vault and keeps
    ''' an ID in the editor's Tag. ExportLocation takes a typed base path and also shows the export
    ''' option and CSV checkbox.
    ''' </summary>
    Public Enum Openfor
        CopyToMoveTo = 0
        ExportLocation = 1
    End Enum

    ''' <summary>
    ''' A new instance is created on each browse press and disposed once its dialog closes.
    ''' </summary>
    Private WithEvents objOpenVault As frmOpenvault
    ''' <summary>
    ''' The name-path prefix that is stripped from the display name of a folder picked in the vault
    ''' browser.
    ''' </summary>
    Private DVRootNodeName As String
    Private UserId As String
    Private DyLoc As String
    Private strProfileId As String
    ''' <summary>
    ''' Set only by the constructor; Load branches on it once.
    ''' </summary>
    Private mOpenFor As Openfor

    ''' <summary>
    ''' No control state is touched here beyond InitializeComponent; Load reads these fields later.
    ''' PropertyList becomes strProfileId and is spliced into an SQL IN list in GenerateMenu, so it
    ''' must be empty or a comma-separated list of profile IDs.
    ''' </summary>
    Sub New(ByVal opFor As frmBaseLocation.Openfor, ByVal DVRootNodeName As String, ByVal UserId As String, ByVal DyLoc As String, ByVal PropertyList As String)
        InitializeComponent()
        Me.mOpenFor = opFor
        Me.DVRootNodeName = DVRootNodeName
        Me.UserId = UserId
        Me.DyLoc = DyLoc
        Me.strProfileId = PropertyList
    End Sub
    Private Sub frmBaseLocation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = newImage
            If Me.mOpenFor = Openfor.CopyToMoveTo Then
                Me.lblBase1.Text = My.Resources.Resources.lblBaseloc + ":"
                Me.lblBase2.Text = My.Resources.Resources.lblBaseloc + "\"
                Me.lblInfo.Visible = False
                ' CopyToMoveTo input has the form "<id>♠<dynamic>". For example "12♠<<YYYY>>\"
                ' puts 12 in the Tag and <<YYYY>>\ in txtDynamicLoc; any parts after a second ♠
                ' are ignored.
                If DyLoc.Contains("♠") = True Then
                    Dim arr As String() = DyLoc.Split("♠")
                    ' The text returned by GetPath is split on ">" and its second piece is shown.
                    ' If it has no ">", the index fails and the Catch below logs it, leaving later
                    ' setup, including the menus, undone.
                    Dim name As String = GetPath(arr(0), "N").Split(">")(1)
                    ' A name of FALSE, in any case, shows the deleted-location message, but the
                    ' Tag still keeps the stored ID.
                    If name.ToUpper(Cl_En) = "FALSE" Then
                        Me.btnBrowseBaseLoc.Text = My.Resources.Resources.LocationDeleted
                    Else
                        Me.btnBrowseBaseLoc.Text = name
                    End If
                    Me.btnBrowseBaseLoc.Tag = arr(0)
                    Me.txtDynamicLoc.Text = arr(1)
                Else
                    ' With no stored location, both Text and Tag are blank, so OK will refuse
                    ' until the user browses.
                    If DyLoc = "" Then
                        Me.btnBrowseBaseLoc.Text = ""
                        Me.btnBrowseBaseLoc.Tag = DyLoc
                    Else
                        Me.btnBrowseBaseLoc.Text = GetPath(DyLoc, "N").Split(">")(1)
                        Me.btnBrowseBaseLoc.Tag = DyLoc
                    End If
                End If
                ' The export option and CSV checkbox have no meaning in this mode.
                Me.rdExpOption.Visible = False
                Me.chkSepCsv.Visible = False
            ElseIf Me.mOpenFor = Openfor.ExportLocation Then
                Me.lblBase1.Text = My.Resources.Resources.lblBaselocExp + ":"
                Me.lblBase2.Text = My.Resources.Resources.lblBaselocExp + "\"
                ' Removing the editor's buttons and making it editable turns it into a plain text
                ' box, so in export mode the base is a typed path rather than a vault ID.
                Me.btnBrowseBaseLoc.Properties.Buttons.Clear()
                Me.btnBrowseBaseLoc.Properties.ReadOnly = False
                Me.btnBrowseBaseLoc.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
                ' Export input has the form "<base>♠<dynamic>♥<option index>♥<flag>". For example
                ' "Exports♠<<DD>>♥0♥T" gives base Exports, dynamic <<DD>>, option 0 and a checked
                ' CSV box. All three ♥ parts must be present or the indexing fails.
                If DyLoc.Contains("♠") Then
                    Dim parts() As String = DyLoc.Split("♠")
                    Me.btnBrowseBaseLoc.Text = parts(0)
                    Me.txtDynamicLoc.Text = parts(1).Split("♥")(0)
                    ' Setting the index first fires rdExpOption_SelectedIndexChanged, which
                    ' enables or disables the checkbox; Checked is then assigned directly from the
                    ' flag.
                    Me.rdExpOption.SelectedIndex = CInt(parts(1).Split("♥")(1))
                    If parts(1).Split("♥")(2) = "T" Then
                        Me.chkSepCsv.Checked = True
                    Else
                        Me.chkSepCsv.Checked = False
                    End If
                Else
                    ' Without a ♠ the whole string is the base, and the option group and checkbox
                    ' keep their designer values.
                    Me.btnBrowseBaseLoc.Text = DyLoc
                    Me.txtDynamicLoc.Text = ""
                End If
                Me.rdExpOption.Visible = True
                Me.chkSepCsv.Visible = True
            End If
            ' Runs in both modes after mode setup; an exception earlier in Load skips it.
            Call GenerateMenu()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' Only the base is required and whitespace counts as empty; an empty dynamic path is
            ' accepted.
            If Me.btnBrowseBaseLoc.Text.Trim = "" Then
                XtraMessageBox.Show(Me, My.Resources.Resources.M1, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Me.btnBrowseBaseLoc.Focus()
            Else
                ' Setting DialogResult closes the modal form, and the controls keep the chosen
                ' values.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub btnBrowseBaseLoc_ButtonPressed(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles btnBrowseBaseLoc.ButtonPressed
        Try
            ' The Clear button empties both Text and Tag, so OK will reject the form until a new
            ' choice is made.
            If e.Button.Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Clear Then
                Me.btnBrowseBaseLoc.Text = ""
                Me.btnBrowseBaseLoc.Tag = ""
                Exit Sub
            End If
            If _controlUseAt = UseAt.Client Then
                objOpenVault = New frmOpenvault(UserId, "QSEARCH", "", False, "*.msg", "DV", False, OpenVaultCallFrom.ClientLogin)
            ElseIf _controlUseAt = UseAt.Server Then
                objOpenVault = New frmOpenvault(UserId, "QSEARCH", "", False, "*.msg", "DV", False, OpenVaultCallFrom.ServerLogin)
            End If
            If objOpenVault.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' If the first selected ID path is "DV", the result is ignored and the previous
                ' values stay.
                If objOpenVault.arrIDPath(0) <> "DV" Then
                    Dim d As String = DVRootNodeName
                    Dim name As String = objOpenVault.arrNamePath(0)
                    ' For example, with root Vault and name path Vault\A\B, the displayed name
                    ' becomes A\B.
                    If objOpenVault.arrNamePath(0).StartsWith(d + "\") Then
                        name = name.Replace(d + "\", "")
                    End If
                    Me.btnBrowseBaseLoc.Text = name
                    ' The Tag keeps only the last segment of the ID path, so DV\10\25 stores 25.
                    Me.btnBrowseBaseLoc.Tag = Path.GetFileName(objOpenVault.arrIDPath(0))
                End If
            End If
            ' Disposed whether the browser returned OK or not.
            objOpenVault.Dispose()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
#Region "Generate Menu"
    ''' <summary>
    ''' Reused as scratch for each item built below. Each item gets its click handler through
    ''' AddHandler, so the WithEvents field itself is not what wires the clicks.
    ''' </summary>
    Private WithEvents WFItem As DevExpress.XtraBars.BarButtonItem
    ''' <summary>
    ''' Each bar's links are cleared first so a repeat call does not duplicate items. Each item's
    ''' Tag is the exact token that a click appends; captions come from resources.
    ''' </summary>
    Private Sub GenerateMenu()
        Try
            Me.barDate.ItemLinks.Clear()
            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.Resources.DtMenu_DDMMYYY
            WFItem.Tag = "<<DDMMYYYY>>"
            WFItem.Enabled = True
            Me.barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.Resources.DtMenu_MMDDYYYY
            WFItem.Tag = "<<MMDDYYYY>>"
            WFItem.Enabled = True
            Me.barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.Resources.DtMenu_YYYYMMDD
            WFItem.Tag = "<<YYYYMMDD>>"
            WFItem.Enabled = True
            Me.barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.Resources.DtMenu_DD
            WFItem.Tag = "<<DD>>"
            WFItem.Enabled = True
            Me.barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.Resources.DtMenu_DDD
            WFItem.Tag = "<<DDD>>"
            WFItem.Enabled = True
            Me.barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.Resources.DtMenu_MM
            WFItem.Tag = "<<MM>>"
            WFItem.Enabled = True
            Me.barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.Resources.DtMenu_MMM
            WFItem.Tag = "<<MMM>>"
            WFItem.Enabled = True
            Me.barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.Resources.DtMenu_YY
            WFItem.Tag = "<<YY>>"
            WFItem.Enabled = True
            Me.barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.Resources.DtMenu_YYYY
            WFItem.Tag = "<<YYYY>>"
            WFItem.Enabled = True
            Me.barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            Me.barTime.ItemLinks.Clear()
            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.Resources.TmMenu_HHmmss
            ' Minute items carry "mi" in their tag, so time tokens stay distinct from the date
            ' token <<MM>>.
            WFItem.Tag = "<<HHmiss>>"
            WFItem.Enabled = True
            Me.barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.Resources.TmMenu_hhmmsstt
            WFItem.Tag = "<<hhmisstt>>"
            WFItem.Enabled = True
            Me.barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.Resources.TmMenu_HH
            WFItem.Tag = "<<HH>>"
            WFItem.Enabled = True
            Me.barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.Resources.TmMenu__hh
            WFItem.Tag = "<<hh>>"
            WFItem.Enabled = True
            Me.barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.Resources.TmMenu_mm
            WFItem.Tag = "<<mi>>"
            WFItem.Enabled = True
            Me.barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.Resources.TmMenu_ss
            WFItem.Tag = "<<ss>>"
            WFItem.Enabled = True
            Me.barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.Resources.TmMenu_tt
            WFItem.Tag = "<<tt>>"
            WFItem.Enabled = True
            Me.barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick

            ' With no profile list, the query takes every property linked to any profile;
            ' otherwise only properties of the listed profiles, e.g. "3,7" gives IN (3,7).
            ' DISTINCT keeps a property shared by several profiles from appearing twice.
            Me.barIndex.ItemLinks.Clear()
            Dim dtPropert As New DataTable
            If strProfileId = "" Then
                dtPropert = objDB.cmdDataTable("SELECT DISTINCT PR.PROPERTYNAME,PR.PROPERTYID FROM PROPERTIES PR, PROFILEPROPERTIES PP WHERE PP.PROPERTYID = PR.PROPERTYID ORDER BY PR.PROPERTYNAME")
            Else
                dtPropert = objDB.cmdDataTable("SELECT DISTINCT PR.PROPERTYNAME,PR.PROPERTYID FROM PROPERTIES PR, PROFILEPROPERTIES PP WHERE PP.PROFILEID IN (" & strProfileId & ") AND PP.PROPERTYID = PR.PROPERTYID ORDER BY PR.PROPERTYNAME")
            End If

            ' Caption and Tag are both the property name wrapped in << >>, so the menu shows
            ' exactly the text that will be inserted.
            For i As Int16 = 0 To dtPropert.Rows.Count - 1
                WFItem = New DevExpress.XtraBars.BarButtonItem
                WFItem.Caption = "<<" + dtPropert.Rows(i)("PROPERTYNAME").ToString + ">>"
                WFItem.Tag = "<<" + dtPropert.Rows(i)("PROPERTYNAME").ToString + ">>"
                WFItem.Enabled = True
                Me.barIndex.AddItem(WFItem)
                AddHandler WFItem.ItemClick, AddressOf WFItem_ItemClick
            Next
            ' The rows are no longer needed once every item has copied its name.
            dtPropert.Dispose()

        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Serves barUserName through Handles and every generated item through AddHandler. The item's
    ''' Tag is appended at the end of the text, not at the caret, and focus returns to the box for
    ''' further editing.
    ''' </summary>
    Private Sub WFItem_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles barUserName.ItemClick
        Try
            Me.txtDynamicLoc.Text = Me.txtDynamicLoc.Text & e.Item.Tag
            Me.txtDynamicLoc.Focus()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Empties only the dynamic path; the base location is untouched.
    ''' </summary>
    Private Sub barClear_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles barClear.ItemClick
        Try
            Me.txtDynamicLoc.Text = ""
            Me.txtDynamicLoc.Focus()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Private Sub barFolderSep_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles barFolderSep.ItemClick
        Try
            ' A separator is added only after existing text that does not already end in one, so
            ' the path never starts with "\" or gets "\\". For example <<YYYY>> becomes <<YYYY>>\,
            ' while an empty box or <<YYYY>>\ is left as is.
            If (Me.txtDynamicLoc.Text <> "" And Not Me.txtDynamicLoc.Text.EndsWith("\")) Then
                Me.txtDynamicLoc.Text = Me.txtDynamicLoc.Text + "\"
                Me.txtDynamicLoc.Focus()
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Only option index 0 allows the separate-CSV choice. Any other index disables the checkbox
    ''' and clears it so a hidden choice cannot remain checked.
    ''' </summary>
    Private Sub rdExpOption_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rdExpOption.SelectedIndexChanged
        Try
            If Me.rdExpOption.SelectedIndex = 0 Then
                Me.chkSepCsv.Enabled = True
            Else
                Me.chkSepCsv.Enabled = False
                Me.chkSepCsv.Checked = False
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
End Class
