Option Explicit On
Imports System.Data
Imports System.Runtime.InteropServices
Imports GalbeRio

Namespace MelranexMisc
<Serializable(), ComVisible(True)>
Public Class Favorites
    Implements IDisposable
#Region "IDisposable Support"

    Private disposedValue As Boolean ' To detect redundant calls

    ''' <summary>
    ''' This class holds no resources, so disposing only sets the flag.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

        End If
        Me.disposedValue = True
    End Sub

    ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' User Favorites.....returns FFID(Favorite FolderId) and FFNAme(Favorite Folder Name)
    ''' </summary>
    ''' <param name="fillformat">Which favorites to fill</param>
    ''' <returns>Favorite folders of given user</returns>
    Public Function GetFavoritesData(ByVal fillformat As FavoriteFillMode, ByVal UserID As String) As System.Data.DataTable

        Try
            Dim arrParam As ArrayList = New ArrayList
            Dim arrValue As ArrayList = New ArrayList
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("INTID")
            ' The enum value is passed as is, while UpdateFavorites converts its mode to Int16.
            arrValue.Add(fillformat)

            arrParam.Add("USERID")
            arrValue.Add(UserID)
            Return objDB.storeProcedureDataTable("GETFAVORITES", arrParam, arrValue)
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return Nothing
        Finally
            ' The lists declared inside Try are out of scope here, so these lines clear the outer
            ' arrParam and arrValue.
            arrParam = Nothing
            arrValue = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Updates ff list 
    ''' </summary>
    ''' <param name="FFID">ffid of favorite folders or reminder event/eventid in events table(mode=3)</param>
    Public Function UpdateFavorites(ByVal mode As FavoriteSaveMode, ByVal FFID As String, ByVal UserID As String) As Boolean

        Try
            Dim arrParam As ArrayList = New ArrayList
            Dim arrValue As ArrayList = New ArrayList
            arrParam.Add("INTID")
            ' Mode values must fit in Int16, or Convert throws and the method returns False.
            arrValue.Add(Convert.ToInt16(mode))

            arrParam.Add("FFID")
            arrValue.Add(FFID)

            arrParam.Add("UID")
            arrValue.Add(UserID)

            objDB.storeProcedureNonQuery("UPDATEFAVORITE", arrParam, arrValue)

            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        Finally
            arrParam = Nothing
            arrValue = Nothing
        End Try

    End Function

    ''' <summary>
    ''' This function allows the user to rename a favorite for him/her
    ''' </summary>
    ''' <param name="FName">New Name for the favorite</param>
    ''' <param name="FFID">ID of the favorite to be renamed</param>
    ''' <returns>True or False</returns>
    Public Function RenameFavorites(ByVal FName As String, ByVal FFID As String, ByVal UserID As String) As Boolean

        ' Returns True even when no row matches, because the affected row count is not checked.
        ' Only rows with EVENTCODE=1 for this user and FFID change. A Nothing FName throws and
        ' returns False.
        Try
            ' Trim runs after the quotes are doubled, so spaces at the ends of the name are
            ' removed before it is stored.
            objDB.cmdExecuteNonQuery("UPDATE MYWORKSPACEDOCS SET FFNAME =N'" & Trim(FName.Replace("'", "''")) & "' WHERE FFID='" & Replace(FFID, "'", "''") & "' AND USERID='" & Replace(UserID, "'", "''") & "' AND EVENTCODE=1")
            Return True

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try

    End Function
#End Region
End Class
End Namespace
