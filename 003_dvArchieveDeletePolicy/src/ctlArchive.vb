' Shows the archive/delete policies in a DevExpress grid and lets the user add, edit or delete
' them. FillArchive gets a two-table DataSet from ArchiveDelete and copies each policy into a
' display table built by CreatArchiveTable. Along the way it turns enum codes into names and
' profile ids into profile names, then binds and lays out the grid. New, Edit and Delete each call
' FillArchive again after a successful action, and a double-click on a row goes through Edit.
' ConnectionString must be set before any fill, and ControlUseAt decides the icon and where caught
' exceptions are logged.
Imports JalraVex
Imports GalbeRio.ModMain
Imports DevExpress.XtraEditors

Public Class ctlArchive
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Loads the "messages" resource set from the assembly that contains mainModule.
        LocRM = New System.Resources.ResourceManager("dvArchieveDeletePolicy.messages", GetType(dvArchieveDeletePolicy.mainModule).Assembly)
    End Sub
    Public Property ControlUseAt() As UseAt
        Get
            Return _controlUseAt
        End Get
        Set(ByVal Value As UseAt)
            ' Only Client and Server pick an embedded icon, and any other value leaves newImage as
            ' it was.
            _controlUseAt = Value
            If _controlUseAt = UseAt.Client Then
                newImage = New System.Drawing.Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(dvArchieveDeletePolicy.mainModule), "AppIconClient.ico"))
            ElseIf _controlUseAt = UseAt.Server Then
                newImage = New System.Drawing.Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(dvArchieveDeletePolicy.mainModule), "AppIcon.ico"))
            End If
        End Set
    End Property
    'Database connection string property
    Public Property ConnectionString() As String
        Get
            Return _ConString
        End Get
        Set(ByVal Value As String)
            ' Opens the connection and also hands the string to JalraVex, so this must be set
            ' before FillArchive.
            _ConString = Value
            Call mainModule.OpenConnection(Value)
            JalraVex.mainmodule.ConnectionString = _ConString
        End Set
    End Property

    'User ID property
    Public Property UserID() As String
        Get
            Return _UserId
        End Get
        Set(ByVal Value As String)
            _UserId = Value
        End Set
    End Property
    ''' <summary>
    ''' Column names and types match what FillArchive writes. POLICYTYPE and DURATION are strings
    ''' because they hold display text. MODIFIED stays a DateTime so the grid can format it.
    ''' </summary>
    Function CreatArchiveTable() As DataTable
        Try
            Dim dtprofile As New DataTable
            With dtprofile
                .Columns.Add("AID", Type.GetType("System.Int32"))
                .Columns.Add("POLICYNAME", Type.GetType("System.String"))
                .Columns.Add("POLICYTYPE", Type.GetType("System.String"))
                .Columns.Add("DURATION", Type.GetType("System.String"))
                .Columns.Add("PROFILES", Type.GetType("System.String"))
                .Columns.Add("MODIFIED", Type.GetType("System.DateTime"))
            End With
            Return dtprofile
        Catch excp As Exception
            ' Client logs to the client log and Server to the server log. Any other UseAt value logs
            ' nothing.
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, excp)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, excp)
            End If

        End Try
    End Function
    Public Sub FillArchive()
        Dim oArchiveDelete As ArchiveDelete = Nothing
        Try
            oArchiveDelete = New ArchiveDelete
            Dim dsArchive As DataSet
            Dim dtPDs, dtArchive As DataTable
            Dim drArchive As DataRow
            Dim i, iCount As Short
            ' Tables(0) holds one row per policy, and Tables(1) is searched below by PROFILEID to
            ' turn ids into names.
            dsArchive = oArchiveDelete.GetArchiveData(DataFillFormat.GridFormat)
            dtPDs = dsArchive.Tables(0)

            'Create table    
            dtArchive = CreatArchiveTable()
            ' Rows are rebuilt from scratch on each call, so repeated fills replace the grid
            ' contents and don't add to them.
            For i = 0 To dtPDs.Rows.Count - 1
                drArchive = dtArchive.NewRow
                drArchive.Item("AID") = dtPDs.Rows(i).Item("AID")
                drArchive.Item("POLICYNAME") = dtPDs.Rows(i).Item("POLICYNAME")
                ' The stored numeric code is cast to PolicyType, so the grid shows the enum member
                ' name and not the number.
                drArchive.Item("POLICYTYPE") = CType(dtPDs.Rows(i).Item("POLICYTYPE"), PolicyType).ToString
                ' Joins the amount and the unit name with a space. For example, a DURATION of 30
                ' becomes "30 " followed by the DurationUnit member name for its code.
                drArchive.Item("DURATION") = dtPDs.Rows(i).Item("DURATION").ToString & " " & CType(dtPDs.Rows(i).Item("DURATIONUNIT"), DurationUnit).ToString

                ' Index-date policies carry a single profile name on the row itself. Other
                ' policies list profile ids in APPLIEDTO.
                If dtPDs.Rows(i).Item("BASEDON") = BasedOn.ProfileIndexDate Then
                    drArchive.Item("PROFILES") = dtPDs.Rows(i).Item("PROFILENAME")
                Else
                    Dim PDProfile() As DataRow
                    Dim sProfiles As String = ""
                    ' For example, APPLIEDTO "3,7" is split into "3" and "7", and each id is
                    ' looked up in Tables(1). Matching names build up as "A, B, ".
                    Dim profiles() As String = dtPDs.Rows(i).Item("APPLIEDTO").ToString.Split(",")
                    For Each profileid As String In profiles
                        PDProfile = dsArchive.Tables(1).Select("PROFILEID='" & profileid & "'")
                        For iCount = 0 To PDProfile.Length - 1
                            sProfiles = sProfiles & PDProfile(iCount).Item("PROFILENAME") & ", "
                        Next
                    Next
                    ' Drops the trailing ", ", so "A, B, " becomes "A, B". If no id matched,
                    ' sProfiles stays empty and PROFILES is left as DBNull.
                    If sProfiles.Length > 2 Then
                        drArchive.Item("PROFILES") = sProfiles.Substring(0, sProfiles.Length - 2)
                    End If
                End If
                drArchive.Item("MODIFIED") = dtPDs.Rows(i).Item("MODIFIED")
                dtArchive.Rows.Add(drArchive)
            Next
            ' Marks the new rows as unchanged so the bound table carries no pending additions.
            dtArchive.AcceptChanges()
            'Fill Policy 
            gdArchive.DataSource = dtArchive
            ' Builds grid columns from the table schema. The name lookups below depend on these
            ' columns existing.
            gvArchive.PopulateColumns()

            ' AID is hidden but kept in the grid because Edit and Delete read it from the focused
            ' row.
            gvArchive.Columns("AID").Visible = False
            gvArchive.Columns("POLICYNAME").Visible = True
            gvArchive.Columns("POLICYTYPE").Visible = True
            gvArchive.Columns("DURATION").Visible = True
            gvArchive.Columns("PROFILES").Visible = True
            gvArchive.Columns("MODIFIED").Visible = True
            ' Sets the display order explicitly and does not rely on the table's column order.
            gvArchive.Columns("POLICYNAME").VisibleIndex = 0
            gvArchive.Columns("POLICYTYPE").VisibleIndex = 1
            gvArchive.Columns("DURATION").VisibleIndex = 2
            gvArchive.Columns("PROFILES").VisibleIndex = 3
            gvArchive.Columns("MODIFIED").VisibleIndex = 4
            gvArchive.Columns("POLICYNAME").Caption = My.Resources.GridCap_PolicyName
            gvArchive.Columns("POLICYTYPE").Caption = My.Resources.GridCap_PolicyType
            gvArchive.Columns("DURATION").Caption = My.Resources.GridCap_Duration
            gvArchive.Columns("PROFILES").Caption = My.Resources.GridCap_Profiles
            gvArchive.Columns("MODIFIED").Caption = My.Resources.GridCap_Modified

            gvArchive.Columns("POLICYNAME").Width = 190
            gvArchive.Columns("POLICYTYPE").Width = 60
            gvArchive.Columns("DURATION").Width = 60
            gvArchive.Columns("PROFILES").Width = 200
            gvArchive.Columns("MODIFIED").Width = 120
            gvArchive.Columns("MODIFIED").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
            ' "g" shows the general date with short time, following the current culture.
            gvArchive.Columns("MODIFIED").DisplayFormat.FormatString = "g"

            ' Setting the reference to Nothing after disposing keeps the Finally block from
            ' disposing it a second time. The Finally block only disposes when an exception
            ' skipped this step.
            oArchiveDelete.Dispose()
            oArchiveDelete = Nothing
        Catch excp As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, excp)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, excp)
            End If
        Finally
            If oArchiveDelete IsNot Nothing Then
                oArchiveDelete.Dispose()
                oArchiveDelete = Nothing
            End If
        End Try

    End Sub

    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
        Try
            ' The grid is refreshed only when the dialog closes with OK, so a cancelled entry
            ' leaves the list unchanged.
            Dim objfrmArchiveDeleteEntry As New frmEntry(frmEntry.OpenMode.NewEntry, 0)
            If objfrmArchiveDeleteEntry.ShowDialog() = Windows.Forms.DialogResult.OK Then
                FillArchive()
            End If
            objfrmArchiveDeleteEntry.Dispose()
            objfrmArchiveDeleteEntry = Nothing
        Catch excp As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, excp)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, excp)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click
        Try
            ' The check uses the selection count, but the id is read from the focused row.
            If gvArchive.SelectedRowsCount > 0 Then
                ' AID is the hidden key column filled by FillArchive.
                Dim objfrmArchiveDeleteEntry As New frmEntry(frmEntry.OpenMode.EditEntry, CInt(gvArchive.GetFocusedRowCellValue("AID")))
                If objfrmArchiveDeleteEntry.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    FillArchive()
                End If
                objfrmArchiveDeleteEntry.Dispose()
                objfrmArchiveDeleteEntry = Nothing
            End If
        Catch excp As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, excp)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, excp)
            End If
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        Try
            If gvArchive.SelectedRowsCount > 0 Then
                Dim oArchiveDelete As New ArchiveDelete
                ' The ArchiveDelete object is created before the prompt and is disposed whether
                ' the user answers Yes or No.
                If XtraMessageBox.Show(Me, Message("A8"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' Deletes the policy by the focused row's AID, then reloads so the removed
                    ' policy disappears from the grid.
                    oArchiveDelete.DeleteArchive(CInt(gvArchive.GetFocusedRowCellValue("AID")))
                    Call FillArchive()
                End If
                oArchiveDelete.Dispose()
                oArchiveDelete = Nothing
            End If
        Catch excp As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, excp)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, excp)
            End If
        Finally
            OptimizeMemory()
        End Try
    End Sub

    Private Sub gdArchive_DoubleClick(sender As Object, e As EventArgs) Handles gdArchive.DoubleClick
        Dim hitinfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = New DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo()
        Try
            ' A right-button double-click is ignored so that it never opens the editor.
            If DevExpress.Utils.DXMouseEventArgs.GetMouseArgs(CType(e, MouseEventArgs)).Button = System.Windows.Forms.MouseButtons.Right Then
                Exit Sub
            Else
                hitinfo = gvArchive.CalcHitInfo(New Point(DevExpress.Utils.DXMouseEventArgs.GetMouseArgs(CType(e, MouseEventArgs)).X, DevExpress.Utils.DXMouseEventArgs.GetMouseArgs(CType(e, MouseEventArgs)).Y))
                ' Compares the hit-test name as text. Only a double-click on a data cell or a row
                ' indicator opens editing, so headers and empty space do nothing.
                If hitinfo.HitTest.ToString = "RowCell" OrElse hitinfo.HitTest.ToString = "RowIndicator" Then
                    ' Reuses the Edit button's handler, which brings in its selection check and
                    ' its refresh on OK.
                    btnEdit.PerformClick()
                End If
            End If
        Catch excp As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, excp)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, excp)
            End If
        End Try
    End Sub
End Class
