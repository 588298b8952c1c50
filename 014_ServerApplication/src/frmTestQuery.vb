' Lets the user fill in brace-delimited placeholders in a query, runs the query through a stored
' procedure and shows the returned rows. The constructor stores the query, server name,
' credentials and a mode flag. Load either hides parameter entry and runs the test at once, or
' turns each {name} in the query into an editable row of dtValues. The test click substitutes the
' entered values into a fresh copy of the original query, passes it as QUERY to GETVALUES and
' binds the first returned table. Save closes with OK; a failed test closes the form and, on a
' login failure, drops the linked server and sets blnServerError.
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid.Views.Grid

Public Class frmTestQuery
    ''' <summary>
    ''' Unmodified query text; btnTest_Click restores strQuery from it before and after
    ''' substitution, so each run starts again from the placeholders.
    ''' </summary>
    Dim tempQuery As String = ""
    Dim strQuery As String = ""
    ''' <summary>
    ''' One row per placeholder name plus the value typed for it; bound to gvExtValues.
    ''' </summary>
    Dim dtValues As New DataTable
    Dim dtDsnDetails As DataTable
    Dim Uname As String = ""
    Dim SerName As String = ""
    Dim UPassword As String = ""
    Dim DType As String = ""
    Dim test As String = ""
    Public data As New DataSet
    Private WithEvents lkpValues As RepositoryItemTextEdit
    ''' <summary>
    ''' True means no parameter entry: Load hides the fill-values panel, enlarges the result panel
    ''' and runs the test immediately.
    ''' </summary>
    Dim blnType As Boolean
    ''' <summary>
    ''' Set only when a test fails: True if the error matched the login-failure text, otherwise
    ''' False.
    ''' </summary>
    Public blnServerError As Boolean
    Private isSQLType As Integer
    Private Sub frmTestQuery_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If blnType Then
                lblFillValues.Visible = False
                pnlFillvalues.Visible = False
                LabelControl1.Location = New Point(12, 12)
                pnlResult.Enabled = True
                pnlResult.Location = New Point(6, 31)
                pnlResult.Size = New Point(352, 270)
            Else
                lblFillValues.Visible = True
                pnlFillvalues.Visible = True
                LabelControl1.Location = New Point(12, 172)
                pnlResult.Enabled = False
                pnlResult.Location = New Point(6, 188)
                pnlResult.Size = New Point(352, 114)
            End If
            LoadApplicationIcon(Me)
            btnTest.Enabled = True
            Me.Text = strDVTitleServer & " - " & My.Resources.Resources.frmTestQueryResult

            dtValues.Columns.Add("PARAMETERS")
            dtValues.Columns.Add("VALUES")
            If blnType = False Then
                ' Splitting on "{" and keeping the text before the first "}" of each piece yields
                ' the names. For "WHERE A={x} AND B={y}" the pieces are "WHERE A=", "x} AND B="
                ' and "y}", giving rows x and y. A name used twice gives two rows.
                Dim spValues() As String = strQuery.ToString.Split("{").ToArray
                If spValues.Length > 0 Then
                    For parmCount = 0 To spValues.Length - 1
                        If spValues(parmCount).Contains("}") Then
                            Dim parameters As String = spValues(parmCount).ToString.Split("}").First
                            Dim dr As DataRow
                            dr = dtValues.NewRow()
                            dr("PARAMETERS") = parameters
                            dr("VALUES") = ""
                            dtValues.Rows.Add(dr)
                        End If
                    Next
                End If
            End If
            ' With no placeholders the grid is disabled and Save is enabled without a test run.
            If dtValues.Rows.Count = 0 Then
                gdExtValues.Enabled = False
                btnSave.Enabled = True
            Else
                gdExtValues.Enabled = True
            End If

            gdExtValues.DataSource = Nothing
            gdExtValues.DataSource = dtValues
            gvExtValues.Columns("PARAMETERS").Caption = My.Resources.Resources.Ext_TestParameters
            gvExtValues.Columns("VALUES").Caption = My.Resources.Resources.Ext_TestValues
            gvExtValues.Columns("PARAMETERS").OptionsColumn.AllowEdit = False
            lkpValues = New RepositoryItemTextEdit()
            gdExtValues.RepositoryItems.Add(lkpValues)
            gvExtValues.Columns("VALUES").ColumnEdit = lkpValues
            ' In the no-parameter mode the test runs straight from Load, with Load's sender and
            ' arguments.
            If blnType Then
                btnTest_Click(sender, e)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal query As String, ByVal servername As String, ByVal username As String, ByVal password As String, ByVal dsntype As String, ByVal type As Boolean, ByVal isSql As Integer)
        InitializeComponent()
        strQuery = query
        Uname = username
        SerName = servername
        UPassword = password
        DType = dsntype
        tempQuery = query
        blnType = type
        isSQLType = isSql
    End Sub

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Try
            strQuery = tempQuery
            Dim Value As String = ""
            If dtValues.Rows.Count > 0 Then
                For i = 0 To dtValues.Rows.Count - 1
                    Try

                        ' Each name is replaced at its first occurrence only: the text before
                        ' "{name}", then the value, then the text after the next "}". For "A={x}"
                        ' and value 5 this gives "A=" & "5" & "" = "A=5". If the name is not
                        ' found, IndexOf returns -1, Substring throws and that row is silently
                        ' skipped.
                        Dim strfirstPart As String = strQuery.ToString.Substring(0, strQuery.IndexOf("{" & dtValues.Rows(i).Item("PARAMETERS") & "}"))
                        Dim strsecondPart As String = strQuery.ToString.Substring(strQuery.IndexOf("{" & dtValues.Rows(i).Item("PARAMETERS") & "}"), strQuery.Length - strQuery.IndexOf("{" & dtValues.Rows(i).Item("PARAMETERS") & "}"))
                        strsecondPart = strsecondPart.Substring(strsecondPart.IndexOf("}") + 1, strsecondPart.Length - strsecondPart.IndexOf("}") - 1)
                        Value = strfirstPart & dtValues.Rows(i).Item("VALUES") & strsecondPart
                        strQuery = Value
                    Catch ex As Exception
                    End Try
                Next
                Value = strQuery
            Else
                Value = strQuery
            End If
            ' If the text after the last "=", ">" or "<" is blank, for example "WHERE A=" with an
            ' empty value, NULL is appended to give "WHERE A=NULL".
            If Value.Split("=").Last.ToString.Trim = "" Or Value.Split(">").Last.ToString.Trim = "" Or Value.Split("<").Last.ToString.Trim = "" Then
                Value = Value & "NULL"
            End If
            Dim spParam As New ArrayList
            Dim Sparamvalue As New ArrayList
            spParam.Add("QUERY")
            Sparamvalue.Add(Value)
            ' The finished query is the single QUERY argument to GETVALUES; the remaining
            ' arguments are passed as Nothing.
            data = objDB.storeProcedureDataset("GETVALUES", spParam, Sparamvalue, Nothing, Nothing, Nothing, Nothing)
            spParam.Clear()
            Sparamvalue.Clear()
            gdresult.DataSource = data
            ' Only the first table is shown. If the DataSet has no tables, this throws and the
            ' catch below closes the form.
            gdresult.DataMember = data.Tables(0).TableName.ToString
            pnlResult.Enabled = True
            btnSave.Enabled = True
            btnCancel.Enabled = True


            strQuery = tempQuery
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
            DevExpress.XtraEditors.XtraMessageBox.Show(Message("ES8") & vbNewLine & ex.Message, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            strQuery = tempQuery
            ' The message is upper-cased with Cl_En and searched for the login-failure resource
            ' text. On a match, the linked server named at construction is dropped.
            If ex.Message.ToString.ToUpper(Cl_En).Contains(My.Resources.Resources.TEST_LoginFailed) Then
                deleteLinkedServer(SerName)
                blnServerError = True
            Else
                blnServerError = False
            End If
            ' Any failure closes the dialog without setting an OK result.
            Me.Close()
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            ' OK tells the caller that the test result was accepted.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    End Sub

    Private Sub gvExtValues_CustomRowCellEditForEditing(ByVal sender As Object, ByVal e As CustomRowCellEditEventArgs) Handles gvExtValues.CustomRowCellEditForEditing
        Try
            ' Assigns the plain text editor only to the column whose caption upper-cases to
            ' VALUES.
            If e.Column.Caption.Trim.ToString.ToUpper(Cl_En) = "VALUES" Then
                e.RepositoryItem = lkpValues
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Calls sp_dropserver with the server name as NVarChar(128) and "droplogins" as Char(10). That
    ''' value makes sp_dropserver also remove the logins mapped to the linked server. Errors are
    ''' logged, not rethrown.
    ''' </summary>
    Public Sub deleteLinkedServer(ByVal server As String)
        Try
            Dim spParam As New ArrayList
            Dim Sparamvalue As New ArrayList
            Dim spType As New ArrayList
            Dim spOut As New ArrayList
            Dim spDBType As New ArrayList
            Dim spDBSize As New ArrayList
            spParam.Add("SERVER")
            Sparamvalue.Add(server)
            spType.Add(1)
            spDBType.Add(SqlDbType.NVarChar)
            spDBSize.Add(128)
            spParam.Add("droplogins")
            Sparamvalue.Add("DROPLOGINS".ToLower)
            spType.Add(1)
            spDBType.Add(SqlDbType.Char)
            spDBSize.Add(10)
            objDB.storeProcedureScalar("sp_dropserver", spParam, Sparamvalue, spType, spOut, spDBType, spDBSize)
            spParam.Clear()
            Sparamvalue.Clear()
            spType.Clear()
            spOut.Clear()
            spDBType.Clear()
            spDBSize.Clear()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

End Class
