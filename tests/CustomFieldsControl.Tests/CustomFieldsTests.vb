' Drives the custom-fields grid against the database, whose fields are defined by Seed below. Each
' test clears and inserts the stored values of its own record id, hosts a connected control, and
' loads that record with GetLookupData. It then edits cells of gvCustomFields and checks the grid,
' the save's result or the rows Stored reads back. Record ids differ per test, so the tests of the
' shared collection never see each other's values.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports CF = CustomFieldsControl.CustomFieldsControl

<Collection("db")>
Public Class CustomFieldsTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' The grid on a shown form, connected as a record dialog would connect it.
    Private Shared Function Host() As CF
        Dim ctl As New CF
        Dim f As New Form
        f.Controls.Add(ctl)
        ' The form is shown before CF_Connection, so the control and its grid have window handles
        ' when the connection and the later loads run.
        f.Show()
        ctl.CF_Connection("UR0001", SqlServerFixture.ConnectionString)
        Return ctl
    End Function

    Private Shared Function Stored(fid As String) As String
        Dim s As String = ""
        ' Reads a record's stored values as "field=value;" pairs in ID order; a record with no
        ' rows gives an empty string.
        Using c As New SqlConnection(SqlServerFixture.ConnectionString), cmd As New SqlCommand("SELECT CUSTFIELDID, CUSTFIELDVALUE FROM RTNRECORDCFVALUES WHERE FILEID=@p ORDER BY ID", c)
            cmd.Parameters.AddWithValue("@p", fid)
            c.Open()
            Using r = cmd.ExecuteReader()
                While r.Read()
                    s &= r.GetString(0) & "=" & r.GetString(1) & ";"
                End While
            End Using
        End Using
        Return s
    End Function

    <Fact>
    Public Sub ARecordsFieldsLoadAndEditedValuesAreSaved()
        SqlServerFixture.Scalar("DELETE FROM RTNRECORDCFVALUES WHERE FILEID='FL00000001'; INSERT INTO RTNRECORDCFVALUES (FILEID,CUSTFIELDID,CUSTFIELDVALUE) VALUES ('FL00000001','CF00000001','R-1'); INSERT INTO RTNRECORDCFVALUES (FILEID,CUSTFIELDID,CUSTFIELDVALUE) VALUES ('FL00000001','CF00000002','3/1/2024')")
        Dim ctl = Host(), audited As String = ""
        AddHandler ctl.AuditTrailcustomfield, Sub(fid) audited = fid
        ctl.GetLookupData("FL00000001")
        Dim gv = ctl.gvCustomFields
        ' The grid has one row per defined field, not per stored value: FL00000001 holds two
        ' values, but all three fields are listed in CFORDER order, so row 1 is the date.
        Assert.Equal(3, gv.RowCount)
        Assert.Equal(#3/1/2024#, CDate(gv.GetRowCellValue(1, "CUSTFIELDVALUE")))
        gv.SetRowCellValue(0, "CUSTFIELDVALUE", "R-2")
        ' Row 2, the pick-list field, had no stored value, so the save adds it as a third row.
        gv.SetRowCellValue(2, "CUSTFIELDVALUE", "Box 7")
        Assert.True(ctl.Save_customfield())
        Assert.Equal("FL00000001", audited)
        Assert.Equal("CF00000001=R-2;CF00000002=3/1/2024;CF00000003=Box 7;", Stored("FL00000001"))
    End Sub

    <Fact>
    Public Sub ARequiredFieldLeftEmptyStopsTheSave()
        Dim ctl = Host()
        ctl.GetLookupData("FL00000002")
        ctl.gvCustomFields.SetRowCellValue(1, "CUSTFIELDVALUE", "3/1/2024")
        ' Row 0 is the required Reference field, left empty: the save fails, focus goes to that
        ' row, and nothing is written, not even the date.
        Assert.False(ctl.Save_customfield())
        Assert.Equal(0, ctl.gvCustomFields.FocusedRowHandle)
        Assert.Equal("", Stored("FL00000002"))
    End Sub

    <Fact>
    Public Sub FieldsOfSeveralRecordsAreKeptCopiedAndRemovedPerRecord()
        SqlServerFixture.Scalar("DELETE FROM RTNRECORDCFVALUES WHERE FILEID='FL00000004'; INSERT INTO RTNRECORDCFVALUES (FILEID,CUSTFIELDID,CUSTFIELDVALUE) VALUES ('FL00000004','CF00000002','12/31/2023')")
        Dim ctl = Host()
        Assert.True(ctl.createDSFl_CF())
        ctl.GetLookupData("FL00000004", False, True)
        Assert.True(ctl.setFiledetailspCFdata("FL00000004"))
        ' The fields of FL00000004 are copied to FL00000005 in dsFl_CF, and removing FL00000004
        ' leaves only the copies; sorted by CUSTFIELDID, row 1 is CF00000002 with its stored text.
        ctl.copyCFdata("FL00000004", "FL00000005")
        Assert.True(ctl.RemoveFileDetailsProfileData("FL00000004"))
        Dim rows = ctl.dsFl_CF.Tables("CUSTOMFIELDS").Select("", "CUSTFIELDID")
        Assert.Equal({"FL00000005", "FL00000005", "FL00000005"}, rows.Select(Function(r) CStr(r("RECOID"))))
        Assert.Equal("12/31/2023", rows(1)("CUSTFIELDVALUE"))
    End Sub

    <Fact>
    Public Sub ATextFieldOffersItsStoredSuggestionsAndTheCurrentValue()
        SqlServerFixture.Scalar("DELETE FROM RTNRECORDCFVALUES WHERE FILEID='FL00000006'; INSERT INTO RTNRECORDCFVALUES (FILEID,CUSTFIELDID,CUSTFIELDVALUE) VALUES ('FL00000006','CF00000001','Own')")
        Dim ctl = Host()
        ctl.GetLookupData("FL00000006")
        Dim gv = ctl.gvCustomFields
        gv.FocusedRowHandle = 0
        gv.FocusedColumn = gv.Columns("CUSTFIELDVALUE")
        gv.ShowEditor()
        ' Lets queued messages run before the editor's data source is read.
        Application.DoEvents()
        Dim list = CType(CType(gv.ActiveEditor, LookUpEdit).Properties.DataSource, DataTable)
        ' A blank entry comes first, then the field's two suggestions, then the record's own
        ' value.
        Assert.Equal({"", "Alpha", "Beta", "Own"}, list.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("P1"))))
    End Sub
