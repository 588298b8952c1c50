' Sets up a query against an external data source through a SQL Server linked server, tests it,
' and shows the result in a grid. The constructor only stores its arguments. Load reads server,
' user and password out of the alternating key/value array and picks the SQL Server panel or the
' other-source panel from flag. The test button checks the query text and creates a linked server
' through the CREATELINKSERVER procedure when one is needed. It then runs the query and shows Save
' only after a run succeeds. deleteLinkedServer wraps sp_dropserver, and FormClosed calls it
' unless a saved EXTERNAL_PROPERTIES row still names the server, so serverName must hold the
' current linked server name at close.
Imports System
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports GalbeRio

Public Class frmExternalSource
	''' <summary>
	''' flag 0 selects the SQL Server path and any other value the driver-based path; savemode 1
	''' takes the editing branch of the test. serverflag and deleteserver are set to 1 when a linked
	''' server is dropped or created, and deleteserver is reset to 0 after a create with a nonzero
	''' result or an unexpected error.
	''' </summary>
	Public flag, savemode, serverflag, deleteserver As Integer
	''' <summary>
	''' Query holds the trimmed test query, and serverName holds the linked server name parsed in
	''' Load or, on the SQL Server path, the name taken from the textbox by createLinkServer.
	''' </summary>
	Public Query, serverName, proId, dsnName, driver, provider, userName, userPassword As String
	Public oldQuery As String
	Public sqlConStr As String
	Dim regHandle As RegistryKey

	Dim conRegKey1 As String
	Dim reg As RegistryKey = Registry.LocalMachine
	Dim conRegKey2 As String
	''' <summary>
	''' Replaced by the constructor with an array laid out as key followed by value, for example
	''' {"SERVER", "DB1", "USERNAME", "sa"}.
	''' </summary>
	Dim array(10) As String
	Dim query1 As String
	''' <summary>
	''' i becomes flag, mode becomes savemode, dsn becomes dsnName, propertyid becomes proId, arr
	''' becomes array and d becomes driver; all parsing waits until Load.
	''' </summary>
	Public Sub New(ByVal i As Integer, ByVal mode As Integer, ByVal dsn As String, ByVal propertyid As String, ByVal arr() As String, ByVal d As String)
		MyBase.New
		InitializeComponent()
		savemode = mode
		proId = propertyid
		dsnName = dsn
		array = arr
		flag = i
		driver = d
	End Sub
	Private Sub frmExternalSource_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		Try
			LoadApplicationIcon(Me)
			Me.Location = New System.Drawing.Point(500, 250)
			Me.Width = 336
			serverflag = 0
			' Loads the saved query for this product into the test box when a row exists;
			' apostrophes are doubled so a name such as O'Brien stays inside the literal.
			If CInt(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM EXTERNAL_PROPERTIES WHERE PRODUCT='" & Replace(dsnName, "'", "''") & "'", False)) > 0 Then
				txttestQuery.Text = CStr(objDB.cmdExecuteScalar("SELECT QUERY FROM EXTERNAL_PROPERTIES WHERE PRODUCT='" & Replace(dsnName, "'", "''") & "'", False))
			End If
			' Every index is visited, so a value that happens to equal a key name is read as a
			' key. A key in the last slot reads past the end, and that exception goes to the outer
			' Catch, which skips the panel setup.
			Dim count As Integer = array.Length
			If flag = 0 Then
				' With {"SERVER", "DB1", "USERNAME", "sa"} this loop leaves serverName = "DB1" and
				' userName = "sa"; no password is read on this path, so it must be typed into
				' txtPassword.
				For i = 0 To count - 1
					If array(i) <> "" Then
						' Keys here are uppercased with Cl_En before comparison. The Access,
						' Firebird and Oracle branches compare "SERVER" the same way.
						If array(i).ToUpper(Cl_En) = "SERVER" Then
							serverName = array(i + 1)
						ElseIf array(i).ToUpper(Cl_En) = "USERNAME" Or array(i).ToUpper(Cl_En) = "LASTUSER" Then
							userName = array(i + 1)
						ElseIf array(i).ToUpper(Cl_En) = "DATABASE" Then
						End If
					End If
				Next
			Else
				' Drivers are matched by substring, and the first branch that matches wins. Only
				' the MySQL branch sets provider, so for the other drivers createLinkServer sends
				' Nothing as PROVIDERNAME.
				If driver.ToUpper(Cl_En).Contains("MYSQL") Then
					provider = "MSDASQL"
					For i = 0 To count - 1
						If array(i) <> "" Then
							If array(i).ToUpper(Cl_En) = "SERVER" Then
								serverName = array(i + 1)
							ElseIf array(i).ToUpper(Cl_En) = "USERNAME" Or array(i).ToUpper(Cl_En) = "UID" Then
								userName = array(i + 1)
							ElseIf array(i).ToUpper(Cl_En) = "DATABASE" Then
							ElseIf array(i).ToUpper(Cl_En) = "PASSWORD" Or array(i).ToUpper(Cl_En) = "PWD" Then
								userPassword = array(i + 1)
							End If
						End If
					Next
					' The OPENQUERY sample matches the form that createLinkServer takes apart by
					' its first comma and first closing parenthesis.
					lblQuerySample.Text = " SELECT * FROM OPENQUERY (""SERVERNAME"","
					lblQuerySample2.Text = "'SELECT FIELDNAME FROM TABLENAME "
					lblQuerySample3.Text = "WHERE FIELDNAME = ""VALUE""') "
				ElseIf driver.ToUpper(Cl_En).Contains("ACCESS") Then
					For i = 0 To count - 1
						If array(i) <> "" Then
							If array(i).ToUpper(Cl_En) = "SERVER" Then
								serverName = array(i + 1)

							ElseIf array(i).ToUpper(Cl_En) = "USERNAME" Then
								userName = array(i + 1)
							ElseIf array(i).ToUpper(Cl_En) = "DATABASE" Then
							End If
						End If
					Next
				ElseIf driver.ToUpper(Cl_En).Contains("FIREBIRD") Then
					For i = 0 To count - 1
						If array(i) <> "" Then
							If array(i).ToUpper(Cl_En) = "SERVER" Then
								serverName = array(i + 1)
							ElseIf array(i).ToUpper(Cl_En) = "USERNAME" Then
								userName = array(i + 1)
							ElseIf array(i).ToUpper(Cl_En) = "DATABASE" Then
							ElseIf array(i).ToUpper(Cl_En) = "PASSWORD" Then
								userPassword = array(i + 1)
							End If
						End If
					Next
				ElseIf driver.ToUpper(Cl_En).Contains("ORACLE") Then
					For i = 0 To count - 1
						If array(i) <> "" Then
							If array(i).ToUpper(Cl_En) = "SERVER" Then
								serverName = array(i + 1)
							ElseIf array(i).ToUpper(Cl_En) = "USERNAME" Then
								userName = array(i + 1)
							ElseIf array(i).ToUpper(Cl_En) = "DATABASE" Then
							End If
						End If
					Next
				End If
			End If
			objDB.cmdDataset("SELECT * FROM EXTERNAL_PROPERTIES WHERE PROPERTYID='" & Replace(proId, "'", "''") & "' ")
			' The SQL Server panel locks the server and user boxes to the parsed values and shows
			' a four-part-name sample query.
			If flag = 0 Then
				pnlSqlServer.Visible = True
				pnlOtherDataSource.Visible = False
				lblQuerySample.Text = " SELECT [FIELDNAME] FROM [SERVERNAME]."
				lblQuerySample2.Text = "[DATABASENAME].DBO.[TABLENAME]"
				lblQuerySample3.Text = "WHERE [FIELDNAME]='VALUE' "
				lblQuerySample.Location = New System.Drawing.Point(100, 80)
				lblQuerySample2.Location = New System.Drawing.Point(105, 94)
				lblQuerySample3.Location = New System.Drawing.Point(115, 108)
				txtSqlServerName.Text = serverName
				txtUserName.Text = userName
				txtUserName.Enabled = False
				txtSqlServerName.Enabled = False
				Text = My.Resources.Ext_prop_SqlServer
			Else
				' On the other-source panel, the sample labels keep the OPENQUERY text for MySQL;
				' other drivers keep whatever text the labels had before Load.
				Text = My.Resources.Ext_prop_OtherServer
				pnlSqlServer.Visible = False
				pnlOtherDataSource.Visible = True
				lblQuerySample.Location = New System.Drawing.Point(100, 80)
				lblQuerySample2.Location = New System.Drawing.Point(105, 94)
				lblQuerySample3.Location = New System.Drawing.Point(115, 108)
				txtOtherServerName.Text = serverName
				txtDsnName.Text = dsnName
				txtOtherServerName.Enabled = False
				txtDsnName.Enabled = False
			End If
		Catch ex As Exception
			WriteLogServer(ex.ToString)
			If show_error Then MessageBox.Show(ex.ToString())
		End Try


	End Sub

	''' <summary>
	''' Editing (savemode 1) and new (any other savemode) differ mainly in whether an existing
	''' linked server is dropped first. In both modes, when EXTERNAL_PROPERTIES already names the
	''' target server, the query is only checked and run without a new create.
	''' </summary>
	Private Sub btnTestQuery_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestQuery.Click
		Try
			' The query is trimmed before it runs. The validation checks compare against an
			' uppercased copy, so literals in the executed query keep their case.
			Query = txttestQuery.Text.Trim
			Dim lscount As Integer
			' Counts the saved properties that use the linked server name parsed in Load, before
			' any change the user made.
			lscount = CInt(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM EXTERNAL_PROPERTIES WHERE LINKSERVER='" & Replace(serverName, "'", "''") & "'", False))
			If savemode = 1 Then
				If serverName <> txtSqlServerName.Text.Trim Then
					' A count of exactly 1 means only this property uses the old server, so it is
					' dropped before switching to the new name.
					If lscount = 1 Then
						serverflag = 1
						deleteserver = 1
						deleteLinkedServer(serverName)
					End If
					lscount = CInt(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM EXTERNAL_PROPERTIES WHERE LINKSERVER='" & Replace(txtSqlServerName.Text.Trim, "'", "''") & "'", False))
					' When the new name is already saved, the linked server is reused: the query
					' is checked and run here, and the method returns without calling
					' createLinkServer.
					If lscount > 0 Then
						Try
							If Regex.Split(Query.ToUpper(Cl_En), "\bFROM\b")(0).Contains(",") Then
								XtraMessageBox.Show(Message("ES6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
								Return
							End If
							' Any asterisk is rejected, including one inside a string literal or
							' an arithmetic expression such as A*2.
							If Query.Contains("*") Then
								XtraMessageBox.Show(Message("ES6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
								Return
							End If
							' The trim has already removed leading spaces, but a query that opens
							' with WITH or a comment still fails with ES7.
							If Not Query.ToUpper(Cl_En).StartsWith("SELECT") Then
								XtraMessageBox.Show(Message("ES7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
								Return
							End If
							Dim ds As New DataSet
							ds = objDB.cmdDataset(Query)
							gdResult.DataSource = Nothing
							gvResult.Columns.Clear()
							gdResult.DataSource = ds
							' Binds the grid to the first result table; a statement that returns
							' no result set throws here, and the Catch shows ES2.
							gdResult.DataMember = ds.Tables(0).TableName.ToString
							' The form is widened and moved left so the result grid fits.
							Me.Location = New System.Drawing.Point(410, 250)
							Me.Width = 510
							XtraMessageBox.Show(Message("ES1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
							' Save appears only after a successful run, so closing through Save
							' follows a passing test.
							btnSave.Visible = True
						Catch ex As Exception
							XtraMessageBox.Show(Message("ES2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
							WriteLogServer(ex.ToString)
							If show_error Then MessageBox.Show(ex.ToString())
						End Try
						Return
					End If
				Else
					' VB string comparison treats Nothing as empty. On the SQL Server path
					' userPassword is never set, so typing a password such as "abc" gives "" <>
					' "abc", and the server is dropped and rebuilt.
					If userName <> txtUserName.Text.Trim Or userPassword <> txtPassword.Text.Trim Then
						serverflag = 1
						deleteserver = 1
						deleteLinkedServer(serverName)
					Else
						If oldQuery = txttestQuery.Text.Trim Then
						End If
					End If
				End If
				' createLinkServer returns 1 on success and 0 on a failed check. When it catches
				' an exception it returns the Integer default 0, so the query then does not run.
				If createLinkServer() = 1 Then
					Try
						Dim ds As New DataSet
						ds = objDB.cmdDataset(Query)
						gdResult.DataSource = Nothing
						gvResult.Columns.Clear()
						gdResult.DataSource = ds
						gdResult.DataMember = ds.Tables(0).TableName.ToString
						Me.Location = New System.Drawing.Point(410, 250)
						Me.Width = 510
						XtraMessageBox.Show(Message("ES1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
						btnSave.Visible = True
					Catch ex As Exception
						WriteLogServer(ex.ToString)
						If show_error Then MessageBox.Show(ex.ToString())
						XtraMessageBox.Show(Message("ES2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
					End Try
				End If
				serverflag = 1
			Else
				' In new mode, a server name with no saved properties gets a fresh linked server;
				' otherwise the existing one is reused after the password and query checks.
				lscount = CInt(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM EXTERNAL_PROPERTIES WHERE LINKSERVER='" & Replace(txtSqlServerName.Text.Trim, "'", "''") & "'", False))
				If lscount = 0 Then
					If createLinkServer() = 1 Then
						Try
							Dim ds As New DataSet
							ds = objDB.cmdDataset(Query)
							gdResult.DataSource = Nothing
							gvResult.Columns.Clear()
							gdResult.DataSource = ds
							gdResult.DataMember = ds.Tables(0).TableName.ToString
							Me.Location = New System.Drawing.Point(410, 250)
							Me.Width = 510
							XtraMessageBox.Show(Message("ES1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
							btnSave.Visible = True
						Catch ex As Exception
							WriteLogServer(ex.ToString)
							If show_error Then MessageBox.Show(ex.ToString())
							XtraMessageBox.Show(Message("ES2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
						End Try
					End If
				Else
					Try
						If txtPassword.Text.Trim = "" Then
							XtraMessageBox.Show(Message("ES3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
							Return
						End If
						' The split keeps the text before the first FROM keyword. A comma there
						' means more than one column, so SELECT ID, NAME FROM T is rejected with
						' ES6.
						If Regex.Split(Query.ToUpper(Cl_En), "\bFROM\b")(0).Contains(",") Then
							XtraMessageBox.Show(Message("ES6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
							Return
						End If
						If Query.Contains("*") Then
							XtraMessageBox.Show(Message("ES6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
							Return
						End If
						If Not Query.ToUpper(Cl_En).StartsWith("SELECT") Then
							XtraMessageBox.Show(Message("ES7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
							Return
						End If
						Dim ds As New DataSet
						ds = objDB.cmdDataset(Query)
						gdResult.DataSource = Nothing
						gvResult.Columns.Clear()
						gdResult.DataSource = ds
						gdResult.DataMember = ds.Tables(0).TableName.ToString
						Me.Location = New System.Drawing.Point(410, 250)
						Me.Width = 510
						XtraMessageBox.Show(Message("ES1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
						btnSave.Visible = True
					Catch ex As Exception
						XtraMessageBox.Show(Message("ES2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
						WriteLogServer(ex.ToString)
						If show_error Then MessageBox.Show(ex.ToString())
					End Try
				End If
				serverflag = 1
			End If
		Catch ex As Exception
			WriteLogServer(ex.ToString)
			If show_error Then MessageBox.Show(ex.ToString())
			' Any unexpected error in the test drops the linked server now named by serverName.
			deleteserver = 0
			deleteLinkedServer(serverName)
		End Try
	End Sub


	''' <summary>
	''' The SQL Server path takes the server, user and password from the textboxes. The other path
	''' uses the values parsed in Load together with provider and DSN, and checks the query only for
	''' MySQL.
	''' </summary>
	Public Function createLinkServer() As Integer
		Try
			If flag = 0 Then
				' Overwriting serverName here makes the later drop in FormClosed or in the test's
				' error handler target the new name.
				serverName = txtSqlServerName.Text.Trim
				Try
					' These checks use the untrimmed text, so a name made only of spaces passes
					' here, while the value sent to the procedure is the trimmed empty string.
					If txtSqlServerName.Text = "" Then
						XtraMessageBox.Show(Message("ES4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
					ElseIf txtUserName.Text = "" Then
						XtraMessageBox.Show(Message("ES5"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
					ElseIf txtPassword.Text = "" Then
						XtraMessageBox.Show(Message("ES3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
					Else

						If Regex.Split(Query.ToUpper(Cl_En), "\bFROM\b")(0).Contains(",") Then
							XtraMessageBox.Show(Message("ES6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
							Return 0
						End If
						If Query.Contains("*") Then
							XtraMessageBox.Show(Message("ES6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
							Return 0
						End If
						If Not Query.ToUpper(Cl_En).StartsWith("SELECT") Then
							XtraMessageBox.Show(Message("ES7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
							Return 0
						End If

						' The six lists are parallel: each parameter adds exactly one entry to
						' every list, so they must stay index-aligned. RETURN is the only entry
						' with criteria 2, and pResult(0) is read after the call.
						Dim spname As String = "CREATELINKSERVER"
						Dim FieldType1 As New ArrayList()
						Dim FieldValue1 As New ArrayList()
						Dim FieldCriteria1 As New ArrayList()
						Dim pResult As New ArrayList()
						Dim FieldDataType1 As New ArrayList()
						Dim FieldLength1 As New ArrayList()
						FieldType1.Add("LINKEDSERVERNAME")
						FieldValue1.Add(txtSqlServerName.Text.Trim)
						FieldCriteria1.Add(1)
						FieldDataType1.Add(SqlDbType.NVarChar)
						FieldLength1.Add(255)
						FieldType1.Add("USERNAME")
						FieldValue1.Add(txtUserName.Text.Trim)
						FieldCriteria1.Add(1)
						FieldDataType1.Add(SqlDbType.NVarChar)
						FieldLength1.Add(100)
						FieldType1.Add("PASSWORD")
						FieldValue1.Add(txtPassword.Text.Trim)
						FieldCriteria1.Add(1)
						FieldDataType1.Add(SqlDbType.NVarChar)
						FieldLength1.Add(100)
						FieldType1.Add("PRODUCTNAME")
						FieldValue1.Add(dsnName)
						FieldCriteria1.Add(1)
						FieldDataType1.Add(SqlDbType.NVarChar)
						FieldLength1.Add(100)
						FieldType1.Add("PROVIDERNAME")
						' SQL Server links send DBNull for PROVIDERNAME and DSN with FLAG 0; the
						' other path sends provider, DSN and FLAG 1.
						FieldValue1.Add(System.DBNull.Value)
						FieldCriteria1.Add(1)
						FieldDataType1.Add(SqlDbType.NVarChar)
						FieldLength1.Add(100)
						FieldType1.Add("DSN")
						FieldValue1.Add(System.DBNull.Value)
						FieldCriteria1.Add(1)
						FieldDataType1.Add(SqlDbType.NVarChar)
						FieldLength1.Add(100)
						FieldType1.Add("FLAG")
						FieldValue1.Add(0)
						FieldCriteria1.Add(1)
						FieldDataType1.Add(SqlDbType.Int)
						FieldLength1.Add(255)
						FieldType1.Add("RETURN")
						FieldValue1.Add(0)
						FieldCriteria1.Add(2)
						FieldDataType1.Add(SqlDbType.Int)
						FieldLength1.Add(100)

						objDB.storeProcedureScalar(spname, FieldType1, FieldValue1, FieldCriteria1, pResult, FieldDataType1, FieldLength1)
						' Both outcomes return 1; a nonzero procedure result also sets serverflag
						' to 1 and deleteserver to 0.
						If pResult(0) = 0 Then
							Return 1
						Else
							serverflag = 1
							deleteserver = 0
							Return 1
						End If
					End If
				Catch ex As Exception
					' The message joins ES8 with the exception text; the function then falls
					' through and returns 0.
					XtraMessageBox.Show(Message("ES8") & ex.Message, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
					WriteLogServer(ex.ToString)
					If show_error Then MessageBox.Show(ex.ToString())
				End Try
			Else
				Try
					If driver.ToUpper(Cl_En).Contains("MYSQL") Then
						' For SELECT X FROM OPENQUERY(LS,'SELECT A FROM T') the slice starts two
						' characters after the first comma and stops one before the first ")",
						' giving SELECT A FROM T. Without a comma the start index is negative,
						' Substring throws, and ES8 is shown.
						Dim queryindex As Integer = Query.IndexOf(",")
						Dim queryindex2 As Integer = Query.IndexOf(")")
						Dim queryvalue As String = Query.Substring(queryindex + 2, queryindex2 - queryindex - 3)
						' Only the inner query is checked for an asterisk, so the outer SELECT *
						' in the sample passes.
						If queryvalue.Contains("*") Then
							XtraMessageBox.Show(Message("ES6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
							Return 0
						End If
						If Not queryvalue.ToUpper(Cl_En).StartsWith("SELECT") Then
							XtraMessageBox.Show(Message("ES7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
							Return 0
						End If
						If Not Query.ToUpper(Cl_En).StartsWith("SELECT") Then
							XtraMessageBox.Show(Message("ES7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
							Return 0
						End If
					End If
					' Access, Firebird, Oracle and any unmatched driver reach the procedure call
					' with no query check.
					Dim spname As String = "CREATELINKSERVER"
					Dim FieldType1 As New ArrayList()
					Dim FieldValue1 As New ArrayList()
					Dim FieldCriteria1 As New ArrayList()
					Dim pResult As New ArrayList()
					Dim FieldDataType1 As New ArrayList()
					Dim FieldLength1 As New ArrayList()
					FieldType1.Add("LINKEDSERVERNAME")
					FieldValue1.Add(serverName)
					FieldCriteria1.Add(1)
					FieldDataType1.Add(SqlDbType.NVarChar)
					FieldLength1.Add(255)
					FieldType1.Add("USERNAME")
					FieldValue1.Add(userName)
					FieldCriteria1.Add(1)
					FieldDataType1.Add(SqlDbType.NVarChar)
					FieldLength1.Add(255)
					FieldType1.Add("PASSWORD")
					FieldValue1.Add(userPassword)
					FieldCriteria1.Add(1)
					FieldDataType1.Add(SqlDbType.NVarChar)
					FieldLength1.Add(255)
					FieldType1.Add("PRODUCTNAME")
					' For MySQL this sends "MSDASQL PRODUCT"; when provider is Nothing, VB
					' concatenation sends " PRODUCT".
					FieldValue1.Add(provider & " PRODUCT")
					FieldCriteria1.Add(1)
					FieldDataType1.Add(SqlDbType.NVarChar)
					FieldLength1.Add(100)
					FieldType1.Add("PROVIDERNAME")
					FieldValue1.Add(provider)
					FieldCriteria1.Add(1)
					FieldDataType1.Add(SqlDbType.NVarChar)
					FieldLength1.Add(100)
					FieldType1.Add("DSN")
					FieldValue1.Add(dsnName)
					FieldCriteria1.Add(1)
					FieldDataType1.Add(SqlDbType.NVarChar)
					FieldLength1.Add(100)
					FieldType1.Add("FLAG")
					FieldValue1.Add(1)
					FieldCriteria1.Add(1)
					FieldDataType1.Add(SqlDbType.Int)
					FieldLength1.Add(255)
					FieldType1.Add("RETURN")
					FieldValue1.Add(0)
					FieldCriteria1.Add(2)
					' RETURN is declared NVarChar here, so CInt converts pResult(0) before the
					' comparison.
					FieldDataType1.Add(SqlDbType.NVarChar)
					FieldLength1.Add(10)

					objDB.storeProcedureScalar(spname, FieldType1, FieldValue1, FieldCriteria1, pResult, FieldDataType1, FieldLength1)
					If CInt(pResult(0)) = 0 Then
						Return 1
					Else
						serverflag = 1
						deleteserver = 0
						Return 1
					End If

				Catch ex As Exception
					XtraMessageBox.Show(Message("ES8") & ex.Message, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
					WriteLogServer(ex.ToString)
					If show_error Then MessageBox.Show(ex.ToString())
				End Try
			End If
		Catch ex As Exception
			WriteLogServer(ex.ToString)
			If show_error Then MessageBox.Show(ex.ToString())
		End Try
	End Function

	Public Sub deleteLinkedServer(ByVal server As String)
		Try
			Dim FieldType1 As New ArrayList()
			Dim FieldValue1 As New ArrayList()
			Dim FieldCriteria1 As New ArrayList()
			Dim pResult2 As New ArrayList()
			Dim FieldDataType1 As New ArrayList()
			Dim FieldLength1 As New ArrayList()
			FieldType1.Add("SERVER")
			FieldValue1.Add(server)
			FieldCriteria1.Add(1)
			FieldDataType1.Add(SqlDbType.NVarChar)
			FieldLength1.Add(128)
			FieldType1.Add("droplogins")
			' Lowercasing gives "droplogins", the literal that sp_dropserver accepts for this
			' parameter.
			FieldValue1.Add("DROPLOGINS".ToLower)
			FieldCriteria1.Add(1)
			FieldDataType1.Add(SqlDbType.Char)
			FieldLength1.Add(10)
			objDB.storeProcedureScalar("sp_dropserver", FieldType1, FieldValue1, FieldCriteria1, pResult2, FieldDataType1, FieldLength1)
			FieldType1.Clear()
			FieldValue1.Clear()
			FieldCriteria1.Clear()
			pResult2.Clear()
			FieldDataType1.Clear()
			FieldLength1.Clear()
		Catch ex As Exception
			WriteLogServer(ex.ToString)
			If show_error Then MessageBox.Show(ex.ToString())
		End Try
	End Sub

	Private Sub btnEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub

	Private Function readDSN(ByVal DSN As String) As Boolean
		Dim regRoot As RegistryKey = Registry.LocalMachine
		conRegKey1 = "SOFTWARE\ODBC\ODBC.INI\" & DSN
		conRegKey2 = "SOFTWARE\ODBC\ODBC.INI\ODBC Data Sources"
		Try
			' CreateSubKey opens the DSN key under ODBC.INI, creating it if it is absent, and
			' keeps the handle in regHandle.
			regHandle = regRoot.CreateSubKey(conRegKey1)
		Catch ex As Exception
			WriteLogServer(ex.ToString)
			If show_error Then MessageBox.Show(ex.ToString())
		End Try

	End Function

	''' <summary>
	''' The linked server is dropped on close only when no saved property uses it, as the test drops
	''' a renamed one, so a server that saved properties share stays. Failures are logged inside
	''' deleteLinkedServer.
	''' </summary>
	Private Sub frmExternalSource_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
		Try
			If CInt(ParamTable("SELECT COUNT(*) FROM EXTERNAL_PROPERTIES WHERE LINKSERVER=@P0", serverName).Rows(0)(0)) = 0 Then deleteLinkedServer(serverName)
		Catch ex As Exception
			WriteLogServer(ex.ToString)
			If show_error Then MessageBox.Show(ex.ToString())
		End Try

	End Sub

	Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
		Try
			' Closing raises FormClosed, where the linked server is dropped unless a saved
			' property names it.
			Me.Close()
		Catch ex As Exception
			WriteLogServer(ex.ToString)
			If show_error Then MessageBox.Show(ex.ToString())
		End Try


	End Sub

	Private Sub lnkHelp_OpenLink(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles lnkHelp.OpenLink
		Try
			Dim reg As RegistryKey = Microsoft.Win32.Registry.LocalMachine
			Dim regKey As RegistryKey
			' Reads LNCULTURE from the application's machine-wide registry key; a missing key or
			' value raises an exception that the Catch logs.
			regKey = reg.OpenSubKey("Software\Melranex\DVSB\Server")
			Dim lncultrue As String = regKey.GetValue("LNCULTURE").ToString()
			If (lncultrue = "tr-TR") Then
				Diagnostics.Process.Start("http://www.help-portal.example/redir/sb/connection.QSyntax.redir.htm")
			Else
				Diagnostics.Process.Start("http://www.help-portal.example/redir/sb/connection.QSyntax.redir.htm")
			End If

		Catch ex As Exception
			WriteLogServer(ex.ToString)
			If show_error Then MessageBox.Show(ex.ToString())
		End Try
	End Sub

	Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
		Try
			' When the form is shown with ShowDialog, setting DialogResult closes it, which also
			' runs the drop check in FormClosed.
			Me.DialogResult = Windows.Forms.DialogResult.Cancel
		Catch ex As Exception
			WriteLogServer(ex.ToString)
			If show_error Then MessageBox.Show(ex.ToString())
		End Try
	End Sub
End Class
