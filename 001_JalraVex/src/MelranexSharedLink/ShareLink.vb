' Loads, saves and lists shared document links through the SHARE_LISTING, SHARE_LINK and
' SHARE_UPDATEEMAIL stored procedures, with the link's settings held in the public properties.
' GetSharedLinkDetails fills those properties from the first row for a token and keeps the stored
' password in _storedPASSWORD. SaveSharedLink compares against that field to tell an unchanged
' password from a new one, so an existing link should be loaded before it is saved. Every database
' method catches its own exceptions and logs them through WriteLogError. A failure shows up as
' False, Nothing or properties left unassigned, never as a thrown exception.
Imports System.Data.SqlClient
Imports GalbeRio.ModMain

Namespace MelranexSharedLink
    <Serializable()>
    <System.Runtime.InteropServices.ComVisible(True)>
    Public Class ShareLink
        Implements IShareLink, IDisposable

#Region "Properties"

        Private _WATERMARKids As String
        Private _storedPASSWORD As String   ' PASSWORD as GetSharedLinkDetails read it (encrypted)

        Public Property COMMENTS As String Implements IShareLink.COMMENTS
        Public Property CREATIONDATE As Date Implements IShareLink.CREATIONDATE
        Public Property DISABLEDOWNLOAD As Boolean Implements IShareLink.DISABLEDOWNLOAD
        Public Property DOCUMENTS As String Implements IShareLink.DOCUMENTS
        Public Property DOCUMENTID As String Implements IShareLink.DOCUMENTID
        Public Property RECIPIENTSEMAIL As String Implements IShareLink.RECIPIENTSEMAIL
        Public Property EXPIRY As Boolean Implements IShareLink.EXPIRY
        Public Property EXPIRYDATE As Date? Implements IShareLink.EXPIRYDATE
        Public Property PASSWORD As String Implements IShareLink.PASSWORD
        Public Property REQUIREPASSWORD As Boolean Implements IShareLink.REQUIREPASSWORD
        Public Property REQUIRERECIPIENT As Boolean Implements IShareLink.REQUIRERECIPIENT
        Public Property SUBJECT As String Implements IShareLink.SUBJECT
        Public Property TOKENID As String Implements IShareLink.TOKENID
        Public Property USERID As String Implements IShareLink.USERID
        Public Property USERNAME As String Implements IShareLink.USERNAME
        Public Property RECIPIENTS As String Implements IShareLink.RECIPIENTS
        Public Property CHECKEDOUT As String Implements IShareLink.CHECKEDOUT
        Public Property WATERMARKPDF As Boolean Implements IShareLink.WATERMARKPDF

        Public Property WATERMARKID As String Implements IShareLink.WATERMARKID
            Get
                Return _WATERMARKids
            End Get
            Set(value As String)
                _WATERMARKids = value
            End Set
        End Property

#End Region

#Region "IDisposable Support"
        ''' <summary>
        ''' Set on the first Dispose call; no field or resource in this class is released, so
        ''' Dispose only marks the instance.
        ''' </summary>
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

#Region "Constructor/Destructor"

        Public Sub New()
        End Sub

        ''' <summary>
        ''' When no row matches TokenID, the instance keeps its default values, including a TOKENID
        ''' of Nothing, and no error is raised.
        ''' </summary>
        Public Sub New(ByVal TokenID As String)
            Try
                GetSharedLinkDetails(TokenID)
            Catch ex As Exception
                WriteLogError(LogLocation.Client, ex)
            End Try
        End Sub

#End Region

