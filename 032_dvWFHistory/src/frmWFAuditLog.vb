' Shows a filtered audit history of workflow instances in a grid, with a print preview and a
' drill-down form. Load fills the workflow and user check lists, and the trigger-type combo fills
' the initiator list. The View button turns every checked item, the status, the date range and the
' chosen document into SQL conditions. These are appended to one fixed join over the three
' workflow log tables. The WHERE and ORDER BY text is kept in strMoreDetails so the Show More
' button can pass the same filter on. Window size and column widths are read from objUserDefaults
' and written back to it, each in one comma-separated format shared by the handlers that read and
' write it.
Imports DevExpress.XtraEditors.Controls
Imports OpenVault
Imports System.ComponentModel
Imports System.IO
Imports DevExpress.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Shape
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraGrid.Views.Grid
Imports GalbeRio

Public Class frmWFAuditLog
    ''' <summary>
    ''' Used without a user id, so strUserId stays Nothing, and that is what the vault picker later
    ''' receives. The saved bounds have a minimum of 1029 by 630.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Dim strFormSize As String = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.WFAuditLogBounds)
        If strFormSize Is Nothing OrElse strFormSize = "" Then
            Me.Width = 1029
            Me.Height = 630
        Else
            ' Saved bounds are a "width,height" string. If either part is below the minimum, both
            ' fall back to it, so "1200,500" gives 1029 by 630 while "1200,800" is kept as is.
            Dim arrSize = strFormSize.ToString.Split(",")
            If CInt(arrSize(0)) < 1029 Or CInt(arrSize(1)) < 630 Then
                Me.Size = New Size(1029, 630)
            Else
                Me.Size = New Size(CInt(arrSize(0)), CInt(arrSize(1)))
            End If
        End If
        ' All four user-style lists share one popup handler, which attaches the red drawing of
        ' items ending in "0" each time a list opens.
        AddHandler chkCmbInitiator.Popup, AddressOf chkCmbInitiator_Popup
        AddHandler chkCmbManager.Popup, AddressOf chkCmbInitiator_Popup
        AddHandler chkCmbWatcher.Popup, AddressOf chkCmbInitiator_Popup
        AddHandler chkCmbParticipant.Popup, AddressOf chkCmbInitiator_Popup
    End Sub
    ''' <summary>
    ''' Same as the parameterless constructor, but with a smaller minimum of 955 by 630 and the user
    ''' id stored for the vault picker. A saved "900,700" resets both sides to 955 by 630, since one
    ''' short side is enough.
    ''' </summary>
    Public Sub New(ByVal s As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Dim strFormSize As String = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.WFAuditLogBounds)
        If strFormSize Is Nothing OrElse strFormSize = "" Then
            Me.Width = 955
            Me.Height = 630
        Else
            Dim arrSize = strFormSize.ToString.Split(",")
            If CInt(arrSize(0)) < 955 Or CInt(arrSize(1)) < 630 Then
                Me.Size = New Size(955, 630)
            Else
                Me.Size = New Size(CInt(arrSize(0)), CInt(arrSize(1)))
            End If
        End If
        strUserId = s
        AddHandler chkCmbInitiator.Popup, AddressOf chkCmbInitiator_Popup
        AddHandler chkCmbManager.Popup, AddressOf chkCmbInitiator_Popup
        AddHandler chkCmbWatcher.Popup, AddressOf chkCmbInitiator_Popup
        AddHandler chkCmbParticipant.Popup, AddressOf chkCmbInitiator_Popup
    End Sub

    ''' <summary>
    ''' Setting DialogResult ends the form when it is shown as a dialog. The window size is then
    ''' saved in frmWFAuditLog_FormClosed.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
    Friend WithEvents objopenvault As OpenVault.frmOpenvault
    ''' <summary>
    ''' Vault id of the chosen document location. Empty means no document filter, which is also the
    ''' state after picking the root node or clearing the box.
    ''' </summary>
    Dim strFileId As String = ""
    Dim strfilename As String
    ''' <summary>
    ''' WHERE and ORDER BY text of the last query run, reused by btnShowMore_Click. It is Nothing
    ''' until the first View.
    ''' </summary>
    Dim strMoreDetails As String
    Public msgForm As DevExpress.XtraEditors.XtraMessageBox
    Dim strUserId As String

    ''' <summary>
    ''' Picks the icon by whether the control runs at client or at server, then binds the workflow
    ''' names and the user lists. The initiator list is not filled here but by
    ''' cmbInitiateType_SelectedIndexChanged.
    ''' </summary>
    Private Sub frmWFAuditLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If ControlUseAtMain = UseAt.client Then
                newImage = New Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(mainModule), "AppIconClient.ico"))
            ElseIf ControlUseAtMain = UseAt.server Then
                newImage = New Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(mainModule), "AppIcon.ico"))
            End If
            Me.Text = strDVTitleServer & " - " & My.Resources.WFAuditLog
            Me.Icon = newImage
            Dim objWorkflow As New JalraVex.MelranexWorkflow.Workflow
            Dim dtWorkflowNames As DataTable = objWorkflow.GetWorkflowData()

            ' The list shows WFNAME and keeps WFID as its value. cmdView_Click builds its workflow
            ' filter from each checked item's string form, not from this value.
            chkCmbWF.Properties.DataSource = dtWorkflowNames
            chkCmbWF.Properties.DisplayMember = "WFNAME"
            chkCmbWF.Properties.ValueMember = "WFID"
            objWorkflow.Dispose()
            dtWorkflowNames.Dispose()

            Dim dtUsers As New DataTable

            ' The value column is USERID joined with DELFLAG, so each value ends with the flag's
            ' characters. One table is bound to the manager, participant and watcher lists.
            dtUsers = objDB.cmdDataTable("SELECT USERNAME ,USERID+DELFLAG DELFLAG  FROM USERMASTER ORDER BY USERNAME")
            chkCmbManager.Properties.DataSource = dtUsers
            chkCmbManager.Properties.DisplayMember = "USERNAME"
            chkCmbManager.Properties.ValueMember = "DELFLAG"
            chkCmbParticipant.Properties.DataSource = dtUsers
            chkCmbParticipant.Properties.DisplayMember = "USERNAME"
            chkCmbParticipant.Properties.ValueMember = "DELFLAG"
            chkCmbWatcher.Properties.DataSource = dtUsers
            chkCmbWatcher.Properties.DisplayMember = "USERNAME"
            chkCmbWatcher.Properties.ValueMember = "DELFLAG"
            dtUsers.Dispose()
            ' Index 0 is the choice that adds no trigger condition to the query.
            cmbInitiateType.SelectedIndex = 0
            ' Stored for the vault picker, which opens at this node. A pick of the root maps back
            ' to this name with no document filter.
            openVaultMainNodeName = getDVRootNodeName()
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Turning the date filter on sets both pickers to today, so a query right after returns only
    ''' today's instances. Turning it off clears both, and cmdView_Click tests for those empty
    ''' values before adding a date range.
    ''' </summary>
    Private Sub chkFrom_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFrom.CheckedChanged

        Try

            If chkFrom.Checked = True Then
                dtpTrailFrom.DateTime = Date.Today
                dtpTrailto.DateTime = Date.Today
                dtpTrailFrom.Enabled = True
                dtpTrailto.Enabled = True

            Else
                dtpTrailFrom.EditValue = Nothing
                dtpTrailto.EditValue = Nothing
                dtpTrailFrom.Enabled = False
                dtpTrailto.Enabled = False
            End If

        Catch ex As Exception

            If ControlUseAtMain = UseAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Prints what the grid currently shows. With no data source, because View has not been run
    ''' yet, it shows a message and stops.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Try
            If gdEvents.DataSource Is Nothing Then
                Dim strDVTitle As String = ""
                If ControlUseAtMain = UseAt.client Then
                    strDVTitle = strDVTitleClient
                ElseIf ControlUseAtMain = UseAt.server Then
                    strDVTitle = strDVTitleServer
                End If
                DevExpress.XtraEditors.XtraMessageBox.Show(My.Resources.A102, strDVTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If


            Dim view As GridView = gvEvents
            Dim saveStream As MemoryStream = New MemoryStream()
            ' The layout is saved before BestFitColumns resizes columns for the page and restored
            ' after the preview, so the on-screen widths come back unchanged.
            view.SaveLayoutToStream(saveStream)
            ' Rewinds the stream so that RestoreLayoutFromStream later reads the saved layout from
            ' its start.
            saveStream.Seek(0, SeekOrigin.Begin)
            view.BestFitColumns()
            Dim ps As New PrintingSystem()

            Dim link1 As New PrintableComponentLink()

            ' The header and footer each take three slots: left, center and right. The title goes
            ' in the left header slot and the product title in the left footer slot.
            Dim pageHeader As PageHeaderFooter = CType(link1.PageHeaderFooter, PageHeaderFooter)


            pageHeader.Header.Font = New Font("Tahoma", 15, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            'create content  for header
            pageHeader.Header.Content.Clear()
            pageHeader.Header.LineAlignment = BrickAlignment.Center
            pageHeader.Header.Content.AddRange(New String() {My.Resources.WFAuditLog, "", ""})

            ps.PreviewFormEx.Text = strDVTitleServer & " - " & My.Resources.WFAuditLog
            '  create content for footer
            pageHeader.Footer.Content.AddRange(New String() {strDVTitleServer, "", ""})

            link1.Component = gdEvents

            ps.PreviewFormEx.WindowState = FormWindowState.Normal
            ps.PreviewFormEx.Width = ps.PreviewFormEx.Width + 40

            ps.PreviewFormEx.StartPosition = FormStartPosition.CenterScreen
            ps.PreviewFormEx.PrintingSystem.SetCommandVisibility(DevExpress.XtraPrinting.PrintingSystemCommand.Watermark, CommandVisibility.None)
            ps.PreviewFormEx.AutoScroll = False
            ps.ShowPrintStatusDialog = False
            ps.ShowMarginsWarning = False
            ps.PageSettings.PaperKind = DXPaperKind.Letter

            ps.PreviewFormEx.PrintControl.ShowPageMargins = False

            ' Landscape Letter with narrow side margins gives the nine visible columns more width
            ' on the page.
            link1.Landscape = True
            link1.Margins.Top = 75
            link1.Margins.Left = 50
            link1.Margins.Right = 10
            link1.PrintingSystem = ps
            ' The document is built from the grid as it is at this point, after the best fit, and
            ' the preview shows that copy.
            link1.CreateDocument()

            link1.ShowPreview()

            view.RestoreLayoutFromStream(saveStream)
            saveStream.Seek(0, SeekOrigin.Begin)

        Catch ex As Exception

            If ControlUseAtMain = UseAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds and runs the audit query from the filter controls. The workflow part always exists,
    ''' and every other part is either empty or starts with " AND", so the parts can simply be
    ''' joined. The grid is then rebuilt from the result with key columns hidden, a fixed column
    ''' order, captions and saved widths.
    ''' </summary>
    Private Sub cmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdView.Click
        Dim wdf As DevExpress.Utils.WaitDialogForm
        Dim index As Int16
        Dim strAccessLevel As String
        Dim strWFNames As String
        Dim strDocuments As String
        Dim strTriggerBy As String
        Dim strParticipants As String
        Dim strManagers As String
        Dim strWatchers As String
        Dim strStatus As String
        Dim strDocFilter As String
        Dim strDates As String
        Dim strBasicSQL As String
        Dim strDVTitle As String
        Try
            ' A from date later than the to date is rejected, and both pickers reset to today so
            ' the next click runs a valid one-day range.
            If chkFrom.Checked = True AndAlso dtpTrailFrom.DateTime > dtpTrailto.DateTime Then
                strDVTitle = ""
                If ControlUseAtMain = UseAt.client Then
                    strDVTitle = strDVTitleClient
                ElseIf ControlUseAtMain = UseAt.server Then
                    strDVTitle = strDVTitleServer
                End If
                DevExpress.XtraEditors.XtraMessageBox.Show(My.Resources.A201, strDVTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                dtpTrailto.DateTime = Date.Today
                dtpTrailFrom.DateTime = Date.Today
                Exit Sub
            End If
            wdf = New DevExpress.Utils.WaitDialogForm("", My.Resources.App_PleaseWait, New System.Drawing.Size(150, 50), Me)
            wdf.Show()
            'Prepare Workflow Condition
            strWFNames = ""
            strAccessLevel = ""
            ' Each checked workflow adds its name in quotes with single quotes doubled and a
            ' trailing comma. "Q1 Plan" and "Dept's Flow" give 'Q1 Plan','Dept''s Flow', and the
            ' last comma is cut off below.
            For index = 0 To chkCmbWF.Properties.Items.Count - 1
                If chkCmbWF.Properties.Items.Item(index).CheckState() = CheckState.Checked Then
                    strWFNames = strWFNames + "'" + chkCmbWF.Properties.Items.Item(index).ToString().Replace("'", "''") + "',"
                End If
            Next

            ' With no workflow checked there is no comma. The fallback LIKE '%%' matches every
            ' non-null WFNAME, so the WHERE clause still has a first condition for the AND parts
            ' to follow.
            If strWFNames.Contains(",") Then
                strWFNames = strWFNames.Substring(0, strWFNames.Length - 1)
                strAccessLevel = " (WFIM.WFNAME IN(" + strWFNames + ")) "
            Else
                strWFNames = ""
                strAccessLevel = " (WFIM.WFNAME LIKE '%" + strWFNames + "%') "
            End If

            'Prepare Trigger Interval condition
            strTriggerBy = ""
            ' Index 0 adds no trigger condition. Indexes 1, 2 and 3 map to TRIGGERTYPE 1, 2 and 3,
            ' and index 4 maps to TRIGGERTYPE 4.
            If cmbInitiateType.SelectedIndex = 1 Then
                strTriggerBy = " AND (WFIM.TRIGGERTYPE =1) "
            ElseIf cmbInitiateType.SelectedIndex = 2 Then
                strTriggerBy = " AND (WFIM.TRIGGERTYPE =2) "
            ElseIf cmbInitiateType.SelectedIndex = 3 Then
                strTriggerBy = " AND (WFIM.TRIGGERTYPE =3) "
            ElseIf cmbInitiateType.SelectedIndex = 4 Then
                strTriggerBy = " AND (WFIM.TRIGGERTYPE =4) "
            End If

            'Prepare Trigger by condition
            strDocuments = ""
            strWFNames = ""
            ' Initiator items become LIKE '%text%' tests on TRIGGEREDBY, joined by OR. "[" is
            ' written as "[[]" so that SQL Server's LIKE reads it as a literal bracket, and single
            ' quotes are doubled.
            For index = 0 To chkCmbInitiator.Properties.Items.Count - 1
                If chkCmbInitiator.Properties.Items.Item(index).CheckState() = CheckState.Checked Then

                    strWFNames += " WFIM.TRIGGEREDBY LIKE '%" + chkCmbInitiator.Properties.Items.Item(index).ToString.Replace("[", "[[]").Replace("'", "''") + "%' OR"
                End If

            Next

            ' Each test ends in " OR", and cutting two characters removes only the last one. Two
            ' items give " X LIKE '%a%' OR X LIKE '%b%' ", which is wrapped in AND ( ). With
            ' nothing checked the part stays empty.
            If strWFNames.EndsWith("OR") Then
                strWFNames = strWFNames.Substring(0, strWFNames.Length - 2)
                strDocuments = " AND (" + strWFNames + ") "
            End If

            'Prepare Participant list condition
            strManagers = ""
            strWFNames = ""
            ' Checked participants are matched as substrings of WFID.PARTICIPANTLIST, so a name
            ' also matches any longer entry that contains it. This part is held in strManagers,
            ' and it is appended to the WHERE clause like the others.
            For index = 0 To chkCmbParticipant.Properties.Items.Count - 1
                If chkCmbParticipant.Properties.Items.Item(index).CheckState() = CheckState.Checked Then

                    strWFNames += " WFID.PARTICIPANTLIST LIKE '%" + chkCmbParticipant.Properties.Items.Item(index).ToString().Replace("'", "''") + "%' OR"
                End If
            Next

            If strWFNames.EndsWith("OR") Then
                strWFNames = strWFNames.Substring(0, strWFNames.Length - 2)
                strManagers = " AND (" + strWFNames + ") "
            End If

            'Prepare Manager list condition
            strParticipants = ""
            strWFNames = ""
            ' Checked managers are matched as substrings of WFIM.MANAGERS, and this part is held
            ' in strParticipants.
            For index = 0 To chkCmbManager.Properties.Items.Count - 1
                If chkCmbManager.Properties.Items.Item(index).CheckState() = CheckState.Checked Then

                    strWFNames += " WFIM.MANAGERS LIKE '%" + chkCmbManager.Properties.Items.Item(index).ToString().Replace("'", "''") + "%' OR"
                End If

            Next

            If strWFNames.EndsWith("OR") Then
                strWFNames = strWFNames.Substring(0, strWFNames.Length - 2)
                strParticipants = " AND (" + strWFNames + ") "
            End If

            'Prepare Watcher list condition
            strWatchers = ""
            strWFNames = ""
            ' Checked watchers are matched as substrings of WFIM.WATCHERS in the same OR form.
            For index = 0 To chkCmbWatcher.Properties.Items.Count - 1
                If chkCmbWatcher.Properties.Items.Item(index).CheckState() = CheckState.Checked Then

                    strWFNames += " WFIM.WATCHERS LIKE '%" + chkCmbWatcher.Properties.Items.Item(index).ToString().Replace("'", "''") + "%' OR"
                End If
            Next

            If strWFNames.EndsWith("OR") Then
                strWFNames = strWFNames.Substring(0, strWFNames.Length - 2)
                strWatchers = " AND (" + strWFNames + ") "
            End If


            'Prepare Workflow Status condition
            strStatus = ""
            ' Index 1 keeps instances that are neither completed nor cancelled, 2 keeps completed
            ' ones and 3 keeps cancelled ones. Index 0, and any other index such as -1 for no
            ' selection, adds nothing.
            Select Case cmbStatus.SelectedIndex
                Case 0
                    strStatus = ""
                Case 1
                    strStatus = " AND (WFIM.COMPLETED=0 AND WFIM.CANCELLED=0) "
                Case 2
                    strStatus = " AND WFIM.COMPLETED=1 "
                Case 3
                    strStatus = " AND WFIM.CANCELLED=1 "
            End Select

            'Prepare Workflow Document name condition
            strDocFilter = ""
            ' Keeps instances whose text returned by DBO.WF_GETDOCPATHLIST for WFIM.DOCIDS
            ' contains the chosen vault id.
            If strFileId <> "" Then
                strDocFilter = " AND DBO.WF_GETDOCPATHLIST(WFIM.DOCIDS) LIKE '%" + strFileId.Replace("'", "''") + "%' "
            End If


            'Prepare Date range condition
            strDates = ""
            ' The range is applied only when both dates have a value. Clearing chkFrom sets them
            ' to Nothing. The range runs from midnight of the from date to 23:59:59 of the to
            ' date, with dates written as yyyy-MM-ddThh:mm:ss.
            If ((dtpTrailFrom.EditValue = Nothing) Or (dtpTrailto.EditValue = Nothing)) = False Then
                ' InvariantCulture keeps the digits and the calendar the same whatever the user's
                ' regional settings are.
                strDates = " AND (WFIM.INITIATEDATE BETWEEN '" + dtpTrailFrom.DateTime.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) + "T00:00:00' AND '" + dtpTrailto.DateTime.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) + "T23:59:59')"
            End If

            'Prepare Basic
            strBasicSQL = "SELECT WFIM.INSTANCEID,WFID.PROCESSID,WFNAME + ' [' + CONVERT(VARCHAR,INITIATEDATE,100) + ']' WFNAME,REPLACE (WFIM.DOCNAMES,N'♠',',') DOCNAMES,WFID.STEPNAME, WFUA.TRANSITIONNAME,WFUA.ACTIONBY,WFUA.ACTIONDATE, WFID.ASSIGNEDDATE,WFUA.COMMENTS,WFID.DAYSTAKEN " & _
            " FROM WFINSTANCEMASTER_LOG WFIM LEFT OUTER JOIN WFINSTANCEDDETAILS_LOG WFID ON WFIM.INSTANCEID=WFID.INSTANCEID " & _
            " LEFT OUTER JOIN WFUSERACTIONS_LOG WFUA ON WFUA.PROCESSID=WFID.PROCESSID"
            ' Left joins keep instances that have no detail rows or no user-action rows, and those
            ' rows show empty step and action columns. WFNAME carries the initiation date in
            ' brackets, so one workflow started twice shows as two distinct names. DOCNAMES has
            ' its stored separator character replaced by commas.
            strMoreDetails = " WHERE " + strAccessLevel + strTriggerBy + strStatus + strDocuments + strManagers + strParticipants + strWatchers + strDates + strDocFilter + " ORDER BY WFIM.INITIATEDATE "
            Dim strSQL As String = strBasicSQL + strMoreDetails
            Dim dtHistory As DataTable
            dtHistory = objDB.cmdDataTable(strSQL)
            ' The table name matches the DataMember that SimpleButton1_Click binds the report to.
            dtHistory.TableName = "History"
            gdEvents.DataSource = dtHistory
            ' PopulateColumns rebuilds the columns from the table on every run, so every column
            ' setting after it is applied again each time.
            gvEvents.PopulateColumns()
            ' The key columns stay in the table even when hidden, because gvEvents_CellMerge reads
            ' them to decide merging.
            gvEvents.Columns("INSTANCEID").Visible = False
            gvEvents.Columns("PROCESSID").Visible = False
            ' "g" shows each date as the current culture's short date with short time.
            gvEvents.Columns("ASSIGNEDDATE").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
            gvEvents.Columns("ASSIGNEDDATE").DisplayFormat.FormatString = "g"
            gvEvents.Columns("ACTIONDATE").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
            gvEvents.Columns("ACTIONDATE").DisplayFormat.FormatString = "g"
            gvEvents.Columns("WFNAME").AppearanceCell.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
            gvEvents.Columns("WFNAME").AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
            gvEvents.Columns("DOCNAMES").AppearanceCell.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
            gvEvents.Columns("DOCNAMES").AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
            gvEvents.Columns("DAYSTAKEN").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            gvEvents.Columns("DAYSTAKEN").AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            gvEvents.Columns("WFNAME").Caption = My.Resources.WFCap_WF
            gvEvents.Columns("DOCNAMES").Caption = My.Resources.WFCap_WFDocs
            gvEvents.Columns("STEPNAME").Caption = My.Resources.WFCap_Step
            gvEvents.Columns("TRANSITIONNAME").Caption = My.Resources.WFCap_Action
            gvEvents.Columns("ACTIONBY").Caption = My.Resources.WFCap_User
            gvEvents.Columns("ACTIONDATE").Caption = My.Resources.WFCap_ActionDt
            gvEvents.Columns("ASSIGNEDDATE").Caption = My.Resources.WFCap_StartDt
            gvEvents.Columns("DAYSTAKEN").Caption = My.Resources.WFCap_Days
            gvEvents.Columns("COMMENTS").Caption = My.Resources.WFCap_Comments
            btnShowMore.Enabled = True
            gvEvents.Columns("WFNAME").VisibleIndex = 0
            gvEvents.Columns("DOCNAMES").VisibleIndex = 1
            gvEvents.Columns("STEPNAME").VisibleIndex = 2
            gvEvents.Columns("TRANSITIONNAME").VisibleIndex = 3
            gvEvents.Columns("ACTIONDATE").VisibleIndex = 4
            gvEvents.Columns("ACTIONBY").VisibleIndex = 5
            gvEvents.Columns("COMMENTS").VisibleIndex = 6
            gvEvents.Columns("ASSIGNEDDATE").VisibleIndex = 7
            gvEvents.Columns("DAYSTAKEN").VisibleIndex = 8
            ' Saved widths are nine comma-separated numbers in the order
            ' gvEvents_ColumnWidthChanged writes them. The defaults below correspond to
            ' "140,150,100,100,110,82,143,110,50".
            Dim strWidths As String = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.WFAuditLogColumnWidths)

            If strWidths Is Nothing OrElse strWidths = "" Then
                gvEvents.Columns("WFNAME").Width = 140
                gvEvents.Columns("DOCNAMES").Width = 150
                gvEvents.Columns("STEPNAME").Width = 100
                gvEvents.Columns("TRANSITIONNAME").Width = 100
                gvEvents.Columns("ACTIONDATE").Width = 110
                gvEvents.Columns("ACTIONBY").Width = 82
                gvEvents.Columns("COMMENTS").Width = 143
                gvEvents.Columns("ASSIGNEDDATE").Width = 110
                gvEvents.Columns("DAYSTAKEN").Width = 50
            Else
                ' A missing or non-numeric part makes CInt throw. The catch logs it, and the
                ' columns not yet set keep the widths PopulateColumns gave them.
                Dim arrWidth = strWidths.ToString.Split(",")
                gvEvents.Columns("WFNAME").Width = CInt(arrWidth(0))
                gvEvents.Columns("DOCNAMES").Width = CInt(arrWidth(1))
                gvEvents.Columns("STEPNAME").Width = CInt(arrWidth(2))
                gvEvents.Columns("TRANSITIONNAME").Width = CInt(arrWidth(3))
                gvEvents.Columns("ACTIONDATE").Width = CInt(arrWidth(4))
                gvEvents.Columns("ACTIONBY").Width = CInt(arrWidth(5))
                gvEvents.Columns("COMMENTS").Width = CInt(arrWidth(6))
                gvEvents.Columns("ASSIGNEDDATE").Width = CInt(arrWidth(7))
                gvEvents.Columns("DAYSTAKEN").Width = CInt(arrWidth(8))
            End If
            ' Sorting and filtering are turned off for every column, and then turned back on for
            ' WFNAME alone.
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvEvents.Columns
                col.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
                col.OptionsFilter.AllowFilter = False
            Next
            gvEvents.Columns("WFNAME").OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.True
            gvEvents.Columns("WFNAME").OptionsFilter.AllowFilter = True
        Catch ex As Exception

            If ControlUseAtMain = UseAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        Finally
            ' wdf is still Nothing when the date check exits early, so it is tested before it is
            ' disposed.
            If Not wdf Is Nothing Then
                wdf.Dispose()
            End If
            arrParam = Nothing
            arrValue = Nothing
            ' Trims the process working set after each query, whether or not the query succeeded.
            Call OptimizeMemory()
        End Try
    End Sub

    ''' <summary>
    ''' The glyph button opens the vault picker, with the DVWorkspace origin at client and
    ''' DVReportServices at server. The close button clears the document filter.
    ''' </summary>
    Private Sub txtDocsLocation_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtDocsLocation.ButtonClick
        Try
            If e.Button.Kind = ButtonPredefines.Glyph Then
                If ControlUseAtMain = UseAt.client Then
                    objopenvault = New OpenVault.frmOpenvault(strUserId, "QSEARCH", "", False, "*.msg", "DV", False, frmOpenvault.OpenVaultCallFrom.DVWorkspace)
                ElseIf ControlUseAtMain = UseAt.server Then
                    objopenvault = New OpenVault.frmOpenvault(strUserId, "QSEARCH", "", False, "*.msg", "DV", False, frmOpenvault.OpenVaultCallFrom.DVReportServices)
                End If


                objopenvault.DefaultLocation = openVaultMainNodeName
                If objopenvault.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' A first id of "DV" is mapped to the root name with an empty id, so no
                    ' document filter is added.
                    If objopenvault.arrIDPath(0) = "DV" Then
                        strfilename = openVaultMainNodeName
                        strFileId = ""
                        txtDocsLocation.Text = openVaultMainNodeName
                    Else
                        strfilename = objopenvault.arrNamePath(0)
                        strFileId = objopenvault.arrIDPath(0)
                        txtDocsLocation.Text = strfilename
                    End If
                End If
                objopenvault.Dispose()
            ElseIf e.Button.Kind = ButtonPredefines.Close Then
                txtDocsLocation.Text = ""
                strFileId = ""

            End If
        Catch ex As Exception

            If ControlUseAtMain = UseAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Attached in both constructors to the initiator, manager, watcher and participant lists. When
    ''' GetPopupListBox returns Nothing, the handler does nothing.
    ''' </summary>
    Private Sub chkCmbInitiator_Popup(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The open list draws its items through listBox_DrawItem; removed first so a list
            ' opened again does not get it twice.
            Dim listBox As DevExpress.XtraEditors.CheckedListBoxControl = GetPopupListBox(sender)
            If listBox Is Nothing Then Return
            RemoveHandler listBox.DrawItem, AddressOf listBox_DrawItem
            AddHandler listBox.DrawItem, AddressOf listBox_DrawItem
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Changes only the text color, so the rest of the drawing stays default. An item whose string
    ''' form ends in "0" is drawn red.
    ''' </summary>
    Private Sub listBox_DrawItem(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.ListBoxDrawItemEventArgs)
        Try
            If e.Item.ToString.EndsWith("0") = True Then
                e.Appearance.ForeColor = Color.Red
            End If
        Catch ex As Exception

            If ControlUseAtMain = UseAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the workflow list and the four user-style lists. An empty-string EditValue is
    ''' replaced with Nothing, so the editor holds a null value and shows its NullText prompt.
    ''' </summary>
    Private Sub chkCmbWF_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCmbWF.EditValueChanged, chkCmbInitiator.EditValueChanged, chkCmbManager.EditValueChanged, chkCmbWatcher.EditValueChanged, chkCmbParticipant.EditValueChanged
        Try
            Dim chkEdit As DevExpress.XtraEditors.CheckedComboBoxEdit
            chkEdit = DirectCast(sender, DevExpress.XtraEditors.CheckedComboBoxEdit)

            If chkEdit.EditValue = "" Then
                chkEdit.EditValue = Nothing
            End If

        Catch ex As Exception

            If ControlUseAtMain = UseAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Refills the initiator list for the chosen trigger type. Type 1 lists all users, with
    ''' USERNAME aliased as TRIGGEREDBY for display and USERID joined with DELFLAG as value. Types 2
    ''' to 4 list the distinct TRIGGEREDBY values already logged for that type, using the same text
    ''' for display and value.
    ''' </summary>
    Private Sub cmbInitiateType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInitiateType.SelectedIndexChanged
        Dim dtTrigerBy As DataTable
        Try
            ' Clearing first drops items checked under the previous type, so cmdView_Click does
            ' not filter by them.
            chkCmbInitiator.Properties.Items.Clear()
            Select Case cmbInitiateType.SelectedIndex
                Case 0
                    ' Index 0 assigns no table, so dtTrigerBy stays Nothing and the hidden list
                    ' ends up unbound.
                    lblInitiator.Visible = False
                    chkCmbInitiator.Visible = False

                Case 1
                    lblInitiator.Visible = True
                    chkCmbInitiator.Visible = True

                    dtTrigerBy = objDB.cmdDataTable("SELECT USERNAME TRIGGEREDBY,USERID+DELFLAG DELFLAG  FROM USERMASTER ORDER BY USERNAME")
                    chkCmbInitiator.Properties.NullText = My.Resources.WF_InitiatorNulltext
                    lblInitiator.Text = My.Resources.WFCap_Initiators + ":"

                Case 2
                    lblInitiator.Visible = True
                    chkCmbInitiator.Visible = True
                    dtTrigerBy = objDB.cmdDataTable("SELECT DISTINCT TRIGGEREDBY DELFLAG,TRIGGEREDBY FROM WFINSTANCEMASTER_LOG WHERE TRIGGERTYPE=2")
                    chkCmbInitiator.Properties.NullText = My.Resources.WF_FolderNulltext
                    lblInitiator.Text = My.Resources.WF_Folder

                Case 3
                    lblInitiator.Visible = True
                    chkCmbInitiator.Visible = True
                    dtTrigerBy = objDB.cmdDataTable("SELECT DISTINCT TRIGGEREDBY DELFLAG,TRIGGEREDBY FROM WFINSTANCEMASTER_LOG WHERE TRIGGERTYPE=3")
                    chkCmbInitiator.Properties.NullText = My.Resources.WF_ProfileNulltext
                    lblInitiator.Text = My.Resources.WF_Profile

                Case 4
                    lblInitiator.Visible = True
                    chkCmbInitiator.Visible = True
                    dtTrigerBy = objDB.cmdDataTable("SELECT DISTINCT TRIGGEREDBY DELFLAG,TRIGGEREDBY FROM WFINSTANCEMASTER_LOG WHERE TRIGGERTYPE=4")
                    chkCmbInitiator.Properties.NullText = My.Resources.WF_APINulltext
                    lblInitiator.Text = My.Resources.WF_APIUser

            End Select
            chkCmbInitiator.Properties.DataSource = dtTrigerBy
            chkCmbInitiator.Properties.DisplayMember = "TRIGGEREDBY"
            chkCmbInitiator.Properties.ValueMember = "DELFLAG"
        Catch ex As Exception

            If ControlUseAtMain = UseAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Builds an rptWFHistory over the grid's current table, binding labels to columns by name.
    ''' GroupHeader4 to GroupHeader1 group on WFNAME, INSTANCEID, PROCESSID and uPROCESSID. Before
    ''' the first View the data source is Nothing, and the exception that follows is caught and
    ''' logged.
    ''' </summary>
    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        Try
            Dim report As New rptWFHistory()
            Dim dtHistory As DataTable = gdEvents.DataSource
            dtHistory.TableName = "History"
            report.DataSource = dtHistory
            report.DataMember = "History"

            report.XrLabel1.DataBindings.Add("Text", dtHistory, "WFNAME")
            report.XrLabel2.DataBindings.Add("Text", dtHistory, "INITIATEDATE")
            report.XrLabel3.DataBindings.Add("Text", dtHistory, "STEPNAME")
            report.XrLabel7.DataBindings.Add("Text", dtHistory, "STEPINSTRUCTIONS")
            report.XrLabel8.DataBindings.Add("Text", dtHistory, "PARTICIPANTLIST")
            report.XrLabel9.DataBindings.Add("Text", dtHistory, "PROCESSID")
            report.XrLabel10.DataBindings.Add("Text", dtHistory, "UPROCESSID")
            report.XrLabel4.DataBindings.Add("Text", dtHistory, "ACTIONBY")
            report.XrLabel5.DataBindings.Add("Text", dtHistory, "ACTIONDATE")
            report.XrLabel6.DataBindings.Add("Text", dtHistory, "TRANSITIONNAME")

            report.GroupHeader4.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("WFNAME", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
            report.GroupHeader3.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("INSTANCEID", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
            report.GroupHeader2.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("PROCESSID", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})
            report.GroupHeader1.GroupFields.AddRange(New DevExpress.XtraReports.UI.GroupField() {New DevExpress.XtraReports.UI.GroupField("uPROCESSID", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending)})

        Catch ex As Exception

            If ControlUseAtMain = UseAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens the detail form with the last query's filter text. Before the first View,
    ''' strMoreDetails is Nothing, which VB compares as equal to "", so nothing opens.
    ''' </summary>
    Private Sub btnShowMore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowMore.Click
        Try
            If strMoreDetails <> "" Then
                Dim frm As New frmMoreAuditLogDetails(strMoreDetails)
                frm.ShowDialog()
                frm.Dispose()

            End If
        Catch ex As Exception

            If ControlUseAtMain = UseAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub


#Region "Memory Optimization"
    ''' <summary>
    ''' Win32 import from kernel32. Passing -1 for both sizes asks Windows to trim the process
    ''' working set as far as it can.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("kernel32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Private Shared Function SetProcessWorkingSetSize(ByVal procHandle As IntPtr, ByVal min As IntPtr, ByVal max As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Called from the Finally block of cmdView_Click. A failure is only logged and is never raised
    ''' to the caller.
    ''' </summary>
    Public Sub OptimizeMemory()
        Try
            SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, New IntPtr(-1), New IntPtr(-1))
        Catch ex As Exception

            If ControlUseAtMain = UseAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Decides which adjacent grid cells merge. WFNAME and DOCNAMES merge when both rows share an
    ''' INSTANCEID and have equal text. STEPNAME, TRANSITIONNAME and DAYSTAKEN also need the same
    ''' PROCESSID, and every other column is never merged.
    ''' </summary>
    Private Sub gvEvents_CellMerge(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CellMergeEventArgs) Handles gvEvents.CellMerge
        Try
            Dim View As GridView = TryCast(sender, GridView)
            ' A Nothing first value returns without setting Handled, which leaves the grid's own
            ' merge decision in place.
            If e.CellValue1 Is Nothing Then
                Return
            End If
            If View.GetRowCellValue(e.RowHandle1, "INSTANCEID") = View.GetRowCellValue(e.RowHandle2, "INSTANCEID") And e.CellValue1.ToString() = e.CellValue2.ToString() Then
                If e.Column Is View.Columns("WFNAME") Or e.Column Is View.Columns("DOCNAMES") Then
                    e.Merge = True
                    e.Handled = True
                ElseIf e.Column Is View.Columns("STEPNAME") Or e.Column Is View.Columns("TRANSITIONNAME") Or e.Column Is View.Columns("DAYSTAKEN") Then
                    ' Two rows of one instance with step "Review" in processes 11 and 12 merge
                    ' their WFNAME cells but not their STEPNAME cells, because the process ids
                    ' differ.
                    If View.GetRowCellValue(e.RowHandle1, "PROCESSID") = View.GetRowCellValue(e.RowHandle2, "PROCESSID") And e.CellValue1.ToString() = e.CellValue2.ToString() Then
                        e.Merge = True
                        e.Handled = True
                    Else
                        e.Merge = False
                        e.Handled = True
                    End If

                Else
                    e.Merge = False
                    e.Handled = True
                End If
            Else
                e.Merge = False
                e.Handled = True
            End If
        Catch ex As Exception

            If ControlUseAtMain = UseAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Any resize rewrites all nine widths in the order cmdView_Click reads them back, so widening
    ''' COMMENTS to 200 changes only the seventh number.
    ''' </summary>
    Private Sub gvEvents_ColumnWidthChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvEvents.ColumnWidthChanged
        Try
            Dim View As GridView = TryCast(sender, GridView)
            Dim strWidths As String
            strWidths = CStr(View.Columns("WFNAME").Width) & "," & CStr(View.Columns("DOCNAMES").Width) & "," & CStr(View.Columns("STEPNAME").Width) & "," & CStr(View.Columns("TRANSITIONNAME").Width) & "," & CStr(View.Columns("ACTIONDATE").Width) & "," & CStr(View.Columns("ACTIONBY").Width) & "," & CStr(View.Columns("COMMENTS").Width) & "," & CStr(View.Columns("ASSIGNEDDATE").Width) & "," & CStr(View.Columns("DAYSTAKEN").Width)
            objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.WFAuditLogColumnWidths, strWidths)
        Catch ex As Exception

            If ControlUseAtMain = UseAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Saves "width,height" for the constructors. A window smaller than their minimum is saved as
    ''' it is, but raised to the minimum the next time the form opens.
    ''' </summary>
    Private Sub frmWFAuditLog_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.WFAuditLogBounds, Me.Width & "," & Me.Height)
        Catch ex As Exception

            If ControlUseAtMain = UseAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub


End Class
