' Sets up a form that creates, edits or shows one workflow step, based on the open mode and on the
' step and workflow objects passed to the constructor. The constructor configures four attachment
' controls with the shared connection string, user ID and use location. One of them browses files
' and three browse users. FillCondition fills the condition drop-down for an index's data type and
' preselects the step's stored condition when the mode and stored values allow it. Failures in
' FillCondition are logged to the client or server location set for the control.
Imports DevExpress.XtraEditors
Imports dvAttachment
Imports System.Windows.Forms
Imports GalbeRio

Partial Public Class frmNewWFStep
    Inherits DevExpress.XtraEditors.XtraForm

    'Constructor to reuse this form for New step entry (OpenMode.NewEntry), Edit step(OpenMode.EditEntry) or Display a step

    Private dtTransition As New DataTable
    Sub New(ByVal mode As frmNewWFStep.OpenMode, ByRef objWFSteps As JalraVex.MelranexWorkflow.WFSteps,
            ByRef objWF As JalraVex.MelranexWorkflow.Workflow)
        InitializeComponent()
        ' InitializeComponent has already run, so the designer-created attachment controls exist
        ' before they are configured below. FillCondition later reads the OpMode and objWFSteps
        ' values stored here.
        OpMode = mode
        Me.objWFSteps = objWFSteps
        Me.objWF = objWF
        dvAttachRefDoc.ConnectionString = _ConString
        dvAttachRefDoc.UserID = _UserId
        dvAttachRefDoc.AllowDelete = True
        ' The reference-document control browses files, while the three controls below browse
        ' users.
        dvAttachRefDoc.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Files
        dvAttachRefDoc.ControlUseAt = _controlUseAt

        dvAttachParticipants.ConnectionString = _ConString
        dvAttachParticipants.UserID = _UserId
        dvAttachParticipants.AllowDelete = True
        dvAttachParticipants.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        ' Only the participants list is limited to the initiator; the recipient and reminder lists
        ' set this to False.
        dvAttachParticipants.ShowOnlyInitiator = True
        ' A workflow counts as started by a user only when it has neither a folder trigger nor a
        ' profile trigger, so a workflow with only ProfileTrigger set gives False. The same test
        ' is repeated for the other two user lists.
        If objWF.FolderTrigger = "" And objWF.ProfileTrigger = "" Then
            dvAttachParticipants.IsTriggeredByUser = True
        Else
            dvAttachParticipants.IsTriggeredByUser = False
        End If
        dvAttachParticipants.ControlUseAt = _controlUseAt

        dvAttachODTo.ConnectionString = _ConString
        dvAttachODTo.UserID = _UserId
        dvAttachODTo.AllowDelete = True
        dvAttachODTo.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        dvAttachODTo.ShowOnlyInitiator = False
        If objWF.FolderTrigger = "" And objWF.ProfileTrigger = "" Then
            dvAttachODTo.IsTriggeredByUser = True
        Else
            dvAttachODTo.IsTriggeredByUser = False
        End If
        dvAttachODTo.ControlUseAt = _controlUseAt

        dvAttachReminderTo.ConnectionString = _ConString
        dvAttachReminderTo.UserID = _UserId
        dvAttachReminderTo.AllowDelete = True
        dvAttachReminderTo.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        dvAttachReminderTo.ShowOnlyInitiator = False
        If objWF.FolderTrigger = "" And objWF.ProfileTrigger = "" Then
            dvAttachReminderTo.IsTriggeredByUser = True
        Else
            dvAttachReminderTo.IsTriggeredByUser = False
        End If
        dvAttachReminderTo.ControlUseAt = _controlUseAt

    End Sub
    ''' <summary>
    ''' Builds a two-column table of conditions for the given index type, with a hidden integer ID
    ''' and a displayed name. Text gets Contains (5), Is (0) and Is Not (6). DateTime and Numner get
    ''' =, &gt;, &lt;, &gt;= and &lt;= as IDs 0 to 4. Any other type leaves the table empty.
    ''' </summary>
    Private Sub FillCondition(idxType As IndexDataType)
        Try
            Dim dtCons As New DataTable
            dtCons.Columns.Add("ID", GetType(Integer))
            dtCons.Columns.Add("CONDITIONNAME")
            Dim drCondition As DataRow
            Select Case idxType
                Case IndexDataType.Text
                    drCondition = dtCons.NewRow
                    drCondition.Item("ID") = 5
                    drCondition.Item("CONDITIONNAME") = My.Resources.Resources.Criteria_Contains
                    dtCons.Rows.Add(drCondition)

                    drCondition = dtCons.NewRow
                    drCondition.Item("ID") = 0
                    drCondition.Item("CONDITIONNAME") = My.Resources.Resources.Criteria_Is
                    dtCons.Rows.Add(drCondition)

                    drCondition = dtCons.NewRow
                    drCondition.Item("ID") = 6
                    drCondition.Item("CONDITIONNAME") = My.Resources.Resources.Criteria_IsNot
                    dtCons.Rows.Add(drCondition)

                Case IndexDataType.DateTime, IndexDataType.Numner

                    drCondition = dtCons.NewRow
                    drCondition.Item("ID") = 0
                    drCondition.Item("CONDITIONNAME") = "="
                    dtCons.Rows.Add(drCondition)

                    drCondition = dtCons.NewRow
                    drCondition.Item("ID") = 1
                    drCondition.Item("CONDITIONNAME") = ">"
                    dtCons.Rows.Add(drCondition)

                    drCondition = dtCons.NewRow
                    drCondition.Item("ID") = 2
                    drCondition.Item("CONDITIONNAME") = "<"
                    dtCons.Rows.Add(drCondition)

                    drCondition = dtCons.NewRow
                    drCondition.Item("ID") = 3
                    drCondition.Item("CONDITIONNAME") = ">="
                    dtCons.Rows.Add(drCondition)

                    drCondition = dtCons.NewRow
                    drCondition.Item("ID") = 4
                    drCondition.Item("CONDITIONNAME") = "<="
                    dtCons.Rows.Add(drCondition)

            End Select
            cmbCondition.Properties.DataSource = dtCons

            cmbCondition.Properties.PopulateColumns()
            ' ID 0 appears in both lists, so it is the shared default: Is for text, and = for
            ' dates and numbers. New steps, and edits whose step has no auto-transition index,
            ' start there.
            If OpMode = OpenMode.NewEntry Or (OpMode = OpenMode.EditEntry And objWFSteps.AUTOTRANSINDEXES = "") Then
                cmbCondition.EditValue = 0
            ElseIf dtCons.Select("ID = '" & CType(objWFSteps.AUTOTRANSINDEXCONDITION, Integer).ToString & "'").Length = 0 Then
                ' A stored condition that this index's list does not offer starts at ID 0.
                cmbCondition.EditValue = 0
            Else
                ' Reached only when the stored ID is in the list. For example, a stored 3 on a
                ' number index selects >=, while the same 3 on a text index took the branch above
                ' and shows Is.
                Dim condition As Integer = CType(objWFSteps.AUTOTRANSINDEXCONDITION, Integer)
                cmbCondition.EditValue = condition
            End If
            cmbCondition.Properties.DisplayMember = "CONDITIONNAME"
            cmbCondition.Properties.ValueMember = "ID"
            'Hide the column containing value
            cmbCondition.Properties.Columns.Item("ID").Visible = False
            cmbCondition.Properties.ShowHeader = False
            dtCons.Dispose()
        Catch ex As Exception
            ' If the use location is neither Client nor Server, the exception is caught and
            ' nothing is logged.
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
End Class
