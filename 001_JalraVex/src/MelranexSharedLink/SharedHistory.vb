' Holds one record of a view or download of a shared file link: who received it, the client IP and
' location, and the kind of access. AddShareLinkHistory sends this instance's properties to the
' SHARE_ADDHISTORY stored procedure through objDB. GetSharedHistory reads records back from
' SHARE_LINKHISTORY as a DataSet, filtered by user and token. Both methods log any exception with
' WriteLogError and report failure through their return value, False or Nothing, rather than
' throwing.
Imports DevExpress.Spreadsheet
Imports JalraVex.MelranexSharedLink
Imports GalbeRio
Namespace MelranexSharedLink
<Serializable()> _
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class SharedHistory
    Private _TOKENID As String
    Private _FILEID As String
    Private _RECIPIENT As String
    Private _EMAIL As String
    Private _COMPANY As String
    Private _DOWNLOADDATE As DateTime
    Private _IPADDRESS As String
    Private _CITY As String
    Private _REGION As String
    Private _COUNTRY As String
    Private _TTYPE As TranType
    ''' <summary>
    ''' The numeric values matter because TTYPE goes to the database as an Int, so View is stored as
    ''' 0 and Download as 1.
    ''' </summary>
    Public Enum TranType
        View = 0
        Download = 1
    End Enum
    Public Property TOKENID() As String
        Get
            Return _TOKENID
        End Get
        Set(ByVal value As String)
            _TOKENID = value
        End Set
    End Property
    Public Property FILEID() As String
        Get
            Return _FILEID
        End Get
        Set(ByVal value As String)
            _FILEID = value
        End Set
    End Property
    Public Property RECIPIENT() As String
        Get
            Return _RECIPIENT
        End Get
        Set(ByVal value As String)
            _RECIPIENT = value
        End Set
    End Property
    Public Property EMAIL() As String
        Get
            Return _EMAIL
        End Get
        Set(ByVal value As String)
            _EMAIL = value
        End Set
    End Property
    Public Property COMPANY() As String
        Get
            Return _COMPANY
        End Get
        Set(ByVal value As String)
            _COMPANY = value
        End Set
    End Property

    Public Property DOWNLOADDATE() As DateTime
        Get
            Return _DOWNLOADDATE
        End Get
        Set(ByVal value As DateTime)
            _DOWNLOADDATE = Value
        End Set
    End Property
    Public Property IPADDRESS() As String
        Get
            Return _IPADDRESS
        End Get
        Set(ByVal value As String)
            _IPADDRESS = value
        End Set
    End Property
    Public Property CITY() As String
        Get
            Return _CITY
        End Get
        Set(ByVal value As String)
            _CITY = value
        End Set
    End Property
    Public Property REGION() As String
        Get
            Return _REGION
        End Get
        Set(ByVal value As String)
            _REGION = value
        End Set
    End Property
    Public Property COUNTRY() As String
        Get
            Return _COUNTRY
        End Get
        Set(ByVal value As String)
            _COUNTRY = value
        End Set
    End Property
    Public Property TTYPE() As TranType
        Get
            Return _TTYPE
        End Get
        Set(ByVal value As TranType)
            _TTYPE = value
        End Set
    End Property
    Sub New()

    End Sub
    ''' <summary>
    ''' Builds six parallel ArrayLists where index i in each list describes the same
    ''' stored-procedure parameter: name, value, type flag, SqlDbType and size. Every Add block must
    ''' append to all five input lists in the same order, or names and values fall out of step. The
    ''' values come from this instance's own properties. Returns True once the call finishes, or
    ''' False after logging an exception.
    ''' </summary>
    Public Function AddShareLinkHistory(ByRef objSHistory As SharedHistory) As Boolean
        Dim FldName, FldValue As New ArrayList
        Dim FldOutput As New ArrayList
        Dim FldCompare As ArrayList
        Dim FldType, FldSize As ArrayList
        FldCompare = New ArrayList()
        FldType = New ArrayList()
        FldSize = New ArrayList()
        Try

            FldName.Add("TOKENID")
            FldValue.Add(TOKENID)
            ' The same flag value 1 is used for every parameter in this method.
            FldType.Add(1)
            FldCompare.Add(SqlDbType.NVarChar)
            FldSize.Add(256)

            FldName.Add("FILEID")
            FldValue.Add(FILEID)
            FldType.Add(1)
            FldCompare.Add(SqlDbType.NVarChar)
            ' The size here is the actual string length, so a FILEID of "ab12" gives size 4. If
            ' FILEID is Nothing, reading Length throws, and the Catch returns False.
            FldSize.Add(FILEID.Length)

            FldName.Add("RECIPIENT")
            ' In VB, Nothing = "" is True, so a missing or empty string becomes DBNull and is
            ' stored as NULL. Or evaluates both sides, and that is harmless here because the
            ' comparison does not throw on Nothing.
            If RECIPIENT Is Nothing Or RECIPIENT = "" Then
                FldValue.Add(DBNull.Value)
            Else
                FldValue.Add(RECIPIENT)
            End If
            FldType.Add(1)
            FldCompare.Add(SqlDbType.NVarChar)
            FldSize.Add(256)

            FldName.Add("EMAIL")
            If EMAIL Is Nothing Or EMAIL = "" Then
                FldValue.Add(DBNull.Value)
            Else
                FldValue.Add(EMAIL)
            End If

            FldType.Add(1)
            FldCompare.Add(SqlDbType.NVarChar)
            FldSize.Add(256)

            FldName.Add("COMPANY")
            If COMPANY Is Nothing Or COMPANY = "" Then
                FldValue.Add(DBNull.Value)
            Else
                FldValue.Add(COMPANY)
            End If
            FldType.Add(1)
            FldCompare.Add(SqlDbType.NVarChar)
            FldSize.Add(256)

            FldName.Add("IPADDRESS")
            If IPADDRESS Is Nothing Or IPADDRESS = "" Then
                FldValue.Add(DBNull.Value)
            Else
                FldValue.Add(IPADDRESS)
            End If
            FldType.Add(1)
            FldCompare.Add(SqlDbType.NVarChar)
            ' IPADDRESS is limited to 100 characters, while CITY, REGION and COUNTRY below use
            ' 250.
            FldSize.Add(100)

            FldName.Add("CITY")
            If CITY Is Nothing Or CITY = "" Then
                FldValue.Add(DBNull.Value)
            Else
                FldValue.Add(CITY)
            End If
            FldType.Add(1)
            FldCompare.Add(SqlDbType.NVarChar)
            FldSize.Add(250)

            FldName.Add("REGION")
            If REGION Is Nothing Or REGION = "" Then
                FldValue.Add(DBNull.Value)
            Else
                FldValue.Add(REGION)
            End If
            FldType.Add(1)
            FldCompare.Add(SqlDbType.NVarChar)
            FldSize.Add(250)

            FldName.Add("COUNTRY")
            If COUNTRY Is Nothing Or COUNTRY = "" Then
                FldValue.Add(DBNull.Value)
            Else
                FldValue.Add(COUNTRY)
            End If
            FldType.Add(1)
            FldCompare.Add(SqlDbType.NVarChar)
            FldSize.Add(250)

            FldName.Add("TTYPE")
            ' The enum is boxed as its underlying integer and matches the Int type and 4-byte size
            ' given below.
            FldValue.Add(TTYPE)
            FldType.Add(1)
            FldCompare.Add(SqlDbType.Int)
            FldSize.Add(4)

            ' FldOutput is passed empty, and nothing is read back from it after the call.
            objDB.storeProcedureNonQuery("SHARE_ADDHISTORY", FldName, FldValue, FldType, FldOutput, FldCompare, FldSize)
            Return True

        Catch ex As Exception
            ' Callers only learn of a failure through the False result, because the exception is
            ' logged here and not rethrown.
            WriteLogError(ModMain.LogLocation.Client, ex)
            Return False
        Finally
            ' Releases the list references whether the call succeeded or failed.
            FldName = Nothing : FldValue = Nothing : FldType = Nothing
            FldOutput = Nothing
            FldCompare = Nothing : FldSize = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the history rows for one token and user, or Nothing if the query throws, so callers
    ''' must check for Nothing before reading tables.
    ''' </summary>
    Public Function GetSharedHistory(ByVal TokenID As String, UserID As String) As DataSet
        Try
            ' arrParam and arrValue are new lists on every call and are set to Nothing in Finally,
            ' so nothing carries over between calls.
            arrParam = New ArrayList()
            arrValue = New ArrayList()
            ' The names and values lists stay parallel, with USERID at index 0 and TOKENID at
            ' index 1.
            arrParam.Add("USERID") : arrValue.Add(UserID)
            arrParam.Add("TOKENID") : arrValue.Add(TokenID)
            Return objDB.storeProcedureDataset("SHARE_LINKHISTORY", arrParam, arrValue)
        Catch ex As Exception
            WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            Return Nothing
        Finally
            arrParam = Nothing
            arrValue = Nothing
        End Try
    End Function
End Class
End Namespace
