' Each test in this file works on DOCIDSETTINGS through the shared SQL Server fixture, first
' seeding or clearing the rows it needs. It then hosts the pattern control on a shown form and
' drives it in one of two ways: through public methods, or by clicking non-public menu items that
' Item fetches by reflection. Dialogs the control opens are answered through a Boxes instance
' created before the click. The texts it collects are compared with resource strings from
' Boxes.Res. The global counter's position is read back from the row of cabinet FD99999999.
Imports System.Reflection
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DocIDCtl = dvDocID.dvDocID
Imports dvDocID

<Collection("db")>
Public Class DocIDTests
    ''' <summary>
    ''' Instance must be included with NonPublic, or GetProperty and GetMethod find nothing and
    ''' return Nothing.
    ''' </summary>
    Const NP As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' The fixture is taken only so xUnit hands over the "db" collection's instance; the tests use
    ''' its shared members.
    ''' </summary>
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' The pattern control on a shown form, its connection set before it loads, as a cabinet dialog would host it.
    Private Shared Function Host() As DocIDCtl
        Dim ctl As New DocIDCtl With {.ConString = SqlServerFixture.ConnectionString}
        Dim f As New Form
        f.Controls.Add(ctl)
        f.Show()
        Return ctl
    End Function

    Private Shared Function Item(ctl As DocIDCtl, name As String) As Object
        ' A name with no matching private property makes GetProperty return Nothing, so GetValue
        ' throws NullReferenceException; callers cast the result to the item type they expect.
        Return GetType(DocIDCtl).GetProperty(name, NP).GetValue(ctl)
    End Function

    ' Answers frmcustomtext with the text given for its field (txtNum or txtstaic); "" presses OK on the empty box first.
    Private Shared Sub Answer(b As Boxes, box As String, text As String)
        b.On(Of frmcustomtext)(Sub(f)
                                   ' With "" the first OK goes out on an empty box, which the
                                   ' control is expected to refuse with a message. The text then
                                   ' becomes "INV-" and OK is pressed again, so the dialog still
                                   ' ends with an accepted value.
                                   If text = "" Then Boxes.Find(Of SimpleButton)(f, "btninsert").PerformClick() : text = "INV-"
                                   Boxes.Find(Of TextEdit)(f, box).Text = text
                                   Boxes.Find(Of SimpleButton)(f, "btninsert").PerformClick()
                               End Sub)
    End Sub

    <Fact>
    Public Sub ACabinetsSavedPatternLoadsAsTokensAndReadsBackUnchanged()
        ' STARTFROM is '1' but CURRENTPOSITION is 5, and StartingAt is expected to be "5", so the
        ' shown start follows the current position.
        SqlServerFixture.Scalar("DELETE FROM DOCIDSETTINGS WHERE CABINETID='FD00000001'; INSERT INTO DOCIDSETTINGS (CABINETID,STARTFROM,CURRENTPOSITION,DOCID) VALUES ('FD00000001','1',5,'<<CABNAME>>-<<COUNTER>>')")
        Dim ctl = Host()
        ctl.filldvDocID("FD00000001")
        ' filldvDocID reads the cabinet's row, and generatetokens builds the tokens from it; DocID
        ' and the user string are read only after both.
        ctl.generatetokens()
        Assert.Equal("<<CABNAME>>-<<COUNTER>>", ctl.DocID)
        Assert.Equal("5", ctl.StartingAt)
        ' Cabinetname resource, then "-", then the Counterposition resource formatted with 5.
        Assert.Equal(Boxes.Res("Cabinetname") & "-" & String.Format(Boxes.Res("Counterposition"), 5), ctl.getDociID_string_ForUser)
    End Sub

    <Fact>
    Public Sub TheFirstGlobalCounterAsksForItsStartAndSavesIt_ASecondIsRefused()
        ' With no global row, the first click counts as the first global counter and asks for its
        ' start.
        SqlServerFixture.Scalar("DELETE FROM DOCIDSETTINGS WHERE CABINETID='FD99999999'")
        Dim ctl = Host()
        Using b As New Boxes()
            Answer(b, "txtNum", "100")
            CType(Item(ctl, "popGlobalCntr"), BarItem).PerformClick()
            CType(Item(ctl, "popGlobalCntr"), BarItem).PerformClick()
            ' Only one text is expected: the first click, answered with 100, raises no message,
            ' and the second raises ErrMsg1.
            Assert.Equal({Boxes.Res("ErrMsg1")}, b.Texts)
        End Using
        ' Scalar returns the value boxed, and a boxed Integer 100 would not equal 100L, so the
        ' column must read as a 64-bit integer.
        Assert.Equal(100L, SqlServerFixture.Scalar("SELECT CURRENTPOSITION FROM DOCIDSETTINGS WHERE CABINETID='FD99999999'"))
        Assert.Equal("<<GLOBAL>>", ctl.DocID)
    End Sub

    <Fact>
    Public Sub APatternWithoutCounterIsRefused_AnEmptyCustomTextToo()
        Dim ctl = Host()
        Using b As New Boxes()
            Answer(b, "txtstaic", "")
            CType(Item(ctl, "popcabinetname"), BarItem).PerformClick()
            CType(Item(ctl, "popCustomText"), BarItem).PerformClick()
            Assert.Equal({Boxes.Res("ErrMsg3")}, b.Texts)
        End Using
        Assert.Equal(Boxes.Res("Cabinetname") & "INV-", ctl.getDociID_string_ForUser)
        Assert.Equal("<<FALSE>>", ctl.DocID)
        ctl.ClearAll()
        ' ClearAll resets the pattern to "<<BLANK>>", unlike the "<<FALSE>>" of a pattern that has
        ' parts but no counter.
        Assert.Equal("<<BLANK>>", ctl.DocID)
    End Sub

    <Fact>
    Public Sub TheGlobalCounterCannotBeSetBelowItsCurrentPosition()
        ' The global row sits at 50, and cabinet FD00000002's pattern is only the global counter.
        SqlServerFixture.Scalar("DELETE FROM DOCIDSETTINGS WHERE CABINETID IN ('FD99999999','FD00000002'); INSERT INTO DOCIDSETTINGS (CABINETID,STARTFROM,CURRENTPOSITION) VALUES ('FD99999999','50',50); INSERT INTO DOCIDSETTINGS (CABINETID,DOCID) VALUES ('FD00000002','<<GLOBAL>>')")
        Dim ctl = Host()
        ctl.filldvDocID("FD00000002")
        ctl.generatetokens()
        ' The user clicks the token, then Edit on its menu, and enters 10.
        Dim tk = CType(Item(ctl, "tkdvdocid"), TokenEdit)
        ' The token is clicked through the non-public RaiseTokenClick, with the ID of the single
        ' row of dtdocid as the token value.
        tk.Properties.GetType().GetMethod("RaiseTokenClick", NP).Invoke(tk.Properties, {tk, New TokenEditTokenClickEventArgs("", ctl.dtdocid.Rows(0)("ID"))})
        Using b As New Boxes()
            Answer(b, "txtNum", "10")
            CType(Item(ctl, "tbtnEdit"), BarItem).PerformClick()
            Assert.Equal({Boxes.Res("ErrMsg2")}, b.Texts)
        End Using
        ' ErrMsg2 refused 10 because it is below 50, and the stored position is unchanged.
        Assert.Equal(50L, SqlServerFixture.Scalar("SELECT CURRENTPOSITION FROM DOCIDSETTINGS WHERE CABINETID='FD99999999'"))
    End Sub
End Class
