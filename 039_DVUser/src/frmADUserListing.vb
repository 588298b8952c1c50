' Shows Active Directory users in a grid so the operator can pick one, then returns that user's
' account name, full name and email to the caller through public fields and DialogResult.OK. On
' load, a SERVERSETTINGS value decides the scope: a search of the whole directory, or a listing of
' one stored OU path. GetADUser, the search box handlers and the OU browse button all refill the
' one shared dtuser table. Each refill marks rows whose account name already exists in USERMASTER.
' btnBrowseOUs keeps the current scope: its Text shows the scope and its Tag holds the path.
Imports DevExpress.XtraEditors
Imports System.DirectoryServices
Imports DevExpress.XtraEditors.Controls
Imports GalbeRio.ModMain
Imports DBOperation
Public Class frmADUserListing
    ''' <summary>
    ''' Filled by btnAdd_Click just before the form closes with OK, so the caller should read them
    ''' only after ShowDialog returns OK.
    ''' </summary>
    Public name, fullname, email As String
    Dim dsUser As New DataSet
    ''' <summary>
    ''' Named ULIST and added to dsUser the first time GetADUser runs. Later calls find it through
    ''' Tables.Contains and clear its rows, so the columns are never added twice.
    ''' </summary>
    Dim dtuser As New DataTable("ULIST")
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            ' Values come from whichever grid row has focus when Add is pressed.
            name = gvUsers.GetRowCellValue(gvUsers.FocusedRowHandle, "USERNAME")
            fullname = gvUsers.GetRowCellValue(gvUsers.FocusedRowHandle, "FULLNAME")
            ' IIf evaluates both branches, so EMAIL is read twice. A DBNull email becomes an empty
            ' string, while name and fullname are assigned as read.
            email = IIf(IsDBNull(gvUsers.GetRowCellValue(gvUsers.FocusedRowHandle, "EMAIL")), "", gvUsers.GetRowCellValue(gvUsers.FocusedRowHandle, "EMAIL"))
            ' For a form shown with ShowDialog, setting DialogResult is what makes the caller's
            ' ShowDialog return OK.
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            ' Errors are logged only for the Client and Server modes; any other _controlUseAt
            ' value swallows the exception silently.
            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
        End Try
    End Sub

    Private Sub ADUserListing_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            Me.Text = strDVTitleServer & " - " & Me.Text
            Dim ADSettings As String
            ' The setting is either "-1" or "text♠path". Split("♠").First gives the button text
            ' and .Last the path. With no separator, both give the whole string, so "-1" yields
            ' "-1" for both parts.
            ADSettings = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='OUQUERY'", False)

            Dim tagVal As String
            tagVal = ADSettings.ToString.Split("♠").First
            Dim queryVal As String
            queryVal = ADSettings.ToString.Split("♠").Last
            ' The whole-directory search runs when the setting is "-1" or its path part is "-1".
            ' For example, "Sales♠-1" takes this branch, while "Sales♠X" lists OU X.
            If ADSettings = "-1" Or queryVal = "-1" Then
                GetADUser()
                Dim Strdom As String()
                ' The domain name becomes a dc= path. For example, "corp.local" gives
                ' "/dc=corp,dc=local,", keeping the trailing comma.
                Strdom = ADDomain.ToString.Split(".")
                Dim strQuery As String = "/"
                For ads As Integer = 0 To Strdom.Length - 1
                    strQuery = strQuery & "dc=" & Strdom(ads) & ","
                Next
                btnBrowseOUs.Text = ADDomain
                ' When the whole setting was "-1", the Tag stays "-1"; only a "text♠-1" setting
                ' gets the built dc= path as its Tag.
                If ADSettings = "-1" Then
                    btnBrowseOUs.Tag = ADSettings
                Else
                    btnBrowseOUs.Tag = strQuery
                End If
            Else
                btnBrowseOUs.Text = ADSettings.ToString.Split("♠").First
                btnBrowseOUs.Tag = ADSettings.ToString.Split("♠").Last
                ' Passing True sends the stored path to GetOUUserListings instead of using it as
                ' an LDAP filter.
                GetADUser(ADSettings.ToString.Split("♠").Last, True)
            End If


        Catch ex As Exception

            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds dtuser in one of three ways. With no query, it searches every user object in the
    ''' directory. With a query and fetchUsingPrincipalContext False, it uses the query as the
    ''' searcher's LDAP filter. With both, it lists the OU path through GetOUUserListings, passing
    ''' the current search text.
    ''' </summary>
    Private Function GetADUser(Optional ByVal StrQuery As String = Nothing, Optional ByVal fetchUsingPrincipalContext As Boolean = False) As Boolean

        Dim dsUserListing As New DataSet
        WaitCursor()
        Dim searcher As New DirectorySearcher
        Try
            Dim OVUserCount As Integer = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM USERMASTER WHERE DELFLAG='1'", False)
            ' ADEnable, checked next, gates everything below; when it is False, the grid and count
            ' label are left untouched.
            ADGETDATA()
            ''Chk AD Disable
            If ADEnable Then
                ' When GetActiveDirectoryUser returns False, the cursor is restored and the grid
                ' keeps its previous contents.
                If GetActiveDirectoryUser(searcher) Then

                    'Creating new table
                    Dim col(8) As DataColumn
                    If Not dsUser.Tables.Contains("ULIST") Then

                        col(0) = New DataColumn("UID", Type.GetType("System.String"))
                        col(1) = New DataColumn("CHECK", Type.GetType("System.String"))
                        col(2) = New DataColumn("USERNAME", Type.GetType("System.String"))
                        col(3) = New DataColumn("FULLNAME", Type.GetType("System.String"))
                        col(4) = New DataColumn("EMAIL", Type.GetType("System.String"))
                        col(5) = New DataColumn("CHANGE", Type.GetType("System.String"))
                        col(6) = New DataColumn("GID", Type.GetType("System.String"))
                        col(7) = New DataColumn("APPRIGHT", Type.GetType("System.String"))
                        col(8) = New DataColumn("DESC", Type.GetType("System.String"))

                        dtuser.Columns.AddRange(col)
                        dsUser.Tables.Add(dtuser)
                    Else
                        dsUser.Tables("ULIST").Rows.Clear()
                    End If
                    ' The grid is bound to ULIST before configuring, so that gvUsers.Columns can
                    ' be looked up by the ULIST column names.
                    gdUsers.DataSource = dsUser.Tables("ULIST")
                    gvUsers.Columns("CHECK").OptionsColumn.AllowEdit = True
                    gvUsers.Columns("USERNAME").OptionsColumn.AllowEdit = False
                    gvUsers.Columns("FULLNAME").OptionsColumn.AllowEdit = False
                    gvUsers.Columns("EMAIL").OptionsColumn.AllowEdit = False
                    gvUsers.Columns("CHANGE").OptionsColumn.AllowEdit = False
                    gvUsers.Columns("UID").Visible = False
                    gvUsers.Columns("CHECK").Visible = False
                    gvUsers.Columns("CHANGE").Visible = False
                    gvUsers.Columns("GID").Visible = False
                    gvUsers.Columns("APPRIGHT").Visible = False
                    gvUsers.Columns("DESC").Visible = False
                    'Rename Caption
                    gvUsers.Columns("CHECK").Width = 5
                    gvUsers.Columns("CHECK").OptionsColumn.AllowSize = False
                    gvUsers.Columns("CHECK").OptionsColumn.ShowCaption = False
                    gvUsers.Columns("USERNAME").Caption = My.Resources.Resources.Grid_Cap_UserName
                    gvUsers.Columns("FULLNAME").Caption = My.Resources.Resources.frmServer_gvUsers_Col_FULLNAME_Cap
                    gvUsers.Columns("EMAIL").Caption = My.Resources.Resources.frmServer_gvUsers_Col_EMAIL_Cap

                    Dim selectedColumn(1) As DataColumn
                    ' Loads the account names that already have AUTHENTICATION=1 and DELFLAG='1'
                    ' in USERMASTER. Making USERNAME the primary key lets Rows.Find match by name,
                    ' but it would throw if the query returned the same name twice.
                    objDB.cmdDataset("SELECT USERNAME AS USERNAME FROM USERMASTER WHERE AUTHENTICATION=1 AND DELFLAG='1'", dsUserListing, "USERS")
                    selectedColumn(0) = dsUserListing.Tables("USERS").Columns(0)
                    dsUserListing.Tables("USERS").PrimaryKey = selectedColumn
                    gdUsers.DataSource = dsUserListing.Tables("USERS")

                    ' Each branch below assigns rows numbered from 1, the same defaults, and the
                    ' same existing-user flags.
                    If StrQuery = Nothing Or fetchUsingPrincipalContext = False Then
                        If StrQuery = Nothing Then
                            searcher.Filter = "(&(objectClass=user)(objectCategory=Person))"
                        ElseIf fetchUsingPrincipalContext = False Then
                            searcher.Filter = StrQuery
                        End If

                        Dim uid As Integer
                        uid = 0
                        ' FindAll results and each DirectoryEntry are wrapped in Using, so they
                        ' are disposed even if a row fails to build.
                        Using results As SearchResultCollection = searcher.FindAll()
                        For Each srResults As SearchResult In results
                            uid = uid + 1
                            Dim newR As DataRow = dtuser.NewRow
                            Using de As DirectoryEntry = srResults.GetDirectoryEntry
                            ' The match is on SAMAccountName, the same property stored in
                            ' USERNAME.
                            Dim searchInLoad As DataRow = dsUserListing.Tables("USERS").Rows.Find(de.Properties("SAMAccountName").Value)
                            newR("UID") = uid
                            If searchInLoad IsNot Nothing Then
                                ' An existing USERMASTER account gets CHECK "2" and CHANGE "1"; a
                                ' new one gets "0" and "0".
                                newR("CHECK") = "2"
                                newR("CHANGE") = "1"
                            Else
                                newR("CHECK") = "0"
                                newR("CHANGE") = "0"
                            End If

                            newR("USERNAME") = de.Properties("SAMAccountName").Value
                            newR("FULLNAME") = de.Properties("cn").Value
                            newR("EMAIL") = de.Properties("mail").Value
                            End Using
                            ' New rows get eleven "N" characters for APPRIGHT and an empty GID.
                            newR("APPRIGHT") = "NNNNNNNNNNN"
                            newR("GID") = ""
                            dtuser.Rows.Add(newR)
                        Next
                        End Using
                    ElseIf fetchUsingPrincipalContext = True Then
                        Dim uid As Integer
                        uid = 0
                        dtuser.Rows.Clear()
                        Dim dtUserListing As New DataTable
                        ' GetOUUserListings returns USERNAME, FULLNAME and EMAILADDRESS columns.
                        ' Its EMAILADDRESS is copied into this table's EMAIL, and each value goes
                        ' through ToString.
                        dtUserListing = GetOUUserListings(ADServer, StrQuery, mruSrchADUser.Text)
                        For ads As Integer = 0 To dtUserListing.Rows.Count - 1
                            uid = uid + 1
                            Dim newR As DataRow = dtuser.NewRow
                            Dim srResults = dtUserListing.Rows(ads)
                            Dim searchInLoad As DataRow = dsUserListing.Tables("USERS").Rows.Find(dtUserListing.Rows(ads)("USERNAME").ToString)
                            newR("UID") = uid
                            If searchInLoad IsNot Nothing Then
                                newR("CHECK") = "2"
                                newR("CHANGE") = "1"
                            Else
                                newR("CHECK") = "0"
                                newR("CHANGE") = "0"
                            End If
                            newR("USERNAME") = dtUserListing.Rows(ads)("USERNAME").ToString
                            newR("FULLNAME") = dtUserListing.Rows(ads)("FULLNAME").ToString
                            newR("EMAIL") = dtUserListing.Rows(ads)("EMAILADDRESS").ToString
                            newR("APPRIGHT") = "NNNNNNNNNNN"
                            newR("GID") = ""
                            dtuser.Rows.Add(newR)
                        Next
                    End If
                    ' Rebinding to dtuser replaces the temporary USERS binding set above.
                    gdUsers.DataSource = dtuser
                    ' The count is the number of rows just built, inserted into the FirstUsers
                    ' resource text.
                    lblADUserCount.Text = String.Format(My.Resources.FirstUsers, dtuser.Rows.Count.ToString)
                Else
                    DefaultCursorSB()
                    Exit Function
                End If
            End If
            DefaultCursorSB()
        Catch ex As Exception
            DefaultCursorSB()
            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
        Finally
            ' Finally also runs after the Exit Function above, so the searcher is disposed on
            ' every path.
            searcher.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Setting Cancel closes a modal form; any exception here is swallowed without logging.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            DialogResult = DialogResult.Cancel

        Catch ex As Exception
        End Try
    End Sub

    Private Sub mruSrchADUser_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles mruSrchADUser.ButtonClick
        Try
            ' A button whose Tag is "SEARCH" (case-insensitive under Cl_En) runs a search. Every
            ' other button acts as a clear, which hides button 1, empties the text and reloads the
            ' whole directory.
            If e.Button.Tag.ToString().ToUpper(Cl_En) = "SEARCH" Then
                If mruSrchADUser.Text.Trim = "" Then
                    Exit Sub
                Else
                    Dim ADSearch As String
                    ' The typed text is matched as a substring of the account name or the cn. For
                    ' example, "ann" gives (|(SAMAccountName=*ann*)(cn=*ann*)). The search uses
                    ' the default flag, so it spans the directory rather than the OU shown on
                    ' btnBrowseOUs.
                    ADSearch = "(&(objectClass=user)(objectCategory=Person)(|(SAMAccountName=*" & mruSrchADUser.Text & "*)(cn=*" & mruSrchADUser.Text & "*)))"
                    GetADUser(ADSearch)
                    ' Button 1 is made visible only after a search has run, and is hidden again by
                    ' the clear path.
                    mruSrchADUser.Properties.Buttons.Item(1).Visible = True
                End If
            Else
                mruSrchADUser.Properties.Buttons.Item(1).Visible = False
                mruSrchADUser.Text = ""
                GetADUser()
            End If
        Catch ex As Exception
            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
        End Try
    End Sub
    Private Sub mruSrchADUser_KeyUp(sender As Object, e As KeyEventArgs) Handles mruSrchADUser.KeyUp
        Try
            ' Enter does the same as the search button. Pressing Enter with blank text acts like
            ' the clear button.
            If e.KeyCode = Keys.Enter Then
                If mruSrchADUser.Text.Trim <> "" Then
                    Dim ADSearch As String
                    ADSearch = "(&(objectClass=user)(objectCategory=Person)(|(SAMAccountName=*" & mruSrchADUser.Text & "*)(cn=*" & mruSrchADUser.Text & "*)))"
                    GetADUser(ADSearch)
                    mruSrchADUser.Properties.Buttons.Item(1).Visible = True
                Else
                    mruSrchADUser.Properties.Buttons.Item(1).Visible = False
                    mruSrchADUser.Text = ""
                    GetADUser()
                End If
            End If

        Catch ex As Exception
            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
        End Try
    End Sub

    ''' <summary>
    ''' When the OU dialog returns OK, dtuser is rebuilt from that dialog's dtUserListing, without
    ''' running a directory query here. The existing-user flags and defaults are the same as in
    ''' GetADUser. The button then takes the dialog's selected query as Text and its tag as Tag, and
    ''' the search text is cleared.
    ''' </summary>
    Private Sub btnBrowseOUs_Click(sender As Object, e As EventArgs) Handles btnBrowseOUs.Click
        Try
            Dim frmOUListings As New frmOUListings
            If frmOUListings.ShowDialog() = DialogResult.OK Then
                Dim uid As Integer = 0
                dtuser.Rows.Clear()
                Dim dsUserListing As New DataSet
                Dim selectedColumn(1) As DataColumn
                ' Same USERMASTER lookup as in GetADUser, rebuilt each time so it reflects the
                ' current database.
                objDB.cmdDataset("SELECT USERNAME AS USERNAME FROM USERMASTER WHERE AUTHENTICATION=1 AND DELFLAG='1'", dsUserListing, "USERS")
                selectedColumn(0) = dsUserListing.Tables("USERS").Columns(0)
                dsUserListing.Tables("USERS").PrimaryKey = selectedColumn
                For ads As Integer = 0 To frmOUListings.dtUserListing.Rows.Count - 1
                    uid = uid + 1
                    Dim newR As DataRow = dtuser.NewRow
                    Dim srResults = frmOUListings.dtUserListing.Rows(ads)
                    Dim searchInLoad As DataRow = dsUserListing.Tables("USERS").Rows.Find(frmOUListings.dtUserListing.Rows(ads)("USERNAME").ToString)
                    newR("UID") = uid
                    If searchInLoad IsNot Nothing Then
                        newR("CHECK") = "2"
                        newR("CHANGE") = "1"
                    Else
                        newR("CHECK") = "0"
                        newR("CHANGE") = "0"
                    End If
                    newR("USERNAME") = frmOUListings.dtUserListing.Rows(ads)("USERNAME").ToString
                    newR("FULLNAME") = frmOUListings.dtUserListing.Rows(ads)("FULLNAME").ToString
                    newR("EMAIL") = frmOUListings.dtUserListing.Rows(ads)("EMAILADDRESS").ToString
                    newR("APPRIGHT") = "NNNNNNNNNNN"
                    newR("GID") = ""
                    dtuser.Rows.Add(newR)
                Next
                gdUsers.DataSource = dtuser
                lblADUserCount.Text = String.Format(My.Resources.FirstUsers, dtuser.Rows.Count.ToString)
                btnBrowseOUs.Text = frmOUListings.selectedLDAPQuery
                btnBrowseOUs.Tag = frmOUListings.selectedLDAPTag
                mruSrchADUser.Text = ""
            End If
        Catch ex As Exception
            Select Case _controlUseAt
                Case UseAt.Client
                    WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    WriteLogError(LogLocation.Server, ex)
            End Select
        End Try
    End Sub
End Class
