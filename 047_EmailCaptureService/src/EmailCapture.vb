' Runs one email capture job. The constructor reads database settings from the registry and loads
' the job's server settings, rules, fillings and property mappings through one stored procedure.
' It then calls ChilkatEmailFetchProcessStart once for each rule-filling whose fetch interval is
' positive. That routine logs into IMAP by password or OAuth2, searches per rule, and passes each
' message newer than the rule's last fetch time to DownloadAttachment and DownloadEmailBody. Each
' download saves a local file, fills the shared dsFile through fillproperty and then
' fillcontainer, and imports it with InsertFile. Processcontinue keeps fetches on one instance
' from overlapping.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Drawing
Imports GdPicture10
Imports System.Data.SqlClient

Imports GalbeRio
Imports System.Globalization
Imports Microsoft.Win32
Imports Chilkat
Imports Microsoft.VisualBasic
Imports System.Data
#Disable Warning CA1001 ' Types that own disposable fields should be disposable
''' <summary>
''' Constructing an instance performs the whole capture before New returns. IsDisposed becomes True
''' when the constructor gives up on an error or finds no save location, so a caller can tell a run
''' that never fetched.
''' </summary>
Public Class EmailCapture
    Implements IDisposable
#Enable Warning CA1001 ' Types that own disposable fields should be disposable

#Region "Class Variable"
#Disable Warning CA2213 ' Disposable fields should be disposed
    ''' <summary>
    ''' Single database helper used by every query in the class. It is created and opened in the
    ''' constructor, reopened at the start of each fetch and closed in that fetch's Finally block.
    ''' </summary>
    Private objDBTemp As DBOperation.clsSQLDBOperation
#Enable Warning CA2213 ' Disposable fields should be disposed
    Private emailfetchtimer As System.Threading.Thread
    ''' <summary>
    ''' Class-level Imap reference. The fetch routine declares its own Imap in a Using block. That
    ''' routine's Catch and Finally lie outside the Using scope, so they refer to this field
    ''' instead.
    ''' </summary>
    Private dvimp As Chilkat.Imap
#End Region


