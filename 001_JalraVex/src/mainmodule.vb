' Holds the one database object that Flag and Profile share, plus module-wide parameter lists, and
' opens a new connection whenever the connection string is set.
Option Strict

Imports System.Data.SqlClient
Imports DBOperation
Imports GalbeRio

Public Module mainmodule
    Private _ConString As String

    Public Property ConnectionString() As String
        Get
            Return _ConString
        End Get
        Set(ByVal value As String)
            _ConString = value
            ' Assigning a non-empty string replaces the old connection, while an empty one only
            ' changes the stored value and leaves objDB as it was.
            OpenConnection(value)
        End Set
    End Property

    Private Sub OpenConnection(ByVal ConnectionString As String)
        Try
            If ConnectionString <> "" Then
                ' The old connection is closed first, so if the new clsSQLDBOperation throws,
                ' objDB is left as Nothing.
                CloseConnection()
                objDB = New clsSQLDBOperation(ConnectionString)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            ' After logging, show_error decides whether the error also reaches the caller.
            If show_error = True Then Throw ex
        End Try
    End Sub

    Public Sub CloseConnection()
        Try
            If Not (objDB Is Nothing) Then
                objDB.closeConnection()
                objDB = Nothing
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Enum FavoriteFillMode
        All
        Files
        Folders
        NonSS
    End Enum
    Enum FavoriteSaveMode
        AddToFav
        REmoveFromFav
    End Enum

#Region "Public Variables And Properties"
    ''' <summary>
    ''' These are shared scratch lists: GetFlagData and GetFlagByID fill arrParam and arrValue here
    ''' and clear them afterwards.
    ''' </summary>
    Public arrParam As ArrayList
    Public arrValue As ArrayList
    Public arrType As ArrayList
    Public arrReturn As ArrayList
    Public arrDbType As ArrayList
    Public arrSize As ArrayList
    Friend objDB As clsSQLDBOperation
#End Region
End Module
