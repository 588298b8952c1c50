' Exercises the users-and-groups picker. Users builds it on a shown form in users mode. Pick opens
' the selection dialog through the Add link and ticks rows by ID, and Remove presses the picker's
' non-public remove bar item. Results are read back through GetItemList, which holds the chosen
' IDs, and GetUserIDs, which expands groups to their members. Both rely on the Seed rows for Ann,
' the Sales group and instance 7. A Boxes handler must be registered before the link is clicked,
' because the dialog is modal and is driven from inside that handler.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports cylaFen
Imports Attachment = dvAttachment.dvAttachment

<Collection("db")>
Public Class dvAttachmentTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' The users/groups picker as 016's InitiateUserDefault sets it up.
    Private Shared Function Users() As Attachment
        Dim f As New Form
        Dim c As New Attachment
        f.Controls.Add(c)
        c.ConnectionString = SqlServerFixture.ConnectionString
        c.UserID = "UR0000"
        c.AllowDelete = True
        c.UserControlMode = Attachment.BrowseMode.Users
        c.ShowOnlyInitiator = False
        c.IsTriggeredByUser = False
        c.ShowWorkflowUser = False
        c.IsAllowExternalUser = False
        c.ControlUseAt = Attachment.UseAt.Client
        f.Show()
        Return c
    End Function

    ' Clicks the Add link; the picker ticks the given IDs (returning those already ticked) and presses OK or Cancel.
    Private Shared Function Pick(ByVal c As Attachment, ByVal ok As Boolean, ParamArray ids As String()) As List(Of String)
        Dim ticked As New List(Of String)
        Using b As New Boxes
            b.On(Of frmSelectUser)(Sub(f)
                                       Dim gv As GridView = CType(Boxes.Find(Of GridControl)(f, "gdUser").MainView, GridView)
                                       For i As Integer = 0 To gv.RowCount - 1
                                           Dim id As String = CStr(gv.GetRowCellValue(i, "ATTACHMENTID"))
                                           ' Rows are read before ticking, so the list returned is
                                           ' the selection the picker opened with.
                                           If CBool(gv.GetRowCellValue(i, "FLG")) Then ticked.Add(id)
                                           ' ATTACHMENTID holds user (UR), group (GR) and workflow
                                           ' role (WR) IDs alike, and FLG is the tick column.
                                           If ids.Contains(id) Then gv.SetRowCellValue(i, "FLG", True)
                                       Next
                                       Boxes.Find(Of SimpleButton)(f, If(ok, "btnOk", "btnCancel")).PerformClick()
                                   End Sub)
            Boxes.Find(Of HyperLinkEdit)(c, "lnkAddDoc").ShowBrowser()
        End Using
        Return ticked
    End Function

    Private Shared Sub Remove(ByVal c As Attachment)
        ' barRemove is not public, so it is fetched through reflection and clicked directly.
        GetType(Attachment).GetProperty("barRemove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(c).PerformClick()
    End Sub

    <Fact>
    Public Sub UsersAndGroupsPickedThroughTheAddLinkAreRead()
        Dim c As Attachment = Users()
        Pick(c, True, "GR0002", "UR0002")
        ' The list keeps the picker's row order: the group comes first, then the user.
        Assert.Equal("GR0002,UR0002", c.GetItemList)
        ' GR0002 expands to its member UR0001 from Seed, followed by UR0002.
        Assert.Equal("UR0001,UR0002", c.GetUserIDs)
        ' The picker reopens with the present choice ticked; Cancel keeps the list.
        Assert.Equal({"GR0002", "UR0002"}, Pick(c, False, "UR0001"))
        Assert.Equal("GR0002,UR0002", c.GetItemList)
        c.ParentForm.Dispose()
    End Sub

    <Fact>
    Public Sub RemoveNeedsAllowDeleteAndAYes()
        Dim c As Attachment = Users()
        c.AddListItem("Ann", "UR0001")
        c.AddListItem("Sales", "GR0002")
        ' With AllowDelete off, Remove shows nothing and deletes nothing; the count of 2 below
        ' confirms this.
        c.AllowDelete = False
        Using b As New Boxes(DialogResult.Yes)
            Remove(c)
            Assert.Empty(b.Texts)
        End Using
        c.AllowDelete = True
        Dim view As GridView = CType(Boxes.Find(Of GridControl)(c, "gdIcon").MainView, GridView)
        ' Remove acts on the selected rows; row 0 is Ann.
        view.SelectRow(0)
        Using b As New Boxes(DialogResult.No)
            Remove(c)
            ' The confirmation is M1, formatted with the UserGroup resource text. Answering No
            ' keeps both items.
            Assert.Equal({String.Format(Boxes.Res("M1"), Boxes.Res("UserGroup"))}, b.Texts)
        End Using
        Assert.Equal(2, c.ItemCount)
        Using New Boxes(DialogResult.Yes)
            Remove(c)
        End Using
        ' A Yes removes Ann and leaves only the Sales group.
        Assert.Equal("GR0002", c.GetItemList)
        c.ParentForm.Dispose()
    End Sub

    <Fact>
    Public Sub InitiatorRoleBecomesTheUserWhoTriggeredTheInstanceOnce()
        Dim c As Attachment = Users()
        ' The initiator role WR0005 only resolves when all three flags are set and InstanceID
        ' points to an instance that Seed marks as triggered by UR0001.
        c.ShowWorkflowUser = True
        c.ShowOnlyInitiator = True
        c.IsTriggeredByUser = True
        c.InstanceID = 7
        Pick(c, True, "WR0005")
        Assert.Equal("UR0001", c.GetItemList)
        ' Ticking the role again together with the user it resolves to still gives a single
        ' UR0001.
        Pick(c, True, "WR0005", "UR0001")
        Assert.Equal("UR0001", c.GetItemList)
        c.ParentForm.Dispose()
    End Sub

    ' Outside a user-triggered instance, ticking the initiator role in the picker's grid is refused (M11).
    <Fact>
    Public Sub InitiatorRoleIsRefusedWhenNoUserTriggered()
        Dim c As Attachment = Users()
        ' IsTriggeredByUser stays False from Users(), which is the refused case.
        c.ShowWorkflowUser = True
        c.ShowOnlyInitiator = True
        Dim flg As Object = Nothing
        Using b As New Boxes
            b.On(Of frmSelectUser)(Sub(f)
                                       Dim gd As GridControl = Boxes.Find(Of GridControl)(f, "gdUser")
                                       Dim gv As GridView = CType(gd.MainView, GridView)
                                       Dim d As DataGridView = gd.Controls.OfType(Of DataGridView)().First()
                                       Dim row As Integer = Enumerable.Range(0, gv.RowCount).First(Function(i) CStr(gv.GetRowCellValue(i, "ATTACHMENTID")) = "WR0005")
                                       gv.FocusedRowHandle = row
                                       ' The check box cell of the role's row becomes current, so
                                       ' the content click below lands on it.
                                       d.CurrentCell = d.Rows(row).Cells.Cast(Of DataGridViewCell).First(Function(x) TypeOf x Is DataGridViewCheckBoxCell)
                                       ' a click on the check box, as the grid gets it
                                       GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d, {New DataGridViewCellEventArgs(d.CurrentCell.ColumnIndex, row)})
                                       flg = gv.GetRowCellValue(row, "FLG")
                                       Boxes.Find(Of SimpleButton)(f, "btnOk").PerformClick()
                                   End Sub)
            Boxes.Find(Of HyperLinkEdit)(c, "lnkAddDoc").ShowBrowser()
            Assert.Equal({Boxes.Res("M11")}, b.Texts)
        End Using
        ' The refusal leaves FLG unticked, so pressing OK adds nothing.
        Assert.False(CBool(flg))
        Assert.Equal("", c.GetItemList)
        c.ParentForm.Dispose()
    End Sub
End Class