#Region "Class Property"
    Public Property CaptureID As Integer
    Public Property ServerName As String
    Public Property PortNumber As String
    Public Property UserEmail() As String
    Public Property Userpassword() As String
    ''' <summary>
    ''' Compared with FetchMailStatus. Delete or Purge makes the fetch flag each handled message as
    ''' deleted and expunge the mailbox; any other value leaves mail on the server.
    ''' </summary>
    Public Property DeleteMailFromServer As Integer
    ''' <summary>
    ''' Loaded from EMAILINTERVALTIME and set to 0 when that column is null. The constructor starts
    ''' a fetch only when this is greater than 0, so a zero interval loads the rules without
    ''' touching the mailbox.
    ''' </summary>
    Public Property EmailFetchInterval As Integer
    ''' <summary>
    ''' Copied from the current rule's RuleLastFetchon before its search. Nothing gives an unbounded
    ''' search and lets every header qualify. A value adds a NOT BEFORE date and keeps only headers
    ''' whose LocalDate is strictly later.
    ''' </summary>
    Public Property LastFetchOn As Date?
    ''' <summary>
    ''' Mailbox name passed to SelectMailbox; it is loaded from the OUTBOXFOLDER column.
    ''' </summary>
    Public Property FeatchFolder As String
    Public Property SSL As Boolean
    ''' <summary>
    ''' 1 selects a plain Connect and Login against ServerName, and 2 selects OAuth2 with XOAUTH2.
    ''' Login_MailServer returns False for any other value, including the 0 that a null column
    ''' produces.
    ''' </summary>
    Public Property MAILSERVERTYPE As Integer
    ''' <summary>
    ''' JSON text holding access_token and refresh_token. After a refresh it is rewritten in memory,
    ''' and it is written back to EMAILCAPTUREDETAIL only when the login with the new token
    ''' succeeds.
    ''' </summary>
    Public Property OAUTH2DATA As String
    ''' <summary>
    ''' Set False in memory when a token refresh fails; Login_MailServer updates the database column
    ''' separately.
    ''' </summary>
    Public Property OAUTH2CONNECTED As Boolean
    ''' <summary>
    ''' Rule being processed. The fetch loop reassigns it from EmailRulesList before building search
    ''' text, and GetSearchTextFromRules reads its RulesDetail and MatchAAllCondtion.
    ''' </summary>
    Public Property EmailRules As EmailCaptureRules
    ''' <summary>
    ''' Filling being processed. Its save locations, attachment filter, file name templates and
    ''' profile ids drive DownloadAttachment, DownloadEmailBody, fillproperty and fillcontainer.
    ''' </summary>
    Public Property EmailFilling As EmailFilling
    ''' <summary>
    ''' Property mappings for attachment files, filtered by EmailFillingId in fillproperty. The
    ''' constructor clears and refills this list for each rule-filling before fetching.
    ''' </summary>
    Public Property AttachmentProperty As New List(Of AttachmentProperty)
    ''' <summary>
    ''' Property mappings for saved .eml files, filtered and refilled the same way as the attachment
    ''' mappings.
    ''' </summary>
    Public Property EmailProperty As New List(Of EmailProperty)
    Public Property ruleFilling As EmailCaptureRuleFilling

    ''' <summary>
    ''' EmailRulesList and EmailFillingList are read in pairs by index in the fetch loop, so entry n
    ''' of one must belong with entry n of the other. The constructor clears both and adds at most
    ''' one entry to each per rule-filling.
    ''' </summary>
    Public Property EmailRulesList As New List(Of EmailCaptureRules)
    Public Property EmailFillingList As New List(Of EmailFilling)
    ''' <summary>
    ''' One entry per row of the second result table, in the order the procedure returns them. The
    ''' constructor walks this list to fetch rule-filling by rule-filling.
    ''' </summary>
    Public Property EmailCaptureRuleFilling As New List(Of EmailCaptureRuleFilling)
    Public Property TotalEmail As Integer
    Public Property TotalUnreadEmail As Integer
    ''' <summary>
    ''' Re-entrancy guard. The fetch routine runs only while this is False, sets it True on entry,
    ''' and sets it back to False at the end of its Finally block.
    ''' </summary>
    Public Processcontinue As Boolean = False
    Public Property IsDisposed() As Boolean = False
    ''' <summary>
    ''' Typed Object but holds Booleans. It is set True before a download and set False by a
    ''' download that finds no DESTINATIONFOLDER row. The fetch loop disables the job when both this
    ''' flag and dvbodypathexist end up False.
    ''' </summary>
    Public Property dvattachmentpathexist As Object = False
    Public Property dvbodypathexist As Object = False
#End Region

    Private Const MELRANEX_IDENTITY_SB As String = "MELRANEX_IDENTITY_SMB_V5.7"
    ''' <summary>
    ''' Local staging folders taken from EmailCapLocation. Downloaded files are written here and
    ''' deleted once InsertFile succeeds or no destination folder is found.
    ''' </summary>
    Private attachmentdownloadpath As String = EmailCapLocation
    Private emaildownloadpath As String = EmailCapLocation
    ''' <summary>
    ''' Working dataset with CONTAINER, FILEPROPERTIES and DESTINATIONFOLDER tables. Each download
    ''' replaces it through Schema_dataset, so InsertFile sees only the rows of the file just saved.
    ''' </summary>
    Private dsFile As DataSet
    ''' <summary>
    ''' Culture used to upper-case file names in the OCR flag and TIFF checks, so those comparisons
    ''' do not depend on the thread culture.
    ''' </summary>
    Private Cl_En As New CultureInfo("en-US", True)
    ''' <summary>
    ''' Destination folder ids resolved by fillproperty and read by fillcontainer, which is why
    ''' fillproperty must run first for the same file.
    ''' </summary>
    Private Atch_DestLocation As String
    Private email_DestLocation As String
    ''' <summary>
    ''' Save paths with the message's placeholders expanded, used to build SFILEPATH for property
    ''' rows.
    ''' </summary>
    Private atchSaveLocation As String
    Private emailSaveLocation As String
    Public attachmentList As String()
    ''' <summary>
    ''' Ids of the rule-filling and filling in progress. ruleFillingID keys the RULELASTFETCHON and
    ''' RULESTATUS updates, and emailfillingid selects the property mappings.
    ''' </summary>
    Private ruleFillingID As String
    Private emailfillingid As String


#Region "IDisposable Support"    ' To detect redundant calls
    Private disposedValue As Boolean

    ''' <summary>
    ''' On the first call, clears the configuration and disposes the current rules object, the
    ''' current filling object and the database helper; later calls change nothing. The constructor
    ''' calls this itself on failure, so an instance may already be disposed when New returns.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' start: dispose managed state (managed objects).
                emailfetchtimer = Nothing

                Me.ServerName = Nothing
                Me.PortNumber = Nothing
                Me.UserEmail = Nothing
                Me.Userpassword = Nothing
                ' Assigning Nothing to value-typed properties resets them to 0 or False rather
                ' than leaving them empty. This applies to this Integer, the Boolean SSL and the
                ' counters.
                Me.DeleteMailFromServer = Nothing
                Me.EmailFetchInterval = Nothing
                Me.LastFetchOn = Nothing
                Me.FeatchFolder = Nothing
                Me.SSL = Nothing
                Me.EmailRules?.Dispose()
                Me.EmailFilling?.Dispose()

                Me.AttachmentProperty = Nothing
                Me.EmailProperty = Nothing
                Me.TotalEmail = Nothing
                Me.TotalUnreadEmail = Nothing
                objDBTemp?.Dispose()
            End If

            Me.IsDisposed = True
            ' free shared unmanaged resources.
            ' free own state (unmanaged objects).
        End If
        Me.disposedValue = True
    End Sub
    ' VB adds code to implement Idisposable correctly .

    Sub Dispose() Implements IDisposable.Dispose
        ' dispose of managed and unmanaged resources.
        Dispose(True)

        ' No finalizer is declared in this class, so this call only completes the standard dispose
        ' pattern.
        GC.SuppressFinalize((Me))

    End Sub


#End Region

#Region "Fetch Email Timer Process Start"
    Private Sub EmailFetchProcessStart()
        ChilkatEmailFetchProcessStart()
    End Sub

#End Region

#Region "Fill Email Capture Rule Object"
    ''' <summary>
    ''' Loads the capture definition and runs it. Settings come from table 0 and rule-fillings from
    ''' table 1. For each rule-filling, its rules, filling and property mappings are filtered from
    ''' tables 2 to 5 before the fetch runs. Any exception is logged with the capture id and ends in
    ''' Dispose, so no error reaches the caller.
    ''' </summary>
    Public Sub New(CaputreId As Integer)
        Dim ds_EmailCapture As New DataSet
        Dim objDBCon As String
        Dim InstanceName As String
        Dim DBName As String
        Dim TORRIVELPwd As String
        Dim colParam As ArrayList
        Dim colParamValues As ArrayList
        Dim EmailCapdr As DataRow()
        Dim tempEmailFillingID As String

        Try
            Me.CaptureID = CaputreId
            'open registry key in hkey_local_machine
            Using serverKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\TORRIVEL\Server", True)
                ' A missing key or value makes the calls below fail; the Catch logs the failure
                ' and disposes the instance.
                InstanceName = serverKey.GetValue("SQLInstanceName")


                DBName = serverKey.GetValue("DBName")
            End Using


            Using serverKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\TORRIVEL\Server")
                ' The stored database password is decrypted before the connection string is built;
                ' the same DecryptString call is used below for the mail password.
                TORRIVELPwd = serverKey.GetValue("TORRIVELSa")
            End Using
            TORRIVELPwd = DecryptString(TORRIVELPwd, "")


            'Get the database connection string
            objDBCon = GetSQLConnectionStringBuilder(InstanceName, "DVSBSA", TORRIVELPwd, DBName)
            ' The connection stays open for the rest of the constructor; each fetch reopens it on
            ' entry and closes it when done.
            objDBTemp = New DBOperation.clsSQLDBOperation(objDBCon)
            objDBTemp.OpenConnection()

            colParam = New ArrayList()
            colParamValues = New ArrayList()
            colParam.Add("CAPTUREID")
            colParamValues.Add(CaputreId)
            ' The procedure returns six result tables, read by position: 0 capture settings, 1
            ' rule-fillings, 2 rule conditions, 3 fillings, 4 attachment property mappings and 5
            ' email property mappings.
            ds_EmailCapture = objDBTemp.storeProcedureDataset("GET_EMAILCAPTUREDETAIL", colParam, colParamValues)
            ' ServicesStop is a process-wide stop flag that is also checked at many points in the
            ' fetch. Returning here leaves the object undisposed, with its settings unloaded.
            If ServicesStop Then
                Return
            End If
            If ds_EmailCapture.Tables.Count > 0 Then
                If ds_EmailCapture.Tables(0).Rows.Count > 0 Then
                    ' Only the first row of table 0 is read. Null columns become empty strings, 0
                    ' or False through IIf.
                    Me.ServerName = IIf(IsDBNull(ds_EmailCapture.Tables(0).Rows(0)("SERVERNAME")), String.Empty, ds_EmailCapture.Tables(0).Rows(0)("SERVERNAME"))
                    Me.PortNumber = IIf(IsDBNull(ds_EmailCapture.Tables(0).Rows(0)("PORTNUMBER")), String.Empty, ds_EmailCapture.Tables(0).Rows(0)("PORTNUMBER"))
                    Me.UserEmail = IIf(IsDBNull(ds_EmailCapture.Tables(0).Rows(0)("USERNAME")), String.Empty, ds_EmailCapture.Tables(0).Rows(0)("USERNAME"))

                    ' DBNull.ToString returns an empty string. A null password and an empty one
                    ' both give an empty Userpassword without calling DecryptString.
                    If String.IsNullOrEmpty(ds_EmailCapture.Tables(0).Rows(0)("USERPASSWORD").ToString()) Then
                        Me.Userpassword = String.Empty

                    Else
                        Dim pwdstr As String = ds_EmailCapture.Tables(0).Rows(0)("USERPASSWORD")
                        Me.Userpassword = DecryptString(pwdstr, "")

                    End If

                    Me.DeleteMailFromServer = ds_EmailCapture.Tables(0).Rows(0)("MAILDELETEFROMSERVER")
                    Me.EmailFetchInterval = IIf(IsDBNull(ds_EmailCapture.Tables(0).Rows(0)("EMAILINTERVALTIME")), 0, ds_EmailCapture.Tables(0).Rows(0)("EMAILINTERVALTIME"))
                    Me.FeatchFolder = IIf(IsDBNull(ds_EmailCapture.Tables(0).Rows(0)("OUTBOXFOLDER")), String.Empty, ds_EmailCapture.Tables(0).Rows(0)("OUTBOXFOLDER"))
                    Me.SSL = IIf(IsDBNull(ds_EmailCapture.Tables(0).Rows(0)("SSL")), False, ds_EmailCapture.Tables(0).Rows(0)("SSL"))
                    ' A null server type falls back to False, which converts to 0 and matches
                    ' neither login branch in Login_MailServer.
                    Me.MAILSERVERTYPE = IIf(IsDBNull(ds_EmailCapture.Tables(0).Rows(0)("MAILSERVERTYPE")), False, ds_EmailCapture.Tables(0).Rows(0)("MAILSERVERTYPE"))
                    Me.OAUTH2DATA = IIf(IsDBNull(ds_EmailCapture.Tables(0).Rows(0)("OAUTH2DATA")), False, ds_EmailCapture.Tables(0).Rows(0)("OAUTH2DATA"))
                    Me.OAUTH2CONNECTED = IIf(IsDBNull(ds_EmailCapture.Tables(0).Rows(0)("OAUTH2CONNECTED")), False, ds_EmailCapture.Tables(0).Rows(0)("OAUTH2CONNECTED"))
                End If

                If ds_EmailCapture.Tables(1).Rows.Count > 0 Then

                    For i = 0 To ds_EmailCapture.Tables(1).Rows.Count - 1
                        'Fetch Rule Filling Id 
                        ruleFilling = New EmailCaptureRuleFilling
                        ' Ids and names are kept as text. RuleFillingId is later concatenated
                        ' unquoted into DataTable.Select filters and SQL statements, where it is
                        ' compared as a number.
                        ruleFilling.RuleFillingId = ds_EmailCapture.Tables(1).Rows(i)("RULEFILLINGID").ToString()
                        ruleFilling.RuleName = ds_EmailCapture.Tables(1).Rows(i)("NAME").ToString()
                        ruleFilling.RuleDescription = ds_EmailCapture.Tables(1).Rows(i)("DESCRIPTION").ToString()
                        ruleFilling.RulePriority = ds_EmailCapture.Tables(1).Rows(i)("RULEPRIORITY").ToString()
                        ' A null RULELASTFETCHON becomes Nothing, which the fetch treats as never
                        ' fetched and searches with ALL.
                        ruleFilling.RuleLastFetchon = IIf(IsDBNull(ds_EmailCapture.Tables(1).Rows(i)("RULELASTFETCHON")), Nothing, ds_EmailCapture.Tables(1).Rows(i)("RULELASTFETCHON"))
                        Me.EmailCaptureRuleFilling.Add(ruleFilling)
                    Next

                End If

                'Loop for Each record for Rule & Filling Data

                For j = 0 To Me.EmailCaptureRuleFilling.Count - 1
                    ' The lists are reset for each rule-filling, so the fetch started at the end
                    ' of this iteration sees only this rule-filling's rule, filling and property
                    ' mappings.
                    EmailRulesList.Clear()
                    EmailFillingList.Clear()
                    EmailFillingList.Clear()
                    Me.AttachmentProperty.Clear()
                    Me.EmailProperty.Clear()

                    'Fill Email Capture Rules
                    If ds_EmailCapture.Tables(2).Rows.Count > 0 Then
                        ' Selects the rows of table 2 that belong to this rule-filling; the filter
                        ' is built by string concatenation with the id unquoted.
                        EmailCapdr = ds_EmailCapture.Tables(2).Select("RULEFILLINGID = " & Me.EmailCaptureRuleFilling(j).RuleFillingId)

                        ' All matching rows merge into one EmailCaptureRules. Each row overwrites
                        ' the flags and rule metadata, so the last row's CAPTUREALL and
                        ' MATCHALLRULES win, and each conditional row adds one RulesDetail.
                        Me.EmailRules = New EmailCaptureRules

                        'If condition is set apart from Capture all the emails 
                        For R = 0 To EmailCapdr.Length - 1
                            ' A row counts as a condition only when CAPTUREALL is False and
                            ' CONDITION has text. For example, rows (False, Contains) and (False,
                            ' Is) give two RulesDetail entries with CaptureAllEmail False. A row
                            ' (True, empty) only copies the flags.
                            If EmailCapdr(R)("CAPTUREALL") = False And EmailCapdr(R)("CONDITION").ToString() <> "" Then

                                Me.EmailRules.CaptureAllEmail = EmailCapdr(R)("CAPTUREALL")
                                Me.EmailRules.MatchAAllCondtion = EmailCapdr(R)("MATCHALLRULES")
                                Me.EmailRules.RuleStatus = Me.EmailCaptureRuleFilling(j).RuleStatus
                                Me.EmailRules.RuleFillingID = Me.EmailCaptureRuleFilling(j).RuleFillingId
                                Me.EmailRules.RuleLastFetchon = Me.EmailCaptureRuleFilling(j).RuleLastFetchon

                                If Not Me.EmailRules.CaptureAllEmail Then
                                    Dim Rulesdetail As New EmailRulesDetail
                                    Rulesdetail.Field = IIf(IsDBNull(EmailCapdr(R)("FIELD")), Nothing, EmailCapdr(R)("FIELD"))
                                    Rulesdetail.Condition = IIf(IsDBNull(EmailCapdr(R)("CONDITION")), Nothing, EmailCapdr(R)("CONDITION"))
                                    Rulesdetail.FieldValue = IIf(IsDBNull(EmailCapdr(R)("FIELDVALUE")), Nothing, EmailCapdr(R)("FIELDVALUE"))
                                    Me.EmailRules.RulesDetail.Add(Rulesdetail)
                                End If

                            Else
                                Me.EmailRules.CaptureAllEmail = EmailCapdr(R)("CAPTUREALL")
                                Me.EmailRules.MatchAAllCondtion = EmailCapdr(R)("MATCHALLRULES")
                                Me.EmailRules.RuleStatus = Me.EmailCaptureRuleFilling(j).RuleStatus
                                Me.EmailRules.RuleFillingID = Me.EmailCaptureRuleFilling(j).RuleFillingId
                                Me.EmailRules.RuleLastFetchon = Me.EmailCaptureRuleFilling(j).RuleLastFetchon
                            End If

                        Next

                        ' The rule is added even when no row matched, leaving it with default
                        ' flags and no details.
                        EmailRulesList.Add(EmailRules)

                    End If

                    'Fill Email Filling
                    If ds_EmailCapture.Tables(3).Rows.Count > 0 Then
                        ' Each matching filling row replaces Me.EmailFilling and
                        ' tempEmailFillingID. The list therefore receives the object built from
                        ' the last matching row, and the property filters below use that row's id.
                        EmailCapdr = ds_EmailCapture.Tables(3).Select("RULEFILLINGID = " & Me.EmailCaptureRuleFilling(j).RuleFillingId)

                        For k = 0 To EmailCapdr.Length - 1

                            tempEmailFillingID = EmailCapdr(k)("EMAILFILLINGID").ToString()

                            Me.EmailFilling = New EmailFilling

                            Me.EmailFilling.AttachmentSaveLocation = IIf(IsDBNull(EmailCapdr(k)("ATTACHMENTSAVELOCATION")), String.Empty, EmailCapdr(k)("ATTACHMENTSAVELOCATION"))
                            Me.EmailFilling.EmailBodySaveLocation = IIf(IsDBNull(EmailCapdr(k)("EMAILBODYSAVELOCATION")), String.Empty, EmailCapdr(k)("EMAILBODYSAVELOCATION"))
                            Me.EmailFilling.AttachmentType = IIf(IsDBNull(EmailCapdr(k)("ATTACHMENTTYPE")), String.Empty, EmailCapdr(k)("ATTACHMENTTYPE"))
                            Me.EmailFilling.AttachmentCondition = IIf(IsDBNull(EmailCapdr(k)("ATTACHMENTCONDITION")), String.Empty, EmailCapdr(k)("ATTACHMENTCONDITION"))
                            Me.EmailFilling.AttachmentValue = IIf(IsDBNull(EmailCapdr(k)("ATTACHMENTVALUE")), String.Empty, EmailCapdr(k)("ATTACHMENTVALUE"))
                            Me.EmailFilling.AttachmentFileName = IIf(IsDBNull(EmailCapdr(k)("ATTACHMENTFILENAME")), String.Empty, EmailCapdr(k)("ATTACHMENTFILENAME"))
                            Me.EmailFilling.EmailFileName = IIf(IsDBNull(EmailCapdr(k)("EMAILFILENAME")), String.Empty, EmailCapdr(k)("EMAILFILENAME"))
                            Me.EmailFilling.EmbeddedEmailWithAttachment = IIf(IsDBNull(EmailCapdr(k)("EMBEDDEDATTACHMENT")), False, EmailCapdr(k)("EMBEDDEDATTACHMENT"))

                            Me.EmailFilling.AttachmentProfileId = IIf(IsDBNull(EmailCapdr(k)("ATTACHMENTPROFILEID")), String.Empty, EmailCapdr(k)("ATTACHMENTPROFILEID"))
                            Me.EmailFilling.EmailProfileId = IIf(IsDBNull(EmailCapdr(k)("EMAILPROFILEID")), String.Empty, EmailCapdr(k)("EMAILPROFILEID"))
                            Me.EmailFilling.EmailFillingID = tempEmailFillingID
                        Next
                        EmailFillingList.Add(Me.EmailFilling)

                    End If

                    'Fill Attachment Property

                    If ds_EmailCapture.Tables(4).Rows.Count > 0 Then
                        ' Selects the attachment property mappings that belong to the chosen
                        ' filling; the id is concatenated unquoted, like the filters above.
                        EmailCapdr = ds_EmailCapture.Tables(4).Select("EMAILFILLINGID = " & tempEmailFillingID)
                        For l = 0 To EmailCapdr.Length - 1
                            Dim objAtchProp As New AttachmentProperty
                            objAtchProp.EmailFillingId = EmailCapdr(l)("EMAILFILLINGID")
                            objAtchProp.PropertyId = EmailCapdr(l)("PROPERTYID")
                            objAtchProp.PropertyValue = IIf(IsDBNull(EmailCapdr(l)("PROPERTYVALUE")), String.Empty, (EmailCapdr(l)("PROPERTYVALUE")))
                            Me.AttachmentProperty.Add(objAtchProp)
                        Next
                    End If

                    'Fill Email Property
                    If ds_EmailCapture.Tables(5).Rows.Count > 0 Then
                        EmailCapdr = ds_EmailCapture.Tables(5).Select("EMAILFILLINGID = " & tempEmailFillingID)
                        For m = 0 To EmailCapdr.Length - 1
                            Dim objEmlProp As New EmailProperty
                            objEmlProp.EmailFillingId = EmailCapdr(m)("EMAILFILLINGID")
                            objEmlProp.PropertyId = EmailCapdr(m)("PROPERTYID")
                            objEmlProp.PropertyValue = IIf(IsDBNull(EmailCapdr(m)("PROPERTYVALUE")), String.Empty, (EmailCapdr(m)("PROPERTYVALUE")))
                            Me.EmailProperty.Add(objEmlProp)
                        Next

                    End If

                    ' With neither an attachment location nor a body location there is nothing to
                    ' import. The job is switched off in EMAILCAPTURE, the instance is disposed
                    ' and the remaining rule-fillings are skipped.
                    If String.IsNullOrEmpty(Me.EmailFilling.AttachmentSaveLocation) And String.IsNullOrEmpty(Me.EmailFilling.EmailBodySaveLocation) Then
                        objDBTemp.cmdExecuteNonQuery("UPDATE EMAILCAPTURE SET ISENABLE = 'FALSE' WHERE EMAILCAPTUREID =" & CaputreId)
                        Me.Dispose()
                        Exit For
                    Else

                        ' The fetch runs inline, once per rule-filling. Processcontinue is back to
                        ' False after each run, so consecutive rule-fillings do not block each
                        ' other.
                        If EmailFetchInterval > 0 Then
                            WriteLogEmail("----- Processing Rule: <" & Me.EmailCaptureRuleFilling(j).RuleName & "> -----")
                            ChilkatEmailFetchProcessStart()
                        End If
                    End If

                Next

                colParam = Nothing
                colParamValues = Nothing
            End If


        Catch ex As Exception
            ' Any failure while loading or fetching ends here. The instance is disposed so that
            ' IsDisposed reports the failure.
            WriteLogEmail("Job no(" & CaptureID & ") information collection process fail.")
            WriteLogEmail(ex.ToString())
            Me.Dispose()
        Finally
            ' ds_EmailCapture is created at its declaration, so it is non-null here even when the
            ' registry read fails.
            ds_EmailCapture.Dispose()

        End Try
    End Sub
#End Region

#Region "Login with Chilkat IMAP"
    ''' <summary>
    ''' Connects and authenticates the Imap passed in by the caller, which has already set Port, Ssl
    ''' and, for OAuth2, AuthMethod. The parameter is typed Object, so every call on it binds at run
    ''' time. Returns True on a successful login; errors are logged and give False.
    ''' </summary>
    Private Function Login_MailServer(ByRef dvimp As Object) As Boolean

        Try
            Dim blnResult As Boolean
            ' Password mode connects to ServerName and logs in with the decrypted password.
            If Me.MAILSERVERTYPE = 1 Then
                dvimp.Connect(Me.ServerName)
                blnResult = dvimp.Login(Me.UserEmail, Me.Userpassword)
                If blnResult = True Then
                    Return True
                Else
                    Return False
                End If

            ElseIf Me.MAILSERVERTYPE = 2 Then
                ' OAuth2 mode takes the tokens from the saved JSON. Setting EmitCompact to 0 makes
                ' the later Emit produce indented JSON.
                Dim UserToken As New Chilkat.JsonObject
                UserToken.Load(Me.OAUTH2DATA)
                UserToken.EmitCompact = 0
                ' This mode connects to a host fixed in code, so ServerName is not used. A failed
                ' connect is logged and returns False without trying a token refresh.
                blnResult = dvimp.Connect("outlook.office365.com")
                If Not blnResult Then
                    WriteLogEmail(dvimp.LastErrorText)
                    Return False
                End If
                'Login with access token
                blnResult = dvimp.Login(Me.UserEmail, UserToken.StringOf("access_token"))
                ' The stored access token is tried first. Only a rejected login leads to a
                ' refresh, which saves a round trip while the token is still valid.
                If blnResult = True Then
                    Return True
                Else
                    'Call to refresh the token
                    Dim authtoke As New Chilkat.OAuth2()
                    ' The refresh goes to Microsoft's common OAuth2 token endpoint, using the
                    ' application credentials from SMTPSettings and the stored refresh token.
                    authtoke.TokenEndpoint = "https://login.microsoftonline.com/common/oauth2/v2.0/token"
                    authtoke.ClientId = SMTPSettings.AppClientID
                    authtoke.ClientSecret = SMTPSettings.AppClientPswd
                    authtoke.RefreshToken = UserToken.StringOf("refresh_token")
                    ' A failed refresh clears OAUTH2CONNECTED in memory only; the database flag is
                    ' left unchanged on this path.
                    blnResult = authtoke.RefreshAccessToken()
                    If blnResult = False Then
                        'Call to refresh the token failed - you must re-do the initial code/authorization acquisition.
                        WriteLogEmail(authtoke.LastErrorText)
                        Me.OAUTH2CONNECTED = False
                        Return False
                    End If
                    ' The authtoke.AccessToken contains an updated access token.
                    ' The authtoke.RefreshToken contains either an updated refresh token, or the same unchanged refresh token.
                    ' auth.ExpiresIn - the number of seconds of remaining lifetime the access token has.
                    ' auth.ExpiresOn - the expiration in systime format of the access token.
                    ' You'll want to save either the ExpiresIn or ExpiresOn info so you'll know when you need to refresh the token again.
                    ' (You could simply always refresh the token at application start if the last refresh was over an hour ago, since Chilkat access tokens have the default 1-hour lifetime.)
                    ' Save some of the information from the updated authtoke object.
                    UserToken.UpdateString("access_token", authtoke.AccessToken)
                    ' Both tokens are copied back because the refresh may return a new refresh
                    ' token. The JSON is then re-emitted into OAUTH2DATA before the second login.
                    UserToken.UpdateString("refresh_token", authtoke.RefreshToken)
                    'Update the UserToken... 
                    Me.OAUTH2DATA = UserToken.Emit()
                    ' Second login, with the refreshed access token. On success the new JSON is
                    ' stored with single quotes doubled for the SQL literal and OAUTH2CONNECTED is
                    ' set TRUE; on failure the flag is set to false in the table.
                    blnResult = dvimp.Login(Me.UserEmail, UserToken.StringOf("access_token"))
                    If blnResult = True Then
                        'Login with updated UserToken data
                        objDBTemp.cmdExecuteNonQuery("UPDATE EMAILCAPTUREDETAIL SET OAUTH2DATA = '" & Me.OAUTH2DATA.Replace("'", "''") & "', OAUTH2CONNECTED='TRUE' WHERE EMAILCAPTUREID =" & Me.CaptureID)
                        authtoke.Dispose()
                        Return True

                    Else
                        objDBTemp.cmdExecuteNonQuery("UPDATE EMAILCAPTUREDETAIL SET OAUTH2CONNECTED = 'false' WHERE EMAILCAPTUREID =" & Me.CaptureID)
                        'UR Access Token is expire
                        WriteLogEmail("Refresh token call failed. OAUTH2CONNECTED =false")
                        authtoke.Dispose()
                        Return False
                    End If
                End If

            End If

        Catch ex As Exception
            WriteLogEmail(ex.ToString())
            ' Errors, including failures of the late-bound calls, are logged and reported as a
            ' failed login.
            Return False
        End Try
    End Function

