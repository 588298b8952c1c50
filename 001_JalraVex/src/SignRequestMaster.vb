' Holds one signature request, with its header values (password, expiry, notify, message, status,
' dates) and arrays of recipients, files, history events and signature fields, and moves it to and
' from the database. GetAllDetailsSignRequest fills the properties from four result tables,
' CreateNewSignRequest flattens the properties and arrays into delimited strings for a single
' stored-procedure call, and UpdatePass_Expiry writes password and expiry changes back. The other
' methods take their keys as arguments and call a stored procedure without reading the properties.
' Calls go through objDB using parallel lists of parameter names, values, direction codes, SQL
' types and sizes. Several methods share the arrParam/arrValue family of lists, rebuilding them on
' entry and setting them to Nothing in Finally, and each database method logs exceptions through
' WriteLogError instead of rethrowing them.
Imports GalbeRio.ModMain


Public Class SignRequestMaster
    Implements ISignRequestMaster, IDisposable
    Private _LastactivityDate As DateTime?
    Private _CreatedDate As DateTime?
    Private _Expiry As Boolean
    Private _ExpiryDate As DateTime?
    Private _Message As String
    Private _Notify As String
    ''' <summary>
    ''' Holds the password as plain text in memory. UpdatePass_Expiry and CreateNewSignRequest
    ''' encrypt it with EncryptString on the way out, and GetAllDetailsSignRequest decrypts it on
    ''' the way in.
    ''' </summary>
    Private _Password As String
    ''' <summary>
    ''' Backs Master_Status. CreateNewSignRequest ignores it and always sends "0" for a new request.
    ''' </summary>
    Private _STATUS As String
    Private _ReqPswd As Boolean
    Private _TokenID As String
    Private _UserID As String
    Private _UserName As String
    ''' <summary>
    ''' These three arrays stay Nothing until they are assigned or filled by
    ''' GetAllDetailsSignRequest. CreateNewSignRequest runs For Each over SignRecipient and
    ''' SignFileInfo, so both must be assigned before it is called; unlike _SignInfo they have no
    ''' empty default.
    ''' </summary>
    Private _SignFileInfo() As SignRequest_FileInfo
    Private _SignRecipient() As SignRequest_Recipients
    Private _SignReqHistoryEventlog() As SignReqHistory_eventlog
    Private _SignInfo() As SignRequestSignInfo = {}   ' none until signature fields are placed (CreateSignRequest sends without)

    Public Property LastActivityDate As DateTime? Implements ISignRequestMaster.LastActivityDate
        Get
            Return _LastactivityDate
        End Get
        Set(value As DateTime?)
            _LastactivityDate = value
        End Set
    End Property

    Public Property CreatedDate As DateTime? Implements ISignRequestMaster.CreatedDate
        Get
            Return _CreatedDate
        End Get
        Set(value As DateTime?)
            _CreatedDate = value
        End Set
    End Property

    Public Property Expiry As Boolean Implements ISignRequestMaster.Expiry
        Get
            Return _Expiry
        End Get
        Set(value As Boolean)
            _Expiry = value
        End Set
    End Property

    Public Property ExpiryDate As DateTime? Implements ISignRequestMaster.ExpiryDate
        Get
            Return _ExpiryDate
        End Get
        Set(value As DateTime?)
            _ExpiryDate = value
        End Set
    End Property

    Public Property Message As String Implements ISignRequestMaster.Message
        Get
            Return _Message
        End Get
        Set(value As String)
            _Message = value
        End Set
    End Property

    Public Property Notify As String Implements ISignRequestMaster.Notify
        Get
            Return _Notify
        End Get
        Set(value As String)
            _Notify = value
        End Set
    End Property

    Public Property Password As String Implements ISignRequestMaster.Password
        Get
            Return _Password
        End Get
        Set(value As String)
            _Password = value
        End Set
    End Property


    Public Property Master_Status As String Implements ISignRequestMaster.Master_Status
        Get
            Return _STATUS
        End Get
        Set(value As String)
            _STATUS = value
        End Set
    End Property

    Public Property ReqPswd As Boolean Implements ISignRequestMaster.ReqPswd
        Get
            Return _ReqPswd
        End Get
        Set(value As Boolean)
            _ReqPswd = value
        End Set
    End Property

    Public Property TokenID As String Implements ISignRequestMaster.TokenID
        Get
            Return _TokenID
        End Get
        Set(value As String)
            _TokenID = value
        End Set
    End Property

    Public Property UserID As String Implements ISignRequestMaster.UserID
        Get
            Return _UserID
        End Get
        Set(value As String)
            _UserID = value
        End Set
    End Property

    Public Property UserName As String Implements ISignRequestMaster.UserName
        Get
            Return _UserName
        End Get
        Set(value As String)
            _UserName = value
        End Set
    End Property

    Public Property SignFileInfo() As SignRequest_FileInfo()
        Get
            Return _SignFileInfo
        End Get
        Set(value As SignRequest_FileInfo())
            _SignFileInfo = value
        End Set
    End Property


    Public Property SignRecipient() As SignRequest_Recipients()
        Get
            Return _SignRecipient
        End Get
        Set(value As SignRequest_Recipients())
            _SignRecipient = value
        End Set
    End Property

    Public Property SignReqHistoryEventlog() As SignReqHistory_eventlog()
        Get
            Return _SignReqHistoryEventlog
        End Get
        Set(value As SignReqHistory_eventlog())
            _SignReqHistoryEventlog = value
        End Set
    End Property


    Public Property SignInfo() As SignRequestSignInfo()
        Get
            Return _SignInfo
        End Get
        Set(value As SignRequestSignInfo())
            _SignInfo = value
        End Set
    End Property


