' Checks how the transition-actions grid turns stored action values into display text and back.
' Host puts the control on a form with created handles, then sets server mode, the connection and
' the user, and calls PopulateControl. SetActionValue feeds the control a stored value, and
' GetItemDetails returns the row whose TOVALUE is the shown text and whose TOVALUE1/TOVALUE2 hold
' the stored forms. The constructor inserts folders and properties only when they are missing, so
' it can run once per test against the shared database.
Imports System.Data.SqlClient
Imports System.Reflection
Imports dvWFTransitionActions
Imports JalraVex.MelranexWorkflow
Imports AT = dvWFTransitionActions.dvWFTransitionActions.ActionType

<Collection("db")>
Public Class TransitionActionsTests
    Public Sub New(fx As SqlServerFixture)
        JalraVex.mainmodule.ConnectionString = SqlServerFixture.ConnectionString
        SqlServerFixture.Scalar("IF NOT EXISTS (SELECT 1 FROM FOLDERSTRUCTURE WHERE FOLDERID='FD00000001') INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER) VALUES ('FD00000001','Finance','0')")
        ' FD00000002 sits under FD00000001, so its path shows as Finance\Invoices.
        SqlServerFixture.Scalar("IF NOT EXISTS (SELECT 1 FROM FOLDERSTRUCTURE WHERE FOLDERID='FD00000002') INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER) VALUES ('FD00000002','Invoices','FD00000001')")
        SqlServerFixture.Scalar("IF NOT EXISTS (SELECT 1 FROM PROPERTIES WHERE PROPERTYID='PR0001') INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PR0001','Client','TEXT')")
        ' PR0002 is a USERGROUP property, so its stored value UR0001 is shown by the full name set
        ' next.
        SqlServerFixture.Scalar("IF NOT EXISTS (SELECT 1 FROM PROPERTIES WHERE PROPERTYID='PR0002') INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PR0002','Owner','USERGROUP')")
        SqlServerFixture.Scalar("UPDATE USERMASTER SET FULLNAME='Administrator' WHERE USERID='UR0001'")
    End Sub

    ' The transition dialog's action grid, set up as 018's frmWFStepTransitions sets it up.
    Private Shared Function Host() As dvWFTransitionActions
        Dim ctl As New dvWFTransitionActions With {.ControlUseAt = UseAt.Server}
        Dim f As New Form
        f.Controls.Add(ctl)
        ' CreateControl creates the handles without showing the form, before the connection is set
        ' and the control is populated.
        f.CreateControl()
        ctl.ConnectionString = SqlServerFixture.ConnectionString
        ctl.UserID = "UR0001"
        ctl.PopulateControl()
        Return ctl
    End Function

    Private Shared Function Value(ctl As dvWFTransitionActions, a As AT, Optional col As String = "TOVALUE") As String
        ' With the default column TOVALUE this returns the shown text; pass TOVALUE1 or TOVALUE2
        ' to get the stored values.
        Return ctl.GetItemDetails(a).Item(col).ToString
    End Function

    <Fact>
    Public Sub ActionsSavedForATransitionAreShownAndSavedBackWhenReadAgain()
        Dim st As New WFSteps With {.STEPID = "SI00000001", .WFID = "WF00000001", .STEPNAME = "Review", .ORDERNO = 1}
        ' The step and transition go through the workflow classes, so the values below are read
        ' back from the database.
        Assert.True(st.SaveSteps(JalraVex.SaveMode.Insert, st))
        Dim tr As New WFStepTransitions With {.STEPID = "SI00000001", .ACTIONNAME = "Approve", .TRANSMOVELOC = "FD00000002♠<<YYYY>>",
            .TRANSINDEXIDS = "PR0001,PR0002", .TRANSINDEXVALUES = "Acme♠UR0001", .TransDesc = "Approved"}
        Assert.True(tr.SaveTransitions(JalraVex.SaveMode.Insert, tr))

        ' Single throws unless the step has exactly one transition, which is the one inserted
        ' above.
        Dim saved As WFStepTransitions = New WFSteps("SI00000001").STEPTRANSITIONS.Single
        Dim ctl = Host()
        ctl.SetActionValue(AT.MoveFile, saved.TRANSMOVELOC, saved.TRANSMOVELOC)
        ctl.SetActionValue(AT.SetIndex, saved.TRANSINDEXIDS, saved.TRANSINDEXVALUES)
        ctl.SetActionValue(AT.SetDescription, saved.TransDesc, saved.TransDesc)
        ' FD00000002 becomes its folder path, and the ♠ before <<YYYY>> becomes a backslash.
        Assert.Equal("Finance\Invoices\<<YYYY>>", Value(ctl, AT.MoveFile))
        ' Ids and values pair by position, so PR0001 goes with Acme and PR0002 with UR0001. Each
        ' pair is shown by property name, with the user shown by full name.
        Assert.Equal("Client = Acme; Owner = Administrator", Value(ctl, AT.SetIndex))
        Assert.Equal("Approved", Value(ctl, AT.SetDescription))

        ' Read back as the dialog's save does: the stored forms come back unchanged.
        saved.TRANSMOVELOC = Value(ctl, AT.MoveFile, "TOVALUE1")
        saved.TRANSINDEXIDS = Value(ctl, AT.SetIndex, "TOVALUE1")
        saved.TRANSINDEXVALUES = Value(ctl, AT.SetIndex, "TOVALUE2")
        Assert.True(saved.SaveTransitions(JalraVex.SaveMode.Update, saved))
        Assert.Equal("FD00000002♠<<YYYY>>", CStr(SqlServerFixture.Scalar("SELECT TRANSMOVELOC FROM WFSTEPTRANSITIONS WHERE TRANSID='" & saved.TRANSID & "'")))
        Assert.Equal("Acme♠UR0001", CStr(SqlServerFixture.Scalar("SELECT TRANSINDEXVALUES FROM WFSTEPTRANSITIONS WHERE TRANSID='" & saved.TRANSID & "'")))
    End Sub

    <Fact>
    Public Sub ALocationDeletedSinceTheActionWasSavedIsShownAsDeleted()
        ' FOLDERDELETEFLAG 'Y' marks FD00000009 as deleted.
        SqlServerFixture.Scalar("IF NOT EXISTS (SELECT 1 FROM FOLDERSTRUCTURE WHERE FOLDERID='FD00000009') INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,FOLDERDELETEFLAG) VALUES ('FD00000009','Old','0','Y')")
        Dim ctl = Host()
        ' The shown text becomes the LocationDeleted resource, while TOVALUE1 keeps the stored
        ' value unchanged.
        ctl.SetActionValue(AT.CopyFile, "FD00000009♠Sub", "FD00000009♠Sub")
        ' The comma-separated folder list is shown joined by ';', and the deleted folder is
        ' replaced by the resource text.
        ctl.SetActionValue(AT.SetRelation, "FD00000002,FD00000009", Nothing)
        ' The expected text is read from the control assembly's resources, so the assertion
        ' follows whatever that resource holds.
        Dim deleted As String = New Resources.ResourceManager("dvWFTransitionActions.Resources", GetType(UseAt).Assembly).GetString("LocationDeleted")
        Assert.Equal(deleted, Value(ctl, AT.CopyFile))
        Assert.Equal("FD00000009♠Sub", Value(ctl, AT.CopyFile, "TOVALUE1"))
        Assert.Equal("Finance\Invoices;" & deleted, Value(ctl, AT.SetRelation))
    End Sub
End Class

' The administrator and the everyone group.
Partial Public NotInheritable Class SqlServerFixture
    Private Sub Seed(ByVal c As SqlConnection)
        ' UR0001 gets its FULLNAME "Administrator" from the test class's constructor.
        Exec(c, "INSERT INTO USERMASTER (USERID,USERNAME) VALUES ('UR0001','admin')")
        Exec(c, "INSERT INTO GROUPMASTER (GROUPID,GROUPNAME) VALUES ('GR0000','Everyone')")
    End Sub
End Class