#End Region
#Region "Fetch Email with Chilkat"

    ''' <summary>
    ''' Fetches and imports mail for the rules in EmailRulesList. After login it selects
    ''' FeatchFolder. For each rule it builds an IMAP search, fetches headers sorted by date, and
    ''' counts and processes the qualifying messages: it downloads attachments and body, restores
    ''' the Seen flag, optionally deletes, and advances RULELASTFETCHON. The Finally block stamps
    ''' LASTRUNONLOCALMACHINE, resets RULESTATUS for the job's rules inside a transaction, and
    ''' closes the connection.
    ''' </summary>
    Private Sub ChilkatEmailFetchProcessStart()
        Dim bAttachmentDown, bBodyDown, blnBeginTranOpen As Boolean

        If ServicesStop Then
            Return
        End If
        ' Guards against re-entry on the same instance: a call made while a fetch is running
        ' returns without doing anything.
        If Processcontinue = False Then
            Processcontinue = True

            ' Reopened here because the previous fetch's Finally block closed the connection.
            objDBTemp.OpenConnection()
            Dim search_criteria_all_email As String = String.Empty
            Dim collection_colparam As New ArrayList
            Dim collection_colparamvalue As New ArrayList
            Dim collection_colid As New ArrayList
            Dim strLastFetchOn As String = ""
            Try
                Try
                    'set local machine download location
                    emaildownloadpath = EmailCapLocation
                    ' Imap object of chilkat

                    Using dvimp As New Imap
                        'Login to Imap mail box with the given server port and SSL/TLS value

                        dvimp.AppendSeen = True
                        ' PortNumber is text and is converted implicitly. A non-numeric value
                        ' throws, and the inner Catch logs it.
                        dvimp.Port = PortNumber
                        dvimp.Ssl = SSL
                        ' XOAUTH2 must be set before Login_MailServer so that the access token is
                        ' sent as an OAuth2 credential rather than as a password.
                        If Me.MAILSERVERTYPE = 2 Then
                            dvimp.AuthMethod = "XOAUTH2"
                        End If
                        'if the login is successfull

                        If Login_MailServer(dvimp) Then
                            'Select the mail box from where the emails is have to be download

                            dvimp.SelectMailbox(Me.FeatchFolder)
                            ' selected the mail of inbox search flag set to selected
                            'if All the email defined as condition true
                            'Call select method which will return the message of selected mail box
                            'fetch the only id of the message or email which is get from select method

                            Dim Msgset As Chilkat.MessageSet
                            ' Passed to Search as the UID flag, so the message set holds UIDs.
                            ' This matches GetImapUid and FetchSingle with its UID flag set
                            ' further down.
                            Dim bAllEmailfectch As Boolean = True
                            ' Walks the rule list filled by the constructor, which holds the
                            ' current rule-filling's rule.
                            For Rule = 0 To Me.EmailRulesList.Count - 1

                                ' A set RuleStatus skips the iteration without searching.
                                ' RULESTATUS is written as 1 after a rule is handled and reset to
                                ' 0 in the Finally block.
                                If EmailRules.RuleStatus Then
                                    Continue For
                                End If
                                If ServicesStop Then
                                    Return
                                End If

                                ' Loads the rule and the filling at the same index, along with the
                                ' ids and last fetch time that the search and the later updates
                                ' use.
                                EmailRules = EmailRulesList(Rule)
                                Me.EmailFilling = EmailFillingList(Rule)
                                ruleFillingID = EmailRules.RuleFillingID
                                emailfillingid = EmailFilling.EmailFillingID
                                Me.LastFetchOn = EmailRules.RuleLastFetchon

                                ' When the rule has conditions and MatchAAllCondtion is set, the
                                ' rule keys are appended after ALL; otherwise
                                ' GetSearchTextFromRules supplies OR prefixes. CaptureAllEmail
                                ' ignores conditions. A known last fetch date adds NOT BEFORE:
                                ' match-all rules FROM x and SUBJECT y with a last fetch date give
                                ' ALL NOT BEFORE <date> FROM "x" SUBJECT "y".
                                If Not EmailRules.CaptureAllEmail Then
                                    If EmailRules.MatchAAllCondtion Then
                                        If Me.LastFetchOn Is Nothing Then
                                            search_criteria_all_email = "ALL "
                                            ' An empty rule text leaves plain ALL.
                                            ' GetSearchTextFromRules is called twice here because
                                            ' IIf evaluates all of its arguments before choosing.
                                            search_criteria_all_email = IIf(String.IsNullOrEmpty(GetSearchTextFromRules), search_criteria_all_email, "ALL " & GetSearchTextFromRules())
                                        Else
                                            ' The thread culture is switched to en-US only while
                                            ' formatting, so MMM yields the English month
                                            ' abbreviation that IMAP date criteria use. The
                                            ' culture is restored right after, so the rest of the
                                            ' thread keeps its own.
                                            Dim prevCulture As CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
                                            Dim Cl_shortEN As New CultureInfo("en-US")
                                            System.Threading.Thread.CurrentThread.CurrentCulture = Cl_shortEN
                                            Dim dtlastfetchon As String = Format(CDate(Me.LastFetchOn.Value), "dd-MMM-yyyy")
                                            System.Threading.Thread.CurrentThread.CurrentCulture = prevCulture
                                            ' IMAP dates carry no time, so NOT BEFORE returns the
                                            ' whole day of the last fetch. The LocalDate
                                            ' comparison further down removes the messages already
                                            ' handled that day.
                                            search_criteria_all_email = "NOT BEFORE " & dtlastfetchon
                                            search_criteria_all_email = IIf(String.IsNullOrEmpty(GetSearchTextFromRules), search_criteria_all_email, "ALL " & search_criteria_all_email & " " & GetSearchTextFromRules())
                                        End If
                                    Else
                                        If Me.LastFetchOn Is Nothing Then
                                            search_criteria_all_email = "ALL"
                                            ' Without MatchAAllCondtion and without a last fetch
                                            ' date, the rule text alone is the search and its OR
                                            ' prefixes join the keys; rules A, B and C give OR OR
                                            ' A B C.
                                            search_criteria_all_email = IIf(String.IsNullOrEmpty(GetSearchTextFromRules), search_criteria_all_email, GetSearchTextFromRules())
                                        Else
                                            Dim prevCulture As CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
                                            Dim Cl_shortEN As New CultureInfo("en-US")
                                            System.Threading.Thread.CurrentThread.CurrentCulture = Cl_shortEN
                                            Dim dtlastfetchon As String = Format(CDate(Me.LastFetchOn.Value), "dd-MMM-yyyy")
                                            System.Threading.Thread.CurrentThread.CurrentCulture = prevCulture
                                            search_criteria_all_email = "NOT BEFORE " & dtlastfetchon

                                            ' With a last fetch date, the date key follows the OR
                                            ' expression, so the search requires both. Two rules
                                            ' give ALL OR A B NOT BEFORE <date>.
                                            search_criteria_all_email = IIf(String.IsNullOrEmpty(GetSearchTextFromRules), search_criteria_all_email, "ALL " & GetSearchTextFromRules() & " " & search_criteria_all_email)
                                        End If
                                    End If
                                Else
                                    ' CaptureAllEmail searches the whole mailbox, narrowed only by
                                    ' the last fetch date when one exists.
                                    If Me.LastFetchOn Is Nothing Then
                                        search_criteria_all_email = "ALL"
                                    Else
                                        Dim prevCulture As CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
                                        Dim Cl_shortEN As New CultureInfo("en-US")
                                        System.Threading.Thread.CurrentThread.CurrentCulture = Cl_shortEN
                                        Dim dtlastfetchon As String = Format(CDate(Me.LastFetchOn.Value), "dd-MMM-yyyy")
                                        System.Threading.Thread.CurrentThread.CurrentCulture = prevCulture
                                        search_criteria_all_email = "NOT BEFORE " & dtlastfetchon
                                    End If
                                End If

                                If ServicesStop Then
                                    Return
                                End If
                                ' On a Nothing result the error is logged and the routine returns;
                                ' the Finally block still runs the bookkeeping.
                                Msgset = dvimp.Search(search_criteria_all_email, bAllEmailfectch)

                                If (Msgset Is Nothing) Then
                                    WriteLogEmail(dvimp.LastErrorText)
                                    Return
                                End If
                                Dim bundle As Chilkat.EmailBundle
                                ' Only headers are fetched here. Qualifying messages are
                                ' downloaded in full later with FetchSingle, so messages that do
                                ' not qualify are never transferred whole.
                                bundle = dvimp.FetchHeaders(Msgset)
                                If (bundle Is Nothing) Then
                                    WriteLogEmail(dvimp.LastErrorText)
                                    Return
                                End If

                                'IMAP RECEIVED ID:
                                'Msgset is used for downloading the email from inbox
                                bundle.SortByDate(True)
                                ' The headers are sorted by date in ascending order just above, so
                                ' messages are handled oldest first and RULELASTFETCHON moves
                                ' forward with each one. This first pass only counts qualifying
                                ' headers, for the log line and for the fallback at the end of the
                                ' second pass.
                                Dim imapQualifyingDays As Integer = 0

                                For i As Integer = 0 To bundle.MessageCount - 1
                                    If ServicesStop Then
                                        Return
                                    End If

                                    Dim eml As Chilkat.Email = bundle.GetEmail(i)
                                    Using eml
                                        ' LastFetchOn is a Nullable Date. When it is Nothing, the
                                        ' comparison yields Nothing and OrElse takes the second
                                        ' test, so every header qualifies. Otherwise only strictly
                                        ' later messages qualify, which skips the message whose
                                        ' time was last stored.
                                        If eml.LocalDate > LastFetchOn OrElse LastFetchOn Is Nothing Then
                                            imapQualifyingDays = imapQualifyingDays + 1
                                        End If
                                    End Using
                                    eml.Dispose()
                                Next
                                WriteLogEmail("Qualifying Message Count: " & imapQualifyingDays)

                                For index As Integer = 0 To bundle.MessageCount - 1
                                    If ServicesStop Then
                                        Return
                                    End If

                                    Dim eml As Chilkat.Email = bundle.GetEmail(index)
                                    Using eml
                                        If eml.LocalDate > LastFetchOn OrElse LastFetchOn Is Nothing Then

                                            ' Placeholder dataset, so the Dispose calls below have
                                            ' an object even when neither download runs; a
                                            ' download replaces it through Schema_dataset.
                                            dsFile = New DataSet()
                                            ' The Seen flag is read from the header before the
                                            ' full fetch and written back after the downloads, so
                                            ' capture leaves the message's read state as it was.
                                            Dim intImapUid As Integer = CInt(eml.GetImapUid())
                                            Dim int_Seen_flag As Integer = dvimp.GetMailFlag(eml, "\Seen")
                                            eml = dvimp.FetchSingle(CType(intImapUid, UInteger), True)
                                            ' Each download runs only when its save location is
                                            ' set. The flags are set True first, and a download
                                            ' turns its flag False when it finds no destination
                                            ' folder.
                                            If Not String.IsNullOrEmpty(Me.EmailFilling.AttachmentSaveLocation) Then
                                                dvattachmentpathexist = True
                                                bAttachmentDown = DownloadAttachment(eml, emailfillingid)
                                            End If

                                            If Not String.IsNullOrEmpty(Me.EmailFilling.EmailBodySaveLocation) Then
                                                dvbodypathexist = True
                                                bBodyDown = DownloadEmailBody(eml, emailfillingid)
                                            End If
                                            ' Both flags False means every configured destination
                                            ' folder was missing. The job is disabled and the
                                            ' remaining messages of this rule are not processed.
                                            If dvattachmentpathexist = False And dvbodypathexist = False Then

                                                objDBTemp.cmdExecuteNonQuery("UPDATE EMAILCAPTURE SET ISENABLE = 'FALSE' WHERE EMAILCAPTUREID =" & CaptureID)
                                                WriteLogEmail("Attachment and email  destination folders are not found.")
                                                eml.Dispose()
                                                Me.dsFile.Dispose()
                                                Exit For
                                            End If
                                            dvimp.SetMailFlag(eml, "\Seen", int_Seen_flag)
                                            ' A retry happens only when both downloads returned
                                            ' False; if either one succeeded, the message counts
                                            ' as handled.
                                            If Not bAttachmentDown Then
                                                If Not bBodyDown Then
                                                    ' When the retry also fails, the message is logged
                                                    ' and skipped, with no deletion and no
                                                    ' RULELASTFETCHON update, so a later run can pick it
                                                    ' up again.
                                                    Dim blnSecondAttempt As Boolean = SecondAttempt(eml, emailfillingid) 'Call Second Attempt Method to Download body/attachment

                                                    If Not blnSecondAttempt Then
                                                        WriteLogEmail("Job ID: " & CaptureID & " Index no: " & eml.GetImapUid() & ", Email From:" & eml.FromAddress & ", Subject: " & eml.Subject & " download email and attachment both return false in second attempt.")
                                                        eml.Dispose()
                                                        dsFile.Dispose()
                                                        Continue For
                                                    End If
                                                End If
                                            End If
                                            dsFile.Dispose() 'Release all the resource used by this dataset
                                            ' Delete and Purge both flag the message as deleted
                                            ' and expunge. Expunge removes every flagged message
                                            ' in the selected mailbox, not only this one.
                                            If Me.DeleteMailFromServer = EmailCapture.FetchMailStatus.Delete Or Me.DeleteMailFromServer = EmailCapture.FetchMailStatus.Purge Then
                                                'Delete the Mail permanantly
                                                Dim e_delete As Boolean = dvimp.SetMailFlag(eml, "Deleted", 1)
                                                If e_delete = True Then
                                                    'Delete email permanantly by expunge method
                                                    Dim IsPermanantDelete As Boolean
                                                    IsPermanantDelete = dvimp.Expunge()
                                                End If

                                            End If

                                            ' Timestamp in month-day-year order, with zero-padded
                                            ' date parts and unpadded time parts. Month 3, day 7
                                            ' at 9:05:00 gives 03-07-yyyy 9:5:0, with the year in
                                            ' four digits.
                                            strLastFetchOn = eml.LocalDate.Month.ToString.PadLeft(2, "0") & "-" & eml.LocalDate.Day.ToString.PadLeft(2, "0") & "-" & eml.LocalDate.Year.ToString() & " " & eml.LocalDate.Hour.ToString() & ":" & eml.LocalDate.Minute.ToString() & ":" & eml.LocalDate.Second.ToString()

                                            ' Written after every handled message, so an
                                            ' interrupted run resumes after the last stored
                                            ' message.
                                            objDBTemp.cmdExecuteNonQuery("UPDATE EMAILCAPTURERULEFILLING SET RULELASTFETCHON ='" & strLastFetchOn & "' WHERE RULEFILLINGID =" & ruleFillingID)


                                        Else
                                            ' Fallback for when no header qualified. On the last
                                            ' header, if its date is before today, the rule's last
                                            ' fetch time moves to today at midnight, which narrows
                                            ' the next NOT BEFORE window. Because of the ascending
                                            ' sort, that last header is the newest one.
                                            If imapQualifyingDays = 0 And index = bundle.MessageCount - 1 Then
                                                If eml.LocalDate.Date < DateAndTime.Now.Date Then
                                                    strLastFetchOn = (DateTime.Now.Month.ToString.PadLeft(2, "0") & "-" & DateTime.Now.Day.ToString.PadLeft(2, "0") & "-" & DateTime.Now.Year.ToString() & " " & CStr("00:00:00")).ToString()
                                                    objDBTemp.cmdExecuteNonQuery("UPDATE EMAILCAPTURERULEFILLING SET RULELASTFETCHON ='" & strLastFetchOn & "' WHERE RULEFILLINGID =" & ruleFillingID)
                                                End If
                                            End If
                                        End If
                                        eml.Dispose()
                                    End Using

                                Next
                                ' Marks this rule as handled; the Finally block resets it to 0 for
                                ' all rules of the job.
                                objDBTemp.cmdExecuteNonQuery("UPDATE EMAILCAPTURERULES SET RULESTATUS = 1 WHERE RULEFILLINGID =" & ruleFillingID)
                            Next


                        End If
                        dvimp.Logout()
                    End Using

                Catch ex As Exception
                    ' Clears the class field, not the Imap of the Using block; leaving the Using
                    ' has already disposed that one.
                    dvimp = Nothing
                    WriteLogEmail(ex.ToString())

                End Try
            Finally
                Try
                    ' On a service stop the status updates are skipped, but the Imap field and the
                    ' connection are still released below.
                    If ServicesStop Then
                        Exit Try
                    End If

                    ' Same month-day-year format as the per-message timestamp, taken from the
                    ' local clock.
                    Dim strlastrunonlocalmachine As String = Date.Now.Month.ToString.PadLeft(2, "0") & "-" & Date.Now.Day.ToString.PadLeft(2, "0") & "-" & Date.Now.Year.ToString() & " " & Date.Now.Hour.ToString() & ":" & Date.Now.Minute.ToString() & ":" & Date.Now.Second.ToString()

                    ' A transaction is opened only when none is active. blnBeginTranOpen records
                    ' that this code owns it, so commit and rollback apply only to a transaction
                    ' started here.
                    If objDBTemp.blnTran = False Then
                        blnBeginTranOpen = True
                        objDBTemp.BeginTran()
                    End If
                    objDBTemp.cmdExecuteNonQuery("UPDATE EMAILCAPTURE SET LASTRUNONLOCALMACHINE ='" & strlastrunonlocalmachine & "' WHERE EMAILCAPTUREID =" & CaptureID)
                    ' Resets RULESTATUS for every rule of this capture so that the next run
                    ' processes them again.
                    objDBTemp.cmdExecuteNonQuery("UPDATE EMAILCAPTURERULES SET RULESTATUS=0 WHERE RULEFILLINGID IN (SELECT RULEFILLINGID FROM EMAILCAPTURERULEFILLING WHERE EMAILCAPTUREID='" & CaptureID & "')")
                    If blnBeginTranOpen And objDBTemp.blnTran Then
                        objDBTemp.CommitTran()
                    End If
                Catch ex As Exception
                    If blnBeginTranOpen Then
                        objDBTemp.RollbackTran()
                    End If


                End Try

                ' The Using block has already disposed the Imap it created; this disposes the
                ' class field when it is set.
                If dvimp IsNot Nothing Then

                    dvimp.Dispose()
                End If
                ' The connection is closed and Processcontinue cleared last, so the next call can
                ' start a fresh fetch.
                objDBTemp.closeConnection()
                Processcontinue = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Repeats the downloads whose save location is set, using the message already fetched in full.
    ''' Returns True when at least one succeeds; an exception is logged and yields the default
    ''' False.
    ''' </summary>
    Private Function SecondAttempt(ByVal msg As Chilkat.Email, emailfillingid As String) As Boolean
        Dim bAttDowload, bBodyDownload As Boolean
        Try
            If Not String.IsNullOrEmpty(Me.EmailFilling.AttachmentSaveLocation) Then
                bAttDowload = DownloadAttachment(msg, emailfillingid)
            End If


            If Not String.IsNullOrEmpty(Me.EmailFilling.EmailBodySaveLocation) Then
                bBodyDownload = DownloadEmailBody(msg, emailfillingid)
            End If

            If Not bAttDowload And Not bBodyDownload Then
                Return False
            Else

                Return True
            End If

        Catch ex As Exception
            WriteLogEmail(ex.ToString())

        End Try
    End Function

    ''' <summary>
    ''' Turns the current rule's RulesDetail into IMAP search keys. Each key is the field name up to
    ''' its first space, upper-cased, followed by the value in double quotes. Both branches of the
    ''' CONTAINS test insert one space, so Condition does not change the text. Match-all details are
    ''' joined by spaces; otherwise OR prefixes build a nested OR. On an exception, the text built
    ''' so far is returned after logging.
    ''' </summary>
    Private Function GetSearchTextFromRules() As String
        Dim Str_Search_txt As String = String.Empty

        Try

            Dim tmpstr As String = String.Empty
            Dim i As Integer = 0
            For Each rules In Me.EmailRules.RulesDetail
                If String.IsNullOrEmpty(Str_Search_txt) Then
                    If EmailRules.MatchAAllCondtion Then
                        ' A field "From address" with value x becomes FROM "x". A field without a
                        ' space is used whole.
                        Str_Search_txt = IIf(rules.Field.Contains(" "), rules.Field.Substring(0, IIf(rules.Field.IndexOf(" ") = "-1", rules.Field.Length, rules.Field.IndexOf(" "))).Trim(), rules.Field.Trim()).ToString.ToUpper() & IIf(rules.Condition.ToUpper(ModMain.Cl_En) = "CONTAINS", " ", " ") & """" & rules.FieldValue & """"

                    Else
                        ' The first detail gets OR unless it is also the last one, so a single
                        ' detail gives just its key.
                        tmpstr = IIf(i = EmailRules.RulesDetail.Count - 1, String.Empty, "OR ")
                        Str_Search_txt = tmpstr & IIf(rules.Field.Contains(" "), rules.Field.Substring(0, IIf(rules.Field.IndexOf(" ") = "-1", rules.Field.Length, rules.Field.IndexOf(" "))).Trim(), rules.Field.Trim()).ToString.ToUpper() & IIf(rules.Condition.ToUpper(ModMain.Cl_En) = "CONTAINS", " ", " ") & """" & rules.FieldValue & """"

                    End If
                Else
                    If EmailRules.MatchAAllCondtion Then
                        Str_Search_txt = Str_Search_txt & " " & IIf(rules.Field.Contains(" "), rules.Field.Substring(0, IIf(rules.Field.IndexOf(" ") = "-1", rules.Field.Length, rules.Field.IndexOf(" "))).Trim(), rules.Field.Trim()).ToString.ToUpper() & IIf(rules.Condition.ToUpper(ModMain.Cl_En) = "CONTAINS", " ", " ") & """" & rules.FieldValue & """"
                    Else
                        ' A later detail prefixes OR to everything built so far unless it is the
                        ' last one. Details A, B and C give OR A, then OR OR A B, then OR OR A B
                        ' C, which IMAP reads as OR (OR A B) C.
                        tmpstr = IIf(i = EmailRules.RulesDetail.Count - 1, String.Empty, "OR ")
                        Str_Search_txt = tmpstr & Str_Search_txt & " " & IIf(rules.Field.Contains(" "), rules.Field.Substring(0, IIf(rules.Field.IndexOf(" ") = "-1", rules.Field.Length, rules.Field.IndexOf(" "))).Trim(), rules.Field.Trim()).ToString.ToUpper() & IIf(rules.Condition.ToUpper(ModMain.Cl_En) = "CONTAINS", " ", " ") & """" & rules.FieldValue & """"
                    End If
                End If
                i = i + 1
            Next

            Return Str_Search_txt
        Catch ex As Exception
            WriteLogEmail(ex.ToString())
            Return Str_Search_txt
        Finally

        End Try

    End Function


    Private Sub FetchEmails(EmailIndex As Integer)
        Try

        Catch ex As Exception
            WriteLogEmail(ex.ToString())
            WriteLogEmail("Correct Exe Is Running...!")
            Return
        End Try

    End Sub
