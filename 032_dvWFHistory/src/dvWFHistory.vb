' A user control whose button opens a modal history dialog: either a workflow audit log for UserID
' or a signature log for FileID in LogViewMode. Assigning ConnectionString closes any previous
' database object and creates a new one. Assigning UserID rebuilds user settings using the current
' ControlUseAt, so ControlUseAt should be set first. ControlHistoryFor picks the dialog on click,
' and ControlUseAt picks whether caught errors go to the client or server log.
Imports System.ComponentModel
Imports JalraVex
Imports DBOperation

Public Class dvWFHistory
    Private _Constring As String = ""
    Private _userID As String = ""
    Private _caption As String = ""
    Private _FileID As String = ""
    Private _LogViewMode As ViewMode
    Public Property LogViewMode() As ViewMode
        Get
            Return _LogViewMode
        End Get
        Set(ByVal value As ViewMode)
            _LogViewMode = value
        End Set
    End Property

    Public Property FileID() As String
        Get
            Return _FileID
        End Get
        Set(ByVal value As String)
            _FileID = value
        End Set
    End Property
    Public Property UserID() As String
        Get
            Return _userID
        End Get
        Set(ByVal value As String)
            _userID = value
            ' Settings are rebuilt on each UserID assignment from ControlUseAtMain as it is then;
            ' changing ControlUseAt afterwards does not refresh them.
            objUserDefaults = New MelranexUserSettings.UserSettings(value, ControlUseAtMain)
        End Set
    End Property
    ''' <summary>
    ''' dvServerModule and DigitalSignature both equal Server (1), so every comparison treats the
    ''' three alike.
    ''' </summary>
    Public Enum UseAt
        Client = 0
        Server = 1
        ' The Server Manager's names for Server.
        dvServerModule = Server
        DigitalSignature = Server
    End Enum

    Dim ControlUseForMain As HistoryFor
    Public Enum HistoryFor
        Workflow = 0
        SingatureLog = 1
        ' The Server Manager's names: None for its workflow tab's history, User for its signature log.
        None = Workflow
        User = SingatureLog
    End Enum

    Public Property ControlUseAt As UseAt
        Get
            ' The value is converted by number between this enum and mainModule.UseAt, so both
            ' must keep Client = 0 and Server = 1.
            Return CType(ControlUseAtMain, UseAt)
        End Get
        Set(value As UseAt)
            ControlUseAtMain = CType(value, mainModule.UseAt)
        End Set
    End Property

    Public Property ControlHistoryFor() As HistoryFor
        Get
            Return ControlUseForMain
        End Get
        Set(value As HistoryFor)
            ControlUseForMain = value
        End Set
    End Property

    Public Property ConnectionString() As String
        Get
            Return _Constring
        End Get
        Set(ByVal value As String)
            _Constring = value
            ' An empty string leaves any existing objDB untouched, because OpenConnection only
            ' acts on a non-empty value.
            OpenConnection(value)
        End Set
    End Property

    <Localizable(True)>
    Public Property Caption() As String
        Get
            Return _caption
        End Get
        Set(ByVal value As String)
            _caption = value
            btnShowHistory.Text = value
        End Set
    End Property

    Private Sub OpenConnection(ConnectionString As String)
        Try
            If ConnectionString <> "" Then
                ' The old object is closed before being replaced, so reassigning the property does
                ' not leave a prior connection open.
                CloseConnection()
                objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            End If
        Catch ex As Exception
            ' Errors are swallowed after logging; a ControlUseAt value other than 0 or 1 logs
            ' nothing at all.
            If ControlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub CloseConnection()
        Try
            If Not objDB Is Nothing Then
                objDB.closeConnection()
                ' Clearing the reference keeps a second CloseConnection call from closing the same
                ' object again.
                objDB = Nothing
            End If
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Public Sub btnShowHistory_Click(sender As Object, e As EventArgs) Handles btnShowHistory.Click
        Try
            If ControlUseForMain = HistoryFor.Workflow Then
                With New frmWFAuditLog(UserID)
                    .ShowDialog()
                    ' A form shown with ShowDialog is not disposed when closed, so it is disposed
                    ' here explicitly.
                    .Dispose()
                End With
            ElseIf ControlUseForMain = HistoryFor.SingatureLog Then
                With New frmSingatureLog(LogViewMode, FileID)
                    .ShowDialog()
                    .Dispose()
                End With
            End If
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub dvWFHistory_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

End Class