End Class

' Three fields: a required text field with two suggestions, a date and a pick list.
Partial Public NotInheritable Class SqlServerFixture
    Private Sub Seed(ByVal c As SqlConnection)
        ' Only Reference is required; CFORDER sets the grid's row order that the tests rely on.
        Exec(c, "INSERT INTO RTNCUSTOMFIELDS (CUSTFIELDID,CFNAME,CFDATATYPE,CFREQUIRED,CFORDER) VALUES ('CF00000001','Reference','TEXT',1,1)")
        Exec(c, "INSERT INTO RTNCUSTOMFIELDS (CUSTFIELDID,CFNAME,CFDATATYPE,CFREQUIRED,CFORDER) VALUES ('CF00000002','Review date','DATE',0,2)")
        Exec(c, "INSERT INTO RTNCUSTOMFIELDS (CUSTFIELDID,CFNAME,CFDATATYPE,CFREQUIRED,CFORDER) VALUES ('CF00000003','Box','STATIC',0,3)")
        ' Beta gets the lower CFID, so the Alpha-then-Beta list in the suggestion test is not CFID
        ' order.
        Exec(c, "INSERT INTO RTNCUSTFIELDVALUES (CFID,CUSTFIELDID,CUSTFIELDVALUE) VALUES (1,'CF00000001','Beta')")
        Exec(c, "INSERT INTO RTNCUSTFIELDVALUES (CFID,CUSTFIELDID,CUSTFIELDVALUE) VALUES (2,'CF00000001','Alpha')")
        Exec(c, "INSERT INTO RTNCUSTFIELDVALUES (CFID,CUSTFIELDID,CUSTFIELDVALUE) VALUES (3,'CF00000003','Box 7')")
    End Sub
End Class