#End Region

#Region "Fill Container table Information"

    ''' <summary>
    ''' Selects which save location, destination id and profile id fillproperty and fillcontainer
    ''' use.
    ''' </summary>
    Enum PropertyFor
        Attachment
        Email
    End Enum
    ''' <summary>
    ''' Resolves the destination folder for one saved file and adds its FILEPROPERTIES rows to
    ''' dsFile. A save location may hold a root folder id, then ♠, then a subfolder template. With a
    ''' template, the subfolder is created through CREATEFOLDERPATH and its id becomes the
    ''' destination; otherwise the root id is used once NAMEPATH confirms it exists. Any failure is
    ''' logged and rethrown to the download method.
    ''' </summary>
    Private Sub fillproperty(propertyKind As PropertyFor, msg As Chilkat.Email, Filename As String, emailfillinfid As String)
        Dim drFile As DataRow
        Try
            If propertyKind = PropertyFor.Attachment Then
                If Not IsNothing(Me.AttachmentProperty) Then
                        ' The expanded path is the root's name path from NAMEPATH followed by the
                        ' subfolder template, with the message's placeholders filled in.
                        atchSaveLocation = GetDynamicFileFolderName(Me.EmailFilling.AttachmentSaveLocation, msg)
                        If Me.EmailFilling.AttachmentSaveLocation.Contains("♠") Then
                            'Create destination folder if is not existing and contains dynamic variables.
                            Dim FolderName As String = Me.EmailFilling.AttachmentSaveLocation.ToString().Split("♠").Last().ToString() + "\"
                            ' The text before ♠ is the root folder path; its last segment is the
                            ' folder id passed to NAMEPATH.
                            Dim FolderPath As String = Me.EmailFilling.AttachmentSaveLocation.ToString().Split("♠").First().ToString()
                            Dim Rootfolderpath As String = objDBTemp.cmdExecuteScalar("SELECT DBO.NAMEPATH('" & FolderPath.Split("\").Last().ToString().Replace("'", "''") & "','N')", False)
                            ' A location that ends in ♠ with no template leaves FolderName as a
                            ' lone backslash, which means no subfolder is created.
                            If FolderName <> "\" Then
                                ' The subfolder to create is the expanded path with the root name
                                ' path and its separator cut off. For example, root name path
                                ' \Root\Mail (10 characters) and expanded path
                                ' \Root\Mail\Sender\Inbox give Sender\Inbox plus a trailing
                                ' backslash.
                                FolderName = atchSaveLocation.Substring(Rootfolderpath.Length + 1, atchSaveLocation.Length - Rootfolderpath.Length - 1) + "\"
                            Else
                                FolderName = ""
                            End If
                            ' Strips characters that Windows forbids in names while keeping
                            ' backslashes, so the subfolder levels survive.
                            FolderName = removecharacters(FolderName)

                            ' The lists are parallel. Each parameter adds one entry to Param,
                            ' ParamValue, ParamReturn, ParamDateType and ParamSize in the same
                            ' order, and ReturnValue receives the outputs of the call.
                            Dim Param As New ArrayList
                            Dim ParamValue As New ArrayList
                            Dim ParamReturn As New ArrayList
                            Dim ReturnValue As New ArrayList
                            Dim ParamDateType As New ArrayList
                            Dim ParamSize As New ArrayList

                            Param.Add("FOLDERPATH")
                            ParamValue.Add(FolderName)
                            ParamReturn.Add(1)
                            ParamDateType.Add(SqlDbType.VarChar)
                            ParamSize.Add(255)

                            Param.Add("FOLDERID")
                            Dim checkFolderId As String = objDBTemp.cmdExecuteScalar("SELECT DBO.NAMEPATH('" & FolderPath.Split("\").Last().ToString().Replace("'", "''") & "','N')", False)
                            ' NAMEPATH returning FALSE means the root folder id is unknown. The
                            ' exception thrown here is logged and rethrown by this method's Catch,
                            ' which fails the download.
                            If checkFolderId.ToUpper() = "FALSE" Then
                                'Error log: If parent folder is not exists in DV
                                WriteLogEmail("Parent folder does not exists: " & FolderPath)
                                Dim ex As New System.Exception
                                Throw ex
                            Else
                                ParamValue.Add(FolderPath.Split("\").Last().ToString())
                            End If
                            ParamReturn.Add(1)
                            ParamDateType.Add(SqlDbType.Char)
                            ParamSize.Add(10)

                            Param.Add("UID")

                            ParamValue.Add("UR0001")
                            ParamReturn.Add(1)
                            ParamDateType.Add(SqlDbType.Char)
                            ParamSize.Add(6)


                            Param.Add("FOLDERIDPATH")
                            ParamValue.Add(DBNull.Value)
                            ParamReturn.Add(2)
                            ParamDateType.Add(SqlDbType.Char)
                            ParamSize.Add(10)


                            Param.Add("PROPROPERTYIDS")
                            ParamValue.Add(DBNull.Value)
                            ParamReturn.Add(1)
                            ParamDateType.Add(SqlDbType.VarChar)
                            ParamSize.Add(10)


                            Param.Add("PROPROPERTYVALS")
                            ParamValue.Add(DBNull.Value)
                            ParamReturn.Add(1)
                            ParamDateType.Add(SqlDbType.NVarChar)
                            ParamSize.Add(10)


                            Param.Add("PROFID")
                            ParamValue.Add(DBNull.Value)
                            ParamReturn.Add(1)
                            ParamDateType.Add(SqlDbType.VarChar)
                            ParamSize.Add(6)


                            objDBTemp.storeProcedureNonQuery("CREATEFOLDERPATH", Param, ParamValue, ParamReturn, ReturnValue, ParamDateType, ParamSize)
                            ' The first output of CREATEFOLDERPATH is taken as the destination
                            ' folder id that fillcontainer and InsertFile use.
                            Atch_DestLocation = ReturnValue(0).ToString()
                        Else
                            'Error log: If parent folder is not exists in DV
                            Dim checkFolderId As String = objDBTemp.cmdExecuteScalar("SELECT DBO.NAMEPATH('" & Me.EmailFilling.AttachmentSaveLocation.ToString().Split("\").Last().ToString().Replace("'", "''") & "','N')", False)
                            If checkFolderId.ToUpper() = "FALSE" Then
                                WriteLogEmail("Parent folder does not exists: " & Me.EmailFilling.AttachmentSaveLocation)
                                Dim ex As New System.Exception
                                Throw ex
                            Else
                                ' Without a template, the configured location itself is the
                                ' destination; fillcontainer and InsertFile take its last segment
                                ' as the folder id.
                                Atch_DestLocation = Me.EmailFilling.AttachmentSaveLocation.ToString()
                            End If
                        End If


                        ' Keeps the mappings of the current filling. The comparison reads the
                        ' class field emailfillingid, while the parameter emailfillinfid carries
                        ' the same id from the download call.
                        Dim filteredp As New List(Of AttachmentProperty)
                        For Each pt As AttachmentProperty In Me.AttachmentProperty
                            If pt.EmailFillingId = emailfillingid Then 'Check for current file fields
                                filteredp.Add(pt)
                            End If
                        Next
                        For Each prop In filteredp
                            Dim PropVal() As String
                            Dim strPropValue As String = GetPropertyValue(prop.PropertyValue, msg)
                            ' GetPropertyValue ends each To or Cc address with ♠, so the split has
                            ' a trailing empty element and the loop stops at Length - 2. For
                            ' example, a♠b♠ splits into a, b and an empty element and yields two
                            ' rows. A single value goes into a two-slot array and yields one row.
                            If strPropValue.Contains("♠") Then
                                PropVal = strPropValue.Split("♠")
                            Else
                                ReDim PropVal(1)
                                PropVal(0) = strPropValue
                            End If
                            For x = 0 To PropVal.Length - 2
                                drFile = dsFile.Tables("FILEPROPERTIES").NewRow()
                                drFile("PROFILEID") = Me.EmailFilling.AttachmentProfileId
                                drFile("PROPERTYID") = prop.PropertyId
                                drFile("PROPERTYVALUE") = PropVal(x)
                                ' Rows for this file are tied to it by SFILEPATH and carry the
                                ' attachment profile id.
                                drFile("SFILEPATH") = atchSaveLocation & "\" & Filename
                                drFile("PARENTFOLDERPATH") = "\File"

                                dsFile.Tables("FILEPROPERTIES").Rows.Add(drFile)
                            Next
                        Next
                End If

            ElseIf propertyKind = PropertyFor.Email Then
                If Not IsNothing(Me.EmailProperty) Then
                        emailSaveLocation = GetDynamicFileFolderName(Me.EmailFilling.EmailBodySaveLocation, msg)
                        ' Same resolution as the attachment branch, but it uses the body location
                        ' and sets email_DestLocation.
                        If Me.EmailFilling.EmailBodySaveLocation.Contains("♠") Then
                            'Create destination folder if is not existing and contains dynamic variables.
                            Dim FolderName As String = Me.EmailFilling.EmailBodySaveLocation.ToString().Split("♠").Last().ToString() + "\"
                            Dim FolderPath As String = Me.EmailFilling.EmailBodySaveLocation.ToString().Split("♠").First().ToString()
                            Dim Rootfolderpath As String = objDBTemp.cmdExecuteScalar("SELECT DBO.NAMEPATH('" & FolderPath.Split("\").Last().ToString().Replace("'", "''") & "','N')", False)
                            If FolderName <> "\" Then
                                FolderName = emailSaveLocation.Substring(Rootfolderpath.Length + 1, emailSaveLocation.Length - Rootfolderpath.Length - 1) + "\"
                            Else
                                FolderName = ""
                            End If
                            FolderName = removecharacters(FolderName)

                            Dim Param As New ArrayList
                            Dim ParamValue As New ArrayList
                            Dim ParamReturn As New ArrayList
                            Dim ReturnValue As New ArrayList
                            Dim ParamDateType As New ArrayList
                            Dim ParamSize As New ArrayList

                            Param.Add("FOLDERPATH")
                            ParamValue.Add(FolderName)
                            ParamReturn.Add(1)
                            ParamDateType.Add(SqlDbType.VarChar)
                            ParamSize.Add(255)

                            Param.Add("FOLDERID")
                            Dim checkFolderId As String = objDBTemp.cmdExecuteScalar("SELECT DBO.NAMEPATH('" & FolderPath.Split("\").Last().ToString().Replace("'", "''") & "','N')", False)
                            If checkFolderId.ToUpper() = "FALSE" Then
                                'Error log: If parent folder is not exists in DV
                                WriteLogEmail("Parent folder does not exists: " & FolderPath)
                                Dim ex As New System.Exception
                                Throw ex
                            Else
                                ParamValue.Add(FolderPath.Split("\").Last().ToString())
                            End If
                            ParamReturn.Add(1)
                            ParamDateType.Add(SqlDbType.Char)
                            ParamSize.Add(10)

                            Param.Add("UID")

                            ParamValue.Add("UR0001")
                            ParamReturn.Add(1)
                            ParamDateType.Add(SqlDbType.Char)
                            ParamSize.Add(6)


                            Param.Add("FOLDERIDPATH")
                            ParamValue.Add(DBNull.Value)
                            ParamReturn.Add(2)
                            ParamDateType.Add(SqlDbType.Char)
                            ParamSize.Add(10)


                            Param.Add("PROPROPERTYIDS")
                            ParamValue.Add(DBNull.Value)
                            ParamReturn.Add(1)
                            ParamDateType.Add(SqlDbType.VarChar)
                            ParamSize.Add(10)


                            Param.Add("PROPROPERTYVALS")
                            ParamValue.Add(DBNull.Value)
                            ParamReturn.Add(1)
                            ParamDateType.Add(SqlDbType.NVarChar)
                            ParamSize.Add(10)


                            Param.Add("PROFID")
                            ParamValue.Add(DBNull.Value)
                            ParamReturn.Add(1)
                            ParamDateType.Add(SqlDbType.VarChar)
                            ParamSize.Add(6)


                            objDBTemp.storeProcedureNonQuery("CREATEFOLDERPATH", Param, ParamValue, ParamReturn, ReturnValue, ParamDateType, ParamSize)
                            ' Destination folder id for the saved .eml file.
                            email_DestLocation = ReturnValue(0).ToString()
                        Else
                            'Error log: If parent folder is not exists in DV
                            Dim checkFolderId As String = objDBTemp.cmdExecuteScalar("SELECT DBO.NAMEPATH('" & Me.EmailFilling.EmailBodySaveLocation.ToString().Split("\").Last().ToString().Replace("'", "''") & "','N')", False)
                            If checkFolderId.ToUpper() = "FALSE" Then
                                WriteLogEmail("Parent folder does not exists: " & Me.EmailFilling.EmailBodySaveLocation)
                                Dim ex As New System.Exception
                                Throw ex
                            Else
                                email_DestLocation = Me.EmailFilling.EmailBodySaveLocation.ToString()
                            End If
                        End If

                        Dim filteredp As New List(Of EmailProperty)
                        For Each pt As EmailProperty In Me.EmailProperty
                            If pt.EmailFillingId = emailfillingid Then 'Check for current file fields
                                filteredp.Add(pt)
                            End If
                        Next

                        For Each prop In filteredp
                            Dim bodySaveLocation As String = emailSaveLocation
                            Dim PropVal() As String
                            Dim strPropValue As String = GetPropertyValue(prop.PropertyValue, msg)
                            If strPropValue.Contains("♠") Then
                                PropVal = strPropValue.Split("♠")
                            Else
                                ReDim PropVal(1)
                                PropVal(0) = strPropValue
                            End If
                            ' Rows carry the email profile id; multi-value properties expand
                            ' exactly as in the attachment branch.
                            For x = 0 To PropVal.Length - 2
                                drFile = dsFile.Tables("FILEPROPERTIES").NewRow()
                                drFile("PROFILEID") = Me.EmailFilling.EmailProfileId
                                drFile("PROPERTYID") = prop.PropertyId
                                drFile("PROPERTYVALUE") = PropVal(x)
                                drFile("SFILEPATH") = emailSaveLocation & "\" & Filename
                                drFile("PARENTFOLDERPATH") = "\File"
                                dsFile.Tables("FILEPROPERTIES").Rows.Add(drFile)
                            Next
                        Next

                End If
            End If

        Catch ex As Exception
            WriteLogEmail(ex.ToString())
            WriteLogEmail("Correct Exe Is Running...!")
            ' Rethrowing makes the download method's Catch count the file as failed instead of
            ' importing it without a destination.
            Throw ex
        End Try


    End Sub

    ''' <summary>
    ''' Adds the single CONTAINER row that InsertFile imports. The row holds the local file's size
    ''' and name, the destination folder id and path chosen by propertyKind, the profile id, the
    ''' message's LocalDate as the created and modified date, and an OCR flag. Errors are logged and
    ''' swallowed, leaving CONTAINER empty, so InsertFile fails on the missing row.
    ''' </summary>
    Private Sub fillcontainer(propertyKind As PropertyFor, Filepath As String, msg As Chilkat.Email)
        Try
            Dim drFile As DataRow = dsFile.Tables("CONTAINER").NewRow()
            drFile("FILESIZE") = FileLen(Filepath)
            drFile("PARENTFOLDERPATH") = "\File"
            drFile("PARENTFOLDERIDPATH") = "\File"
            drFile("FILEID") = ""
            drFile("FILENAME") = Path.GetFileName(Filepath)
            ' The folder id is the last segment of the destination that fillproperty resolved.
            drFile("FOLDERID") = Path.GetFileName(IIf(propertyKind = PropertyFor.Attachment, Atch_DestLocation, email_DestLocation))
            drFile("VERSIONNOTE") = "Original File"
            drFile("SFILEPATH") = Filepath
            drFile("DESTINATIONFILEPATH") = IIf(propertyKind = PropertyFor.Attachment, Atch_DestLocation, email_DestLocation)
            drFile("FILEFOLDER") = "DF"
            drFile("SECTIONID") = String.Empty
            drFile("FILEDESC") = String.Empty

            drFile("PROFID") = IIf(propertyKind = PropertyFor.Attachment, Me.EmailFilling.AttachmentProfileId, Me.EmailFilling.EmailProfileId)
            Dim int As Integer = 0
            drFile("THUMBNAIL") = DBNull.Value
            drFile("PAGECOUNT") = int
            drFile("FILECREATEDDATE") = msg.LocalDate
            drFile("FILEMODIFIEDDATE") = msg.LocalDate
            drFile("FILEACCESSEDDATE") = DBNull.Value
            ' Files ending in PDF get OCR.Import (3) and anything else gets NotdoOCRImport (2).
            ' Upper-casing with the en-US culture makes pdf and PDF match.
            drFile("OCR_FLAG") = IIf(Filepath.ToString().ToUpper(Cl_En).EndsWith("PDF"), OCR.Import, OCR.NotdoOCRImport)

            dsFile.Tables("CONTAINER").Rows.Add(drFile)
            ' AcceptChanges marks the row as unchanged; InsertFile reads the row by position, not
            ' by row state.
            dsFile.Tables("CONTAINER").AcceptChanges()
        Catch ex As Exception
            WriteLogEmail(ex.ToString())
        End Try
    End Sub
#End Region


#Region "Capture Properties"

    ''' <summary>
    ''' Maps a property mapping's value to message data. The listed placeholders return addresses,
    ''' names, the subject or the received date. Any other text is returned as given, so fixed
    ''' values pass through. Errors are logged and give Nothing.
    ''' </summary>
    Private Function GetPropertyValue(ReferenceValue As String, msg As Chilkat.Email) As String
        Try
            If String.IsNullOrEmpty(ReferenceValue) Then
                Return String.Empty
            Else
                Dim tempreferencevalue As String = ReferenceValue.Trim()

                Select Case tempreferencevalue
                    Case "<<To>>"
                        Dim strtoaddr As String = String.Empty
                        ' Each address is followed by ♠, the separator fillproperty splits on.
                        ' Addresses a and b give a♠b♠, which becomes two property rows.
                        If msg.NumTo > 0 Then
                            For i As Integer = 0 To msg.NumTo - 1
                                strtoaddr = strtoaddr & msg.GetToAddr(i) & "♠"
                                ' The text is capped at 250 characters. A cut inside an address
                                ' drops its trailing ♠, so fillproperty discards that partial
                                ' piece as the element after the last separator.
                                If Len(strtoaddr) > 250 Then
                                    strtoaddr = strtoaddr.ToString().Substring(0, 250)

                                End If
                            Next
                            strtoaddr = IIf(strtoaddr.EndsWith(","), strtoaddr.Substring(0, strtoaddr.Length - 1), strtoaddr)
                        End If
                        Return strtoaddr
                    Case "<<From Email>>"
                        Return msg.FromAddress
                    Case "<<From Name>>"
                        Return msg.FromName

                    Case "<<Cc>>"

                        Dim strtoaddr As String = String.Empty
                        If msg.NumCC > 0 Then
                            For i As Integer = 0 To msg.NumCC - 1
                                strtoaddr = strtoaddr & msg.GetCcAddr(i) & "♠"
                                If Len(strtoaddr) > 250 Then
                                    strtoaddr = strtoaddr.ToString().Substring(0, 250)

                                End If

                            Next
                            strtoaddr = IIf(strtoaddr.EndsWith(","), strtoaddr.Substring(0, strtoaddr.Length - 1), strtoaddr)

                        End If
                        Return strtoaddr
                    Case "<<Subject>>"
                        Return msg.Subject
                    Case "<<Receive Date>>"
                        ' The date string is reformatted through String_to_Date.
                        Return String_to_Date(msg.LocalDateStr)
                    Case Else
                        Return ReferenceValue
                End Select
            End If

        Catch ex As Exception
            WriteLogEmail(ex.ToString())
            Return Nothing
        End Try
    End Function
