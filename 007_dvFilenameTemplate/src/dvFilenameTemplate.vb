' Wraps a single button as a user control that opens a filename template dialog for a profile and
' user. Setting ConnectionString replaces the module-wide objDB connection and closes any previous
' one first, so the last control given a connection string holds it. ProfileID and UserID are read
' only when the button is clicked, so they can be set in any order before then.
Imports GalbeRio
Public Class dvFilenameTemplate

    Dim _ConString As String = ""
    Dim _UserId As String
    Dim _ProfileID As String
    Dim _ShowFilenameTemplate As Boolean = False
    Public Event ButtonClick(ByVal e As EventArgs)


    ''' <summary>
    ''' Stretches the button to the control's full size so that the whole surface of the control is
    ''' clickable.
    ''' </summary>
    Private Sub dvFilenameTemplate_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Me.btnFileTemplate.Height = Me.Height
        Me.btnFileTemplate.Width = Me.Width

    End Sub
    Public Property ShowFilenameTemplate() As Boolean
        Get
            Return _ShowFilenameTemplate
        End Get
        Set(ByVal Value As Boolean)
            ' Outside the enterprise edition the requested value is discarded, so the property
            ' stays False and the button stays hidden whatever the caller sets.
            If blnEnterpriseEdition = False Then
                _ShowFilenameTemplate = False
                btnFileTemplate.Visible = False
            Else
                _ShowFilenameTemplate = Value
                btnFileTemplate.Visible = Value
            End If

        End Set
    End Property

    Public Property ProfileID() As String
        Get
            Return _ProfileID
        End Get
        Set(ByVal Value As String)
            _ProfileID = Value
        End Set
    End Property
    Public Property UserID() As String
        Get
            Return _UserId
        End Get
        Set(ByVal Value As String)
            _UserId = Value
        End Set
    End Property

    Public Property ConnectionString() As String
        Get
            Return _ConString
        End Get
        Set(ByVal Value As String)
            _ConString = Value
            OpenConnection(Value)
        End Set
    End Property

    Private Sub OpenConnection(ByVal ConnectionString As String)
        Try

            ' An empty string leaves the current connection untouched. CloseConnection runs first
            ' so the old objDB is closed before it is replaced.
            If ConnectionString <> "" Then
                CloseConnection()
                objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            End If
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub
    Private Sub CloseConnection()
        Try
            If Not objDB Is Nothing Then
                objDB.closeConnection()
                objDB = Nothing
            End If
        Catch ex As Exception
            WriteLogError(, ex)
        End Try
    End Sub

    Private Sub btnFileTemplate_Click(sender As Object, e As System.EventArgs) Handles btnFileTemplate.Click
        Try
            ' Handlers run before the modal dialog opens, and the event carries Nothing as its
            ' argument.
            RaiseEvent ButtonClick(Nothing)
            Dim formFilenameTemplate As New frmFilenameTemplate(ProfileID, UserID)
            formFilenameTemplate.ShowDialog(Me)
            ' A form shown with ShowDialog is hidden rather than disposed when it closes, so it is
            ' disposed explicitly here.
            formFilenameTemplate.Dispose()
        Catch ex As Exception
            WriteLogError(, ex)
        End Try

    End Sub
End Class
