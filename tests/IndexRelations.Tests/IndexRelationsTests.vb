' Exercises the index-relation rule panel against a seeded SQL Server database. Each test builds a
' panel through Host, which hands it the test's in-memory rule and external-query tables, connects
' it to the fixture's database and shows it on a form. The test then drives the panel's editors,
' fetched by name through Ui. It inspects the rows the panel wrote back into those tables, and
' runs the stored queries against the database. The partial fixture's Seed supplies the two
' profiles, their properties, one tagged file and a three-level folder chain that these tests
' read.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports IR = IndexRelations.IndexRelations

<Collection("db")>
Public Class IndexRelationsTests
    ''' <summary>
    ''' rules takes the rule table's columns in the order the asserts read by position. ext takes
    ''' the external-query table's columns. The same two tables go to every panel a test builds, so
    ''' any row a panel adds or removes is visible to the asserts.
    ''' </summary>
    Private ReadOnly rules As New DataTable, ext As New DataTable
    ''' <summary>
    ''' Counts Save_button_clicked events. xUnit builds a new instance for each test, so the count
    ''' and both tables start empty in every test.
    ''' </summary>
    Private saved As Integer

    Public Sub New(fx As SqlServerFixture)
        ' Columns are added untyped, so they hold strings. EXT_ID is last and links a rule row to
        ' the ID of its row in ext.
        For Each c In "INDEXRELATIONID PROFILEID TYPEOFRELATION TABLEQUERYIN MASTERINDEX DEPENDENTINDEX QUERIEDPROFILEID BASELOCATION LEVELS INDEX_LEVELS EXT_ID".Split(" "c)
            rules.Columns.Add(c)
        Next
        For Each c In "ID PROPERTYIDS DEPENDENTON QUERY INDEXTYPE".Split(" "c)
            ext.Columns.Add(c)
        Next
        ' INDEXRELATION is the only typed column; the delete test fills it with True.
        ext.Columns.Add("INDEXRELATION", GetType(Boolean))
    End Sub

    ' The rule panel of profile PF0001 (indexes Client, Year, Region) on a shown form, its tables set before it loads.
    Private Function Host(mode As IR.Mode, Optional id As String = "") As IR
        ' Becomes dtProp, the indexes of PF0001 offered by the panel, each with its data type.
        Dim prop As New DataTable
        prop.Columns.Add("PROPERTYID") : prop.Columns.Add("PROPERTY NAME") : prop.Columns.Add("DATA TYPE")
        prop.Rows.Add("PR0001", "Client", "TEXT") : prop.Rows.Add("PR0002", "Year", "NUMERIC") : prop.Rows.Add("PR0003", "Region", "TEXT")
        ' With Create the panel starts blank. With Modify and an id, the panel works on the row in
        ' rules that has that INDEXRELATIONID.
        Dim ctl As New IR With {.Profileid = "PF0001", .OpenMode = mode, .IndexRelationID = id, .dtProp = prop,
            .dtIndexRelations = rules, .dt_ExternalTable = ext, .CalledFrom = IR.UsedAt.client}
        ' A successful save is expected to raise this once. An unknown rule id leaves the count at
        ' 0.
        AddHandler ctl.Save_button_clicked, Sub() saved += 1
        ' The connection and every property are set before the form is shown. Showing the form
        ' creates the control and raises its Load, which needs them in place.
        ctl.CreateDBConnection("UR0001", SqlServerFixture.ConnectionString)
        Dim f As New Form
        f.Controls.Add(ctl)
        f.Show()
        Return ctl
    End Function

    ''' <summary>
    ''' Returns the panel's child editor of type T with the given control name.
    ''' </summary>
    Private Shared Function Ui(Of T As Control)(ctl As IR, name As String) As T
        Return Boxes.Find(Of T)(ctl, name)
    End Function

    <Fact>
    Public Sub ARuleOnAnotherProfilesValuesOffersTheSharedIndexesAndSavesARunnableQuery()
        Dim ctl = Host(IR.Mode.Create)
        ' Choosing PF0002 as the profile to query limits the master lookup to indexes both
        ' profiles have. PF0001 has PR0001 to PR0003 and PF0002 has PR0001 and PR0003, so Year
        ' (PR0002) drops out.
        Ui(Of LookUpEdit)(ctl, "lkpProfile").EditValue = "PF0002"
        Dim common = CType(Ui(Of LookUpEdit)(ctl, "lkpMasterIndexes").Properties.DataSource, DataTable)
        ' Sorting makes the comparison independent of the order of the lookup's rows.
        Assert.Equal({"PR0001", "PR0003"}, common.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("PROPERTYID"))).OrderBy(Function(s) s))
        Ui(Of LookUpEdit)(ctl, "lkpMasterIndexes").EditValue = "PR0001"
        Ui(Of LookUpEdit)(ctl, "lkpDependentIndex").EditValue = "PR0003"
        ' Index 1 of this combo is what lands as "1" in the rule's TABLEQUERYIN column.
        Ui(Of ComboBoxEdit)(ctl, "cmbFilesFolders").SelectedIndex = 1
        Ui(Of SimpleButton)(ctl, "btnSave").PerformClick()
        Assert.Equal(1, saved)
        ' Skip(2).Take(5) reads TYPEOFRELATION, TABLEQUERYIN, MASTERINDEX, DEPENDENTINDEX and
        ' QUERIEDPROFILEID. The values 0, 1, master, dependent and queried profile are what the
        ' choices above produce.
        Assert.Equal({"0", "1", "PR0001", "PR0003", "PF0002"}, rules.Rows(0).ItemArray.Skip(2).Take(5).Select(Function(v) CStr(v)))
        Assert.Equal(ext.Rows(0)("ID"), rules.Rows(0)("EXT_ID"))
        ' The stored query, with a master value put in for its placeholder, gives the dependent values.
        Assert.Equal("North", SqlServerFixture.Scalar(CStr(ext.Rows(0)("QUERY")).Replace("{PR0001}", "Acme")))
    End Sub

    ' In Modify mode a rule saved into an empty rule table is kept, with its external row.
    <Fact>
    Public Sub ARuleSavedInModifyModeIntoAnEmptyTableIsKept()
        Dim ctl = Host(IR.Mode.Modify)
        Ui(Of LookUpEdit)(ctl, "lkpProfile").EditValue = "PF0002"
        Ui(Of LookUpEdit)(ctl, "lkpMasterIndexes").EditValue = "PR0001"
        Ui(Of LookUpEdit)(ctl, "lkpDependentIndex").EditValue = "PR0003"
        Ui(Of SimpleButton)(ctl, "btnSave").PerformClick()
        Assert.Equal(1, saved)
        ' Single also asserts that exactly one rule row exists. Skip(4).Take(3) reads MASTERINDEX,
        ' DEPENDENTINDEX and QUERIEDPROFILEID.
        Assert.Equal({"PR0001", "PR0003", "PF0002"}, rules.Rows.Cast(Of DataRow).Single().ItemArray.Skip(4).Take(3).Select(Function(v) CStr(v)))
        Assert.Equal(ext.Rows(0)("ID"), rules.Rows(0)("EXT_ID"))
    End Sub

    <Fact>
    Public Sub AFolderStructureRuleLoadsForEditingAndSavesItsFolderQuery()
        ' This is a type 1 (folder structure) rule based at FD00000001, with LEVELS "1,1" and
        ' INDEX_LEVELS Client and Year. Ten values for eleven columns leave EXT_ID empty.
        rules.Rows.Add("IN00000001", "PF0001", "1", Nothing, Nothing, Nothing, Nothing, "FD00000001", "1,1", "PR0001,PR0002")
        Dim ctl = Host(IR.Mode.Modify, "IN00000001")
        ' The base location is shown by its folder name from the seeded FOLDERSTRUCTURE, not by
        ' its id.
        Assert.Equal("Finance", Ui(Of TextEdit)(ctl, "txtBaseLocation").Text)
        Assert.True(Ui(Of CheckEdit)(ctl, "chkLevel2").Checked)
        Ui(Of SimpleButton)(ctl, "btnSave").PerformClick()
        ' Saving a loaded rule changes that row instead of adding a second one.
        Assert.Equal(1, rules.Rows.Count)
        Assert.Equal("PR0001,PR0002", ext.Rows(0)("PROPERTYIDS"))
        ' The seeded chain runs Finance, then a folder named as the client, then 2024. The query,
        ' given the client value, must therefore reach the next level down.
        Assert.Equal("2024", SqlServerFixture.Scalar(CStr(ext.Rows(0)("QUERY")).Replace("{PR0001}", "Acme")))
    End Sub

    <Fact>
    Public Sub AStoredRuleIsDeletedFromTheDatabase_AnUnknownOneIsNotSaved()
        ' A database row is needed so the delete has something to remove. The in-memory rows below
        ' mirror it, and EXT_ID "7" points at the ext row.
        SqlServerFixture.Scalar("INSERT INTO INDEXRELATIONRULES (INDEXRELATIONID,PROFILEID,TYPEOFRELATION) VALUES ('IN00000002','PF0001',1)")
        rules.Rows.Add("IN00000002", "PF0001", "1", Nothing, Nothing, Nothing, Nothing, "FD00000001", "1", "PR0001", "7")
        ext.Rows.Add("7", "PR0001", "PR0001", "", "1", True)
        ' IN00000009 is in neither table, so its Save must not raise the event; saved stays 0.
        Ui(Of SimpleButton)(Host(IR.Mode.Modify, "IN00000009"), "btnSave").PerformClick()
        Assert.Equal(0, saved)
        Dim ctl = Host(IR.Mode.Modify, "IN00000002")
        ' The Boxes scope supplies a Yes answer to the confirmation that the delete click raises.
        Using New Boxes(DialogResult.Yes)
            Ui(Of SimpleButton)(ctl, "btnDeleteRule").PerformClick()
        End Using
        ' The delete clears all three places: the database row, the rule row and its linked
        ' external row.
        Assert.Equal(0, SqlServerFixture.Scalar("SELECT COUNT(*) FROM INDEXRELATIONRULES WHERE INDEXRELATIONID='IN00000002'"))
        Assert.Equal(0, rules.Rows.Count)
        Assert.Equal(0, ext.Rows.Count)
    End Sub
