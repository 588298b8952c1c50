' Provides a Windows Forms control for creating, editing and deleting one index-relation rule,
' held as a row in a caller-supplied rule table, plus a linked row in a second external table that
' carries a generated SQL query. The caller sets dtProp, dtIndexRelations, dt_ExternalTable,
' Profileid, OpenMode, IndexRelationID and CalledFrom, and calls CreateDBConnection before the
' control loads. This order matters because Load fills the profile lookup from the database and,
' in Modify mode, fills the editors from the matching rule. Type 0 rules link a master index to a
' dependent index across files or folders of a queried profile. Type 1 rules describe up to five
' folder levels under a base location picked in the vault dialog. Save and delete change the
' in-memory tables and commit them with AcceptChanges, and exceptions are logged and not rethrown.
Imports GalbeRio.ModMain

Public Class IndexRelations
    Inherits System.Windows.Forms.UserControl
    'Declare an opevault form.
    Private WithEvents openvlt As OpenVault.frmOpenvault  'OpenVault form.
    ''' <summary>
    ''' Set only by CreateDBConnection and passed to the vault dialog as its user id.
    ''' </summary>
    Private struserid As String
    ''' <summary>
    ''' Holds the selected vault id path with one leading backslash removed; it is copied into
    ''' txtBaseLocation.Tag, which is the value saved as BASELOCATION.
    ''' </summary>
    Private idPath As String = "" 'Relative path for selected location in the openvault.
    ''' <summary>
    ''' Chooses which log every Catch block writes to. Because an unset enum field is 0, errors go
    ''' to the client log unless CalledFrom is set to server.
    ''' </summary>
    Enum UsedAt
        client
        server
    End Enum
    ''' <summary>
    ''' Create makes Save add a new row with a fresh Guid id when the rule table is not empty.
    ''' Modify makes Load fill the editors and makes Save edit the row matching IndexRelationID. An
    ''' empty table always gets a new row, whatever the mode.
    ''' </summary>
    Enum Mode
        Create
        Modify
    End Enum

    Private _CalledFrom As UsedAt
    ''' <summary>
    ''' Created by CreateDBConnection only when none was assigned through ObjDB. It is used for the
    ''' profile list, common-index queries, GetPath and rule deletion.
    ''' </summary>
    Private _ObjDB As DBOperation.clsSQLDBOperation
    Private _Profileid As String = ""
    Private ConString As String = ""
    ''' <summary>
    ''' Expected to have the columns PROPERTYID, "PROPERTY NAME" and "DATA TYPE" (with spaces);
    ''' FillAllIndexLevels and the profile change handler copy them into tables that use
    ''' PROPERTYNAME and DATATYPE.
    ''' </summary>
    Private _dtProp As DataTable
    ''' <summary>
    ''' Rule rows use INDEXRELATIONID, PROFILEID, TYPEOFRELATION, TABLEQUERYIN, MASTERINDEX,
    ''' DEPENDENTINDEX, QUERIEDPROFILEID, BASELOCATION, LEVELS, INDEX_LEVELS and EXT_ID; EXT_ID
    ''' points at the ID of a row in _dt_ExtTable.
    ''' </summary>
    Private _dtIndexRelations As DataTable
    ''' <summary>
    ''' External rows use ID, INDEXRELATION, PROPERTYIDS, DEPENDENTON, QUERY and INDEXTYPE;
    ''' AddtoExternalTable fills them and btnDeleteRule_Click removes them.
    ''' </summary>
    Private _dt_ExtTable As DataTable
    Private _OpenMode As Mode
    ''' <summary>
    ''' Picks the rule row in Load, Save (Modify) and Delete. Ids starting with "IN" are also
    ''' deleted through a stored procedure; ids generated here are Guid strings and are only removed
    ''' from the local tables.
    ''' </summary>
    Private _IndexRelationID As String

    ''' <summary>
    ''' Raised only by the Cancel button; the control clears no state itself.
    ''' </summary>
    Public Event Cancel_button_clicked(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised only after both tables have been updated and committed by Save; it is not raised when
    ''' Save exits early or fails.
    ''' </summary>
    Public Event Save_button_clicked(ByVal sender As Object, ByVal e As EventArgs)

    Public Property IndexRelationID() As String
        Get
            Return _IndexRelationID
        End Get
        Set(ByVal Value As String)
            _IndexRelationID = Value
        End Set
    End Property
    Public Property OpenMode() As Mode
        Get
            Return _OpenMode
        End Get
        Set(ByVal Value As Mode)
            _OpenMode = Value
        End Set
    End Property
    Public Property CalledFrom() As UsedAt
        Get
            Return _CalledFrom
        End Get
        Set(ByVal Value As UsedAt)
            _CalledFrom = Value
        End Set
    End Property
    Public Property Profileid() As String
        Get
            Return _Profileid
        End Get
        Set(ByVal value As String)
            _Profileid = value
        End Set
    End Property
    ''' <summary>
    ''' Must be set before Load, because FillAllIndexLevels iterates its rows; if it is Nothing, the
    ''' exception is logged and the level lookups stay unbound.
    ''' </summary>
    Public Property dtProp() As DataTable
        Get
            Return _dtProp
        End Get
        Set(ByVal value As DataTable)
            _dtProp = value
        End Set
    End Property
    Public Property dt_ExternalTable() As DataTable
        Get
            Return _dt_ExtTable
        End Get
        Set(ByVal value As DataTable)
            _dt_ExtTable = value
        End Set
    End Property
    Public Property dtIndexRelations() As DataTable
        Get
            Return _dtIndexRelations
        End Get
        Set(ByVal value As DataTable)
            _dtIndexRelations = value
        End Set
    End Property
    Public Property ObjDB() As DBOperation.clsSQLDBOperation
        Get
            Return _ObjDB
        End Get
        Set(ByVal value As DBOperation.clsSQLDBOperation)
            _ObjDB = value
        End Set
    End Property
    ''' <summary>
    ''' Stores the user id and connection string, and builds a DB object only when the string is
    ''' non-empty and no ObjDB was assigned. An ObjDB that already exists is kept even if constr
    ''' differs. With an empty string and no ObjDB, later database calls fail and are logged.
    ''' </summary>
    Public Sub CreateDBConnection(struserid As String, constr As String)
        Me.struserid = struserid
        ConString = constr
        Try
            If ConString <> "" AndAlso _ObjDB Is Nothing Then _
                _ObjDB = New DBOperation.clsSQLDBOperation(ConString)
        Catch ex As Exception
            If CalledFrom = UsedAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf CalledFrom = UsedAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub btnSelectBaseLocation_Click(sender As Object, e As EventArgs) Handles btnSelectBaseLocation.Click
        Try
            ' Opens the vault picker for the current user; a Cancel result leaves the previous
            ' base location unchanged, and the Finally below still disposes the dialog.
            openvlt = New OpenVault.frmOpenvault(struserid, "QSEARCH", "", False, "*.msg", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.AdvancedSearch)
            If openvlt.ShowDialog() = DialogResult.Cancel Then _
                Exit Sub

            ' Only the first selected entry is used; arrIDPath and arrNamePath are read at the
            ' same index 0, so the id path and the shown name describe the same selection.
            idPath = openvlt.arrIDPath(0).ToString
            ' Removes one leading backslash, e.g. "\DV" becomes "DV", so the root comparison below
            ' and the stored Tag use the bare id path.
            If idPath.ToString.StartsWith("\") Then _
                idPath = idPath.Substring(1)
            ' For the "DV" root, the box shows a fixed label and level 1 is forced on and locked.
            ' For any other folder, the name path is shown and level 1 is enabled again, but its
            ' checked state is left as the user set it.
            If idPath = "DV" Then
                txtBaseLocation.Text = "Melranex"
                chkLevel1.Checked = True
                chkLevel1.Enabled = False
            Else
                txtBaseLocation.Text = openvlt.arrNamePath(0).ToString
                chkLevel1.Enabled = True
            End If
            ' The Tag, not the Text, is what Save stores as BASELOCATION and what
            ' CreateQueryFolderStruc puts into FOLDERHEADER.
            txtBaseLocation.Tag = idPath
        Catch ex As Exception
            If CalledFrom = UsedAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf CalledFrom = UsedAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        Finally
            ' Runs on every path, including the Exit Sub after Cancel, because Finally executes
            ' when leaving the Try block.
            If openvlt IsNot Nothing Then openvlt.Dispose()
        End Try 'Try End
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            Dim dr_IndexRelations As DataRow
            ' There are three cases. A non-empty table in Create mode gets a new row with a Guid
            ' id. A non-empty table in Modify mode edits the row found by IndexRelationID, and
            ' when none is found Save ends silently without raising the event. An empty table
            ' always gets a new row.
            If _dtIndexRelations.Rows.Count > 0 Then
                If OpenMode = Mode.Create Then '
                    'Save Temporary rule that you get.
                    dr_IndexRelations = _dtIndexRelations.NewRow
                    dr_IndexRelations("INDEXRELATIONID") = Guid.NewGuid.ToString
                Else
                    Dim arrCurrRules As DataRow() = _dtIndexRelations.Select("INDEXRELATIONID='" & _IndexRelationID & "'")
                    If arrCurrRules.Count > 0 Then
                        dr_IndexRelations = arrCurrRules(0)
                    Else
                        Exit Sub
                    End If
                End If
            Else
                dr_IndexRelations = _dtIndexRelations.NewRow
                dr_IndexRelations("INDEXRELATIONID") = Guid.NewGuid.ToString
            End If
            ' PROFILEID is always the owning profile set by the caller, not the profile chosen in
            ' lkpProfile, which goes to QUERIEDPROFILEID.
            dr_IndexRelations("PROFILEID") = _Profileid
            ' Stores the radio index: 0 is a master/dependent index relation and 1 is a
            ' folder-structure relation. Each branch sets the other kind's columns to DBNull, so
            ' switching the kind of an existing rule clears its old values.
            dr_IndexRelations("TYPEOFRELATION") = rdgIndexRelations.SelectedIndex
            If rdgIndexRelations.SelectedIndex = 0 Then
                ' The combo index is stored as a number; CreateQueryIndex treats 0 as folders and
                ' any other index as files.
                dr_IndexRelations("TABLEQUERYIN") = cmbFilesFolders.SelectedIndex
                dr_IndexRelations("MASTERINDEX") = lkpMasterIndexes.EditValue
                dr_IndexRelations("DEPENDENTINDEX") = lkpDependentIndex.EditValue
                dr_IndexRelations("QUERIEDPROFILEID") = lkpProfile.EditValue
                dr_IndexRelations("BASELOCATION") = DBNull.Value
                dr_IndexRelations("LEVELS") = DBNull.Value
                dr_IndexRelations("INDEX_LEVELS") = DBNull.Value
            Else
                dr_IndexRelations("TABLEQUERYIN") = DBNull.Value
                dr_IndexRelations("MASTERINDEX") = DBNull.Value
                dr_IndexRelations("DEPENDENTINDEX") = DBNull.Value
                dr_IndexRelations("QUERIEDPROFILEID") = DBNull.Value
                dr_IndexRelations("BASELOCATION") = txtBaseLocation.Tag
                ' For levels 1 and 2 checked with property ids A and B, LEVELS becomes "1,1" and
                ' INDEX_LEVELS becomes "A,B". FillIndexRelationData reads these two lists back by
                ' position.
                dr_IndexRelations("LEVELS") = GetLevels()
                dr_IndexRelations("INDEX_LEVELS") = GetIndex_levels()
            End If
            ' A DBNull EXT_ID creates a new external row. An existing EXT_ID updates that row, or
            ' creates a new one when no matching row with INDEXRELATION true exists; either way
            ' the returned ID is written back.
            If dr_IndexRelations("EXT_ID") Is DBNull.Value Then
                dr_IndexRelations("EXT_ID") = AddtoExternalTable("")
            Else
                dr_IndexRelations("EXT_ID") = AddtoExternalTable(dr_IndexRelations("EXT_ID").ToString)
            End If
            ' A newly built row is added. A found row is edited in place.
            If dr_IndexRelations.RowState = DataRowState.Detached Then
                _dtIndexRelations.Rows.Add(dr_IndexRelations)
            End If
            ' Commits all pending changes in the table, so afterwards rows carry no Added or
            ' Modified state to show which rule was saved.
            _dtIndexRelations.AcceptChanges()
            RaiseEvent Save_button_clicked(sender, e)
        Catch ex As Exception
            If CalledFrom = UsedAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf CalledFrom = UsedAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the ID of the external row it created or updated. Lookup requires both a matching ID
    ''' and INDEXRELATION true. On an exception it logs and returns the function's default value,
    ''' Nothing.
    ''' </summary>
    Private Function AddtoExternalTable(eID As String) As String
        Try
            Dim dr_ExtRow As DataRow
            Dim bcreate As Boolean = False
            If eID <> "" Then
                Dim arrExtRows() As DataRow = _dt_ExtTable.Select("ID='" & eID & "' AND INDEXRELATION=true")
                If arrExtRows.Count > 0 Then ' QueryID already exists
                    dr_ExtRow = arrExtRows(0)
                Else 'if the queryname does not exist.
                    dr_ExtRow = _dt_ExtTable.NewRow
                    bcreate = True
                End If
            Else
                dr_ExtRow = _dt_ExtTable.NewRow
                bcreate = True
            End If
            If dr_ExtRow IsNot Nothing Then
                ' Type 0 stores the dependent id in PROPERTYIDS and the master id in DEPENDENTON,
                ' with the query from CreateQueryIndex. Type 1 stores the level list in both
                ' columns, with the query from CreateQueryFolderStruc.
                If rdgIndexRelations.SelectedIndex = 0 Then
                    dr_ExtRow("PROPERTYIDS") = lkpDependentIndex.EditValue
                    dr_ExtRow("DEPENDENTON") = lkpMasterIndexes.EditValue
                    dr_ExtRow("QUERY") = CreateQueryIndex()
                Else
                    dr_ExtRow("PROPERTYIDS") = GetIndex_levels()
                    dr_ExtRow("DEPENDENTON") = GetIndex_levels()
                    dr_ExtRow("QUERY") = CreateQueryFolderStruc()
                End If
                dr_ExtRow("INDEXRELATION") = True
                ' Every row written here gets INDEXRELATION True and INDEXTYPE 1, whether it is
                ' new or updated; only new rows get a fresh Guid ID.
                dr_ExtRow("INDEXTYPE") = 1
                If bcreate Then
                    dr_ExtRow("ID") = Guid.NewGuid
                    _dt_ExtTable.Rows.Add(dr_ExtRow)
                End If
                ' The returned ID is read after AcceptChanges; the Guid stored in ID is converted
                ' with ToString, so EXT_ID holds its text form.
                _dt_ExtTable.AcceptChanges()
                AddtoExternalTable = dr_ExtRow("ID").ToString
            End If
        Catch ex As Exception
            If CalledFrom = UsedAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf CalledFrom = UsedAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Builds a query that returns the distinct values of the dependent property for folders or
    ''' files of the queried profile that have a property whose value is the master id in braces.
    ''' With master P1, dependent P2 and profile X, the WHERE becomes FP1.PROPERTYVALUE='{P1}' AND
    ''' FP2.PROPERTYID='P2' AND F.PROFID='X'. It returns an empty string when the radio index is not
    ''' 0.
    ''' </summary>
    Private Function CreateQueryIndex() As String
        Try
            Dim strQuery As String = ""
            If rdgIndexRelations.SelectedIndex = 0 Then
                Dim squery As String = "SELECT DISTINCT FP2.PROPERTYVALUE FROM "
                ' Combo index 0 self-joins FOLDERPROPERTIES on FOLDERID and joins FOLDERSTRUCTURE;
                ' any other index self-joins FILEPROPERTIES on FILEID and joins CONTAINER. Both
                ' joins pair two properties of the same item.
                If cmbFilesFolders.SelectedIndex = 0 Then
                    squery = squery & " FOLDERPROPERTIES FP1 INNER JOIN FOLDERPROPERTIES FP2 ON FP1.FOLDERID= FP2.FOLDERID INNER JOIN FOLDERSTRUCTURE F ON F.FOLDERID=FP1.FOLDERID"
                Else
                    squery = squery & " FILEPROPERTIES FP1 INNER JOIN FILEPROPERTIES FP2 ON FP1.FILEID= FP2.FILEID INNER JOIN CONTAINER F ON F.FILEID=FP1.FILEID"
                End If
                squery = squery & " WHERE FP1.PROPERTYVALUE='{" & lkpMasterIndexes.EditValue & "}' AND FP2.PROPERTYID='" & lkpDependentIndex.EditValue & "' AND F.PROFID='" & lkpProfile.EditValue & "'"
                strQuery = squery
            End If
            Return strQuery
        Catch ex As Exception
            If CalledFrom = UsedAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf CalledFrom = UsedAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Produces a query for two level patterns only. Level 1 alone lists folder names directly
    ''' under the base location. Levels 1 and 2 without 3 list folder names under the child named
    ''' '{level-1 id}'. Any other combination, including none checked or level 3 checked, returns an
    ''' empty string.
    ''' </summary>
    Private Function CreateQueryFolderStruc() As String
        Try
            Dim strQuery As String = ""
            If (chkLevel1.Checked) And (chkLevel2.Checked = False) Then
                strQuery = "SELECT FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERHEADER='" & txtBaseLocation.Tag & "'"
            ElseIf (chkLevel1.Checked) And (chkLevel2.Checked) And (chklevel3.Checked = False) Then
                strQuery = "SELECT FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERHEADER=(SELECT FOLDERID FROM FOLDERSTRUCTURE WHERE FOLDERHEADER='" & txtBaseLocation.Tag & "' AND FOLDERNAME='{" & lkpLevel1.EditValue & "}')"
            End If
            Return strQuery
        Catch ex As Exception
            If CalledFrom = UsedAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf CalledFrom = UsedAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Splits on commas, trims each part and rejoins with bare commas, so " A , B" becomes "A,B".
    ''' Empty parts at the start are dropped because the first non-empty part starts the list: ",A"
    ''' becomes "A".
    ''' </summary>
    Private Function GetIndexList(strvalue As String)
        Try
            Dim ilist As String = ""
            Dim s() As String = strvalue.Split(",")
            For Each i As String In s
                If ilist = "" Then
                    ilist = i.Trim
                Else
                    ilist = ilist & "," & i.Trim
                End If
            Next
            Return ilist
        Catch ex As Exception
            If CalledFrom = UsedAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf CalledFrom = UsedAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Joins the property ids of consecutive checked levels starting at level 1, stopping at the
    ''' first level that is unchecked or has a Nothing value. With levels 1, 2 and 4 checked and
    ''' values A, B, D, the result is "A,B" because level 3 breaks the chain.
    ''' </summary>
    Private Function GetIndex_levels() As String
        Try
            Dim _Levels As String = ""
            If (chkLevel1.Checked) And lkpLevel1.EditValue IsNot Nothing Then
                _Levels = lkpLevel1.EditValue.ToString
                If (chkLevel2.Checked) And lkpLevel2.EditValue IsNot Nothing Then
                    _Levels = _Levels & "," & lkpLevel2.EditValue.ToString
                    If (chklevel3.Checked) And lkpLevel3.EditValue IsNot Nothing Then
                        _Levels = _Levels & "," & lkpLevel3.EditValue.ToString
                        If (chklevel4.Checked) And lkpLevel4.EditValue IsNot Nothing Then
                            _Levels = _Levels & "," & lkpLevel4.EditValue.ToString
                            If (chklevel5.Checked) And lkpLevel5.EditValue IsNot Nothing Then _Levels = _Levels & "," & lkpLevel5.EditValue.ToString
                        End If
                    End If
                End If
            End If
            Return _Levels
        Catch ex As Exception
            If CalledFrom = UsedAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf CalledFrom = UsedAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Adds one "1" per consecutive checked level starting at level 1, so levels 1, 2 and 4 checked
    ''' give "1,1". Unlike GetIndex_levels it checks only the boxes, not the lookup values.
    ''' </summary>
    Private Function GetLevels() As String
        Try
            Dim _CheckLevels As String = ""
            If chkLevel1.Checked Then
                _CheckLevels = "1"
                If chkLevel2.Checked Then
                    _CheckLevels = _CheckLevels & ",1"
                    If chklevel3.Checked Then
                        _CheckLevels = _CheckLevels & ",1"
                        If chklevel4.Checked Then
                            _CheckLevels = _CheckLevels & ",1"
                            If chklevel5.Checked Then _CheckLevels = _CheckLevels & ",1" 'Level5 checked
                        End If
                    End If
                End If
            End If
            Return _CheckLevels
        Catch ex As Exception
            If CalledFrom = UsedAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf CalledFrom = UsedAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return ""
        End Try
    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            RaiseEvent Cancel_button_clicked(sender, e)
        Catch ex As Exception
            If CalledFrom = UsedAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf CalledFrom = UsedAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills the profile lookup first and the level lookups second, so the lists exist before a
    ''' stored rule's values are assigned to them. The rule is filled only in Modify mode with a
    ''' non-empty table.
    ''' </summary>
    Private Sub IndexRelations_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Call FilllkpProfile() 'Fill lookup with Profiles
            FillAllIndexLevels()
            If _dtIndexRelations.Rows.Count > 0 And OpenMode = Mode.Modify Then
                If _IndexRelationID <> "" Then
                    ' CopyToDataTable throws when Select finds no row, so an unknown id is logged
                    ' and the editors stay blank.
                    Dim dtIndexRelations = _dtIndexRelations.Select("INDEXRELATIONID='" & _IndexRelationID & "'").CopyToDataTable
                    FillIndexRelationData(dtIndexRelations)
                Else
                    ' With no id set, the first row of the whole table is used, because
                    ' FillIndexRelationData reads only row 0.
                    FillIndexRelationData(_dtIndexRelations)
                End If
            End If
        Catch ex As Exception
            If CalledFrom = UsedAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf CalledFrom = UsedAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Reads only the first row. Setting SelectedIndex from the stored text relies on implicit
    ''' conversion, e.g. "1" becomes 1. It also fires rdgIndexRelations_SelectedIndexChanged, which
    ''' switches to the matching tab page.
    ''' </summary>
    Private Sub FillIndexRelationData(ByVal dtIR As DataTable)
        Try
            rdgIndexRelations.SelectedIndex = dtIR.Rows(0).Item("TYPEOFRELATION").ToString
            If rdgIndexRelations.SelectedIndex = 0 Then
                cmbFilesFolders.SelectedIndex = dtIR.Rows(0).Item("TABLEQUERYIN").ToString
                ' The profile is set before the master and dependent values because this
                ' assignment fires lkpProfile_EditValueChanged, which rebinds both lookups;
                ' setting them first would apply the values to the old lists.
                lkpProfile.EditValue = dtIR.Rows(0).Item("QUERIEDPROFILEID").ToString
                lkpMasterIndexes.EditValue = dtIR.Rows(0).Item("MASTERINDEX").ToString
                lkpDependentIndex.EditValue = dtIR.Rows(0).Item("DEPENDENTINDEX").ToString
            ElseIf rdgIndexRelations.SelectedIndex = 1 Then
                txtBaseLocation.Tag = dtIR.Rows(0).Item("BASELOCATION").ToString
                ' GetPath returns text split on ">". A first field equal to "false" in any case
                ' (GetPath's failure value is "FALSE>FALSE") blanks the box; otherwise the second
                ' field is shown.
                Dim s As String = GetPath(txtBaseLocation.Tag)
                If String.Equals(s.Split(">")(0), "False", StringComparison.OrdinalIgnoreCase) Then
                    txtBaseLocation.Text = ""
                Else
                    Dim p() As String = s.Split(">")
                    txtBaseLocation.Text = p(1)
                End If
                Dim Levels() As String = dtIR.Rows(0).Item("LEVELS").ToString.Split(",") 'Comma delimeted levels 1 means selected level0 means not selected.
                Dim index_levels() As String = dtIR.Rows(0).Item("INDEX_LEVELS").ToString.Split(",") 'Comma delimeted levels 1 means selected level0 means not selected.
                ' Position i in LEVELS and INDEX_LEVELS maps to level i+1; e.g. "1,1" with "A,B"
                ' checks levels 1 and 2 and selects A and B. Only positions 0 to 4 act, and boxes
                ' are not cleared first.
                For i = 0 To Levels.Length - 1
                    If i = 0 And Levels(i) = "1" Then 'Check if level 1 is checked
                        chkLevel1.Checked = True
                        lkpLevel1.EditValue = index_levels(i)
                    End If
                    If i = 1 And Levels(i) = "1" Then
                        chkLevel2.Checked = True
                        lkpLevel2.EditValue = index_levels(i)
                    End If
                    If i = 2 And Levels(i) = "1" Then
                        chklevel3.Checked = True
                        lkpLevel3.EditValue = index_levels(i)
                    End If
                    If i = 3 And Levels(i) = "1" Then
                        chklevel4.Checked = True
                        lkpLevel4.EditValue = index_levels(i)
                    End If
                    If i = 4 And Levels(i) = "1" Then
                        chklevel5.Checked = True
                        lkpLevel5.EditValue = index_levels(i)
                    End If
                Next
            End If
        Catch ex As Exception
            If CalledFrom = UsedAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf CalledFrom = UsedAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Calls the ABSOLUTENAMEPATH stored procedure with the first 10 characters of the id and a
    ''' one-character state ("N" by default), and returns its scalar result. An id shorter than 10
    ''' characters makes Substring throw, which yields "FALSE&gt;FALSE".
    ''' </summary>
    Public Function GetPath(ByVal filefolderid As String, Optional ByVal stateDelete As String = "N") As String
        Dim arrParamNames As System.Collections.ArrayList
        Dim arrParamValues As System.Collections.ArrayList
        Try
            arrParamNames = New System.Collections.ArrayList
            arrParamValues = New System.Collections.ArrayList
            Dim arrProperty As New System.Collections.ArrayList
            Dim arrParamOut As New System.Collections.ArrayList
            Dim arrOutDataType As System.Collections.ArrayList
            Dim arrOutLength As System.Collections.ArrayList

            arrOutDataType = New System.Collections.ArrayList
            arrOutLength = New System.Collections.ArrayList


            ' Each parameter adds one entry to every list, so the lists stay index-aligned; the
            ' lengths 10 and 1 match the 10-character ID cut and the one-character state.
            arrParamNames.Add("ID")
            arrParamValues.Add(filefolderid.Substring(0, 10))
            arrProperty.Add(1)
            arrOutDataType.Add(SqlDbType.Char)
            arrOutLength.Add(10)

            arrParamNames.Add("STATE")
            arrParamValues.Add(stateDelete)
            arrProperty.Add(1)
            arrOutDataType.Add(SqlDbType.Char)
            arrOutLength.Add(1)
            GetPath = ObjDB.storeProcedureScalar("DBO.[ABSOLUTENAMEPATH]", arrParamNames, arrParamValues, arrProperty, arrParamOut, arrOutDataType, arrOutLength)
        Catch ex As Exception
            If CalledFrom = UsedAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf CalledFrom = UsedAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            ' This failure value is what FillIndexRelationData tests for. When the show_error flag
            ' is set, the full exception is also shown in a message box.
            GetPath = "FALSE>FALSE"
            If show_error Then MsgBox(ex.ToString)
        Finally
            ' Runs after success or failure, so the command object used by the call is disposed
            ' either way.
            Me.ObjDB.sqlcmd.Dispose()
            arrParamNames = Nothing
            arrParamValues = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Copies dtProp into a three-column table under the names PROPERTYID, PROPERTYNAME and
    ''' DATATYPE, then binds that same table to all five level lookups.
    ''' </summary>
    Private Sub FillAllIndexLevels()
        Try
            Dim dt_SelIndex As New DataTable
            Dim dcpId As New DataColumn("PROPERTYID")
            dt_SelIndex.Columns.Add(dcpId)
            Dim dcpName = New DataColumn("PROPERTYNAME")
            dt_SelIndex.Columns.Add(dcpName)
            Dim dcpType = New DataColumn("DATATYPE")
            dt_SelIndex.Columns.Add(dcpType)
            For Each dr As DataRow In dtProp.Rows
                Dim dr_Level As DataRow = dt_SelIndex.NewRow
                dr_Level("PROPERTYID") = dr("PROPERTYID")
                dr_Level("PROPERTYNAME") = dr("PROPERTY NAME")
                dr_Level("DATATYPE") = dr("DATA TYPE")
                dt_SelIndex.Rows.Add(dr_Level)
                dt_SelIndex.AcceptChanges()
            Next
            'Level 1
            lkpLevel1.Properties.DataSource = dt_SelIndex
            lkpLevel1.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt_SelIndex.Columns("PROPERTYID").ToString))
            lkpLevel1.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt_SelIndex.Columns("PROPERTYNAME").ToString))
            lkpLevel1.Properties.DisplayMember = dt_SelIndex.Columns("PROPERTYNAME").ToString
            lkpLevel1.Properties.ValueMember = dt_SelIndex.Columns("PROPERTYID").ToString
            lkpLevel1.Properties.Columns("PROPERTYNAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            lkpLevel1.Properties.Columns(dt_SelIndex.Columns("PROPERTYID").ToString).Visible = False
            'level 2
            lkpLevel2.Properties.DataSource = dt_SelIndex
            lkpLevel2.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt_SelIndex.Columns("PROPERTYID").ToString))
            lkpLevel2.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt_SelIndex.Columns("PROPERTYNAME").ToString))
            lkpLevel2.Properties.DisplayMember = dt_SelIndex.Columns("PROPERTYNAME").ToString
            lkpLevel2.Properties.ValueMember = dt_SelIndex.Columns("PROPERTYID").ToString
            lkpLevel2.Properties.Columns("PROPERTYNAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            lkpLevel2.Properties.Columns(dt_SelIndex.Columns("PROPERTYID").ToString).Visible = False
            'Level 3
            lkpLevel3.Properties.DataSource = dt_SelIndex
            lkpLevel3.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt_SelIndex.Columns("PROPERTYID").ToString))
            lkpLevel3.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt_SelIndex.Columns("PROPERTYNAME").ToString))
            lkpLevel3.Properties.DisplayMember = dt_SelIndex.Columns("PROPERTYNAME").ToString
            lkpLevel3.Properties.ValueMember = dt_SelIndex.Columns("PROPERTYID").ToString
            lkpLevel3.Properties.Columns("PROPERTYNAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            lkpLevel3.Properties.Columns(dt_SelIndex.Columns("PROPERTYID").ToString).Visible = False
            'level 4 
            lkpLevel4.Properties.DataSource = dt_SelIndex
            lkpLevel4.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt_SelIndex.Columns("PROPERTYID").ToString))
            lkpLevel4.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt_SelIndex.Columns("PROPERTYNAME").ToString))
            lkpLevel4.Properties.DisplayMember = dt_SelIndex.Columns("PROPERTYNAME").ToString
            lkpLevel4.Properties.ValueMember = dt_SelIndex.Columns("PROPERTYID").ToString
            lkpLevel4.Properties.Columns("PROPERTYNAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            lkpLevel4.Properties.Columns(dt_SelIndex.Columns("PROPERTYID").ToString).Visible = False
            'level 5
            lkpLevel5.Properties.DataSource = dt_SelIndex
            lkpLevel5.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt_SelIndex.Columns("PROPERTYID").ToString))
            lkpLevel5.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt_SelIndex.Columns("PROPERTYNAME").ToString))
            lkpLevel5.Properties.DisplayMember = dt_SelIndex.Columns("PROPERTYNAME").ToString
            lkpLevel5.Properties.ValueMember = dt_SelIndex.Columns("PROPERTYID").ToString
            lkpLevel5.Properties.Columns("PROPERTYNAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            lkpLevel5.Properties.Columns(dt_SelIndex.Columns("PROPERTYID").ToString).Visible = False
        Catch ex As Exception
            If CalledFrom = UsedAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf CalledFrom = UsedAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Loads every profile; the lookup shows names sorted ascending, and its EditValue is
    ''' PROFILEID, which Save stores as QUERIEDPROFILEID.
    ''' </summary>
    Private Sub FilllkpProfile()
        Try
            Dim dt_Profile As DataTable
            dt_Profile = ObjDB.cmdDataTable("SELECT PROFILEID, PROFILENAME FROM PROFILE")
            dt_Profile.DefaultView.Sort = ("PROFILENAME")
            lkpProfile.Properties.DataSource = dt_Profile
            lkpProfile.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt_Profile.Columns("PROFILEID").ToString))
            lkpProfile.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt_Profile.Columns("PROFILENAME").ToString))
            lkpProfile.Properties.DisplayMember = dt_Profile.Columns("PROFILENAME").ToString
            lkpProfile.Properties.ValueMember = dt_Profile.Columns("PROFILEID").ToString
            lkpProfile.Properties.Columns("PROFILENAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            lkpProfile.Properties.Columns(dt_Profile.Columns("PROFILEID").ToString).Visible = False
        Catch ex As Exception
            If CalledFrom = UsedAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf CalledFrom = UsedAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the master and dependent lists with indexes shared by the owning profile and the
    ''' chosen one. Nothing happens while the chosen value is Nothing or DBNull.
    ''' </summary>
    Private Sub lkpProfile_EditValueChanged(sender As Object, e As EventArgs) Handles lkpProfile.EditValueChanged
        Try
            If (lkpProfile.EditValue IsNot Nothing) AndAlso (lkpProfile.EditValue IsNot DBNull.Value) Then
                Dim dtFinalIndexes As New DataTable
                Dim dcpId As New DataColumn("PROPERTYID")
                dtFinalIndexes.Columns.Add(dcpId)
                Dim dcpName = New DataColumn("PROPERTYNAME")
                dtFinalIndexes.Columns.Add(dcpName)
                Dim dcpType = New DataColumn("DATATYPE")
                dtFinalIndexes.Columns.Add(dcpType)

                ' With _Profileid "-1", the result holds the chosen profile's properties that also
                ' appear in dtProp, in dtProp's row order. With the same profile chosen, dtProp is
                ' copied with renamed columns. Otherwise the database intersection of both
                ' profiles' properties is used.
                If _Profileid <> "-1" Then ' If Previous rules exists for the profile then get common indexes
                    If lkpProfile.EditValue.ToString = _Profileid Then
                        Dim dv = New DataView(dtProp)
                        ' Copies the three columns without removing duplicates, then renames them
                        ' so the binding code below can use the same column names in every branch.
                        dtFinalIndexes = dv.ToTable("dtcommon", False, New String() {"PROPERTYID", "PROPERTY NAME", "DATA TYPE"})
                        dtFinalIndexes.Columns("PROPERTY NAME").ColumnName = "PROPERTYNAME"
                        dtFinalIndexes.Columns("DATA TYPE").ColumnName = "DATATYPE"
                    Else
                        dtFinalIndexes = ObjDB.cmdDataTable("SELECT PROPERTYID, PROPERTYNAME, DATATYPE FROM PROPERTIES WHERE PROPERTYID IN (SELECT PROPERTYID FROM PROFILEPROPERTIES WHERE PROFILEID='" & _Profileid & "' INTERSECT SELECT PROPERTYID FROM PROFILEPROPERTIES WHERE PROFILEID='" & lkpProfile.EditValue.ToString & "')").Copy
                    End If
                Else
                    Dim dt_AllPropsofP1 As DataTable = ObjDB.cmdDataTable("SELECT PROPERTYID, PROPERTYNAME , DATATYPE FROM PROPERTIES WHERE PROPERTYID IN (SELECT PROPERTYID FROM PROFILEPROPERTIES WHERE PROFILEID='" & lkpProfile.EditValue.ToString & "') ")
                    For Each dr As DataRow In dtProp.Select
                        Dim arrrow() As DataRow = dt_AllPropsofP1.Select("PROPERTYID='" & dr("PROPERTYID") & "'")
                        If arrrow.Length > 0 Then
                            Dim dr_Level As DataRow = dtFinalIndexes.NewRow
                            dr_Level("PROPERTYID") = arrrow(0)("PROPERTYID")
                            dr_Level("PROPERTYNAME") = arrrow(0)("PROPERTYNAME")
                            dr_Level("DATATYPE") = arrrow(0)("DATATYPE")
                            dtFinalIndexes.Rows.Add(dr_Level)
                            dtFinalIndexes.AcceptChanges()
                        End If
                    Next
                End If

                ' Both lookups are cleared and unbound first, so repeated profile changes do not
                ' stack columns and an old list is not left showing.
                lkpMasterIndexes.Properties.Columns.Clear()
                lkpMasterIndexes.Properties.DataSource = Nothing
                lkpDependentIndex.Properties.Columns.Clear()
                lkpDependentIndex.Properties.DataSource = Nothing
                ' With fewer than two shared indexes, both lookups stay empty and unbound.
                If dtFinalIndexes.Rows.Count < 2 Then
                    Exit Sub
                End If
                lkpMasterIndexes.Properties.DataSource = dtFinalIndexes
                lkpMasterIndexes.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dtFinalIndexes.Columns("PROPERTYID").ToString))
                lkpMasterIndexes.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dtFinalIndexes.Columns("PROPERTYNAME").ToString))
                lkpMasterIndexes.Properties.DisplayMember = dtFinalIndexes.Columns("PROPERTYNAME").ToString
                lkpMasterIndexes.Properties.ValueMember = dtFinalIndexes.Columns("PROPERTYID").ToString
                lkpMasterIndexes.Properties.Columns("PROPERTYNAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                lkpMasterIndexes.Properties.Columns(dtFinalIndexes.Columns("PROPERTYID").ToString).Visible = False

                lkpDependentIndex.Properties.DataSource = dtFinalIndexes
                lkpDependentIndex.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dtFinalIndexes.Columns("PROPERTYID").ToString))
                lkpDependentIndex.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dtFinalIndexes.Columns("PROPERTYNAME").ToString))
                lkpDependentIndex.Properties.DisplayMember = dtFinalIndexes.Columns("PROPERTYNAME").ToString
                lkpDependentIndex.Properties.ValueMember = dtFinalIndexes.Columns("PROPERTYID").ToString
                lkpDependentIndex.Properties.Columns("PROPERTYNAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                lkpDependentIndex.Properties.Columns(dtFinalIndexes.Columns("PROPERTYID").ToString).Visible = False
            End If
        Catch ex As Exception
            If CalledFrom = UsedAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf CalledFrom = UsedAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Radio index 0 shows the previous-index-values page and 1 shows the folder-structure page;
    ''' any other index, such as -1, leaves the current page.
    ''' </summary>
    Private Sub rdgIndexRelations_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rdgIndexRelations.SelectedIndexChanged
        Try
            If rdgIndexRelations.SelectedIndex = 0 Then
                tcIndexRelations.SelectedTabPage = tpPrevIndexValues
            ElseIf rdgIndexRelations.SelectedIndex = 1 Then
                tcIndexRelations.SelectedTabPage = tpFolderStructure
            End If
        Catch ex As Exception
            If CalledFrom = UsedAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf CalledFrom = UsedAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' After a Yes answer, an "IN" id is first deleted through DELETEINDEXRELATIONRULE. The rule
    ''' and its external row are then removed from the local tables whatever the prefix. No event is
    ''' raised afterwards.
    ''' </summary>
    Private Sub btnDeleteRule_Click(sender As Object, e As EventArgs) Handles btnDeleteRule.Click
        Try
            If (DevExpress.XtraEditors.XtraMessageBox.Show("Are you sure that you want to delete this rule? This action cannot be undone.", _
        strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question)) = Windows.Forms.DialogResult.Yes Then
                If _IndexRelationID.StartsWith("IN") Then 'Actual relation should be deleted.
                    ' Delete rule for the selected ID in the Permanent table INDEXRELATIONRULES
                    Dim arrParamName As New ArrayList
                    Dim arrParamValues As New ArrayList
                    Dim arrProperty As New ArrayList
                    Dim arrOutDataType As ArrayList
                    Dim arrOutLength As ArrayList
                    Dim arrOutValues As ArrayList
                    arrOutDataType = New ArrayList
                    arrOutLength = New ArrayList
                    arrOutValues = New ArrayList

                    ' One input parameter is passed; the output type and length lists get one
                    ' matching entry each, so all lists stay index-aligned as in GetPath.
                    arrParamName.Add("INDEXRELATIONID") : arrParamValues.Add(_IndexRelationID)
                    arrProperty.Add(1)
                    arrOutDataType.Add(SqlDbType.Char)
                    arrOutLength.Add(10)
                    ObjDB.storeProcedureNonQuery("DELETEINDEXRELATIONRULE", arrParamName, arrParamValues, arrProperty, arrOutValues, arrOutDataType, arrOutLength)
                End If
                ' Runs even when the stored procedure was called, so the database deletion happens
                ' even if the rule is missing from the local table.
                Dim drCurrRules() As DataRow = _dtIndexRelations.Select("INDEXRELATIONID='" & _IndexRelationID & "'")
                If drCurrRules.Count > 0 Then
                    ' The external row is found through the rule's EXT_ID before the rule row is
                    ' removed, since that id is read from the row. The INDEXRELATION flag is not
                    ' checked here.
                    Dim arrExtId() As DataRow = _dt_ExtTable.Select("ID='" & drCurrRules(0)("EXT_ID") & "'")
                    If arrExtId.Count > 0 Then
                        _dt_ExtTable.Rows.Remove(arrExtId(0))
                        _dt_ExtTable.AcceptChanges()
                    End If
                    _dtIndexRelations.Rows.Remove(drCurrRules(0))
                    _dtIndexRelations.AcceptChanges()
                End If
            End If
        Catch ex As Exception
            If CalledFrom = UsedAt.client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf CalledFrom = UsedAt.server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
End Class
