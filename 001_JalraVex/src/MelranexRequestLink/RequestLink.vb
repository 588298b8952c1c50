' Maps a file request link onto flat properties and moves it to and from the database through
' stored procedures. GetRequestLinkDetails, which the TokenID constructor also calls, fills the
' instance from the first row REQUEST_LISTING returns for a token, while GetRequestListing uses
' the same procedure to list the links of one creator. SaveRequestLink writes a given instance
' through REQUEST_LINK, and UpdateRecipient updates one recipient's name and company through
' SHARE_UPDATEEMAIL. The password is encrypted on save and decrypted on load, and empty text, zero
' numbers and a missing expiry date are written as database nulls. The data methods and the
' TokenID constructor catch exceptions, log them through WriteLogError and do not rethrow; the
' functions return False or Nothing instead.
Imports System.Runtime.InteropServices
Imports GalbeRio

Namespace MelranexRequestLink
    <ComVisible(True)>
    <Serializable>
    Public Class RequestLink
        Implements IRequestLink, IDisposable
        ''' <summary>
        ''' Set by the first Dispose call so that later calls skip the body.
        ''' </summary>
        Private disposedValue As Boolean

        Public Property EMAILEDTO As String Implements IRequestLink.EMAILEDTO
        Public Property EMAILEDTOEMAIL As String Implements IRequestLink.EMAILEDTOEMAIL
        Public Property TITLE As String Implements IRequestLink.TITLE
        Public Property CREATEDBY As String Implements IRequestLink.CREATEDBY
        Public Property CREATEDBYNAME As String Implements IRequestLink.CREATEDBYNAME
        Public Property CREATIONDATE As Date Implements IRequestLink.CREATIONDATE
        Public Property DESTFOLDERID As String Implements IRequestLink.DESTFOLDERID
        Public Property REQUIREEXPIRY As Boolean Implements IRequestLink.REQUIREEXPIRY
        ''' <summary>
        ''' Nothing means no expiry date; SaveRequestLink sends it as DBNull, and
        ''' GetRequestLinkDetails maps DBNull back to Nothing.
        ''' </summary>
        Public Property EXPIRYDATE As Date? Implements IRequestLink.EXPIRYDATE
        Public Property EXTENSIONS As String Implements IRequestLink.EXTENSIONS
        Public Property FILECOUNT As Integer Implements IRequestLink.FILECOUNT
        ''' <summary>
        ''' Zero here and in FILECOUNT stands for a database null in both directions: a null column
        ''' loads as 0, and 0 saves as DBNull.
        ''' </summary>
        Public Property FILESIZE As Decimal Implements IRequestLink.FILESIZE
        Public Property LOCATIONPATH As String Implements IRequestLink.LOCATIONPATH
        Public Property MESSAGE As String Implements IRequestLink.MESSAGE
        Public Property NOTIFYUSERS As String Implements IRequestLink.NOTIFYUSERS
        Public Property PASSWORD As String Implements IRequestLink.PASSWORD
        Public Property REQUIREEXTENSION As Boolean Implements IRequestLink.REQUIREEXTENSION
        Public Property REQUIREFILECOUNT As Boolean Implements IRequestLink.REQUIREFILECOUNT
        Public Property REQUIREFILESIZE As Boolean Implements IRequestLink.REQUIREFILESIZE
        Public Property REQUIREPASSWORD As Boolean Implements IRequestLink.REQUIREPASSWORD
        Public Property REQUIRESENDER As Boolean Implements IRequestLink.REQUIRESENDER
        Public Property SUBJECT As String Implements IRequestLink.SUBJECT
        Public Property TOKENID As String Implements IRequestLink.TOKENID
        ' The request link asks the sender for a code sent by e-mail (requestlink); nothing stores it yet.
        Public Property TWOFA_ENABLE As Boolean
        ''' <summary>
        ''' Only flips disposedValue; the class holds nothing to release, so a second call does
        ''' nothing.
        ''' </summary>
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not disposedValue Then

                disposedValue = True
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        Public Sub New()
        End Sub
        ''' <summary>
        ''' Loads the link for TokenID at construction. If loading fails, the error is logged and
        ''' the object keeps whatever properties were set before the failure.
        ''' </summary>
        Public Sub New(ByVal TokenID As String)
            Try
                GetRequestLinkDetails(TokenID)
            Catch ex As Exception
                WriteLogError(ModMain.LogLocation.Client, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Fills this instance from row 0 of REQUEST_LISTING. Any further rows are ignored.
        ''' </summary>
        Public Sub GetRequestLinkDetails(ByVal TokenID As String)
            Dim dt As New DataTable
            Try
                ' arrParam and arrValue are not local variables here. They are rebuilt at the
                ' start of the call and set to Nothing in Finally.
                arrParam = New ArrayList
                arrValue = New ArrayList
                arrParam.Add("INTID")
                ' The same procedure as GetRequestListing is called with the inputs reversed:
                ' EditFormat as INTID, a null CREATEDBY and the given token.
                arrValue.Add(DataListFormat.EditFormat)

                arrParam.Add("CREATEDBY")
                arrValue.Add(DBNull.Value)

                arrParam.Add("TOKENID")
                arrValue.Add(TokenID)

                dt = objDB.storeProcedureDataTable("REQUEST_LISTING", arrParam, arrValue, Nothing)

                ' If no row matches the token, every property keeps its previous value, which is
                ' its default on a new instance.
                If dt.Rows.Count > 0 Then
                    Me.TOKENID = dt.Rows(0)("TOKENID").ToString()
                    Me.LOCATIONPATH = dt.Rows(0)("LOCATIONPATH").ToString()
                    Me.DESTFOLDERID = dt.Rows(0)("DESTFOLDERID").ToString()
                    ' CBool on a DBNull column throws. The Catch logs it, and properties assigned
                    ' above this point stay filled while the ones below stay unchanged.
                    Me.REQUIRESENDER = CBool(dt.Rows(0)("REQUIRESENDER"))
                    Me.REQUIREPASSWORD = CBool(dt.Rows(0)("REQUIREPASSWORD"))
                    ' Decryption runs only on a non-empty stored value, so a link saved without a
                    ' password comes back with PASSWORD as "".
                    If dt.Rows(0)("PASSWORD").ToString() <> "" Then
                        Me.PASSWORD = DecryptString(dt.Rows(0)("PASSWORD").ToString, "", False)
                    Else
                        Me.PASSWORD = ""
                    End If
                    Me.REQUIREFILESIZE = CBool(dt.Rows(0)("REQUIREFILESIZE"))
                    Me.REQUIREEXTENSION = CBool(dt.Rows(0)("REQUIREEXTENSION"))
                    Me.REQUIREFILECOUNT = CBool(dt.Rows(0)("REQUIREFILECOUNT"))
                    ' IIf returns Object and evaluates both branches, so its result is converted
                    ' afterward. For example, a null FILESIZE loads as 0D, and 12.5 loads as
                    ' 12.5D.
                    Me.FILESIZE = CDec(IIf(IsDBNull(dt.Rows(0)("FILESIZE")), 0, dt.Rows(0)("FILESIZE")))
                    Me.EXTENSIONS = dt.Rows(0)("EXTENSIONS").ToString()
                    Me.FILECOUNT = CInt(IIf(IsDBNull(dt.Rows(0)("FILECOUNT")), 0, dt.Rows(0)("FILECOUNT")))
                    Me.REQUIREEXPIRY = CBool(dt.Rows(0)("REQUIREEXPIRY"))
                    ' A null column yields Nothing, which CType turns into an empty Date? rather
                    ' than a default date.
                    Me.EXPIRYDATE = CType(IIf(IsDBNull(dt.Rows(0)("EXPIRYDATE")), Nothing, dt.Rows(0)("EXPIRYDATE")), Date?)
                    Me.TITLE = dt.Rows(0)("TITLE").ToString()
                    Me.SUBJECT = dt.Rows(0)("SUBJECT").ToString()
                    Me.MESSAGE = dt.Rows(0)("MESSAGE").ToString()
                    Me.CREATEDBY = dt.Rows(0)("CREATEDBY").ToString()
                    Me.CREATIONDATE = CDate(dt.Rows(0)("CREATIONDATE"))
                    Me.NOTIFYUSERS = dt.Rows(0)("NOTIFYUSERS").ToString()
                    Me.EMAILEDTO = dt.Rows(0)("EMAILEDTO").ToString()
                    Me.EMAILEDTOEMAIL = dt.Rows(0)("EMAILEDTOEMAIL").ToString()
                End If
            Catch ex As Exception
                WriteLogError(ModMain.LogLocation.Client, ex)
            Finally
                ' dt starts as a new DataTable, so Finally still has an object to dispose if the
                ' procedure call throws.
                dt.Dispose()
                arrParam = Nothing
                arrValue = Nothing
            End Try
        End Sub


        ''' <summary>
        ''' Passes the caller's mode as INTID, filters on CREATEDBY and sends TOKENID as null. The
        ''' table is returned as produced, and the caller owns it.
        ''' </summary>
        Public Function GetRequestListing(ByVal mode As RequestDataListFormat, ByVal CREATEDBY As String) As DataTable
            Try
                arrParam = New ArrayList
                arrValue = New ArrayList
                arrParam = New ArrayList
                arrValue = New ArrayList
                arrParam.Add("INTID")
                arrValue.Add(mode)

                arrParam.Add("CREATEDBY")
                arrValue.Add(CREATEDBY)

                arrParam.Add("TOKENID")
                arrValue.Add(DBNull.Value)

                Return objDB.storeProcedureDataTable("REQUEST_LISTING", arrParam, arrValue, Nothing)
            Catch ex As Exception
                WriteLogError(ModMain.LogLocation.Client, ex)
                ' Callers must check for Nothing, because failures are logged here rather than
                ' thrown.
                Return Nothing
            Finally
                arrParam = Nothing
                arrValue = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Each parameter appends one entry at the same index to arrParam, arrValue, arrDirection,
        ''' arrParamLen and arrPType. arrOutput is passed empty. The method returns True as soon as
        ''' the procedure call returns without an exception.
        ''' </summary>
        Public Function UpdateRecipient(ByVal EmailID As String, ByVal ENAME As String, ByVal COMPNAME As String) As Boolean
            Dim arrParam As New ArrayList
            '6 Parameters
            Dim arrValue As New ArrayList
            Dim arrPType As New ArrayList
            Dim arrDirection As New ArrayList
            Dim arrOutput As New ArrayList
            Dim arrParamLen As New ArrayList
            Try
                arrParam.Add("EMAILID")
                arrValue.Add(EmailID)
                arrDirection.Add(1)
                arrParamLen.Add(256)
                arrPType.Add(SqlDbType.NVarChar)

                arrParam.Add("ENAME")
                arrValue.Add(ENAME)
                arrDirection.Add(1)
                arrParamLen.Add(256)
                arrPType.Add(SqlDbType.NVarChar)

                arrParam.Add("COMPNAME")
                ' VB's Or evaluates both sides, and VB string equality treats Nothing as "", so a
                ' Nothing name reaches DBNull without an exception.
                If COMPNAME Is Nothing Or COMPNAME = "" Then
                    arrValue.Add(DBNull.Value)
                Else
                    arrValue.Add(COMPNAME)
                End If
                arrDirection.Add(1)
                arrParamLen.Add(256)
                arrPType.Add(SqlDbType.NVarChar)

                objDB.storeProcedureNonQuery("SHARE_UPDATEEMAIL", arrParam, arrValue, arrDirection, arrOutput, arrPType, arrParamLen)
                Return True
            Catch ex As Exception
                WriteLogError(LogLocation.Client, ex)
                Return False
            Finally
                arrParam = Nothing
                arrValue = Nothing
                arrDirection = Nothing
                arrOutput = Nothing
                arrPType = Nothing
                arrParamLen = Nothing
            End Try
        End Function
        ''' <summary>
        ''' Reads every value from objRequestLink, not from Me, and never reassigns it despite
        ''' ByRef. The same index-aligned five-list layout as UpdateRecipient is used, and the order
        ''' of additions fixes each parameter's position.
        ''' </summary>
        Public Function SaveRequestLink(ByVal mode As RequestSaveMode, ByRef objRequestLink As RequestLink) As Boolean
            Dim arrParam As New ArrayList
            '6 Parameters
            Dim arrValue As New ArrayList
            Dim arrPType As New ArrayList
            Dim arrDirection As New ArrayList
            Dim arrOutput As New ArrayList
            Dim arrParamLen As New ArrayList
            Try

                ' The mode value decides what REQUEST_LINK does with the row; Delete and Expire
                ' also change how EMAILEDTO is sent below.
                arrParam.Add("INTID")
                arrValue.Add(mode)
                arrDirection.Add(1)
                arrParamLen.Add(2)
                arrPType.Add(SqlDbType.SmallInt)

                arrParam.Add("TOKENID")
                arrValue.Add(objRequestLink.TOKENID)
                arrDirection.Add(1)
                arrParamLen.Add(255)
                arrPType.Add(SqlDbType.NVarChar)

                arrParam.Add("CREATEDBY")
                arrValue.Add(objRequestLink.CREATEDBY)
                arrDirection.Add(1)
                arrParamLen.Add(6)
                arrPType.Add(SqlDbType.Char)

                arrParam.Add("LOCATIONPATH")
                arrValue.Add(objRequestLink.LOCATIONPATH)
                arrDirection.Add(1)
                ' The length comes from the current text. A Nothing LOCATIONPATH throws here, so
                ' the save is logged and returns False.
                arrParamLen.Add(objRequestLink.LOCATIONPATH.Length)
                arrPType.Add(SqlDbType.NVarChar)

                arrParam.Add("DESTFOLDERID")
                arrValue.Add(objRequestLink.DESTFOLDERID)
                arrDirection.Add(1)
                arrParamLen.Add(10)
                arrPType.Add(SqlDbType.VarChar)

                arrParam.Add("REQUIRESENDER")
                arrValue.Add(objRequestLink.REQUIRESENDER)
                arrDirection.Add(1)
                arrParamLen.Add(1)
                arrPType.Add(SqlDbType.Bit)

                arrParam.Add("REQUIREPASSWORD")
                arrValue.Add(objRequestLink.REQUIREPASSWORD)
                arrDirection.Add(1)
                arrParamLen.Add(1)
                arrPType.Add(SqlDbType.Bit)

                arrParam.Add("REQUIREEXPIRY")
                arrValue.Add(objRequestLink.REQUIREEXPIRY)
                arrDirection.Add(1)
                arrParamLen.Add(1)
                arrPType.Add(SqlDbType.Bit)

                arrParam.Add("PASSWORD")
                If objRequestLink.PASSWORD Is Nothing Or objRequestLink.PASSWORD = "" Then
                    arrValue.Add(DBNull.Value)
                Else
                    ' Only non-empty passwords are encrypted and sent. GetRequestLinkDetails
                    ' reverses this with DecryptString when it loads the link.
                    arrValue.Add(EncryptString(objRequestLink.PASSWORD, "1m22vvv5"))
                End If
                arrDirection.Add(1)
                arrParamLen.Add(150)
                arrPType.Add(SqlDbType.NVarChar)

                arrParam.Add("EXPIRYDATE")
                If objRequestLink.EXPIRYDATE Is Nothing Then
                    arrValue.Add(DBNull.Value)
                Else
                    arrValue.Add(objRequestLink.EXPIRYDATE)
                End If
                arrDirection.Add(1)
                arrParamLen.Add(8)
                arrPType.Add(SqlDbType.DateTime)

                arrParam.Add("REQUIREFILESIZE")
                arrValue.Add(objRequestLink.REQUIREFILESIZE)
                arrDirection.Add(1)
                arrParamLen.Add(1)
                arrPType.Add(SqlDbType.Bit)

                arrParam.Add("REQUIREEXTENSION")
                arrValue.Add(objRequestLink.REQUIREEXTENSION)
                arrDirection.Add(1)
                arrParamLen.Add(1)
                arrPType.Add(SqlDbType.Bit)

                arrParam.Add("REQUIREFILECOUNT")
                arrValue.Add(objRequestLink.REQUIREFILECOUNT)
                arrDirection.Add(1)
                arrParamLen.Add(1)
                arrPType.Add(SqlDbType.Bit)

                arrParam.Add("FILESIZE")
                ' A size of 0 goes out as DBNull. Loading maps that null back to 0, so a cleared
                ' size round-trips unchanged.
                If objRequestLink.FILESIZE = 0 Then
                    arrValue.Add(DBNull.Value)
                Else
                    arrValue.Add(objRequestLink.FILESIZE)
                End If
                arrDirection.Add(1)
                arrParamLen.Add(4)
                arrPType.Add(SqlDbType.Decimal)

                arrParam.Add("EXTENSIONS")
                If objRequestLink.EXTENSIONS Is Nothing Or objRequestLink.EXTENSIONS = "" Then
                    arrValue.Add(DBNull.Value)
                    ' A null value gets length 0, while a non-empty list gets its exact character
                    ' count. For example, ".pdf,.doc" is sent with length 9.
                    arrParamLen.Add(0)
                Else
                    arrValue.Add(objRequestLink.EXTENSIONS)
                    arrParamLen.Add(objRequestLink.EXTENSIONS.Length)
                End If
                arrDirection.Add(1)
                arrPType.Add(SqlDbType.NVarChar)

                arrParam.Add("FILECOUNT")
                ' Same convention as FILESIZE: a count of 0 is stored as null, not as a zero
                ' limit.
                If objRequestLink.FILECOUNT = 0 Then
                    arrValue.Add(DBNull.Value)
                Else
                    arrValue.Add(objRequestLink.FILECOUNT)
                End If
                arrDirection.Add(1)
                arrParamLen.Add(4)
                arrPType.Add(SqlDbType.Int)

                arrParam.Add("TITLE")
                If objRequestLink.TITLE Is Nothing Or objRequestLink.TITLE = "" Then
                    arrValue.Add(DBNull.Value)
                Else
                    arrValue.Add(objRequestLink.TITLE)
                End If
                arrDirection.Add(1)
                arrParamLen.Add(500)
                arrPType.Add(SqlDbType.NVarChar)

                arrParam.Add("NOTIFYUSERS")
                If objRequestLink.NOTIFYUSERS Is Nothing Or objRequestLink.NOTIFYUSERS = "" Then
                    arrValue.Add(DBNull.Value)
                    arrParamLen.Add(0)
                Else
                    arrValue.Add(objRequestLink.NOTIFYUSERS)
                    arrParamLen.Add(objRequestLink.NOTIFYUSERS.Length)
                End If
                arrDirection.Add(1)
                arrPType.Add(SqlDbType.VarChar)

                arrParam.Add("SUBJECT")
                If objRequestLink.SUBJECT Is Nothing Or objRequestLink.SUBJECT = "" Then
                    arrValue.Add(DBNull.Value)
                    arrParamLen.Add(0)
                Else
                    arrValue.Add(objRequestLink.SUBJECT)
                    arrParamLen.Add(objRequestLink.SUBJECT.Length)
                End If
                arrDirection.Add(1)
                arrPType.Add(SqlDbType.NVarChar)

                arrParam.Add("MESSAGE")
                If objRequestLink.MESSAGE Is Nothing Or objRequestLink.MESSAGE = "" Then
                    arrValue.Add(DBNull.Value)
                    arrParamLen.Add(0)
                Else
                    arrValue.Add(objRequestLink.MESSAGE)
                    arrParamLen.Add(objRequestLink.MESSAGE.Length)
                End If
                arrDirection.Add(1)

                arrPType.Add(SqlDbType.NVarChar)

                arrParam.Add("EMAILEDTO")
                ' For Delete and Expire, EMAILEDTO is always sent as null, whatever the instance
                ' holds. Other modes send it only when it is non-empty.
                If mode = RequestSaveMode.Delete Or mode = RequestSaveMode.Expire Then
                    arrValue.Add(DBNull.Value)
                    arrParamLen.Add(0)
                ElseIf objRequestLink.EMAILEDTO Is Nothing Or objRequestLink.EMAILEDTO = "" Then
                    arrValue.Add(DBNull.Value)
                    arrParamLen.Add(0)
                Else
                    arrValue.Add(objRequestLink.EMAILEDTO)
                    arrParamLen.Add(objRequestLink.EMAILEDTO.Length)
                End If
                arrDirection.Add(1)

                arrPType.Add(SqlDbType.NVarChar)


                ' No output values are read back. Success only means the procedure call did not
                ' throw.
                objDB.storeProcedureNonQuery("REQUEST_LINK", arrParam, arrValue, arrDirection, arrOutput, arrPType, arrParamLen)
                Return True
            Catch ex As Exception
                WriteLogError(LogLocation.Client, ex)
                Return False
            Finally
                arrParam = Nothing
                arrValue = Nothing
                arrDirection = Nothing
                arrOutput = Nothing
                arrPType = Nothing
                arrParamLen = Nothing
            End Try

        End Function
    End Class
End Namespace
