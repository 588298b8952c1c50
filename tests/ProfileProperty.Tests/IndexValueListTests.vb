' Seeds a non-live profile PF0140 whose only index, Carrier, is EXTERNAL and filled by a query
' returning Alpha and Beta. It then drives the ProfileProperty control on a shown form. A second
' test shows frmAddStaticValue and checks where its Cancel button lies.
Imports PP = ProfileProperty.ProfileProperty

' The index grid's list of an external index, and the dialog that adds a value to a static list.
<Collection("db")>
Public Class IndexValueListTests
    Public Sub New(fx As SqlServerFixture)
        ' The guard checks PF0140 only, so all four rows are inserted together on the first run
        ' and skipped afterwards.
        SqlServerFixture.Scalar("IF NOT EXISTS (SELECT 1 FROM PROFILE WHERE PROFILEID = 'PF0140') BEGIN " &
            "INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC, ISLIVE) VALUES ('PF0140', 'Shipment', '', 0) " &
            "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PR0140', 'Carrier', 'EXTERNAL') " &
            "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, SEQUENCE) VALUES ('PF0140', 'PR0140', 1) " &
            "INSERT INTO EXTERNAL_PROPERTIES (PROPERTYID, QUERY) VALUES ('PR0140', 'SELECT ''Alpha'' AS CARRIER UNION ALL SELECT ''Beta''') END")
    End Sub

    ' Opening the Carrier cell's list twice offers the external source's values and one blank entry each time.
    <Fact>
    Public Sub AnExternalIndexEditedTwiceListsOneBlankEntry()
        Dim f As New Form
        Dim p As New PP With {.Dock = DockStyle.Fill}
        f.Controls.Add(p)
        f.Show()
        Try
            ' Choosing PF0140 through lkpProfile loads its single Carrier row, and AllowEdit
            ' permits the editor to open.
            p.clear_lkpProfile("UR0002", SqlServerFixture.ConnectionString)
            p.GetLookupData("FD00000001", False, False)
            p.lkpProfile.EditValue = "PF0140"
            p.AllowEdit = True
            Application.DoEvents()
            ' There are two passes, and each one focuses row 0's value cell, opens its editor,
            ' reads the first column of the editor's DataTable, and then closes it. If reopening
            ' added another blank entry, the second array would be longer than the first.
            Dim listed As String()() = Enumerable.Range(0, 2).Select(Function(i)
                                                                          p.gvProfile.FocusedRowHandle = 0
                                                                          p.gvProfile.FocusedColumn = p.gvProfile.Columns("PROPERTYVALUE")
                                                                          p.gvProfile.ShowEditor()
                                                                          Application.DoEvents()
                                                                          ' CType throws if the active editor is not a
                                                                          ' GridLookUpEdit, which fails the test.
                                                                          Dim ed = CType(p.gvProfile.ActiveEditor, DevExpress.XtraEditors.GridLookUpEdit)
                                                                          Dim rows As String() = CType(ed.Properties.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString).ToArray
                                                                          p.gvProfile.HideEditor()
                                                                          Application.DoEvents()
                                                                          Return rows
                                                                      End Function).ToArray
            ' The single trailing "" is the blank entry that comes after the two query rows.
            Assert.Equal({"Alpha", "Beta", ""}, listed(0))
            Assert.Equal({"Alpha", "Beta", ""}, listed(1))
        Finally
            f.Dispose()
        End Try
    End Sub

    ' The Add dialog's Cancel button lies inside the dialog, beside Save.
    <Fact>
    Public Sub TheAddValueDialogShowsItsCancelButton()
        ' The dialog is given an empty table with the columns PID, P2 and P1, along with ADD mode
        ' and two empty strings.
        Dim dt As New DataTable
        dt.Columns.Add("PID") : dt.Columns.Add("P2") : dt.Columns.Add("P1")
        Using d As New Global.ProfileProperty.frmAddStaticValue(Global.ProfileProperty.frmAddStaticValue.Mode.ADD, "", "", dt)
            d.Show()
            Application.DoEvents()
            ' Rectangle.Contains is true only when the button's whole Bounds rectangle lies within
            ' the client area.
            Assert.True(d.ClientRectangle.Contains(Boxes.Find(Of Control)(d, "btnCancel").Bounds))
        End Using
    End Sub
End Class