#Region "Functions"

        ''' <summary>
        ''' Only the first returned row is used. If the procedure returns no rows, every property
        ''' keeps its previous value.
        ''' </summary>
        Sub GetSharedLinkDetails(ByVal TokenID As String)
            Dim tblSharedDetails As New DataTable
            Try

                ' arrParam and arrValue are not declared in this class, so they are shared outside
                ' it. They are replaced here and set to Nothing in Finally, and callers must not
                ' count on their contents afterwards.
                arrParam = New ArrayList
                arrValue = New ArrayList

                arrParam.Add("INTID")
                arrValue.Add(DataListFormat.EditFormat)
                arrParam.Add("USERID")
                arrValue.Add(DBNull.Value)
                arrParam.Add("TOKENID")
                arrValue.Add(TokenID)
                tblSharedDetails = objDB.storeProcedureDataTable("SHARE_LISTING", arrParam, arrValue, Nothing)
                ' Properties are assigned one by one in this order, so an exception part-way
                ' through leaves the earlier ones set and the later ones untouched.
                If tblSharedDetails.Rows.Count > 0 Then
                    Me.TOKENID = tblSharedDetails.Rows(0)("TOKENID").ToString()   ' Me: the parameter TokenID bears the same name
                    USERID = tblSharedDetails.Rows(0)("USERID").ToString()
                    ' These columns are converted straight to Boolean, so a DBNull in any of them
                    ' throws and is caught below.
                    REQUIRERECIPIENT = tblSharedDetails.Rows(0)("REQUIRERECIPIENT")
                    REQUIREPASSWORD = tblSharedDetails.Rows(0)("REQUIREPASSWORD")
                    DISABLEDOWNLOAD = tblSharedDetails.Rows(0)("DISABLEDOWNLOAD")
                    EXPIRY = tblSharedDetails.Rows(0)("EXPIRY")
                    ' This is the value as stored. SaveSharedLink writes a non-empty password
                    ' through EncryptString (this one, while unchanged, as it is), and nothing in
                    ' this class decrypts it.
                    PASSWORD = tblSharedDetails.Rows(0)("PASSWORD").ToString()
                    _storedPASSWORD = PASSWORD
                    ' IIf returns Object, and a Nothing from the DBNull branch converts to a Date?
                    ' with HasValue False. SaveSharedLink turns that back into DBNull.
                    EXPIRYDATE = IIf(IsDBNull(tblSharedDetails.Rows(0)("EXPIRYDATE")), Nothing, tblSharedDetails.Rows(0)("EXPIRYDATE"))
                    SUBJECT = tblSharedDetails.Rows(0)("SUBJECT").ToString()
                    COMMENTS = tblSharedDetails.Rows(0)("COMMENTS").ToString()
                    CREATIONDATE = tblSharedDetails.Rows(0)("CREATIONDATE")
                    DOCUMENTID = tblSharedDetails.Rows(0)("DOCUMENTID")
                    DOCUMENTS = tblSharedDetails.Rows(0)("DOCUMENTS")
                    RECIPIENTS = tblSharedDetails.Rows(0)("RECIPIENTS").ToString()
                    RECIPIENTSEMAIL = tblSharedDetails.Rows(0)("RECIPIENTSEMAIL").ToString()
                    CHECKEDOUT = tblSharedDetails.Rows(0)("CHECKEDOUT").ToString()
                    ' The string is converted back to Boolean, so "True" and "False" load as
                    ' expected. A DBNull gives an empty string that fails conversion, which leaves
                    ' WATERMARKID unassigned.
                    WATERMARKPDF = tblSharedDetails.Rows(0)("WATERMARKPDF").ToString()
                    WATERMARKID = tblSharedDetails.Rows(0)("WATERMARKID").ToString()

                End If
            Catch ex As Exception
                WriteLogError(LogLocation.Client, ex)
            Finally
                ' The table can be disposed here because every needed value has already been
                ' copied into properties.
                tblSharedDetails.Dispose()
                arrParam = Nothing
                arrValue = Nothing
            End Try

        End Sub

        ''' <summary>
        ''' Reads all values from objSharedLink rather than from Me. This includes its private
        ''' _storedPASSWORD, which is reachable because both are ShareLink instances. True only
        ''' means the procedure call did not throw.
        ''' </summary>
        Function SaveSharedLink(ByVal mode As SharedSaveMode, ByRef objSharedLink As ShareLink) As Boolean

            Dim arrParam As New ArrayList
            Dim arrValue As New ArrayList
            Dim arrLogic As New ArrayList
            Dim DBParam As New ArrayList
            Dim arrDataType As New ArrayList
            Dim arrParamLength As New ArrayList

            Try

                ' Each parameter adds exactly one entry to arrParam, arrValue, arrLogic,
                ' arrDataType and arrParamLength, so index i of every list describes the same
                ' parameter. Adding or removing a parameter in only some lists shifts every later
                ' one. DBParam stays empty.
                arrParam.Add("INTID")
                arrValue.Add(mode)
                arrLogic.Add(1)
                arrDataType.Add(SqlDbType.SmallInt)
                arrParamLength.Add(2)

                arrParam.Add("TOKENID")
                arrValue.Add(objSharedLink.TOKENID)
                arrLogic.Add(1)
                arrDataType.Add(SqlDbType.NVarChar)
                arrParamLength.Add(255)

                arrParam.Add("USERID")
                arrValue.Add(objSharedLink.USERID)
                arrLogic.Add(1)
                arrDataType.Add(SqlDbType.Char)
                ' Declared as fixed-length Char of 6, so USERID values are sent at that width.
                arrParamLength.Add(6)

                arrParam.Add("REQUIRERECIPIENT")
                arrValue.Add(objSharedLink.REQUIRERECIPIENT)
                arrLogic.Add(1)
                arrDataType.Add(SqlDbType.Bit)
                arrParamLength.Add(1)

                arrParam.Add("REQUIREPASSWORD")
                arrValue.Add(objSharedLink.REQUIREPASSWORD)
                arrLogic.Add(1)
                arrDataType.Add(SqlDbType.Bit)
                arrParamLength.Add(1)

                arrParam.Add("DISABLEDOWNLOAD")
                arrValue.Add(objSharedLink.DISABLEDOWNLOAD)
                arrLogic.Add(1)
                arrDataType.Add(SqlDbType.Bit)
                arrParamLength.Add(1)

                arrParam.Add("EXPIRY")
                arrValue.Add(objSharedLink.EXPIRY)
                arrLogic.Add(1)
                arrDataType.Add(SqlDbType.Bit)
                arrParamLength.Add(1)

                arrParam.Add("PASSWORD")
                ' There are three outcomes. An empty password goes as DBNull. A value still equal
                ' to the one loaded goes unchanged. Anything else is encrypted. For example, a new
                ' ShareLink() has _storedPASSWORD of Nothing, so a PASSWORD of "abc" is encrypted,
                ' while a loaded link whose PASSWORD was not touched resends its stored text
                ' instead of encrypting it a second time.
                If (objSharedLink.PASSWORD Is Nothing Or objSharedLink.PASSWORD = "") Then
                    arrValue.Add(DBNull.Value)
                ElseIf objSharedLink.PASSWORD = objSharedLink._storedPASSWORD Then
                    ' read by token and not changed since: encrypted already
                    arrValue.Add(objSharedLink.PASSWORD)
                Else
                    arrValue.Add(EncryptString(objSharedLink.PASSWORD, "1m22vvv5")) ' added encrypted string on 7 Dec 2023 DV-574
                End If
                arrLogic.Add(1)
                arrDataType.Add(SqlDbType.NVarChar)
                arrParamLength.Add(150)

                arrParam.Add("EXPIRYDATE")
                ' An expiry date is only sent when the Date? holds a value; otherwise the column
                ' receives DBNull.
                If (objSharedLink.EXPIRYDATE.HasValue = False) Then
                    arrValue.Add(DBNull.Value)
                Else
                    arrValue.Add(objSharedLink.EXPIRYDATE)
                End If
                arrLogic.Add(1)
                arrDataType.Add(SqlDbType.DateTime)
                arrParamLength.Add(8)

                arrParam.Add("SUBJECT")
                ' For text parameters the declared length follows the value. A SUBJECT of
                ' "Quarterly" is sent with length 9, while Nothing or "" goes as DBNull with
                ' length 0.
                If (objSharedLink.SUBJECT Is Nothing Or objSharedLink.SUBJECT = "") Then
                    arrValue.Add(DBNull.Value)
                    arrParamLength.Add(0)
                Else
                    arrValue.Add(objSharedLink.SUBJECT)
                    arrParamLength.Add(objSharedLink.SUBJECT.Length)
                End If
                arrLogic.Add(1)
                arrDataType.Add(SqlDbType.NVarChar)

                arrParam.Add("COMMENTS")
                If (objSharedLink.COMMENTS Is Nothing Or objSharedLink.COMMENTS = "") Then
                    arrValue.Add(DBNull.Value)
                    arrParamLength.Add(0)
                Else
                    arrValue.Add(objSharedLink.COMMENTS)
                    arrParamLength.Add(objSharedLink.COMMENTS.Length)
                End If
                arrLogic.Add(1)
                arrDataType.Add(SqlDbType.NVarChar)

                arrParam.Add("DOCUMENTID")
                If (objSharedLink.DOCUMENTID Is Nothing Or objSharedLink.DOCUMENTID = "") Then
                    arrValue.Add(DBNull.Value)
                    arrParamLength.Add(0)
                Else
                    arrValue.Add(objSharedLink.DOCUMENTID)
                    arrParamLength.Add(objSharedLink.DOCUMENTID.Length)
                End If
                arrLogic.Add(1)
                arrDataType.Add(SqlDbType.NVarChar)

                arrParam.Add("RECIPIENTS")
                ' In Delete and Expire modes, RECIPIENTS is always sent as DBNull, whatever the
                ' object holds. Only other modes pass the recipient list.
                If (mode = SharedSaveMode.Delete Or mode = SharedSaveMode.Expire) Then
                    arrValue.Add(DBNull.Value)
                    arrParamLength.Add(0)
                ElseIf (objSharedLink.RECIPIENTS Is Nothing Or objSharedLink.RECIPIENTS = "") Then
                    arrValue.Add(DBNull.Value)
                    arrParamLength.Add(0)
                Else
                    arrValue.Add(objSharedLink.RECIPIENTS)
                    arrParamLength.Add(objSharedLink.RECIPIENTS.Length)
                End If
                arrLogic.Add(1)
                arrDataType.Add(SqlDbType.NVarChar)

                ' Here arrParamLength is filled before arrLogic. Only the count per list matters,
                ' so the lists stay aligned.
                arrParam.Add("WATERMARKPDF")
                arrValue.Add(objSharedLink.WATERMARKPDF)
                arrParamLength.Add(1)
                arrLogic.Add(1)
                arrDataType.Add(SqlDbType.Bit)

                arrParam.Add("WATERMARKID")
                ' An unset WATERMARKID (a link the updater carries over) goes as "", as no watermark.
                arrValue.Add(If(objSharedLink.WATERMARKID, ""))
                arrParamLength.Add(If(objSharedLink.WATERMARKID, "").Length)
                arrLogic.Add(1)
                arrDataType.Add(SqlDbType.NVarChar)

                ' The procedure name and the parallel lists are passed together. The order of
                ' entries must match what SHARE_LINK expects for each named parameter.
                objDB.storeProcedureNonQuery("SHARE_LINK", arrParam, arrValue, arrLogic, DBParam, arrDataType, arrParamLength)

                Return True

            Catch ex As Exception
                WriteLogError(LogLocation.Client, ex)
                Return False
            Finally
                arrParam = Nothing
                arrValue = Nothing
                arrLogic = Nothing
                DBParam = Nothing
                arrDataType = Nothing
                arrParamLength = Nothing
            End Try

        End Function

        ''' <summary>
        ''' Does not use any instance property, so it behaves the same on a loaded or an empty
        ''' ShareLink. Returns True once SHARE_UPDATEEMAIL completes without an exception.
        ''' </summary>
        Function UpdateRecipient(ByVal EmailID As String, ByVal ENAME As String, ByVal COMPNAME As String) As Boolean

            Dim arrParam As New ArrayList
            Dim arrValue As New ArrayList
            Dim arrLogic As New ArrayList
            Dim DBParam As New ArrayList
            Dim arrDataType As New ArrayList
            Dim arrParamLength As New ArrayList

            Try

                arrParam.Add("EMAILID")
                arrValue.Add(EmailID)
                arrLogic.Add(1)
                arrDataType.Add(SqlDbType.NVarChar)
                arrParamLength.Add(256)

                arrParam.Add("ENAME")
                arrValue.Add(ENAME)
                arrLogic.Add(1)
                arrDataType.Add(SqlDbType.NVarChar)
                arrParamLength.Add(256)

                arrParam.Add("COMPNAME")
                ' Only COMPNAME is optional. An empty or Nothing value is sent as DBNull, while
                ' EmailID and ENAME are passed exactly as given, including Nothing.
                If (COMPNAME Is Nothing Or COMPNAME = "") Then
                    arrValue.Add(DBNull.Value)
                Else
                    arrValue.Add(COMPNAME)
                End If
                arrLogic.Add(1)
                arrDataType.Add(SqlDbType.NVarChar)
                arrParamLength.Add(256)

                objDB.storeProcedureNonQuery("SHARE_UPDATEEMAIL", arrParam, arrValue, arrLogic, DBParam, arrDataType, arrParamLength)

                Return True

            Catch ex As Exception
                WriteLogError(LogLocation.Client, ex)
                Return False
            Finally
                arrParam = Nothing
                arrValue = Nothing
                arrLogic = Nothing
                DBParam = Nothing
                arrDataType = Nothing
                arrParamLength = Nothing
            End Try

        End Function

        ''' <summary>
        ''' Returns Nothing when the call fails, so callers must check before reading rows. An empty
        ''' table means the call succeeded with no matches.
        ''' </summary>
        Function GetSharedListing(ByVal mode As DataListFormat, ByVal UserID As String) As DataTable
            Try

                arrParam = New ArrayList
                arrValue = New ArrayList

                arrParam = New ArrayList
                arrValue = New ArrayList

                ' The listing is selected by mode and UserID. TOKENID is sent as DBNull, so no
                ' single link is singled out, unlike GetSharedLinkDetails.
                arrParam.Add("INTID")
                arrValue.Add(mode)
                arrParam.Add("USERID")
                arrValue.Add(UserID)
                arrParam.Add("TOKENID")
                arrValue.Add(DBNull.Value)

                Return objDB.storeProcedureDataTable("SHARE_LISTING", arrParam, arrValue, Nothing)

            Catch ex As Exception
                WriteLogError(LogLocation.Client, ex)
                Return Nothing
            Finally
                arrParam = Nothing
                arrValue = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Get shared documents
        ''' </summary>
        Public Function GetSharedDocuments() As DataTable
            ' Depends on this instance's TOKENID, so it must be loaded or assigned first. Like
            ' GetSharedListing, it returns Nothing on failure.
            Try

                arrParam = New ArrayList
                arrValue = New ArrayList

                arrParam = New ArrayList
                arrValue = New ArrayList

                arrParam.Add("INTID")
                arrValue.Add(DataListFormat.SharedDocuments)
                arrParam.Add("USERID")
                arrValue.Add(DBNull.Value)
                arrParam.Add("TOKENID")
                ' Uses the property rather than a parameter, so the result follows whatever
                ' TOKENID currently holds, including Nothing on an unloaded instance.
                arrValue.Add(TOKENID)

                Return objDB.storeProcedureDataTable("SHARE_LISTING", arrParam, arrValue, Nothing)

            Catch ex As Exception
                WriteLogError(LogLocation.Client, ex)
                Return Nothing
            Finally
                arrParam = Nothing
                arrValue = Nothing
            End Try
        End Function

#End Region

    End Class
End Namespace