End Class

' Two profiles sharing Client and Region, a file of PF0002 carrying both, a cabinet with a folder named as a client.
Partial Public NotInheritable Class SqlServerFixture
    ''' <summary>
    ''' FOLDERHEADER holds the parent folder id, and '0' marks the top folder Finance.
    ''' </summary>
    Private Sub Seed(ByVal c As SqlConnection)
        Exec(c, "INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PF0001','Invoices')")
        Exec(c, "INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PF0002','Orders')")
        For Each p In {"PR0001,Client,TEXT", "PR0002,Year,NUMERIC", "PR0003,Region,TEXT"}
            Exec(c, "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES (@p0,@p1,@p2)", p.Split(","c))
        Next
        For Each p In {"PF0001,PR0001", "PF0001,PR0002", "PF0001,PR0003", "PF0002,PR0001", "PF0002,PR0003"}
            Exec(c, "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID) VALUES (@p0,@p1)", p.Split(","c))
        Next
        Exec(c, "INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,PROFID) VALUES ('FL00000001','a.pdf','FD00000002','PF0002')")
        Exec(c, "INSERT INTO FILEPROPERTIES (FILEID,PROPERTYID,PROPERTYVALUE) VALUES ('FL00000001','PR0001','Acme')")
        Exec(c, "INSERT INTO FILEPROPERTIES (FILEID,PROPERTYID,PROPERTYVALUE) VALUES ('FL00000001','PR0003','North')")
        Exec(c, "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER) VALUES ('FD00000001','Finance','0')")
        Exec(c, "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER) VALUES ('FD00000002','Acme','FD00000001')")
        Exec(c, "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER) VALUES ('FD00000003','2024','FD00000002')")
    End Sub
End Class
