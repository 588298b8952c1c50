' Tests JalraVex's business objects against a seeded SQL Server database. Each test fills an
' object through property initializers and saves it through that object's own method. It then
' reads the result back through a fresh instance built from its key, or through a direct query via
' SqlServerFixture.Scalar. Objects reach the database through mainmodule, whose connection string
' the partial fixture sets when it starts and whose connection it closes when it stops. Seed
' provides the one user, profile, folder and indexed file that the tests reference by id.
Imports System.Data.SqlClient
Imports JalraVex.MelranexWorkflow

<Collection("db")>
Public Class BusinessLayerTests
    ''' <summary>
    ''' The constructor takes the fixture only so xUnit injects the shared database. It does no work
    ''' of its own.
    ''' </summary>
    Public Sub New(fx As SqlServerFixture)
    End Sub

    <Fact>
    Public Sub ShareLinkSavedAndRead()
        ' The password is given in plain text; the assert below reads it back in its stored,
        ' encrypted form.
        Dim s As New MelranexSharedLink.ShareLink With {.TOKENID = "TOKSHARE1", .USERID = "UR0001", .SUBJECT = "Bills",
            .DOCUMENTID = "FL00000001", .RECIPIENTS = "a@b.com", .WATERMARKID = "", .REQUIREPASSWORD = True, .PASSWORD = "share-secret"}
        ' SaveSharedLink saves the link passed as its second argument. The watermark test saves a
        ' link through a different, empty instance.
        Assert.True(s.SaveSharedLink(SharedSaveMode.Insert, s))
        ' The constructor that takes a token loads the stored link.
        Dim r As New MelranexSharedLink.ShareLink("TOKSHARE1")
        Assert.Equal("Bills", r.SUBJECT)
        ' kept encrypted, as the web's link login (sharedlogin) encrypts the typed password to compare it
        Assert.Equal(GalbeRio.ModMain.EncryptString("share-secret", "1m22vvv5"), r.PASSWORD)
        ' DOCUMENTS is filled from DOCUMENTID as the seeded file's name.
        Assert.Equal("report.pdf", r.DOCUMENTS)
        ' The other share tests save under UR0002, so this link is the only one UR0001 can have.
        Assert.Equal(1, r.GetSharedListing(DataListFormat.AllListing, "UR0001").Rows.Count)
    End Sub

    <Fact>
    Public Sub ShareLinkReadByItsTokenAndSavedAgainKeepsItsPassword()
        ' UR0002 keeps this link out of UR0001's listing count in ShareLinkSavedAndRead.
        Dim s As New MelranexSharedLink.ShareLink With {.TOKENID = "TOKSHARE9462042", .USERID = "UR0002", .SUBJECT = "Deeds",
            .DOCUMENTID = "FL00000001", .RECIPIENTS = "a@b.com", .WATERMARKID = "", .REQUIREPASSWORD = True, .PASSWORD = "deed-secret"}
        Assert.True(s.SaveSharedLink(SharedSaveMode.Insert, s))
        ' read by its token and saved with its subject changed only
        Dim r As New MelranexSharedLink.ShareLink("TOKSHARE9462042")
        r.SUBJECT = "Deeds 2"
        ' The loaded PASSWORD is already encrypted. The assert below shows that saving it
        ' unchanged stores the same value rather than encrypting it a second time.
        Assert.True(r.SaveSharedLink(SharedSaveMode.Update, r))
        Dim again As New MelranexSharedLink.ShareLink("TOKSHARE9462042")
        Assert.Equal("Deeds 2", again.SUBJECT)
        Assert.Equal(GalbeRio.ModMain.EncryptString("deed-secret", "1m22vvv5"), again.PASSWORD)
        ' a password typed anew is encrypted as before
        again.PASSWORD = "new-secret"
        Assert.True(again.SaveSharedLink(SharedSaveMode.Update, again))
        Assert.Equal(GalbeRio.ModMain.EncryptString("new-secret", "1m22vvv5"), New MelranexSharedLink.ShareLink("TOKSHARE9462042").PASSWORD)
    End Sub

    ' A fresh ShareLink saves another link handed to it: the link's own watermark is stored.
    <Fact>
    Public Sub ShareLinkSavedThroughAnotherInstanceKeepsItsWatermark()
        ' The watermark flag and id are set only on the link being saved, not on the instance that
        ' saves it.
        Dim link As New MelranexSharedLink.ShareLink With {.TOKENID = "TOKSHARE9466001", .USERID = "UR0002", .SUBJECT = "Plans",
            .DOCUMENTID = "FL00000001", .RECIPIENTS = "a@b.com", .WATERMARKPDF = True, .WATERMARKID = "9466001"}
        Try
            Assert.True(New MelranexSharedLink.ShareLink().SaveSharedLink(SharedSaveMode.Insert, link))
            Dim r As New MelranexSharedLink.ShareLink("TOKSHARE9466001")
            Assert.True(r.WATERMARKPDF)
            Assert.Equal("9466001", r.WATERMARKID)
        Finally
            ' Cleanup runs in Finally, so the rows go even if an assert fails. Recipients are
            ' deleted before the link itself.
            SqlServerFixture.Scalar("DELETE FROM SHARE_RECIPIENTS WHERE TOKENID='TOKSHARE9466001'; DELETE FROM SHARE_LINKS WHERE TOKENID='TOKSHARE9466001'")
        End Try
    End Sub

    ' A link made as the database updater carries an old one over (no watermark set) is saved.
    <Fact>
    Public Sub ShareLinkWithoutAWatermarkSetIsSaved()
        ' RECIPIENTS, WATERMARKPDF and WATERMARKID are left unset.
        Dim link As New MelranexSharedLink.ShareLink With {.TOKENID = "TOKSHARE9466002", .USERID = "UR0002", .SUBJECT = "",
            .COMMENTS = "", .DOCUMENTID = "FL00000001", .PASSWORD = String.Empty}
        Try
            Assert.True(link.SaveSharedLink(SharedSaveMode.Insert, link))
            Dim r As New MelranexSharedLink.ShareLink("TOKSHARE9466002")
            Assert.Equal("TOKSHARE9466002", r.TOKENID)
            Assert.False(r.WATERMARKPDF)
            ' A watermark id that was never set reads back as an empty string.
            Assert.Equal("", r.WATERMARKID)
        Finally
            SqlServerFixture.Scalar("DELETE FROM SHARE_RECIPIENTS WHERE TOKENID='TOKSHARE9466002'; DELETE FROM SHARE_LINKS WHERE TOKENID='TOKSHARE9466002'")
        End Try
    End Sub

    <Fact>
    Public Sub RequestLinkSavedExpiredAndListed()
        Dim q As New MelranexRequestLink.RequestLink With {.TOKENID = "TOKREQ1", .CREATEDBY = "UR0001", .LOCATIONPATH = "\Bills",
            .DESTFOLDERID = "FD00000001", .TITLE = "Send invoices", .EMAILEDTO = "v@x.com", .REQUIREPASSWORD = True, .PASSWORD = "upload-secret"}
        Assert.True(q.SaveRequestLink(RequestSaveMode.Insert, q))
        Assert.Equal("Send invoices", New MelranexRequestLink.RequestLink("TOKREQ1").TITLE)
        ' stored encrypted, read back as typed (the upload page compares it so)
        Assert.NotEqual("upload-secret", SqlServerFixture.Scalar("SELECT PASSWORD FROM REQUEST_LINKS WHERE TOKENID='TOKREQ1'"))
        Assert.Equal("upload-secret", New MelranexRequestLink.RequestLink("TOKREQ1").PASSWORD)
        ' Expire mode takes the link out of the AllListing result and into the OnlyExpired result
        ' for its creator, as the two counts show.
        Assert.True(q.SaveRequestLink(RequestSaveMode.Expire, q))
        Assert.Equal(0, q.GetRequestListing(RequestDataListFormat.AllListing, "UR0001").Rows.Count)
        Assert.Equal(1, q.GetRequestListing(RequestDataListFormat.OnlyExpired, "UR0001").Rows.Count)
    End Sub

    <Fact>
    Public Sub SignTemplateSavedAndLoaded()
        Dim t As New SignRequestTemplate With {.TemplateName = "Contract", .UserID = "UR0001", .Message = "Please sign",
            .Recp_Order = "1", .RecipientEmailID = "c@d.com", .RecipientName = "Carl"}
        t.CreateNewTemplate()
        ' CreateNewTemplate assigns the id itself, so the id is found through the template's name.
        Dim id As String = CStr(SqlServerFixture.Scalar("SELECT TEMPLATEID FROM SIGNREQUEST_TEMPLATE WHERE TEMPLATENAME='Contract'"))
        Dim l As New SignRequestTemplate
        l.GetTemplateDetails(id)
        Assert.Equal("Carl", l.RecipientName)
    End Sub

    <Fact>
    Public Sub SignRequestSavedWithItsPasswordAndLoaded()
        ' The password is stored encrypted and read back decrypted when the request is loaded.
        Dim m As New SignRequestMaster With {.TokenID = "TOKSIGN1", .UserID = "UR0001", .Message = "Sign", .Notify = "", .ReqPswd = True, .Password = "sign-secret",
            .SignRecipient = {New SignRequest_Recipients With {.SubTokenID = "SUBSIGN1", .Recp_Order = "0", .RecipientEmailID = "c@d.com", .RecipientName = "Carl", .status = "1"}},
            .SignFileInfo = {New SignRequest_FileInfo With {.FileID = "FL00000001", .FileNamePath = "report.pdf"}},
            .SignInfo = {New SignRequestSignInfo With {.FieldType = "Sign", .SignLocation = "1,1", .SignSize = "1,1", .SubTokenID = "SUBSIGN1", .FileID = "FL00000001", .PageNum = "1"}}}
        ' SubTokenID ties the signature field to its recipient, and FileID ties it to the listed
        ' file.
        Assert.True(m.CreateNewSignRequest("TOKSIGN1"))
        Assert.NotEqual("sign-secret", SqlServerFixture.Scalar("SELECT PASSWORD FROM SIGNREQUEST_MASTER WHERE TOKENID='TOKSIGN1'"))
        Dim l As New SignRequestMaster With {.TokenID = "TOKSIGN1"}
        Assert.True(l.GetAllDetailsSignRequest("TOKSIGN1", 0))
        Assert.Equal("sign-secret", l.Password)
    End Sub

    <Fact>
    Public Sub SignRequestPasswordChangeWithExpiryTodayKeepsOtherRequests()
        ' An expiry that is not later than today leaves the date alone; the password still changes on this request only.
        SqlServerFixture.Scalar("INSERT INTO SIGNREQUEST_MASTER (TOKENID,USERID,PASSWORD,CREATED_DATE) VALUES ('TOKPASS1','UR0001','one',GETDATE()),('TOKPASS2','UR0001','two',GETDATE())")
        Dim m As New SignRequestMaster With {.TokenID = "TOKPASS1", .ReqPswd = True, .Password = "changed", .Expiry = True, .ExpiryDate = Now.Date}
        ' TOKPASS2 has the same user and creation date. Its unchanged password shows that the
        ' update is limited to the given token.
        Assert.True(m.UpdatePass_Expiry("TOKPASS1"))
        Assert.Equal("two", SqlServerFixture.Scalar("SELECT PASSWORD FROM SIGNREQUEST_MASTER WHERE TOKENID='TOKPASS2'"))
        ' Only a change is checked here, not the stored form of the new password.
        Assert.NotEqual("one", SqlServerFixture.Scalar("SELECT PASSWORD FROM SIGNREQUEST_MASTER WHERE TOKENID='TOKPASS1'"))
    End Sub

    <Fact>
    Public Sub FlagAssignedAndCleared()
        Dim f As New Flag With {.FlagName = "Paid", .FlagImageID = 3}
        Dim result As Short
        f.SaveFlag(SaveMode.Insert, result)
        ' Inserting a flag gives it a positive FlagID.
        Assert.True(f.FlagID > 0)
        ' In Insert mode, "Paid" is reported as a duplicate because the flag above already uses
        ' that name.
        Assert.True(f.IsDuplicate(SaveMode.Insert, "Paid", 9))
        Assert.True(f.Assign_Clear_Flag(FlagOperation.AssignFlag, "FL00000001", "UR0001", Nothing, f.FlagID))
        ' Assigning the flag leaves its image id as it was saved.
        Assert.Equal(3, f.FlagImageID)
        Assert.True(f.IsFlagExist("FL00000001"))
        ' The clear call's result is not asserted; IsFlagExist confirms that the flag is gone.
        f.Assign_Clear_Flag(FlagOperation.ClearFlag, "FL00000001", "UR0001", Nothing, f.FlagID)
        Assert.False(f.IsFlagExist("FL00000001"))
    End Sub

    <Fact>
    Public Sub FavouriteAddedAndRenamed()
        Dim fav As New MelranexMisc.Favorites
        Assert.True(fav.UpdateFavorites(FavoriteSaveMode.AddToFav, "FL00000001", "UR0001"))
        Assert.True(fav.RenameFavorites("March report", "FL00000001", "UR0001"))
        Dim dt As DataTable = fav.GetFavoritesData(FavoriteFillMode.Files, "UR0001")
        Assert.Equal("March report", dt.Rows(0)("FFNAME"))
        ' Only a file was added, so the folder favourites are empty.
        Assert.Equal(0, fav.GetFavoritesData(FavoriteFillMode.Folders, "UR0001").Rows.Count)
    End Sub

    <Fact>
    Public Sub ReportSavedReadAndFoundDuplicate()
        Dim r As New Report_Master With {.REPORTNAME = "Open bills", .SPROFILE = "0", .REPORTCAT = New Report_Category,
            .PROFILEDETAILS = New List(Of IReport_Profile), .COLUMNDETAILS = New List(Of IReport_Columns) From {
                New Report_columns With {.PROPERTYID = "PR0001", .ORDERID = 1, .COLUMN_SIZE = 80}}}
        Assert.True(r.AddNewReport())
        Assert.False(r.CheckIfRepExist("NEW", "Open bills"))
        ' REPORT_MASTER holds only this report, so the single scalar is its id.
        Dim id As String = CStr(SqlServerFixture.Scalar("SELECT REPORTID FROM REPORT_MASTER"))
        Dim l As New Report_Master
        Assert.True(l.GetReportInfo(id))
        Assert.Equal("Open bills", l.REPORTNAME)
        ' The one column saved with the report comes back with it.
        Assert.Equal(1, l.COLUMNDETAILS.Count)
    End Sub

    <Fact>
    Public Sub EmailTemplateAndCategory()
        Dim c As New EMAILTEMP_CATEGORY
        Assert.True(c.AddCategory("Sales"))
        Assert.False(c.CheckIfCatExist("NEW", "Sales"))
        Dim t As New EMAILTEMPLATES With {.EMAILTEMP_NAME = "Welcome", .SUBJECT = "Hello", .FROMEMAIL = "f@x.com", .TOEMAIL = "",
            .BCC = "", .FULLNAME = "", .EMAIL = "", .MESSAGE = "Hi", .VISIBILITY = {New user With {.userid = "UR0001"}},
            .EMAILTEMP_CATID = New EMAILTEMP_CATEGORY With {.EMAILTEMP_CATEGORYID = 1}}
        Assert.True(t.ADDEmailTemplates())
        Assert.False(t.CheckIfEmlTemplateExist("NEW", "Welcome"))
        Dim l As New EMAILTEMPLATES
        ' The template is the only one stored and is read by the first id of its numbering.
        Assert.True(l.GetEmailTemplateDetails("ET00000001"))
        Assert.Equal("Hello", l.SUBJECT)
        ' Visibility is saved by user id only. It reads back with the name Admin from the seeded
        ' USERMASTER.
        Assert.Equal("Admin", l.VISIBILITY(0).username)
    End Sub

    <Fact>
    Public Sub ArchivePolicySavedAndDeleted()
        Dim a As New ArchiveDelete With {.POLICYNAME = "Old bills", .DURATION = 5, .MODIFIEDBY = "UR0001", .LOCATION = "FD00000001", .PROFILEID = ""}
        Assert.True(a.SaveArchive(SaveMode.Insert, a))
        Dim lst As List(Of ArchiveDelete) = a.GetArchiveList()
        Assert.Equal("Old bills", lst.Single.POLICYNAME)
        Assert.Equal("FD00000001", lst.Single.LOCATION)
        ' An empty PROFILEID is read back as Nothing.
        Assert.Null(lst.Single.PROFILEID)
        Assert.True(a.DeleteArchive(lst.Single.AID))
        Assert.Empty(a.GetArchiveList())
    End Sub

    <Fact>
    Public Sub SearchByProfileFindsTheDocument()
        ' A CONTAINS search on the Client index, given a lowercase fragment of the seeded value,
        ' must find the one file.
        Dim s As New Search With {.SEARCHTEXT = "", .CONDFLG = "2", .SPROFILE = "1", .SFOLDERFILE = Search.eSearchType.FILES,
            .CalledFrom = Search.eCalledFrom.FromProfileSearch, .UserID = "UR0001", .PROFILEDETAILS = New List(Of SearchProfile) From {
                New SearchProfile With {.Profileid = "PF0001", .Propertyid = "PR0001", .PropertyValue = "acm", .Criteria = "CONTAINS", .Withabove = "AND"}}}
        Dim ds As DataSet = s.SetSearchQueryFromDB()
        Assert.Equal("FL00000001", ds.Tables(0).Rows.Cast(Of DataRow).Single()("FFID"))
        ' With SFNAME "Y", the text rep* matches file names beginning rep. IDNAMEPATH joins the
        ' file id, a '>' and the folder path with the file name.
        Dim byName As New Search With {.SEARCHTEXT = "rep*", .CONDFLG = "0", .SFNAME = "Y", .SFOLDERFILE = 1, .UserID = "UR0001", .CalledFrom = Search.eCalledFrom.FromQuickSearch}
        Assert.Equal("FL00000001>\Bills\report.pdf", byName.SetSearchQueryFromDB().Tables(0).Rows(0)("IDNAMEPATH"))
        ' The same SearchProfile list is reused below, now with a value no file has, so no row
        ' comes back.
        s.PROFILEDETAILS(0).PropertyValue = "Zeta"
        Assert.Equal(0, New Search With {.SEARCHTEXT = "", .SPROFILE = "1", .SFOLDERFILE = 1, .CalledFrom = Search.eCalledFrom.FromProfileSearch,
            .UserID = "UR0001", .PROFILEDETAILS = s.PROFILEDETAILS}.SetSearchQueryFromDB().Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub SearchForAnyOfTwoWordsFindsTheEndingGivenSecond()
        ' "*port.pdf" asks for names ending so, whether it comes first or after another word.
        Dim s As New Search With {.SEARCHTEXT = "invoice *port.pdf", .CONDFLG = "0", .SFNAME = "Y", .SFOLDERFILE = 1, .UserID = "UR0001", .CalledFrom = Search.eCalledFrom.FromQuickSearch}
        Assert.Equal("FL00000001>\Bills\report.pdf", s.SetSearchQueryFromDB().Tables(0).Rows(0)("IDNAMEPATH"))
    End Sub

    <Fact>
    Public Sub WorkflowWithStepAndTransitionRuns()
        Dim wf As New Workflow With {.WFName = "Approval", .IsValid = True}
        Dim st As New WFSteps With {.STEPNAME = "Review", .ORDERNO = 1, .PARTICIPANTS = "UR0001"}
        ' The step needs its id before the transition can refer to it through STEPID.
        st.STEPID = st.GetMaxtStepID()
        Dim tr As New WFStepTransitions With {.ACTIONNAME = "Approve", .COMPLETESWF = True, .STEPID = st.STEPID}
        st.STEPTRANSITIONS.Add(tr)
        wf.Steps.Add(st)
        Dim reason As String = ""
        ' The workflow is valid because its one step has a transition that completes the workflow.
        Assert.True(wf.ValidateWorkFlow(reason))
        ' The workflow is saved first so that WFID exists before the step, and then the
        ' transition, are saved under it.
        Assert.True(wf.SaveWorkflow(SaveMode.Insert, wf))
        st.WFID = wf.WFID
        Assert.True(st.SaveSteps(SaveMode.Insert, st))
        Assert.True(tr.SaveTransitions(SaveMode.Insert, tr))
        Dim l As New Workflow(wf.WFID)
        Assert.Equal("Approve", l.Steps.Single.STEPTRANSITIONS.Single.ACTIONNAME)
        ' The saved workflow is offered for profile PF0001 and user UR0001.
        Assert.Equal(1, l.GetAvailableWorkflow("PF0001", "UR0001").Rows.Count)

        Dim inst As New WFInstance With {.WFID = wf.WFID, .DocIDs = "FL00000001", .CurrentStep = st.STEPID, .Participants = "UR0001", .TriggeredBy = "UR0001"}
        Assert.True(inst.InitiateWorkflow())
        Dim act As New WFUserActions With {.ProcessID = inst.ProcessID, .ActionBy = "UR0001", .TransID = tr.TRANSID, .Comments = "ok"}
        ' Taking the completing transition finishes the instance, and the action's comment is
        ' stored with it.
        Assert.True(act.SaveUserAction(WFAssignType.Byuser, inst.InstanceID, WFCompletion_Cancel_Type.Manual, st.STEPID, "UR0001", ""))
        Dim done As New WFInstance(inst.InstanceID)
        Assert.True(done.Completed)
        Assert.Equal("ok", done.InstanceDetails.Single.UserActions.Single.Comments)
    End Sub

    <Fact>
    Public Sub WorkflowWithoutCompletingTransitionIsInvalid()
        Dim wf As New Workflow
        Dim st As New WFSteps With {.STEPID = "SI00000090", .STEPNAME = "Loop", .ORDERNO = 1}
        ' The only transition leads back to its own step, and nothing completes the workflow.
        st.STEPTRANSITIONS.Add(New WFStepTransitions With {.ACTIONNAME = "Again", .MOVESTOSTEP = "SI00000090"})
        wf.Steps.Add(st)
        Dim reason As String = ""
        Assert.False(wf.ValidateWorkFlow(reason))
        ' The reason comes back as this fixed code.
        Assert.Equal("CW♠", reason)
    End Sub

    <Fact>
    Public Sub UserSettingStoredUnderItsTagAndItsOtherSpelling()
        Dim u As New MelranexUserSettings.UserSettings("UR0001", MelranexUserSettings.UserSettings.UseAt.Web)
        ' The setting is stored under Tag5 and also read through WebShowDocumentPreview.
        u.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.ShowDocViewer, True)
        Dim r As New MelranexUserSettings.UserSettings("UR0001", MelranexUserSettings.UserSettings.UseAt.Web)
        Assert.Equal("1", r.GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag5))
        Assert.True(r.WebShowDocumentPreview)
        ' A setting never stored returns the default passed in.
        Assert.Equal("none", r.GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.ScanSetting, "none"))
    End Sub