#End Region

#Region "Insert File"
    ''' <summary>
    ''' Imports the first CONTAINER row of dsFile through the NEWFILE procedure. All FILEPROPERTIES
    ''' rows are sent as its property ids and values, and the first DESTINATIONFOLDER row supplies
    ''' the security and audit ids. Returns True after an import or when the row is skipped, and
    ''' False when the local file is missing or any step throws.
    ''' </summary>
    Private Function InsertFile() As Boolean
        Dim recordIndex As Integer = 0
        Dim colParam As ArrayList
        Dim colParamValues As ArrayList
        Dim colReturnValues As ArrayList
        Dim colOutputValues As ArrayList
        Dim colReturnValueType As ArrayList
        Dim colReturnValueSize As ArrayList
        Dim checkFilesize As Boolean = True
        'Create Collection for Bulk Insert
        Dim frmFile As ArrayList = New ArrayList()
        Try

            checkFilesize = True

            ' A row with no file name, or with FILEFOLDER set to EF, is not imported and still
            ' reports success. fillcontainer writes DF, so downloaded files pass this test.
            If dsFile.Tables("CONTAINER").Rows(recordIndex)("FILENAME") <> "" AndAlso dsFile.Tables("CONTAINER").Rows(recordIndex)("FILEFOLDER") <> "EF" Then
                If checkFilesize Then
                    ' The downloaded file must still exist locally, because its bytes and
                    ' thumbnail are read from it.
                    If Not IsFileFolderPhysicallyExist(dsFile.Tables("CONTAINER").Rows(recordIndex)("SFILEPATH").ToString()) Then
                        'If file is not physically exist
                        frmFile.Add(dsFile.Tables("CONTAINER").Rows(recordIndex)("SFILEPATH").ToString())
                        Return False
                    End If
                End If
                If Not checkFilesize Then
                    If Not IsFileFolderExist(dsFile.Tables("CONTAINER").Rows(recordIndex)("FILEID").ToString()) Then

                        frmFile.Add(dsFile.Tables("CONTAINER").Rows(recordIndex)("SFILEPATH").ToString())
                        'Find out Parents of file directory path
                        Dim strFiletree() As String = ((Path.GetDirectoryName(dsFile.Tables("CONTAINER").Rows(recordIndex)("SFILEPATH").ToString()) & "\" & Path.GetFileNameWithoutExtension(dsFile.Tables("CONTAINER").Rows(recordIndex)("SFILEPATH").ToString()))).Split("\")

                        For Each eachfolder As String In strFiletree
                            If Not frmFile.Contains(eachfolder) Then
                                frmFile.Add(eachfolder)
                            End If

                        Next
                        Return False
                    End If
                End If

                'Fil the variables to insert
                Dim strSFILEPATH As String = dsFile.Tables("CONTAINER").Rows(recordIndex)("SFILEPATH").ToString()
                Dim drFileProperty As DataRow()
                ' Every property row in dsFile goes with this file. That holds because each
                ' download builds a fresh dsFile for one file.
                drFileProperty = dsFile.Tables("FILEPROPERTIES").Select()
                Dim strDESTINATIONFILEPATH As String = dsFile.Tables("CONTAINER").Rows(recordIndex)("DESTINATIONFILEPATH").ToString()
                Dim FileId As String = String.Empty
                colParam = New ArrayList
                colParamValues = New ArrayList
                colReturnValues = New ArrayList
                colOutputValues = New ArrayList
                colReturnValueType = New ArrayList
                colReturnValueSize = New ArrayList

                'Starts Bulk Insert
                colParam.Add("OPERATION")
                ' Parameters are appended in the order NEWFILE is called with. Each one adds one
                ' entry to the name, value, direction, type and size lists, so a skipped value
                ' entry shifts every later parameter.
                If checkFilesize Then
                    colParamValues.Add("IMPORT")
                End If
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.VarChar)
                colReturnValueSize.Add(10)


                colParam.Add("FILE_STATUS")
                colParamValues.Add("NEWFILE")
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.VarChar)
                colReturnValueSize.Add(10)

                colParam.Add("SRCFLID")
                colParamValues.Add(DBNull.Value)
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.Char)
                colReturnValueSize.Add(15)

                colParam.Add("FID")
                ' FID is the last segment of the destination, which is the folder id; a
                ' destination without a backslash is used whole.
                If InStr(strDESTINATIONFILEPATH, "\") <> 0 Then
                    colParamValues.Add(strDESTINATIONFILEPATH.Substring(strDESTINATIONFILEPATH.ToString().LastIndexOf("\") + 1))
                Else
                    colParamValues.Add(strDESTINATIONFILEPATH)
                End If

                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.Char)
                colReturnValueSize.Add(10)

                colParam.Add("FNAME")
                colParamValues.Add(dsFile.Tables("CONTAINER").Rows(recordIndex)("FILENAME"))
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.NVarChar)
                colReturnValueSize.Add(255)

                colParam.Add("FDESC")
                Dim FilenameWithoutDate As String = String.Empty
                colParamValues.Add(dsFile.Tables("CONTAINER").Rows(recordIndex)("FILEDESC"))
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.NVarChar)
                colReturnValueSize.Add(500)

                colParam.Add("FSIZE")
                colParamValues.Add(dsFile.Tables("CONTAINER").Rows(recordIndex)("FILESIZE"))
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.Float)
                colReturnValueSize.Add(8)

                colParam.Add("UID")
                colParamValues.Add("UR0001")
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.Char)
                colReturnValueSize.Add(6)

                colParam.Add("VERNOTE")
                colParamValues.Add(dsFile.Tables("CONTAINER").Rows(recordIndex)("VERSIONNOTE"))
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.NVarChar)
                colReturnValueSize.Add(255)

                colParam.Add("THUMBNAIL")

                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.VarBinary)
                Dim thumbBytesSize As Double
                Dim intPageCount2 As Integer = 0
                ' A 170 by 220 thumbnail is built from the local file, and intPageCount2 receives
                ' the page count that is sent as PAGECOUNT below.
                If checkFilesize Then
                    'Create the thumbnail from the downloaded file
                    Dim thumbBytes() As Byte = CreateThumbnailNew(dsFile.Tables("CONTAINER").Rows(recordIndex)("SFILEPATH").ToString(), 170, 220, intPageCount2)
                    If Not thumbBytes Is Nothing Then
                        colParamValues.Add(thumbBytes)
                        If Not IsDBNull(thumbBytes) Then
                            thumbBytesSize = thumbBytes.Length
                        Else
                            thumbBytesSize = 0
                        End If
                    Else
                        colParamValues.Add(DBNull.Value)
                        thumbBytesSize = 0
                    End If
                Else
                    colParamValues.Add(dsFile.Tables("CONTAINER").Rows(recordIndex)("THUMBNAIL"))
                    If Not dsFile.Tables("CONTAINER").Rows(recordIndex)("THUMBNAIL") Is DBNull.Value Then
                        thumbBytesSize = DirectCast(dsFile.Tables("CONTAINER").Rows(recordIndex)("THUMBNAIL"), Byte()).Length
                    Else
                        thumbBytesSize = 0
                    End If
                End If
                ' The size entry for THUMBNAIL is the byte count of the thumbnail, or 0 when none
                ' was made.
                colReturnValueSize.Add(thumbBytesSize)

                colParam.Add("NOTES")
                colParamValues.Add(dsFile.Tables("CONTAINER").Rows(recordIndex)("NOTES"))
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.NVarChar)
                If IsDBNull(dsFile.Tables("CONTAINER").Rows(recordIndex)("NOTES")) Then
                    colReturnValueSize.Add(0)
                Else
                    colReturnValueSize.Add(dsFile.Tables("CONTAINER").Rows(recordIndex)("NOTES").ToString().Length)
                End If

                colParam.Add("LINKTO")
                colParamValues.Add(dsFile.Tables("CONTAINER").Rows(recordIndex)("LINKTO"))
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.Char)
                colReturnValueSize.Add(10)

                colParam.Add("PAGECOUNT")
                If checkFilesize Then
                    colParamValues.Add(intPageCount2)
                Else
                    colParamValues.Add(IIf(IsDBNull(dsFile.Tables("CONTAINER").Rows(recordIndex)("PAGECOUNT")), 0, dsFile.Tables("CONTAINER").Rows(recordIndex)("PAGECOUNT")))
                End If

                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.Int)
                colReturnValueSize.Add(4)

                colParam.Add("OCRFLAG")
                colParamValues.Add(dsFile.Tables("CONTAINER").Rows(recordIndex)("OCR_FLAG"))
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.SmallInt)
                colReturnValueSize.Add(2)

                colParam.Add("SECTIONID")
                colParamValues.Add(dsFile.Tables("CONTAINER").Rows(recordIndex)("SECTIONID"))
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.Char)
                colReturnValueSize.Add(10)

                colParam.Add("SEID")
                ' The security and audit ids come from the first DESTINATIONFOLDER row. Both
                ' callers load that table and check that it has rows before calling.
                colParamValues.Add(dsFile.Tables("DESTINATIONFOLDER").Rows(0)("SECURITYID").ToString())
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.Char)
                colReturnValueSize.Add(10)

                colParam.Add("ATID")

                If checkFilesize Then
                    ' Folders that inherit auditing pass their own AUDITID; otherwise a fixed
                    ' audit id is sent.
                    If dsFile.Tables("DESTINATIONFOLDER").Rows(0)("AUDITINHERIT") Then
                        colParamValues.Add(dsFile.Tables("DESTINATIONFOLDER").Rows(0)("AUDITID").ToString())
                    Else
                        colParamValues.Add("AT00000001")
                    End If
                End If
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.Char)
                colReturnValueSize.Add(10)

                colParam.Add("USERPROFILEDECISION")
                colParamValues.Add("1")
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.Char)
                colReturnValueSize.Add(10)

                colParam.Add("PROFILEID")
                colParamValues.Add(dsFile.Tables("CONTAINER").Rows(recordIndex)("PROFID"))
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.Char)
                colReturnValueSize.Add(6)

                colParam.Add("PROPERTYIDS")
                ' Property ids are sent as one comma-terminated list: ids 3 and 7 give 3,7, with a
                ' trailing comma.
                If drFileProperty.Count > 0 Then
                    Dim propertyIds As String = String.Empty
                    For Each dr As DataRow In drFileProperty
                        propertyIds += dr.Item("PROPERTYID") & ","
                    Next
                    colParamValues.Add(propertyIds)
                Else
                    colParamValues.Add(DBNull.Value)
                End If
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.VarChar)
                colReturnValueSize.Add(1000)

                colParam.Add("PROPERTYVALS")
                If drFileProperty.Count > 0 Then
                    Dim PropertyValues As String = String.Empty
                    Dim Checkpropvalue As String = String.Empty
                    For Each dr As DataRow In drFileProperty
                        ' Values are trimmed and ♠-terminated, in the same order as the ids; two
                        ' values x and empty give x♠♠.
                        PropertyValues += dr.Item("PROPERTYVALUE").ToString().Trim() & "♠"
                        Checkpropvalue += "♠"
                    Next
                    ' When every value is blank, the joined text consists of separators only, for
                    ' example ♠♠ for two rows, and DBNull is sent instead.
                    If Checkpropvalue = PropertyValues Then
                        colParamValues.Add(DBNull.Value)
                    Else
                        colParamValues.Add(PropertyValues)
                    End If

                Else
                    colParamValues.Add(DBNull.Value)
                End If
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.NVarChar)
                colReturnValueSize.Add(1000)
                'End Property parameters 

                If checkFilesize Then
                    colParam.Add("CREATEDDATE")
                    colParamValues.Add(dsFile.Tables("CONTAINER").Rows(recordIndex)("FILECREATEDDATE"))
                    colReturnValues.Add(1)
                    colReturnValueType.Add(SqlDbType.DateTime)
                    colReturnValueSize.Add(8)

                    colParam.Add("MODIFIEDDATE")
                    colParamValues.Add(dsFile.Tables("CONTAINER").Rows(recordIndex)("FILEMODIFIEDDATE"))
                    colReturnValues.Add(1)
                    colReturnValueType.Add(SqlDbType.DateTime)
                    colReturnValueSize.Add(8)

                    colParam.Add("ACCESSEDDATE")
                    colParamValues.Add(dsFile.Tables("CONTAINER").Rows(recordIndex)("FILEACCESSEDDATE"))
                    colReturnValues.Add(1)
                    colReturnValueType.Add(SqlDbType.DateTime)
                    colReturnValueSize.Add(8)
                End If

                ' FILEID is the output parameter; its value comes back as the first entry of
                ' colOutputValues.
                colParam.Add("FILEID")
                colParamValues.Add(DBNull.Value)
                colReturnValues.Add(3)
                colReturnValueType.Add(SqlDbType.Char)
                colReturnValueSize.Add(10)

                ' The whole file is read into memory and its length is passed as the DOCUMENT
                ' size. A read failure throws into the Catch, which returns False.
                Dim bytes As Byte() = GetBytesFromFile(dsFile.Tables("CONTAINER").Rows(recordIndex)("SFILEPATH"))

                colParam.Add("DOCUMENT")
                colParamValues.Add(bytes)
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.VarBinary)
                Dim lngBytes As Int64
                If Not bytes Is Nothing Then lngBytes = bytes.Length Else lngBytes = 0
                colReturnValueSize.Add(lngBytes)


                colParam.Add("DOCUMENTTYPE")
                colParamValues.Add("0")
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.Char)
                colReturnValueSize.Add(1)

                colParam.Add("BASEDATE")
                colParamValues.Add(DBNull.Value)
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.DateTime)
                colReturnValueSize.Add(8)

                colParam.Add("DISPOSITIONDATE")
                colParamValues.Add(DBNull.Value)
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.DateTime)
                colReturnValueSize.Add(8)

                colParam.Add("SERIESID")
                colParamValues.Add(DBNull.Value)
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.Char)
                colReturnValueSize.Add(10)

                'Cutomefield param Added
                colParam.Add("CUSTFIELDIDS")
                colParamValues.Add(DBNull.Value)
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.VarChar)
                colReturnValueSize.Add(0)

                colParam.Add("CUSTFIElDVALUES")
                colParamValues.Add(DBNull.Value)
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.NVarChar)
                colReturnValueSize.Add(0)

                colParam.Add("HOLDTYPE")
                colParamValues.Add(DBNull.Value)
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.VarChar)
                colReturnValueSize.Add(0)

                colParam.Add("HOLDREASON")
                colParamValues.Add(DBNull.Value)
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.NVarChar)
                colReturnValueSize.Add(0)

                colParam.Add("VOLUME")
                colParamValues.Add(DBNull.Value)
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.Float)
                colReturnValueSize.Add(0)

                colParam.Add("FLAGID")
                colParamValues.Add(DBNull.Value)
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.Int)
                colReturnValueSize.Add(0)

                colParam.Add("WFID")
                colParamValues.Add(DBNull.Value)
                colReturnValues.Add(1)
                colReturnValueType.Add(SqlDbType.Int)
                colReturnValueSize.Add(0)

                objDBTemp.storeProcedureNonQuery("NEWFILE", colParam, colParamValues, colReturnValues, colOutputValues, colReturnValueType, colReturnValueSize)
                ' The new file id is logged together with the file name.
                FileId = colOutputValues(0).ToString()

                WriteLogEmail("Imported FileName: " & dsFile.Tables("CONTAINER").Rows(recordIndex)("FILENAME") & " & FileID: " & FileId)

                colParam.Clear()
                colParamValues.Clear()
                colReturnValues.Clear()
                colOutputValues.Clear()
                colReturnValueType.Clear()
                colReturnValueSize.Clear()
                Return True

            Else
                Return True
            End If

        Catch ex As Exception
            WriteLogEmail(ex.ToString())
            Return False
        End Try
    End Function
