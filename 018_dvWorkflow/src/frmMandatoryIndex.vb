' A dialog lets the user pick a profile and tick some of that profile's properties, and it passes
' the choice in and out as one string of the form profileID♠id1,id2. On load the profile list is
' filled before any value is set. Setting the lookup's EditValue raises EditValueChanged, which
' rebuilds the checklist for that profile, and only after that are the incoming IDs checked. Save
' rebuilds the string in the same format. Errors are logged to the client or server log and are
' not rethrown.
Imports DevExpress.XtraEditors.Controls
Imports GalbeRio.ModMain
Imports DevExpress.XtraEditors

Public Class frmMandatoryIndex
    ''' <summary>
    ''' SelectedValue serves as both input and output. The caller reads it back after an OK result.
    ''' </summary>
    Public SelectedValue As String
    Public Sub New(ByVal SelectedValue As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.SelectedValue = SelectedValue
    End Sub
    Private Sub frmMandatoryIndex_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            LoadApplicationIcon(Me)
            FillProfile()
            ' A missing or empty value falls back to profile PF0001 with nothing checked.
            If SelectedValue = "" Or SelectedValue Is Nothing Then
                lkpProfile.EditValue = "PF0001"
            Else
                ' For example, "PF0002♠P1,P3" selects PF0002 and then checks P1 and P3. Input
                ' without ♠ fails at index 1, and that error is logged.
                lkpProfile.EditValue = SelectedValue.Split("♠")(0)
                SetSelectedCheckboxValue(SelectedValue.Split("♠")(1))
            End If
        Catch ex As Exception
            ' if an error occurs, write error message to log

            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
        End Try
    End Sub
    Private Function GetSelectedCheckboxValue() As String
        Try
            Dim Result As String = ""
            ' Checked entries are joined with commas and no trailing separator. For example, P1
            ' and P3 give "P1,P3", and with none checked the result is an empty string.
            For i As Integer = 0 To chkIndex.CheckedItems.Count - 1
                If Result = "" Then
                    Result = CStr(chkIndex.CheckedItems(i))
                Else
                    Result = Result & "," & chkIndex.CheckedItems(i)
                End If
            Next
            Return Result
        Catch ex As Exception
            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
            Return ""
        End Try
    End Function
    Private Sub SetSelectedCheckboxValue(ByVal result As String)
        Try

            ' Each ID is matched against item values, and Exit For stops at the first match. IDs
            ' that match no item in the current list are ignored.
            Dim Values As String() = result.Split(",")
            For i As Integer = 0 To Values.Count - 1
                For j As Integer = 0 To chkIndex.ItemCount - 1
                    If chkIndex.Items.Item(j).Value = Values(i) Then
                        chkIndex.Items.Item(j).CheckState = CheckState.Checked
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
        End Try
    End Sub
    Private Sub FillProfile()

        Try
            Dim obj As New JalraVex.ProfileIndex.Profile
            Dim dtprofile As New DataTable

            dtprofile = obj.GetAllProfiles()

            ' The lookup shows PROFILENAME and stores PROFILEID. That is why SelectedValue's first
            ' part must be a profile ID rather than a name.
            lkpProfile.Properties.DataSource = dtprofile
            lkpProfile.Properties.DisplayMember = "PROFILENAME"
            lkpProfile.Properties.ValueMember = "PROFILEID"
            ' The columns are added on each call, so this relies on FillProfile running once, from
            ' Load.
            lkpProfile.Properties.Columns.Add(New LookUpColumnInfo("PROFILEID"))
            lkpProfile.Properties.Columns.Add(New LookUpColumnInfo("PROFILENAME"))
            lkpProfile.Properties.DisplayMember = "PROFILENAME"
            lkpProfile.Properties.ValueMember = "PROFILEID"
            lkpProfile.Properties.Columns("PROFILEID").Visible = False
            lkpProfile.Properties.ShowHeader = False
            ' Dispose is reached only when the steps above succeed.
            obj.Dispose()
        Catch ex As Exception

            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
        End Try
    End Sub


    Private Sub FillIndex(ByVal ProfileID As String)
        Try
            Dim dtIndex As New DataTable
            ' Single quotes in the ID are doubled to keep the SQL literal intact. Ordering by
            ' SEQUENCE keeps the checklist in the profile's own order.
            dtIndex = objDB.cmdDataTable("SELECT PR.PROPERTYID,PR.PROPERTYNAME FROM PROFILEPROPERTIES PP, PROPERTIES PR WHERE PP.PROPERTYID=PR.PROPERTYID AND PP.PROFILEID='" & Replace(ProfileID, "'", "''") & "' ORDER BY SEQUENCE")
            ' Clearing first means a profile change replaces the list and drops any earlier
            ' checks.
            chkIndex.Items.Clear()

            For j As Int16 = 0 To dtIndex.Rows.Count - 1
                ' The item value is PROPERTYID, which is what the comma list stores and matches.
                ' PROPERTYNAME is only the caption shown.
                chkIndex.Items.Add(dtIndex.Rows(j)("PROPERTYID"), dtIndex.Rows(j)("PROPERTYNAME"))
            Next

        Catch ex As Exception
            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
        End Try
    End Sub
    Private Sub lkpProfile_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lkpProfile.EditValueChanged
        Try
            FillIndex(CStr(lkpProfile.EditValue))
        Catch ex As Exception
            ' if an error occurs, write error message to log
            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
        End Try
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel leaves SelectedValue as it was passed in.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try
            ' With nothing checked, warning W52 is shown and the dialog stays open.
            If chkIndex.CheckedItems.Count = 0 Then
                XtraMessageBox.Show(Me, Message("W52"), CType(GalbeRio.ModMain.strDVTitleServer, String), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                chkIndex.Focus()
                Exit Sub
            End If
            ' This writes the same profileID♠list format that Load parses, so reopening the dialog
            ' with this value restores the selection.
            SelectedValue = lkpProfile.EditValue & "♠" & GetSelectedCheckboxValue()
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
        End Try
    End Sub
End Class
