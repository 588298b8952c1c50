' These tests cover three things: the filename-template button control, its management dialog
' frmFilenameTemplate, and the listing control that fills a template in for a file. They run
' against the users, profiles, indexes and templates seeded at the bottom of the file. Dialog
' opens the management dialog through the button and runs an action inside it. Meanwhile a Boxes
' instance answers message boxes with Yes and collects their texts. Add, Pick, Names and Count are
' built on Dialog and on the FILENAMETEMPLATE table. List hosts the listing control, hands it a
' profile and index values when its button asks for them, and returns the name it reports.
Imports System.Data.SqlClient
Imports System.Reflection
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid

<Collection("db")>
Public Class FilenameTemplateTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    Private Shared Function Item(ByVal f As Form, ByVal name As String) As BarItem
        ' The property is looked up on the form's runtime type and must be a non-public instance
        ' BarItem.
        Return CType(f.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), BarItem)
    End Function

    Private Shared Sub Click(ByVal f As Control, ByVal name As String)
        ' The button is found by name anywhere under f and clicked.
        Boxes.Find(Of Button)(f, name).PerformClick()
    End Sub

    Private Shared Function Names(ByVal f As Form) As String()
        ' The names are read in the order of the grid's DataTable rows, not of any view sorting.
        Dim dt As DataTable = CType(Boxes.Find(Of GridControl)(f, "gdFileTemplate").DataSource, DataTable)
        Return dt.Rows.Cast(Of DataRow).Select(Function(r) r("FILENAME").ToString).ToArray
    End Function

    ' Focuses the grid row of template name, as a click on it does.
    Private Shared Sub Pick(ByVal f As Form, ByVal name As String)
        ' The row's index in the DataTable is used as the view row handle, so this only focuses
        ' the right row while the view shows rows in table order.
        CType(Boxes.Find(Of GridControl)(f, "gdFileTemplate").MainView, GridView).FocusedRowHandle = Array.IndexOf(Names(f), name)
    End Sub

    ' The template button as 009's import dialog and 053's list set it up: a click opens frmFilenameTemplate for
    ' profile PF0001, where act runs before the dialog is closed. Returns the message box texts.
    Private Shared Function Dialog(ByVal user As String, ByVal act As Action(Of Form)) As List(Of String)
        ' Confirmations are answered Yes; the host and the control are disposed when the block
        ' ends.
        Using d As New Boxes(DialogResult.Yes), host As New Form, c As New Global.dvFilenameTemplate.dvFilenameTemplate
            c.ConnectionString = SqlServerFixture.ConnectionString
            c.ProfileID = "PF0001"
            c.UserID = user
            c.ShowFilenameTemplate = True
            host.Controls.Add(c)
            host.Show()
            d.On(Of frmFilenameTemplate)(Sub(f)
                                             act(f)
                                             ' The dialog is closed after act so that the button's
                                             ' click returns.
                                             f.Close()
                                         End Sub)
            Click(c, "btnFileTemplate")
            ' The texts are returned from inside the Using block, so the list is taken before the
            ' Boxes instance is disposed.
            Return d.Texts
        End Using
    End Function

    ' Adds a template for profile PF0002 through the dialog.
    Private Shared Function Add(ByVal user As String, ByVal text As String, Optional ByVal pub As Boolean = False) As List(Of String)
        Return Dialog(user, Sub(f)
                                Click(f, "btnAdd")
                                ' The dialog opens for PF0001; the lookup is switched so that the
                                ' new template belongs to PF0002.
                                Boxes.Find(Of LookUpEdit)(f, "lkpProfile").EditValue = "PF0002"
                                Boxes.Find(Of TextEdit)(f, "txtFileName").Text = text
                                Boxes.Find(Of CheckEdit)(f, "chkPublic").Checked = pub
                                Click(f, "btnSave")
                            End Sub)
    End Function

    Private Shared Function Count(ByVal name As String) As Integer
        ' The name is passed as a parameter, so names with spaces or only whitespace are matched
        ' exactly.
        Return CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM FILENAMETEMPLATE WHERE FILENAME=@p0", name))
    End Function

    <Fact>
    Public Sub TokensMakeATemplateThatTheListFillsIn()
        Dim listed As String() = Nothing
        Dialog("UR0001", Sub(f)
                             Click(f, "btnAdd")
                             Dim index As BarSubItem = CType(Item(f, "tbstIndex"), BarSubItem)
                             ' Traced through the expected text: this item inserts <<Invoice No>>,
                             ' and "_" follows it.
                             index.ItemLinks(1).Item.PerformClick()
                             Boxes.Find(Of TextEdit)(f, "txtFileName").Text &= "_"
                             ' This is the fifth entry of the first submenu, which adds <<Invoice
                             ' Date: YYYY>>; popbtnDD then appends <<DD>>.
                             CType(index.ItemLinks(0).Item, BarSubItem).ItemLinks(4).Item.PerformClick()
                             Item(f, "popbtnDD").PerformClick()
                             Click(f, "btnSave")
                             listed = Names(f)
                         End Sub)
        Assert.Contains("<<Invoice No>>_<<Invoice Date: YYYY>><<DD>>", listed)
        ' The stored value replaces index names with their ids, IX0001 and IX0002, while FILENAME
        ' keeps the names; the template stays under PF0001 because Add was not used.
        Assert.Equal("<<IX0001>>_<<IX0002: YYYY>><<DD>>", SqlServerFixture.Scalar("SELECT FILENAMEIDVALUE FROM FILENAMETEMPLATE WHERE CREATEDBY='UR0001' AND PROFILEID='PF0001'"))

        ' The scanning station's list (013 frmgdpict_scanner) for a file of that profile.
        Dim p As New DataTable
        p.Columns.Add("PROPERTYID") : p.Columns.Add("PROPERTYVALUE") : p.Columns.Add("DATATYPE")
        p.Rows.Add("IX0001", "INV-42", "Text")
        p.Rows.Add("IX0002", "2026-03-05", "Date")
        ' The template fills in as follows: "INV-42" replaces IX0001, the date's year 2026
        ' replaces "IX0002: YYYY", and <<DD>> becomes today's day rather than the invoice's 05.
        Assert.Equal("INV-42_2026" & Now.ToString("dd"), List("UR0001", p, True))
    End Sub

    <Fact>
    Public Sub AListWithoutTemplatesChoosesNothing()
        ' The expected result is "" rather than Nothing, so ValueSelected is raised even when
        ' there is nothing to choose, and no popup shows.
        Assert.Equal("", List("UR0003", New DataTable, False))
    End Sub

    ' A file without index values still gets the clock's placeholders filled in.
    <Fact>
    Public Sub ATemplateIsFilledInWithoutIndexValues()
        ' A private PF0001 template for UR0003 holds only a clock placeholder; the Finally removes
        ' it even when the assert fails.
        SqlServerFixture.Scalar("INSERT INTO FILENAMETEMPLATE (TEMPLATETYPE,PROFILEID,FILENAME,FILENAMEIDVALUE,PUBLICPRIVATE,CREATEDBY) VALUES (2,'PF0001','Scan <<YYYY>>','Scan <<YYYY>>',0,'UR0003')")
        Try
            ' With no index values, only <<YYYY>> is replaced, by the current year.
            Assert.Equal("Scan " & Now.ToString("yyyy"), List("UR0003", New DataTable, True))
        Finally
            SqlServerFixture.Scalar("DELETE FROM FILENAMETEMPLATE WHERE CREATEDBY='UR0003'")
        End Try
    End Sub

    ' The list as 013's scanner form hosts it: its button raises DropdownButtonClick, where the form hands over the
    ' profile and its index values; the name chosen from the popup (the first row) comes back by ValueSelected.
    Private Shared Function List(ByVal user As String, ByVal values As DataTable, ByVal expectPopup As Boolean) As String
        Using host As New Form, l As New Global.dvFilenameTemplateListing.dvFilenameTemplateListing
            l.ConnectionString = SqlServerFixture.ConnectionString
            l.UserID = user
            host.Controls.Add(l)
            host.Show()
            Dim chosen As String = Nothing
            ' The control reads ProfileID and dtProp after raising this event, so both are set
            ' inside the handler.
            AddHandler l.DropdownButtonClick, Sub(e)
                                                  l.ProfileID = "PF0001"
                                                  l.dtProp = values
                                              End Sub
            AddHandler l.ValueSelected, Sub(v) chosen = v
            ' Controls(name) searches only direct children of the listing control.
            CType(l.Controls("btnFileTemplate"), Button).PerformClick()
            Dim lkp = Boxes.Find(Of GridLookUpEdit)(l, "lkpProfile")
            Assert.Equal(expectPopup, lkp.Visible)
            ' The popup is closed before the host is disposed.
            lkp.ClosePopup()
            Return chosen
        End Using
    End Function

    <Fact>
    Public Sub EditAndDeleteATemplate()
        ' The template is created by UR0001 under PF0002 before it is edited and deleted.
        Add("UR0001", "Letter <<DDMMYYYY>>")
        Dim afterEdit As String() = Nothing, afterDelete As String() = Nothing
        Dim texts = Dialog("UR0001", Sub(f)
                                         Pick(f, "Letter <<DDMMYYYY>>")
                                         Click(f, "btnEdit")
                                         Boxes.Find(Of TextEdit)(f, "txtFileName").Text = "Note <<YYYYMMDD>>"
                                         Click(f, "btnSave")
                                         afterEdit = Names(f)
                                         Pick(f, "Note <<YYYYMMDD>>")
                                         Click(f, "btnDelete")
                                         afterDelete = Names(f)
                                     End Sub)
        Assert.Contains("Note <<YYYYMMDD>>", afterEdit)
        Assert.DoesNotContain("Letter <<DDMMYYYY>>", afterEdit)
        Assert.DoesNotContain("Note <<YYYYMMDD>>", afterDelete)
        ' Only the delete asked for confirmation, answered Yes by Dialog; the edit raised no
        ' message.
        Assert.Equal({"Are you sure you want to delete selected template?"}, texts)
        ' A count of zero shows that the delete reached the table, not only the grid.
        Assert.Equal(0, Count("Note <<YYYYMMDD>>"))
    End Sub

    ' Add, then Cancel, then Edit: the entry shows the focused template again, not the emptied Add entry.
    <Fact>
    Public Sub EditAfterACancelledAddShowsTheFocusedTemplate()
        Add("UR0001", "Memo <<DD>>")
        Dim row As DataRow = Nothing, name As String = Nothing, profile As Object = Nothing
        Dialog("UR0001", Sub(f)
                             Pick(f, "Memo <<DD>>")
                             Click(f, "btnAdd")
                             Click(f, "btnCancel")
                             Dim v = CType(Boxes.Find(Of GridControl)(f, "gdFileTemplate").MainView, GridView)
                             row = v.GetDataRow(v.FocusedRowHandle)
                             Click(f, "btnEdit")
                             name = Boxes.Find(Of TextEdit)(f, "txtFileName").Text
                             profile = Boxes.Find(Of LookUpEdit)(f, "lkpProfile").EditValue
                             Click(f, "btnCancel")
                         End Sub)
        Assert.Equal("Memo <<DD>>", row("FILENAME").ToString)
        Assert.Equal("Memo <<DD>>", name)
        ' The profile shown is PF0002, the one Add gave the template, not the PF0001 the dialog
        ' opened with.
        Assert.Equal("PF0002", CStr(profile))
    End Sub

    <Fact>
    Public Sub ASecondTemplateOfTheSameValueForTheProfileIsRefused()
        Add("UR0001", "Report <<MMM>>")
        ' The same value under the same profile is refused for another user and for a public
        ' template, and the table keeps one row.
        Assert.Equal({"Filename template with the same value already exists."}, Add("UR0002", "Report <<MMM>>", True))
        Assert.Equal(1, Count("Report <<MMM>>"))
    End Sub

    <Fact>
    Public Sub AnEmptyNameIsNotSaved()
        ' A name of spaces only is refused, so the check ignores surrounding whitespace.
        Assert.Equal({"Please enter filename."}, Add("UR0001", "   "))
        Assert.Equal(0, Count("   "))
    End Sub

    <Fact>
    Public Sub OnlyItsCreatorOrAHolderOfTheTemplateRightMayChangeATemplate()
        Dim listed As String() = Nothing
        Dim texts = Dialog("UR0001", Sub(f)
                                         listed = Names(f)
                                         Pick(f, "Bob public")
                                         Click(f, "btnEdit")
                                         Click(f, "btnCancel")
                                         ' Edit was cancelled without a message, so the delete
                                         ' confirmation is the only text.
                                         Click(f, "btnDelete")
                                     End Sub)
        Dim denied As String = "You do not have sufficient privileges to perform the requested operation."
        ' UR0001 holds the SETTEMPLATE right (7th flag): it may edit and delete bob's public template.
        Assert.Equal({"Are you sure you want to delete selected template?"}, texts)
        Assert.Equal(0, Count("Bob public"))
        ' Bob's private template is not even listed for UR0001; UR0003 has no right for the public one.
        Assert.DoesNotContain("Bob private", listed)
        texts = Dialog("UR0003", Sub(f)
                                     Pick(f, "Bob shared")
                                     Click(f, "btnEdit")
                                     Click(f, "btnDelete")
                                 End Sub)
        ' UR0003, whose APPRIGHT is NULL, is refused twice: once for Edit and once for Delete.
        Assert.Equal({denied, denied}, texts)
        Assert.Equal(1, Count("Bob shared"))
    End Sub
