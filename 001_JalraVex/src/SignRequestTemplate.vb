' Holds a signing-request template's settings and moves them to and from the database through
' stored procedures on objDB. Both CreateNewTemplate and DeleteSignRequestTemplate pass parallel
' lists of parameter names, values, directions, SQL types and sizes to a non-query call.
' GetTemplateDetails fills every property from the first returned row and decrypts the stored
' password. objDB must be set, either by the constructor that takes it or beforehand, before any
' method runs. Every method logs an exception, shows it only when show_error is set, and then
' rethrows it.
Imports GalbeRio.ModMain

Public Class SignRequestTemplate
    Implements ISignRequestTemplate

    ''' <summary>
    ''' oDB is never reassigned here, so passing it ByRef changes nothing for the caller; every
    ''' method uses the objDB set here.
    ''' </summary>
    Public Sub New(ByRef oDB As DBOperation.clsSQLDBOperation)
        objDB = oDB
        Return
    End Sub

    ''' <summary>
    ''' Leaves objDB as it already is, so the methods use whatever connection objDB holds at call
    ''' time.
    ''' </summary>
    Sub New()

    End Sub
    Public Property Expiry As Boolean Implements ISignRequestTemplate.Expiry
    Public Property ExpiryDate As Date? Implements ISignRequestTemplate.ExpiryDate

    Public Property Message As String Implements ISignRequestTemplate.Message
    Public Property Notify As user() Implements ISignRequestTemplate.Notify

    Public Property Password As String Implements ISignRequestTemplate.Password

    Public Property RecipientEmailID As String Implements ISignRequestTemplate.RecipientEmailID
    Public Property RecipientName As String Implements ISignRequestTemplate.RecipientName
    Public Property Recp_Order As String Implements ISignRequestTemplate.Recp_Order
    Public Property ReqPswd As Boolean Implements ISignRequestTemplate.ReqPswd
    Public Property Templateid As String Implements ISignRequestTemplate.Templateid
    Public Property TemplateName As String Implements ISignRequestTemplate.TemplateName
    Public Property UserID As String Implements ISignRequestTemplate.UserID
    Public Property Security As Integer Implements ISignRequestTemplate.Security
    Public Property Expiry_Duration As Integer Implements ISignRequestTemplate.Expiry_Duration
    ''' <summary>
    ''' Each parameter adds exactly one entry to the name, value, direction, type and size lists, in
    ''' the same order, because entries are matched by index. Direction 1 is
    ''' ParameterDirection.Input; al_OutputValues stays empty because no parameter is an output.
    ''' </summary>
    Public Sub CreateNewTemplate()

        Dim al_ParamName As New ArrayList
        Dim al_ParamValue As New ArrayList
        Dim al_ParamDirection As New ArrayList
        Dim al_OutputValues As New ArrayList
        Dim al_ParamSqlType As New ArrayList
        Dim al_ParamSize As New ArrayList

        Try
            al_ParamName.Add("TEMPLATEID")
            al_ParamValue.Add(Templateid)
            al_ParamDirection.Add(1)
            al_ParamSqlType.Add(SqlDbType.Char)
            al_ParamSize.Add(10)

            al_ParamName.Add("TEMPLATENAME")
            al_ParamValue.Add(TemplateName)
            al_ParamDirection.Add(1)
            al_ParamSqlType.Add(SqlDbType.NVarChar)
            ' TemplateName must not be Nothing, since its Length is read. A Nothing value throws
            ' here and goes through the catch below.
            al_ParamSize.Add(TemplateName.Length)

            al_ParamName.Add("USERID")
            al_ParamValue.Add(UserID)
            al_ParamDirection.Add(1)
            al_ParamSqlType.Add(SqlDbType.Char)
            al_ParamSize.Add(6)

            al_ParamName.Add("REQPSWD")
            al_ParamValue.Add(ReqPswd)
            al_ParamDirection.Add(1)
            al_ParamSqlType.Add(SqlDbType.Bit)
            al_ParamSize.Add(1)

            al_ParamName.Add("PASSWORD")
            ' Without a required password, DBNull is sent with size 1. Otherwise the text is
            ' encrypted first, and size 150 has to hold the encrypted form, not the plain one.
            If ReqPswd = False Then
                al_ParamValue.Add(DBNull.Value)
            Else
                al_ParamValue.Add(EncryptString(Password, "1m22vvv5"))
            End If
            al_ParamDirection.Add(1)
            al_ParamSqlType.Add(SqlDbType.NVarChar)

            If ReqPswd = False Then
                al_ParamSize.Add(1)
            Else
                al_ParamSize.Add(150)
            End If

            al_ParamName.Add("EXPIRY")
            al_ParamValue.Add(Expiry)
            al_ParamDirection.Add(1)
            al_ParamSqlType.Add(SqlDbType.Bit)
            al_ParamSize.Add(1)

            al_ParamName.Add("EXPIRYDATE")
            ' ExpiryDate is stored only when Expiry is True; otherwise the column gets DBNull,
            ' whatever ExpiryDate holds.
            If Expiry = False Then
                al_ParamValue.Add(DBNull.Value)
            Else
                al_ParamValue.Add(ExpiryDate)
            End If
            al_ParamDirection.Add(1)
            al_ParamSqlType.Add(SqlDbType.Date)
            If Expiry = False Then
                al_ParamSize.Add(1)
            Else
                al_ParamSize.Add(8)
            End If

            Dim userIDs As String = ""
            al_ParamName.Add("NOTIFY")
            If Notify Is Nothing Then
                al_ParamValue.Add(DBNull.Value)
            Else
                ' Nothing entries are skipped, and the rest are joined by commas. For example,
                ' users "A1", Nothing, "B2" give "A1,B2" with size 5. A non-Nothing array whose
                ' entries are all Nothing sends "" rather than DBNull.
                For Each usr As user In Notify
                    If usr IsNot Nothing Then
                        If userIDs = "" Then
                            userIDs = usr.userid
                        Else
                            userIDs = userIDs & "," & usr.userid
                        End If
                    End If
                Next
                al_ParamValue.Add(userIDs)
            End If
            al_ParamDirection.Add(1)
            al_ParamSqlType.Add(SqlDbType.VarChar)
            ' When Notify is Nothing, userIDs stays "", so the DBNull value gets size 1.
            If userIDs = "" Then
                al_ParamSize.Add(1)
            Else
                al_ParamSize.Add(userIDs.Length)
            End If

            al_ParamName.Add("MESSAGE")
            ' In VB, comparing a string with "" is also True for Nothing, so a Nothing or empty
            ' Message is sent as DBNull.
            If Message = "" Then
                al_ParamValue.Add(DBNull.Value)
            Else
                al_ParamValue.Add(Message)
            End If
            al_ParamDirection.Add(1)
            al_ParamSqlType.Add(SqlDbType.NVarChar)
            If Message = "" Then
                al_ParamSize.Add(1)
            Else
                al_ParamSize.Add(Message.Length)
            End If

            al_ParamName.Add("RECP_ORDER")
            al_ParamValue.Add(Recp_Order)
            al_ParamDirection.Add(1)
            al_ParamSqlType.Add(SqlDbType.VarChar)
            ' Recp_Order, RecipientEmailID and RecipientName must all be non-Nothing, since their
            ' Length sets each parameter size.
            al_ParamSize.Add(Recp_Order.Length)

            al_ParamName.Add("RECIPIENTEMAILID")
            al_ParamValue.Add(RecipientEmailID)
            al_ParamDirection.Add(1)
            al_ParamSqlType.Add(SqlDbType.NVarChar)
            al_ParamSize.Add(RecipientEmailID.Length)

            al_ParamName.Add("RECIPIENTNAME")
            al_ParamValue.Add(RecipientName)
            al_ParamDirection.Add(1)
            al_ParamSqlType.Add(SqlDbType.NVarChar)
            al_ParamSize.Add(RecipientName.Length)

            al_ParamName.Add("SECURITY")
            ' Security is an Integer but is sent as a one-character Char parameter.
            al_ParamValue.Add(Security)
            al_ParamDirection.Add(1)
            al_ParamSqlType.Add(SqlDbType.Char)
            al_ParamSize.Add(1)

            al_ParamName.Add("Expiry_Duration")
            al_ParamValue.Add(Expiry_Duration)
            al_ParamDirection.Add(1)
            al_ParamSqlType.Add(SqlDbType.Int)
            al_ParamSize.Add(8)

            ' Any exception, including one from the procedure, is logged and shown only when
            ' show_error is set, then rethrown, so the caller learns that the insert
            ' failed.
            objDB.storeProcedureNonQuery("SIGNREQUEST_CREATENEWSIGNTEMPLATE", al_ParamName, al_ParamValue, al_ParamDirection, al_OutputValues,
                                             al_ParamSqlType, al_ParamSize)

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the template with the given ID. tmpid must not be Nothing, since its Length is read.
    ''' Errors are logged, then rethrown.
    ''' </summary>
    Sub DeleteSignRequestTemplate(ByVal tmpid As String)

        Dim al_ParamName As New ArrayList
        Dim al_ParamValue As New ArrayList
        Dim al_ParamDirection As New ArrayList
        Dim al_OutputValues As New ArrayList
        Dim al_ParamSqlType As New ArrayList
        Dim al_ParamSize As New ArrayList

        Try
            ' Here TEMPLATEID is sized to the exact length of tmpid, not the fixed 10 used on
            ' insert.
            al_ParamName.Add("TEMPLATEID")
            al_ParamValue.Add(tmpid)
            al_ParamDirection.Add(1)
            al_ParamSqlType.Add(SqlDbType.Char)
            al_ParamSize.Add(tmpid.Length)

            objDB.storeProcedureNonQuery("SIGNREQUEST_DELETETEMPLATE", al_ParamName, al_ParamValue, al_ParamDirection, al_OutputValues,
                                             al_ParamSqlType, al_ParamSize)

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads the template tmpid into this object's properties and uses only the first row. With no
    ''' row, the properties are reset to Templateid, TemplateName and UserID "-1", no password, no
    ''' expiry, no Notify and empty strings, so callers can test Templateid = "-1" instead of
    ''' catching an exception.
    ''' </summary>
    Public Sub GetTemplateDetails(ByVal tmpid As String)
        Dim al_ParamName As New ArrayList
        Dim al_ParamValue As New ArrayList
        Dim al_ParamDirection As New ArrayList
        Dim al_OutputValues As New ArrayList
        Dim al_ParamSqlType As New ArrayList
        Dim al_ParamSize As New ArrayList

        Try
            al_ParamName.Add("TEMPID")
            al_ParamValue.Add(tmpid)
            al_ParamDirection.Add(1)
            al_ParamSqlType.Add(SqlDbType.Char)
            al_ParamSize.Add(tmpid.Length)

            ' This call takes only names, values and types; it gets no direction or size lists.
            Dim dt As DataTable = objDB.storeProcedureDataTable("SIGNREQUEST_LOADTEMPLATEDETAILS", al_ParamName, al_ParamValue, al_ParamSqlType)
            If dt.Rows.Count > 0 Then
                Templateid = tmpid
                ' Item returns Object and is converted implicitly. A DBNull in TEMPLATENAME,
                ' USERID, REQPSWD or EXPIRY fails the conversion and goes through the catch.
                TemplateName = dt.Rows(0).Item("TEMPLATENAME")
                UserID = dt.Rows(0).Item("USERID")
                ReqPswd = dt.Rows(0).Item("REQPSWD")
                If ReqPswd = True Then
                    Dim tmpPass As String = dt.Rows(0).Item("PASSWORD").ToString
                    Dim p1 As String = ""

                    Dim returnvalue As Boolean = False
                    ' The stored encrypted text is turned back into plain text for Password, with
                    ' an empty second argument and a Boolean passed to DecryptString.
                    Password = DecryptString(tmpPass, p1, returnvalue)
                Else
                    Password = ""
                End If
                Expiry = dt.Rows(0).Item("EXPIRY")
                If Expiry = True Then
                    ExpiryDate = dt.Rows(0).Item("EXPIRYDATE")
                    Expiry_Duration = dt.Rows(0).Item("EXPIRY_DURATION")
                Else
                    ExpiryDate = Nothing
                    ' -1 together with a Nothing ExpiryDate marks a template without expiry.
                    Expiry_Duration = -1
                End If
                ' When NOTIFY is DBNull, Notify is cleared. NOTIFY and
                ' NOTIFYUNAMES are matched by position, so NOTIFYUNAMES needs at least as many
                ' comma-separated entries; fewer throws, and the catch logs the error and
                ' rethrows it.
                If dt.Rows(0).Item("NOTIFY") IsNot DBNull.Value Then
                    Dim arr_notifyusers As String() = dt.Rows(0).Item("NOTIFY").ToString.Split(",")
                    Dim arr_notifyusernames As String() = dt.Rows(0).Item("NOTIFYUNAMES").ToString.Split(",")

                    ' The upper bound is Count + 1, so the array has two more slots than IDs. For
                    ' example, NOTIFY "a,b" gives four slots: slots 0 and 1 are filled and slots 2
                    ' and 3 stay Nothing. CreateNewTemplate skips Nothing entries, so saving again
                    ' still writes "a,b".
                    Dim usr(arr_notifyusers.Count + 1) As user

                    For i = 0 To arr_notifyusers.Count - 1
                        ' And evaluates both sides. A pair is kept only when both the ID and the
                        ' name are non-empty; otherwise its slot stays Nothing, so positions still
                        ' match.
                        If arr_notifyusers(i) <> "" And arr_notifyusernames(i) <> "" Then
                            Dim tmp As New user
                            tmp.userid = arr_notifyusers(i)
                            tmp.username = arr_notifyusernames(i)
                            usr(i) = tmp
                        End If
                    Next
                    Notify = usr
                Else
                    Notify = Nothing
                End If

                ' ToString turns a DBNull MESSAGE into "", and CreateNewTemplate sends that back
                ' as DBNull.
                Message = dt.Rows(0).Item("MESSAGE").ToString
                Recp_Order = dt.Rows(0).Item("RECP_ORDER").ToString
                RecipientEmailID = dt.Rows(0).Item("RECIPIENTEMAILID").ToString
                RecipientName = dt.Rows(0).Item("RECIPIENTNAME").ToString

            Else
                ' dt has no rows here. ReqPswd and Expiry are set False first, so the branches
                ' that read dt.Rows(0) never run.
                Templateid = "-1"
                TemplateName = "-1"
                UserID = "-1"
                ReqPswd = False
                If ReqPswd = True Then
                    Dim tmpPass As String = dt.Rows(0).Item("PASSWORD").ToString
                    Dim p1 As String = ""

                    Dim returnvalue As Boolean = False
                    Password = DecryptString(tmpPass, p1, returnvalue)
                Else
                    Password = ""
                End If
                Expiry = False
                If Expiry = True Then
                    ExpiryDate = dt.Rows(0).Item("EXPIRYDATE")
                    Expiry_Duration = dt.Rows(0).Item("EXPIRY_DURATION")
                Else
                    ExpiryDate = Nothing
                    Expiry_Duration = -1
                End If
                Notify = Nothing
                Message = ""
                Recp_Order = ""
                RecipientEmailID = ""
                RecipientName = ""
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Throw
        End Try
    End Sub


End Class
