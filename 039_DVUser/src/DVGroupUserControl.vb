' Loads a group and its candidate members through the GETGROUPDATA procedure, then saves through
' CHECKGROUPNAME and UPDATEGROUP. In edit mode, Load fills the name and description, keeps any
' stored rights and read-only flag, and ticks the current members. SaveGroup sends those loaded
' values back unchanged, together with the edited name, description and member list. It then
' stores the id returned by the procedure in strgid. The ConnectionString setter passes its value
' to ConnectDB.
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain

''' <summary>
''' Creates (intsavemode 1) or edits (2, group strgid) a group: its name, description and members. 014's
''' FrmGroups hosts it. The group's rights are kept as loaded; the administrator stays in GR0001.
''' </summary>
Public Class DVGroupUserControl
    Public Property strgid As String
    Public Property UserID As String
    Public intsavemode As Short
    ''' <summary>
    ''' Both rights strings keep these defaults unless the loaded group row has non-null values for
    ''' them.
    ''' </summary>
    Private strGroupRight As String = "NNNNNNNNNNNN"
    Private strAppRight As String = "NNNNNNNNNNNN"
    Private blnReadOnlyGroup As Boolean

    Private _ConnectionString As String = ""
    Public Property ConnectionString As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal value As String)
            _ConnectionString = value
            ConnectDB(value)
        End Set
    End Property

    Public Property ControlUseAt As UseAt
        Get
            Return _controlUseAt
        End Get
        Set(ByVal value As UseAt)
            SetUseAt(value)
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub PerformSaveClose(ByVal i As SaveClose)
        If i = SaveClose.Save Then
            SaveGroup()
        ElseIf i = SaveClose.Close AndAlso ParentForm IsNot Nothing Then
            ParentForm.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub DVGroupUserControl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            ' For a new group the id sent is "0", and only table 0 (all users for the checked
            ' list) is read.
            Dim dsGroup As DataSet = objDB.storeProcedureDataset("GETGROUPDATA", New ArrayList From {"GUID"}, New ArrayList From {If(intsavemode = 2, strgid, "0")})
            chkUsers.DisplayMember = "USERNAME"
            chkUsers.ValueMember = "USERID"
            chkUsers.DataSource = dsGroup.Tables(0)
            If intsavemode = 2 Then
                ParentForm.Text = strDVTitleServer & " - " & My.Resources.Title_EditGroup
                ' Edit mode expects table 1 to hold the group's row; if it is empty, this line
                ' throws and the Catch logs it, leaving the fields blank.
                Dim r As DataRow = dsGroup.Tables(1).Rows(0)
                txtName.Text = r("GROUPNAME").ToString
                txtDesc.Text = r("GROUPDESC").ToString
                If Not IsDBNull(r("GROUPRIGHT")) Then strGroupRight = r("GROUPRIGHT").ToString
                If Not IsDBNull(r("GROUPAPPRIGHT")) Then strAppRight = r("GROUPAPPRIGHT").ToString
                blnReadOnlyGroup = CBool(r("READONLYGROUP"))
                For Each m As DataRow In dsGroup.Tables(2).Rows
                    ' Each stored member is matched by USERID against every list item; a member
                    ' with no matching item is not shown.
                    For i As Integer = 0 To chkUsers.ItemCount - 1
                        If chkUsers.Items(i).Value.ToString = m("USERID").ToString Then chkUsers.SetItemChecked(i, True)
                    Next
                Next
            Else
                ParentForm.Text = strDVTitleServer & " - " & ParentForm.Text
            End If
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Sub SaveGroup()
        Try
            If txtName.Text.Trim = "" Then
                Refuse(Me, "A50", txtName)
                Exit Sub
            End If
            Dim gid As String = If(intsavemode = 2, strgid, "")
            ' gid is empty for a new group and the group's own id when editing; any count above
            ' zero rejects the name.
            If CInt(objDB.storeProcedureScalar("CHECKGROUPNAME", New ArrayList From {"GNAME", "GID"}, New ArrayList From {txtName.Text.Trim, gid})) > 0 Then
                Refuse(Me, "GU5", txtName)
                Exit Sub
            End If
            ' Each member id followed by a comma.
            Dim strUsers As String = String.Concat(chkUsers.CheckedItems.Where(Function(u) gid <> "GR0001" OrElse u.ToString <> "UR0001").Select(Function(u) u.ToString & ","))
            ' For GR0001, UR0001 is filtered out above and prepended here, so it is listed once
            ' and first, even if unticked. For example, ticking UR0001 and UR0003 gives
            ' "UR0001,UR0003,".
            If gid = "GR0001" Then strUsers = "UR0001," & strUsers
            Dim arrParamIn As New ArrayList, arrValueIn As New ArrayList, arrDirIn As New ArrayList, arrTypeIn As New ArrayList, arrSizeIn As New ArrayList
            Dim arrOut As New ArrayList
            ' Direction 1 is ParameterDirection.Input; the sizes passed for text parameters are
            ' the values' lengths.
            arrParamIn.Add("INTID") : arrValueIn.Add(intsavemode) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.Int) : arrSizeIn.Add(1)
            arrParamIn.Add("GNAME") : arrValueIn.Add(txtName.Text.Trim) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.NVarChar) : arrSizeIn.Add(txtName.Text.Trim.Length)
            arrParamIn.Add("GDESC") : arrValueIn.Add(txtDesc.Text.Trim) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.NVarChar) : arrSizeIn.Add(txtDesc.Text.Trim.Length)
            arrParamIn.Add("UID") : arrValueIn.Add(strUsers) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.VarChar) : arrSizeIn.Add(strUsers.Length)
            arrParamIn.Add("GRIGHT") : arrValueIn.Add(strGroupRight) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.VarChar) : arrSizeIn.Add(strGroupRight.Length)
            arrParamIn.Add("APPRIGHT") : arrValueIn.Add(strAppRight) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.VarChar) : arrSizeIn.Add(strAppRight.Length)
            arrParamIn.Add("APPLYALL") : arrValueIn.Add(False) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.Bit) : arrSizeIn.Add(1)
            ' Direction 3 is ParameterDirection.InputOutput: the current id goes in, and the saved
            ' group's id comes back in arrOut.
            arrParamIn.Add("GID") : arrValueIn.Add(gid) : arrDirIn.Add(3) : arrTypeIn.Add(SqlDbType.VarChar) : arrSizeIn.Add(6)
            arrParamIn.Add("READONLYGROUP") : arrValueIn.Add(blnReadOnlyGroup) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.Bit) : arrSizeIn.Add(1)
            objDB.storeProcedureNonQuery("UPDATEGROUP", arrParamIn, arrValueIn, arrDirIn, arrOut, arrTypeIn, arrSizeIn)
            ' The host can read strgid after DialogResult OK to learn the id of a newly created
            ' group.
            strgid = arrOut(0).ToString
            ParentForm.DialogResult = DialogResult.OK
            ParentForm.Close()
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub
End Class