End Class

' A user and one document; JalraVex pointed at the database.
Partial Public NotInheritable Class SqlServerFixture
    ''' <summary>
    ''' FOLDERHEADER FD00000000 makes Bills a top folder. Both rows are flagged 'N' for not deleted.
    ''' </summary>
    Private Sub Seed(ByVal c As SqlConnection)
        Exec(c, "INSERT INTO USERMASTER (USERID,USERNAME) VALUES ('UR0001','Admin')")
        Exec(c, "INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PF0001','Invoice')")
        Exec(c, "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,FOLDERDELETEFLAG) VALUES ('FD00000001','Bills','FD00000000','N')")
        Exec(c, "INSERT INTO CONTAINER (FILEID,FILENAME,FILEDESC,FOLDERID,PROFID,FILEDELETEFLAG,FILEMODIFIEDDATE) VALUES ('FL00000001','report.pdf','March','FD00000001','PF0001','N',GETDATE())")
        Exec(c, "INSERT INTO FILEPROPERTIES (FILEID,PROPERTYID,PROPERTYVALUE) VALUES ('FL00000001','PR0001','Acme')")
    End Sub

    Private Sub Started()
        ' This runs when the fixture starts, so every business object queries the test database.
        mainmodule.ConnectionString = ConnectionString
    End Sub

    Private Sub Stopping()
        mainmodule.CloseConnection()
    End Sub
End Class