#End Region

#Region "Check File Folder Physically Exist or Not"
    ''' <summary>
    ''' Returns True when the path names an existing directory or file. A Nothing path throws on
    ''' ToString, and the Catch logs it and reports False.
    ''' </summary>
    Public Function IsFileFolderPhysicallyExist(ByVal strPath As String) As Boolean
        Try
            If strPath.ToString() Is Nothing Then
                Return True
            Else
                If Directory.Exists(strPath) Then
                    Return True
                ElseIf File.Exists(strPath) Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            WriteLogEmail(ex.ToString())
            Return False
        End Try
    End Function

#End Region


#Region "Check if file/folder exist or not"
    ''' <summary>
    ''' Asks a database function whether a file or folder id exists; a result of T means yes. The id
    ''' is embedded with single quotes doubled, and errors are rethrown after logging.
    ''' </summary>
    Public Function IsFileFolderExist(ByVal strFileID As String) As Boolean
        Try
            If objDBTemp.cmdExecuteScalar("SELECT DBO.ISFILEFOLDEREXIST('" & Replace(strFileID, "'", "''") & "')") = "T" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLogEmail(ex.ToString())
            Throw ex
        End Try
    End Function

#End Region
#Region "Create Thumbnail"
    ''' <summary>
    ''' Renders a PNG thumbnail of the requested page of a file the viewer can open. PDFs use the
    ''' page thumbnail of intCurrPage and report their page count. Other images use a high-quality
    ''' thumbnail and report the TIFF page count, or 1 for other formats. Unsupported extensions,
    ''' failed loads and logged exceptions all give Nothing.
    ''' </summary>
    Public Function CreateThumbnailNew(ByVal fpath As String, ByVal WT As Integer, ByVal HT As Integer, Optional ByRef intPageCount As Integer = 0, Optional ByVal intCurrPage As Integer = 1) As Byte()

        Dim GdPictureImaging As New GdPicture10.GdPictureImaging
        Dim GdPicturePDF As New GdPicture10.GdPicturePDF
        Dim ImageId As Integer
        Dim pdfPageID As Integer
        Dim Outimage As System.Drawing.Bitmap
        Dim Stream As New MemoryStream()
        Dim outbyte() As Byte
        Try
            If CanOpenbyGDPictureViewer(Path.GetExtension(fpath)) Then
                Dim regNum10 As New LicenseManager
                regNum10.RegisterKEY("YOUR_GDPICTURE_LICENSE_KEY")
                GdPictureImaging.SetLicenseNumber("YOUR_GDPICTURE_LICENSE_KEY")
                GdPicturePDF.SetLicenseNumber("YOUR_GDPICTURE_LICENSE_KEY")
                Dim AtchFormat As GdPicture10.DocumentFormat
                AtchFormat = CType(GdPictureImaging.GetDocumentFormatFromFile(fpath), GdPicture10.DocumentFormat)

                If AtchFormat = DocumentFormat.DocumentFormatPDF Then
                    GdPicturePDF.LoadFromFile(fpath, True)
                    GdPicturePDF.SelectPage(intCurrPage) 'intcurrentpage is used for which page thumbnail has to be create by default it is set to first page
                    pdfPageID = GdPicturePDF.GetPageThumbnail(WT, HT, Color.Transparent)

                    If pdfPageID <> 0 Then
                        Outimage = New System.Drawing.Bitmap(GdPictureImaging.GetBitmapFromGdPictureImage(pdfPageID))
                        Outimage.Save(Stream, System.Drawing.Imaging.ImageFormat.Png)
                        ' The array is sized to the stream length, so it holds exactly the PNG
                        ' bytes.
                        ReDim outbyte(CInt(Stream.Length) - 1)
                        Stream.Position = 0
                        Stream.Read(outbyte, 0, CInt(Stream.Length))
                        Stream.Close()
                        Stream.Dispose()
                        Outimage.Dispose()
                        intPageCount = GdPicturePDF.GetPageCount()
                    End If
                    GdPictureImaging.ReleaseGdPictureImage(pdfPageID)
                    GdPicturePDF.CloseDocument()
                Else
                    ' Non-PDF files are loaded as a GdPicture image; an id of 0 means the load
                    ' failed, and no thumbnail is made.
                    ImageId = GdPictureImaging.CreateGdPictureImageFromFile(fpath)

                    If ImageId <> 0 Then
                        pdfPageID = GdPictureImaging.CreateThumbnailHQ(ImageId, CInt(WT), CInt(HT), Color.Transparent)


                    End If

                    If pdfPageID <> 0 Then

                        Outimage = New System.Drawing.Bitmap(GdPictureImaging.GetBitmapFromGdPictureImage(pdfPageID))
                        Outimage.Save(Stream, System.Drawing.Imaging.ImageFormat.Png)
                        ReDim outbyte(CInt(Stream.Length) - 1)
                        Stream.Position = 0
                        Stream.Read(outbyte, 0, CInt(Stream.Length))
                        Stream.Close()
                        Stream.Dispose()
                        Outimage.Dispose()
                        ' The page count comes from the TIFF image for .tif and .tiff names; other
                        ' images count as one page.
                        If fpath.ToUpper(Cl_En).EndsWith("TIFF") OrElse fpath.ToUpper(Cl_En).EndsWith("TIF") Then
                            intPageCount = GdPictureImaging.TiffGetPageCount(ImageId)
                        Else
                            intPageCount = 1
                        End If

                    End If
                    GdPictureImaging.ReleaseGdPictureImage(pdfPageID)
                    GdPictureImaging.ReleaseGdPictureImage(ImageId)
                    GdPicturePDF.CloseDocument()
                End If
            End If
            ' outbyte is still Nothing when the extension is unsupported or no thumbnail id was
            ' produced.
            Return outbyte
        Catch ex As Exception
            WriteLogEmail(ex.ToString())
        End Try
    End Function
