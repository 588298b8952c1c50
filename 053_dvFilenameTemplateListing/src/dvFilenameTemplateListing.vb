' A user control that shows a button which, when pressed, looks up the filename templates stored
' for the current user and profile, expands each template's placeholders into a concrete file
' name, and lists the results in a DevExpress lookup dropdown; the picked name leaves through
' ValueSelected. Setting ConnectionString opens the shared objDB that
' FillFilenameTemplateByProfile queries, and ConvertIDtoFileName reads dtProp and
' OriginalFileName, so these should be set before the popup is shown. UserID and ConnectionString
' are forwarded to the embedded DvFilenameTemplate1 at once, while ProfileID reaches it only when
' its own button is clicked. ShowFilenameTemplate is forced to False unless blnEnterpriseEdition
' is set.
Imports GalbeRio
Imports GalbeRio.ModMain

Public Class dvFilenameTemplateListing
    Dim _ConString As String = ""
    Dim _UserId As String
    Dim _ProfileID As String
    Dim _OriginalFileName As String
    Dim _dtProp As DataTable
    ''' <summary>
    ''' Carries the expanded name chosen in the lookup, or "" when the profile yields no usable
    ''' template.
    ''' </summary>
    Public Event ValueSelected(e As String)
    ''' <summary>
    ''' Raised with Nothing at the start of ShowDropdownPopup, before any data is loaded.
    ''' </summary>
    Public Event DropdownButtonClick(e As EventArgs)


#Region "Event"
#End Region

#Region " Properties "
    ''' <summary>
    ''' Storing a new string replaces the shared objDB connection and passes the string to the inner
    ''' control; an empty string is stored but leaves any existing connection open.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return _ConString
        End Get
        Set(ByVal Value As String)
            _ConString = Value
            OpenConnection(Value)
            DvFilenameTemplate1.ConnectionString = Value
        End Set
    End Property
    Public Property OriginalFileName As String
        Get
            Return _OriginalFileName
        End Get
        Set(ByVal value As String)
            _OriginalFileName = value
        End Set
    End Property
    Public Property ProfileID() As String
        Get
            Return _ProfileID
        End Get
        Set(ByVal Value As String)
            _ProfileID = Value

        End Set
    End Property
    ''' <summary>
    ''' Rows here need PROPERTYID, DATATYPE and PROPERTYVALUE columns; ConvertIDtoFileName uses them
    ''' to fill the &lt;&lt;id&gt;&gt; placeholders.
    ''' </summary>
    Public Property dtProp() As DataTable
        Get
            Return _dtProp
        End Get
        Set(ByVal Value As DataTable)
            _dtProp = Value
        End Set
    End Property
    Public Property UserID() As String
        Get
            Return _UserId
        End Get
        Set(ByVal Value As String)
            _UserId = Value
            DvFilenameTemplate1.UserID = Value
        End Set
    End Property

#End Region

