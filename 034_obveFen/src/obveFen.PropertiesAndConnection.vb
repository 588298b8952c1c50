' Holds the settings a host sets on this user control: the current user's name and ID, the open
' mode, whether it runs at client or server, a task scheduler and the database connection string.
' Assigning the connection string closes any existing database object and creates a new one in
' objDB. It also copies the string into JalraVex.mainmodule. Setting the use location to Server
' loads an embedded application icon, and that location decides where close-time errors are
' logged.
Imports DVAttachment.clsDVAttachment
Imports DevExpress.Utils
Imports DevExpress.XtraRichEdit.Export
Imports DevExpress.XtraRichEdit.Model
Imports DevExpress.XtraRichEdit
Imports System.IO.Compression
Imports OpenVault
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.XtraRichEdit.Services
Imports System.Reflection

Partial Public Class obveFen
    Inherits System.Windows.Forms.UserControl

#Region " Properites"

    Private _ObjWindowScheduler As WindowsTaskScheduler

    Public Property strUserName() As String
        Get
            Return _struserName
        End Get
        Set(ByVal value As String)
            _struserName = value
        End Set
    End Property

    Public Property strUserID() As String
        Get
            Return _strUserID
        End Get
        Set(ByVal value As String)
            _strUserID = value
        End Set
    End Property

    Public Property Mode() As EmailFileOpenMode
        Get
            Return _Mode
        End Get
        Set(ByVal value As EmailFileOpenMode)
            _Mode = value
        End Set
    End Property
    ''' <summary>
    ''' We need to know the control is used to client end or server end to execute some common function.
    ''' </summary>
    Public Property ControlUseAt As UseAt
        Get
            Return _controlUseAt
        End Get
        Set(value As UseAt)
            _controlUseAt = value
            ' The icon is loaded only for UseAt.Server; Client and any other value leave newImage
            ' unchanged.
            If (_controlUseAt <> UseAt.Client) Then
                If (_controlUseAt = UseAt.Server) Then
                    ' The resource name is resolved in the namespace of MainModule, so the stream
                    ' is read from AppIcon.ico embedded beside that type.
                    newImage = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(MainModule), "AppIcon.ico"))
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' set the connection string of the db
    ''' </summary>
    Public Property ConnectionString As String
        Get
            Return _ConString
        End Get
        Set(value As String)
            _ConString = value
            ' An empty string is stored but leaves the current objDB open and unchanged, since
            ' OpenConnection skips it.
            OpenConnection(value)
            ' The string is copied here even when opening failed, because OpenConnection logs and
            ' swallows its errors.
            JalraVex.mainmodule.ConnectionString = _ConString
        End Set
    End Property
    ''' <summary>
    ''' Open the Connection of the DB
    ''' </summary>
    ''' <param name="ConnectionString"></param>
    ''' <remarks></remarks>
    Private Sub OpenConnection(ByVal ConnectionString As String)
        Try
            If ConnectionString <> "" Then
                ' Closing first means only one database object is held; a failure while closing is
                ' caught inside CloseConnection, so the new object is still created.
                CloseConnection()
                objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            End If
        Catch ex As Exception
            ' Errors here always go to the client log, whatever ControlUseAt is.
            GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Close the Connection
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CloseConnection()
        Try
            If (objDB IsNot Nothing) Then
                objDB.closeConnection()
                ' The reference is cleared only after a successful close, so a repeated call does
                ' nothing.
                objDB = Nothing
            End If
        Catch ex As Exception
            ' When ControlUseAt is neither Client nor Server the error is dropped without logging.
            If (_controlUseAt = UseAt.Client) Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf (_controlUseAt = UseAt.Server) Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Public Property ObjWindowScheduler As WindowsTaskScheduler
        Get
            Return _ObjWindowScheduler
        End Get
        Set(value As WindowsTaskScheduler)
            _ObjWindowScheduler = value
        End Set
    End Property

    Private WithEvents objOpenVault As OpenVault.frmOpenvault
#End Region


#Region " Events"


#End Region

End Class
