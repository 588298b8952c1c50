' Tests the category dialog against the shared database. The fixture part hands the module the
' fixture's connection string. Save types a name into a shown dialog, clicks save, and reports the
' recorded message boxes and whether the dialog closed with OK. Id looks a category up by its
' name.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports EmailTemplates

Partial Public NotInheritable Class SqlServerFixture
    Private Sub Started()
        JalraVex.mainmodule.ConnectionString = ConnectionString
    End Sub
End Class

<Collection("db")>
Public Class EmailTemplatesTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' Saves the dialog with the given name; returns the message boxes shown and whether it closed with OK.
    Private Shared Function Save(ByVal f As frmEmailtemp_cat, ByVal name As String) As Tuple(Of List(Of String), Boolean)
        f.Show()
        Boxes.Find(Of TextEdit)(f, "txtCatg").Text = name
        Dim b As New Boxes
        Boxes.Find(Of SimpleButton)(f, "btnSave").PerformClick()
        b.Dispose()
        Dim ok As Boolean = f.DialogResult = DialogResult.OK
        f.Dispose()
        Return Tuple.Create(b.Texts, ok)
    End Function

    Private Shared Function Id(ByVal name As String) As Object
        ' Returns Nothing when no category has the name, which the rename check relies on.
        Return SqlServerFixture.Scalar("SELECT CATEGORYID FROM ET_EMAILTEMP_CATEGORY WHERE CATEGORYNAME=@p0", name)
    End Function

    <Fact>
    Public Sub CategoryIsAddedThenRenamed()
        Assert.True(Save(New frmEmailtemp_cat("NEW"), "Invoices").Item2)
        Dim cat As Integer = CInt(Id("Invoices"))
        ' EDIT mode takes the id and the current name; the rename keeps the id.
        Assert.True(Save(New frmEmailtemp_cat("EDIT", cat, "Invoices"), "Bills").Item2)
        Assert.Equal(cat, Id("Bills"))
        Assert.Null(Id("Invoices"))
    End Sub

    <Fact>
    Public Sub BlankOrTakenNamesAreRefused()
        ' A name made only of spaces counts as blank.
        Assert.Equal({Boxes.Res("blankcat")}, Save(New frmEmailtemp_cat("NEW"), "  ").Item1)
        ' Fixed ids 90 and 91 let the test confirm that the refused rename left Notes at 91.
        SqlServerFixture.Scalar("INSERT INTO ET_EMAILTEMP_CATEGORY (CATEGORYID,CATEGORYNAME) VALUES (90,'Offers')")
        SqlServerFixture.Scalar("INSERT INTO ET_EMAILTEMP_CATEGORY (CATEGORYID,CATEGORYNAME) VALUES (91,'Notes')")
        Dim r = Save(New frmEmailtemp_cat("EDIT", 91, "Notes"), "Offers")
        Assert.Equal({Boxes.Res("catexsits")}, r.Item1)
        Assert.False(r.Item2)
        Assert.Equal(91, Id("Notes"))
    End Sub
End Class
