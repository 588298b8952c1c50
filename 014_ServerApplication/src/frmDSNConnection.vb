' Lets the user pick an ODBC data source that is not yet recorded in DSNCONNECTIONDATA. It then
' shows the server, file and user taken from that DSN's settings, and on save creates a SQL Server
' linked server over it, runs a test query through it and records the connection. The constructor
' gathers DSN names and driver descriptions into dtDSN from two sources, a 64-bit helper process
' (read back through shared memory) and the HKLM ODBC registry key, and then drops any name
' already recorded. Selecting a DSN sets dbType from the driver description and fills the fields;
' btnSave_Click branches on dbType, so a selection must come before saving. Failures in the save
' path call deleteLinkedServer with the DSN name to drop whatever linked server may have been
' created.
Imports System
Imports System.IO
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars.Alerter
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraBars
Imports System.Drawing
Imports System.Reflection
Imports System.Resources
Imports System.IO.IsolatedStorage
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports MelraNexApp.JalraVex
Imports DBOperation.clsSQLDBOperation
Imports DevExpress.Utils
Imports System.Runtime.ConstrainedExecution
Imports MelraNexApp.JalraVex.clsWorkFlowDB
Imports GalbeRio.SharedMMF

Public Class frmDSNConnection
    ''' <summary>
    ''' Working list of candidate DSNs: DSN holds the name, TYPE holds "64" or "32" for the source
    ''' it came from, and DSNDATA holds the driver description that the selection handler later
    ''' searches to classify the DSN.
    ''' </summary>
    Dim dtDSN As New DataTable
    ''' <summary>
    ''' Set by the selection handler to "SQL", "ACCESS", "MYSQL" or "OTHER"; save validation and the
    ''' shape of the UPDATE_DSNCONNECTION call both branch on it.
    ''' </summary>
    Public dbType As String = ""
    Public uName As String = ""
    Public uPass As String = ""
    Public dsnName As String = ""
    ''' <summary>
    ''' Assigned only in btnSave_Click, from the trimmed server/file box.
    ''' </summary>
    Public servername As String = ""
    ''' <summary>
    ''' Receives the DataSet returned by GETVALUES for the user's test query once the linked server
    ''' has been created.
    ''' </summary>
    Public data As New DataSet
    ''' <summary>
    ''' Set after Close in the constructor when no unrecorded DSN remains; it is the only mark left
    ''' on the instance that the list was empty.
    ''' </summary>
    Public blnNoDSNFound As Boolean
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        cmbDsnList.EditValue = dtDSN.Columns("DSNDATA")

        ' Columns are added after the EditValue assignment above, so that lookup runs against a
        ' table that has no columns yet.
        dtDSN.Columns.Add("DSN", Type.GetType("System.String"))
        dtDSN.Columns.Add("TYPE", Type.GetType("System.String"))
        dtDSN.Columns.Add("DSNDATA", Type.GetType("System.String"))

        Dim UserRegKey As RegistryKey

        ' On a 64-bit OS the DSNs seen by a 64-bit process are fetched through the helper;
        ' registry entries are read below in either case.
        If GalbeRio.ModMain.is64Bit() Then

            '' code for 64 bit OS ''

            Dim localfilepath As String = System.Reflection.Assembly.GetExecutingAssembly().Location
            ' The path is proper-cased before the directory is taken; the helper is expected
            ' beside the running assembly, and quotes keep spaces in the path intact.
            localfilepath = StrConv(localfilepath, VbStrConv.ProperCase)
            localfilepath = System.IO.Path.GetDirectoryName(localfilepath) + "\"
            Dim path As String = """" + localfilepath + "64bitHelper.exe"""
            Dim param As String = "DSN"
            ' WaitForExit makes sure the helper has written the shared memory before it is read on
            ' the next line.
            Process.Start(path, param).WaitForExit()
            Dim SharedData As Object = GalbeRio.SharedMMF.ReadObjectFromMMF(GalbeRio.SharedMMF.MapMode.Server)
            Dim obj As GalbeRio.MMFVariablesServer
            ' A missing shared object is replaced by a fresh one, so the parsing below always has
            ' an instance to work on.
            If SharedData Is Nothing Then
                obj = New GalbeRio.MMFVariablesServer
            Else
                obj = CType(SharedData, GalbeRio.MMFVariablesServer)

            End If

            ' dsnname is a flat "♠"-separated list of name/driver pairs, read in steps of 2. For
            ' example "Sales♠SQL Server♠Shop♠MySQL ODBC" gives rows (Sales, 64, SQL Server) and
            ' (Shop, 64, MySQL ODBC); empty names are skipped.
            Dim str As String() = obj.dsnname.Split("♠"c)
            If str.Count > 0 Then
                For i = 0 To str.Length - 1 Step 2
                    If str(i) <> "" Then
                        Dim dr1 As DataRow
                        dr1 = dtDSN.NewRow
                        dr1("DSN") = str(i)
                        dr1("TYPE") = "64"
                        dr1("DSNDATA") = str(i + 1)
                        dtDSN.Rows.Add(dr1)
                    End If
                Next
            End If

        End If

        ' Each value name under this key is a DSN name and its data is the driver description, so
        ' the rows built here use the same layout as the 64-bit rows and are tagged "32".
        UserRegKey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\ODBC\ODBC.INI\ODBC Data Sources", False)

        If (Not UserRegKey Is Nothing) Then
            ' Display the contents of the subkey.
            Dim vals As String() = UserRegKey.GetValueNames

            For Each val As String In vals
                Dim dr1 As DataRow
                dr1 = dtDSN.NewRow
                dr1("DSN") = val
                dr1("TYPE") = "32"
                dr1("DSNDATA") = UserRegKey.GetValue(val)
                dtDSN.Rows.Add(dr1)
            Next
        End If

        Dim dt As DataTable
        dt = New DataTable
        ' Uses the shared objDB, not a local connection. DSNs already present in DSNCONNECTIONDATA
        ' are removed from the candidates, matched case-insensitively by upper-casing both sides
        ' with Cl_En.
        dt = objDB.cmdDataTable("SELECT DSNNAME FROM DSNCONNECTIONDATA")
        For i As Integer = 0 To dt.Rows.Count - 1
            For j As Integer = 0 To dtDSN.Rows.Count - 1
                If dt.Rows(i)("DSNNAME").ToString.ToUpper(Cl_En) = dtDSN.Rows(j)("DSN").ToString.ToUpper(Cl_En) Then
                    ' Rows added by Rows.Add are still in the Added state, so Delete removes them
                    ' from the table at once. Exit For leaves before the shifted indexes are used,
                    ' and only the first matching row is removed for each recorded name.
                    dtDSN.Rows(j).Delete()
                    Exit For
                End If
            Next
        Next
        For i = 0 To dtDSN.Rows.Count - 1
            ' The combo lists only names; the rest of each row is looked up again by name when the
            ' selection changes.
            cmbDsnList.Properties.Items.Add(dtDSN.Rows(i)("DSN").ToString)
        Next

        ' With nothing left to offer, the user is told and the form closes from within its
        ' constructor.
        If dtDSN.Rows.Count = 0 Then
            XtraMessageBox.Show(Message("EXT14"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
            blnNoDSNFound = True
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Sets the icon and a title of the form "&lt;server title&gt; - &lt;form caption&gt;". Errors
    ''' are logged, and shown only when show_error is on.
    ''' </summary>
    Private Sub frmDSNConnection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            Text = GalbeRio.ModMain.strDVTitleServer & " - " & My.Resources.frmDSNConnection
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub


    Private Sub cmbDsnList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDsnList.SelectedIndexChanged
        Try
            pnlSqlServer.Enabled = True
            Dim dr As DataRow()
            ' Single quotes are doubled for the DataTable filter syntax: O'Brien becomes
            ' DSN='O''Brien'. dr(0) is the first row with that name.
            dr = dtDSN.Select("DSN='" & cmbDsnList.SelectedItem.ToString.Replace("'", "''") & "'")
            Dim dsnvalues(20) As String
            txtSqlServerName.Text = ""
            txtUserName.Text = ""
            ' DBNull.Value.ToString yields an empty string, so both credentials start out blank
            ' before each branch fills them.
            uName = DBNull.Value.ToString
            uPass = DBNull.Value.ToString
            If GalbeRio.ModMain.is64Bit() Then

                '' code for 64 bit OS ''
                Dim localfilepath As String = System.Reflection.Assembly.GetExecutingAssembly().Location
                localfilepath = StrConv(localfilepath, VbStrConv.ProperCase)
                localfilepath = System.IO.Path.GetDirectoryName(localfilepath) + "\"
                Dim path As String = """" + localfilepath + "64bitHelper.exe"""
                ' The name follows "DSNDETAILS" with no space, wrapped in quotes, e.g.
                ' DSNDETAILS"Sales". The helper answers through the same shared memory as in the
                ' constructor.
                Dim param As String = "DSNDETAILS" + """" & cmbDsnList.SelectedItem.ToString & """"
                Process.Start(path, param).WaitForExit()
                Dim SharedData As Object = GalbeRio.SharedMMF.ReadObjectFromMMF(GalbeRio.SharedMMF.MapMode.Server)
                Dim obj As GalbeRio.MMFVariablesServer
                If SharedData Is Nothing Then
                    obj = New GalbeRio.MMFVariablesServer
                Else
                    obj = CType(SharedData, GalbeRio.MMFVariablesServer)

                End If
                ' The reply is a flat "♠"-separated list of key/value pairs, e.g.
                ' "SERVER♠host1♠LASTUSER♠sa".
                dsnvalues = obj.dsnname.Split("♠"c)

                ' Order matters here. A MySQL driver description also contains "SQL", so it is
                ' excluded explicitly; otherwise MySQL DSNs would be treated as SQL Server.
                If dr(0)("DSNDATA").ToString.ToUpper(Cl_En).Contains("SQL") And (Not dr(0)("DSNDATA").ToString.ToUpper(Cl_En).Contains("MYSQL")) Then
                    dbType = "SQL"
                    lblSqlServerName.Text = My.Resources.Ext_serverName
                    lblSqlUserName.Visible = True
                    txtUserName.Visible = True
                    lblPassword.Visible = True
                    txtPassword.Visible = True
                    ' The i = i + 1 at the bottom plus the loop's own step moves two places per
                    ' pass, so str is always a key and dsnvalues(i + 1) its value. For the example
                    ' above, i=0 sets the server to host1 and i=2 sets the user to sa.
                    For i = 0 To dsnvalues.Count - 1
                        Dim str As String = dsnvalues(i)
                        If str <> "" Then
                            If str.ToUpper(Cl_En) = "SERVER" Then
                                txtSqlServerName.Text = dsnvalues(i + 1)
                            ElseIf str.ToUpper(Cl_En) = "USERNAME" Or str.ToUpper(Cl_En) = "LASTUSER" Then
                                txtUserName.Text = dsnvalues(i + 1)
                            ElseIf str.ToUpper(Cl_En) = "DATABASE" Then

                            End If
                        End If
                        i = i + 1
                    Next

                    ' The three sample labels together show how the user's test query must reach
                    ' the DSN through OPENQUERY on the linked server named after it.
                    lblQuerySample.Text = " SELECT [FIELDNAME] FROM "
                    lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELDNAME]"
                    lblQuerySample3.Text = "FROM [DATABASE].[DBO].[TABLENAME] ')"
                    lblExample.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample2.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample3.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    ' Both dimensions use the horizontal DPI factor. At 1.25 this gives 416 x 121,
                    ' since CInt rounds 416.25 to 416 and 121.25 to 121.
                    pnlSqlServer.Size = New Size(CInt(333 * ScaleDPI.ScaleFactorHorz), CInt(97 * ScaleDPI.ScaleFactorHorz))
                ElseIf dr(0)("DSNDATA").ToString.ToUpper(Cl_En).Contains("ACCESS") Then
                    ' 64-bit DSN-MS Access
                    dbType = "ACCESS"
                    ' For Access the box holds the database file path (the DBQ key) instead of a
                    ' server, and no credentials are used.
                    lblSqlServerName.Text = My.Resources.Ext_Database
                    lblSqlUserName.Visible = False
                    txtUserName.Visible = False
                    lblPassword.Visible = False
                    txtPassword.Visible = False
                    For i = 0 To dsnvalues.Count - 1
                        Dim str As String = dsnvalues(i)
                        If str <> "" Then
                            If str.ToUpper(Cl_En) = "DBQ" Then
                                txtSqlServerName.Text = dsnvalues(i + 1)
                            End If
                        End If
                        i = i + 1
                    Next
                    uName = ""
                    uPass = ""
                    lblQuerySample.Text = " SELECT [FIELDNAME] FROM "
                    lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELDNAME]"
                    lblQuerySample3.Text = "FROM [TABLENAME] ')"
                    lblExample.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample2.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample3.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                ElseIf dr(0)("DSNDATA").ToString.ToUpper(Cl_En).Contains("MYSQL") Then

                    dbType = "MYSQL"
                    lblSqlServerName.Text = My.Resources.Ext_serverName
                    lblSqlUserName.Visible = True
                    txtUserName.Visible = True
                    lblPassword.Visible = False
                    txtPassword.Visible = False

                    ' The MySQL layout is taller. At 1.25, 102 scales to 127.5, which CInt rounds
                    ' to the even value 128.
                    pnlSqlServer.Size = New Size(CInt(333 * ScaleDPI.ScaleFactorHorz), CInt(102 * ScaleDPI.ScaleFactorHorz))
                    For i = 0 To dsnvalues.Count - 1
                        Dim str As String = dsnvalues(i)
                        If str <> "" Then
                            If str.ToUpper(Cl_En) = "SERVER" Then
                                txtSqlServerName.Text = dsnvalues(i + 1)
                            ElseIf str.ToUpper(Cl_En) = "UID" Then
                                txtUserName.Text = dsnvalues(i + 1)
                                ' UID fills both the box and uName; after the loop uName is taken
                                ' again from the trimmed box, so the two agree.
                                uName = txtUserName.Text.Trim
                            ElseIf str.ToUpper(Cl_En) = "PWD" Then
                                uPass = dsnvalues(i + 1)
                            End If
                        End If
                        i = i + 1
                    Next
                    uName = txtUserName.Text.Trim
                    uPass = txtPassword.Text.Trim
                    lblQuerySample.Text = " SELECT [FIELDNAME] FROM "
                    lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELDNAME]"
                    lblQuerySample3.Text = "FROM [TABLENAME] ')"
                    lblExample.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample2.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample3.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                Else
                    ' Any driver not matched above is treated generically: user name and password
                    ' are shown and required at save time.
                    dbType = "OTHER"
                    lblSqlServerName.Text = My.Resources.Ext_serverName
                    lblSqlUserName.Visible = True
                    txtUserName.Enabled = True
                    lblSqlUserName.Enabled = True
                    txtUserName.Visible = True
                    lblPassword.Visible = True
                    txtPassword.Visible = True
                    uName = txtUserName.Text.Trim
                    uPass = txtPassword.Text.Trim
                    pnlSqlServer.Size = New Size(CInt(333 * ScaleDPI.ScaleFactorHorz), CInt(97 * ScaleDPI.ScaleFactorHorz))
                    lblQuerySample.Text = " SELECT [FIELDNAME] FROM "
                    lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELDNAME]"
                    lblQuerySample3.Text = "FROM [TABLENAME] ')"
                    lblExample.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample2.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample3.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)

                End If
            Else

                ' OpenSubKey opens the keys read-only, so this path needs only read rights under
                ' HKEY_LOCAL_MACHINE.
                Dim UserRegKey As RegistryKey = Registry.LocalMachine
                Dim UsersubKey As String
                Dim s As RegistryKey
                UsersubKey = "SOFTWARE\ODBC\ODBC.INI\ODBC Data Sources"
                s = UserRegKey.OpenSubKey(UsersubKey, False)
                ' For 32-bit DSNs the details come straight from
                ' HKLM\SOFTWARE\ODBC\ODBC.INI\<name>, opened read-only.
                Dim a As String = s.GetValue(cmbDsnList.SelectedItem.ToString)
                s.Close()

                Dim k As RegistryKey
                UsersubKey = "SOFTWARE\ODBC\ODBC.INI\" + cmbDsnList.SelectedItem.ToString
                ' If this per-DSN key is absent, k is Nothing and the first GetValue throws into
                ' the Catch below, which logs the error.
                k = UserRegKey.OpenSubKey(UsersubKey, False)

                If dr(0)("DSNDATA").ToString.ToUpper(Cl_En).Contains("SQL") And (Not dr(0)("DSNDATA").ToString.ToUpper(Cl_En).Contains("MYSQL")) Then
                    dbType = "SQL"
                    lblSqlServerName.Text = "Server Name:"
                    lblSqlUserName.Visible = True
                    txtUserName.Visible = True
                    lblPassword.Visible = True
                    txtPassword.Visible = True
                    ' Registry value names are matched case-insensitively by Windows, so "Server"
                    ' and "SERVER" read the same value.
                    txtSqlServerName.Text = k.GetValue("Server")
                    txtUserName.Text = k.GetValue("LastUser")
                    lblQuerySample.Text = " SELECT [FIELDNAME] FROM "
                    lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELDNAME]"
                    lblQuerySample3.Text = "FROM [DATABASE].[DBO].[TABLENAME] ')"
                    lblExample.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample2.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample3.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    pnlSqlServer.Size = New Size(CInt(333 * ScaleDPI.ScaleFactorHorz), CInt(97 * ScaleDPI.ScaleFactorHorz))

                ElseIf dr(0)("DSNDATA").ToString.ToUpper(Cl_En).Contains("ACCESS") Then
                    dbType = "ACCESS"
                    lblSqlServerName.Text = My.Resources.Ext_Database
                    lblSqlUserName.Visible = False
                    txtUserName.Visible = False
                    lblPassword.Visible = False
                    txtPassword.Visible = False
                    ' DBQ holds the Access database file path shown in the server/file box.
                    txtSqlServerName.Text = k.GetValue("DBQ")
                    uName = ""
                    uPass = ""
                    lblQuerySample.Text = " SELECT [FIELDNAME] FROM "
                    lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELDNAME]"
                    lblQuerySample3.Text = "FROM [TABLENAME] ')"
                    lblExample.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample2.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample3.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    pnlSqlServer.Size = New Size(CInt(333 * ScaleDPI.ScaleFactorHorz), CInt(102 * ScaleDPI.ScaleFactorHorz))
                ElseIf dr(0)("DSNDATA").ToString.ToUpper(Cl_En).Contains("MYSQL") Then
                    dbType = "MYSQL"
                    lblSqlServerName.Text = My.Resources.Ext_serverName
                    lblSqlUserName.Visible = True
                    txtUserName.Visible = True
                    lblPassword.Visible = False
                    txtPassword.Visible = False
                    pnlSqlServer.Size = New Size(CInt(333 * ScaleDPI.ScaleFactorHorz), CInt(102 * ScaleDPI.ScaleFactorHorz))
                    txtSqlServerName.Text = k.GetValue("SERVER")
                    txtUserName.Text = k.GetValue("UID")
                    uName = k.GetValue("UID")
                    uPass = k.GetValue("PWD")
                    uName = txtUserName.Text.Trim
                    uPass = txtPassword.Text.Trim
                    lblQuerySample.Text = " SELECT [FIELDNAME] FROM "
                    lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELDNAME]"
                    lblQuerySample3.Text = "FROM [TABLENAME] ')"
                    lblExample.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample2.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample3.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                Else
                    dbType = "OTHER"
                    lblSqlServerName.Text = My.Resources.Ext_serverName
                    lblSqlUserName.Visible = True
                    txtUserName.Enabled = True
                    lblSqlUserName.Enabled = True
                    txtUserName.Visible = True
                    lblPassword.Visible = True
                    txtPassword.Visible = True
                    pnlSqlServer.Size = New Size(CInt(333 * ScaleDPI.ScaleFactorHorz), CInt(97 * ScaleDPI.ScaleFactorHorz))
                    uName = txtUserName.Text.Trim
                    uPass = txtPassword.Text.Trim
                    lblQuerySample.Text = " SELECT [FIELDNAME] FROM "
                    lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELDNAME]"
                    lblQuerySample3.Text = "FROM [TABLENAME] ')"
                    lblExample.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample2.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                    lblQuerySample3.Font = New System.Drawing.Font("Tahoma", 7.5!, System.Drawing.FontStyle.Italic)
                End If
                ' The key is closed only on the normal path; the early Catch leaves k as it is.
                k.Close()

            End If

            ' dsnName is refreshed on every selection; btnSave_Click takes it again from the
            ' combo.
            dsnName = cmbDsnList.Text

            ' The test query and Save only become usable once a DSN has been classified, which is
            ' what gives dbType a value.
            txttestQuery.Enabled = True
            btnSave.Enabled = True
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Order of work: validate the inputs, create the linked server, run the test query through it,
    ''' then record the DSN settings. The dialog returns OK only if every step succeeds.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim objDB As DBOperation.clsSQLDBOperation = Nothing
        Try
            ' A local objDB hides the shared one for this method; the Finally block closes it even
            ' on the validation Exit Sub paths.
            objDB = New DBOperation.clsSQLDBOperation(connectionStringDBuser)
            objDB.OpenConnection()
            dsnName = cmbDsnList.Text.ToString
            servername = txtSqlServerName.Text.Trim.ToString
            uName = txtUserName.Text.Trim.ToString
            uPass = txtPassword.Text.Trim.ToString

            ' SQL Server and unclassified DSNs need a server, user and password; MySQL and Access
            ' need none of them at this point.
            If dbType = "SQL" Then
                If txtSqlServerName.Text = "" Then
                    XtraMessageBox.Show(Message("EXT2"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                If txtUserName.Text = "" Then
                    XtraMessageBox.Show(Message("EXT3"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                If txtPassword.Text = "" Then
                    XtraMessageBox.Show(Message("EXT5"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            ElseIf dbType = "MYSQL" Or dbType = "ACCESS" Then
                'user password not mandatory according to document
            Else
                If txtSqlServerName.Text = "" Then
                    XtraMessageBox.Show(Message("EXT2"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                If txtUserName.Text = "" Then
                    XtraMessageBox.Show(Message("EXT3"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                If txtPassword.Text = "" Then
                    XtraMessageBox.Show(Message("EXT5"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

            End If

            ' A test query is required for every type, since the saved connection is proven by
            ' running it.
            If txttestQuery.Text = "" Then
                XtraMessageBox.Show(Message("EXT4"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Parallel lists: entry n in each list describes the same stored-procedure parameter
            ' (name, value, kind marker, SQL type, length). searchLengthArray is passed empty.
            Dim searchFieldArray As New ArrayList
            Dim searchValueArray As New ArrayList
            Dim searchDatatypeArray As New ArrayList
            Dim searchLengthArray As New ArrayList
            Dim fieldType As New ArrayList
            Dim fieldLength As New ArrayList

            ' The linked server takes the DSN name, so that name is the one later used by
            ' OPENQUERY and by deleteLinkedServer.
            searchFieldArray.Add("LINKEDSERVERNAME")
            searchValueArray.Add(cmbDsnList.Text.ToString)
            searchDatatypeArray.Add(1)
            fieldType.Add(SqlDbType.NVarChar)
            fieldLength.Add(255)

            searchFieldArray.Add("USERNAME")
            searchValueArray.Add(uName)
            searchDatatypeArray.Add(1)
            fieldType.Add(SqlDbType.NVarChar)
            fieldLength.Add(100)

            searchFieldArray.Add("PASSWORD")
            searchValueArray.Add(uPass)
            searchDatatypeArray.Add(1)
            fieldType.Add(SqlDbType.NVarChar)
            fieldLength.Add(100)

            searchFieldArray.Add("PRODUCTNAME")
            searchValueArray.Add("MELRANEX LINKSERVER")
            searchDatatypeArray.Add(1)
            fieldType.Add(SqlDbType.NVarChar)
            fieldLength.Add(100)

            searchFieldArray.Add("PROVIDERNAME")
            ' MSDASQL is the OLE DB provider for ODBC, which lets SQL Server reach the DSN.
            searchValueArray.Add("MSDASQL")
            searchDatatypeArray.Add(1)
            fieldType.Add(SqlDbType.NVarChar)
            fieldLength.Add(100)

            searchFieldArray.Add("DSN")
            searchValueArray.Add(dsnName)
            searchDatatypeArray.Add(1)
            fieldType.Add(SqlDbType.NVarChar)
            fieldLength.Add(100)

            searchFieldArray.Add("FLAG")
            searchValueArray.Add(1)
            searchDatatypeArray.Add(1)
            fieldType.Add(SqlDbType.Int)
            fieldLength.Add(255)

            searchFieldArray.Add("RETURN")
            searchValueArray.Add(0)
            ' RETURN is the only entry marked 2 rather than 1; all other parameters here carry 1.
            searchDatatypeArray.Add(2)
            fieldType.Add(SqlDbType.Int)
            fieldLength.Add(100)
            Dim dataQuery As String
            Try
                objDB.storeProcedureScalar("CREATELINKSERVER", searchFieldArray, searchValueArray, searchDatatypeArray, searchLengthArray, fieldType, fieldLength)
            Catch ex As Exception
                XtraMessageBox.Show(Message("ES8") & vbNewLine & ex.Message, GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                GalbeRio.ModMain.WriteLogServer(ex.ToString)
                If GalbeRio.ModMain.show_error Then
                    MessageBox.Show(ex.ToString)
                End If
                ' A failed create may leave a partial linked server, so it is dropped before
                ' leaving; the user already saw the error above.
                deleteLinkedServer(cmbDsnList.Text.Trim)
                Exit Sub
            End Try

            ' Only the name and value lists are reset, because GETVALUES is called with Nothing
            ' for the type and length lists.
            searchFieldArray.Clear()
            searchValueArray.Clear()

            searchFieldArray.Add("QUERY")
            ' The query is collapsed to one line, e.g. "SELECT a" + newline + "FROM t" becomes
            ' "SELECT a FROM t". Only Environment.NewLine pairs are replaced.
            dataQuery = txttestQuery.Text.Trim.Replace(Environment.NewLine, " ")
            searchValueArray.Add(dataQuery)
            ' An exception here, such as a bad test query, goes to the outer Catch, which drops
            ' the linked server, so nothing is recorded for a DSN whose query fails.
            data = objDB.storeProcedureDataset("GETVALUES", searchFieldArray, searchValueArray, Nothing, Nothing, Nothing, Nothing)

            searchFieldArray.Clear()
            searchValueArray.Clear()
            searchFieldArray.Clear()
            searchValueArray.Clear()

            ' Each branch sends the same six parameters. SQL Server stores server, user and an
            ' encrypted password, while the other types store the box contents as DATABASENAME
            ' with nulls elsewhere.
            If dbType = "SQL" Then
                searchFieldArray.Add("DSNNAME")
                searchValueArray.Add(cmbDsnList.Text.ToString)

                searchFieldArray.Add("SERVERNAME")
                searchValueArray.Add(txtSqlServerName.Text.Trim.ToString)

                searchFieldArray.Add("USERNAME")
                searchValueArray.Add(txtUserName.Text.Trim.ToString)

                searchFieldArray.Add("PASSWORD")
                ' The password is encrypted with CpuId as the key before it is stored.
                searchValueArray.Add(GalbeRio.ModMain.EncryptString(txtPassword.Text.Trim.ToString, CpuId))

                searchFieldArray.Add("DATABASENAME")
                searchValueArray.Add(DBNull.Value)

                searchFieldArray.Add("DSNTYPE")
                searchValueArray.Add(dbType)


                objDB.storeProcedureNonQuery("UPDATE_DSNCONNECTION", searchFieldArray, searchValueArray)

            ElseIf dbType = "ACCESS" Then
                searchFieldArray.Add("DSNNAME")
                searchValueArray.Add(cmbDsnList.Text.ToString)

                searchFieldArray.Add("SERVERNAME")
                searchValueArray.Add(DBNull.Value)

                searchFieldArray.Add("USERNAME")
                searchValueArray.Add(DBNull.Value)

                searchFieldArray.Add("PASSWORD")
                searchValueArray.Add(DBNull.Value)

                searchFieldArray.Add("DATABASENAME")
                searchValueArray.Add(txtSqlServerName.Text.Trim)

                searchFieldArray.Add("DSNTYPE")
                searchValueArray.Add(dbType)


                objDB.storeProcedureNonQuery("UPDATE_DSNCONNECTION", searchFieldArray, searchValueArray)
            Else
                ' MySQL and unclassified DSNs share this shape. The server box text goes into
                ' DATABASENAME, and the credentials checked for unclassified DSNs are not stored.
                searchFieldArray.Add("DSNNAME")
                searchValueArray.Add(cmbDsnList.Text.ToString)

                searchFieldArray.Add("SERVERNAME")
                searchValueArray.Add(DBNull.Value)

                searchFieldArray.Add("USERNAME")
                searchValueArray.Add(DBNull.Value)

                searchFieldArray.Add("PASSWORD")
                searchValueArray.Add(DBNull.Value)

                searchFieldArray.Add("DATABASENAME")
                searchValueArray.Add(txtSqlServerName.Text.Trim)

                searchFieldArray.Add("DSNTYPE")
                searchValueArray.Add(dbType)


                objDB.storeProcedureNonQuery("UPDATE_DSNCONNECTION", searchFieldArray, searchValueArray)
            End If

            searchFieldArray.Clear()
            searchValueArray.Clear()
            ' The OK result tells the caller that the linked server exists and that data holds the
            ' test query's result.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
            ' The drop runs before the message is shown, so the linked server is gone by the time
            ' the user reads the error.
            deleteLinkedServer(cmbDsnList.Text.Trim)
            XtraMessageBox.Show(Message("ES8") & vbNewLine & ex.Message, GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Finally
            ' blnConOpen guards the case where the constructor or OpenConnection threw before a
            ' connection was open.
            If objDB IsNot Nothing AndAlso objDB.blnConOpen Then
                objDB.closeConnection()
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Empty: any closing of the form on Cancel does not come from this handler.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

    End Sub


    ''' <summary>
    ''' Drops a linked server by name through the system procedure sp_dropserver, using the shared
    ''' objDB rather than the connection btnSave_Click opened. Errors are only logged, so a failed
    ''' drop never hides the error that triggered it.
    ''' </summary>
    Public Sub deleteLinkedServer(ByVal server As String)
        Try


            Dim searchFieldArray As New ArrayList
            Dim searchValueArray As New ArrayList
            Dim searchDatatypeArray As New ArrayList
            Dim searchLengthArray As New ArrayList

            Dim fieldType As New ArrayList
            Dim fieldLength As New ArrayList

            searchFieldArray.Add("SERVER")
            searchValueArray.Add(server)
            searchDatatypeArray.Add(1)
            fieldType.Add(SqlDbType.NVarChar)
            ' 128 matches the sysname length used for server names.
            fieldLength.Add(128)

            searchFieldArray.Add("droplogins")
            ' Passing 'droplogins' makes sp_dropserver also remove the logins mapped to the linked
            ' server; the value is exactly 10 characters, matching the Char(10) size below.
            searchValueArray.Add("DROPLOGINS".ToLower)
            searchDatatypeArray.Add(1)
            fieldType.Add(SqlDbType.Char)
            fieldLength.Add(10)
            objDB.storeProcedureScalar("sp_dropserver", searchFieldArray, searchValueArray, searchDatatypeArray, searchLengthArray, fieldType, fieldLength)
            searchFieldArray.Clear()
            searchValueArray.Clear()
            searchDatatypeArray.Clear()
            searchLengthArray.Clear()
            fieldType.Clear()
            fieldLength.Clear()
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub


End Class
