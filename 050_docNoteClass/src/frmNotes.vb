' Shows the notes stored for one file or folder and lets the user add a dated entry or edit them
' directly. The constructor that takes an id records it and loads the owner's user name. Load
' picks a mode from the user's rights and stores "SAVE" or "ADD" in btnOk.Tag. btnOk_Click puts a
' header and the new text above the old notes, then SaveNotes writes the result and an audit event
' inside a transaction. A timer also raises the application's idle event every 25 ms for as long
' as it runs.
Imports GalbeRio
Public Class frmNotes

    ''' <summary>
    ''' Holds the header for a new entry: the DocumentNotes resource filled with the server date,
    ''' the upper-cased user name and a newline. btnOk_Click rebuilds it on each click, so the date
    ''' is current.
    ''' </summary>
    Dim strDetail As String = String.Format(My.Resources.DocumentNotes, (GetServerDate_DocNotes()), "".ToUpper(Cl_En), vbNewLine), strflfdid As String
    Dim blnIsLinkFile As Boolean = False
    Dim Securityid, OwnId As String

    Dim strDBServerName, dbName, dbPwd As String
    Dim connectionString As String
    Dim blnclickongrid As Boolean

#Region "Idle time setting"
    ''' <summary>
    ''' Each tick raises Application idle, so idle handlers still run when no input arrives.
    ''' </summary>
    Private tRaiseIdle As New System.Windows.Forms.Timer


    Public Sub New()
        Visible = False
        InitializeComponent()
        ' after InitializeComponent
        tRaiseIdle.Interval = 25 ' milliSeconds
        AddHandler tRaiseIdle.Tick, AddressOf Me.TimerEventProcessor
        tRaiseIdle.Start()
    End Sub

    ''' <summary>
    ''' Ownerid also becomes the global user id, and the matching USERNAME is read with its single
    ''' quotes doubled.
    ''' </summary>
    Public Sub New(ByVal strfilefolderid As String, ByVal SEID As String, ByVal Ownerid As String)
        Visible = False
        InitializeComponent()
        strflfdid = strfilefolderid
        OwnId = Ownerid
        Securityid = SEID
        strUserId = Ownerid
        strUserName = CStr(objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" & Replace(Ownerid, "'", "''") & "'", False))
        tRaiseIdle.Interval = 25 ' milliSeconds
        AddHandler tRaiseIdle.Tick, AddressOf Me.TimerEventProcessor
        tRaiseIdle.Start()
    End Sub

#End Region
    Private Sub frmNotes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            Me.Text = GalbeRio.ModMain.strDVTitleClient & " - " & Me.Text
            ' Rights are tested in order. Overwrite-and-delete allows full editing with Save.
            ' Create-version makes the existing notes read-only, so the user can only add. With
            ' neither right, the panels are disabled.
            If FileFolderRight(strflfdid, mainmod.RIGHT.OVERWRITEANDDELETE, Nothing) Then
                btnOk.Text = My.Resources.ButtonCaptionSave
                btnOk.Tag = "SAVE"
            ElseIf FileFolderRight(strflfdid, mainmod.RIGHT.CREATEVERSION, Nothing) Then
                txtNotes.Properties.ReadOnly = True
                btnOk.Text = My.Resources.ButtonCaptionAdd
                btnOk.Tag = "ADD"
            Else
                pnlBottom.Enabled = False
                pnlNotes.Enabled = False
                pnlButton.Enabled = False
                btnOk.Enabled = False
            End If
            ' OK starts disabled in every mode and is enabled only by the text-change handlers
            ' below.
            btnOk.Enabled = False
        Catch ex As Exception
            WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Private Sub TimerEventProcessor(ByVal myObject As Object, ByVal myEventArgs As EventArgs)
        Application.RaiseIdle(System.EventArgs.Empty)
    End Sub
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim strOldNotes As String = txtNotes.Text
        Dim blnFailed As Boolean = False
        Try
            strDetail = String.Format(My.Resources.DocumentNotes, (GetServerDate_DocNotes()), strUserName.ToUpper(Cl_En), vbNewLine)
            If btnOk.Tag = "ADD" Then
                If txtNotes.Text.Trim.Length = 0 Then
                    txtNotes.Text = strDetail & txtAddNotes.Text
                Else
                    ' The newest entry goes on top. With old notes "A" and new text "B", the
                    ' result is the header, "B", a blank line, then "A".
                    txtNotes.Text = strDetail & txtAddNotes.Text & vbNewLine & vbNewLine & txtNotes.Text
                End If
                SaveNotes(txtNotes.Text)
                txtAddNotes.Text = ""
            ElseIf btnOk.Tag = "SAVE" Then
                ' In SAVE mode, if the add box is empty, the edited notes are saved as they are,
                ' without a header.
                If txtNotes.Text.Trim.Length = 0 Then
                    If txtAddNotes.Text <> "" Then
                        txtNotes.Text = strDetail & txtAddNotes.Text
                    End If
                Else
                    If txtAddNotes.Text <> "" Then
                        txtNotes.Text = strDetail & txtAddNotes.Text & vbNewLine & vbNewLine & txtNotes.Text
                    End If
                End If
                SaveNotes(txtNotes.Text)
                txtAddNotes.Text = ""
            End If
        Catch ex As Exception
            ' Puts back the pre-click text so a failed save does not leave the new header showing.
            txtNotes.Text = strOldNotes
            blnFailed = True
            WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
        Finally
            ' Disabled after a save, so a second click cannot save the same entry twice. After a
            ' failure the restored text can be saved again.
            btnOk.Enabled = blnFailed
        End Try
    End Sub

    Private Sub SaveNotes(ByVal strNotes As String)
        Dim blnTran As Boolean
        Try
            ' Opens a transaction only if none is open already; otherwise committing or rolling
            ' back is left to its owner.
            If objDB.blnTran = False Then
                objDB.BeginTran()
                blnTran = True
            End If
            ' Ids starting with "FL" in any case are files. The file's row is updated, and so is
            ' every row whose LINKTO names it, so linked entries show the same notes. All other
            ' ids update a folder row.
            If strflfdid.ToUpper(Cl_En).StartsWith("FL") Then
                objDB.cmdExecuteNonQuery("UPDATE CONTAINER SET NOTES=N'" & Replace(strNotes.Trim, "'", "''") & "' WHERE FILEID='" & Replace(strflfdid, "'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
                objDB.cmdExecuteNonQuery("UPDATE CONTAINER SET NOTES=N'" & Replace(strNotes.Trim, "'", "''") & "' WHERE LINKTO='" & Replace(strflfdid, "'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
            Else
                objDB.cmdExecuteNonQuery("UPDATE FOLDERSTRUCTURE SET NOTES=N'" & Replace(strNotes.Trim, "'", "''") & "' WHERE FOLDERID='" & Replace(strflfdid, "'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
            End If
            AddEvent(strflfdid, AuditEvent.DocumentNoteChanged, "", AuditAccess.Access, 2)
            If blnTran Then objDB.CommitTran()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
            If blnTran Then objDB.RollbackTran()
            ' Rethrows so btnOk_Click restores the old text and keeps OK enabled.
            Throw
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub txtAddNotes_EditValueChanged(sender As Object, e As EventArgs) Handles txtAddNotes.EditValueChanged
        Try
            btnOk.Enabled = txtAddNotes.Text.Length > 0
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub txtNotes_TextChanged(sender As Object, e As EventArgs) Handles txtNotes.TextChanged
        Try
            ' This also fires when btnOk_Click changes the text itself, but its Finally block runs
            ' afterwards and sets the final state.
            btnOk.Enabled = True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
End Class
