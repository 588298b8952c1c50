Imports PP = ProfileProperty.ProfileProperty

' Issue 140: a live profile (Address: Country, then Capital filled in from Country through its lookup query).
<Collection("db")>
Public Class Issue140DependentIndexTests
    Public Sub New(fx As SqlServerFixture)
        SqlServerFixture.Scalar("IF NOT EXISTS (SELECT 1 FROM PROFILE WHERE PROFILEID = 'PF0142') BEGIN " &
            "INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC, ISLIVE) VALUES ('PF0142', 'Address', '', 1) " &
            "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PR0142', 'Country', 'Text') " &
            "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PR0143', 'Capital', 'Text') " &
            "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, SEQUENCE) VALUES ('PF0142', 'PR0142', 1) " &
            "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, SEQUENCE) VALUES ('PF0142', 'PR0143', 2) " &
            "INSERT INTO EXT_PROFILE_DETAIL (ID, PROFILEID, PROPERTYIDS, DEPENDENTON, QUERY) VALUES (1421, 'PF0142', 'PR0142', '', 'SELECT ''France'' AS COUNTRY') " &
            "INSERT INTO EXT_PROFILE_DETAIL (ID, PROFILEID, PROPERTYIDS, DEPENDENTON, QUERY) VALUES (1422, 'PF0142', 'PR0143', 'PR0142', 'SELECT ''Paris'' AS CAPITAL WHERE ''{PR0142}'' = ''France''') " &
            "INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, OWNERID, SECURITYID, PROFID) VALUES ('FL00000142', 'letter.pdf', 'FD00000001', 'UR0002', 'SE00000001', 'PF0142') " &
            "INSERT INTO FILEPROPERTIES (FILEID, PROPERTYID, PROPERTYVALUE) VALUES ('FL00000142', 'PR0142', 'France') END")
    End Sub

    ' A file of the live profile with Country France opens with its Capital filled in from the lookup.
    <Fact>
    Public Sub ALiveProfileFillsADependentIndex()
        Dim f As New Form
        Dim p As New PP With {.Dock = DockStyle.Fill}
        f.Controls.Add(p)
        f.Show()
        Try
            p.clear_lkpProfile("UR0002", SqlServerFixture.ConnectionString)
            p.GetLookupData("FL00000142", True)
            Application.DoEvents()
            Assert.Equal({"France", "Paris"}, Enumerable.Range(0, p.gvProfile.RowCount).Select(Function(i) p.gvProfile.GetRowCellValue(i, "PROPERTYVALUE").ToString).ToArray)
        Finally
            f.Dispose()
        End Try
    End Sub
End Class
