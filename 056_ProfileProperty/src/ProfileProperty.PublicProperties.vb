' Public surface of the profile-property user control: the grid view and lookup editor, a method
' that works out which property IDs stay live from the autofill mapping rows, properties that push
' edit state into the grid and lookup, plain accessors over backing fields for file, user and
' connection details, the control's events, and helpers that close the database object and make
' sure the dataset holds its two tables. ProfileId and Default_ProfileID share strProfId and both
' write it into lkpProfile, but only ProfileId clears blnfirelkpprofilechng around that write.
' Failures are logged through WriteLog and shown in a message box only when show_error is True.
Imports System.Windows.Forms
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Repository
Imports GalbeRio.ModMain
Partial Class ProfileProperty
    Inherits System.Windows.Forms.UserControl

    Public WithEvents lkpProfile As DevExpress.XtraEditors.LookUpEdit
    Public WithEvents gvProfile As DevExpress.XtraGrid.Views.Grid.GridView

    ''' <summary>
    ''' Despite its name, the result is the dependent IDs plus every dtProp PROPERTYID that is
    ''' neither dependent nor a resultant (PROPERTYIDS) of a row that has DEPENDENTON set. Example:
    ''' one dtExt_prop row with DEPENDENTON "3,4" and PROPERTYIDS "7", and dtProp IDs 3, 5, 7, gives
    ''' dependents [3,4] and masters [7]. The dtProp pass then adds only 5, so the result is
    ''' [3,4,5].
    ''' </summary>
    Public Function GetLiveMasterPropIDs() As ArrayList
        ' reading IDs of dependent properties and master properties(autofill properties) from both tables
        Dim arldepentPropIDs As New ArrayList
        ' Only filled from rows whose DEPENDENTON is non-blank. Resultants of rows without
        ' dependencies are never collected here, so those IDs can still come back through the
        ' dtProp pass.
        Dim arlMasterPropIDs As New ArrayList
        Try
            If dtExt_prop.Rows.Count > 0 Then
                For Each drwExtProp As DataRow In dtExt_prop.Rows  ' loop through all map propertites rows.
                    ' The split pieces are kept untrimmed, so the Contains checks here and against
                    ' PROPERTYID compare exact text.
                    If drwExtProp.Item("DEPENDENTON").ToString.Trim <> "" Then   ' check whether master property exists.
                        Dim depProps() As String = drwExtProp.Item("DEPENDENTON").ToString.Split(",")    ' split multiple dependent property ids into an array
                        For Each depProp As String In depProps     ' for each property.
                            If depProp.Trim <> "" Then   ' avoid empty property id.
                                If Not arldepentPropIDs.Contains(depProp) Then    ' avoid duplicate property in case of multiple resultant properites.
                                    arldepentPropIDs.Add(depProp)
                                End If
                            End If
                        Next
                        Dim masterProps() As String = drwExtProp.Item("PROPERTYIDS").ToString.Split(",")    ' split multiple resultant property ids into an array
                        For Each masterProp As String In masterProps  ' for each property.
                            If masterProp.Trim <> "" And Not arlMasterPropIDs.Contains(masterProp) Then   ' avoid duplicate property and empty property id to add into master array.
                                arlMasterPropIDs.Add(masterProp)
                            End If
                        Next
                    End If
                Next
            End If

            ' Dependents are gathered first, so an ID that is both a dependent of one row and a
            ' resultant of another stays in the result.
            For Each drwProp As DataRow In dtProp.Rows
                ' Adding property if it is neither a master property nor already in the dependent properties array.
                If Not arlMasterPropIDs.Contains(drwProp.Item("PROPERTYID").ToString) And Not arldepentPropIDs.Contains(drwProp.Item("PROPERTYID").ToString) Then
                    arldepentPropIDs.Add(drwProp.Item("PROPERTYID").ToString)
                End If
            Next
            ' Returning dependent property array.
            Return arldepentPropIDs

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            ' On an exception, whatever was collected before the failure is returned rather than
            ' an empty list.
            Return arldepentPropIDs
        End Try
    End Function
    ''' <summary>
    ''' Toggles the grid between edit and view mode. The lookup's ReadOnly always follows the
    ''' opposite of the value.
    ''' </summary>
    Public Property AllowEdit() As Boolean
        Get
            Return blnAllowEdit
        End Get
        Set(ByVal value As Boolean)
            blnAllowEdit = value
            If blnAllowEdit = True Then
                gvProfile.OptionsBehavior.Editable = True
                ' PROPERTYNAME stays read-only even in edit mode. Only the value and flag columns
                ' are meant to be typed into.
                If gvProfile.Columns.Contains(gvProfile.Columns("PROPERTYNAME")) Then
                    gvProfile.Columns("PROPERTYNAME").OptionsColumn.AllowEdit = False
                End If
                ' Only ADD is tested, so UNIQUEVAL, MINUS and REQUIREDFIELD are assumed to exist
                ' whenever ADD does. Giving them a VisibleIndex shows them again after the False
                ' branch hid them.
                If gvProfile.Columns.Contains(gvProfile.Columns("ADD")) Then
                    gvProfile.Columns("UNIQUEVAL").VisibleIndex = 0
                    gvProfile.Columns("ADD").VisibleIndex = 3
                    gvProfile.Columns("MINUS").VisibleIndex = 4
                    gvProfile.Columns("REQUIREDFIELD").VisibleIndex = 5
                End If
                lkpProfile.Properties.ReadOnly = False
                gvProfile.FocusRectStyle = DrawFocusRectStyle.CellFocus
                ' Puts the cell focus on the value column, so editing starts there.
                gvProfile.FocusedColumn = gvProfile.Columns("PROPERTYVALUE")
            Else
                gvProfile.OptionsBehavior.Editable = False
                If gvProfile.Columns.Contains(gvProfile.Columns("ADD")) Then
                    gvProfile.Columns("UNIQUEVAL").Visible = False
                    gvProfile.Columns("ADD").Visible = False
                    gvProfile.Columns("MINUS").Visible = False
                    gvProfile.Columns("REQUIREDFIELD").Visible = False
                    ' The focus rectangle is removed only when the ADD column exists, while the
                    ' True branch sets CellFocus unconditionally.
                    gvProfile.FocusRectStyle = DrawFocusRectStyle.None
                End If
                lkpProfile.Properties.ReadOnly = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' CStr(value) throws for DBNull, unlike the DBNull-tolerant setters below.
    ''' </summary>
    Public Property ProfileId() As Object
        Get
            Return strProfId
        End Get
        Set(ByVal value As Object)
            strProfId = CStr(value)
            ' The flag is cleared only while the lookup's EditValue is set and restored to True
            ' straight after, so code that reads it can tell this programmatic change apart from a
            ' user change.
            blnfirelkpprofilechng = False
            lkpProfile.EditValue = strProfId
            blnfirelkpprofilechng = True
        End Set
    End Property
    Public Property AddMinusCol_Not_Tabstop() As Boolean
        Get
            Return blnAddMinusCol_NoTabstop
        End Get
        Set(ByVal value As Boolean)
            blnAddMinusCol_NoTabstop = value
        End Set
    End Property

    ''' <summary>
    ''' An empty string, or Nothing (which VB compares equal to ""), is ignored and leaves the
    ''' current profile in place. Unlike ProfileId, the lookup change goes through with the flag
    ''' untouched.
    ''' </summary>
    Public Property Default_ProfileID() As String
        Get
            Return strProfId
        End Get
        Set(ByVal strProfile As String)
            If strProfile <> "" Then
                strProfId = strProfile
                lkpProfile.EditValue = strProfId
            End If
        End Set
    End Property
    ''' <summary>
    ''' The string is rebuilt by createpropid on every read, so it reflects the grid's current state
    ''' rather than a cached value.
    ''' </summary>
    Public ReadOnly Property PropertyID() As String
        Get
            createpropid()
            Return strpropertyid
        End Get
    End Property
    ''' <summary>
    ''' Rebuilt by createpropval on each access, in the same way as PropertyID.
    ''' </summary>
    Public ReadOnly Property PropertyValue() As String
        Get
            createpropval()
            Return strpropertyvalue
        End Get
    End Property

    Public Property FileName() As Object
        Get
            Return strFilename
        End Get
        Set(ByVal value As Object)
            strFilename = CStr(value)
        End Set
    End Property
    ''' <summary>
    ''' Desc, Notes, WFID and Sectionid all store "" for a DBNull value, so callers can assign
    ''' database fields directly.
    ''' </summary>
    Public Property Desc() As Object
        Get
            Return StrDesc
        End Get
        Set(ByVal value As Object)
            If value IsNot DBNull.Value Then
                StrDesc = CStr(value)
            Else
                StrDesc = ""
            End If
        End Set
    End Property
    Public Property Notes() As Object
        Get
            Return StrNotes
        End Get
        Set(ByVal value As Object)
            If value IsNot DBNull.Value Then
                StrNotes = CStr(value)
            Else
                StrNotes = ""
            End If
        End Set
    End Property
    Public Property WFID() As Object
        Get
            Return StrWFID
        End Get
        Set(ByVal value As Object)
            If value IsNot DBNull.Value Then
                StrWFID = CStr(value)
            Else
                StrWFID = ""
            End If
        End Set
    End Property
    ''' <summary>
    ''' DBNull is stored as -1. Any other value goes through CShort, which throws for text that is
    ''' not numeric or for numbers outside the Short range.
    ''' </summary>
    Public Property FlagID() As Object
        Get
            Return intFlagID
        End Get
        Set(ByVal value As Object)
            If value IsNot DBNull.Value Then
                intFlagID = CShort(value)
            Else
                intFlagID = -1
            End If
        End Set
    End Property

    Public Property Sectionid() As Object
        Get
            Return strsectionid
        End Get
        Set(ByVal value As Object)
            If value IsNot DBNull.Value Then
                strsectionid = CStr(value)
            Else
                strsectionid = ""
            End If
        End Set
    End Property

    Public Property FolderPath() As String
        Get
            Return strfolderpath
        End Get
        Set(ByVal value As String)
            strfolderpath = value
        End Set
    End Property
    Public Property FolderNamePath() As String
        Get
            Return strfoldernamepath
        End Get
        Set(ByVal value As String)
            strfoldernamepath = value
        End Set
    End Property
    ''' <summary>
    ''' Both branches store the value. The only effect is that Nothing, which VB treats as equal to
    ''' "", is stored as "".
    ''' </summary>
    Public Property FilenamePath() As String
        Get
            Return strfilenamepath
        End Get
        Set(ByVal value As String)
            If value <> "" Then
                strfilenamepath = value
            Else
                strfilenamepath = ""
            End If
        End Set
    End Property
    ''' <summary>
    ''' DBNull is stored as 0. Other values are converted with CInt.
    ''' </summary>
    Public Property OCR() As Object
        Get
            Return iOCR
        End Get
        Set(ByVal value As Object)
            If value IsNot DBNull.Value Then
                iOCR = CInt(value)
            Else
                iOCR = 0
            End If
        End Set
    End Property

    Public Property GridBorerStyle() As Boolean
        Get
            Return _GridBorerStyle
        End Get
        Set(ByVal value As Boolean)
            _GridBorerStyle = value
            ' True gives the view its default border and False removes the border.
            Me.gvProfile.BorderStyle = If(value, BorderStyles.Default, BorderStyles.NoBorder)
        End Set
    End Property
    Public Property ProfProLostfocus() As Boolean
        Get
            Return _ProfProLostFocus
        End Get
        Set(ByVal value As Boolean)
            _ProfProLostFocus = value
        End Set
    End Property
    Public Property DyanmicProp() As Boolean
        Get
            Return blnShowDynProp
        End Get
        Set(ByVal blnshow As Boolean)
            blnShowDynProp = blnshow
        End Set
    End Property
    Public Property AutoFillInheritedProps() As Boolean
        Get
            Return blnFillInherited
        End Get
        Set(ByVal blnshow As Boolean)
            blnFillInherited = blnshow
        End Set
    End Property
    Public Property DynamicFileName() As Boolean
        Get
            Return blndynamicfilename
        End Get
        Set(ByVal blnshow As Boolean)
            blndynamicfilename = blnshow
        End Set
    End Property
    ''' <summary>
    ''' Read-only here. blnIsLive_Profile is only read in this part of the class.
    ''' </summary>
    Public ReadOnly Property IsLiveProfile() As Boolean
        Get
            Return blnIsLive_Profile
        End Get
    End Property
    Public ReadOnly Property IsDynamicLocation() As Boolean
        Get
            Return blndynamiclocation
        End Get
    End Property
    Public Property DynamicFillingMode() As FillingMode
        Get
            Return _DynamicFillingMode
        End Get
        Set(ByVal value As FillingMode)
            _DynamicFillingMode = value
        End Set
    End Property
    Public Event PropValChanged As PropValChangedEventHandler
    Public Event ProfileChanged As ProfileChangedEventHandler
    Public Event lostFocus_Profile As lostFocus_ProfileEventHandler
    Public Event gotfocus_profile As gotfocus_profileEventHandler

    Public Property strUserID As String
        Get
            Return _strUserID
        End Get
        Set(value As String)
            _strUserID = value
        End Set
    End Property
    Public Property strusername As String
        Get
            Return _strusername
        End Get
        Set(value As String)
            _strusername = value
        End Set
    End Property
    Public Property struserfullname As String
        Get
            Return _struserfullname
        End Get
        Set(value As String)
            _struserfullname = value
        End Set
    End Property
    Public Property struseremail As String
        Get
            Return _struseremail
        End Get
        Set(value As String)
            _struseremail = value
        End Set
    End Property
    Public Property ConString As String
        Get
            Return _ConString
        End Get
        Set(value As String)
            _ConString = value
        End Set
    End Property
    Public Property FillAllAvailableProfiles As Boolean
        Get
            Return _FillAllAvailableProfiles
        End Get
        Set(value As Boolean)
            _FillAllAvailableProfiles = value
        End Set
    End Property
    ''' <summary>
    ''' ObjDB is set to Nothing only after its own closeConnection succeeds. A second call therefore
    ''' does nothing, while a failed close leaves the object in place.
    ''' </summary>
    Public Sub closeConnection()
        Try
            If Me.ObjDB IsNot Nothing Then
                Me.ObjDB.closeConnection()
                Me.ObjDB = Nothing
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Each table is added only if a table of that name is missing, so repeated calls do not add
    ''' duplicates. The local dtProp below hides the class-level dtProp read by
    ''' GetLiveMasterPropIDs.
    ''' </summary>
    Public Function createDSFl_prof() As Boolean
        Try
            If Not Me.dsFl_Prof.Tables.Contains("FILEDETAILS") Then
                Dim dtFileDet As DataTable = createFileDetTable()
                Me.dsFl_Prof.Tables.Add(dtFileDet)
            End If
            If Not Me.dsFl_Prof.Tables.Contains("PROPERTIES") Then
                Dim dtProp As DataTable = createProfileTable()
                Me.dsFl_Prof.Tables.Add(dtProp)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

End Class
