Imports System.Data.SqlClient
Imports DevExpress.XtraEditors

''' <summary>
''' Result of the Audit Trail tab's query: the AUDITEVENT rows between the two dates (an open
''' bound is Date.MinValue), of the chosen users (by name) and events (by EventID), and of the
''' chosen file or folder (all when strFileId is empty). Each event is named as the tab's Events list names its id.
''' </summary>
Public Class frmAuditNew
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly fromDate, toDate As DateTime
    Private ReadOnly users, events As ArrayList
    Private ReadOnly fileId As String
    Friend WithEvents gdAudit As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvAudit As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnClose As SimpleButton

    Public Sub New(ByVal UserDate As DateTime, ByVal AuditDate As DateTime, ByVal lstUsers As ArrayList, ByVal lstAuditEvents As ArrayList, ByVal strFileId As String)
        fromDate = UserDate
        toDate = AuditDate
        users = lstUsers
        events = lstAuditEvents
        fileId = strFileId
        gdAudit = New DevExpress.XtraGrid.GridControl With {.Location = New Point(12, 12), .Size = New Size(760, 400), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
        gvAudit = New DevExpress.XtraGrid.Views.Grid.GridView
        gdAudit.MainView = gvAudit
        gvAudit.GridControl = gdAudit
        gvAudit.OptionsBehavior.Editable = False
        btnClose = New SimpleButton With {.Location = New Point(697, 422), .Size = New Size(75, 23), .Text = "Close", .DialogResult = DialogResult.Cancel, .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
        ' Sized before the anchored controls are added, so that they keep their places.
        ClientSize = New Size(784, 456)
        Controls.AddRange(New Control() {gdAudit, btnClose})
        CancelButton = btnClose
        StartPosition = FormStartPosition.CenterParent
        Text = strDVTitleServer
    End Sub

    Private Sub frmAuditNew_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            LoadApplicationIcon(Me)
            Dim cmd As New SqlCommand With {.Connection = objDB.sqlcon}
            Dim sql As New Text.StringBuilder("SELECT ISNULL(C.FILENAME, F.FOLDERNAME) FILEFOLDERNAME, U.USERNAME, E.EVENTTIME, E.EVENT, E.REMARKS FROM AUDITEVENT E LEFT OUTER JOIN CONTAINER C ON (C.FILEID = E.FILEID) LEFT OUTER JOIN FOLDERSTRUCTURE F ON (F.FOLDERID = E.FILEID) LEFT OUTER JOIN USERMASTER U ON (U.USERID = E.USERID) WHERE 1 = 1")
            If fromDate <> Date.MinValue Then
                sql.Append(" AND E.EVENTTIME >= @FROMDATE")
                cmd.Parameters.AddWithValue("@FROMDATE", fromDate.Date)
            End If
            If toDate <> Date.MinValue Then
                sql.Append(" AND E.EVENTTIME < @TODATE")
                cmd.Parameters.AddWithValue("@TODATE", toDate.Date.AddDays(1))
            End If
            If fileId <> "" Then
                sql.Append(" AND E.FILEID = @FILEID")
                cmd.Parameters.AddWithValue("@FILEID", fileId)
            End If
            AppendIn(sql, cmd, "U.USERNAME", "U", users)
            AppendIn(sql, cmd, "E.EVENT", "E", events)
            cmd.CommandText = sql.Append(" ORDER BY E.EVENTTIME DESC").ToString
            Dim dt As New DataTable
            Using da As New SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
            gdAudit.DataSource = dt
            gvAudit.Columns("FILEFOLDERNAME").Caption = My.Resources.Grid_Cap_FileFolderName
            gvAudit.Columns("USERNAME").Caption = My.Resources.Grid_Cap_UserName
            gvAudit.Columns("EVENTTIME").Caption = My.Resources.Grid_Cap_DateTime
            gvAudit.Columns("EVENT").Caption = My.Resources.Grid_Cap_Event
            gvAudit.Columns("REMARKS").Caption = My.Resources.Cap_Remarks
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>An event by its name in the main window's Events list (EventName by EventID); one the list leaves out keeps its number.</summary>
    Private Sub gvAudit_CustomColumnDisplayText(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs) Handles gvAudit.CustomColumnDisplayText
        If e.Column.FieldName <> "EVENT" OrElse e.Value Is Nothing OrElse e.Value Is DBNull.Value Then Exit Sub
        Dim names() As DataRow = CType(objSerMan.chkAudit.Properties.DataSource, DataTable).Select("EventID = " & CInt(e.Value))
        If names.Length > 0 Then e.DisplayText = names(0)("EventName").ToString
    End Sub

    ''' <summary>Adds "AND column IN (@p0, @p1, ...)" for a non-empty list.</summary>
    Private Sub AppendIn(ByVal sql As Text.StringBuilder, ByVal cmd As SqlCommand, ByVal column As String, ByVal prefix As String, ByVal values As ArrayList)
        If values Is Nothing OrElse values.Count = 0 Then Exit Sub
        Dim names As New List(Of String)
        For i As Integer = 0 To values.Count - 1
            names.Add("@" & prefix & i)
            cmd.Parameters.AddWithValue("@" & prefix & i, values(i))
        Next
        sql.Append(" AND " & column & " IN (" & String.Join(", ", names) & ")")
    End Sub
End Class
