' Holds one request-link history record as serializable, COM-visible properties: token, file name,
' sender details, location and comments. It also moves such records to and from the database
' through stored procedures. AddRequestLinkHistory packs the instance's own property values into
' parallel ArrayLists and runs REQUEST_ADDHISTORY as a non-query. GetRequestHistory passes a user
' and a token to REQUEST_LINKHISTORY and returns the resulting DataSet. Both methods call objDB,
' log any exception with WriteLogError and then report failure through their return value instead
' of throwing, so callers must check for False or Nothing.
Imports GalbeRio.ModMain
Imports CustomEditor.utility
Imports GalbeRio

Namespace MelranexRequestLink

    ''' <summary>
    ''' Serializable lets the whole record, all eleven private fields, be serialized by value;
    ''' ComVisible exposes the public members to COM clients.
    ''' </summary>
    <Serializable()>
    <System.Runtime.InteropServices.ComVisible(True)>
    Public Class RequestHistory

#Region " Class Variable Initializations "
        ''' <summary>
        ''' Backing fields keep raw values with no validation; Nothing and empty strings are only
        ''' told apart from real values when a record is saved.
        ''' </summary>
        Private _TOKENID As String
        Private _FILENAME As String
        Private _SENDER As String
        Private _SENDDATE As Date
        Private _EMAIL As String
        Private _COMPANY As String
        Private _IPADDRESS As String
        Private _CITY As String
        Private _REGION As String
        Private _COUNTRY As String
        Private _COMMENTS As String

        '*** End Of Variables Declaration *****

#End Region

