' Lists the directory's organizational units so the user can pick one; the pick then loads that
' unit's users and is saved to server settings. On load, GetAllOUNames reads the connection
' settings through ADGETDATA and searches the domain root for organizational units. It fills
' dtUserListing with a first row for the whole domain, marked "-1", followed by one row per unit.
' The Add button searches either the whole domain or the focused unit, depending on that marker.
' It replaces dtUserListing with the result, stores the choice and closes with OK.
Imports System.DirectoryServices
Imports GalbeRio
Public Class frmOUListings
    ''' <summary>
    ''' Holds the unit list while the form is open; btnAdd_Click overwrites it with the returned
    ''' user listing, so after an OK close it no longer holds units.
    ''' </summary>
    Public dtUserListing As DataTable
    Public selectedOU As String = ""
    Public selectedOULDAPQuery As String = ""
    ''' <summary>
    ''' Receives the focused row's OUNAME, while selectedLDAPTag receives its DISTINGUISHEDNAME,
    ''' which is "-1" for the domain row.
    ''' </summary>
    Public selectedLDAPQuery As String
    Public selectedLDAPTag As String
    ''' <summary>
    ''' Filled by ADGETDATA; if the settings procedure returns several rows, the last row's values
    ''' remain.
    ''' </summary>
    Public ADEnable As Boolean
    Public ADDomain As String
    Public ADServer As String
    Public ADPort As String
    Public ADUser As String
    Public ADPassword As String
    Private Sub frmOUListings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            Me.Text = ModMain.strDVTitleServer & " - " & Me.Text
            GetAllOUNames("", "")
            ' "-1" matches the domain row, which GetAllOUNames always adds first, so handle 0 is
            ' focused; any other value is looked up by distinguished name in the hidden column.
            If selectedOULDAPQuery = "-1" Then
                gvUserListings.FocusedRowHandle = 0
            Else
                gvUserListings.FocusedRowHandle = gvUserListings.LocateByValue("DISTINGUISHEDNAME", selectedOULDAPQuery)
            End If
        Catch ex As Exception
            ' Exceptions are logged only for these two locations; for any other _controlUseAt
            ' value they are caught with no record.
            If _controlUseAt = UseAt.WebClient Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Try
            ' ldapTag is read from the hidden distinguished-name column, and ldapQuery from the
            ' display name.
            Dim ldapTag As String = gvUserListings.GetRowCellValue(gvUserListings.FocusedRowHandle, "DISTINGUISHEDNAME")
            Dim ldapQuery As String = gvUserListings.GetRowCellValue(gvUserListings.FocusedRowHandle, "OUNAME")

            ' Refreshes ADServer so the search below uses the current settings.
            ADGETDATA()
            If gvUserListings.GetRowCellValue(gvUserListings.FocusedRowHandle, "DISTINGUISHEDNAME") = "-1" Then
                dtUserListing = GetOUUserListingsUsingDirectorySearch()
            Else
                dtUserListing = GetOUUserListings(ADServer, ldapTag, "")
            End If

            selectedLDAPQuery = ldapQuery
            selectedLDAPTag = ldapTag

            ' Saves name and distinguished name joined by the ♠ character, with single quotes
            ' doubled so each value stays inside the N'...' literal; for example O'Neil is written
            ' as O''Neil.
            objDB.cmdExecuteNonQuery("UPDATE SERVERSETTINGS SET TAGVAL = N'" & selectedLDAPQuery.Replace("'", "''") & "♠" & selectedLDAPTag.Replace("'", "''") & "' WHERE TAGNAME = 'OUQUERY'",
                                     Nothing, Nothing, Nothing, Nothing)

            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            If _controlUseAt = UseAt.WebClient Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Reloads every connection field from the GETADSETTINGSDATA procedure; an empty result leaves
    ''' the previous values untouched.
    ''' </summary>
    Public Sub ADGETDATA()
        Try
            arrParam = New ArrayList
            arrValue = New ArrayList
            Dim dtADsettings As DataTable = objDB.storeProcedureDataTable("GETADSETTINGSDATA", arrParam, arrValue, Nothing)

            For i As Integer = 0 To dtADsettings.Rows.Count - 1
                ADEnable = dtADsettings.Rows(i)("ADENABLED").ToString
                ADDomain = dtADsettings.Rows(i)("ADDOMAIN").ToString
                ADServer = dtADsettings.Rows(i)("ADSERVER").ToString
                ADPort = dtADsettings.Rows(i)("ADPORT").ToString
                ADUser = dtADsettings.Rows(i)("ADUSER").ToString
                ADPassword = dtADsettings.Rows(i)("ADPASSWORD").ToString
            Next
        Catch ex As Exception
            If _controlUseAt = UseAt.WebClient Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Sub GetAllOUNames(ipAddress As String,
                      ouPath As String)
        Try

            Dim ouNames As New List(Of String)
            ADGETDATA()
            Dim domain As String = ADDomain.ToString
            Dim parts As String() = domain.Split("."c)
            Dim domainRootPath As String = "/"

            For i As Integer = 0 To parts.Length - 1
                domainRootPath &= "dc=" & parts(i) + ","
            Next
            domainRootPath = domainRootPath.Substring(0, domainRootPath.Length - 1)
            Using rootEntry As New DirectoryEntry("LDAP://" & ADServer & domainRootPath)
                Using searcher As New DirectorySearcher(rootEntry)
                searcher.Filter = "(&(objectClass=organizationalUnit))"
                searcher.SearchScope = DirectoryServices.SearchScope.Subtree
                searcher.PropertiesToLoad.Add("distinguishedName")
                Using results As SearchResultCollection = searcher.FindAll()
                dtUserListing = New DataTable
                dtUserListing.Columns.Add("OUNAME")
                dtUserListing.Columns.Add("DISTINGUISHEDNAME")
                dtUserListing.Columns.Add("PATH")

                ' Synthetic row standing for the whole domain; its "-1" distinguished name tells
                ' btnAdd_Click to search without a unit path.
                Dim privewRow As DataRow = dtUserListing.NewRow
                privewRow("OUNAME") = ADDomain
                privewRow("DISTINGUISHEDNAME") = "-1"
                privewRow("PATH") = ""

                dtUserListing.Rows.Add(privewRow)

                For Each result As SearchResult In results
                    Dim row As DataRow = dtUserListing.NewRow
                    Dim collectionPath As String
                    Using ouEntry As DirectoryEntry = result.GetDirectoryEntry()
                        row("OUNAME") = ouEntry.Properties("name").Value
                        collectionPath = ouEntry.Properties("distinguishedName").Value
                    End Using
                    row("DISTINGUISHEDNAME") = collectionPath
                    ' The reversed component list starts with the domain components, whose count
                    ' equals the number of domain labels in parts.
                    Dim ouUnitPaths As String() = collectionPath.ToString.Split(",").ToArray
                    Array.Reverse(ouUnitPaths)
                    Dim ouFinalPath As String = ""
                    ' Skips the reversed domain components, one per label of the domain.
                    ' Example: "OU=Sales,OU=Staff,DC=corp,DC=local" reversed gives
                    ' "DC=local","DC=corp","OU=Staff","OU=Sales", so the path becomes
                    ' "Staff/Sales".
                    For i As Integer = parts.Length To ouUnitPaths.Length - 1
                        ouFinalPath &= ouUnitPaths(i).ToString.Replace("OU=", "") & "/"
                    Next

                    ' Drops the trailing "/" left by the loop above.
                    row("PATH") = ouFinalPath.ToString.Remove(ouFinalPath.Length - 1)

                    dtUserListing.Rows.Add(row)
                Next
                ' FindAll results hold unmanaged directory handles and are released when their Using blocks end.
                End Using
                End Using
                ' Marks every added row as unchanged before the table is bound to the grid.
                dtUserListing.AcceptChanges()
            End Using

            gdUserListings.DataSource = dtUserListing

            ' DISTINGUISHEDNAME stays in the bound table even though it is hidden below, because
            ' btnAdd_Click and the load-time lookup both read it.
            gvUserListings.Columns("OUNAME").OptionsColumn.AllowEdit = False
            gvUserListings.Columns("DISTINGUISHEDNAME").OptionsColumn.AllowEdit = False

            gvUserListings.Columns("OUNAME").Visible = True
            gvUserListings.Columns("PATH").Visible = True
            gvUserListings.Columns("DISTINGUISHEDNAME").Visible = False

            gvUserListings.Columns("OUNAME").Width = 80
            gvUserListings.Columns("PATH").Width = 120

            gvUserListings.Columns("OUNAME").OptionsColumn.AllowSize = False
            gvUserListings.Columns("OUNAME").OptionsColumn.ShowCaption = True

            gvUserListings.Columns("PATH").OptionsColumn.AllowSize = False
            gvUserListings.Columns("PATH").OptionsColumn.ShowCaption = True

            ' Captions come from resources, so column headers follow the application's resource
            ' language.
            gvUserListings.Columns("OUNAME").Caption = My.Resources.OUNAME
            gvUserListings.Columns("PATH").Caption = My.Resources.OUPATH

        Catch ex As Exception
            If _controlUseAt = UseAt.WebClient Then
                ModMain.WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                ModMain.WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Closes without storing anything or replacing dtUserListing, so the form's OK result is never
    ''' set.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
