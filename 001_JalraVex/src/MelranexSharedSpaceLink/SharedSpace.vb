' Holds one shared-space link record, loading its fields from the SHAREDSPACE_GETENTRYDETAILS
' stored procedure and writing them back through SHAREDSPACE_SAVEUPDATE, which hands the record's
' id back into SHAREDSPACEID. The listing and child-folder methods pass their arguments to other
' stored procedures and return the rows unchanged. The load, listing and child-folder methods fill
' the arrParam and arrValue lists declared outside this class and set them to Nothing when done,
' while SaveSharedSpace uses local lists of its own. Each method catches exceptions, logs them to
' the client log and returns normally instead of throwing.
Option Explicit On
Imports System.Data.SqlClient
Imports JalraVex.MelranexSharedSpaceLink
Imports GalbeRio
Imports GalbeRio.ModMain

Namespace MelranexSharedSpaceLink
Public Class SharedSpace
    Implements ISharedSpace, IDisposable
#Region "Properties"
    Private _SHAREDSPACEID As String
    ''' <summary>
    ''' Both constructors start this at True. When it is False, SaveSharedSpace sends DBNull for the
    ''' expiry date whatever EXPIRYDATE holds.
    ''' </summary>
    Private _isExpire As Boolean
    Private _EXPIRYDATE As Nullable(Of Date)
    Private _ACCESSRIGHTS As String
    Private _FILEFOLDERID As String
    Private _SHAREDBY As String
    Private _SHAREDWITH As String

    Public Property SHAREDSPACEID As String Implements ISharedSpace.SHAREDSPACEID
        Get
            Return _SHAREDSPACEID
        End Get
        Set(value As String)
            _SHAREDSPACEID = value
        End Set
    End Property

    Public Property isExpire As Boolean
        Get
            Return _isExpire
        End Get
        Set(value As Boolean)
            _isExpire = value
        End Set
    End Property

    Public Property EXPIRYDATE As Nullable(Of Date) Implements ISharedSpace.EXPIRYDATE
        Get
            Return _EXPIRYDATE
        End Get
        Set(value As Nullable(Of Date))
            _EXPIRYDATE = value
        End Set
    End Property

    Public Property ACCESSRIGHTS As String Implements ISharedSpace.ACCESSRIGHTS
        Get
            Return _ACCESSRIGHTS
        End Get
        Set(value As String)
            _ACCESSRIGHTS = value
        End Set
    End Property
    Public Property FILEFOLDERID As String Implements ISharedSpace.FILEFOLDERID
        Get
            Return _FILEFOLDERID
        End Get
        Set(value As String)
            _FILEFOLDERID = value
        End Set
    End Property
    Public Property SHAREDBY As String Implements ISharedSpace.SHAREDBY
        Get
            Return _SHAREDBY
        End Get
        Set(value As String)
            _SHAREDBY = value
        End Set
    End Property
    Public Property SHAREDWITH As String Implements ISharedSpace.SHAREDWITH
        Get
            Return _SHAREDWITH
        End Get
        Set(value As String)
            _SHAREDWITH = value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Starting isExpire at True means a save sends EXPIRYDATE unless the caller turns expiry off.
    ''' </summary>
    Public Sub New()
        Me.isExpire = True
    End Sub

    ''' <summary>
    ''' Loads at once. If the procedure finds no row, only SHAREDSPACEID is set and the other fields
    ''' stay Nothing.
    ''' </summary>
    Public Sub New(sharedSpaceId As String)
        Me.isExpire = True
        GetSharedLinkDetails(sharedSpaceId)
    End Sub

    ''' <summary>
    ''' SHAREDSPACEID is assigned even when no row comes back, and only the first row is read. If an
    ''' error occurs partway, the fields already assigned keep their new values.
    ''' </summary>
    Public Sub GetSharedLinkDetails(ssID As String) Implements ISharedSpace.GetSharedLinkDetails
        Dim dtSharedSpaceData As New DataTable
        Try
            arrParam = New ArrayList()
            arrValue = New ArrayList()
            arrParam.Add("SHAREDSPACEID")
            arrValue.Add(ssID)
            dtSharedSpaceData = objDB.storeProcedureDataTable("SHAREDSPACE_GETENTRYDETAILS", arrParam, arrValue, Nothing)
            SHAREDSPACEID = ssID
            If dtSharedSpaceData.Rows.Count > 0 Then
                ' IIf evaluates both branches before choosing. A database NULL is mapped to
                ' Nothing so the nullable EXPIRYDATE is left empty and no date conversion is
                ' attempted.
                EXPIRYDATE = IIf(IsDBNull(dtSharedSpaceData.Rows(0)("EXPIRYDATE")), Nothing, dtSharedSpaceData.Rows(0)("EXPIRYDATE"))
                ACCESSRIGHTS = dtSharedSpaceData.Rows(0)("ACCESSRIGHTS").ToString
                FILEFOLDERID = dtSharedSpaceData.Rows(0)("FILEFOLDERID").ToString
                SHAREDBY = dtSharedSpaceData.Rows(0)("SHAREDBY").ToString
                SHAREDWITH = dtSharedSpaceData.Rows(0)("SHAREDWITH").ToString
            End If
        Catch ex As Exception
            ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
        Finally
            ' The table can be disposed here because every value has already been copied into the
            ' string properties.
            dtSharedSpaceData.Dispose()
            arrParam = Nothing
            arrValue = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' The mode goes to the procedure as MODE, CREATEDBY as USERID and PARENTFOLDERID as PARENTID.
    ''' On an error the empty DataSet created at the start is returned.
    ''' </summary>
    Public Function GetSharedLinkListing(mode As SharedSpaceLinkMode, CREATEDBY As String, PARENTFOLDERID As String) As DataSet Implements ISharedSpace.GetSharedLinkListing
        Dim dsLinkData As New DataSet
        Try
            arrParam = New ArrayList()
            arrValue = New ArrayList()
            arrParam.Add("MODE")
            arrValue.Add(mode)
            arrParam.Add("USERID")
            arrValue.Add(CREATEDBY)
            arrParam.Add("PARENTID")
            arrValue.Add(PARENTFOLDERID)

            dsLinkData = objDB.storeProcedureDataset("SHAREDSPACE_LISTING", arrParam, arrValue, Nothing, Nothing, Nothing, Nothing)
            Return dsLinkData
        Catch ex As Exception
            ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            Return dsLinkData
        Finally
            dsLinkData.Dispose()
            arrParam = Nothing
            arrValue = Nothing
        End Try
    End Function

    ''' <summary>
    ''' The values saved come from this instance's own properties. The five lists run in parallel,
    ''' so entry n of each describes the same parameter: its name, value, arrSQLValue code, SQL type
    ''' and length. Adding a parameter means appending to all five in the same order.
    ''' </summary>
    Public Function SaveSharedSpace(mode As SharedSpaceSaveMode, ByRef objRequestLink As SharedSpace) As Boolean
        Dim arrParam As New ArrayList
        Dim arrValue As New ArrayList
        Dim arrSQLValue As New ArrayList
        Dim arrDbParameterReturn As New ArrayList
        Dim arrDbType As New ArrayList
        Dim arrLength As New ArrayList
        Try
            arrParam.Add("MODEID")
            arrValue.Add(mode)
            arrSQLValue.Add(1)
            arrDbType.Add(SqlDbType.Int)
            arrLength.Add(2)

            arrParam.Add("SHAREDSPACEID")
            arrValue.Add(SHAREDSPACEID)
            ' This is the only entry with a different arrSQLValue code. After the call, the first
            ' entry of arrDbParameterReturn is read back as SHAREDSPACEID.
            arrSQLValue.Add(3)
            arrDbType.Add(SqlDbType.VarChar)
            arrLength.Add(10)

            arrParam.Add("FILEFOLDERID")
            arrValue.Add(FILEFOLDERID)
            arrSQLValue.Add(1)
            arrDbType.Add(SqlDbType.NVarChar)
            ' The length is taken from the current value. If FILEFOLDERID is Nothing, this throws,
            ' and the method logs the error and returns False.
            arrLength.Add(FILEFOLDERID.Length)

            arrParam.Add("SHAREDWITH")
            arrValue.Add(Me.SHAREDWITH)
            arrSQLValue.Add(1)
            arrDbType.Add(SqlDbType.VarChar)
            arrLength.Add(2000)

            arrParam.Add("SHAREDBY")
            arrValue.Add(Me.SHAREDBY)
            arrSQLValue.Add(1)
            arrDbType.Add(SqlDbType.VarChar)
            arrLength.Add(6)

            arrParam.Add("ACCESSRIGHTS")
            arrValue.Add(Me.ACCESSRIGHTS)
            arrSQLValue.Add(1)
            arrDbType.Add(SqlDbType.VarChar)
            arrLength.Add(10)

            arrParam.Add("EXPIRYDATE")
            ' With isExpire False, DBNull is sent. With isExpire True and EXPIRYDATE Nothing, the
            ' empty nullable is passed on as is.
            arrValue.Add(IIf(isExpire = False, DBNull.Value, EXPIRYDATE))
            arrSQLValue.Add(1)
            arrDbType.Add(SqlDbType.Date)
            arrLength.Add(8)

            objDB.storeProcedureNonQuery("SHAREDSPACE_SAVEUPDATE", arrParam, arrValue, arrSQLValue, arrDbParameterReturn, arrDbType, arrLength)
            ' The value returned by the procedure overwrites the id, so a caller saving a new
            ' record gets its id back on this instance.
            SHAREDSPACEID = arrDbParameterReturn(0).ToString
            Return True
        Catch ex As Exception
            ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            Return False
        Finally
            arrParam = Nothing
            arrValue = Nothing
            arrSQLValue = Nothing
            arrDbParameterReturn = Nothing
            arrDbType = Nothing
            arrLength = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sends the given id as FOLDERID and returns the rows from SHAREDSPACE_GETCHILDFOLDERFILES. On
    ''' an error the empty table created at the start is returned.
    ''' </summary>
    Public Function FillFileFolders(filefolderid As String) As DataTable
        Dim dtFiles As New DataTable
        Try
            arrParam = New ArrayList()
            arrValue = New ArrayList()

            arrParam.Add("FOLDERID")
            arrValue.Add(filefolderid)

            dtFiles = objDB.storeProcedureDataTable("SHAREDSPACE_GETCHILDFOLDERFILES", arrParam, arrValue, Nothing)
            Return dtFiles
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
            Return dtFiles
        Finally
            dtFiles.Dispose()
            arrParam = Nothing
            arrValue = Nothing
        End Try
    End Function
#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The class holds nothing to release here, so this only records that disposal has
        ' happened.
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region
End Class
End Namespace
