' Issues an end-user certificate signed by the company CA by running openssl.exe as a chain of
' processes. Each step's Exited handler starts the next one: RSA key, certificate request, x509
' signing, CA index update, PKCS#12 export, and then an insert through the ADDCERTIFICATE stored
' procedure. On load, the active CA key and certificate are written to DVCERTS, and the CA subject
' fills in the country, state, city and organisation. Every step reads and writes fixed file
' names, either directly under DVCERTS or, in batch mode (blnFromOutside), under DVCERTS\<icntr>.
' blnCertSaved stops the chain from saving twice, and CLEANUP removes the key and certificate
' files after saving or when the form closes.
Imports System
Imports System.IO
Imports System.Text
Imports System.Data.OleDb
Imports System.Collections
Imports System.Resources
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports GalbeRio.ModMain

Public Class frmAddDigCert
    ''' <summary>
    ''' In batch mode this is the user ID stored with the certificate; in dialog mode SAVECERT takes
    ''' the user from lkpuser instead.
    ''' </summary>
    Friend uid As String
    ''' <summary>
    ''' True selects batch mode: validation and the wait dialog are skipped, files go into the
    ''' numbered folder DVCERTS\&lt;icntr&gt;, the form is not closed after saving, and FormClosing
    ''' does no cleanup.
    ''' </summary>
    Private blnFromOutside As Boolean
    ''' <summary>
    ''' Stays False until frmAddDigCert_Load ends, so the country change raised while the CA subject
    ''' is read does not clear state and city.
    ''' </summary>
    Private blnformloaded As Boolean = False
    ''' <summary>
    ''' Organisation read from the CA subject. validations requires the form's organisation to equal
    ''' it, because the generated config sets organizationName = match.
    ''' </summary>
    Private strcompname As String = ""
    ''' <summary>
    ''' Validity in days for the new certificate, used both as default_days in the config and as
    ''' -days when signing.
    ''' </summary>
    Friend validtill As Integer = 0
    ''' <summary>
    ''' Set before SAVECERT runs, so any later Exited callback in the chain skips signing and
    ''' saving.
    ''' </summary>
    Friend blnCertSaved As Boolean = False
    ''' <summary>
    ''' Records that CoCA.key was written to disk, so FormClosing knows CLEANUP has files to remove.
    ''' </summary>
    Private blnCAKeyWritten As Boolean = False
    ''' <summary>
    ''' Serial number of the signed eu.crt, filled by Gotcrtsigned and written by SAVECERT.
    ''' </summary>
    Private crtno As String = ""
    ''' <summary>
    ''' Expiry (NotAfter) of the signed eu.crt, filled by Gotcrtsigned and written by SAVECERT.
    ''' </summary>
    Private crtexpiry As Date = Nothing
    ''' <summary>
    ''' Path returned by createEndUserConfigFile and passed to the request step; it is empty if
    ''' writing the config failed.
    ''' </summary>
    Private strEUconfig As String
    Dim connWait As DevExpress.Utils.WaitDialogForm
    ''' <summary>
    ''' Position within a batch, used as the subfolder name. When icntr equals imax, CLEANUP also
    ''' removes the CA files and every folder from 1 to imax.
    ''' </summary>
    Friend icntr As Integer
    Friend imax As Integer

    Private Sub frmAddDigCert_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            ' In batch mode nothing is removed here; CLEANUP clears each numbered folder as its
            ' certificate is saved.
            If Not blnFromOutside Then

                If Not connWait Is Nothing Then
                    connWait.Close()
                    connWait.Dispose()
                End If
                ' A cancelled or failed issuance removes the CA key and its own files, as a saved one does.
                If blnCAKeyWritten Then CLEANUP()
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try

    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Passing True selects batch mode; the parameterless constructor leaves blnFromOutside False.
    ''' </summary>
    Public Sub New(ByVal blnFromOutside1 As Boolean)
        InitializeComponent()
        blnFromOutside = blnFromOutside1


    End Sub
    ''' <summary>
    ''' Fills the user and country lookups, writes the active CA key and certificate to DVCERTS, and
    ''' takes default subject fields and the validity period from the CA certificate. Any failure is
    ''' logged, and the form opens with whatever was filled before it.
    ''' </summary>
    Private Sub frmAddDigCert_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            Dim DTusers As New DataTable
            ' Only users with DELFLAG '1' and READONLYUSER 0 are offered. USERID is the value and
            ' FULLNAME is shown; EMAIL is hidden but still read by lkpuser_EditValueChanged.
            DTusers = objDB.cmdDataTable("SELECT USERID, USERNAME, FULLNAME, EMAIL FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER=0 ORDER BY USERNAME")
            lkpuser.Properties.DataSource = DTusers
            lkpuser.Properties.PopulateColumns()
            lkpuser.Properties.Columns("USERID").Visible = False
            lkpuser.Properties.Columns("EMAIL").Visible = False
            lkpuser.Properties.Columns("USERNAME").Caption = "UserID"
            lkpuser.Properties.Columns("FULLNAME").Caption = "Name"
            lkpuser.Properties.DisplayMember = DTusers.Columns("FULLNAME").ColumnName
            lkpuser.Properties.ValueMember = DTusers.Columns("USERID").ColumnName
            Dim DTBC As New DataTable
            DTBC = objDB.cmdDataTable("SELECT NAME_EN,ISO2 FROM BASE_COUNTRY")
            lkpCountryName.Properties.DataSource = DTBC
            lkpCountryName.Properties.PopulateColumns()
            lkpCountryName.Properties.DisplayMember = DTBC.Columns("NAME_EN").ColumnName
            ' The lookup value is the ISO2 code, which createEndUserConfigFile writes unchanged as
            ' the C field of the request subject.
            lkpCountryName.Properties.ValueMember = DTBC.Columns("ISO2").ColumnName

            lkpCountryName.Properties.ShowHeader = False
            lkpCountryName.Properties.ShowFooter = False

            ' The SETTING name is only a starting value, replaced below when the CA subject has an
            ' O field. If the CA has none, strcompname stays empty and validations rejects any
            ' non-empty organisation with SG7.
            lblOrgNm.Text = objDB.cmdExecuteScalar("SELECT COMPANYNAME FROM SETTING", False).ToString

            Dim DTCC As DataTable
            ' The CA is the active certificate row of user UR0000. Its key and certificate are
            ' written to DVCERTS because every OpenSSL step reads them from there, and removed when
            ' the form closes. With no such row, Rows(0) throws, the error is logged and the form
            ' still counts as loaded.
            DTCC = objDB.cmdDataTable("SELECT CRID, USERID,CRTNO, CRTFILE,PFXFILE,PASSWORD,EXPIRY,COMMONNAME,EMAIL_ADD,DOTKEY FROM CERTIFICATES WHERE USERID='UR0000' AND STATUS=0 ")
            Dim bytDatakey As Byte() = DTCC.Rows(0)("DOTKEY")
            System.IO.File.WriteAllBytes(Application.StartupPath & "\DVCERTS\CoCA.key", bytDatakey)
            blnCAKeyWritten = True

            Dim bytData As Byte() = DTCC.Rows(0)("CRTFILE")
            System.IO.File.WriteAllBytes(Application.StartupPath & "\DVCERTS\CoCA.crt", bytData)


            ' Reads back the file just written, so the subject and NotAfter come from the same
            ' certificate that openssl will sign with.
            Dim objcacert As X509Certificate2 = New X509Certificate2(X509Certificate.CreateFromCertFile(Application.StartupPath & "\DVCERTS\CoCA.crt"))
            Dim strSubjectArr As String()
            ' Each token has the form NAME=value. The text after the first "=" is kept and
            ' surrounding double quotes are removed, e.g. L="Springfield" gives Springfield.
            strSubjectArr = ConvertSubjecttoStringArr(objcacert.Subject.ToString)
            For Each strTk As String In strSubjectArr
                ' C excludes CN and O excludes OU because those prefixes overlap. S and L are
                ' tested on the first letter alone, so any token starting with S or L fills state
                ' or city. Setting EditValue raises lkpCountryName_EditValueChanged, which does
                ' nothing yet because blnformloaded is still False.
                If strTk.Trim.StartsWith("C") And Not strTk.Trim.StartsWith("CN") Then
                    Dim tempval As String = strTk.Trim.Substring(strTk.Trim.IndexOf("=") + 1)
                    If tempval.Trim.StartsWith("""") And tempval.Trim.EndsWith("""") Then
                        tempval = tempval.Trim.Substring(1, tempval.Length - 2)
                    End If
                    lkpCountryName.EditValue = tempval
                End If
                If strTk.Trim.StartsWith("S") Then
                    Dim tempval As String = strTk.Trim.Substring(strTk.Trim.IndexOf("=") + 1)
                    If tempval.Trim.StartsWith("""") And tempval.Trim.EndsWith("""") Then
                        tempval = tempval.Trim.Substring(1, tempval.Length - 2)
                    End If
                    txtState.Text = tempval
                End If
                If strTk.Trim.StartsWith("L") Then
                    Dim tempval As String = strTk.Trim.Substring(strTk.Trim.IndexOf("=") + 1)
                    If tempval.Trim.StartsWith("""") And tempval.Trim.EndsWith("""") Then
                        tempval = tempval.Trim.Substring(1, tempval.Length - 2)
                    End If
                    txtCity.Text = tempval
                End If
                If strTk.Trim.StartsWith("O") And Not strTk.Trim.StartsWith("OU") Then
                    Dim tempval As String = strTk.Trim.Substring(strTk.Trim.IndexOf("=") + 1)
                    If tempval.Trim.StartsWith("""") And tempval.Trim.EndsWith("""") Then
                        tempval = tempval.Trim.Substring(1, tempval.Length - 2)
                    End If
                    ' The CA organisation overrides the SETTING name shown on the form and is kept
                    ' in strcompname for the match check in validations.
                    lblOrgNm.Text = tempval
                    strcompname = tempval
                End If
            Next
            Dim strissuedby As String = objcacert.GetNameInfo(X509NameType.SimpleName, False)
            Dim intDate As Date = objcacert.NotAfter

            ' Outside trial mode, the new certificate lasts until the CA expires: a CA ending 400
            ' days from today gives validtill = 400. In trial mode it is fixed at 60 days,
            ' whatever the CA expiry.
            If blnTrail = False Then
                validtill = DateDiff(DateInterval.Day, Now.Date, intDate)
            Else : validtill = 60
            End If

            lkpuser.Focus()
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        Finally
            ' Set in Finally, so later country changes clear state and city even if loading failed
            ' part way.
            blnformloaded = True
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected user's e-mail and full name into the e-mail and common-name boxes;
    ''' clearing the lookup empties both.
    ''' </summary>
    Private Sub lkpuser_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lkpuser.EditValueChanged
        Try
            If Not lkpuser.EditValue Is Nothing Then
                ' Looks up the row of the bound USERMASTER table whose USERID equals the selected
                ' value.
                Dim drv As DataRowView = lkpuser.Properties.GetDataSourceRowByKeyValue(lkpuser.EditValue)
                If Not drv.DataView Is Nothing Then
                    txtEmail.Text = drv.Item("EMAIL").ToString
                    txtIssuedto.Text = drv.Item("FULLNAME").ToString
                End If
            Else
                txtEmail.Text = ""
                txtIssuedto.Text = ""
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the OpenSSL configuration used by the request and ca steps and returns its path, or
    ''' "" if writing failed. In dialog mode any old file is deleted first because the writer
    ''' appends. In batch mode it goes into DVCERTS\&lt;icntr&gt;, which CLEANUP deletes after
    ''' saving.
    ''' </summary>
    Private Function createEndUserConfigFile() As String

        Try
            WriteLogServer("Enduserconfigfile start")
            Dim strFileName As String
            If Not blnFromOutside Then
                strFileName = Application.StartupPath & "\DVCERTS\EndUserConfig.txt"

                If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\EndUserConfig.txt") Then
                    System.IO.File.Delete(Application.StartupPath & "\DVCERTS\EndUserConfig.txt")
                End If
            Else
                strFileName = Application.StartupPath & "\DVCERTS\" & icntr & "\EndUserConfig.txt"
            End If

            WriteLogServer("Enduserconfigfile start")
            Dim wrt As System.IO.StreamWriter
            If Not blnFromOutside Then
                ' Opened in append mode (True), which is why the dialog-mode file was deleted
                ' above.
                wrt = New StreamWriter(Application.StartupPath & "\DVCERTS\EndUserConfig.txt", True)
            Else
                wrt = New StreamWriter(Application.StartupPath & "\DVCERTS\" & icntr & "\EndUserConfig.txt", True)
            End If
            wrt.WriteLine("[ default ]")
            wrt.WriteLine("HOME			= ./DVCERTS")
            wrt.WriteLine("RANDFILE		= $ENV::HOME/.rnd")

            wrt.WriteLine("serial                  = ./DVCERTS/CoCA.crt.srl # Serial number file")
            wrt.WriteLine("crlnumber               = ./DVCERTS/CoCA.crl.srl # CRL number file")
            wrt.WriteLine("database                = ./DVCERTS/CoCA.db # Index file")


            wrt.WriteLine("[ ca ]")
            wrt.WriteLine("default_ca	= CA_default		# The default ca section")
            wrt.WriteLine("[ CA_default ]")

            Dim strDir As String
            strDir = (Application.StartupPath & "\DVCERTS")
            ' Backslashes are doubled because OpenSSL config files treat a single backslash as an
            ' escape character; C:\App becomes C:\\App.
            strDir = strDir.Replace("\", "\\")

            wrt.WriteLine("dir		= " & strDir & "	   # Where everything is kept")
            wrt.WriteLine("certs		= " & strDir & "	   # Where the issued certs are kept")
            wrt.WriteLine("crl_dir		= " & strDir & "	   # Where the issued crl are kept")

            wrt.WriteLine("database	= $dir\\CoCA.db	# database index file.")
            wrt.WriteLine("unique_subject	= yes			# Set to 'no' to allow creation of several ctificates with same subject.")
            wrt.WriteLine("new_certs_dir	= $dir		# default place for new certs.")

            wrt.WriteLine("certificate	= $dir\\CoCA.crt 	# The CA certificate")
            ' The same CoCAserial.txt is passed as -CAserial in Gotcsr, so the x509 and ca steps
            ' share one serial counter.
            wrt.WriteLine("serial		= $dir\\CoCAserial.txt 		# The current serial number")
            wrt.WriteLine("crlnumber	= $dir\\CoCAcrlnumber	# the current crl number must be commented out to leave a V1 CRL")
            wrt.WriteLine("crl		= $dir\\CoCAcrl.pem 		# The current CRL")
            wrt.WriteLine("private_key	= $dir\\CoCA.key # The private key")
            wrt.WriteLine("RANDFILE	= $dir\\.rand	# private random number file")
            wrt.WriteLine("x509_extensions	= v3_Inter_cert		# The extentions to add to the cert")
            wrt.WriteLine("name_opt 	= ca_default		# Subject Name options")
            wrt.WriteLine("cert_opt 	= ca_default		# Certificate field options")
            ' The computed validity goes into the config here; e.g. validtill = 400 writes
            ' default_days = 400.
            wrt.WriteLine("default_days	= " & validtill & "			# how long to certify for")
            wrt.WriteLine("default_crl_days= 30			# how long before next CRL")
            wrt.WriteLine("default_md	= default		# use public key default MD")
            wrt.WriteLine("preserve	= no			# keep passed DN ordering")
            wrt.WriteLine("policy = policy_match")

            wrt.WriteLine("[ policy_match ]")
            wrt.WriteLine("countryName		= optional")
            wrt.WriteLine("stateOrProvinceName	= optional")
            ' match makes openssl ca refuse a request whose organisation differs from the CA's.
            ' commonName and localityName must be present; the other fields may be omitted.
            wrt.WriteLine("organizationName	= match")
            wrt.WriteLine("organizationalUnitName	= optional")
            wrt.WriteLine("commonName = supplied")
            wrt.WriteLine("localityName = supplied")
            wrt.WriteLine("emailAddress		= optional")

            wrt.WriteLine("[ req ]")
            ' prompt = no makes openssl req take the subject from the Comp_Int_CA section below
            ' instead of asking for it.
            wrt.WriteLine("prompt = no")
            wrt.WriteLine("default_bits = 4096")

            If Not blnFromOutside Then
                wrt.WriteLine("default_keyfile = eu.key")
            End If
            wrt.WriteLine("distinguished_name = Comp_Int_CA")
            wrt.WriteLine(" attributes = req_attributes")
            wrt.WriteLine("Extensions = v3_Inter_cert")
            wrt.WriteLine("string_mask = utf8only")

            wrt.WriteLine("[Comp_Int_CA ]")

            ' Each value is trimmed, quoted, and has "=" replaced by "-", so R=D is written as
            ' "R-D". The country is the ISO2 code from the lookup, written unchanged.
            wrt.WriteLine("organizationName = """ & Replace(lblOrgNm.Text.Trim, "=", "-") & """")
            wrt.WriteLine("organizationalUnitName = """ & Replace(txtDept.Text.Trim, "=", "-") & """")
            wrt.WriteLine("commonName              = """ & Replace(txtIssuedto.Text.Trim, "=", "-") & """")
            wrt.WriteLine("C = """ & lkpCountryName.EditValue.ToString & """")
            wrt.WriteLine("L = """ & Replace(txtCity.Text.Trim, "=", "-") & """")
            wrt.WriteLine("stateOrProvinceName = """ & Replace(txtState.Text.Trim, "=", "-") & """")
            wrt.WriteLine("emailAddress = """ & Replace(txtEmail.Text.Trim, "=", "-") & """")
            wrt.WriteLine("[ v3_int_ca ]")
            wrt.WriteLine("keyUsage = digitalSignature")
            wrt.WriteLine("# PKIX recommendation.")
            wrt.WriteLine("subjectKeyIdentifier = hash")
            wrt.WriteLine("# PKIX recommendation.")
            wrt.WriteLine("basicConstraints = critical,CA:false")

            wrt.WriteLine("[ req_attributes ]")
            wrt.WriteLine("unstructuredName		= An optional company name")
            ' The section named by x509_extensions and Extensions: an end-entity certificate
            ' (CA:false) with the listed key usages and extended key usages, applied when openssl
            ' ca signs.
            wrt.WriteLine("[ v3_Inter_cert]")
            Dim strkeyUsage As String = " critical, digitalSignature, nonRepudiation, keyEncipherment"

            wrt.WriteLine("keyUsage =" & strkeyUsage)
            Dim strextendedKeyUsage As String = ""

            strextendedKeyUsage = "serverAuth, clientAuth, codeSigning, emailProtection, timeStamping"
            wrt.WriteLine("extendedKeyUsage =" & strextendedKeyUsage)

            wrt.WriteLine("subjectKeyIdentifier = hash")
            wrt.WriteLine("basicConstraints=CA:false")
            wrt.WriteLine("crlDistributionPoints = URI:www.cert-issuer.example/ca/revokation/eu_rvk.crl")

            ' Closing flushes the writer, so the file is complete before its path is returned for
            ' the openssl steps.
            wrt.Close()

            Return strFileName
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Checks the dialog fields in order and stops at the first gap, showing its message; batch
    ''' mode skips every check. On success it also revokes the selected user's current active
    ''' certificate, so passing validation already changes the CA index. An exception is logged, and
    ''' the function then returns Boolean's default, False.
    ''' </summary>
    Private Function validations() As Boolean
        Try
            If blnFromOutside Then
                Return True
            End If
            If lkpuser.EditValue Is Nothing Then
                XtraMessageBox.Show(Message("SG1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            If txtIssuedto.Text.Trim = "" Then
                XtraMessageBox.Show(Message("SG2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            If txtCity.Text.Trim = "" Then
                XtraMessageBox.Show(Message("SG3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            If txtDept.Text.Trim = "" Then
                XtraMessageBox.Show(Message("SG4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            If txtEmail.Text.Trim = "" Then
                XtraMessageBox.Show(Message("SG5"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            If lblOrgNm.Text.Trim = "" Then
                XtraMessageBox.Show(Message("SG6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Else
                ' Case-insensitive comparison under Cl_En with the CA organisation, because the
                ' policy_match section makes openssl refuse a differing organisation.
                If lblOrgNm.Text.Trim.ToUpper(Cl_En) <> strcompname.Trim.ToUpper(Cl_En) Then
                    XtraMessageBox.Show(Message("SG7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            End If
            If txtState.Text.Trim = "" Then
                XtraMessageBox.Show(Message("SG8"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            If lkpCountryName.EditValue Is Nothing OrElse lkpCountryName.EditValue.ToString = "" Then
                XtraMessageBox.Show(Message("SG9"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            ' STATUS 0 marks active certificates in these queries. A common name already held by
            ' any active certificate is rejected, compared in upper case. Single quotes are
            ' doubled to keep one SQL literal: O'Neil becomes O''NEIL.
            Dim DTUCheck As DataTable = objDB.cmdDataTable("SELECT CRID FROM CERTIFICATES WHERE UPPER(COMMONNAME)='" & txtIssuedto.Text.Trim.ToUpper(Cl_En).Replace("'", "''") & "' AND STATUS =0")
            If DTUCheck.Rows.Count > 0 Then
                XtraMessageBox.Show(Message("SG10"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            ' If the selected user already holds an active certificate, it is revoked before the
            ' new one is made.
            Dim DTU As DataTable = objDB.cmdDataTable("SELECT CRID,CRTFILE FROM CERTIFICATES WHERE USERID='" & lkpuser.EditValue.ToString.Replace("'", "''") & "' AND STATUS =0")
            If DTU.Rows.Count > 0 Then
                REVOKECERT(DTU)
            End If

            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try
    End Function
    ''' <summary>
    ''' Writes the CA key and certificate again, writes the first active certificate in DTU as
    ''' eu.crt, and runs openssl ca -revoke with EndUserConfig.txt so the CA index marks that
    ''' certificate revoked. Only Rows(0) of DTU is passed to openssl.
    ''' </summary>
    Private Sub REVOKECERT(ByVal DTU As DataTable)
        Try
            Dim DTCC As DataTable
            DTCC = objDB.cmdDataTable("SELECT CRID, USERID,CRTNO, CRTFILE,PFXFILE,PASSWORD,EXPIRY,COMMONNAME,EMAIL_ADD,DOTKEY FROM CERTIFICATES WHERE USERID='UR0000' AND STATUS=0 ")
            If DTU.Rows.Count > 0 Then
                Dim bytdatakey As Byte() = DTCC.Rows(0)("DOTKEY")
                System.IO.File.WriteAllBytes(Application.StartupPath & "\DVCERTS\CoCA.key", bytdatakey)
                Dim bytData As Byte() = DTCC.Rows(0)("CRTFILE")
                System.IO.File.WriteAllBytes(Application.StartupPath & "\DVCERTS\CoCA.crt", bytData)
                Dim bytEUData As Byte() = DTU.Rows(0)("CRTFILE")
                System.IO.File.WriteAllBytes(Application.StartupPath & "\DVCERTS\eu.crt", bytEUData)

                Dim P As New Process
                P.EnableRaisingEvents = True
                P.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                P.StartInfo.FileName = Application.StartupPath & "\DVCERTS\openssl.exe"
                P.StartInfo.Arguments = "ca -keyfile .\DVCERTS\CoCA.key -cert .\DVCERTS\CoCA.crt" & " -revoke .\DVCERTS\eu.crt -config .\DVCERTS\EndUserConfig.txt"
                WriteLogServer("From Process: " & P.StartInfo.Arguments)
                P.StartInfo.UseShellExecute = False
                P.StartInfo.RedirectStandardError = True
                P.StartInfo.RedirectStandardOutput = True
                P.StartInfo.StandardOutputEncoding = System.Text.Encoding.ASCII
                P.StartInfo.CreateNoWindow = True
                P.Start()
                WriteLog("DVCERTS\openssl ca -keyfile .\DVCERTS\CoCA.key -cert .\DVCERTS\CoCA.crt" & " -revoke .\DVCERTS\eu.crt -config .\DVCERTS\EndUserConfig.txt")
                ' Reading standard output to the end before WaitForExit stops the child process
                ' from blocking on a full output pipe.
                P.StandardOutput.ReadToEnd()
                P.WaitForExit()
                P.Close()
            End If


        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sleeps one second per pass and returns once filename exists, or after the sixth pass when
    ''' intCount has reached 5, so it waits about six seconds at most.
    ''' </summary>
    Public Sub WaitforTime(ByVal filename As String)

        Dim intCount As Short = 0
        Do
            System.Threading.Thread.Sleep(1000)
            If System.IO.File.Exists(filename) Then Exit Do
            If intCount = 5 Then Exit Do
            intCount = intCount + 1
        Loop

    End Sub

    ''' <summary>
    ''' Starts the issuance: after validation it writes the config, removes earlier eu.key, eu.crt
    ''' and eu.csr in dialog mode, and runs genrsa for a 4096-bit key. Exited on that process calls
    ''' GotDatakey, and each handler after it starts the next openssl step the same way.
    ''' </summary>
    Friend Sub btncreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncreate.Click

        Try
            If validations() = True Then
                If Not blnFromOutside Then
                    ' The wait dialog exists only in dialog mode; FormClosing closes and disposes
                    ' it.
                    connWait = New DevExpress.Utils.WaitDialogForm("", My.Resources.App_PleaseWait, New Size(225, 50), Me)
                    connWait.Visible = True
                End If

                WriteLogServer("validations passed")
                strEUconfig = createEndUserConfigFile()
                WriteLogServer("Enduserconfigfile" & strEUconfig)
                If Not blnFromOutside Then
                    ' File.Delete does nothing when a file is missing, so a first run passes.
                    ' Removing old output keeps the handlers' existence checks from accepting
                    ' files left by an earlier run.
                    System.IO.File.Delete(Application.StartupPath & "\DVCERTS\eu.key")
                    System.IO.File.Delete(Application.StartupPath & "\DVCERTS\eu.crt")
                    System.IO.File.Delete(Application.StartupPath & "\DVCERTS\eu.csr")
                End If
                Dim P As New Process
                P.EnableRaisingEvents = True
                P.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                P.StartInfo.FileName = Application.StartupPath & "\DVCERTS\openssl.exe"
                If Not blnFromOutside Then
                    P.StartInfo.Arguments = "genrsa -out """ & Application.StartupPath & "\DVCERTS\eu.key"" 4096"
                Else
                    P.StartInfo.Arguments = "genrsa -out """ & Application.StartupPath & "\DVCERTS\" & icntr & "\eu.key"" 4096"
                End If
                WriteLogServer("From Process: " & P.StartInfo.Arguments)

                P.StartInfo.UseShellExecute = False
                P.StartInfo.RedirectStandardError = True
                P.StartInfo.RedirectStandardOutput = True
                P.StartInfo.StandardOutputEncoding = System.Text.Encoding.ASCII
                P.StartInfo.CreateNoWindow = True
                ' EnableRaisingEvents must be True for Exited to fire; GotDatakey continues the
                ' chain once genrsa exits.
                AddHandler P.Exited, AddressOf GotDatakey
                P.Start()
                WriteLog("DVCERTS\openssl genrsa -out .\DVCERTS\eu.key 4096")
                P.StandardOutput.ReadToEnd()
                P.WaitForExit()
                P.Close()
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs openssl req to turn eu.key into eu.csr, using the subject and extensions from
    ''' strEUconfig. If genrsa left no key file, the chain ends here with a log entry.
    ''' </summary>
    Private Sub GotDatakey(ByVal sendingProcess As Object, ByVal e As System.EventArgs)
        Dim blnfileexists As Boolean = False
        If Not blnFromOutside Then
            If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\eu.key") Then
                blnfileexists = True
            Else : blnfileexists = False
            End If
        Else
            If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\" & icntr & "\eu.key") Then
                blnfileexists = True
            Else : blnfileexists = False
            End If
        End If

        If blnfileexists Then

            WriteLogServer("From Process:  GotDatakey")
            Dim P As New Process
            P.EnableRaisingEvents = True
            P.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            P.StartInfo.FileName = Application.StartupPath & "\DVCERTS\openssl.exe"
            If Not blnFromOutside Then
                P.StartInfo.Arguments = "req -new -key """ & Application.StartupPath & "\DVCERTS\eu.key"" -out """ & Application.StartupPath & "\DVCERTS\eu.csr"" -config  """ & strEUconfig & """"
            Else
                P.StartInfo.Arguments = "req -new -key """ & Application.StartupPath & "\DVCERTS\" & icntr & "\eu.key"" -out """ & Application.StartupPath & "\DVCERTS\" & icntr & "\eu.csr"" -config  """ & strEUconfig & """"
            End If

            P.StartInfo.UseShellExecute = False
            P.StartInfo.RedirectStandardError = True
            P.StartInfo.RedirectStandardOutput = True
            P.StartInfo.StandardOutputEncoding = System.Text.Encoding.ASCII
            AddHandler P.Exited, AddressOf Gotcsr
            P.StartInfo.CreateNoWindow = True
            P.Start()
            WriteLogServer("From Process: " & P.StartInfo.Arguments)
            WriteLogServer("DVCERTS\openssl req -new -key .\DVCERTS\eu.key -out .\DVCERTS\eu.csr -config "".\DVCERTS\EndUserConfig.txt""")
            P.StandardOutput.ReadToEnd()
            P.WaitForExit()
            P.Close()
        Else
            WriteLog("key file doesnot exist.")
        End If
    End Sub
    ''' <summary>
    ''' Signs eu.csr with the CA key through openssl x509 -req for validtill days, with serial
    ''' numbers from DVCERTS\CoCAserial.txt; batch folders share that one file. If no CSR exists,
    ''' the chain ends here without a message.
    ''' </summary>
    Private Sub Gotcsr(ByVal sendingProcess As Object, ByVal e As System.EventArgs)
        Dim blnfileexists As Boolean = False
        If Not blnFromOutside Then
            If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\eu.csr") Then
                blnfileexists = True
            Else : blnfileexists = False
            End If
        Else
            If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\" & icntr & "\eu.csr") Then
                blnfileexists = True
            Else : blnfileexists = False
            End If
        End If
        If blnfileexists Then
            WriteLogServer("From Process:  GotDatacsr")
            Dim P As New Process
            P.EnableRaisingEvents = True
            P.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            P.StartInfo.FileName = Application.StartupPath & "\DVCERTS\openssl.exe"
            If Not blnFromOutside Then
                P.StartInfo.Arguments = "x509 -req -days " & validtill.ToString & " -in """ & Application.StartupPath & "\DVCERTS\eu.csr " & """ -CA """ & Application.StartupPath & "\DVCERTS\CoCA.CRT""" & " -CAkey """ & Application.StartupPath & "\DVCERTS\CoCA.key""" & " -out """ & Application.StartupPath & "\DVCERTS\eu.crt""" & " -CAserial """ & Application.StartupPath & "\DVCERTS\CoCAserial.txt"""
            Else
                P.StartInfo.Arguments = "x509 -req -days " & validtill.ToString & " -in """ & Application.StartupPath & "\DVCERTS\" & icntr & "\eu.csr " & """ -CA """ & Application.StartupPath & "\DVCERTS\CoCA.CRT""" & " -CAkey """ & Application.StartupPath & "\DVCERTS\CoCA.key""" & " -out """ & Application.StartupPath & "\DVCERTS\" & icntr & "\eu.crt""" & " -CAserial """ & Application.StartupPath & "\DVCERTS\CoCAserial.txt"""

            End If

            P.StartInfo.UseShellExecute = False
            P.StartInfo.RedirectStandardError = True
            P.StartInfo.RedirectStandardOutput = True
            P.StartInfo.StandardOutputEncoding = System.Text.Encoding.ASCII
            AddHandler P.Exited, AddressOf Gotcrt
            P.StartInfo.CreateNoWindow = True
            P.Start()
            WriteLogServer("From Process: " & P.StartInfo.Arguments)
            P.StandardOutput.ReadToEnd()
            P.WaitForExit()
            P.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs openssl ca -batch -updatedb on the same CSR, overwriting eu.crt with a certificate
    ''' signed through the config's CA_default section. This records it in CoCA.db and adds the
    ''' v3_Inter_cert extensions. Skipped once blnCertSaved is set; in batch mode the config is read
    ''' from the numbered folder.
    ''' </summary>
    Private Sub Gotcrt(ByVal sendingProcess As Object, ByVal e As System.EventArgs)
        If Not blnCertSaved Then
            Dim blnfileExists As Boolean = False
            If Not blnFromOutside Then
                If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\eu.crt") Then
                    blnfileExists = True
                Else : blnfileExists = False
                End If
            Else
                If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\" & icntr & "\eu.crt") Then
                    blnfileExists = True
                Else : blnfileExists = False
                End If
            End If

            If blnfileExists Then

                WriteLogServer("From Process:  Gotcrt")
                Dim P As New Process
                P.EnableRaisingEvents = True
                P.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                P.StartInfo.FileName = Application.StartupPath & "\DVCERTS\openssl.exe"
                If Not blnFromOutside Then
                    P.StartInfo.Arguments = "ca -batch -updatedb -in """ & Application.StartupPath & "\DVCERTS\eu.csr"" -out """ & Application.StartupPath & "\DVCERTS\eu.crt"" -config """ & Application.StartupPath & "\DVCERTS\EndUserConfig.txt" & """"
                Else
                    P.StartInfo.Arguments = "ca -batch -updatedb -in """ & Application.StartupPath & "\DVCERTS\" & icntr & "\eu.csr"" -out """ & Application.StartupPath & "\DVCERTS\" & icntr & "\eu.crt"" -config """ & Application.StartupPath & "\DVCERTS\" & icntr & "\EndUserConfig.txt" & """"
                End If
                P.StartInfo.UseShellExecute = False
                P.StartInfo.RedirectStandardError = True
                P.StartInfo.RedirectStandardOutput = True
                P.StartInfo.StandardOutputEncoding = System.Text.Encoding.ASCII
                AddHandler P.Exited, AddressOf Gotcrtsigned
                P.StartInfo.CreateNoWindow = True
                P.Start()
                WriteLogServer("From Process: " & P.StartInfo.Arguments)
                P.StandardOutput.ReadToEnd()
                P.WaitForExit()
                P.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads the signed certificate's expiry and serial (the hex string from X509Certificate2) for
    ''' SAVECERT. Then it exports eu.crt, eu.key and the chain in AllCert.crt to eu.pfx with the
    ''' PFX_PASSWORD literal. Double quotes are removed from the friendly name so it cannot break
    ''' the argument quoting.
    ''' </summary>
    Private Sub Gotcrtsigned(ByVal sendingProcess As Object, ByVal e As System.EventArgs)
        Try
            If Not blnCertSaved Then
                WriteLogServer("From Process:  Gotcrtsigned")
                Dim strfilename As String
                If Not blnFromOutside Then
                    strfilename = Application.StartupPath & "\DVCERTS\eu.crt"
                Else
                    strfilename = Application.StartupPath & "\DVCERTS\" & icntr & "\eu.crt"
                End If
                Dim objcrt As X509Certificate2 = New X509Certificate2(X509Certificate.CreateFromCertFile(strfilename))
                crtexpiry = objcrt.NotAfter()
                crtno = objcrt.SerialNumber
                Dim P As New Process
                P.EnableRaisingEvents = True
                P.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                P.StartInfo.FileName = Application.StartupPath & "\DVCERTS\openssl.exe"
                If Not blnFromOutside Then
                    P.StartInfo.Arguments = "pkcs12 -export -in """ & Application.StartupPath & "\DVCERTS\eu.crt" & """ -inkey """ & Application.StartupPath & "\DVCERTS\eu.key" & """ -name """ & txtIssuedto.Text.Trim.Replace("""", "") & """" & " -password pass:PFX_PASSWORD" & " -CAfile """ & Application.StartupPath & "\DVCERTS\AllCert.crt" & """ -out """ & Application.StartupPath & "\DVCERTS\eu.pfx " & """"
                Else
                    P.StartInfo.Arguments = "pkcs12 -export -in """ & Application.StartupPath & "\DVCERTS\" & icntr & "\eu.crt" & """ -inkey """ & Application.StartupPath & "\DVCERTS\" & icntr & "\eu.key" & """ -name """ & txtIssuedto.Text.Trim.Replace("""", "") & """" & " -password pass:PFX_PASSWORD" & " -CAfile """ & Application.StartupPath & "\DVCERTS\AllCert.crt" & """ -out """ & Application.StartupPath & "\DVCERTS\" & icntr & "\eu.pfx " & """"
                End If

                P.StartInfo.UseShellExecute = False
                P.StartInfo.RedirectStandardError = True
                P.StartInfo.RedirectStandardOutput = True
                P.StartInfo.StandardOutputEncoding = System.Text.Encoding.ASCII
                AddHandler P.Exited, AddressOf Gotpfxcreated
                P.StartInfo.CreateNoWindow = True
                P.Start()
                WriteLogServer("From Process: " & P.StartInfo.Arguments)
                P.StandardOutput.ReadToEnd()
                P.WaitForExit()
                P.Close()
            End If
        Catch ex As Exception
            ' Reached when eu.crt cannot be loaded or the export fails to start; SG11 is shown and
            ' no later step runs.
            DefaultCursorSB()
            XtraMessageBox.Show(Message("SG11"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            WriteLogServer("From Process: invalid certificate")
        End Try
    End Sub

    ''' <summary>
    ''' Last step: stores the certificate, removes the working files and, in dialog mode, closes
    ''' with OK. blnCertSaved is set before SAVECERT, so a second Exited call cannot insert twice,
    ''' even if this save fails.
    ''' </summary>
    Private Sub Gotpfxcreated(ByVal sendingProcess As Object, ByVal e As System.EventArgs)
        Try
            If Not blnCertSaved Then
                WriteLogServer("From Process:  GotDatapfxcreated")
                blnCertSaved = True
                If SAVECERT() = False Then
                    ' On a failed insert, the issued eu.crt is revoked in the CA index. Shell
                    ' returns at once (Wait False), and the paths are relative DVCERTS paths.
                    Shell("DVCERTS\openssl CA -keyfile .\DVCERTS\CoCA.key -cert .\DVCERTS\CoCA.crt" & " -revoke .\DVCERTS\eu.crt -config .\DVCERTS\EndUserConfig.txt ", AppWinStyle.MinimizedFocus, False, -1)

                Else
                    ' In dialog mode, closing raises FormClosing, which calls CLEANUP again; the
                    ' existence checks make that second pass delete nothing.
                    CLEANUP()
                    WriteLogServer("Certificate saved")
                    If Not blnFromOutside Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                        Me.Close()
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        Finally
            DefaultCursorSB()
        End Try
    End Sub
    ''' <summary>
    ''' Dialog mode deletes the CA key and certificate plus eu.crt, eu.pfx and eu.key from DVCERTS.
    ''' Batch mode deletes one numbered folder's files per call; only when icntr equals imax does it
    ''' also delete the CA files and every folder from 1 to imax. For example, with imax = 3 the
    ''' third call removes folders 1, 2 and 3.
    ''' </summary>
    Private Sub CLEANUP()
        Try
            If Not blnFromOutside Then
                If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\CoCA.key") Then
                    System.IO.File.Delete(Application.StartupPath & "\DVCERTS\CoCA.key")
                End If
                If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\CoCA.crt") Then
                    System.IO.File.Delete(Application.StartupPath & "\DVCERTS\CoCA.crt")
                End If
                If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\eu.crt") Then
                    System.IO.File.Delete(Application.StartupPath & "\DVCERTS\eu.crt")
                End If


                If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\eu.pfx") Then
                    System.IO.File.Delete(Application.StartupPath & "\DVCERTS\eu.pfx")
                End If
                If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\eu.key") Then
                    System.IO.File.Delete(Application.StartupPath & "\DVCERTS\eu.key")
                End If
            Else
                If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\" & icntr & "\eu.crt") Then
                    System.IO.File.Delete(Application.StartupPath & "\DVCERTS\" & icntr & "\eu.crt")
                End If
                If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\" & icntr & "\eu1.crt") Then
                    System.IO.File.Delete(Application.StartupPath & "\DVCERTS\" & icntr & "\eu1.crt")
                End If
                If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\" & icntr & "\eu.csr") Then
                    System.IO.File.Delete(Application.StartupPath & "\DVCERTS\" & icntr & "\eu.csr")
                End If


                If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\" & icntr & "\eu.pfx") Then
                    System.IO.File.Delete(Application.StartupPath & "\DVCERTS\" & icntr & "\eu.pfx")
                End If
                If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\" & icntr & "\eu.key") Then
                    System.IO.File.Delete(Application.StartupPath & "\DVCERTS\" & icntr & "\eu.key")
                End If
                If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\" & icntr & "\EndUserConfig.txt") Then
                    System.IO.File.Delete(Application.StartupPath & "\DVCERTS\" & icntr & "\EndUserConfig.txt")
                End If

                If icntr = imax Then

                    If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\CoCA.key") Then
                        System.IO.File.Delete(Application.StartupPath & "\DVCERTS\CoCA.key")
                    End If
                    If System.IO.File.Exists(Application.StartupPath & "\DVCERTS\CoCA.crt") Then
                        System.IO.File.Delete(Application.StartupPath & "\DVCERTS\CoCA.crt")
                    End If


                    For i As Integer = 1 To imax
                        ' Deletes each folder recursively; a missing folder throws, which is
                        ' logged and ends the loop.
                        System.IO.Directory.Delete(Application.StartupPath & "\DVCERTS\" & i, True)
                    Next
                End If
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sends the certificate to ADDCERTIFICATE as parallel lists: entry i of the name, value,
    ''' set-flag, type and size lists describes one parameter. Any new field must be added to all
    ''' five at the same position. Returns False, with the error logged, if a file cannot be read or
    ''' the call fails.
    ''' </summary>
    Private Function SAVECERT() As Boolean
        Try
            Dim arrfldnames As New ArrayList
            Dim arrfldvalues As New ArrayList
            Dim arrfldset As New ArrayList
            Dim arrflddatatype As New ArrayList
            Dim arrflddatasize As New ArrayList
            Dim sqlPrmt As New ArrayList
            arrfldnames.Add("UID")
            ' Dialog mode takes the user from lkpuser and batch mode from uid, both declared as
            ' Char(6).
            If Not blnFromOutside Then
                arrfldvalues.Add(lkpuser.EditValue)
            Else
                arrfldvalues.Add(uid)
            End If
            arrfldset.Add(1)
            arrflddatatype.Add(SqlDbType.Char)
            arrflddatasize.Add(6)

            arrfldnames.Add("CRTNO")
            arrfldvalues.Add(crtno)
            arrfldset.Add(1)
            arrflddatatype.Add(SqlDbType.NVarChar)
            ' The size follows the serial's length, e.g. 32 for a 32-digit hex serial.
            arrflddatasize.Add(crtno.Length)

            arrfldnames.Add("CRTFILE")
            Dim strPath As String
            Dim fs As FileStream
            If Not blnFromOutside Then
                strPath = Application.StartupPath & "\DVCERTS\" & "eu.crt"
                fs = New FileStream(strPath, FileMode.Open, FileAccess.Read)
            Else
                strPath = Application.StartupPath & "\DVCERTS\" & icntr & "\eu.crt"
                fs = New FileStream(strPath, FileMode.Open, FileAccess.Read)
            End If
            ' With VB's inclusive upper bound, fs.Length - 1 gives a buffer of exactly fs.Length
            ' bytes, filled by one Read call.
            Dim jpegData() As Byte = New Byte(fs.Length - 1) {}
            fs.Read(jpegData, 0, Convert.ToInt32(fs.Length))
            fs.Close()
            arrfldvalues.Add(jpegData)
            arrfldset.Add(1)
            arrflddatatype.Add(SqlDbType.VarBinary)
            arrflddatasize.Add(jpegData.Length)

            arrfldnames.Add("PFXFILE")
            If Not blnFromOutside Then
                strPath = Application.StartupPath & "\DVCERTS\" & "eu.pfx"
                fs = New FileStream(strPath, FileMode.Open, FileAccess.Read)
            Else
                strPath = Application.StartupPath & "\DVCERTS\" & icntr & "\eu.pfx"
                fs = New FileStream(strPath, FileMode.Open, FileAccess.Read)
            End If

            Dim jpegDataPfx() As Byte = New Byte(fs.Length - 1) {}
            fs.Read(jpegDataPfx, 0, Convert.ToInt32(fs.Length))
            fs.Close()
            arrfldvalues.Add(jpegDataPfx)
            arrfldset.Add(1)
            arrflddatatype.Add(SqlDbType.VarBinary)
            arrflddatasize.Add(jpegDataPfx.Length)

            arrfldnames.Add("PSWD")
            ' Same literal as the -password given to pkcs12 export in Gotcrtsigned; 12 is its
            ' length.
            arrfldvalues.Add("PFX_PASSWORD")
            arrfldset.Add(1)
            arrflddatatype.Add(SqlDbType.NVarChar)
            arrflddatasize.Add(12)

            arrfldnames.Add("EXPIRY")
            arrfldvalues.Add(crtexpiry)
            arrfldset.Add(1)
            arrflddatatype.Add(SqlDbType.DateTime)
            arrflddatasize.Add(8)

            arrfldnames.Add("COMMONNAME")
            arrfldvalues.Add(txtIssuedto.Text.Trim)
            arrfldset.Add(1)
            arrflddatatype.Add(SqlDbType.NVarChar)
            arrflddatasize.Add(50)

            arrfldnames.Add("EMAILID")
            arrfldvalues.Add(txtEmail.Text.Trim)
            arrfldset.Add(1)
            arrflddatatype.Add(SqlDbType.NVarChar)
            arrflddatasize.Add(50)

            arrfldnames.Add("STATUS")
            ' 0 is the status that the queries in this form treat as active, so the new
            ' certificate counts as the user's current one.
            arrfldvalues.Add(0)
            arrfldset.Add(1)
            arrflddatatype.Add(SqlDbType.SmallInt)
            arrflddatasize.Add(1)

            arrfldnames.Add("DOTKEY")
            If Not blnFromOutside Then
                ' The private key goes into DOTKEY, the same column the load step reads to get the
                ' CA key.
                strPath = Application.StartupPath & "\DVCERTS\" & "eu.key"
                fs = New FileStream(strPath, FileMode.Open, FileAccess.Read)
            Else
                strPath = Application.StartupPath & "\DVCERTS\" & icntr & "\eu.key"
                fs = New FileStream(strPath, FileMode.Open, FileAccess.Read)
            End If
            Dim jpegDatakey() As Byte = New Byte(fs.Length - 1) {}
            fs.Read(jpegDatakey, 0, Convert.ToInt32(fs.Length))
            fs.Close()
            arrfldvalues.Add(jpegDatakey)
            arrfldset.Add(1)
            arrflddatatype.Add(SqlDbType.VarBinary)
            arrflddatasize.Add(jpegDatakey.Length)

            objDB.storeProcedureNonQuery("ADDCERTIFICATE", arrfldnames, arrfldvalues, arrfldset, sqlPrmt, arrflddatatype, arrflddatasize)
            blnCertSaved = True
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Cancel closes the form; FormClosing then runs CLEANUP if the CA key was written.
    ''' </summary>
    Private Sub btncancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncancel.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try
    End Sub

    ''' <summary>
    ''' After loading, picking another country clears state and city, which came from the CA subject
    ''' or earlier input. During load the guard keeps the values just read from the CA.
    ''' </summary>
    Private Sub lkpCountryName_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lkpCountryName.EditValueChanged
        Try
            If blnformloaded = True Then
                txtState.Text = ""
                txtCity.Text = ""
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try
    End Sub
End Class
