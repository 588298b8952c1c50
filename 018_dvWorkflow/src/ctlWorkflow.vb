Imports JalraVex
Imports GalbeRio
Imports DevExpress.XtraEditors

''' <summary>
''' The workflow list the Server Manager's Workflow tab hosts: create (in the step dialogs or in
''' the designer), edit, copy and delete a workflow.
''' </summary>
Public Class ctlWorkflow
    Private _chk As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        LocRM = New System.Resources.ResourceManager("dvWorkflow.messages", GetType(dvWorkflow.mainmodule).Assembly)
    End Sub
    Public Property ControlUseAt() As UseAt
        Get
            Return _controlUseAt
        End Get
        Set(ByVal Value As UseAt)
            _controlUseAt = Value
        End Set
    End Property
    ''' <summary>
    ''' Opens this part's connection and JalraVex's; a non-empty string also fills the list.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return _ConString
        End Get
        Set(ByVal Value As String)
            _ConString = Value
            OpenConnection(Value)
            JalraVex.mainmodule.ConnectionString = Value
            If Value <> "" Then FillWorkflow()
        End Set
    End Property
    Public Property UserID() As String
        Get
            Return _UserId
        End Get
        Set(ByVal Value As String)
            _UserId = Value
        End Set
    End Property
    ''' <summary>
    ''' The folder that holds htmworkflow.html for the designer.
    ''' </summary>
    Public Property HtmlFileLocation() As String
        Get
            Return _HtmlFileLocation
        End Get
        Set(ByVal Value As String)
            _HtmlFileLocation = Value
        End Set
    End Property
    ''' <summary>
    ''' The host's check editor, used for the yes/no columns of the list.
    ''' </summary>
    Public Property chk() As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
        Get
            Return _chk
        End Get
        Set(ByVal Value As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit)
            _chk = Value
        End Set
    End Property
    Public Sub FillWorkflow()
        Try
            Dim objWF As New JalraVex.MelranexWorkflow.Workflow
            gdWorkflow.DataSource = objWF.GetWorkflowData(DataFillFormat.GridFormat)
            gvWorkflow.PopulateColumns()
            For Each gc As DevExpress.XtraGrid.Columns.GridColumn In gvWorkflow.Columns
                gc.Visible = False
            Next
            gvWorkflow.Columns("WFNAME").Caption = My.Resources.WFCap_Workflow
            gvWorkflow.Columns("WFDESC").Caption = My.Resources.WFCap_Description
            gvWorkflow.Columns("CREATEDBYNAME").Caption = My.Resources.WFCap_CreatedBy
            gvWorkflow.Columns("ISVALID").Caption = My.Resources.WFCap_Valid
            gvWorkflow.Columns("WFNAME").VisibleIndex = 0
            gvWorkflow.Columns("WFDESC").VisibleIndex = 1
            gvWorkflow.Columns("CREATEDBYNAME").VisibleIndex = 2
            gvWorkflow.Columns("ISVALID").VisibleIndex = 3
            If _chk IsNot Nothing Then gvWorkflow.Columns("ISVALID").ColumnEdit = _chk
            objWF.Dispose()
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub
    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
        Try
            Dim frm As New frmNewWorkFlow(frmNewWorkFlow.OpenMode.NewEntry)
            If frm.ShowDialog(Me.FindForm()) = DialogResult.OK Then FillWorkflow()
            frm.Dispose()
        Catch ex As Exception
            LogError(ex)
        Finally
            OptimizeMemory()
        End Try
    End Sub
    Private Sub btnDesign_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDesign.Click
        Try
            Dim frm As New frmWFDesigner(frmWFDesigner.OpenMode.Insert)
            frm.ShowDialog()
            frm.Dispose()
            FillWorkflow()
        Catch ex As Exception
            LogError(ex)
        Finally
            OptimizeMemory()
        End Try
    End Sub
    ''' <summary>
    ''' A workflow drawn in the designer opens there again; the others open in the step dialogs.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click
        Try
            If gvWorkflow.SelectedRowsCount = 0 Then Exit Sub
            Dim WFID As String = gvWorkflow.GetFocusedRowCellValue("WFID").ToString
            If CBool(gvWorkflow.GetFocusedRowCellValue("USEDESIGNER")) Then
                Dim frm As New frmWFDesigner(frmWFDesigner.OpenMode.Update, WFID)
                frm.ShowDialog()
                frm.Dispose()
                FillWorkflow()
            Else
                Dim frm As New frmNewWorkFlow(frmNewWorkFlow.OpenMode.EditEntry, WFID)
                If frm.ShowDialog(Me.FindForm()) = DialogResult.OK Then FillWorkflow()
                frm.Dispose()
            End If
        Catch ex As Exception
            LogError(ex)
        Finally
            OptimizeMemory()
        End Try
    End Sub
    ''' <summary>
    ''' A right-button double-click is ignored. Only a double-click on a row cell or the row indicator opens the
    ''' workflow.
    ''' </summary>
    Private Sub gdWorkflow_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles gdWorkflow.DoubleClick
        Dim m As DevExpress.Utils.DXMouseEventArgs = DevExpress.Utils.DXMouseEventArgs.GetMouseArgs(e)
        Dim hit As String = gvWorkflow.CalcHitInfo(m.Location).HitTest.ToString
        If m.Button <> MouseButtons.Right AndAlso (hit = "RowCell" OrElse hit = "RowIndicator") Then btnEdit.PerformClick()
    End Sub
    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCopy.Click
        Try
            If gvWorkflow.SelectedRowsCount = 0 Then Exit Sub
            Dim frm As New frmCopyWF(gvWorkflow.GetFocusedRowCellValue("WFNAME").ToString, gvWorkflow.GetFocusedRowCellValue("WFID").ToString)
            If frm.ShowDialog() = DialogResult.OK Then FillWorkflow()
            frm.Dispose()
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A workflow that open instances run, or that a transition starts next, needs the frmWFDel
    ''' agreement; any other takes a plain yes/no.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        Try
            If gvWorkflow.SelectedRowsCount = 0 Then Exit Sub
            Dim objWF As New JalraVex.MelranexWorkflow.Workflow(gvWorkflow.GetFocusedRowCellValue("WFID").ToString)
            Dim blnDelete As Boolean = False
            If objWF.CheckWorkflowReference() Then
                Dim dlg As New frmWFDel(0)
                blnDelete = (dlg.ShowDialog() = DialogResult.OK)
                dlg.Dispose()
            ElseIf XtraMessageBox.Show(Me, String.Format(Message("W26"), My.Resources.Workflow), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                blnDelete = True
            End If
            If blnDelete AndAlso objWF.SaveWorkflow(SaveMode.Delete, objWF) Then FillWorkflow()
            objWF.Dispose()
        Catch ex As Exception
            LogError(ex)
        Finally
            OptimizeMemory()
        End Try
    End Sub
    ''' <summary>
    ''' Logs to the client or server log by ControlUseAt; other places log nothing.
    ''' </summary>
    Private Sub LogError(ByVal ex As Exception)
        If _controlUseAt = UseAt.Client Then
            WriteLogError(LogLocation.Client, ex)
        ElseIf _controlUseAt = UseAt.Server Then
            WriteLogError(LogLocation.Server, ex)
        End If
    End Sub
End Class
