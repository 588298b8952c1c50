''' <summary>
''' Shows the workflow history that matches a criteria string as a two-level grid, where each
''' workflow instance row expands to its step rows. Both levels come from one call to
''' WF_GETWFHISTORY and are linked on INSTANCEID. The constructor restores the saved window size and
''' sets up the picture editors and a floating image list box, and Load fetches, shapes and binds
''' the data and configures both views. Window size on close and column widths on resize are saved
''' as comma-separated strings that the loading code reads back by position, so the save and load
''' orders must agree. Clicking a document icon cell fills the list box with that step's documents,
''' and most other grid events hide it.
''' </summary>
Public Class frmMoreAuditLogDetails
    ''' <summary>
    ''' Criteria passed to the constructor and sent unchanged as the CRITERIA parameter of
    ''' WF_GETWFHISTORY in Load. Nothing else reads it.
    ''' </summary>
    Dim strMainQuery As String
    ''' <summary>
    ''' A single check editor shared by the COMPLETED and CANCELLED master columns. Load sets it to
    ''' draw an image from imgWF for checked values instead of a standard box.
    ''' </summary>
    Public WithEvents chk As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
    ''' <summary>
    ''' Picture editor for the REFEREDDOCS detail column. The constructor adds it to the grid's
    ''' repository so Load can assign it as that column's ColumnEdit.
    ''' </summary>
    Private WithEvents btndocsRefered As New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
    ''' <summary>
    ''' Popup list created in code rather than in the designer. One instance serves both the
    ''' attached and the referred document popups, so the click that filled it last decides what it
    ''' shows.
    ''' </summary>
    Friend WithEvents lstbox As New DevExpress.XtraEditors.ImageListBoxControl
    ''' <summary>
    ''' Picture editor for the ATTACHEDDOCS detail column, registered and used the same way as the
    ''' referred-docs editor.
    ''' </summary>
    Private WithEvents btndocsAttached As New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
    ''' <summary>
    ''' Keys of the icons that GetIconIDX has added to imglstMain, in the order they were added. A
    ''' key's position in this list is returned as the image index.
    ''' </summary>
    Dim IconArrayMain As New ArrayList
    ''' <summary>
    ''' Restores the window size, registers the two picture editors and the list box, and keeps the
    ''' criteria for Load. No data is read until the form loads.
    ''' </summary>
    Public Sub New(ByVal strMainQuery As String)
        ' This call is required by the designer.
        InitializeComponent()
        ' The saved value has the form "width,height", as written by the FormClosed handler.
        Dim strAPPbounds As String 'To maintain Window bounds
        strAPPbounds = CType(objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.WFAuditReportBounds, Nothing), String)
        ' No saved value means there is no earlier session, so the 1090 by 656 default applies.
        If strAPPbounds Is Nothing OrElse strAPPbounds = "" Then
            Me.Width = 1090
            Me.Height = 656
        Else
            ' Only the first two fields are read, and both must convert to Integer.
            Dim bounds() As String = strAPPbounds.Split(",")
            'If less than minimum (Width=1090 and Height=656)
            If CType(bounds(0), Integer) < 1090 Or CType(bounds(1), Integer) < 656 Then
                ' If either dimension is below its minimum, both are reset. A saved "1000,700"
                ' gives 1090 by 656, not 1090 by 700, while a saved "1200,700" is applied
                ' unchanged in the Else branch.
                Me.Size = New System.Drawing.Size(1090, 656)
            Else
                Me.Size = New System.Drawing.Size(CType(bounds(0), Integer), CType(bounds(1), Integer))
            End If
        End If
        'To add items in GridDetails
        lstbox.Visible = False
        ' The editors must be in the grid's repository before Load assigns them as ColumnEdit of
        ' the icon columns.
        gdEvents.RepositoryItems.Add(btndocsRefered)
        ' A single space as NullText makes DBNull cells, which are the steps with no documents,
        ' render blank instead of showing any null text.
        btndocsRefered.NullText = " "

        gdEvents.RepositoryItems.Add(btndocsAttached)
        btndocsAttached.NullText = " "
        ' The list is 120 pixels wide. The click handlers place it 122 pixels left of the click
        ' point, so its right edge ends just left of the cursor.
        lstbox.Size = New System.Drawing.Size(120, 95)
        ' Shares imglstMain with GetIconIDX, so the ICON values built in the click handlers index
        ' into this image list.
        lstbox.ImageList = imglstMain
        ' Added to the form rather than to the grid, and kept hidden until a click handler fills
        ' it, moves it and brings it to the front.
        Me.Controls.Add(lstbox)

        ' Stored for Load, which runs after construction.
        Me.strMainQuery = strMainQuery
    End Sub

    Private Sub frmMoreAuditLogDetails_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Writes the size in the same "width,height" form that the constructor splits. A form
            ' closed at 1200 by 700 stores "1200,700".
            objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.WFAuditReportBounds, CStr(Me.Width) + "," + CStr(Me.Height))
        Catch ex As Exception
            ' Errors are logged to the client or the server log depending on ControlUseAtMain.
            ' With any other value the exception is dropped without a log entry. Every method
            ' below repeats this pattern.
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Does all the grid setup in one pass: fetch, rename and relate the two tables, add the icon
    ''' columns, bind, then caption, order, format and size the columns of both views. A failure at
    ''' any step is caught and logged, which leaves the grid configured only up to that step.
    ''' </summary>
    Private Sub frmMoreAuditLogDetails_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Text = GalbeRio.strDVTitleServer & " - " & My.Resources.WFAuditLogDetails
            Me.Icon = newImage
            Dim varName As New ArrayList
            Dim varValue As New ArrayList
            ' Parameter names and values are passed as parallel lists, so index 0 of each pairs
            ' CRITERIA with the constructor's criteria.
            varName.Add("CRITERIA")
            varValue.Add(strMainQuery)
            ' The procedure must return at least two result sets. The first is treated as
            ' instances and the second as their steps, and with fewer tables the Tables(1) access
            ' below throws and Load stops.
            Dim ds As DataSet = objDB.storeProcedureDataset("WF_GETWFHISTORY", varName, varValue, Nothing, Nothing, Nothing, Nothing)
            varName = Nothing
            varValue = Nothing
            ' Renaming lets the relation and the rest of Load refer to the tables by name instead
            ' of by position.
            ds.Tables(0).TableName = "WFINSTANCEMASTER"
            ds.Tables(1).TableName = "WFINSTANCEDETAILS"

            ' Links each instance to its steps on INSTANCEID. This relation is what makes
            ' gvInstanceDetails appear as the expandable child level, and it is relation index 0,
            ' the one the expand routines open. By default it also creates constraints, so adding
            ' it throws if INSTANCEID repeats in the master table or a step points to a missing
            ' instance.
            Dim rel As New System.Data.DataRelation("WorkflowRelation1", ds.Tables("WFINSTANCEMASTER").Columns("INSTANCEID"), ds.Tables("WFINSTANCEDETAILS").Columns("INSTANCEID"))
            ds.Relations.Add(rel)

            ' Computed column with one image per step: the available-docs icon when ATTACHDOCSID
            ' has a value, DBNull otherwise. The picture editor's blank NullText shows the DBNull
            ' case as an empty cell.
            ds.Tables("WFINSTANCEDETAILS").Columns.Add("ATTACHEDDOCS", Type.GetType("System.Object"))
            For Each drv As DataRow In ds.Tables("WFINSTANCEDETAILS").Rows
                ' Only a database NULL counts as no documents, so an empty-string ID still gets
                ' the icon.
                If Not drv("ATTACHDOCSID") Is DBNull.Value Then
                    drv("ATTACHEDDOCS") = imgWF.Images.Item(1) 'Icon to show available in Grid
                Else
                    drv("ATTACHEDDOCS") = System.DBNull.Value
                End If
            Next

            'Reffered docs
            ds.Tables("WFINSTANCEDETAILS").Columns.Add("REFEREDDOCS", Type.GetType("System.Object"))
            ' Same rule for referred documents, keyed on REFDOCSID.
            For Each drv As DataRow In ds.Tables("WFINSTANCEDETAILS").Rows
                If Not drv("REFDOCSID") Is DBNull.Value Then
                    drv("REFEREDDOCS") = imgWF.Images.Item(1) 'Icon to show available in Grid
                Else
                    drv("REFEREDDOCS") = System.DBNull.Value
                End If
            Next

            ' Only the master table is bound. The step rows reach the grid through the relation,
            ' not through a separate binding.
            Me.gdEvents.DataSource = ds.Tables("WFINSTANCEMASTER")
            ' PopulateColumns creates one column per table field, and the lookups by field name
            ' below depend on those columns.
            gvInstanceMater.PopulateColumns(ds.Tables("WFINSTANCEMASTER")) 'WFINSTANCEMASTER
            Me.gdEvents.MainView = Me.gvInstanceMater
            ' The detail view is populated directly from the details table, so its columns exist
            ' to be captioned, hidden and ordered before any row is expanded. This includes the
            ' two computed icon columns.
            Me.gvInstanceDetails.PopulateColumns(ds.Tables("WFINSTANCEDETAILS"))   'WFINSTANCEDETAILS

            'To set visibility and Caption for WFINSTANCEMASTER
            Me.gvInstanceMater.Columns.Item("INSTANCEID").Visible = False
            Me.gvInstanceMater.Columns.Item("WFNAME").Caption = My.Resources.WFCap_WF
            Me.gvInstanceMater.Columns.Item("INITIATEDATE").Caption = My.Resources.WFCap_InitiateDt
            Me.gvInstanceMater.Columns.Item("DOCNAMES").Caption = My.Resources.WFCap_WFDocs
            Me.gvInstanceMater.Columns.Item("MANAGERS").Caption = My.Resources.WFCap_Managers
            Me.gvInstanceMater.Columns.Item("WATCHERS").Caption = My.Resources.WFCap_Watchers
            Me.gvInstanceMater.Columns.Item("TRIGGEREDBY").Caption = My.Resources.WFCap_InitiateBy
            Me.gvInstanceMater.Columns.Item("COMPLETED").Caption = My.Resources.WFCap_Completed
            Me.gvInstanceMater.Columns.Item("COMPLETEDDATE").Caption = My.Resources.WFCap_CompletedDt
            Me.gvInstanceMater.Columns.Item("COMPLETEDBY").Caption = My.Resources.WFCap_CompletedBy
            Me.gvInstanceMater.Columns.Item("CANCELLED").Caption = My.Resources.WFCap_Canceled
            Me.gvInstanceMater.Columns.Item("CANCELLEDDATE").Caption = My.Resources.WFCap_Canceleddt
            Me.gvInstanceMater.Columns.Item("CANCELLEDBY").Caption = My.Resources.WFCap_Canceledby

            'WFINSTANCEMASTER Column Width adjustment from Store Column Width
            Dim strMasterWidth As String = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.WFSummaryHistoryMater, Nothing)
            ' Master widths are stored as 12 comma-separated integers in the order written by
            ' gvInstanceMater_ColumnWidthChanged: WFNAME, INITIATEDATE, DOCNAMES, MANAGERS,
            ' WATCHERS, TRIGGEREDBY, COMPLETED, COMPLETEDDATE, COMPLETEDBY, CANCELLED,
            ' CANCELLEDDATE, CANCELLEDBY. With no stored value these defaults apply.
            If strMasterWidth Is Nothing OrElse strMasterWidth = "" Then
                Me.gvInstanceMater.Columns.Item("WFNAME").Width = 100
                Me.gvInstanceMater.Columns.Item("INITIATEDATE").Width = 100
                Me.gvInstanceMater.Columns.Item("DOCNAMES").Width = 120
                Me.gvInstanceMater.Columns.Item("MANAGERS").Width = 120
                Me.gvInstanceMater.Columns.Item("WATCHERS").Width = 125
                Me.gvInstanceMater.Columns.Item("TRIGGEREDBY").Width = 100
                Me.gvInstanceMater.Columns.Item("COMPLETED").Width = 75
                Me.gvInstanceMater.Columns.Item("COMPLETEDDATE").Width = 100
                Me.gvInstanceMater.Columns.Item("COMPLETEDBY").Width = 75
                Me.gvInstanceMater.Columns.Item("CANCELLED").Width = 75
                Me.gvInstanceMater.Columns.Item("CANCELLEDDATE").Width = 100
                Me.gvInstanceMater.Columns.Item("CANCELLEDBY").Width = 75
            Else
                ' Fields are matched to columns by position only. A stored
                ' "100,100,120,120,125,100,75,100,75,75,100,75" gives field 0 to WFNAME and field
                ' 11 to CANCELLEDBY, and a string with fewer than 12 fields makes the indexing
                ' throw.
                Dim masterBounds() As String = strMasterWidth.Split(",")
                Me.gvInstanceMater.Columns.Item("WFNAME").Width = CType(masterBounds(0), Integer)
                Me.gvInstanceMater.Columns.Item("INITIATEDATE").Width = CType(masterBounds(1), Integer)
                Me.gvInstanceMater.Columns.Item("DOCNAMES").Width = CType(masterBounds(2), Integer)
                Me.gvInstanceMater.Columns.Item("MANAGERS").Width = CType(masterBounds(3), Integer)
                Me.gvInstanceMater.Columns.Item("WATCHERS").Width = CType(masterBounds(4), Integer)
                Me.gvInstanceMater.Columns.Item("TRIGGEREDBY").Width = CType(masterBounds(5), Integer)
                Me.gvInstanceMater.Columns.Item("COMPLETED").Width = CType(masterBounds(6), Integer)
                Me.gvInstanceMater.Columns.Item("COMPLETEDDATE").Width = CType(masterBounds(7), Integer)
                Me.gvInstanceMater.Columns.Item("COMPLETEDBY").Width = CType(masterBounds(8), Integer)
                Me.gvInstanceMater.Columns.Item("CANCELLED").Width = CType(masterBounds(9), Integer)
                Me.gvInstanceMater.Columns.Item("CANCELLEDDATE").Width = CType(masterBounds(10), Integer)
                Me.gvInstanceMater.Columns.Item("CANCELLEDBY").Width = CType(masterBounds(11), Integer)
            End If

            ' Format "g" shows the short date followed by the short time in the current culture's
            ' patterns. The same format is used for all three master dates.
            Me.gvInstanceMater.Columns.Item("INITIATEDATE").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
            Me.gvInstanceMater.Columns.Item("INITIATEDATE").DisplayFormat.FormatString = "g"
            Me.gvInstanceMater.Columns.Item("COMPLETEDDATE").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
            Me.gvInstanceMater.Columns.Item("COMPLETEDDATE").DisplayFormat.FormatString = "g"
            Me.gvInstanceMater.Columns.Item("CANCELLEDDATE").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
            Me.gvInstanceMater.Columns.Item("CANCELLEDDATE").DisplayFormat.FormatString = "g"

            'To set visibility and Caption for WFINSTANCEDETAILS
            Me.gvInstanceDetails.Columns.Item("ATTACHEDDOCS").ColumnEdit = btndocsAttached
            ' The icon columns get the picture editors so that the stored Image values render as
            ' pictures rather than as text.
            Me.gvInstanceDetails.Columns.Item("REFEREDDOCS").ColumnEdit = btndocsRefered
            ' The ID columns and the separator-joined name columns stay in the data because the
            ' click handlers read them, but they are hidden from view. DAYSTAKEN is hidden as
            ' well.
            Me.gvInstanceDetails.Columns.Item("PROCESSID").Visible = False
            Me.gvInstanceDetails.Columns.Item("INSTANCEID").Visible = False
            Me.gvInstanceDetails.Columns.Item("ATTACHDOCSID").Visible = False
            Me.gvInstanceDetails.Columns.Item("ATTACHDOCSNAME_SEP").Visible = False
            Me.gvInstanceDetails.Columns.Item("REFDOCSID").Visible = False
            Me.gvInstanceDetails.Columns.Item("REFDOCSNAME_SEP").Visible = False
            Me.gvInstanceDetails.Columns.Item("DAYSTAKEN").Visible = False

            Me.gvInstanceDetails.Columns.Item("STEPNAME").Caption = My.Resources.WFCap_Step
            Me.gvInstanceDetails.Columns.Item("ASSIGNEDDATE").Caption = My.Resources.WFCap_StartDt
            Me.gvInstanceDetails.Columns.Item("PARTICIPANTLIST").Caption = My.Resources.WFCap_Participants
            Me.gvInstanceDetails.Columns.Item("DELEGATION").Caption = My.Resources.WFCap_Delegation
            Me.gvInstanceDetails.Columns.Item("STEPINSTRUCTIONS").Caption = My.Resources.WFCap_Instructions
            Me.gvInstanceDetails.Columns.Item("REFDOCSNAME").Caption = My.Resources.WFCap_RefDoc
            Me.gvInstanceDetails.Columns.Item("FLAGNAME").Caption = My.Resources.WFCap_Flagname
            Me.gvInstanceDetails.Columns.Item("COPYLOCATION").Caption = My.Resources.WFCap_CopyTo
            Me.gvInstanceDetails.Columns.Item("MOVELOCATION").Caption = My.Resources.WFCap_MoveTo
            Me.gvInstanceDetails.Columns.Item("DOCNOTES").Caption = My.Resources.WFCap_DocNotes
            Me.gvInstanceDetails.Columns.Item("INDEXNAMES").Caption = My.Resources.WFCap_Index
            Me.gvInstanceDetails.Columns.Item("TRANSITIONNAME").Caption = My.Resources.WFCap_Action
            Me.gvInstanceDetails.Columns.Item("ACTIONBY").Caption = My.Resources.WFCap_ActionBy
            Me.gvInstanceDetails.Columns.Item("ACTIONDATE").Caption = My.Resources.WFCap_ActionDt
            Me.gvInstanceDetails.Columns.Item("COMMENTS").Caption = My.Resources.WFCap_Comments
            Me.gvInstanceDetails.Columns.Item("ATTACHDOCSNAME").Caption = My.Resources.WFCap_AttachDoc
            Me.gvInstanceDetails.Columns.Item("SECTIONNAME").Caption = My.Resources.WFCap_Section
            Me.gvInstanceDetails.Columns.Item("SECTEMPNAME").Caption = My.Resources.WFCap_Security
            Me.gvInstanceDetails.Columns.Item("LINKLOCATION").Caption = My.Resources.WFCap_ShortcutTo
            Me.gvInstanceDetails.Columns.Item("RELATETO").Caption = My.Resources.WFCap_Relate

            ' Visible indexes set the detail columns' left-to-right order. Each icon column sits
            ' right after its names column: ATTACHDOCSNAME then ATTACHEDDOCS, and REFDOCSNAME then
            ' REFEREDDOCS.
            Me.gvInstanceDetails.Columns.Item("STEPNAME").VisibleIndex = 1
            Me.gvInstanceDetails.Columns.Item("PARTICIPANTLIST").VisibleIndex = 2
            Me.gvInstanceDetails.Columns.Item("DELEGATION").VisibleIndex = 3
            Me.gvInstanceDetails.Columns.Item("STEPINSTRUCTIONS").VisibleIndex = 4
            Me.gvInstanceDetails.Columns.Item("ASSIGNEDDATE").VisibleIndex = 5
            Me.gvInstanceDetails.Columns.Item("ACTIONDATE").VisibleIndex = 6
            Me.gvInstanceDetails.Columns.Item("TRANSITIONNAME").VisibleIndex = 7
            Me.gvInstanceDetails.Columns.Item("ACTIONBY").VisibleIndex = 8
            Me.gvInstanceDetails.Columns.Item("COMMENTS").VisibleIndex = 9
            Me.gvInstanceDetails.Columns.Item("ATTACHDOCSNAME").VisibleIndex = 10
            Me.gvInstanceDetails.Columns.Item("ATTACHEDDOCS").VisibleIndex = 11
            Me.gvInstanceDetails.Columns.Item("REFDOCSNAME").VisibleIndex = 12
            Me.gvInstanceDetails.Columns.Item("REFEREDDOCS").VisibleIndex = 13
            Me.gvInstanceDetails.Columns.Item("FLAGNAME").VisibleIndex = 14
            Me.gvInstanceDetails.Columns.Item("SECTIONNAME").VisibleIndex = 15
            Me.gvInstanceDetails.Columns.Item("SECTEMPNAME").VisibleIndex = 16
            Me.gvInstanceDetails.Columns.Item("COPYLOCATION").VisibleIndex = 17
            Me.gvInstanceDetails.Columns.Item("MOVELOCATION").VisibleIndex = 18
            Me.gvInstanceDetails.Columns.Item("LINKLOCATION").VisibleIndex = 19
            Me.gvInstanceDetails.Columns.Item("RELATETO").VisibleIndex = 20
            Me.gvInstanceDetails.Columns.Item("DOCNOTES").VisibleIndex = 21
            Me.gvInstanceDetails.Columns.Item("INDEXNAMES").VisibleIndex = 22

            ' The icon columns get blank captions so their narrow headers show no text.
            Me.gvInstanceDetails.Columns.Item("ATTACHEDDOCS").Caption = " "
            Me.gvInstanceDetails.Columns.Item("REFEREDDOCS").Caption = " "

            Me.gvInstanceDetails.Columns.Item("ASSIGNEDDATE").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
            Me.gvInstanceDetails.Columns.Item("ASSIGNEDDATE").DisplayFormat.FormatString = "g"
            Me.gvInstanceDetails.Columns.Item("ACTIONDATE").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
            Me.gvInstanceDetails.Columns.Item("ACTIONDATE").DisplayFormat.FormatString = "g"

            'To set Column caption font as in SQL Report
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvInstanceMater.Columns
                ' Each header font is rebuilt from its current family, changing only size and
                ' style. Master headers become 8.25-point italic.
                col.AppearanceHeader.Font = New Font(col.AppearanceHeader.Font.FontFamily, 8.25, FontStyle.Italic)
            Next

            'To set Column caption font and align as in SQL Report
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvInstanceDetails.Columns
                ' Detail headers become 8.25-point bold, and detail cells are aligned to the top
                ' left.
                col.AppearanceHeader.Font = New Font(col.AppearanceHeader.Font.FontFamily, 8.25, FontStyle.Bold)
                col.AppearanceCell.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
                col.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
            Next

            ''To set Column Width from database
            Dim strDetailsWidth As String = objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.WFSummaryHistoryDetails, Nothing)
            ' Detail widths are stored as 22 comma-separated integers in the order written by
            ' gvInstanceDetails_ColumnWidthChanged. That order is the visible order set above,
            ' shifted by one: field 0 is STEPNAME (visible index 1) and field 21 is INDEXNAMES
            ' (visible index 22). With no stored value these defaults apply, including 20 pixels
            ' for each icon column.
            If strDetailsWidth Is Nothing OrElse strDetailsWidth = "" Then
                ''To set default Column Width
                Me.gvInstanceDetails.Columns.Item("STEPNAME").Width = 100
                Me.gvInstanceDetails.Columns.Item("PARTICIPANTLIST").Width = 140
                Me.gvInstanceDetails.Columns.Item("DELEGATION").Width = 140
                Me.gvInstanceDetails.Columns.Item("STEPINSTRUCTIONS").Width = 200
                Me.gvInstanceDetails.Columns.Item("ASSIGNEDDATE").Width = 100
                Me.gvInstanceDetails.Columns.Item("ACTIONDATE").Width = 100
                Me.gvInstanceDetails.Columns.Item("TRANSITIONNAME").Width = 75
                Me.gvInstanceDetails.Columns.Item("ACTIONBY").Width = 75
                Me.gvInstanceDetails.Columns.Item("COMMENTS").Width = 140
                Me.gvInstanceDetails.Columns.Item("ATTACHDOCSNAME").Width = 140
                Me.gvInstanceDetails.Columns.Item("ATTACHEDDOCS").Width = 20
                Me.gvInstanceDetails.Columns.Item("REFDOCSNAME").Width = 140
                Me.gvInstanceDetails.Columns.Item("REFEREDDOCS").Width = 20
                Me.gvInstanceDetails.Columns.Item("FLAGNAME").Width = 90
                Me.gvInstanceDetails.Columns.Item("COPYLOCATION").Width = 130
                Me.gvInstanceDetails.Columns.Item("MOVELOCATION").Width = 130
                Me.gvInstanceDetails.Columns.Item("DOCNOTES").Width = 130
                Me.gvInstanceDetails.Columns.Item("INDEXNAMES").Width = 130
                Me.gvInstanceDetails.Columns.Item("SECTIONNAME").Width = 90
                Me.gvInstanceDetails.Columns.Item("SECTEMPNAME").Width = 90
                Me.gvInstanceDetails.Columns.Item("LINKLOCATION").Width = 130
                Me.gvInstanceDetails.Columns.Item("RELATETO").Width = 130
            Else
                'To set Column Width from database
                Dim detailsBounds() As String = strDetailsWidth.ToString.Split(",")
                ' Widths are matched to columns by position. A new detail column must be added at
                ' the same index both here and in the string built by
                ' gvInstanceDetails_ColumnWidthChanged. Otherwise saved widths shift onto the
                ' wrong columns.
                Me.gvInstanceDetails.Columns.Item("STEPNAME").Width = CType(detailsBounds(0), Integer)
                Me.gvInstanceDetails.Columns.Item("PARTICIPANTLIST").Width = CType(detailsBounds(1), Integer)
                Me.gvInstanceDetails.Columns.Item("DELEGATION").Width = CType(detailsBounds(2), Integer)
                Me.gvInstanceDetails.Columns.Item("STEPINSTRUCTIONS").Width = CType(detailsBounds(3), Integer)
                Me.gvInstanceDetails.Columns.Item("ASSIGNEDDATE").Width = CType(detailsBounds(4), Integer)
                Me.gvInstanceDetails.Columns.Item("ACTIONDATE").Width = CType(detailsBounds(5), Integer)
                Me.gvInstanceDetails.Columns.Item("TRANSITIONNAME").Width = CType(detailsBounds(6), Integer)
                Me.gvInstanceDetails.Columns.Item("ACTIONBY").Width = CType(detailsBounds(7), Integer)
                Me.gvInstanceDetails.Columns.Item("COMMENTS").Width = CType(detailsBounds(8), Integer)
                Me.gvInstanceDetails.Columns.Item("ATTACHDOCSNAME").Width = CType(detailsBounds(9), Integer)
                Me.gvInstanceDetails.Columns.Item("ATTACHEDDOCS").Width = CType(detailsBounds(10), Integer)
                Me.gvInstanceDetails.Columns.Item("REFDOCSNAME").Width = CType(detailsBounds(11), Integer)
                Me.gvInstanceDetails.Columns.Item("REFEREDDOCS").Width = CType(detailsBounds(12), Integer)
                Me.gvInstanceDetails.Columns.Item("FLAGNAME").Width = CType(detailsBounds(13), Integer)
                Me.gvInstanceDetails.Columns.Item("SECTIONNAME").Width = CType(detailsBounds(14), Integer)
                Me.gvInstanceDetails.Columns.Item("SECTEMPNAME").Width = CType(detailsBounds(15), Integer)
                Me.gvInstanceDetails.Columns.Item("COPYLOCATION").Width = CType(detailsBounds(16), Integer)
                Me.gvInstanceDetails.Columns.Item("MOVELOCATION").Width = CType(detailsBounds(17), Integer)
                Me.gvInstanceDetails.Columns.Item("LINKLOCATION").Width = CType(detailsBounds(18), Integer)
                Me.gvInstanceDetails.Columns.Item("RELATETO").Width = CType(detailsBounds(19), Integer)
                Me.gvInstanceDetails.Columns.Item("DOCNOTES").Width = CType(detailsBounds(20), Integer)
                Me.gvInstanceDetails.Columns.Item("INDEXNAMES").Width = CType(detailsBounds(21), Integer)
            End If

            'Grid Details Column Alignment
            Me.gvInstanceDetails.Columns.Item("DAYSTAKEN").AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center

            ' Style14 draws checked values with the PictureChecked image instead of a box. Both
            ' completion flag columns share this one editor.
            chk.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Style14
            chk.PictureChecked = imgWF.Images.Item(0)
            Me.gvInstanceMater.Columns.Item("COMPLETED").ColumnEdit = chk 'to cell check box
            Me.gvInstanceMater.Columns.Item("CANCELLED").ColumnEdit = chk 'to cell check box
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Expands relation 0 of every row of the given view inside one update lock. Finally releases
    ''' the lock even if an expansion throws, so the view is not left locked. The loop is the same
    ''' as in the parameterless overload that the Expand All link uses.
    ''' </summary>
    Public Sub ViewExpandAll(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView)
        view.BeginUpdate()
        Try
            Dim i As Integer
            ' With RowCount - 1 as the upper bound, an empty view skips the loop entirely.
            For i = 0 To view.RowCount - 1
                view.SetMasterRowExpandedEx(i, 0, True)
            Next i
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        Finally
            view.EndUpdate()
        End Try
    End Sub
    ''' <summary>
    ''' Decides merging in the detail view for each pair of adjacent cells. Cells merge only when
    ''' both rows have the same PROCESSID and the same text, and never in the five per-action
    ''' columns. Two rows with one PROCESSID that both show STEPNAME "Review" merge their step
    ''' cells, but their ACTIONBY cells stay separate even when the same user acted.
    ''' </summary>
    Private Sub gvInstanceDetails_CellMerge(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CellMergeEventArgs) Handles gvInstanceDetails.CellMerge
        Try
            Dim view As DevExpress.XtraGrid.Views.Grid.GridView = TryCast(sender, DevExpress.XtraGrid.Views.Grid.GridView)
            ' Convert.ToString turns both DBNull and Nothing into an empty string, so two empty
            ' cells count as equal text.
            If view.GetRowCellValue(e.RowHandle1, "PROCESSID") = view.GetRowCellValue(e.RowHandle2, "PROCESSID") And Convert.ToString(e.CellValue1) = Convert.ToString(e.CellValue2) Then
                ' TRANSITIONNAME, ACTIONBY, COMMENTS, ACTIONDATE and ATTACHDOCSNAME describe each
                ' separate action, so repeated values in them are kept in separate cells.
                If e.Column Is view.Columns("TRANSITIONNAME") Or e.Column Is view.Columns("ACTIONBY") Or e.Column Is view.Columns("COMMENTS") Or e.Column Is view.Columns("ACTIONDATE") Or e.Column Is view.Columns("ATTACHDOCSNAME") Then
                    e.Merge = False
                    e.Handled = True
                Else
                    e.Merge = True
                    e.Handled = True 'This avoids the cell's areas being unmerged on a mouse button down event or when the ColumnView.CellMerge event is raised twice for a certain cell
                End If
            Else
                ' Setting Handled in every branch makes this decision final, so the grid does not
                ' fall back to its own equal-value merging.
                e.Merge = False
                e.Handled = True
            End If
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''To Maintain Grid Details Column Width after changed Column Width
    Private Sub gvInstanceDetails_ColumnWidthChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvInstanceDetails.ColumnWidthChanged

        Try
            Dim view As DevExpress.XtraGrid.Views.Grid.GridView = TryCast(sender, DevExpress.XtraGrid.Views.Grid.GridView)
            ' Rebuilds the full 22-value string from all detail columns whenever any one column is
            ' resized, so each saved string has every field that Load indexes, in Load's order.
            Dim strColumnWidth As String = view.Columns.Item("STEPNAME").Width & "," & view.Columns.Item("PARTICIPANTLIST").Width & "," & view.Columns.Item("DELEGATION").Width & "," & view.Columns.Item("STEPINSTRUCTIONS").Width & "," & view.Columns.Item("ASSIGNEDDATE").Width & "," & view.Columns.Item("ACTIONDATE").Width & "," & view.Columns.Item("TRANSITIONNAME").Width & "," & view.Columns.Item("ACTIONBY").Width & "," & view.Columns.Item("COMMENTS").Width & "," & view.Columns.Item("ATTACHDOCSNAME").Width & "," & view.Columns.Item("ATTACHEDDOCS").Width & "," & view.Columns.Item("REFDOCSNAME").Width & "," & view.Columns.Item("REFEREDDOCS").Width & "," & view.Columns.Item("FLAGNAME").Width & "," & view.Columns.Item("SECTIONNAME").Width & "," & view.Columns.Item("SECTEMPNAME").Width & "," & view.Columns.Item("COPYLOCATION").Width & "," & view.Columns.Item("MOVELOCATION").Width & "," & view.Columns.Item("LINKLOCATION").Width & "," & view.Columns.Item("RELATETO").Width & "," & view.Columns.Item("DOCNOTES").Width & "," & view.Columns.Item("INDEXNAMES").Width
            ' The string is saved immediately on each width change, not on close.
            objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.WFSummaryHistoryDetails, strColumnWidth)
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Moving focus to another column hides the popup list. The list stays at the spot where it was
    ''' opened, so it no longer sits beside the cell it belongs to.
    ''' </summary>
    Private Sub gvInstanceDetails_FocusedColumnChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedColumnChangedEventArgs) Handles gvInstanceDetails.FocusedColumnChanged
        Try
            lstbox.Visible = False
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Changing rows hides the list as well. Reopening it takes another click on an icon cell.
    ''' </summary>
    Private Sub gvInstanceDetails_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles gvInstanceDetails.FocusedRowChanged
        Try
            lstbox.Visible = False
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Horizontal scrolling changes LeftCoord and moves the cells away from the list's fixed
    ''' position, so the list is hidden.
    ''' </summary>
    Private Sub gvInstanceDetails_LeftCoordChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gvInstanceDetails.LeftCoordChanged
        Try
            lstbox.Visible = False
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Opens a document list only on a mouse-up over an icon cell of a data row. RowHandle &gt;= 0
    ''' excludes the special rows, which have negative handles.
    ''' </summary>
    Private Sub gvInstanceDetails_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gvInstanceDetails.MouseUp
        Try
            Dim view As DevExpress.XtraGrid.Views.Grid.GridView = TryCast(sender, DevExpress.XtraGrid.Views.Grid.GridView)
            Dim hitInfo As New DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
            ' Only the X and Y of the mouse arguments are used, to hit-test the point against the
            ' view's layout.
            hitInfo = view.CalcHitInfo(New System.Drawing.Point(DevExpress.Utils.DXMouseEventArgs.GetMouseArgs(e).X, DevExpress.Utils.DXMouseEventArgs.GetMouseArgs(e).Y))
            ''To open list box on click on cell
            If hitInfo.Column Is view.Columns.Item("ATTACHEDDOCS") And hitInfo.RowHandle >= 0 Then
                ' The click location is passed on as the anchor for placing the list.
                btndocsAttached_Click(view, hitInfo.RowHandle, e.Location)
            ElseIf hitInfo.Column Is view.Columns.Item("REFEREDDOCS") And hitInfo.RowHandle >= 0 Then
                btndocsRefered_Click(view, hitInfo.RowHandle, e.Location)
            End If
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Paints every cell of a merged block in the focused-row style when any row inside the block
    ''' has focus, not only the focused row's own cell. For a STEPNAME cell merged over two rows,
    ''' focusing the lower row highlights the whole merged cell.
    ''' </summary>
    Private Sub gvInstanceDetails_RowCellStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles gvInstanceDetails.RowCellStyle
        Try
            Dim view As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)
            Dim vi As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridViewInfo = view.GetViewInfo()
            ' A cell in the focused row itself is handled without looking at merging.
            If e.RowHandle = view.FocusedRowHandle Then
                ' Assign copies the view's current focused-row paint appearance over this cell's
                ' appearance.
                e.Appearance.Assign(vi.PaintAppearance.FocusedRow)
                Return
            End If
            Dim info As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridCellInfo = vi.GetGridCellInfo(e.RowHandle, e.Column)
            ' Cells that are not merged, or that have no current layout info, keep their normal
            ' appearance.
            If info Is Nothing OrElse Not info.IsMerged Then
                Return
            End If
            ' MergedCells lists the cell of each row in the block. One focused member is enough,
            ' so the loop stops at the first match.
            For Each mergedCellInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridCellInfo In info.MergedCell.MergedCells
                If mergedCellInfo.RowHandle = view.FocusedRowHandle Then
                    e.Appearance.Assign(vi.PaintAppearance.FocusedRow)
                    Exit For
                End If
            Next mergedCellInfo
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Toggles the shared list box. A click while the list is visible only hides it, and a click on
    ''' a step without attached documents also hides it. Otherwise it builds a NAME/ID/ICON table
    ''' from the step's IDs and names and shows the list below and to the left of the click point.
    ''' </summary>
    Private Sub btndocsAttached_Click(ByRef GVWF As DevExpress.XtraGrid.Views.Grid.GridView, ByVal ROWHNDL As Integer, ByVal LOCATION As System.Drawing.Point)
        Try
            If GVWF.GetRowCellValue(ROWHNDL, "ATTACHDOCSID") IsNot DBNull.Value Then
                If lstbox.Visible = False Then
                    Dim docstbl As New DataTable
                    Dim drw As DataRow
                    Dim imageIndexatt As Integer
                    ' IDs are split on commas and names on the separator character, then paired by
                    ' index. The loop runs over the names, so the ID list needs at least as many
                    ' entries.
                    Dim strids() As String = GVWF.GetFocusedRowCellValue("ATTACHDOCSID").ToString.Split(CChar(","))
                    Dim strnames() As String = GVWF.GetFocusedRowCellValue("ATTACHDOCSNAME_SEP").ToString.Split(CChar("♠"))
                    docstbl.Columns.Add("NAME")
                    docstbl.Columns.Add("ID")
                    docstbl.Columns.Add("ICON", Type.GetType("System.Object"))
                    Dim loopicons As Integer
                    For loopicons = 0 To strnames.Count - 1
                        drw = docstbl.NewRow
                        ' Only IDs that start with "FL" get a file-type icon from the extension of
                        ' their name. For "report.pdf", GetExtension gives ".pdf", which
                        ' GetIconIDX maps to a slot in imglstMain. Any other ID uses image 0.
                        If strids(loopicons).StartsWith("FL") Then
                            Dim ext As String = ""
                            ext = System.IO.Path.GetExtension(strnames(loopicons))
                            drw("ICON") = GetIconIDX(ext, 0, 0, False)
                        Else
                            drw("ICON") = 0
                        End If
                        drw("NAME") = strnames(loopicons)
                        drw("ID") = strids(loopicons)
                        docstbl.Rows.Add(drw)
                    Next
                    ' A fresh table is built on each opening and replaces the list's previous
                    ' DataSource.
                    docstbl.AcceptChanges()
                    lstbox.DataSource = docstbl
                    ' ImageIndexMember makes each entry's ICON value choose its picture from
                    ' imglstMain, while NAME is shown and ID is kept as the value.
                    lstbox.ImageIndexMember = "ICON"
                    lstbox.DisplayMember = "NAME"
                    lstbox.ValueMember = "ID"
                    ' The offsets put the 120-pixel list 2 pixels left of the click and 15 pixels
                    ' below it. A click at (400, 200) puts its top-left corner at (278, 215).
                    lstbox.Location = New System.Drawing.Point(LOCATION.X - 122, LOCATION.Y + 15)
                    lstbox.BringToFront()
                    lstbox.Visible = True
                Else
                    lstbox.Visible = False
                End If
            Else
                lstbox.Visible = False
            End If
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Same toggle and table build as the attached-documents handler, but reading REFDOCSID and
    ''' REFDOCSNAME_SEP. Both handlers fill the one shared list box.
    ''' </summary>
    Private Sub btndocsRefered_Click(ByRef GVWF As DevExpress.XtraGrid.Views.Grid.GridView, ByVal ROWHNDL As Integer, ByVal LOCATION As System.Drawing.Point)
        Try
            If GVWF.GetRowCellValue(ROWHNDL, "REFDOCSID") IsNot DBNull.Value Then
                If lstbox.Visible = False Then
                    Dim docstbl As New DataTable
                    Dim drw As DataRow
                    Dim imageIndexatt As Integer
                    Dim strids() As String = GVWF.GetFocusedRowCellValue("REFDOCSID").ToString.Split(CChar(","))
                    Dim strnames() As String = GVWF.GetFocusedRowCellValue("REFDOCSNAME_SEP").ToString.Split(CChar("♠"))
                    docstbl.Columns.Add("NAME")
                    docstbl.Columns.Add("ID")
                    docstbl.Columns.Add("ICON", Type.GetType("System.Object"))
                    Dim loopicons As Integer
                    For loopicons = 0 To strnames.Count - 1
                        drw = docstbl.NewRow
                        If strids(loopicons).StartsWith("FL") Then
                            Dim ext As String = ""
                            ext = System.IO.Path.GetExtension(strnames(loopicons))
                            drw("ICON") = GetIconIDX(ext, 0, 0, False)
                        Else
                            drw("ICON") = 0
                        End If
                        drw("NAME") = strnames(loopicons)
                        drw("ID") = strids(loopicons)
                        docstbl.Rows.Add(drw)
                    Next
                    docstbl.AcceptChanges()
                    lstbox.DataSource = docstbl
                    lstbox.ImageIndexMember = "ICON"
                    lstbox.DisplayMember = "NAME"
                    lstbox.ValueMember = "ID"
                    lstbox.Location = New System.Drawing.Point(LOCATION.X - 122, LOCATION.Y + 15)
                    lstbox.BringToFront()
                    lstbox.Visible = True
                Else
                    lstbox.Visible = False
                End If
            Else
                lstbox.Visible = False
            End If
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''To Show ICON IN GRID CELL When Clicked ON ATTACHEDDOCS COLUMN 
    Private Function GetIconIDX(ByVal ext As String, ByVal chkmode As Integer, ByVal DocType As Short, ByVal blnIsLink As Boolean) As Integer
        ' Returns an imglstMain index for an icon key and adds the icon the first time a key is
        ' seen, so each key's image is loaded only once.
        Try
            Dim strIconKey As String
            Dim idx As Integer = -1
            ' A blank extension is replaced with a fixed key, so all files without an extension
            ' share one cached icon.
            If ext.Trim = "" Then ext = "Dirgh"
            strIconKey = ext
            ' chkmode 0 leaves the key unchanged, while 1 and 2 append suffixes. Link mode then
            ' appends one more letter and moves chkmode to 3, 4 or 5. With ".pdf", chkmode 1 and
            ' blnIsLink True, the key becomes ".pdfMeM" and chkmode becomes 4. The callers here
            ' pass 0 and False, so the key is just the extension.
            Select Case chkmode
                Case 0
                Case 1
                    strIconKey += "Me"
                Case 2
                    strIconKey += "Others"
            End Select
            If blnIsLink Then
                Select Case chkmode
                    Case 0
                        strIconKey = strIconKey + "N"
                        chkmode = 3
                    Case 1
                        strIconKey = strIconKey + "M"
                        chkmode = 4
                    Case 2
                        strIconKey = strIconKey + "O"
                        chkmode = 5
                End Select
            End If
            ' The key's position in IconArrayMain is returned as the image index. Images and keys
            ' must therefore be appended to imglstMain and IconArrayMain together and in the same
            ' order.
            idx = IconArrayMain.IndexOf(strIconKey)
            If idx = -1 Then
                ' On a miss, the icon is created and appended first, then the key is appended and
                ' looked up again, which gives its new last position. A second ".pdf" request
                ' finds the key and skips this step.
                imglstMain.Images.Add(GetDefaultIcon(ext, chkmode, True))
                IconArrayMain.Add(strIconKey)
                idx = IconArrayMain.IndexOf(strIconKey)
            End If
            Return idx
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns an icon image for an extension. Values starting with "AUM" name an ICONMASTER row
    ''' whose stored bytes are decoded into a bitmap. Any other value is upper-cased and passed to
    ''' the shared default-icon lookup.
    ''' </summary>
    Private Function GetDefaultIcon(ByVal [extension] As String, ByVal flgMode As Short, Optional ByVal UseSmallIcon As Boolean = True) As System.Drawing.Image
        Try
            If [extension].StartsWith("AUM") Then
                Dim b() As Byte
                ' For "AUM42", Substring(3) gives "42", and CLng turns it into 42 before it goes
                ' into the SQL text, so the ICONID=42 row is read. A suffix that is not numeric
                ' throws here.
                b = CType(objDB.cmdExecuteScalar("SELECT ICON FROM ICONMASTER WHERE ICONID=" & CLng([extension].Substring(3)), False), Byte())
                Return CType(Bitmap.FromStream(New System.IO.MemoryStream(b)), Bitmap)
            Else
                ' Upper-casing uses GalbeRio.Cl_En as the culture, so ".pdf" becomes ".PDF" before
                ' the lookup.
                [extension] = [extension].ToUpper(GalbeRio.Cl_En)
                Return GalbeRio.GetDefaultIcon([extension])
            End If
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Function
    Private Sub gdEvents_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gdEvents.MouseUp
        Try
            ' A mouse-up on the grid control hides the list box.
            lstbox.Visible = False
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''To Maintain Grid Master Column Width after changed Column Width
    Private Sub gvInstanceMater_ColumnWidthChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvInstanceMater.ColumnWidthChanged
        ' Saves all 12 master widths, in the order Load reads them back, whenever any one master
        ' column is resized.
        Try
            Dim view As DevExpress.XtraGrid.Views.Grid.GridView = TryCast(sender, DevExpress.XtraGrid.Views.Grid.GridView)
            Dim strColumnWidth As String = view.Columns.Item("WFNAME").Width & "," & view.Columns.Item("INITIATEDATE").Width & "," & view.Columns.Item("DOCNAMES").Width & "," & view.Columns.Item("MANAGERS").Width & "," & view.Columns.Item("WATCHERS").Width & "," & view.Columns.Item("TRIGGEREDBY").Width & "," & view.Columns.Item("COMPLETED").Width & "," & view.Columns.Item("COMPLETEDDATE").Width & "," & view.Columns.Item("COMPLETEDBY").Width & "," & view.Columns.Item("CANCELLED").Width & "," & view.Columns.Item("CANCELLEDDATE").Width & "," & view.Columns.Item("CANCELLEDBY").Width
            objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.WFSummaryHistoryMater, strColumnWidth)
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Private Sub lnkExpandAll_OpenLink(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles lnkExpandAll.OpenLink
        Try
            ' Expands every instance row to show its steps, using the parameterless ViewExpandAll.
            ViewExpandAll()
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Private Sub lnkCollapseAll_OpenLink(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles lnkCollapseAll.OpenLink
        Try
            ' CollapseAllDetails closes all expanded detail levels of the master view in one call.
            gvInstanceMater.CollapseAllDetails()
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Expands relation 0, from INSTANCEID to the steps, for each master row under one
    ''' BeginUpdate/EndUpdate pair, so the grid repaints once instead of once per row.
    ''' </summary>
    Public Sub ViewExpandAll()
        gvInstanceMater.BeginUpdate()
        Try
            Dim i As Integer
            For i = 0 To gvInstanceMater.RowCount - 1
                gvInstanceMater.SetMasterRowExpandedEx(i, 0, True)
            Next i
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        Finally
            gvInstanceMater.EndUpdate()
        End Try
    End Sub
    Private Sub lstbox_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstbox.DoubleClick
        Try
            ' Takes the selected entry's ID, which is the list's ValueMember, and then hides the
            ' list.
            Dim strName As String() = {CType(lstbox.SelectedValue, String)}
            lstbox.Visible = False
        Catch ex As Exception
            If ControlUseAtMain = UseAt.client Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Client, ex)
            ElseIf ControlUseAtMain = UseAt.server Then
                GalbeRio.WriteLogError(GalbeRio.LogLocation.Server, ex)
            End If
        End Try
    End Sub
End Class
