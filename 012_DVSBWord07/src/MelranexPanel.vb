' Hosts the profile, notes and description views for one stored file inside an Office custom task
' pane, and keeps their layout in one comma-separated user setting. The constructor records the
' file ID and makes sure a database connection exists. Load then fills the three child controls
' from that ID and restores the panel heights from the setting. Closing a section, moving a
' splitter or resizing the profile dock each reads the setting, replaces one of its seven fields
' and writes it back. The close handlers then ask the add-in to apply the new state, and the
' profile section switches between read-only and editing based on a version-creation right.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports JalraVex
Imports DVImport
Imports system.windows
Imports Microsoft.Office.Tools
Imports GalbeRio

Public Class MelranexPanel
    Inherits System.Windows.Forms.UserControl
#Region "Variable Declaration"
    ''' <summary>
    ''' Set by the two-argument constructor; when False, Load leaves every child control unfilled
    ''' and restores no layout.
    ''' </summary>
    Dim blnOpenFrom As Boolean
    Dim fileID As String = ""
    Dim securityID As String = ""
    Public version As String = ""
    Public WithEvents _taskPane As CustomTaskPane
    Dim userId As String
    ''' <summary>
    ''' Scratch copy of the layout fields, shared by the three close handlers; the splitter and dock
    ''' handlers use their own local arrays instead.
    ''' </summary>
    Dim strPanlWidth() As String
    ''' <summary>
    ''' Becomes True only at the end of the two-argument constructor, after InitializeComponent, so
    ''' size changes raised while the designer code lays out controls do not overwrite the saved
    ''' dock width. With the parameterless constructor it stays False, so the dock width is never
    ''' saved.
    ''' </summary>
    Dim blnIntialized As Boolean = False
#End Region
#Region "Form Event"
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' fname is the file ID used by every query and child control, and bln decides whether Load
    ''' populates the panel. If setup fails, the error is logged and InitializeComponent still runs.
    ''' </summary>
    Public Sub New(ByVal fname As String, ByVal bln As Boolean)
        Try
            fileID = fname
            ' objdb lives outside this class; a connection is created only if none exists yet, and
            ' Load relies on it for its queries.
            If objdb Is Nothing Then CreateConnection()
            blnOpenFrom = bln
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then MsgBox(ex.ToString())
        End Try
        InitializeComponent()
        blnIntialized = True
    End Sub

    Private Sub MelranexPanel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If blnOpenFrom Then
                ' Single quotes in the file ID are doubled so the value stays inside the SQL
                ' string literal; for example ab'c becomes ab''c.
                version = objdb.cmdExecuteScalar("SELECT VERSIONS FROM CONTAINER WHERE FILEID = '" & fileID.Replace("'", "''") & "'", False)
                ' The profile lookup is cleared and refilled for the current user with all
                ' available profiles, then shown.
                profProperty.clear_lkpProfile(ModMain.currentUserID, ModMain.strconn)
                profProperty.strUserID = ModMain.currentUserID
                profProperty.FillAllAvailableProfiles = True
                profProperty.GetLookupData((fileID), True, False)
                profProperty.Show_lkpProfile = True
                ctlDocsNote.FileFolderId = fileID
                ctlDocsNote.OWNERID = ModMain.currentUserID
                ctlDocsNote.SecurityID = objdb.cmdExecuteScalar("SELECT SECURITYID FROM CONTAINER WHERE FILEID='" & fileID.Replace("'", "''") & "'", False)
                ctlDocsNote.strUserName = ModMain.currentUserID
                ctlDocsNote.ConnectionString = ModMain.strconn
                ctlDocsNote.SetDocsNote()
                ctlDocsDesc.ConnectionString = ModMain.strconn
                ctlDocsDesc.fileID = fileID
                ctlDocsDesc.getDescription()

                ' The layout setting holds comma-separated fields: field 4 is the property panel
                ' height and field 5 the task panel height, as written by the splitter handlers
                ' below. A setting with too few fields raises an out-of-range error, which the
                ' Catch logs.
                Dim strPnlRectangle As String() = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.TaskPane_Rectangle, Nothing).ToString.Split(New Char() {","c}).ToArray
                pnlProperty.Height = strPnlRectangle(4)
                ' The height falls back to 150 when the saved task height is larger than the
                ' control's width; for example, width 300 and saved 400 gives 300 - 400 < 0, so
                ' 150.
                pnlTask.Height = IIf((Me.Width - CDbl(strPnlRectangle(5))) < 0, 150, strPnlRectangle(5))
            End If
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then MsgBox(ex.ToString())
        End Try
    End Sub
