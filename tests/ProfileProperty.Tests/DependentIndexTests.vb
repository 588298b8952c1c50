' Seeds two files and checks, through the shared ProfilePropertyTests.Open and Values helpers,
' what the index grid shows for each. FL00000142 belongs to the live profile PF0142, where Capital
' is derived from Country by a lookup query. FL00000143 belongs to the Invoice profile PF0002 and
' stores two Customer values. Each test reads the grid's PROPERTYVALUE column row by row, then
' disposes the form that Open created, so no window outlives a test.
Imports PP = ProfileProperty.ProfileProperty

' A live profile (Address: Country, then Capital filled in from Country through its lookup query).
<Collection("db")>
Public Class DependentIndexTests
    Public Sub New(fx As SqlServerFixture)
        ' The whole batch is skipped once PF0142 exists, so each test instance may call this
        ' again. In row 1422's query, {PR0142} takes Country's value: with France the WHERE holds
        ' and the query returns Paris. FL00000143 stores PR0002 twice, giving the grid three rows.
        SqlServerFixture.Scalar("IF NOT EXISTS (SELECT 1 FROM PROFILE WHERE PROFILEID = 'PF0142') BEGIN " &
            "INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC, ISLIVE) VALUES ('PF0142', 'Address', '', 1) " &
            "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PR0142', 'Country', 'Text') " &
            "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PR0143', 'Capital', 'Text') " &
            "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, SEQUENCE) VALUES ('PF0142', 'PR0142', 1) " &
            "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, SEQUENCE) VALUES ('PF0142', 'PR0143', 2) " &
            "INSERT INTO EXT_PROFILE_DETAIL (ID, PROFILEID, PROPERTYIDS, DEPENDENTON, QUERY) VALUES (1421, 'PF0142', 'PR0142', '', 'SELECT ''France'' AS COUNTRY') " &
            "INSERT INTO EXT_PROFILE_DETAIL (ID, PROFILEID, PROPERTYIDS, DEPENDENTON, QUERY) VALUES (1422, 'PF0142', 'PR0143', 'PR0142', 'SELECT ''Paris'' AS CAPITAL WHERE ''{PR0142}'' = ''France''') " &
            "INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, OWNERID, SECURITYID, PROFID) VALUES ('FL00000142', 'letter.pdf', 'FD00000001', 'UR0002', 'SE00000001', 'PF0142') " &
            "INSERT INTO FILEPROPERTIES (FILEID, PROPERTYID, PROPERTYVALUE) VALUES ('FL00000142', 'PR0142', 'France') " &
            "INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, OWNERID, SECURITYID, PROFID) VALUES ('FL00000143', 'may.pdf', 'FD00000001', 'UR0002', 'SE00000001', 'PF0002') " &
            "INSERT INTO FILEPROPERTIES (FILEID, PROPERTYID, PROPERTYVALUE) VALUES ('FL00000143', 'PR0001', 'INV-0143') " &
            "INSERT INTO FILEPROPERTIES (FILEID, PROPERTYID, PROPERTYVALUE) VALUES ('FL00000143', 'PR0002', 'Acme') " &
            "INSERT INTO FILEPROPERTIES (FILEID, PROPERTYID, PROPERTYVALUE) VALUES ('FL00000143', 'PR0002', 'Beta') END")
    End Sub

    ' A file of the live profile with Country France opens with its Capital filled in from the lookup.
    <Fact>
    Public Sub ALiveProfileFillsADependentIndex()
        ' Only Country is stored for this file, so a Paris in the second row can only come from
        ' the dependent lookup.
        Dim p As PP = ProfilePropertyTests.Open("FL00000142")
        Try
            Assert.Equal({"France", "Paris"}, ProfilePropertyTests.Values(p))
        Finally
            ' The host form comes from FindForm because Open keeps no other reference to it.
            p.FindForm().Dispose()
        End Try
    End Sub

    ' A file kept with two Customers: the cross on the second one takes it away.
    <Fact>
    Public Sub TheCrossRemovesASecondStoredValue()
        Dim p As PP = ProfilePropertyTests.Open("FL00000143")
        Try
            Assert.Equal({"INV-0143", "Acme", "Beta"}, ProfilePropertyTests.Values(p))
            ' The cross lives in the DataGridView that gdProfile holds, in the column bound to
            ' MINUS.
            Dim d As DataGridView = p.gdProfile.Controls.OfType(Of DataGridView)().First
            ' Row 2 is the second Customer (rows: Number INV-0143, Acme, Beta), so the click
            ' targets the Beta row.
            Dim r As System.Drawing.Rectangle = d.GetCellDisplayRectangle(d.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.DataPropertyName = "MINUS").Index, 2, False)
            Dim m As New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)
            For Each ev As String In {"OnMouseDown", "OnMouseClick", "OnMouseUp"}
                ' These handlers are protected on Control, so reflection calls them in the order a
                ' real click raises them.
                GetType(Control).GetMethod(ev, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d, {m})
            Next
            ' Pending messages are pumped so the removal is applied before the grid is read again.
            Application.DoEvents()
            Assert.Equal({"INV-0143", "Acme"}, ProfilePropertyTests.Values(p))
        Finally
            p.FindForm().Dispose()
        End Try
    End Sub
End Class