#End Region

#Region "Convert File To Bytes"
    ''' <summary>
    ''' Reads the whole file into a byte array. File.OpenRead sits before the Try, so a missing file
    ''' throws straight to the caller, and InsertFile's Catch turns that into False.
    ''' </summary>
    Public Function GetBytesFromFile(ByVal fullFilePath As String) As Byte()

        Dim fs As FileStream = File.OpenRead(fullFilePath)
        Try
            Dim bytes(fs.Length - 1) As Byte
            fs.Read(bytes, 0, Convert.ToInt64(fs.Length))
            fs.Close()
            Return bytes
        Finally
            fs.Close()
        End Try

    End Function
#End Region


#Region "Download Attachment"
    ''' <summary>
    ''' Saves, imports and removes each attachment that passes the filling's filter. For each one, a
    ''' file name is built from AttachmentFileName, and the attachment is saved under it in the
    ''' staging folder. dsFile is then rebuilt with the destination folder, properties and container
    ''' row, and InsertFile imports it. Returns True when there are no attachments or none failed,
    ''' and False when any attachment failed or a destination folder is missing.
    ''' </summary>
    Private Function DownloadAttachment(msg As Chilkat.Email, emailfillingid As String) As Boolean
        Dim strattname As String
        Try


            If msg.NumAttachments > 0 Then
                Dim boolStatusbind As New ArrayList
                For i As Integer = 0 To msg.NumAttachments - 1
                    Dim blnAttachdown As Boolean = True

                    ' The filter applies only when type, condition and value are all set;
                    ' otherwise every attachment is taken.
                    If Not String.IsNullOrEmpty(Me.EmailFilling.AttachmentType) And Not String.IsNullOrEmpty(Me.EmailFilling.AttachmentCondition) And Not String.IsNullOrEmpty(Me.EmailFilling.AttachmentValue) Then
                        ' Case-insensitive name filter: Is needs the whole file name to equal the
                        ' value, and any other condition needs the name to contain the value.
                        If Me.EmailFilling.AttachmentType.Trim() = "Name" Then
                            blnAttachdown = IIf(Me.EmailFilling.AttachmentCondition = "Is", IIf(msg.GetAttachmentFilename(i).ToUpper() = Me.EmailFilling.AttachmentValue.ToUpper(), True, False), IIf(msg.GetAttachmentFilename(i).ToUpper().Contains(Me.EmailFilling.AttachmentValue.ToUpper()), True, False))
                        ElseIf Me.EmailFilling.AttachmentType.Trim() = "File Extension" Then
                            ' Extension filter: Is checks that the file name ends with the value,
                            ' so value pdf takes a.PDF. Other conditions check that the extension
                            ' contains the value.
                            blnAttachdown = IIf(Me.EmailFilling.AttachmentCondition = "Is", IIf(msg.GetAttachmentFilename(i).ToUpper().EndsWith(Me.EmailFilling.AttachmentValue.ToUpper()), True, False), IIf(Path.GetExtension(msg.GetAttachmentFilename(i)).ToUpper().Contains(Me.EmailFilling.AttachmentValue.ToUpper()), True, False))
                        End If
                    End If


                    If blnAttachdown Then
                        Dim strprevName As String = msg.GetAttachmentFilename(i)

                        Try


                            Dim strattfileName As String = Me.EmailFilling.AttachmentFileName

                            Dim tag1length = (Me.EmailFilling.EmailFileName.Length)

                            ' The name template is split on <. A token written as <<Subject>>
                            ' therefore produces an empty piece, followed by Subject>> and any
                            ' literal text after the closing brackets.
                            Dim filenameArray = strattfileName.Split("<")


                            For csi = 0 To filenameArray.Count() - 1

                                If csi = 0 Then
                                    strattname = filenameArray(csi)
                                Else
                                    If filenameArray(csi) <> "" Then
                                        ' Text after the last > is a literal suffix. The token is
                                        ' everything before the final > minus one more character,
                                        ' which drops the first > of >>. For example, template
                                        ' Inv_<<Subject>>_<<YYYY>> yields Inv_, the subject, _ and
                                        ' the four-digit year.
                                        Dim valueofeach = filenameArray(csi).Split(">").Last()
                                        Dim escapevalwhile = filenameArray(csi).Substring(0, filenameArray(csi).LastIndexOf(">") - 1)
                                        Select Case escapevalwhile
                                            Case "From Name" 'Done
                                                strattname += IIf(String.IsNullOrEmpty(msg.FromName.ToString()), "No From Name", msg.FromName.ToString())
                                            Case "From Email"
                                                strattname += msg.FromAddress.ToString()
                                            Case "To" 'Done
                                                For ico As Integer = 0 To msg.NumTo - 1
                                                    If ico = 0 Then
                                                        strattname += msg.GetToAddr(ico).ToString() 'Done
                                                    Else
                                                        strattname = strattname & "," & msg.GetToAddr(ico).ToString() 'Done
                                                    End If
                                                Next
                                            Case "CC" 'Done
                                                For co As Integer = 0 To msg.NumCC - 1
                                                    If co = 0 Then
                                                        strattname += IIf(String.IsNullOrEmpty(msg.GetCcAddr(co).ToString()), "No CC", msg.GetCcAddr(co).ToString()) 'Done
                                                    Else
                                                        strattname += "," & IIf(String.IsNullOrEmpty(msg.GetCcAddr(co).ToString()), "No CC", msg.GetCcAddr(co).ToString()) 'Done
                                                    End If


                                                Next
                                                ' With no Cc addresses the name gets the text No CC,
                                                ' so the token still produces something.
                                                If msg.NumCC = 0 Then
                                                    strattname += "No CC"
                                                End If

                                            Case "Subject" 'Done

                                                strattname += IIf(String.IsNullOrEmpty(msg.Subject.ToString()), "No subject", msg.Subject.ToString()) '"Done

                                            Case "Received" 'Done
                                                strattname += msg.EmailDate.ToString()
                                            Case "DDMMYYYY"
                                                strattname += DateAndTime.Now.ToString("ddMMyyyy")
                                            Case "MMDDYYYY"
                                                strattname += DateAndTime.Now.ToString("MMddyyyy")

                                            Case "YYYYMMDD"
                                                strattname += DateAndTime.Now.ToString("yyyyMMdd")
                                            Case "DD"
                                                strattname += DateAndTime.Now.ToString("dd")
                                            Case "DDD"
                                                strattname += DateAndTime.Now.ToString("ddd")
                                            Case "MM"
                                                strattname += DateAndTime.Now.ToString("MM")
                                            Case "MMM"
                                                strattname += DateAndTime.Now.ToString("MMM")
                                            Case "YY"
                                                strattname += DateAndTime.Now.ToString("yy")
                                            Case "YYYY"
                                                strattname += DateAndTime.Now.ToString("yyyy")
                                            Case "HHmmss"  '"Done
                                                strattname += DateAndTime.Now.ToString("HHmmss")
                                            Case "hhmmsstt"  '"Done
                                                strattname += DateAndTime.Now.ToString("hhmmsstt")

                                            Case "HH"  '"Done
                                                strattname += DateAndTime.Now.ToString("HH")
                                            Case "hh"  '"Done
                                                strattname += DateAndTime.Now.ToString("hh")

                                            Case "mm"  '"Done
                                                strattname += DateAndTime.Now.ToString("mm")
                                            Case "ss"  '"Done
                                                strattname += DateAndTime.Now.ToString("ss")

                                            Case "tt" 'Done
                                                strattname += DateAndTime.Now.ToString("tt")

                                            ' Inserts the original attachment name without its
                                            ' extension; the extension is appended once, after the
                                            ' loop.
                                            Case "Attachment Name" 'Done
                                                strattname += Path.GetFileNameWithoutExtension(msg.GetAttachmentFilename(i))

                                        End Select
                                        strattname = strattname & valueofeach
                                        ' Names longer than 256 characters are cut to their first
                                        ' 200.
                                        If strattname.Length > 256 Then
                                            strattname = strattname.Substring(0, 200)
                                        End If
                                    End If

                                End If
                            Next


                            strattname = strattname & Path.GetExtension(msg.GetAttachmentFilename(i))
                            ' RemoveSpecialChars is applied to the whole name, extension included,
                            ' before it is used as a file name.
                            strattname = RemoveSpecialChars(strattname)

                            Dim fileNamewithlocation As String = attachmentdownloadpath & "\" & strattname

                            ' The attachment is renamed only for saving, so SaveAttachedFile
                            ' writes it under the generated name in the staging folder. The
                            ' original name is put back before the properties are read, and again
                            ' in Finally.
                            If msg.SetAttachmentFilename(i, strattname) Then
                                If msg.SaveAttachedFile(i, attachmentdownloadpath) Then
                                    ' A fresh schema dataset for each attachment keeps InsertFile
                                    ' from seeing the rows of a previous attachment.
                                    dsFile = Schema_dataset(objDBTemp)

                                    If Me.EmailFilling.AttachmentSaveLocation.ToString().Contains("♠") Then
                                        ' The destination folder row is looked up by the id before
                                        ' ♠, or by the last segment of a plain location.
                                        objDBTemp.cmdDataset("SELECT FOLDERID,SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" & Replace(Path.GetFileName(Me.EmailFilling.AttachmentSaveLocation.ToString().Split("♠").First().ToString()), "'", "''") & "'", dsFile, "DESTINATIONFOLDER")
                                    Else
                                        objDBTemp.cmdDataset("SELECT FOLDERID,SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" & Replace(Path.GetFileName(Me.EmailFilling.AttachmentSaveLocation), "'", "''") & "'", dsFile, "DESTINATIONFOLDER")

                                    End If

                                    msg.SetAttachmentFilename(i, strprevName)
                                    fillproperty(PropertyFor.Attachment, msg, strattname, emailfillingid)
                                    fillcontainer(PropertyFor.Attachment, fileNamewithlocation, msg)
                                    ' No DESTINATIONFOLDER row means the configured folder is
                                    ' gone. The local copy is deleted, the result is marked
                                    ' failed, and the remaining attachments are not tried.
                                    If dsFile.Tables("DESTINATIONFOLDER").Rows.Count > 0 Then
                                        dvattachmentpathexist = True

                                        If Not InsertFile() Then
                                            boolStatusbind.Add(False)
                                        Else
                                            ' The staging copy is deleted only after a successful
                                            ' import; a failed import leaves it in the staging
                                            ' folder.
                                            System.IO.File.Delete(fileNamewithlocation)
                                            boolStatusbind.Add(True)
                                        End If
                                    Else
                                        dvattachmentpathexist = False
                                        System.IO.File.Delete(fileNamewithlocation)
                                        boolStatusbind.Add(False)
                                        Exit For
                                    End If

                                End If

                            End If
                        Catch exc As Exception
                            WriteLogEmail(exc.ToString())
                            boolStatusbind.Add(False)
                        Finally
                            ' Restores the original name even when saving or importing threw, so
                            ' later template tokens and the retry see the original name.
                            msg.SetAttachmentFilename(i, strprevName)
                        End Try
                    End If
                Next
                ' Any recorded False fails the whole message; when the body download also failed,
                ' this triggers the retry in the fetch loop.
                If boolStatusbind.Contains(False) Then
                    Return False
                Else
                    Return True
                End If

            Else
                ' A message without attachments counts as a successful attachment download.
                Return True
            End If
        Catch ex As Exception
            WriteLogEmail(ex.ToString())
            Return False
        End Try
    End Function

#End Region

#Region "Download Email Body"
    ''' <summary>
    ''' Saves the message as an .eml file named from EmailFileName, rebuilds dsFile with the
    ''' properties, container row and destination folder, and imports it with InsertFile. The local
    ''' copy is deleted on success. Returns False on a failed save, a failed import or a missing
    ''' destination folder; the Finally block empties dsFile either way.
    ''' </summary>
    Private Function DownloadEmailBody(msg As Chilkat.Email, emailfillingid As String) As Boolean

        Try
            Dim strExtrabodytag As String
            Dim tag1length = (Me.EmailFilling.EmailFileName.Length)


            ' Uses the same token grammar as the attachment template, but without the Attachment
            ' Name token.
            Dim filenameArray = Me.EmailFilling.EmailFileName.Split("<")


            For csi = 0 To filenameArray.Count() - 1

                If csi = 0 Then
                    strExtrabodytag = filenameArray(csi)
                Else
                    If filenameArray(csi) <> "" Then
                        Dim valueofeach = filenameArray(csi).Split(">").Last()
                        Dim escapevalwhile = filenameArray(csi).Substring(0, filenameArray(csi).LastIndexOf(">") - 1)
                        Select Case escapevalwhile
                            Case "From Name" 'Done
                                strExtrabodytag = strExtrabodytag & IIf(String.IsNullOrEmpty(msg.FromName.ToString()), "No From Name", msg.FromName.ToString())
                            Case "From Email"
                                strExtrabodytag += msg.FromAddress.ToString()
                            Case "To" 'Done
                                For ico As Integer = 0 To msg.NumTo - 1
                                    If ico = 0 Then
                                        strExtrabodytag += msg.GetToAddr(ico).ToString() 'Done
                                    Else
                                        strExtrabodytag = strExtrabodytag & "," & msg.GetToAddr(ico).ToString() 'Done
                                    End If
                                Next
                            Case "CC" 'Done
                                For co As Integer = 0 To msg.NumCC - 1
                                    If co = 0 Then
                                        strExtrabodytag += IIf(String.IsNullOrEmpty(msg.GetCcAddr(co).ToString()), "No CC", msg.GetCcAddr(co).ToString()) 'Done
                                    Else
                                        strExtrabodytag += "," & IIf(String.IsNullOrEmpty(msg.GetCcAddr(co).ToString()), "No CC", msg.GetCcAddr(co).ToString()) 'Done
                                    End If


                                Next
                                If msg.NumCC = 0 Then
                                    strExtrabodytag += "No CC"
                                End If

                            Case "Subject" 'Done

                                strExtrabodytag += IIf(String.IsNullOrEmpty(msg.Subject.ToString()), "No subject", msg.Subject.ToString()) '"Done

                            Case "Received" 'Done
                                strExtrabodytag += msg.EmailDate.ToString()
                            Case "DDMMYYYY"
                                strExtrabodytag += DateAndTime.Now.ToString("ddMMyyyy")
                            Case "MMDDYYYY"
                                strExtrabodytag += DateAndTime.Now.ToString("MMddyyyy")

                            Case "YYYYMMDD"
                                strExtrabodytag += DateAndTime.Now.ToString("yyyyMMdd")
                            Case "DD"
                                strExtrabodytag += DateAndTime.Now.ToString("dd")
                            Case "DDD"
                                strExtrabodytag += DateAndTime.Now.ToString("ddd")
                            Case "MM"
                                strExtrabodytag += DateAndTime.Now.ToString("MM")
                            Case "MMM"
                                strExtrabodytag += DateAndTime.Now.ToString("MMM")
                            Case "YY"
                                strExtrabodytag += DateAndTime.Now.ToString("yy")
                            Case "YYYY"
                                strExtrabodytag += DateAndTime.Now.ToString("yyyy")
                            Case "HHmmss"  '"Done
                                strExtrabodytag += DateAndTime.Now.ToString("HHmmss")
                            Case "hhmmsstt" '"Done
                                strExtrabodytag += DateAndTime.Now.ToString("hhmmsstt")

                            Case "HH"  '"Done
                                strExtrabodytag += DateAndTime.Now.ToString("HH")
                            Case "hh"  '"Done
                                strExtrabodytag += DateAndTime.Now.ToString("hh")

                            Case "mm"  '"Done
                                strExtrabodytag += DateAndTime.Now.ToString("mm")
                            Case "ss"  '"Done
                                strExtrabodytag += DateAndTime.Now.ToString("ss")

                            Case "tt" 'Done
                                strExtrabodytag += DateAndTime.Now.ToString("tt")


                            ' Unknown tokens add nothing, but their suffix text is still appended.
                            Case Else

                        End Select
                        strExtrabodytag = strExtrabodytag & valueofeach
                        If strExtrabodytag.Length > 256 Then
                            strExtrabodytag = strExtrabodytag.Substring(0, 200)
                        End If
                    End If
                End If
            Next
            Dim filenamewithlocation As String = emaildownloadpath & "\" & RemoveSpecialChars(strExtrabodytag)

            ' Unless the filling asks for attachments to stay embedded, they are dropped from the
            ' message object before saving. That also affects any later use of this message object
            ' in the fetch loop, such as the retry.
            If Not Me.EmailFilling.EmbeddedEmailWithAttachment Then

                msg.DropAttachments()
            End If
            Dim strEmlName As String = RemoveSpecialChars(strExtrabodytag) & ".eml"
            filenamewithlocation = emaildownloadpath & "\" & strEmlName
            ' If SaveEml returns False, the import is skipped and the function returns the default
            ' False.
            If msg.SaveEml(filenamewithlocation) Then

                ' Unlike the attachment path, the properties and the container row are filled
                ' before the destination folder row is loaded; InsertFile needs all three tables
                ' filled.
                dsFile = Schema_dataset(objDBTemp)

                fillproperty(PropertyFor.Email, msg, strExtrabodytag, emailfillingid)
                fillcontainer(PropertyFor.Email, filenamewithlocation, msg)
                If Me.EmailFilling.EmailBodySaveLocation.ToString().Contains("♠") Then
                    objDBTemp.cmdDataset("SELECT FOLDERID,SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" & Replace(Path.GetFileName(Me.EmailFilling.EmailBodySaveLocation.ToString().Split("♠").First().ToString()), "'", "''") & "'", dsFile, "DESTINATIONFOLDER")
                Else
                    objDBTemp.cmdDataset("SELECT FOLDERID,SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID='" & Replace(Path.GetFileName(Me.EmailFilling.EmailBodySaveLocation), "'", "''") & "'", dsFile, "DESTINATIONFOLDER")

                End If
                ' A missing destination row marks the body path as absent and removes the local
                ' .eml file.
                If dsFile.Tables("DESTINATIONFOLDER").Rows.Count > 0 Then
                    dvbodypathexist = True
                    If Not InsertFile() Then
                        Return False
                    Else
                        System.IO.File.Delete(filenamewithlocation)
                        Return True
                    End If
                Else
                    dvbodypathexist = False
                    System.IO.File.Delete(filenamewithlocation)
                    Return False
                End If

            End If

        Catch ex As Exception
            ' The message's LocalDate is logged to identify which message failed.
            WriteLogEmail("Local Date: " & Format(msg.LocalDate, "MM-dd-yyyy hh.mm.ss tt"))
            WriteLogEmail(ex.ToString())
            Return False

        Finally
            ' Clearing removes all rows from dsFile's tables after the import attempt.
            If Not IsNothing(dsFile) Then
                dsFile.Clear()
            End If


        End Try
    End Function

    ''' <summary>
    ''' Expands a save location into a readable path for one message. The last segment of the part
    ''' before ♠ is resolved to its name path through NAMEPATH; the part after ♠ is appended and its
    ''' tokens are replaced. Date and time tokens are built from numeric parts, so some differ from
    ''' the file name templates: DD gives 7 rather than 07, and HHmmss at 9:05:03 gives 953.
    ''' </summary>
    Public Function GetDynamicFileFolderName(ByVal path As String, msg As Chilkat.Email) As String
        Dim name As String
        Dim strtmprootpath As String
        Dim strtmpfolderpath As String
        If path.Contains("♠") Then
            strtmprootpath = path.Split("♠").First().ToString()
            strtmpfolderpath = path.Split("♠").Last().ToString()
        Else
            strtmprootpath = path
            strtmpfolderpath = ""
        End If
        ' Without ♠, the whole location is the root and nothing is appended.
        path = objDBTemp.cmdExecuteScalar("SELECT DBO.NAMEPATH('" & strtmprootpath.Split("\").Last().ToString().Replace("'", "''") & "','N')", False) & strtmpfolderpath
        Dim tag1length = path.Length

        Dim slotArrary = path.Split("<")

        For x = 0 To slotArrary.Count() - 1
            If x = 0 Then
                name = slotArrary(x)
            Else
                If slotArrary(x) <> "" Then
                    Dim valueofeach = slotArrary(x).Split(">").Last()
                    Dim escapevalwhile = slotArrary(x).Substring(0, slotArrary(x).LastIndexOf(">") - 1)
                    Select Case escapevalwhile
                        Case "From Name"
                            name += IIf(String.IsNullOrEmpty(msg.FromName.ToString()), "No From Name", msg.FromName.ToString())
                        Case "From Email"
                            name += msg.FromAddress.ToString()
                        Case "To"
                            For ico As Integer = 0 To msg.NumTo - 1
                                If ico = 0 Then
                                    name += msg.GetToAddr(ico).ToString()
                                Else
                                    name = name & "," & msg.GetToAddr(ico).ToString()
                                End If
                            Next
                        Case "CC"
                            For co As Integer = 0 To msg.NumCC - 1
                                If co = 0 Then
                                    name += IIf(String.IsNullOrEmpty(msg.GetCcAddr(co).ToString()), "No CC", msg.GetCcAddr(co).ToString())
                                Else
                                    name += "," & IIf(String.IsNullOrEmpty(msg.GetCcAddr(co).ToString()), "No CC", msg.GetCcAddr(co).ToString())
                                End If


                            Next
                            If msg.NumCC = 0 Then
                                name += "No CC"
                            End If

                        Case "Subject"
                            name = name & IIf(String.IsNullOrEmpty(msg.Subject.ToString()), "No subject", msg.Subject.ToString())
                        Case "Received"
                            name += msg.EmailDate.ToString()
                        Case "DDMMYYYY"
                            ' DDMMYYYY, MMDDYYYY and YYYYMMDD pad the day and month to two digits;
                            ' the single-part tokens below do not.
                            name = name & (Date.Now.Day.ToString("00")) & (Date.Now.Month.ToString("00")) & (Date.Now.Year.ToString())
                        Case "MMDDYYYY"
                            name = name & (Date.Now.Month.ToString("00") & Date.Now.Day.ToString("00") & Date.Now.Year.ToString())
                        Case "YYYYMMDD"
                            name = name & Date.Now.Year.ToString() & Date.Now.Month.ToString("00") & Date.Now.Day.ToString("00")
                        Case "DD"
                            name = name & Date.Now.Day.ToString()
                        Case "DDD"
                            ' WeekdayName and MonthName follow the current culture, and only their
                            ' first three characters are kept.
                            name = name & WeekdayName(Weekday(Date.Now.Date, FirstDayOfWeek.Sunday)).ToString.Substring(0, 3)
                        Case "MM"
                            name = name & Date.Now.Month.ToString()
                        Case "MMM"
                            name = name & MonthName(Date.Now.Month).ToString.Substring(0, 3)
                        Case "YY"
                            name = name & DateTime.Now.Year.ToString().Substring(2, 2)
                        Case "YYYY"
                            name = name & Date.Now.Year.ToString()
                        Case "HHmmss"
                            name = name & DateTime.Now.Hour.ToString() & DateTime.Now.Minute.ToString() & DateTime.Now.Second.ToString()
                        Case "hhmmsstt"
                            ' 12-hour clock: hour 0 gives 12 and hour 13 gives 1, followed by
                            ' unpadded minutes, seconds and AM or PM.
                            name = name & IIf(Date.Now.Hour Mod 12 = 0, 12, Date.Now.Hour Mod 12) & Date.Now.Minute.ToString() & Date.Now.Second.ToString() & IIf(Date.Now.Hour > 11, "PM", "AM")
                        Case "HH"
                            name = name & Date.Now.Hour.ToString()
                        Case "hh"
                            name = name & IIf(Date.Now.Hour Mod 12 = 0, 12, Date.Now.Hour Mod 12)
                        Case "mm"
                            name = name & Date.Now.Minute.ToString()
                        Case "ss"
                            name = name & Date.Now.Second.ToString()
                        Case "tt"
                            name = name & IIf(Date.Now.Hour > 11, "PM", "AM")
                        Case "Attachment Name"

                            ' The names of all attachments, with their extensions, are
                            ' concatenated with no separator.
                            For icur1 As Integer = 0 To msg.NumAttachments - 1
                                name = name & msg.GetAttachmentFilename(icur1)
                            Next
                    End Select
                    name = name & valueofeach
                    If name.Length > 256 Then
                        name = name.Substring(0, 200)
                    End If
                End If

            End If
        Next

        Return name
    End Function

    ''' <summary>
    ''' Removes the characters Windows forbids in file names, except the backslash, so a relative
    ''' folder path keeps its levels. A Nothing input throws, is logged, and gives Nothing.
    ''' </summary>
    Function removecharacters(str As String) As String
        Try
            str = str.Replace("|", "")
            str = str.Replace("/", "")
            str = str.Replace(":", "")
            str = str.Replace("?", "")
            str = str.Replace("*", "")
            str = str.Replace("<", "")
            str = str.Replace(">", "")
            str = str.Replace("""", "")
            Return str
        Catch ex As Exception
            WriteLogEmail(ex.ToString())
        End Try
    End Function
#End Region

#Region "Enumeration"
    ''' <summary>
    ''' Values are stored in OCR_FLAG and in NEWFILE's SmallInt OCRFLAG by declaration order, so
    ''' Import is 3 and NotdoOCRImport is 2. Reordering the members changes the stored values.
    ''' </summary>
    Public Enum OCR
        NotdoOCRScan
        Scan
        NotdoOCRImport
        Import
        TextBase
        ReOCR
        Failure
        OCRed
        Unavailable
        OtherThanPDF
        Processing
    End Enum
    ''' <summary>
    ''' The members take the values 0, 1 and 2 by declaration order and are compared with
    ''' DeleteMailFromServer from the database; Delete and Purge take the same deletion path in the
    ''' fetch.
    ''' </summary>
    Public Enum FetchMailStatus
        None
        Delete
        Purge
    End Enum 'End of Enumeration

#End Region

End Class
