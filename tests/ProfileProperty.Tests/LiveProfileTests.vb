Imports PP = ProfileProperty.ProfileProperty

' The index ids and values the import (009) and the scanning station (013) file a document with, on a
' live profile whose index Client is filled from the index Client no.
<Collection("db")>
Public Class LiveProfileTests
    Public Sub New(fx As SqlServerFixture)
        SqlServerFixture.Scalar("IF NOT EXISTS (SELECT 1 FROM PROFILE WHERE PROFILEID = 'PF0144') BEGIN " &
            "INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC, ISLIVE) VALUES ('PF0144', 'Case', '', 1) " &
            "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PR1401', 'Client', 'Text') " &
            "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PR1402', 'Client no', 'Text') " &
            "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, SEQUENCE) VALUES ('PF0144', 'PR1401', 1) " &
            "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, SEQUENCE) VALUES ('PF0144', 'PR1402', 2) " &
            "INSERT INTO EXT_PROFILE_DETAIL (ID, PROFILEID, PROPERTYIDS, DEPENDENTON, QUERY) VALUES (144, 'PF0144', 'PR1401', 'PR1402', 'SELECT ''Acme'' AS CLIENT') END")
    End Sub

    ' Client "Acme" (filled in, so sent as an empty slot) and Client no "C-7": each value stays paired with its own id.
    <Fact>
    Public Sub EachIndexValueKeepsItsOwnId()
        Dim f As New Form
        Dim p As New PP With {.Dock = DockStyle.Fill}
        f.Controls.Add(p)
        f.Show()
        Try
            p.clear_lkpProfile("UR0002", SqlServerFixture.ConnectionString)
            p.GetLookupData("FD00000001", False, False)
            p.lkpProfile.EditValue = "PF0144"
            p.AllowEdit = True
            Application.DoEvents()
            p.gvProfile.SetRowCellValue(1, "PROPERTYVALUE", "C-7")
            p.gvProfile.SetRowCellValue(0, "PROPERTYVALUE", "Acme")
            p.createDSFl_prof()
            p.setFiledetailsprofiledata("/tmp/c.pdf", "c.pdf")
            Dim ids As String = "", vals As String = "", prof As String = ""
            p.GetFilePropIdPropval("/tmp/c.pdf", ids, vals, prof)
            Assert.Equal("PR1401,PR1402,", ids)
            Assert.Equal("♠C-7♠", vals)
        Finally
            f.Dispose()
        End Try
    End Sub
End Class