#Region " Property Declarations "

        Public Property TOKENID() As String
            Get
                Return _TOKENID
            End Get
            Set(ByVal value As String)
                _TOKENID = value
            End Set
        End Property

        Public Property FILENAME() As String
            Get
                Return _FILENAME
            End Get
            Set(ByVal value As String)
                _FILENAME = value
            End Set
        End Property

        Public Property SENDER() As String
            Get
                Return _SENDER
            End Get
            Set(ByVal value As String)
                _SENDER = value
            End Set
        End Property

        ''' <summary>
        ''' SENDDATE holds Date.MinValue on a new instance and is not among the parameters
        ''' AddRequestLinkHistory sends.
        ''' </summary>
        Public Property SENDDATE() As Date
            Get
                Return _SENDDATE
            End Get
            Set(ByVal value As Date)
                _SENDDATE = value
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

        Public Property COMMENTS() As String
            Get
                Return _COMMENTS
            End Get
            Set(ByVal value As String)
                _COMMENTS = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' The parameterless constructor leaves every field at its default, so the record is filled
        ''' through its properties after creation.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Saves the current instance's properties, not those of objSHistory, as one history row.
        ''' Returns True once the procedure call returns without an exception. Any exception,
        ''' including one from FILENAME.Length when FILENAME is Nothing, is logged and yields False.
        ''' </summary>
        Function AddRequestLinkHistory(ByRef objSHistory As RequestHistory) As Boolean

            ' The lists are kept in step: position i in paramList, paramValueList, paramTypes,
            ' TblParamList and TblParamType describes the same parameter, so every branch below
            ' must add exactly one item to each; outputValues is passed empty.
            Dim paramList As New ArrayList
            Dim paramValueList As New ArrayList
            Dim paramTypes As New ArrayList
            Dim outputValues As New ArrayList
            Dim TblParamList As New ArrayList
            Dim TblParamType As New ArrayList

            Try


                paramList.Add("TOKENID")
                paramValueList.Add(TOKENID)
                ' Every parameter in this method uses the same paramTypes value, 1.
                paramTypes.Add(1)
                ' TblParamList carries the SqlDbType and TblParamType carries the size, here
                ' NVarChar with size 256 for the token.
                TblParamList.Add(Data.SqlDbType.NVarChar)
                TblParamType.Add(256)

                paramList.Add("FILENAME")
                paramValueList.Add(FILENAME)
                paramTypes.Add(1)
                TblParamList.Add(Data.SqlDbType.NVarChar)
                ' FILENAME's size follows its actual length, so "report.pdf" is sent with size 10;
                ' a FILENAME of Nothing throws here and the method returns False.
                TblParamType.Add(FILENAME.Length)

                paramList.Add("COMMENTS")
                ' In VB string comparison Nothing = "" is True, so both tests agree. A missing or
                ' empty comment is stored as DBNull with size 0; otherwise the size is the text
                ' length, so "Call me" gives 7.
                If COMMENTS Is Nothing Or COMMENTS = "" Then
                    paramValueList.Add(System.DBNull.Value)
                    TblParamType.Add(0)
                Else
                    paramValueList.Add(COMMENTS)
                    TblParamType.Add(COMMENTS.Length)
                End If
                paramTypes.Add(1)
                TblParamList.Add(Data.SqlDbType.NVarChar)

                paramList.Add("SENDER")
                ' The optional fields from here on follow one pattern: Nothing or "" becomes
                ' DBNull. Their size stays fixed whether or not a value is sent: 256 for sender,
                ' email and company, 100 for IP address, and 250 for city, region and country.
                If SENDER Is Nothing Or SENDER = "" Then
                    paramValueList.Add(System.DBNull.Value)
                Else
                    paramValueList.Add(SENDER)
                End If
                paramTypes.Add(1)
                TblParamList.Add(Data.SqlDbType.NVarChar)
                TblParamType.Add(256)

                paramList.Add("EMAIL")
                If EMAIL Is Nothing Or EMAIL = "" Then
                    paramValueList.Add(System.DBNull.Value)
                Else
                    paramValueList.Add(EMAIL)
                End If
                paramTypes.Add(1)
                TblParamList.Add(Data.SqlDbType.NVarChar)
                TblParamType.Add(256)

                paramList.Add("COMPANY")
                If COMPANY Is Nothing Or COMPANY = "" Then
                    paramValueList.Add(System.DBNull.Value)
                Else
                    paramValueList.Add(COMPANY)
                End If
                paramTypes.Add(1)
                TblParamList.Add(Data.SqlDbType.NVarChar)
                TblParamType.Add(256)

                paramList.Add("IPADDRESS")
                If IPADDRESS Is Nothing Or IPADDRESS = "" Then
                    paramValueList.Add(System.DBNull.Value)
                Else
                    paramValueList.Add(IPADDRESS)
                End If
                paramTypes.Add(1)
                TblParamList.Add(Data.SqlDbType.NVarChar)
                TblParamType.Add(100)

                paramList.Add("CITY")
                If CITY Is Nothing Or CITY = "" Then
                    paramValueList.Add(System.DBNull.Value)
                Else
                    paramValueList.Add(CITY)
                End If
                paramTypes.Add(1)
                TblParamList.Add(Data.SqlDbType.NVarChar)
                TblParamType.Add(250)

                paramList.Add("REGION")
                If REGION Is Nothing Or REGION = "" Then
                    paramValueList.Add(System.DBNull.Value)
                Else
                    paramValueList.Add(REGION)
                End If
                paramTypes.Add(1)
                TblParamList.Add(Data.SqlDbType.NVarChar)
                TblParamType.Add(250)

                paramList.Add("COUNTRY")
                If COUNTRY Is Nothing Or COUNTRY = "" Then
                    paramValueList.Add(System.DBNull.Value)
                Else
                    paramValueList.Add(COUNTRY)
                End If
                paramTypes.Add(1)
                TblParamList.Add(Data.SqlDbType.NVarChar)
                TblParamType.Add(250)


                ' Parameters reach REQUEST_ADDHISTORY in the order TOKENID, FILENAME, COMMENTS,
                ' SENDER, EMAIL, COMPANY, IPADDRESS, CITY, REGION, COUNTRY, with names given
                ' without an @ prefix.
                objDB.storeProcedureNonQuery("REQUEST_ADDHISTORY", paramList, paramValueList, paramTypes, outputValues, TblParamList, TblParamType)

                Return True

            Catch ex As Exception
                WriteLogError(LogLocation.Client, ex)
                Return False
            Finally
                paramList = Nothing
                paramValueList = Nothing
                paramTypes = Nothing
                outputValues = Nothing
                TblParamList = Nothing
                TblParamType = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Looks up history rows for one token and user. arrParam and arrValue are not declared in
        ''' this method, so these lists are assigned to variables outside it and set to Nothing
        ''' again in Finally. Only names and values are supplied, and the remaining four arguments
        ''' are Nothing.
        ''' </summary>
        Public Function GetRequestHistory(ByVal TokenID As String, ByVal UserID As String) As DataSet


            Try
                arrParam = New ArrayList
                arrValue = New ArrayList
                arrParam.Add("USERID")
                arrValue.Add(UserID)
                arrParam.Add("TOKENID")
                arrValue.Add(TokenID)

                ' USERID is added before TOKENID, the reverse of the method's own argument order.
                Return objDB.storeProcedureDataset("REQUEST_LINKHISTORY", arrParam, arrValue, Nothing, Nothing, Nothing, Nothing)

            Catch ex As Exception

                WriteLogError(LogLocation.Client, ex)
                ' Any exception gives Nothing instead of a DataSet, so callers must test for
                ' Nothing before reading tables.
                Return Nothing
            Finally
                arrParam = Nothing
                arrValue = Nothing
            End Try
        End Function
    End Class

End Namespace
