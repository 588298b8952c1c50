' A dialog lists active users and external users with a tick box each, checks the ticked counts
' against the limits given to the constructor, and writes the outcome to the database. The
' constructor builds the controls in code. Load fills dtUsers from two queries. OK recounts the
' ticks through Kept and then issues one UPDATE per unticked row.
Imports DevExpress.XtraEditors

''' <summary>
''' Shown by frmActivation when more users exist than the keys being activated allow: the users
''' to keep are ticked. OK, allowed only when the ticked users fit the counts, removes the
''' others (DELFLAG 0); with a concurrent key (isConcurrentkey) named users that are not kept
''' become concurrent users (USERTYPE 1) instead. The administrator UR0001 is always kept.
''' </summary>
Public Class frmUserConfig
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' When True, the ticked USER count is not checked against maxUsers. Only the external and
    ''' read-only limits still apply.
    ''' </summary>
    Public isConcurrentkey As Boolean
    Private ReadOnly maxUsers, maxExternal, maxReadOnly As Short
    ''' <summary>
    ''' Shared by Load, Kept and the OK handler. KIND holds USER, READONLY or EXTERNAL, and Kept
    ''' filters on those exact strings.
    ''' </summary>
    Private ReadOnly dtUsers As New DataTable
    Friend WithEvents lblInfo As LabelControl
    Friend WithEvents gdUsers As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvUsers As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnOK As SimpleButton
    Friend WithEvents btnCancel As SimpleButton

    Public Sub New(ByVal users As Short, ByVal externalUsers As Short, ByVal readOnlyUsers As Short)
        maxUsers = users
        maxExternal = externalUsers
        maxReadOnly = readOnlyUsers
        lblInfo = New LabelControl With {.Location = New Point(12, 12), .Text = String.Format("The licence allows {0} users, {1} external users and {2} read-only users. Tick the users to keep.", users, externalUsers, readOnlyUsers)}
        gdUsers = New DevExpress.XtraGrid.GridControl With {.Location = New Point(12, 36), .Size = New Size(520, 300)}
        gvUsers = New DevExpress.XtraGrid.Views.Grid.GridView
        gdUsers.MainView = gvUsers
        gvUsers.GridControl = gdUsers
        btnOK = New SimpleButton With {.Location = New Point(376, 346), .Size = New Size(75, 23), .Text = "OK"}
        ' Only Cancel carries a DialogResult. OK has none, so the dialog stays open until its
        ' handler sets DialogResult after the updates.
        btnCancel = New SimpleButton With {.Location = New Point(457, 346), .Size = New Size(75, 23), .Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Controls.AddRange(New Control() {lblInfo, gdUsers, btnOK, btnCancel})
        CancelButton = btnCancel
        ClientSize = New Size(544, 380)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        Text = strDVTitleServer
    End Sub

    Private Sub frmUserConfig_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            dtUsers.Columns.Add("KEEP", GetType(Boolean))
            dtUsers.Columns.Add("USERID", GetType(String))
            dtUsers.Columns.Add("USERNAME", GetType(String))
            dtUsers.Columns.Add("KIND", GetType(String))
            For Each r As DataRow In objDB.cmdDataTable("SELECT USERID, USERNAME, READONLYUSER FROM USERMASTER WHERE DELFLAG='1' ORDER BY USERNAME").Rows
                ' Every row starts ticked. A read-only user is counted against maxReadOnly, not
                ' maxUsers.
                dtUsers.Rows.Add(True, r("USERID"), r("USERNAME"), If(CBool(r("READONLYUSER")), "READONLY", "USER"))
            Next
            For Each r As DataRow In objDB.cmdDataTable("SELECT USERID, USERNAME FROM EXTERNALUSER WHERE DELFLAG='1' ORDER BY USERNAME").Rows
                dtUsers.Rows.Add(True, r("USERID"), r("USERNAME"), "EXTERNAL")
            Next
            gdUsers.DataSource = dtUsers
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Function Kept(ByVal kind As String) As Integer
        ' For example, with five USER rows ticked this returns 5. The kind text is concatenated
        ' into the filter, and the callers pass fixed literals.
        Return dtUsers.Select("KEEP = True AND KIND = '" & kind & "'").Length
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            ' Commits a tick still held in the grid editor to dtUsers, so the last click is
            ' counted.
            gvUsers.PostEditor()
            ' UR0001 is re-ticked before counting, so it always uses up one of its kind's slots.
            For Each r As DataRow In dtUsers.Select("USERID = 'UR0001'")
                r("KEEP") = True
            Next
            ' For example, with maxUsers 3 and four USER rows ticked on a non-concurrent key, the
            ' limits message is shown and nothing is written.
            If (Kept("USER") > maxUsers AndAlso Not isConcurrentkey) OrElse Kept("EXTERNAL") > maxExternal OrElse Kept("READONLY") > maxReadOnly Then
                XtraMessageBox.Show(lblInfo.Text, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' An unticked READONLY row reaches the final branch and gets DELFLAG 0, even with a
            ' concurrent key.
            For Each r As DataRow In dtUsers.Select("KEEP = False")
                Dim sql As String
                If r("KIND") = "EXTERNAL" Then
                    sql = "UPDATE EXTERNALUSER SET DELFLAG='0' WHERE USERID=@USERID"
                ElseIf r("KIND") = "USER" AndAlso isConcurrentkey Then
                    sql = "UPDATE USERMASTER SET USERTYPE=1 WHERE USERID=@USERID"
                Else
                    sql = "UPDATE USERMASTER SET DELFLAG='0' WHERE USERID=@USERID"
                End If
                objDB.cmdExecuteNonQuery(sql, New ArrayList From {"USERID"}, New ArrayList From {r("USERID")})
            Next
            ' If an UPDATE throws, the earlier updates stay applied and DialogResult is not set,
            ' so the dialog remains open.
            DialogResult = DialogResult.OK
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class
