' Runs the server form's Reports tab: each report button builds a SQL query and hands it to
' FillReport. The query text is fixed, with parameters taken from checked lists, a spin value, a
' profile name or a date range. FillReport runs the query, puts a row number in front, binds the
' table to grdReport and calls Grid_Print. Grid_Print chooses a print layout by matching the start
' of the caption. For the count reports it also binds a pie chart on the form's PieChart and a bar
' chart made per call to the same table, shows a preview, and then restores the grid's screen
' layout. strReportCaption keeps the caption of the last filled report, so the report menu can
' rebuild the preview, and the export items write the same table to CSV, XLS, XLSX, PDF or XML.
' Count queries name their count column Column2, or Column3 for the OCR summary, because the chart
' series look it up by that name.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraCharts
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrintingLinks


Partial Public Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>The view of the grid being printed by Grid_Print.</summary>
    Private dv As DevExpress.XtraGrid.Views.Grid.GridView

#Region "Reports tab"
    ''' <summary>Caption of the report last shown in grdReport, for the print and export items.</summary>
    Private strReportCaption As String = ""

    ''' <summary>
    ''' Fills grdReport with a report's rows, numbered in a first column Column1 (the layout
    ''' Grid_Print expects, where an unnamed count is Column2), shows the count and the print preview.
    ''' </summary>
    Private Sub FillReport(ByVal caption As String, ByVal sql As String, Optional ByVal subTitle As String = "", Optional ByVal names As ArrayList = Nothing, Optional ByVal values As ArrayList = Nothing)
        ' Any failure while opening the connection, running the query or binding the grid is
        ' caught here. It is logged, shown only when Show_Error is set, and never passed on to the
        ' calling button handler, so the grid keeps whatever it showed before the failing step.
        Try
            WaitCursor()
            Dim dt As New DataTable("Report")
            ' The command below runs on objDB.sqlcon, so the connection is opened before the
            ' adapter fills the table.
            objDB.OpenConnection()
            ' The command and the adapter are both disposed when the block ends, after Fill has
            ' copied every result row into dt, so dt stays usable afterwards.
            Using cmd As New SqlCommand(sql, objDB.sqlcon), da As New SqlDataAdapter(cmd)
                ' names and values are parallel lists: parameter i gets the name "@" & names(i)
                ' and the value values(i). When names is Nothing the upper bound is -1 and the
                ' loop does not run, so queries without parameters pass neither list. values must
                ' hold at least as many items as names. For example, names {"VERSIONS"} with
                ' values {5} gives @VERSIONS = 5.
                For i As Integer = 0 To If(names Is Nothing, 0, names.Count) - 1
                    cmd.Parameters.AddWithValue("@" & CStr(names(i)), values(i))
                Next
                ' The DataTable's column names come from the query's aliases, such as Column2,
                ' PROFILENAME, USERNAME or DOCUMENTEXTENSION. Grid_Print binds its chart series by
                ' these names, so renaming an alias breaks the matching chart.
                da.Fill(dt)
            End Using
            ' The number column is added after Fill, so it lands last, and SetOrdinal(0) then
            ' moves it to the front, shifting every query column one place right. A query's first
            ' column becomes grid column 1 and its second becomes grid column 2, which are the
            ' indexes Grid_Print sizes. The queries name their counts Column2 and Column3, so the
            ' name Column1 does not clash with a query column.
            Dim no As DataColumn = dt.Columns.Add("Column1", GetType(Integer))
            no.SetOrdinal(0)
            For i As Integer = 0 To dt.Rows.Count - 1
                ' Numbers start at 1 and follow the order the query's ORDER BY returned. A
                ' three-row result gets 1, 2 and 3, so the last number always equals the row count
                ' shown below.
                dt.Rows(i)(0) = i + 1
            Next
            ' The old columns are cleared and new ones are generated from the new table. Each
            ' report's grid then has one column per field of its own table, whatever shape the
            ' previous report had.
            gvReport.Columns.Clear()
            grdReport.DataSource = dt
            gvReport.PopulateColumns()
            ' Column 0 is the row number added above, and its header reads "#".
            gvReport.Columns(0).Caption = "#"
            lblCount.Text = CStr(dt.Rows.Count)
            ' The caption is stored before printing so the report menu can rebuild the same
            ' preview later. The subtitle is not stored, so that later preview is built without
            ' one.
            strReportCaption = caption
            ' Grid_Print picks its layout from how the caption starts. Each button therefore
            ' passes its own label text or resource as the caption, and a caption that matches no
            ' prefix falls to Grid_Print's last branch.
            Grid_Print(grdReport, caption, subTitle)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        Finally
            ' The cursor is reset whether the fill succeeded or failed.
            DefaultCursorSB()
        End Try
    End Sub

    ''' <summary>The ids checked in a users/groups list, as a parameter list @P0, @P1 ... ("" when none is checked).</summary>
    Private Function CheckedIn(ByVal chk As DevExpress.XtraEditors.CheckedComboBoxEdit, ByVal names As ArrayList, ByVal values As ArrayList) As String
        ' Each checked item adds one parameter named P plus the current size of names, so
        ' numbering continues from any entries the list already holds. For example, with names
        ' empty and two items checked, names becomes {"P0","P1"}, values gets the two item values,
        ' and the result is " IN (@P0,@P1)". FillReport adds the "@" to each name. When nothing is
        ' checked the result is "", and every caller then leaves out its filter, so an empty
        ' choice means all rows.
        Dim ids As New List(Of String)
        For Each item As DevExpress.XtraEditors.Controls.CheckedListBoxItem In chk.Properties.Items
            ' Only fully checked items count. Unchecked and indeterminate items are skipped.
            If item.CheckState = CheckState.Checked Then
                names.Add("P" & names.Count)
                values.Add(item.Value)
                ' names.Count - 1 is the index of the name just added, so this placeholder always
                ' matches the parameter pushed two lines above.
                ids.Add("@P" & (names.Count - 1))
            End If
        Next
        ' The leading space lets callers append the result directly after a column such as
        ' C.OWNERID or G.GROUPID.
        Return If(ids.Count = 0, "", " IN (" & String.Join(",", ids) & ")")
    End Function

    ''' <summary>The owner lists are filled with the users when first opened.</summary>
    Private Sub chkOwner_Popup(sender As Object, e As EventArgs) Handles chkCheckedOutOwner.Popup, chkFileListOwner.Popup
        ' Both owner lists share this handler, and the sender tells which one is opening.
        Dim chk As DevExpress.XtraEditors.CheckedComboBoxEdit = CType(sender, DevExpress.XtraEditors.CheckedComboBoxEdit)
        ' A list that already has items is left as it is, so the user query runs only while the
        ' list is still empty.
        If chk.Properties.Items.Count > 0 Then Exit Sub
        FillCheckedList(chk, "SELECT USERID, USERNAME FROM USERMASTER ORDER BY USERNAME")
    End Sub

    ''' <summary>
    ''' Adds one item per row: column 0, converted to text and trimmed, is the item's value, and
    ''' column 1 is its display text. CheckedIn later sends that value as a query parameter, so the
    ''' id reaches SQL Server as a trimmed string. A failing query is logged and leaves the list
    ''' with whatever items were added before the failure.
    ''' </summary>
    Private Sub FillCheckedList(ByVal chk As DevExpress.XtraEditors.CheckedComboBoxEdit, ByVal sql As String)
        Try
            For Each dr As DataRow In objDB.cmdDataTable(sql).Rows
                chk.Properties.Items.Add(New DevExpress.XtraEditors.Controls.CheckedListBoxItem(CStr(dr(0)).Trim, CStr(dr(1))))
            Next
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>The date ranges of the two "new files" reports: the chosen period, or the dates given for Custom.</summary>
    Private Sub cmbRange_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbRange.SelectedIndexChanged, cmbRange1.SelectedIndexChanged
        Dim cmb As DevExpress.XtraEditors.ComboBoxEdit = CType(sender, DevExpress.XtraEditors.ComboBoxEdit)
        ' Two date pairs share this handler. cmbRange drives dtFrom and dtTo, which the cabinet
        ' new-files report reads. Any other sender, here cmbRange1, drives dtFrom1 and dtTo1,
        ' which the user new-files report reads.
        Dim dtF As DevExpress.XtraEditors.DateEdit = If(cmb Is cmbRange, dtFrom, dtFrom1)
        Dim dtT As DevExpress.XtraEditors.DateEdit = If(cmb Is cmbRange, dtTo, dtTo1)
        Dim today As Date = Date.Today
        ' Weeks start on Sunday. DayOfWeek is 0 for Sunday, so subtracting it lands on the most
        ' recent Sunday: on a Wednesday, DayOfWeek is 3 and week is three days earlier.
        Dim week As Date = today.AddDays(-CInt(today.DayOfWeek))
        Dim month As New Date(today.Year, today.Month, 1)
        Dim r As Date() = Nothing
        ' The index selects the period: 0 today, 1 yesterday, 2 this week so far, 3 last full
        ' week, 4 this month so far, 5 last month, 6 this year so far, 7 last calendar year. Any
        ' other index, including -1 when nothing is selected, leaves r as Nothing and means the
        ' dates are typed by hand.
        Select Case cmb.SelectedIndex
            Case 0 : r = {today, today}
            Case 1 : r = {today.AddDays(-1), today.AddDays(-1)}
            Case 2 : r = {week, today}
            ' Last week runs from the Sunday seven days before week to the Saturday just before
            ' it, so it always spans exactly seven days.
            Case 3 : r = {week.AddDays(-7), week.AddDays(-1)}
            Case 4 : r = {month, today}
            ' month.AddMonths(-1) is the first day of the previous month, and month.AddDays(-1) is
            ' its last day. Date arithmetic therefore handles month lengths and the year boundary:
            ' in January the range is the whole of the previous December.
            Case 5 : r = {month.AddMonths(-1), month.AddDays(-1)}
            Case 6 : r = {New Date(today.Year, 1, 1), today}
            Case 7 : r = {New Date(today.Year - 1, 1, 1), New Date(today.Year - 1, 12, 31)}
        End Select
        ' The date boxes can be edited only when no preset matched. A preset fills both boxes and
        ' locks them.
        dtF.Enabled = r Is Nothing
        dtT.Enabled = r Is Nothing
        If r IsNot Nothing Then
            dtF.DateTime = r(0)
            dtT.DateTime = r(1)
        End If
    End Sub

    ''' <summary>
    ''' A shared filter on CONTAINER aliased as C that keeps rows whose FILEDELETEFLAG is 'N'. It
    ''' begins with a space and has no AND, so each query places it after WHERE, after ON, or after
    ''' its own AND. Every query that uses it must alias CONTAINER as C.
    ''' </summary>
    Private Const FileCond As String = " C.FILEDELETEFLAG = 'N'"

    Private Sub btnCabinetReport_Click(sender As Object, e As EventArgs) Handles btnCabinetReport.Click
        ' The file filter sits in the LEFT JOIN's ON clause, so folders with no matching files
        ' still appear, with a count of 0 because COUNT(C.FILEID) skips the null. A file belongs
        ' to a folder when the first 10 characters of DBO.ABSOLUTENAMEPATH equal FOLDERID. Only
        ' folders that are not deleted and whose FOLDERHEADER is null or '0' are listed.
        FillReport(lblCabinetReport.Text, "SELECT F.FOLDERNAME, COUNT(C.FILEID) AS Column2 FROM FOLDERSTRUCTURE F LEFT JOIN CONTAINER C ON" & FileCond & " AND LEFT(DBO.ABSOLUTENAMEPATH(C.FILEID, 'N'), 10) = F.FOLDERID WHERE (F.FOLDERHEADER IS NULL OR F.FOLDERHEADER = '0') AND F.FOLDERDELETEFLAG = 'N' GROUP BY F.FOLDERID, F.FOLDERNAME ORDER BY F.FOLDERNAME")
    End Sub

    Private Sub btnOCRReport_Click(sender As Object, e As EventArgs) Handles btnOCRReport.Click
        ' The inline table maps each OCR_FLAG value to a label and a sort position. Several flags
        ' can share one label, and grouping by SEQ and NAME adds their files together, so each
        ' label appears once. The LEFT JOIN keeps labels with no files at 0, and files whose flag
        ' is not listed are not counted. The label is aliased Column2 and the count Column3, which
        ' the OCR branch of Grid_Print charts.
        FillReport(lblOCRSummary.Text, "SELECT N.NAME AS Column2, COUNT(C.FILEID) AS Column3 FROM (SELECT 1 AS SEQ, 'OCRed' AS NAME, 7 AS FLAG UNION ALL SELECT 2, 'Pending', 1 UNION ALL SELECT 2, 'Pending', 3 UNION ALL SELECT 2, 'Pending', 5 UNION ALL SELECT 2, 'Pending', 12 UNION ALL SELECT 3, 'Failed', 6 UNION ALL SELECT 3, 'Failed', 10 UNION ALL SELECT 4, 'Text-based PDF', 4) N LEFT JOIN CONTAINER C ON C.OCR_FLAG = N.FLAG AND" & FileCond & " GROUP BY N.SEQ, N.NAME ORDER BY N.SEQ")
    End Sub

    Private Sub cmdOwnerReport_Click(sender As Object, e As EventArgs) Handles cmdOwnerReport.Click
        ' The inner join counts only files whose OWNERID matches a user, and users who own no
        ' undeleted file do not appear at all.
        FillReport(lblOwnWiseReport.Text, "SELECT U.USERNAME, COUNT(C.FILEID) AS Column2 FROM CONTAINER C JOIN USERMASTER U ON U.USERID = C.OWNERID WHERE" & FileCond & " GROUP BY U.USERNAME ORDER BY U.USERNAME")
    End Sub

    Private Sub btnCheckedoutReport_Click(sender As Object, e As EventArgs) Handles btnCheckedoutReport.Click
        ' Counts each user's undeleted files that have CHECKOUTFLG = 1, grouped by the CHECKOUTBY
        ' user rather than the owner.
        FillReport(lblCheckedoutByUserReport.Text, "SELECT U.USERNAME, COUNT(C.FILEID) AS Column2 FROM CONTAINER C JOIN USERMASTER U ON U.USERID = C.CHECKOUTBY WHERE C.CHECKOUTFLG = 1 AND" & FileCond & " GROUP BY U.USERNAME ORDER BY U.USERNAME")
    End Sub

    Private Sub btnCheckoutFileReport_Click(sender As Object, e As EventArgs) Handles btnCheckoutFileReport.Click
        ' Both lists start empty and are filled by CheckedIn with one entry for each owner checked
        ' in chkCheckedOutOwner.
        Dim names As New ArrayList, values As New ArrayList
        Dim owners As String = CheckedIn(chkCheckedOutOwner, names, values)
        ' When no owner is checked, the CHECKOUTBY filter is left out and every checked-out file
        ' is listed. The subtitle is passed as empty.
        FillReport(lblCheckoutFileList.Text, "SELECT C.FILENAME, DBO.NAMEPATH(C.FILEID, 'N') AS LOCATION, U.USERNAME FROM CONTAINER C JOIN USERMASTER U ON U.USERID = C.CHECKOUTBY WHERE C.CHECKOUTFLG = 1 AND" & FileCond & If(owners = "", "", " AND C.CHECKOUTBY" & owners) & " ORDER BY C.FILENAME", "", names, values)
    End Sub

    Private Sub btnOwnerReport_Click(sender As Object, e As EventArgs) Handles btnOwnerReport.Click
        Dim names As New ArrayList, values As New ArrayList
        ' Same pattern as the checked-out list, but it filters on the owner list and on C.OWNERID.
        Dim owners As String = CheckedIn(chkFileListOwner, names, values)
        ' Rows are sorted by owner name and then by file name, so each owner's files are printed
        ' together.
        FillReport(lblOwnerwiseReport.Text, "SELECT C.FILENAME, DBO.NAMEPATH(C.FILEID, 'N') AS LOCATION, U.USERNAME FROM CONTAINER C JOIN USERMASTER U ON U.USERID = C.OWNERID WHERE" & FileCond & If(owners = "", "", " AND C.OWNERID" & owners) & " ORDER BY U.USERNAME, C.FILENAME", "", names, values)
    End Sub

    ''' <summary>The versions row's label takes the user to its count box.</summary>
    Private Sub lblVersions_Click(sender As Object, e As EventArgs) Handles lblVersions.Click
        spnVersion.Focus()
    End Sub

    Private Sub btnVersionReport_Click(sender As Object, e As EventArgs) Handles btnVersionReport.Click
        ' The spin value is used twice: in the caption, after lblVersions.Text and a space, and as
        ' @VERSIONS. Because the caption still starts with lblVersions.Text, Grid_Print's versions
        ' branch matches it. The test is strictly greater: a value of 5 lists files with 6 or more
        ' versions. CInt rounds a fractional spin value to the nearest whole number, with halves
        ' going to the even number.
        FillReport(lblVersions.Text & " " & CInt(spnVersion.Value), "SELECT C.FILENAME, DBO.NAMEPATH(C.FILEID, 'N') AS LOCATION, C.VERSIONS FROM CONTAINER C WHERE" & FileCond & " AND C.VERSIONS > @VERSIONS ORDER BY C.VERSIONS DESC, C.FILENAME", "", New ArrayList From {"VERSIONS"}, New ArrayList From {CInt(spnVersion.Value)})
    End Sub

    Private Sub btnTotalFileProfile_Click(sender As Object, e As EventArgs) Handles btnTotalFileProfile.Click
        ' The LEFT JOIN, with the file filter in ON, keeps profiles that have no files at a count
        ' of 0. The caption is the same resource that Grid_Print tests for its profile branch.
        FillReport(My.Resources.TotalFilesbyProfile, "SELECT P.PROFILENAME, COUNT(C.FILEID) AS Column2 FROM PROFILE P LEFT JOIN CONTAINER C ON C.PROFID = P.PROFILEID AND" & FileCond & " GROUP BY P.PROFILENAME ORDER BY P.PROFILENAME")
    End Sub

    Private Sub btnUserGroupListing_Click(sender As Object, e As EventArgs) Handles btnUserGroupListing.Click
        ' The group list is loaded here on the first click instead of when the list opens. On that
        ' first click nothing can be checked yet, so CheckedIn returns "" and every group is
        ' listed.
        If chkUserGroupList.Properties.Items.Count = 0 Then FillCheckedList(chkUserGroupList, "SELECT GROUPID, GROUPNAME FROM GROUPMASTER ORDER BY GROUPNAME")
        Dim names As New ArrayList, values As New ArrayList
        Dim groups As String = CheckedIn(chkUserGroupList, names, values)
        ' No CONTAINER table is involved, so FileCond is not used. The group filter, when present,
        ' is the only condition and so starts its own WHERE.
        FillReport(lblGrpUserListing.Text, "SELECT G.GROUPNAME, U.USERNAME, U.FULLNAME FROM GROUPMASTER G JOIN USERGROUP UG ON UG.GROUPID = G.GROUPID JOIN USERMASTER U ON U.USERID = UG.USERID" & If(groups = "", "", " WHERE G.GROUPID" & groups) & " ORDER BY G.GROUPNAME, U.USERNAME", "", names, values)
    End Sub

    Private Sub btnAssignedProfileReport_Click(sender As Object, e As EventArgs) Handles btnAssignedProfileReport.Click
        If chkAssignProfile.Properties.Items.Count = 0 Then
            ' This list gets plain profile names as items, unlike FillCheckedList, which stores an
            ' id as the value and a name as the text.
            For Each dr As DataRow In objDB.cmdDataTable("SELECT PROFILENAME FROM PROFILE ORDER BY PROFILENAME").Rows
                chkAssignProfile.Properties.Items.Add(dr(0))
            Next
        End If
        ' The edit's whole text is compared with PROFILENAME, and empty text drops the condition
        ' so every profile's files are listed. The text is also passed as the subtitle, which only
        ' the two new-files layouts in Grid_Print print.
        Dim chosen As String = chkAssignProfile.Text
        ' The @PROFILENAME parameter is added even when the condition is left out, and the query
        ' then never refers to it.
        FillReport(lblAssignProfile.Text, "SELECT P.PROFILENAME, C.FILENAME, DBO.NAMEPATH(C.FILEID, 'N') AS LOCATION FROM CONTAINER C JOIN PROFILE P ON P.PROFILEID = C.PROFID WHERE" & FileCond & If(chosen = "", "", " AND P.PROFILENAME = @PROFILENAME") & " ORDER BY P.PROFILENAME, C.FILENAME", chosen, New ArrayList From {"PROFILENAME"}, New ArrayList From {chosen})
    End Sub

    Private Sub btnExtReport_Click(sender As Object, e As EventArgs) Handles btnExtReport.Click
        ' The extension is upper-cased both in the SELECT and in the GROUP BY, so "pdf" and "PDF"
        ' are counted as one group. ORDER BY 1 sorts by the first selected column, the extension,
        ' whose alias DOCUMENTEXTENSION is the name the extension charts bind to.
        FillReport(lblExtReport.Text, "SELECT UPPER(DBO.GETFILEEXTENSION(C.FILENAME, 0)) AS DOCUMENTEXTENSION, COUNT(C.FILEID) AS Column2 FROM CONTAINER C WHERE" & FileCond & " GROUP BY UPPER(DBO.GETFILEEXTENSION(C.FILENAME, 0)) ORDER BY 1")
    End Sub

    Private Sub btnNewFiles_Click(sender As Object, e As EventArgs) Handles btnNewFilesCabinet.Click, btnNewFilesUser.Click
        ' Both new-files buttons share this handler. The sender picks the date pair, the grouping
        ' column and the caption resource.
        Dim byCabinet As Boolean = sender Is btnNewFilesCabinet
        ' .Date drops any time of day, so both ends of the range are compared from midnight.
        Dim f As Date = If(byCabinet, dtFrom, dtFrom1).DateTime.Date
        Dim t As Date = If(byCabinet, dtTo, dtTo1).DateTime.Date
        ' The range text, in short date format, becomes the subtitle on the second header line of
        ' the printed report.
        Dim range As String = Format(f, "d") & " - " & Format(t, "d")
        ' For the cabinet report, a correlated subquery finds the folder whose FOLDERID equals the
        ' first 10 characters of the file's absolute path. For the user report, it is the owner's
        ' name from the LEFT JOIN, which is null when no user matches.
        Dim group As String = If(byCabinet, "(SELECT FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERID = LEFT(DBO.ABSOLUTENAMEPATH(C.FILEID, 'N'), 10)) AS FOLDERNAME", "U.USERNAME")
        ' The upper bound is exclusive at the day after t, so files created at any time on the end
        ' day are included. For example, with from and to both today, FROMDATE is today at
        ' midnight and TODATE is tomorrow at midnight, covering the whole day. A from date after
        ' the to date returns no rows.
        FillReport(If(byCabinet, My.Resources.NewFilesAddedbyCabinet, My.Resources.NewFilesaddedbyUser), "SELECT " & group & ", C.FILENAME, C.FILECREATEDDATE FROM CONTAINER C LEFT JOIN USERMASTER U ON U.USERID = C.OWNERID WHERE" & FileCond & " AND C.FILECREATEDDATE >= @FROMDATE AND C.FILECREATEDDATE < @TODATE ORDER BY 1, C.FILENAME", range, New ArrayList From {"FROMDATE", "TODATE"}, New ArrayList From {f, t.AddDays(1)})
    End Sub

    ''' <summary>Export to: the export menu (CSV, XLS, XLSX, PDF, XML, report) under the button.</summary>
    Private Sub btnExportTo_Click(sender As Object, e As EventArgs) Handles btnExportTo.Click
        ' Point (0, Height) in the button's own coordinates is its bottom-left corner. Converted
        ' to screen coordinates, it opens the menu directly under the button.
        popupExporTo.ShowPopup(btnExportTo.PointToScreen(New Point(0, btnExportTo.Height)))
    End Sub

    ''' <summary>The report menu's items: the shown report's print preview, or its rows written to a file.</summary>
    Private Sub btnReport_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnReport.ItemClick
        ' Rebuilds the preview from the grid's current table and the caption stored by FillReport,
        ' so the same layout branch is chosen again, but without a subtitle. Nothing happens
        ' before the first report has been filled.
        If grdReport.DataSource IsNot Nothing Then Grid_Print(grdReport, strReportCaption)
    End Sub

    Private Sub btnExport_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCSV.ItemClick, btnPDF.ItemClick, btnXLS.ItemClick, btnXLSX.ItemClick, btnXML.ItemClick
        Try
            If grdReport.DataSource Is Nothing Then Exit Sub
            ' The nested Ifs map the clicked item to an extension, and any item that is not CSV,
            ' PDF, XLS or XLSX falls through to "xml".
            Dim ext As String = If(e.Item Is btnCSV, "csv", If(e.Item Is btnPDF, "pdf", If(e.Item Is btnXLS, "xls", If(e.Item Is btnXLSX, "xlsx", "xml"))))
            ' The dialog's filter lists only files of the chosen type, and its suggested name uses
            ' that type's extension.
            Using sf As New SaveFileDialog With {.DefaultExt = ext, .Filter = ext.ToUpper & " Files|*." & ext, .FileName = "Melranex." & ext}
                ' Cancelling leaves without writing anything, and the Using block disposes the
                ' dialog on every path.
                If sf.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                If ext = "xml" Then
                    ' XML is written straight from the DataTable, with its schema, including the
                    ' Column1 row numbers. It does not go through the printing system, so no page
                    ' layout, header or chart is included. The cast relies on FillReport having
                    ' bound a DataTable.
                    CType(grdReport.DataSource, DataTable).WriteXml(sf.FileName, XmlWriteMode.WriteSchema)
                    Exit Sub
                End If
                ' The other formats are rendered through a new printing system, independent of
                ' Grid_Print's preview. The export holds the grid in landscape but none of the
                ' charts, headers or footers that Grid_Print adds.
                Dim ps As New DevExpress.XtraPrinting.PrintingSystem
                Dim link As New DevExpress.XtraPrinting.PrintableComponentLink With {.Component = grdReport, .Landscape = True, .PrintingSystem = ps}
                ' The document must be created before exporting, because the Export calls write
                ' the pages built here.
                link.CreateDocument()
                Select Case ext
                    Case "csv" : ps.ExportToCsv(sf.FileName)
                    Case "pdf" : ps.ExportToPdf(sf.FileName)
                    Case "xls" : ps.ExportToXls(sf.FileName)
                    ' xml has already returned above, so Case Else here can only be xlsx.
                    Case Else : ps.ExportToXlsx(sf.FileName)
                End Select
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Builds a print preview for the grid, styled by the report kind named at the start of
    ''' strHeaderCaption. Statistics kinds add a pie chart and a bar chart bound to the same data as
    ''' the grid. SubTitle is used only by the two "new files added" reports. Errors are logged and
    ''' not raised to the caller.
    ''' </summary>
    Public Sub Grid_Print(ByVal gdPrint As DevExpress.XtraGrid.GridControl, ByVal strHeaderCaption As String, Optional ByVal SubTitle As String = "")
        Try
            ' The grid's main view is stored in the form-level dv field, so the grid's main view
            ' must be a GridView. The field keeps pointing at the last printed view after this
            ' method returns.
            dv = gdPrint.MainView
            ' The grid layout is saved here and restored after the preview is built. Everything
            ' the branches below change on the shared view (widths, row heights, wrapping, auto
            ' width) is meant only for printing.
            Dim ms As New System.IO.MemoryStream
            ' Save GridView  layout
            dv.SaveLayoutToStream(ms)
            ' Rewinds to the start of the stream so that RestoreLayoutFromStream at the end reads
            ' the layout from its first byte.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' Change GridView for print
            dv.AppearancePrint.HeaderPanel.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            ' Header wrapping is set both for printing and for the screen view. The screen setting
            ' is undone when the saved layout is restored at the end.
            dv.Appearance.HeaderPanel.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap

            ' Footer text wrapping is also changed on the screen appearance. The restore at the
            ' end undoes it.
            dv.Appearance.FooterPanel.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            ' The grid footer is shown so that column totals print under the grid.
            dv.OptionsView.ShowFooter = True

            ' A new printing system and grid link are made on every call, so earlier previews keep
            ' their own documents.
            Dim ps As New PrintingSystem
            Dim pl As New PrintableComponentLink
            ' This chart control is created just for this call, is not placed on any form, and
            ' holds only the bar series.
            Dim Chart As DevExpress.XtraCharts.ChartControl = New DevExpress.XtraCharts.ChartControl()
            ' The pie series goes on the form's PieChart. The bar series goes on a chart created
            ' just for this call.
            Dim Series1 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series("A Pie Series", DevExpress.XtraCharts.ViewType.Pie)
            Dim Series2 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series("A Bar Series", DevExpress.XtraCharts.ViewType.SideBySideStackedBar)

            ' These two links are used only by the statistics reports that add charts.
            Dim pcCharts As New PrintableComponentLink
            Dim pcChart2 As New PrintableComponentLink
            ' The composite link joins its inner links into one document, in the order of its
            ' Links collection.
            Dim compositeLink As New CompositeLink
            Dim ChartTitle1 As New DevExpress.XtraCharts.ChartTitle()
            Dim ChartTitle2 As New DevExpress.XtraCharts.ChartTitle()
            ' The header and footer belong to the composite link, so they apply to every page of
            ' the combined document: grid pages and chart pages alike.
            Dim pageHF As PageHeaderFooter = compositeLink.PageHeaderFooter
            ' Landscape is the default for grid-only reports. The chart reports switch to portrait
            ' in their own branch.
            pl.Landscape = True
            ' PieChart is a control on the form and is reused across calls. Its series and titles
            ' are cleared here so an earlier report's data does not stay on the chart beside the
            ' new one.
            PieChart.Series.Clear()
            PieChart.Titles.Clear()
            ' The pie series is attached on every call. Grid-only reports never give it a data
            ' source and never insert a link to PieChart, so the chart is not printed for them.
            PieChart.Series.Add(Series1)
            Chart.Series.Add(Series2)
            ' Turns off auto width so the explicit column widths set below take effect. Without
            ' this, the columns would be stretched or shrunk to the page width.
            dv.OptionsPrint.AutoWidth = False
            ' The report kind is chosen by matching the start of the caption, so a caption may
            ' carry extra text after the known prefix. The branches are tested in order and the
            ' first match wins. A new kind whose prefix begins with an existing one must go before
            ' it.
            If strHeaderCaption.StartsWith(My.Resources.Resources.NewFilesAddedbyCabinet) Then
                ' The fixed indexes need the grid to have at least three columns. A shorter grid
                ' throws here, and the Catch skips the layout restore.
                dv.Columns(1).Width = 250
                ' Column 1 and column 2 of the new-files grid are the grouping name and the file
                ' name, after the # column.
                dv.Columns(2).Width = 250
                dv.RowHeight = 20
                dv.Columns(2).AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                ' Auto height lets rows whose column 2 text wraps grow past the 20-pixel base
                ' height. Without it, wrapped text would be clipped.
                dv.OptionsView.RowAutoHeight = True
                ' Footer items fill the left, centre and right areas in the order they are added:
                ' footer text first, then the page counter, then the date.
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                ' The header uses 15-point underlined Tahoma and the footer 12-point regular
                ' Tahoma, the sizes the list reports use. The chart reports use 18 and 10 or 12.
                pageHF.Header.Font = New Font("Tahoma", 15, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center
                Dim sHeader As String
                ' vbCrLf puts the subtitle on a second header line.
                sHeader = strHeaderCaption & vbCrLf & SubTitle
                ' The title goes in the middle of the three header areas. The empty strings keep
                ' the left and right areas blank.
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                ' The preview window's title joins ModMain's server title and the caption with " -
                ' ".
                ps.PreviewFormEx.Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                ' The page counter placeholder is filled in on each page when the document is
                ' built.
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                ' Date.Now is turned into text when it is added, so the footer shows when the
                ' report was built, not when it was printed.
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                ' The preview opens as a normal, centred window rather than minimized or
                ' maximized.
                ps.PreviewFormEx.WindowState = FormWindowState.Normal
                ps.PreviewFormEx.StartPosition = FormStartPosition.CenterScreen
                ' Hides the Print Direct command, so printing from the preview always goes through
                ' the print dialog.
                ps.PreviewFormEx.PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                ' These settings turn off auto scroll, the print status dialog, the margins
                ' warning and margin lines in the preview.
                ps.PreviewFormEx.AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                ps.PreviewFormEx.PrintControl.ShowPageMargins = False
                ' After an export, the user is asked whether to open the exported file. Export
                ' options are not shown beforehand.
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                ' The printing system is assigned before CreateDocument, so the preview opens in
                ' the form configured above.
                compositeLink.PrintingSystem = ps
                ' The grid is the only link in this report, so the document holds just the grid
                ' pages.
                compositeLink.Links.Insert(0, pl)
                ' The document is built here from the grid's current print layout. This happens
                ' before the layout is restored at the end of the method.
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()


            ElseIf strHeaderCaption.StartsWith(My.Resources.Resources.NewFilesaddedbyUser) Then
                ' The user new-files report uses the same widths, wrapping and auto height as the
                ' cabinet new-files report: 250 pixels for columns 1 and 2, wrapping in column 2.
                dv.Columns(1).Width = 250
                dv.Columns(2).Width = 250
                dv.RowHeight = 20
                dv.Columns(2).AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                dv.OptionsView.RowAutoHeight = True
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                pageHF.Header.Font = New Font("Tahoma", 15, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center
                Dim sHeader As String
                ' The subtitle here is the date range passed from btnNewFiles_Click. When the
                ' report is rebuilt from the report menu it is empty, and the second header line
                ' is blank.
                sHeader = strHeaderCaption & vbCrLf & SubTitle
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                ps.PreviewFormEx.Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                ps.PreviewFormEx.WindowState = FormWindowState.Normal
                ps.PreviewFormEx.StartPosition = FormStartPosition.CenterScreen
                ps.PreviewFormEx.PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                ps.PreviewFormEx.AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                ps.PreviewFormEx.PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                ' As in the branch above, the grid link is the only link, so the preview holds
                ' grid pages only.
                compositeLink.Links.Insert(0, pl)
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()
            ElseIf strHeaderCaption.StartsWith(My.Resources.Resources.TotalFilesbyProfile) Then
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                ' Chart reports use a larger, 18-point header and a 10-point footer.
                pageHF.Header.Font = New Font("Tahoma", 18, FontStyle.Underline, GraphicsUnit.Point, CType(50, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 10, FontStyle.Regular, GraphicsUnit.Point, CType(50, Byte))

                ' The chart reports print in portrait instead of the landscape default set above.
                ' This leaves room for the grid and two charts one after another.
                pl.Landscape = False
                ' In the profile report, column 0 is #, column 1 is PROFILENAME and column 2 is
                ' the Column2 count, so this widens the count column.
                dv.Columns(2).Width = 260
                ' Both chart series read the grid's own data source, so the charts show the same
                ' rows as the printed grid.
                Series1.DataSource = gdPrint.DataSource
                Series2.DataSource = gdPrint.DataSource
                ' A qualitative argument scale treats each profile name as its own category, so
                ' names that look like numbers or dates are not placed on a numeric or date axis.
                Series1.ArgumentScaleType = ScaleType.Qualitative
                ' The argument and value members must name fields in the grid's data source. Here
                ' the profile name gives the slice or bar, and Column2 gives its count.
                Series1.ArgumentDataMember = "PROFILENAME"
                Series1.ValueScaleType = ScaleType.Numerical
                Series1.ValueDataMembers.AddRange(New String() {"Column2"})
                Series1.Label.PointOptions.PointView = PointView.Values
                ChartTitle1.Text = My.Resources.Resources.TotalFilesbyProfile
                PieChart.Titles.Add(ChartTitle1)
                PieChart.ToolTipEnabled = DevExpress.Utils.DefaultBoolean.True
                Series1.ToolTipSeriesPattern = 0
                ' A percent format on the pie labels shows each slice's share of the total: counts
                ' of 30 and 10 are labelled 75% and 25%.
                Series1.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
                Series1.Label.ResolveOverlappingMode = ResolveOverlappingMode.Default
                Series1.Label.PointOptions.PointView = PointView.Values
                PieChart.Legend.Visible = False
                ' Dock is set before the fixed size, and the fixed size is what applies when the
                ' chart is printed.
                PieChart.Dock = DockStyle.Fill

                ' The width and height are set after Dock, which fixes the chart at 600 by 800 for
                ' printing.
                PieChart.Width = 600
                PieChart.Height = 800

                ' The bar series repeats the pie's argument and value members, so both charts plot
                ' the same profiles and counts.
                Series2.ArgumentScaleType = ScaleType.Qualitative

                Series2.ArgumentDataMember = "PROFILENAME"
                Series2.ValueScaleType = ScaleType.Numerical
                Series2.ValueDataMembers.AddRange(New String() {"Column2"})
                Series2.Label.PointOptions.PointView = PointView.Values
                ChartTitle2.Text = My.Resources.Resources.TotalFilesbyProfile
                Chart.Titles.Add(ChartTitle2)
                ' The bar labels use the general format, so they show the raw counts rather than
                ' percentages.
                Series2.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.General
                ' The cast to XYDiagram relies on the bar series having already been added to
                ' Chart earlier in this method. Rotated turns the bars horizontal so long argument
                ' names read along the axis.
                CType(Chart.Diagram, DevExpress.XtraCharts.XYDiagram).Rotated = True
                ' Both legends are hidden. Slices and bars are identified by their labels and axis
                ' text instead.
                Chart.Legend.Visible = False
                Chart.Dock = DockStyle.Fill

                Chart.Width = 600
                Chart.Height = 800

                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center


                Dim sHeader As String
                ' The single space keeps a second header line, so this header has the same
                ' two-line height as the reports that print a subtitle.
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                ps.PreviewFormEx.Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                ps.PreviewFormEx.WindowState = FormWindowState.Normal
                ps.PreviewFormEx.StartPosition = FormStartPosition.CenterScreen
                ps.PreviewFormEx.PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                ps.PreviewFormEx.AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                ps.PreviewFormEx.PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                ' The pie chart link gets a right margin of 1000 in that link's margin units.
                ' Every chart branch uses the same value.
                pcCharts.Margins.Right = 1000
                ' The link order sets the document order: grid first, then the pie chart, then the
                ' bar chart.
                compositeLink.Links.Insert(0, pl)
                ' The form's PieChart, with the pie series set up above, is printed through this
                ' second link.
                pcCharts.Component = PieChart
                compositeLink.Links.Insert(1, pcCharts)
                pcChart2.Component = Chart
                ' The bar chart's top margin is taken from the grid link's bottom margin plus 20,
                ' so the two stay a fixed distance apart. For example, a grid bottom margin of 100
                ' gives a top margin of 120.
                pcChart2.Margins.Top = pl.Margins.Bottom + 20
                compositeLink.Links.Insert(2, pcChart2)
                ' The charts take their points from the grid's DataTable when the document is
                ' built here, so they show the rows present at this moment.
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()


            ElseIf strHeaderCaption.StartsWith(lblExtReport.Text) Then


                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                pageHF.Header.Font = New Font("Tahoma", 18, FontStyle.Underline, GraphicsUnit.Point, CType(50, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 10, FontStyle.Regular, GraphicsUnit.Point, CType(50, Byte))

                pl.Landscape = False
                ' Column 2 is again the Column2 count: # first, then DOCUMENTEXTENSION, then the
                ' count.
                dv.Columns(2).Width = 260
                Series1.DataSource = gdPrint.DataSource
                Series2.DataSource = gdPrint.DataSource
                Series1.ArgumentScaleType = ScaleType.Qualitative
                ' DOCUMENTEXTENSION is the alias given to the upper-cased extension in the query,
                ' so each extension becomes a slice and a bar.
                Series1.ArgumentDataMember = "DOCUMENTEXTENSION"
                Series1.ValueScaleType = ScaleType.Numerical
                Series1.ValueDataMembers.AddRange(New String() {"Column2"})
                Series1.Label.PointOptions.PointView = PointView.Values
                ' Both charts take their title from the EXTCHARTTITLE message resource, not from
                ' the caption.
                ChartTitle1.Text = My.Resources.messages.EXTCHARTTITLE
                PieChart.Titles.Add(ChartTitle1)
                PieChart.ToolTipEnabled = DevExpress.Utils.DefaultBoolean.True
                Series1.ToolTipSeriesPattern = 0
                Series1.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
                Series1.Label.ResolveOverlappingMode = ResolveOverlappingMode.Default
                Series1.Label.PointOptions.PointView = PointView.Values
                PieChart.Legend.Visible = False
                PieChart.Dock = DockStyle.Fill

                PieChart.Width = 600
                PieChart.Height = 800

                Series2.ArgumentScaleType = ScaleType.Qualitative

                Series2.ArgumentDataMember = "DOCUMENTEXTENSION"
                Series2.ValueScaleType = ScaleType.Numerical
                Series2.ValueDataMembers.AddRange(New String() {"Column2"})
                Series2.Label.PointOptions.PointView = PointView.Values
                ChartTitle2.Text = My.Resources.messages.EXTCHARTTITLE
                Chart.Titles.Add(ChartTitle2)
                Series2.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.General
                CType(Chart.Diagram, DevExpress.XtraCharts.XYDiagram).Rotated = True
                Chart.Legend.Visible = False
                Chart.Dock = DockStyle.Fill

                Chart.Width = 600
                Chart.Height = 800

                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center


                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                ps.PreviewFormEx.Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                ps.PreviewFormEx.WindowState = FormWindowState.Normal
                ps.PreviewFormEx.StartPosition = FormStartPosition.CenterScreen
                ps.PreviewFormEx.PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                ps.PreviewFormEx.AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                ps.PreviewFormEx.PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                pcCharts.Margins.Right = 1000
                compositeLink.Links.Insert(0, pl)
                pcCharts.Component = PieChart
                compositeLink.Links.Insert(1, pcCharts)
                pcChart2.Component = Chart
                pcChart2.Margins.Top = pl.Margins.Bottom + 20
                compositeLink.Links.Insert(2, pcChart2)
                ' The document holds the grid pages followed by the two charts, as in the profile
                ' branch.
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()

            ElseIf strHeaderCaption.StartsWith(lblCabinetReport.Text) Then

                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                ' The cabinet report's column 1 holds folder names and gets 250 pixels. Column 2,
                ' the count, gets 130, and rows are 30 pixels high.
                dv.Columns(1).Width = 250
                dv.RowHeight = 30
                dv.Columns(2).Width = 130
                pageHF.Header.Font = New Font("Tahoma", 18, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                pl.Landscape = False
                Series1.DataSource = gdPrint.DataSource
                Series2.DataSource = gdPrint.DataSource
                Series1.ArgumentScaleType = ScaleType.Qualitative

                ' FOLDERNAME is the first query column, so each folder becomes a slice and a bar.
                ' Folders with a count of 0 are included, because the query keeps them.
                Series1.ArgumentDataMember = "FOLDERNAME"
                Series1.ValueScaleType = ScaleType.Numerical
                Series1.ValueDataMembers.AddRange(New String() {"Column2"})
                Series1.Label.PointOptions.PointView = PointView.Values
                ChartTitle1.Text = My.Resources.messages.CABCHARTTITLE
                PieChart.Titles.Add(ChartTitle1)
                Series1.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
                Series1.Label.ResolveOverlappingMode = ResolveOverlappingMode.Default
                Series1.Label.PointOptions.PointView = PointView.Values
                ' This later setting overrides the Values view set just above. Pie labels show the
                ' folder name along with the value, since the legend is hidden.
                Series1.Label.PointOptions.PointView = PointView.ArgumentAndValues
                PieChart.Legend.Visible = False

                PieChart.Dock = DockStyle.Fill
                PieChart.Width = 600
                PieChart.Height = 800

                Series2.ArgumentScaleType = ScaleType.Qualitative

                ' The bar chart uses the same folder names and counts as the pie.
                Series2.ArgumentDataMember = "FOLDERNAME"
                Series2.ValueScaleType = ScaleType.Numerical
                Series2.ValueDataMembers.AddRange(New String() {"Column2"})
                Series2.Label.PointOptions.PointView = PointView.Values
                Series2.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.General
                ChartTitle2.Text = My.Resources.messages.CABCHARTTITLE
                Chart.Titles.Add(ChartTitle2)
                CType(Chart.Diagram, DevExpress.XtraCharts.XYDiagram).Rotated = True
                Chart.Legend.Visible = False

                Chart.Dock = DockStyle.Fill
                Chart.Width = 600
                Chart.Height = 800

                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center


                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                ps.PreviewFormEx.Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                ps.PreviewFormEx.WindowState = FormWindowState.Normal
                ps.PreviewFormEx.StartPosition = FormStartPosition.CenterScreen
                ps.PreviewFormEx.PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                ps.PreviewFormEx.AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                ps.PreviewFormEx.PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                pcCharts.Margins.Right = 1000
                compositeLink.Links.Insert(0, pl)
                pcCharts.Component = PieChart
                compositeLink.Links.Insert(1, pcCharts)
                pcChart2.Component = Chart
                pcChart2.Margins.Top = pl.Margins.Bottom + 20
                compositeLink.Links.Insert(2, pcChart2)
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()


            ElseIf strHeaderCaption.StartsWith(lblOCRSummary.Text) Then
                ' The OCR summary's rows are 30 pixels high, like the cabinet and checked-out
                ' counts.
                dv.RowHeight = 30
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)

                pageHF.Header.Font = New Font("Tahoma", 18, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                pl.Landscape = False
                ' In the OCR grid, column 1 is the label aliased Column2 and column 2 is the count
                ' aliased Column3, so this widens the count.
                dv.Columns(2).Width = 130
                Series1.DataSource = gdPrint.DataSource
                Series2.DataSource = gdPrint.DataSource
                Series1.ArgumentScaleType = ScaleType.Qualitative

                ' The OCR summary uses Column2 as the category and Column3 as the value, unlike
                ' the other chart reports, which use Column2 as the value.
                Series1.ArgumentDataMember = "Column2"
                Series1.ValueScaleType = ScaleType.Numerical
                Series1.ValueDataMembers.AddRange(New String() {"Column3"})
                Series1.Label.PointOptions.PointView = PointView.Values
                ChartTitle1.Text = My.Resources.messages.OCRCHARTTITLE
                PieChart.Titles.Add(ChartTitle1)
                Series1.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
                Series1.Label.ResolveOverlappingMode = ResolveOverlappingMode.Default
                Series1.Label.PointOptions.PointView = PointView.Values
                Series1.Label.PointOptions.PointView = PointView.ArgumentAndValues
                PieChart.Legend.Visible = False

                PieChart.Dock = DockStyle.Fill
                PieChart.Width = 600
                PieChart.Height = 800

                Series2.ArgumentScaleType = ScaleType.Qualitative

                ' The bar chart uses the same label and count columns as the pie, Column2 and
                ' Column3.
                Series2.ArgumentDataMember = "Column2"
                Series2.ValueScaleType = ScaleType.Numerical
                Series2.ValueDataMembers.AddRange(New String() {"Column3"})
                Series2.Label.PointOptions.PointView = PointView.Values
                Series2.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.General
                CType(Chart.Diagram, DevExpress.XtraCharts.XYDiagram).Rotated = True
                ChartTitle2.Text = My.Resources.messages.OCRCHARTTITLE
                Chart.Titles.Add(ChartTitle2)

                Chart.Legend.Visible = False
                Chart.Dock = DockStyle.Fill
                Chart.Width = 600
                Chart.Height = 800

                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center


                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                ps.PreviewFormEx.Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                ps.PreviewFormEx.WindowState = FormWindowState.Normal
                ps.PreviewFormEx.StartPosition = FormStartPosition.CenterScreen
                ps.PreviewFormEx.PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                ps.PreviewFormEx.AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                ps.PreviewFormEx.PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                pcCharts.Margins.Right = 1000
                compositeLink.Links.Insert(0, pl)
                pcCharts.Component = PieChart
                compositeLink.Links.Insert(1, pcCharts)
                pcChart2.Component = Chart
                pcChart2.Margins.Top = pl.Margins.Bottom + 20
                compositeLink.Links.Insert(2, pcChart2)
                compositeLink.CreateDocument()
                ' The OCR document holds the grid, then the pie, then the bar chart.
                compositeLink.ShowPreview()

            ElseIf strHeaderCaption.StartsWith(lblOwnWiseReport.Text) Then
                ' The owner count report uses 40-pixel rows, taller than the other chart reports.
                dv.RowHeight = 40
                ' This report uses the Report_Footer resource, as the fallback branch does. The
                ' other branches use ReportFooter.
                pageHF.Footer.Content.Add(My.Resources.Resources.Report_Footer)

                pageHF.Header.Font = New Font("Tahoma", 18, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                dv.Columns(2).Width = 130
                pl.Landscape = False
                Series1.DataSource = gdPrint.DataSource
                Series2.DataSource = gdPrint.DataSource
                Series1.ArgumentScaleType = ScaleType.Qualitative

                ' USERNAME is the grouping column of the owner query, so each owner becomes a
                ' slice and a bar.
                Series1.ArgumentDataMember = "USERNAME"
                Series1.ValueScaleType = ScaleType.Numerical
                Series1.ValueDataMembers.AddRange(New String() {"Column2"})
                Series1.Label.PointOptions.PointView = PointView.Values
                ChartTitle1.Text = My.Resources.messages.OWNCHARTTITLE
                PieChart.Titles.Add(ChartTitle1)
                Series1.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
                Series1.Label.ResolveOverlappingMode = ResolveOverlappingMode.Default
                Series1.Label.PointOptions.PointView = PointView.Values
                Series1.Label.PointOptions.PointView = PointView.ArgumentAndValues
                PieChart.Legend.Visible = False

                PieChart.Dock = DockStyle.Fill
                PieChart.Width = 600
                PieChart.Height = 800

                Series2.ArgumentScaleType = ScaleType.Qualitative

                ' The bar series repeats the same USERNAME argument and Column2 value as the pie.
                Series2.ArgumentDataMember = "USERNAME"
                Series2.ValueScaleType = ScaleType.Numerical
                Series2.ValueDataMembers.AddRange(New String() {"Column2"})
                Series2.Label.PointOptions.PointView = PointView.Values
                Series2.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.General
                CType(Chart.Diagram, DevExpress.XtraCharts.XYDiagram).Rotated = True
                Chart.Legend.Visible = False
                ChartTitle2.Text = My.Resources.messages.OWNCHARTTITLE
                Chart.Titles.Add(ChartTitle2)
                Chart.Dock = DockStyle.Fill
                Chart.Width = 600
                Chart.Height = 800

                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center


                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                ps.PreviewFormEx.Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                ps.PreviewFormEx.WindowState = FormWindowState.Normal
                ps.PreviewFormEx.StartPosition = FormStartPosition.CenterScreen
                ps.PreviewFormEx.PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                ps.PreviewFormEx.AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                ps.PreviewFormEx.PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                pcCharts.Margins.Right = 1000
                compositeLink.Links.Insert(0, pl)
                pcCharts.Component = PieChart
                compositeLink.Links.Insert(1, pcCharts)
                pcChart2.Component = Chart
                pcChart2.Margins.Top = pl.Margins.Bottom + 20
                compositeLink.Links.Insert(2, pcChart2)
                compositeLink.CreateDocument()
                ' The owner document holds the grid, the pie and the bar chart in that order.
                compositeLink.ShowPreview()


            ElseIf strHeaderCaption.StartsWith(lblCheckedoutByUserReport.Text) Then
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                ' The checked-out count report uses 30-pixel rows and a 130-pixel count column.
                dv.RowHeight = 30
                pageHF.Header.Font = New Font("Tahoma", 18, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                pl.Landscape = False
                ' The footer has already been turned on for every report before the branches, so
                ' this line changes nothing.
                dv.OptionsView.ShowFooter = True
                dv.Columns(2).Width = 130
                Series1.DataSource = gdPrint.DataSource
                Series2.DataSource = gdPrint.DataSource
                Series1.ArgumentScaleType = ScaleType.Qualitative

                ' The checked-out counts are grouped by the CHECKOUTBY user's name, so each slice
                ' is one user holding files.
                Series1.ArgumentDataMember = "USERNAME"
                Series1.ValueScaleType = ScaleType.Numerical
                Series1.ValueDataMembers.AddRange(New String() {"Column2"})
                Series1.Label.PointOptions.PointView = PointView.Values
                ChartTitle1.Text = My.Resources.messages.COUTCHARTTITLE
                PieChart.Titles.Add(ChartTitle1)
                Series1.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
                Series1.Label.ResolveOverlappingMode = ResolveOverlappingMode.Default
                Series1.Label.PointOptions.PointView = PointView.Values
                Series1.Label.PointOptions.PointView = PointView.ArgumentAndValues
                ' Here the bar chart is rotated before its series' remaining settings. The diagram
                ' exists because the bar series was added to Chart at the start of the method.
                CType(Chart.Diagram, DevExpress.XtraCharts.XYDiagram).Rotated = True
                PieChart.Legend.Visible = False

                PieChart.Dock = DockStyle.Fill
                PieChart.Width = 600
                PieChart.Height = 800

                Series2.ArgumentScaleType = ScaleType.Qualitative

                ' The bar chart takes the same user names and counts as the pie.
                Series2.ArgumentDataMember = "USERNAME"
                Series2.ValueScaleType = ScaleType.Numerical
                Series2.ValueDataMembers.AddRange(New String() {"Column2"})
                Series2.Label.PointOptions.PointView = PointView.Values
                Series2.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.General
                Chart.Legend.Visible = False
                ChartTitle2.Text = My.Resources.messages.COUTCHARTTITLE
                Chart.Titles.Add(ChartTitle2)
                Chart.Dock = DockStyle.Fill

                Chart.Width = 600
                Chart.Height = 800

                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center


                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                ps.PreviewFormEx.Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                ps.PreviewFormEx.WindowState = FormWindowState.Normal
                ps.PreviewFormEx.StartPosition = FormStartPosition.CenterScreen
                ps.PreviewFormEx.PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                ps.PreviewFormEx.AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                ps.PreviewFormEx.PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                ' This is the only branch that sends a page-orientation command through the
                ' printing system. It runs after the system is assigned and before the links are
                ' inserted and the document is built.
                compositeLink.PrintingSystem.ExecCommand(DevExpress.XtraPrinting.PrintingSystemCommand.PageLandscape, New Object() {1})

                pcCharts.Margins.Right = 1000
                compositeLink.Links.Insert(0, pl)
                pcCharts.Component = PieChart
                compositeLink.Links.Insert(1, pcCharts)
                pcChart2.Component = Chart
                pcChart2.Margins.Top = pl.Margins.Bottom + 20
                compositeLink.Links.Insert(2, pcChart2)
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()


            ElseIf strHeaderCaption.StartsWith(lblCheckoutFileList.Text) Then
                ' The checked-out file list has no chart. Column 1 is FILENAME and column 2 is
                ' LOCATION, which wraps and lets rows grow.
                dv.Columns(1).Width = 250
                dv.Columns(2).Width = 250
                dv.RowHeight = 20
                dv.Columns(2).AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                dv.OptionsView.RowAutoHeight = True
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                pageHF.Header.Font = New Font("Tahoma", 15, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center
                Dim sHeader As String
                ' The single space gives a blank second header line, since this report passes no
                ' subtitle.
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                ps.PreviewFormEx.Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                ps.PreviewFormEx.WindowState = FormWindowState.Normal
                ps.PreviewFormEx.StartPosition = FormStartPosition.CenterScreen
                ps.PreviewFormEx.PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                ps.PreviewFormEx.AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                ps.PreviewFormEx.PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                compositeLink.Links.Insert(0, pl)
                compositeLink.CreateDocument()
                ' Only the grid is printed for this list report.
                compositeLink.ShowPreview()

            ElseIf strHeaderCaption.StartsWith(lblOwnerwiseReport.Text) Then
                ' Column 2 is given 350 pixels and wraps, because this report's second column
                ' holds longer text than the other list reports.
                dv.Columns(1).Width = 250
                ' In the owner file list, column 2 is LOCATION.
                dv.Columns(2).Width = 350
                dv.RowHeight = 20
                dv.Columns(2).AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                dv.OptionsView.RowAutoHeight = True
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                pageHF.Header.Font = New Font("Tahoma", 15, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center
                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                ps.PreviewFormEx.Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                ps.PreviewFormEx.WindowState = FormWindowState.Normal
                ps.PreviewFormEx.StartPosition = FormStartPosition.CenterScreen
                ps.PreviewFormEx.PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                ps.PreviewFormEx.AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                ps.PreviewFormEx.PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                compositeLink.Links.Insert(0, pl)
                compositeLink.CreateDocument()
                ' The owner file list is printed without charts.
                compositeLink.ShowPreview()

            ElseIf strHeaderCaption.StartsWith(lblAssignProfile.Text) Then
                ' Both columns are kept narrow at 130 pixels, and column 2 wraps to fit longer
                ' values.
                dv.Columns(1).Width = 130
                ' In the assigned-profile list, column 1 is PROFILENAME and column 2 is FILENAME,
                ' which wraps. LOCATION, in column 3, keeps its width.
                dv.Columns(2).Width = 130
                dv.RowHeight = 20
                dv.Columns(2).AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                dv.OptionsView.RowAutoHeight = True
                pageHF.Header.Font = New Font("Tahoma", 15, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center
                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                ps.PreviewFormEx.Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                ps.PreviewFormEx.WindowState = FormWindowState.Normal
                ps.PreviewFormEx.StartPosition = FormStartPosition.CenterScreen
                ps.PreviewFormEx.PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                ps.PreviewFormEx.AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                ps.PreviewFormEx.PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                compositeLink.Links.Insert(0, pl)
                compositeLink.CreateDocument()
                ' The assigned-profile list is printed without charts.
                compositeLink.ShowPreview()

            ElseIf strHeaderCaption.StartsWith(lblVersions.Text) Then
                ' This report sets widths on columns 0 through 3, so the grid must have at least
                ' four columns.
                dv.Columns(0).Width = 60
                ' The versions grid is #, FILENAME, LOCATION and VERSIONS. The number and version
                ' columns get 60 pixels, and the file name wraps.
                dv.Columns(1).Width = 250
                dv.Columns(2).Width = 250
                dv.Columns(3).Width = 60
                dv.Columns(1).AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                ' Auto height lets rows with a wrapped file name grow.
                dv.OptionsView.RowAutoHeight = True
                pageHF.Header.Font = New Font("Tahoma", 15, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center
                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                ps.PreviewFormEx.Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                ps.PreviewFormEx.WindowState = FormWindowState.Normal
                ps.PreviewFormEx.StartPosition = FormStartPosition.CenterScreen
                ps.PreviewFormEx.PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                ps.PreviewFormEx.AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                ps.PreviewFormEx.PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                compositeLink.Links.Insert(0, pl)
                compositeLink.CreateDocument()
                ' The versions list is printed without charts.
                compositeLink.ShowPreview()

            ElseIf strHeaderCaption.StartsWith(lblGrpUserListing.Text) Then
                ' Widths are set on columns 1 through 3, so this grid also needs at least four
                ' columns.
                dv.Columns(1).Width = 150
                ' The group listing columns are GROUPNAME, USERNAME and FULLNAME after #, and the
                ' full name in column 3 wraps in 270 pixels.
                dv.Columns(2).Width = 200
                dv.Columns(3).Width = 270
                dv.RowHeight = 20
                dv.Columns(3).AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                dv.OptionsView.RowAutoHeight = True
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                pageHF.Header.Font = New Font("Tahoma", 15, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center
                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                ps.PreviewFormEx.Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                ps.PreviewFormEx.WindowState = FormWindowState.Normal
                ps.PreviewFormEx.StartPosition = FormStartPosition.CenterScreen
                ps.PreviewFormEx.PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                ps.PreviewFormEx.AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                ps.PreviewFormEx.PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                compositeLink.Links.Insert(0, pl)
                compositeLink.CreateDocument()
                ' The group listing is printed without charts.
                compositeLink.ShowPreview()
            Else
                ' For an unmatched caption, columns are best-fit and a footer and font are set.
                ' The restore below undoes the width changes on the grid.
                dv.BestFitColumns()
                ' In this branch no link is inserted and no document is created or shown, so the
                ' call only changes the grid layout and then restores it.
                pageHF.Footer.Content.Add(My.Resources.Resources.Report_Footer)
                pageHF.Header.Font = New Font("Tahoma", 15, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            End If

            ' Puts back the column widths, row heights and wrap settings saved at the start, so
            ' the on-screen grid loses the print-only changes made above. This runs only when no
            ' step above throws. An exception jumps to the Catch, and the grid then keeps its
            ' print layout.
            dv.RestoreLayoutFromStream(ms)
            ms.Seek(100, System.IO.SeekOrigin.Begin)
        Catch ex As System.Exception
            ' The full exception is always logged. The message box appears only when show_error is
            ' set, so callers never see a failure any other way.
            GalbeRio.ModMain.WriteLog(ex.ToString)
            ' show_error here is ModMain's flag, separate from the Show_Error that FillReport and
            ' the export handler check.
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
        End Try
    End Sub

End Class