End Class

' Two profiles, the indexes of PF0001, three users (UR0001 with the template right) and bob's templates.
Partial Public NotInheritable Class SqlServerFixture
    ''' <summary>
    ''' UR0001's APPRIGHT has Y at the seventh position; UR0002 and UR0003 have NULL. Bob's
    ''' templates are public when PUBLICPRIVATE is 1 and private when it is 0.
    ''' </summary>
    Private Sub Seed(ByVal c As SqlConnection)
        For Each sql As String In {
            "INSERT INTO USERMASTER (USERID,USERNAME,FULLNAME,APPRIGHT) VALUES ('UR0001','ann','Ann','NNNNNNYNNNNN'),('UR0002','bob','Bob',NULL),('UR0003','cy','Cy',NULL)",
            "INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PF0001','Invoices'),('PF0002','Letters')",
            "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('IX0001','Invoice No','Text'),('IX0002','Invoice Date','Date')",
            "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID) VALUES ('PF0001','IX0001'),('PF0001','IX0002')",
            "INSERT INTO FILENAMETEMPLATE (TEMPLATETYPE,PROFILEID,FILENAME,FILENAMEIDVALUE,PUBLICPRIVATE,CREATEDBY) VALUES (2,'PF0002','Bob public','Bob public',1,'UR0002'),(2,'PF0002','Bob shared','Bob shared',1,'UR0002'),(2,'PF0002','Bob private','Bob private',0,'UR0002')"}
            Exec(c, sql)
        Next
    End Sub

    Private Sub Started()
        ' The shared module's ConnectionString is pointed at the fixture's database, so code that
        ' reads it reaches the test data.
        JalraVex.mainmodule.ConnectionString = ConnectionString
    End Sub
End Class