#Region "Dispose"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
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

    ''' <summary>
    ''' Rewrites REQPSWD and PASSWORD on the master row picked by the TokenID property, so that
    ''' property must be set first. The expiry columns change only in the two cases chosen below.
    ''' Returns True once the statement runs and False after logging any exception.
    ''' </summary>
    Public Function UpdatePass_Expiry(strTokenID As String) As Boolean
        Try
            ' The Boolean becomes 1 or 0, and the encrypted password has its single quotes doubled
            ' so it can sit inside the SQL string literal.
            Dim strsql As String = "UPDATE SIGNREQUEST_MASTER SET REQPSWD=" & IIf(ReqPswd, 1, 0) & " ,PASSWORD='" & EncryptString(Password, "1m22vvv5").Replace("'", "''") & "'"
            ' ExpiryDate is compared with today's midnight. Expiry=True with a later date sets
            ' EXPIRY=1 and the formatted date. Expiry=False clears both columns. Expiry=True with
            ' a past date, today's midnight, or Nothing falls to the last branch, which leaves the
            ' stored expiry untouched.
            If ExpiryDate > Now.Date = True And Expiry = True Then
                ' The date is written as an eight-digit year-month-day followed by a 24-hour time.
                ' A quote inside TokenID is doubled before it goes into the WHERE clause.
                strsql = strsql & " , EXPIRY=1, EXPIRYDATE= '" & Format(ExpiryDate, "yyyyMMdd HH:mm:ss") & "' WHERE TOKENID='" & Replace(TokenID, "'", "''") & "'"
            ElseIf Expiry = False Then
                strsql = strsql & " , EXPIRY=0, EXPIRYDATE= NULL WHERE TOKENID='" & Replace(TokenID, "'", "''") & "'"
            Else
                strsql = strsql & " WHERE TOKENID='" & Replace(TokenID, "'", "''") & "'"
            End If
            ' Passes only the SQL text. The four Nothing arguments mean no parameters are bound,
            ' because every value is already inlined.
            objDB.cmdExecuteNonQuery(strsql, Nothing, Nothing, Nothing, Nothing)
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Passes the token ID to SIGNREQUEST_COMPLETED through the shared name/value lists. Returns
    ''' True when no exception occurs, and False after logging one.
    ''' </summary>
    Public Function SignRequest_completed(tokenid As String) As Boolean
        Try
            arrParam = New ArrayList()
            arrValue = New ArrayList()
            arrParam.Add("TOKENID")
            arrValue.Add(tokenid)


            ' The DataTable returned is not used. Success means only that the procedure ran
            ' without an exception.
            objDB.storeProcedureDataTable("SIGNREQUEST_COMPLETED", arrParam, arrValue, Nothing)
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
    ''' Loads the whole request for a token from SIGNREQUEST_GETALLDETAILS. Table 0 is the master
    ''' row, table 1 the recipients, table 2 the files and table 3 the history events. Returns True
    ''' when a master row exists. If none exists it returns False with TokenID set to "-1", and it
    ''' also returns False after logging any exception.
    ''' </summary>
    Public Function GetAllDetailsSignRequest(strTokenID As String, FLAG As Int16) As Boolean
        Dim ParamList As New ArrayList()
        Dim ValueList As New ArrayList()
        Dim TypeList As New ArrayList()
        Dim DbtypeList As New ArrayList()
        Dim DbsizeList As New ArrayList()

        Try


            ParamList.Add("TOKENID")
            ' The bound value is the TokenID property, while the declared size comes from
            ' strTokenID's length. strTokenID is also stamped on every child record built below.
            ValueList.Add(TokenID)
            TypeList.Add(1)
            DbtypeList.Add(SqlDbType.NVarChar)
            DbsizeList.Add(strTokenID.Length)

            ParamList.Add("FLAG")
            ValueList.Add(FLAG)
            TypeList.Add(1)
            DbtypeList.Add(SqlDbType.Int)
            DbsizeList.Add(8)

            Dim ds As DataSet = objDB.storeProcedureDataset("SIGNREQUEST_GETALLDETAILS", ParamList, ValueList, "Table1", TypeList, DbtypeList, DbsizeList)


            ' Reading Rows(0) is valid only inside this check. An empty table 0 goes to the Else
            ' branch instead of throwing.
            If ds.Tables(0).Rows.Count > 0 Then
                UserID = ds.Tables(0).Rows(0)("USERID")
                ReqPswd = ds.Tables(0).Rows(0)("REQPSWD")

                ' An empty stored password skips DecryptString and leaves Password as "".
                If ds.Tables(0).Rows(0)("PASSWORD").ToString <> "" Then
                    Password = DecryptString(ds.Tables(0).Rows(0)("PASSWORD").ToString, "", False)
                Else
                    Password = ""
                End If
                Expiry = ds.Tables(0).Rows(0)("EXPIRY")
                ' ExpiryDate is overwritten only when EXPIRY is true. Otherwise it keeps whatever
                ' value the object already held.
                If Expiry = True Then
                    ExpiryDate = ds.Tables(0).Rows(0)("EXPIRYDATE")
                End If
                Notify = ds.Tables(0).Rows(0)("NOTIFY").ToString
                Message = ds.Tables(0).Rows(0)("MESSAGE").ToString
                CreatedDate = ds.Tables(0).Rows(0)("CREATED_DATE")
                UserName = ds.Tables(0).Rows(0)("USERNAME").ToString
                Master_Status = ds.Tables(0).Rows(0)("STATUS")
                ' LASTACTIVITYDATE may be NULL. DBNull becomes Nothing, so the nullable property
                ' stays empty instead of failing the cast.
                LastActivityDate = IIf(IsDBNull(ds.Tables(0).Rows(0)("LASTACTIVITYDATE")) = True, Nothing, ds.Tables(0).Rows(0)("LASTACTIVITYDATE"))

                ' Each child array is replaced only when its table has rows. With no rows, the
                ' array keeps its previous value, which is Nothing on a fresh object.
                If ds.Tables(1).Rows.Count > 0 Then
                    ReDim SignRecipient(ds.Tables(1).Rows.Count)
                    For cnt = 0 To ds.Tables(1).Rows.Count - 1
                        Dim row As DataRow = ds.Tables(1).Rows(cnt)
                        Dim SignRecp As New SignRequest_Recipients

                        SignRecp.TokenID = strTokenID
                        SignRecp.SubTokenID = row("SUBTOKENID")
                        SignRecp.Recp_Order = row("RECP_ORDER")
                        SignRecp.RecipientEmailID = row("RECIPIENTEMAILID")
                        SignRecp.RecipientName = row("RECIPIENTNAME")


                        ' Maps stored status codes to display text, for example "2" becomes
                        ' "Viewed" and "0" becomes "". Any code other than 0 to 3 leaves status at
                        ' its default.
                        If row("STATUS").ToString = "0" Then
                            SignRecp.status = ""
                        ElseIf row("STATUS").ToString = "1" Then
                            SignRecp.status = "Email Sent"
                        ElseIf row("STATUS").ToString = "2" Then
                            SignRecp.status = "Viewed"
                        ElseIf row("STATUS").ToString = "3" Then
                            SignRecp.status = "Signed"
                        End If

                        ' SENTON and LASTACTIVITYDATE can be NULL for recipients that have not
                        ' been emailed yet. DBNull is turned into Nothing here.
                        SignRecp.LastActivityDate = IIf(IsDBNull(row("LASTACTIVITYDATE")) = True, Nothing, row("LASTACTIVITYDATE"))
                        SignRecp.SentOn = IIf(IsDBNull(row("SENTON")) = True, Nothing, row("SENTON"))
                        SignRecipient(cnt) = SignRecp
                    Next
                End If

                If ds.Tables(2).Rows.Count > 0 Then
                    ReDim SignFileInfo(ds.Tables(2).Rows.Count)
                    For cnt = 0 To ds.Tables(2).Rows.Count - 1
                        Dim row As DataRow = ds.Tables(2).Rows(cnt)
                        Dim SignFileInfoulst As New SignRequest_FileInfo

                        SignFileInfoulst.TokenID = strTokenID
                        SignFileInfoulst.FileName = row("FILENAME")
                        SignFileInfoulst.FileID = row("FILEID")
                        SignFileInfo(cnt) = SignFileInfoulst
                    Next
                End If

                If ds.Tables(3).Rows.Count > 0 Then
                    ReDim SignReqHistoryEventlog(ds.Tables(3).Rows.Count)
                    For cnt = 0 To ds.Tables(3).Rows.Count - 1
                        Dim row As DataRow = ds.Tables(3).Rows(cnt)
                        Dim SignReqHistory As New SignReqHistory_eventlog

                        SignReqHistory.TokenID = strTokenID
                        SignReqHistory.FileID = row("FILEID").ToString
                        ' History rows carry only FILEID. FileName is set to "" rather than looked
                        ' up.
                        SignReqHistory.FileName = ""
                        ' ACTIVITYDATE goes through its string form and CDate, so the conversion
                        ' follows the current culture's date parsing.
                        SignReqHistory.ActivityDate = CDate(row("ACTIVITYDATE").ToString)
                        ' The column name IPADRESS is spelled exactly as the result set returns
                        ' it.
                        SignReqHistory.IPAddress = row("IPADRESS").ToString
                        SignReqHistory.Device = row("DEVICE").ToString
                        SignReqHistory.Activity = row("ACTIVITY").ToString
                        SignReqHistory.RecipientName = row("RECIPIENTNAME").ToString

                        SignReqHistoryEventlog(cnt) = SignReqHistory
                    Next
                End If
            Else
                ' "-1" lets a caller that only looks at TokenID tell that no request was found.
                TokenID = "-1"
                Return False
            End If

            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sends the token and user to SIGNREQUEST_CANCEL. The user ID is bound as a six-character
    ''' Char. Exceptions are logged and not rethrown.
    ''' </summary>
    Public Function CancelRequest(strtokenid, struserid)
        Try
            Dim alParam As New ArrayList()
            Dim alValue As New ArrayList()
            Dim alType As New ArrayList()
            Dim alReturn As New ArrayList()

            Dim alDbType As New ArrayList()
            Dim alSize As New ArrayList()


            alParam.Add("TOKENID")
            alValue.Add(strtokenid)
            alType.Add(1)
            alDbType.Add(SqlDbType.NVarChar)
            ' The NVarChar size is the token's current length, so the parameter is declared
            ' exactly as long as the value.
            alSize.Add(strtokenid.Length)

            alParam.Add("USERID")
            alValue.Add(struserid)
            alType.Add(1)
            alDbType.Add(SqlDbType.Char)
            alSize.Add(6)


            objDB.storeProcedureNonQuery("SIGNREQUEST_CANCEL", alParam, alValue, alType, alReturn, alDbType, alSize)

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)

        End Try
    End Function
    ''' <summary>
    ''' Inserts a full request through one SIGNREQUEST_CREATENEWSIGNREQUEST call. Master values are
    ''' passed as scalar parameters; recipients, files and signature fields are each flattened into
    ''' parallel delimited strings. Returns True if the call completes and False after logging any
    ''' exception. That includes the NullReferenceException raised when SignRecipient, SignFileInfo,
    ''' Notify or Message is Nothing.
    ''' </summary>
    Public Function CreateNewSignRequest(strTokenID As String) As Boolean
        Dim alParam As New ArrayList()
        Dim alType As New ArrayList()
        Dim alValue As New ArrayList()
        Dim alReturn As New ArrayList()

        Dim alDbType As New ArrayList()
        Dim alSize As New ArrayList()

        Try
            'Signature Master
            alParam.Add("TOKENID")
            ' As in GetAllDetailsSignRequest, the value is the TokenID property and the size is
            ' strTokenID's length.
            alValue.Add(TokenID)
            alType.Add(1)
            alDbType.Add(SqlDbType.NVarChar)
            alSize.Add(strTokenID.Length)

            alParam.Add("USERID")
            alValue.Add(UserID)
            alType.Add(1)
            alDbType.Add(SqlDbType.Char)
            alSize.Add(6)

            alParam.Add("REQPSWD")
            alValue.Add(ReqPswd)
            alType.Add(1)
            alDbType.Add(SqlDbType.Bit)
            alSize.Add(1)

            ' The same literal key is used as in UpdatePass_Expiry. The stored text must be
            ' produced the same way in both places for GetAllDetailsSignRequest to read it back.
            Dim ENCRYPTPWD = EncryptString(Password, "1m22vvv5")
            alParam.Add("PASSWORD")
            alValue.Add(ENCRYPTPWD)
            alType.Add(1)
            alDbType.Add(SqlDbType.NVarChar)
            alSize.Add(ENCRYPTPWD.Length)

            alParam.Add("EXPIRY")
            alValue.Add(Expiry)
            alType.Add(1)
            alDbType.Add(SqlDbType.Bit)
            alSize.Add(1)

            alParam.Add("EXPIRYDATE")
            ' Without expiry, EXPIRYDATE is sent as DBNull with size 1. Any ExpiryDate value left
            ' on the object is then ignored.
            If Expiry = True Then
                alValue.Add(ExpiryDate)
            Else
                alValue.Add(DBNull.Value)
            End If

            alType.Add(1)
            alDbType.Add(SqlDbType.DateTime)
            If Expiry = True Then
                alSize.Add(8)
            Else
                alSize.Add(1)
            End If


            alParam.Add("NOTIFY")
            alValue.Add(Notify)
            alType.Add(1)
            alDbType.Add(SqlDbType.VarChar)
            ' Sizes are taken from the live strings, so a Nothing Notify or Message throws here
            ' and the method returns False.
            alSize.Add(Notify.Length)

            alParam.Add("MESSAGE")
            alValue.Add(Message)
            alType.Add(1)
            alDbType.Add(SqlDbType.NVarChar)
            alSize.Add(Message.Length)

            alParam.Add("CREATEDDATE")
            alValue.Add(CreatedDate)
            alType.Add(1)
            alDbType.Add(SqlDbType.DateTime)
            alSize.Add(8)

            alParam.Add("STATUS")
            ' A new master row always starts with status "0", whatever Master_Status holds.
            alValue.Add("0")
            alType.Add(1)
            alDbType.Add(SqlDbType.NVarChar)
            alSize.Add(30)

            'Signature Recipient
            Dim RECIPIENT_SUBTOKENID As String = ""
            Dim RECIPIENT_ORDER As String = ""
            Dim RECIPIENT_EMAIL As String = ""
            Dim RECIPIENT_NAME As String = ""
            Dim RECIPIENT_STATUS As String = ""

            ' Builds five parallel strings with one entry per non-Nothing recipient. IDs, orders
            ' and statuses are joined with commas; emails and names are joined with ♠ because they
            ' may contain commas. For two recipients, RECIPIENT_SUBTOKENID is "s1,s2" and
            ' RECIPIENT_EMAIL is "a♠b".
            For Each reqEmployee As SignRequest_Recipients In Me.SignRecipient
                If reqEmployee IsNot Nothing Then
                    ' An empty accumulator marks the first entry, so no leading delimiter is
                    ' written.
                    If RECIPIENT_SUBTOKENID = "" Then
                        RECIPIENT_SUBTOKENID = reqEmployee.SubTokenID
                        RECIPIENT_ORDER = reqEmployee.Recp_Order
                        RECIPIENT_EMAIL = reqEmployee.RecipientEmailID
                        RECIPIENT_NAME = reqEmployee.RecipientName
                        RECIPIENT_STATUS = reqEmployee.status
                    Else
                        RECIPIENT_SUBTOKENID = RECIPIENT_SUBTOKENID & "," & reqEmployee.SubTokenID
                        RECIPIENT_ORDER = RECIPIENT_ORDER & "," & reqEmployee.Recp_Order
                        RECIPIENT_EMAIL = RECIPIENT_EMAIL & "♠" & reqEmployee.RecipientEmailID
                        RECIPIENT_NAME = RECIPIENT_NAME & "♠" & reqEmployee.RecipientName
                        RECIPIENT_STATUS = RECIPIENT_STATUS & "," & reqEmployee.status
                    End If
                End If
            Next

            alParam.Add("RECIPIENT_SUBTOKENID")
            alValue.Add(RECIPIENT_SUBTOKENID)
            alType.Add(1)
            alDbType.Add(SqlDbType.NVarChar)
            alSize.Add(RECIPIENT_SUBTOKENID.Length)


            alParam.Add("RECIPIENT_ORDER")
            alValue.Add(RECIPIENT_ORDER)
            alType.Add(1)
            alDbType.Add(SqlDbType.NVarChar)
            alSize.Add(RECIPIENT_ORDER.Length)

            alParam.Add("RECIPIENT_EMAIL")
            alValue.Add(RECIPIENT_EMAIL)
            alType.Add(1)
            alDbType.Add(SqlDbType.NVarChar)
            alSize.Add(RECIPIENT_EMAIL.Length)

            alParam.Add("RECIPIENT_NAME")
            alValue.Add(RECIPIENT_NAME)
            alType.Add(1)
            alDbType.Add(SqlDbType.NVarChar)
            alSize.Add(RECIPIENT_NAME.Length)


            alParam.Add("RECIPIENT_STATUS")
            alValue.Add(RECIPIENT_STATUS)
            alType.Add(1)
            alDbType.Add(SqlDbType.NVarChar)
            alSize.Add(RECIPIENT_STATUS.Length)


            'File Information
            Dim FILEINFO_FILEID As String = ""
            Dim FILENAME_PATH As String = ""

            ' Files are flattened the same way: IDs are joined with commas and paths with ♠.
            ' Nothing slots in the array are skipped.
            For Each reqSignRequest_FileInfo As SignRequest_FileInfo In Me.SignFileInfo
                If reqSignRequest_FileInfo IsNot Nothing Then
                    If FILEINFO_FILEID = "" Then
                        FILEINFO_FILEID = reqSignRequest_FileInfo.FileID
                        ' FileNamePath, not FileName, is what gets sent, so callers must fill that
                        ' property on each file entry.
                        FILENAME_PATH = reqSignRequest_FileInfo.FileNamePath
                    Else
                        FILEINFO_FILEID = FILEINFO_FILEID & "," & reqSignRequest_FileInfo.FileID
                        FILENAME_PATH = FILENAME_PATH & "♠" & reqSignRequest_FileInfo.FileNamePath
                    End If
                End If
            Next

            alParam.Add("FILEINFO_FILEID")
            alValue.Add(FILEINFO_FILEID)
            alType.Add(1)
            alDbType.Add(SqlDbType.VarChar)
            alSize.Add(FILEINFO_FILEID.Length)

            alParam.Add("FILENAME_PATH")
            alValue.Add(FILENAME_PATH)
            alType.Add(1)
            alDbType.Add(SqlDbType.NVarChar)
            alSize.Add(FILENAME_PATH.Length)

            'Signature Information
            Dim SIGNINFO_FIELDTYPE As String = ""
            Dim SIGNINFO_SIGNLOCATION As String = ""
            Dim SIGNINFO_SIGNSIZE As String = ""
            Dim SIGNINFO_SUBTOKENID As String = ""
            Dim SIGNINFO_FILEIDS As String = ""
            Dim SIGNINFO_PAGENUM As String = ""

            ' All six signature-field lists use ♠ and stay parallel, one entry per field. A
            ' location or size value may therefore contain commas. With no fields they stay empty.
            For Each reqSignRequestSignInfo As SignRequestSignInfo In Me.SignInfo
                If reqSignRequestSignInfo IsNot Nothing Then
                    If SIGNINFO_FIELDTYPE = "" Then
                        SIGNINFO_FIELDTYPE = reqSignRequestSignInfo.FieldType
                        SIGNINFO_SIGNLOCATION = reqSignRequestSignInfo.SignLocation
                        SIGNINFO_SIGNSIZE = reqSignRequestSignInfo.SignSize
                        SIGNINFO_SUBTOKENID = reqSignRequestSignInfo.SubTokenID
                        SIGNINFO_FILEIDS = reqSignRequestSignInfo.FileID
                        SIGNINFO_PAGENUM = reqSignRequestSignInfo.PageNum
                    Else
                        SIGNINFO_FIELDTYPE = SIGNINFO_FIELDTYPE & "♠" & reqSignRequestSignInfo.FieldType
                        SIGNINFO_SIGNLOCATION = SIGNINFO_SIGNLOCATION & "♠" & reqSignRequestSignInfo.SignLocation
                        SIGNINFO_SIGNSIZE = SIGNINFO_SIGNSIZE & "♠" & reqSignRequestSignInfo.SignSize
                        SIGNINFO_SUBTOKENID = SIGNINFO_SUBTOKENID & "♠" & reqSignRequestSignInfo.SubTokenID
                        SIGNINFO_FILEIDS = SIGNINFO_FILEIDS & "♠" & reqSignRequestSignInfo.FileID
                        SIGNINFO_PAGENUM = SIGNINFO_PAGENUM & "♠" & reqSignRequestSignInfo.PageNum
                    End If

                End If
            Next

            ' With SignInfo still at its empty default, all six SIGNINFO_ parameters are "" with
            ' size 0.
            alParam.Add("SIGNINFO_FIELDTYPE")
            alValue.Add(SIGNINFO_FIELDTYPE)
            alType.Add(1)
            alDbType.Add(SqlDbType.NVarChar)
            alSize.Add(SIGNINFO_FIELDTYPE.Length)

            alParam.Add("SIGNINFO_SIGNLOCATION")
            alValue.Add(SIGNINFO_SIGNLOCATION)
            alType.Add(1)
            alDbType.Add(SqlDbType.NVarChar)
            alSize.Add(SIGNINFO_SIGNLOCATION.Length)

            alParam.Add("SIGNINFO_SIGNSIZE")
            alValue.Add(SIGNINFO_SIGNSIZE)
            alType.Add(1)
            alDbType.Add(SqlDbType.NVarChar)
            alSize.Add(SIGNINFO_SIGNSIZE.Length)

            alParam.Add("SIGNINFO_SUBTOKENID")
            alValue.Add(SIGNINFO_SUBTOKENID)
            alType.Add(1)
            alDbType.Add(SqlDbType.NVarChar)
            alSize.Add(SIGNINFO_SUBTOKENID.Length)


            alParam.Add("SIGNINFO_FILEIDS")
            alValue.Add(SIGNINFO_FILEIDS)
            alType.Add(1)
            alDbType.Add(SqlDbType.NVarChar)
            alSize.Add(SIGNINFO_FILEIDS.Length)

            alParam.Add("SIGNINFO_PAGENUM")
            alValue.Add(SIGNINFO_PAGENUM)
            alType.Add(1)
            alDbType.Add(SqlDbType.NVarChar)
            alSize.Add(SIGNINFO_PAGENUM.Length)

            ' Output parameters are not requested here; alReturn is passed only because the call
            ' signature needs it.
            objDB.storeProcedureNonQuery("SIGNREQUEST_CREATENEWSIGNREQUEST", alParam, alValue, alType, alReturn, alDbType, alSize)

            Return True

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False

        End Try
    End Function
    ''' <summary>
    ''' Returns the SIGNREQUEST_LISTING table for a user. mode is sent as INTID, the token filter is
    ''' DBNull, and days goes through unchanged. Returns Nothing after logging an exception, so
    ''' callers must check for it.
    ''' </summary>
    Public Function GETSIGNREQUESTLISTING(mode As Int16, UserID As String, days As Integer) As DataTable
        Try
            arrParam = New ArrayList()
            arrValue = New ArrayList()

            arrParam.Add("INTID")
            arrValue.Add(mode)
            arrParam.Add("USERID")
            ' The UserID parameter shadows the class property, so the argument is sent and the
            ' object's UserID is not used.
            arrValue.Add(UserID)
            arrParam.Add("TOKENID")
            arrValue.Add(DBNull.Value)
            arrParam.Add("DAYS")
            arrValue.Add(days)



            Return objDB.storeProcedureDataTable("SIGNREQUEST_LISTING", arrParam, arrValue, Nothing)
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return Nothing
        Finally
            arrParam = Nothing
            arrValue = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Calls SIGNREQUEST_RESENDLINK and returns the value the procedure hands back for
    ''' RECP_EMAILID, or "" after logging an exception.
    ''' </summary>
    Public Function ResendLink(strtokeid As String, struserid As String) As String
        Try
            arrParam = New ArrayList()
            arrValue = New ArrayList()
            arrType = New ArrayList()
            arrReturn = New ArrayList()
            arrDbType = New ArrayList
            arrSize = New ArrayList()
            Dim strrecp = ""

            arrParam.Add("TOKENID")
            arrValue.Add(strtokeid)
            arrType.Add(1)
            arrDbType.Add(SqlDbType.NVarChar)
            arrSize.Add(255)

            arrParam.Add("USERID")
            arrValue.Add(struserid)
            arrType.Add(1)
            arrDbType.Add(SqlDbType.Char)
            arrSize.Add(6)

            ' Direction code 2 is used, unlike the 1 on the inputs. The starting "" is replaced by
            ' what the procedure returns, which is read from arrReturn(0) after the call.
            arrParam.Add("RECP_EMAILID")
            arrValue.Add(strrecp)
            arrType.Add(2)
            arrDbType.Add(SqlDbType.NVarChar)
            arrSize.Add(255)

            objDB.storeProcedureNonQuery("SIGNREQUEST_RESENDLINK", arrParam, arrValue, arrType, arrReturn, arrDbType, arrSize)

            ' The value is returned as whatever object arrReturn holds and is converted to String
            ' by the function's return type.
            Return arrReturn(0)
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return ""
        Finally
            arrParam = Nothing
            arrValue = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Asks SIGNREQUEST_CURRENTRECP for the current recipient's sub-token. Returns it as a string,
    ''' or "" after logging an exception.
    ''' </summary>
    Public Function getcurrent_receipient(strtokenid As String) As String
        Try
            arrParam = New ArrayList()
            arrValue = New ArrayList()
            arrType = New ArrayList
            arrReturn = New ArrayList
            arrDbType = New ArrayList
            arrSize = New ArrayList


            arrParam.Add("TOKENID")
            arrValue.Add(strtokenid)
            arrType.Add(1)
            arrDbType.Add(SqlDbType.NVarChar)
            arrSize.Add(255)

            arrParam.Add("SUBTOKENID_RECP")
            ' The output parameter starts as DBNull, and the procedure's value comes back through
            ' arrReturn.
            arrValue.Add(DBNull.Value)
            arrType.Add(2)
            arrDbType.Add(SqlDbType.NVarChar)
            arrSize.Add(255)


            ' The scalar result itself is not used. Only the output parameter collected in
            ' arrReturn matters.
            objDB.storeProcedureScalar("SIGNREQUEST_CURRENTRECP", arrParam, arrValue, arrType, arrReturn, arrDbType, arrSize)
            Return arrReturn(0).ToString
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return ""
        Finally
            ' Unlike the other methods, this one clears all six shared lists.
            arrParam = Nothing
            arrValue = Nothing
            arrType = Nothing
            arrReturn = Nothing

            arrDbType = Nothing
            arrSize = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Deletes the request with SIGNREQUEST_DELETE. There is no declared return type, so the result
    ''' is an Object: True on success and Nothing after a logged exception.
    ''' </summary>
    Public Function DeleteSignRquest(strtokenid As String)

        Try
            arrParam = New ArrayList()
            arrValue = New ArrayList()

            arrParam = New ArrayList()
            arrValue = New ArrayList()


            arrParam.Add("TOKENID")
            arrValue.Add(strtokenid)

            ' Only names and values are passed, so this overload chooses the parameter types
            ' itself.
            objDB.storeProcedureNonQuery("SIGNREQUEST_DELETE", arrParam, arrValue)

            Return True

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return Nothing
        Finally
            arrParam = Nothing
            arrValue = Nothing

        End Try

    End Function
End Class