#Region "Methods"
    ''' <summary>
    ''' Errors are logged and swallowed, so after a failure objDB can be Nothing and later queries
    ''' fail inside their own Try blocks.
    ''' </summary>
    Private Sub OpenConnection(ByVal ConnectionString As String)
        Try
            If ConnectionString <> "" Then
                ' Closes and clears the previous objDB before creating the new one, so switching
                ' strings does not leave the old connection open.
                CloseConnection()
                objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            End If
        Catch eR As Exception
            WriteLogError(ModMain.LogLocation.Client, eR)
            Exit Sub
        End Try
    End Sub

    'Close Connection DB
    Private Sub CloseConnection()
        ' objDB is set to Nothing after closing, so a second call finds nothing to close and
        ' returns quietly.
        Try
            If objDB IsNot Nothing Then
                objDB.closeConnection()
                objDB = Nothing
            End If
        Catch eR As Exception
            WriteLogError(ModMain.LogLocation.Client, eR)
            Exit Sub
        End Try
    End Sub
    Dim _ShowFilenameTemplate As Boolean = False
    Public Property ShowFilenameTemplate As Boolean
        Get
            Return _ShowFilenameTemplate
        End Get
        Set(ByVal value As Boolean)
            ' Without the enterprise flag any requested value is overridden with False, both here
            ' and on the inner control.
            If Not blnEnterpriseEdition Then
                _ShowFilenameTemplate = False
                DvFilenameTemplate1.ShowFilenameTemplate = False
                Exit Property
            End If
            _ShowFilenameTemplate = value
            DvFilenameTemplate1.ShowFilenameTemplate = value

        End Set
    End Property

    ''' <summary>
    ''' Calls FNT_GETDATA with the user and profile, expands each returned template and binds the
    ''' non-empty results to lkpProfile; the two ArrayLists pair names and values by position.
    ''' </summary>
    Private Sub FillFilenameTemplateByProfile()
        Dim ArrPName As New ArrayList
        Dim ArrPValue As New ArrayList
        Try
            ArrPName.Add("INTID")
            ArrPValue.Add(2)

            ArrPName.Add("USERID")
            ArrPValue.Add(UserID)

            ArrPName.Add("PROFILEID")
            ArrPValue.Add(ProfileID)

            ' The returned rows are read for FILENAMEIDVALUE and TEMPLATETYPE.
            Dim dt As DataTable = objDB.storeProcedureDataTable("FNT_GETDATA", ArrPName, ArrPValue, Nothing)

            Dim FileName As String = ""
            Dim dtImg As New DataTable
            dtImg.Columns.Add("IMG", GetType(Image))
            dtImg.Columns.Add("ID", GetType(Integer))
            dtImg.Columns.Add("DESC", GetType(String))
            ' ID is the source row index, so skipped rows leave gaps: three templates where the
            ' second expands to "" give IDs 0 and 2.
            For inR As Integer = 0 To dt.Rows.Count - 1
                FileName = ConvertIDtoFileName(dt.Rows(inR).Item("FILENAMEIDVALUE"))
                If FileName <> "" Then
                    ' TEMPLATETYPE 1 picks the first image and any other value the second; IIf
                    ' evaluates both branches, so imgViewer must hold at least two images.
                    dtImg.Rows.Add(IIf(dt.Rows(inR).Item("TEMPLATETYPE") = 1, imgViewer.Images(0), imgViewer.Images(1)), inR, FileName)
                End If
            Next
            ' Clearing columns before PopulateViewColumns keeps repeated fills from stacking
            ' duplicate columns.
            lkpProfile.Properties.View.Columns.Clear()
            lkpProfile.Properties.DataSource = dtImg
            lkpProfile.Properties.PopulateViewColumns()
            lkpProfile.Properties.DisplayMember = "DESC"
            ' The value member is the expanded name itself, so CloseUp reports the text and two
            ' templates expanding to the same name cannot be told apart.
            lkpProfile.Properties.ValueMember = "DESC"
            lkpProfile.Properties.View.OptionsView.ShowColumnHeaders = False
            lkpProfile.Properties.ShowFooter = False
            lkpProfile.Properties.View.OptionsView.ShowIndicator = False
            lkpProfile.Properties.View.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.False
            lkpProfile.Properties.View.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.False
            lkpProfile.Properties.View.BestFitColumns()

            ' Columns are looked up by name, which only works after PopulateViewColumns has
            ' created them.
            lkpProfile.Properties.View.Columns("ID").Visible = False
            lkpProfile.Properties.View.Columns("IMG").Width = 30
            ' The list is shown sorted by name, not in ID order.
            lkpProfile.Properties.View.Columns("DESC").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

        Catch Ex As Exception
            WriteLogError(ModMain.LogLocation.Client, Ex)
            Exit Sub
        Finally
            ArrPName = Nothing
            ArrPValue = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Expands a template in three passes: property placeholders from dtProp, then current date and
    ''' time tokens, then removal of characters illegal in file names; any exception, such as an
    ''' unparsable date, yields "", which the caller treats as "skip this template".
    ''' </summary>
    Private Function ConvertIDtoFileName(ByVal strFilename As String) As String
        Try

            For m As Int16 = 0 To dtProp.Rows.Count - 1

                ' For Date properties the suffixed forms <<id: DD>>, <<id: MM>>, <<id: MMM>>,
                ' <<id: YYYY>> and <<id: Date>> are formatted from the stored value, and an empty
                ' value simply removes the token.
                If dtProp.Rows(m).Item("DATATYPE").ToString = "Date" Then
                    If strFilename.Contains("<<" + dtProp.Rows(m).Item("PROPERTYID").ToString + ": DD>>") Then
                        If dtProp.Rows(m).Item("PROPERTYVALUE").ToString <> "" Then
                            ' Convert.ToDateTime parses with the current culture; text it cannot
                            ' parse throws and the whole template becomes "".
                            Dim dateval As DateTime = Convert.ToDateTime(dtProp.Rows(m).Item("PROPERTYVALUE").ToString)
                            strFilename = strFilename.Replace("<<" + dtProp.Rows(m).Item("PROPERTYID").ToString + ": DD>>", dateval.ToString("dd"))
                        Else
                            strFilename = strFilename.Replace("<<" + dtProp.Rows(m).Item("PROPERTYID").ToString + ": DD>>", "")
                        End If
                    End If
                    If strFilename.Contains("<<" + dtProp.Rows(m).Item("PROPERTYID").ToString + ": MM>>") Then
                        If dtProp.Rows(m).Item("PROPERTYVALUE").ToString <> "" Then
                            Dim dateval As DateTime = Convert.ToDateTime(dtProp.Rows(m).Item("PROPERTYVALUE").ToString)
                            strFilename = strFilename.Replace("<<" + dtProp.Rows(m).Item("PROPERTYID").ToString + ": MM>>", dateval.ToString("MM"))
                        Else
                            strFilename = strFilename.Replace("<<" + dtProp.Rows(m).Item("PROPERTYID").ToString + ": MM>>", "")
                        End If
                    End If
                    If strFilename.Contains("<<" + dtProp.Rows(m).Item("PROPERTYID").ToString + ": MMM>>") Then
                        If dtProp.Rows(m).Item("PROPERTYVALUE").ToString <> "" Then
                            Dim dateval As DateTime = Convert.ToDateTime(dtProp.Rows(m).Item("PROPERTYVALUE").ToString)
                            strFilename = strFilename.Replace("<<" + dtProp.Rows(m).Item("PROPERTYID").ToString + ": MMM>>", dateval.ToString("MMM"))
                        Else
                            strFilename = strFilename.Replace("<<" + dtProp.Rows(m).Item("PROPERTYID").ToString + ": MMM>>", "")
                        End If
                    End If
                    If strFilename.Contains("<<" + dtProp.Rows(m).Item("PROPERTYID").ToString + ": YYYY>>") Then
                        If dtProp.Rows(m).Item("PROPERTYVALUE").ToString <> "" Then
                            Dim dateval As DateTime = Convert.ToDateTime(dtProp.Rows(m).Item("PROPERTYVALUE").ToString)
                            strFilename = strFilename.Replace("<<" + dtProp.Rows(m).Item("PROPERTYID").ToString + ": YYYY>>", dateval.ToString("yyyy"))
                        Else
                            strFilename = strFilename.Replace("<<" + dtProp.Rows(m).Item("PROPERTYID").ToString + ": YYYY>>", "")
                        End If
                    End If
                    If strFilename.Contains("<<" + dtProp.Rows(m).Item("PROPERTYID").ToString + ": Date>>") Then
                        If dtProp.Rows(m).Item("PROPERTYVALUE").ToString <> "" Then
                            Dim dateval As DateTime = Convert.ToDateTime(dtProp.Rows(m).Item("PROPERTYVALUE").ToString)
                            ' The Date form inserts the stored text unchanged; the parse above
                            ' still runs, so invalid text still fails the template.
                            strFilename = strFilename.Replace("<<" + dtProp.Rows(m).Item("PROPERTYID").ToString + ": Date>>", dtProp.Rows(m).Item("PROPERTYVALUE").ToString)
                        Else
                            strFilename = strFilename.Replace("<<" + dtProp.Rows(m).Item("PROPERTYID").ToString + ": Date>>", "")
                        End If
                    End If
                    ' The plain <<id>> form is replaced for every data type, Date properties
                    ' included.
                    strFilename = strFilename.Replace("<<" + dtProp.Rows(m).Item("PROPERTYID").ToString + ">>", dtProp.Rows(m).Item("PROPERTYVALUE").ToString)
                Else
                    strFilename = strFilename.Replace("<<" + dtProp.Rows(m).Item("PROPERTYID").ToString + ">>", dtProp.Rows(m).Item("PROPERTYVALUE").ToString)
                End If
            Next
                If strFilename.Contains("<<FILENAME>>") Then
                    ' Inserts the original file name without its extension.
                    strFilename = strFilename.Replace("<<FILENAME>>", System.IO.Path.GetFileNameWithoutExtension(OriginalFileName))
                End If
                If strFilename.Contains("DDMMYYYY") Then
                    strFilename = strFilename.Replace("<<DDMMYYYY>>", Now.ToString("ddMMyyyy"))
                End If
                If strFilename.Contains("MMDDYYYY") Then
                    strFilename = strFilename.Replace("<<MMDDYYYY>>", Now.ToString("MMddyyyy"))
                End If
                If strFilename.Contains("<<YYYYMMDD>>") Then
                    strFilename = strFilename.Replace("<<YYYYMMDD>>", Now.ToString("yyyyMMdd"))
                End If
                ' Tokens are matched with their brackets, so <<DD>> never touches <<DDD>>; Replace
                ' is case-sensitive, so <<MM>> is the month and <<mm>> the minutes, <<HH>> the
                ' 24-hour and <<hh>> the 12-hour clock.
                If strFilename.Contains("<<DD>>") Then
                    strFilename = strFilename.Replace("<<DD>>", Now.ToString("dd"))
                End If
                If strFilename.Contains("<<DDD>>") Then
                    strFilename = strFilename.Replace("<<DDD>>", Now.ToString("ddd"))
                End If
                If strFilename.Contains("<<MM>>") Then
                    strFilename = strFilename.Replace("<<MM>>", Now.ToString("MM"))
                End If
                If strFilename.Contains("<<MMM>>") Then
                    strFilename = strFilename.Replace("<<MMM>>", Now.ToString("MMM"))
                End If
                If strFilename.Contains("<<YY>>") Then
                    strFilename = strFilename.Replace("<<YY>>", Now.ToString("yy"))
                End If
                If strFilename.Contains("<<YYYY>>") Then
                    strFilename = strFilename.Replace("<<YYYY>>", Now.ToString("yyyy"))
                End If
                If strFilename.Contains("<<HHmmss>>") Then
                    strFilename = strFilename.Replace("<<HHmmss>>", Now.ToString("HHmmss"))
                End If
                ' The tt designator comes from the current culture and can be empty there.
                If strFilename.Contains("<<hhmmsstt>>") Then
                    strFilename = strFilename.Replace("<<hhmmsstt>>", Now.ToString("hhmmsstt"))
                End If
                If strFilename.Contains("<<tt>>") Then
                    strFilename = strFilename.Replace("<<tt>>", Now.ToString("tt"))
                End If
                If strFilename.Contains("<<hh>>") Then
                    strFilename = strFilename.Replace("<<hh>>", Now.ToString("hh"))
                End If
                If strFilename.Contains("<<mm>>") Then
                    strFilename = strFilename.Replace("<<mm>>", Now.ToString("mm"))
                End If
                If strFilename.Contains("<<ss>>") Then
                    strFilename = strFilename.Replace("<<ss>>", Now.ToString("ss"))
                End If
                If strFilename.Contains("<<HH>>") Then
                    strFilename = strFilename.Replace("<<HH>>", Now.ToString("HH"))
                End If
            ' Runs after all substitution, so slashes or colons coming from property values or the
            ' raw Date form are dropped too.
            For Each c As Char In System.IO.Path.GetInvalidFileNameChars()
                strFilename = strFilename.Replace(c, "")
            Next
            Return strFilename
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Fills and opens the lookup only when ProfileID is set; with no rows it hides the lookup and
    ''' raises ValueSelected(""), and with no ProfileID the lookup is left visible without a popup.
    ''' </summary>
    Public Sub ShowDropdownPopup()
        Try

            RaiseEvent DropdownButtonClick(Nothing)
            lkpProfile.Visible = True
            If ProfileID IsNot Nothing Then
                FillFilenameTemplateByProfile()

                ' If the fill failed before the DataSource was assigned, this cast yields Nothing
                ' and reading Rows throws, which the Catch below logs.
                If CType(lkpProfile.Properties.DataSource, DataTable).Rows.Count > 0 Then
                    lkpProfile.ShowPopup()
                    lkpProfile.Focus()
                Else
                    lkpProfile.Visible = False
                    RaiseEvent ValueSelected("")
                End If
            End If
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub
#End Region

#Region "Controls Events"
    Private Sub btnFileTemplate_Click(sender As Object, e As EventArgs) Handles btnFileTemplate.Click
        Try
            ShowDropdownPopup()
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Hides the lookup again and hands the closing value to the listener.
    ''' </summary>
    Private Sub lkpProfile_CloseUp(sender As Object, e As DevExpress.XtraEditors.Controls.CloseUpEventArgs) Handles lkpProfile.CloseUp
        Try
            lkpProfile.Visible = False
            RaiseEvent ValueSelected(e.Value)


        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the button and inner control square at the lookup's height and pins the control's
    ''' height to match.
    ''' </summary>
    Private Sub dvFilenameTemplateListing_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try

            btnFileTemplate.Height = lkpProfile.Height
            btnFileTemplate.Width = lkpProfile.Height
            DvFilenameTemplate1.Height = lkpProfile.Height
            DvFilenameTemplate1.Width = lkpProfile.Height
            ' Changing Height raises Resize again, but the second pass finds the same height and
            ' makes no further change.
            Me.Height = lkpProfile.Height

        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub DvFilenameTemplate1_ButtonClick(e As EventArgs) Handles DvFilenameTemplate1.ButtonClick
        Try
            ' ProfileID is passed only when set; otherwise the inner control keeps whatever it was
            ' given before.
            If ProfileID IsNot Nothing Then
                DvFilenameTemplate1.ProfileID = ProfileID
            End If
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub
#End Region


End Class