#End Region
#Region "Control Event"
    Private Sub ctlDocsNote_CloseClick() Handles ctlDocsNote.CloseClick
        Try
            ' Field 1 is set to 0 to mark notes as closed, and the other six fields are written
            ' back unchanged. The ModMain flag is cleared and SetRightPanel is called so the
            ' add-in can act on the new state.
            strPanlWidth = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.TaskPane_Rectangle, Nothing).ToString.Split(New Char() {","c}).ToArray()
            objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.TaskPane_Rectangle, strPanlWidth(0) & "," & "0" & "," & strPanlWidth(2) & "," & strPanlWidth(3) & "," & strPanlWidth(4) & "," & strPanlWidth(5) & "," & strPanlWidth(6))
            ModMain.IsckbNotes_checked = False
            Call Globals.ThisAddIn.SetRightPanel()
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then MsgBox(ex.ToString())
        End Try
    End Sub
    Public Sub ctlDocsDesc_closeClick() Handles ctlDocsDesc.closeClick
        Try
            strPanlWidth = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.TaskPane_Rectangle, Nothing).ToString.Split(New Char() {","c}).ToArray()
            ' Same pattern as closing notes, but clears field 2 and the description flag.
            objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.TaskPane_Rectangle, strPanlWidth(0) & "," & strPanlWidth(1) & "," & "0" & "," & strPanlWidth(3) & "," & strPanlWidth(4) & "," & strPanlWidth(5) & "," & strPanlWidth(6))
            ModMain.IsckbDesc_checked = False
            Call Globals.ThisAddIn.SetRightPanel()
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then MsgBox(ex.ToString())
        End Try
    End Sub
    Public Sub cmdProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProfile.Click
        Try
            strPanlWidth = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.TaskPane_Rectangle, Nothing).ToString.Split(New Char() {","c}).ToArray()
            ' Clears field 0 and the profile flag, leaving the other fields as they were.
            objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.TaskPane_Rectangle, "0" & "," & strPanlWidth(1) & "," & strPanlWidth(2) & "," & strPanlWidth(3) & "," & strPanlWidth(4) & "," & strPanlWidth(5) & "," & strPanlWidth(6))
            ModMain.IsckbProfile_checked = False
            Call Globals.ThisAddIn.SetRightPanel()
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then MsgBox(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Stores the splitter's top edge as field 4, which Load assigns back to the property panel
    ''' height. There is no Try block here, so a setting with fewer than seven fields throws out of
    ''' the handler.
    ''' </summary>
    Private Sub SpiltpropertyNotes_SplitterMoved(ByVal sender As Object, ByVal e As SplitterEventArgs) Handles SpiltpropertyNotes.SplitterMoved
        Dim strPanlWidth As String() = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.TaskPane_Rectangle, Nothing).ToString.Split(New Char() {","c}).ToArray()
        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.TaskPane_Rectangle, strPanlWidth(0) & "," & strPanlWidth(1) & "," & strPanlWidth(2) & "," & strPanlWidth(3) & "," & CStr(Me.SpiltpropertyNotes.Location.Y) & "," & strPanlWidth(5) & "," & strPanlWidth(6))
    End Sub
    ''' <summary>
    ''' Stores the task panel's current height as field 5, which Load reads back.
    ''' </summary>
    Private Sub spiltNotesTasks_SplitterMoved(ByVal sender As Object, ByVal e As SplitterEventArgs) Handles spiltNotesTasks.SplitterMoved
        Dim strPanlWidth As String() = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.TaskPane_Rectangle, Nothing).ToString.Split(New Char() {","c}).ToArray()
        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.TaskPane_Rectangle, strPanlWidth(0) & "," & strPanlWidth(1) & "," & strPanlWidth(2) & "," & strPanlWidth(3) & "," & strPanlWidth(4) & "," & CStr(Me.pnlTask.Height) & "," & strPanlWidth(6))
    End Sub
    ''' <summary>
    ''' Works as a toggle. Outside edit mode, it enters editing only when FileFolderRight grants the
    ''' create-version right for this file. In edit mode, it leaves editing only if save_Property
    ''' returns True; otherwise the editor stays open.
    ''' </summary>
    Private Sub cmdEditProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditProfile.Click
        Try
            If profProperty.AllowEdit = False Then
                If FileFolderRight(fileID, ModMain.RIGHT.CREATEVERSION, currentUserID) Then

                    profProperty.AllowEdit = True
                    profProperty.Focus()
                    profProperty.Show_lkpProfile = True
                    cmdcancelprof.Enabled = True
                    cmdsaveprof.Enabled = True
                    cmdsaveprof.Visible = True
                    cmdcancelprof.Visible = True
                    ' The group caption is blanked while editing and rebuilt after a save or
                    ' cancel.
                    grpProfile.Text = ""
                End If

            ElseIf profProperty.AllowEdit = True Then
                ' Focus is moved off profProperty before saving, so its editors lose focus before
                ' save_Property runs.
                cmdEditProfile.Focus()
                If profProperty.save_Property(False) Then
                    profProperty.AllowEdit = False
                    cmdcancelprof.Enabled = False
                    cmdsaveprof.Enabled = False
                    profProperty.Show_lkpProfile = False
                    cmdsaveprof.Visible = False
                    cmdcancelprof.Visible = False
                    cmdEditProfile.Image = My.Resources.editProfile
                    If profProperty.dtProp.Rows.Count > 0 Then
                        ' Ampersands are doubled because WinForms treats a single & in Text as a
                        ' mnemonic marker; a profile named A&B becomes A&&B and displays as A&B.
                        grpProfile.Text = "Profile: " & Replace(profProperty.dtProp.Rows(0)("ProfileName"), "&", "&&")
                    End If

                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString())
            ' Errors here are logged but never shown to the user.
            If show_error Then
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Same save path as the second branch of the edit toggle, but without moving focus or
    ''' resetting the edit button image.
    ''' </summary>
    Private Sub cmdsaveprof_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdsaveprof.Click
        Try
            If profProperty.save_Property(False) Then
                profProperty.AllowEdit = False
                cmdcancelprof.Enabled = False
                cmdsaveprof.Enabled = False
                profProperty.Show_lkpProfile = False
                cmdsaveprof.Visible = False
                cmdcancelprof.Visible = False
                If profProperty.dtProp.Rows.Count > 0 Then
                    grpProfile.Text = My.Resources.Profile_Text & ": " & Replace(profProperty.dtProp.Rows(0)("PROFILENAME"), "&", "&&")
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString())
        End Try
    End Sub

    Private Sub cmdcancelprof_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdcancelprof.Click
        Try
            ' Cancel_prop runs before editing is switched off, and then the caption is rebuilt
            ' from the first row of dtProp.
            profProperty.Cancel_prop()
            profProperty.AllowEdit = False
            cmdcancelprof.Enabled = False
            cmdsaveprof.Enabled = False
            profProperty.Show_lkpProfile = False
            cmdsaveprof.Visible = False
            cmdcancelprof.Visible = False
            If profProperty.dtProp.Rows.Count > 0 Then
                grpProfile.Text = My.Resources.Profile_Text & ": " & Replace(profProperty.dtProp.Rows(0)("PROFILENAME"), "&", "&&")
            End If

        Catch ex As Exception
            WriteLog(ex.ToString())
        End Try
    End Sub
    Private Sub DockPanelProfile_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DockPanelProfile.SizeChanged
        Try
            ' Writes the dock width as field 6 only after construction has finished; any exception
            ' here is ignored.
            If blnIntialized Then
                Dim strPanlWidth As String() = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.TaskPane_Rectangle, Nothing).ToString.Split(New Char() {","c}).ToArray()
                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.TaskPane_Rectangle, strPanlWidth(0) & "," & strPanlWidth(1) & "," & strPanlWidth(2) & "," & strPanlWidth(3) & "," & strPanlWidth(4) & "," & strPanlWidth(5) & "," & CStr(Me.DockPanelProfile.Width))
            End If

        Catch ex As Exception

        End Try
    End Sub
    Private Sub MelranexPanel_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged

    End Sub
    ''' <summary>
    ''' Reloads the profile lookup for this panel's fileID when profProperty raises RefreshGrid,
    ''' without setting FillAllAvailableProfiles again.
    ''' </summary>
    Private Sub profProperty_RefreshGrid(ByVal fid As String) Handles profProperty.RefreshGrid
        Try
            profProperty.clear_lkpProfile(ModMain.currentUserID, ModMain.strconn)
            profProperty.strUserID = ModMain.currentUserID
            profProperty.GetLookupData((fileID), True, False)
            profProperty.Show_lkpProfile = True
        Catch ex As Exception
            WriteLog(ex.ToString())
        End Try
    End Sub
#End Region

End Class
