' Dialog for adding or editing one ignore-list email entry for the current user. The parameterless
' constructor opens it in add mode (mode 0, key -1), and the other constructor preloads the key,
' address, name, visibility and mode for editing. On load, the visibility choice is enabled only
' if the user ID read from the registry is an admin. Save runs VALIDATIONS first, which rejects an
' empty address or a duplicate for the same user. It then passes the values to the
' ADDEDITIGNORELIST stored procedure and closes with OK.
Imports DevExpress.XtraEditors
Imports DVImport
Imports GalbeRio
Public Class frmNewEmail
    ''' <summary>
    ''' Stays -1 unless the edit constructor sets it. In edit mode it keeps the entry's own row out
    ''' of the duplicate check.
    ''' </summary>
    Dim _KEYID As Integer = -1
    Dim _EMAILNAME As String = ""
    Dim _EMAILID As String = ""
    ''' <summary>
    ''' VALIDATIONS treats 0 as add and 1 as edit. Any other value skips the duplicate check but is
    ''' still sent to the procedure as MODE.
    ''' </summary>
    Dim _MODE As Integer = 0


    Public Sub New()
        InitializeComponent()
        Me.Text = "Add Email"
    End Sub
    Public Sub New(ByVal keyid As Integer, ByVal emailname As String, ByVal emailid As String, ByVal visibility As Boolean, ByVal mode As Integer)
        InitializeComponent()
        _KEYID = keyid
        _EMAILID = emailid
        _EMAILNAME = emailname
        _MODE = mode
        ' False maps to option 0 and True to option 1, which matches the 0/1 value btnSave_Click
        ' stores.
        If Not visibility Then
            rdgVisibility.SelectedIndex = 0
        Else
            rdgVisibility.SelectedIndex = 1
        End If
        txtEmail.Text = emailid
        txtName.Text = emailname
        Me.Text = "Edit Email"
    End Sub

    Private Sub frmNewEmail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The key is opened read-only. If it is absent, the call on Nothing throws and goes to
            ' the catch, so the control's enabled state is left unchanged.
            Using regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB", False)
                struserid = CStr(regKey.GetValue("SYSLG"))
            End Using
            If IsUserAdmin(struserid) Then
                rdgVisibility.Enabled = True
            Else
                rdgVisibility.Enabled = False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try

            If VALIDATIONS() = False Then
                Exit Sub
            End If
            ' The two lists are parallel: each name is paired with the value at the same index, so
            ' any addition must keep the order.
            Dim FIELDNAMES As New ArrayList
            Dim FIELDVALUES As New ArrayList
            FIELDNAMES.Add("USERID")
            FIELDNAMES.Add("EMAILID")
            FIELDNAMES.Add("EMAILNAME")
            FIELDNAMES.Add("VISIBILITY")
            FIELDNAMES.Add("KEYID")
            FIELDNAMES.Add("MODE")

            FIELDVALUES.Add(MainModule.strUserId)
            If txtEmail.Text.Trim.StartsWith("@") Then
                txtEmail.Text = txtEmail.Text.Trim.Substring(1).Trim
            End If
            FIELDVALUES.Add(txtEmail.Text.Trim)
            FIELDVALUES.Add(txtName.Text.Trim)
            If rdgVisibility.SelectedIndex = 0 Then
                FIELDVALUES.Add(0)
            Else
                FIELDVALUES.Add(1)
            End If
            FIELDVALUES.Add(_KEYID)
            FIELDVALUES.Add(_MODE)
            objDB.storeProcedureNonQuery("ADDEDITIGNORELIST", FIELDNAMES, FIELDVALUES)
            ' This is not reached if the procedure throws, so the dialog stays open after the
            ' error is logged.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Private Function VALIDATIONS() As Boolean
        Try
            ' Checks the address in the form it is stored: trimmed, with one leading "@" dropped.
            Dim emailText As String = txtEmail.Text.Trim
            If emailText.StartsWith("@") Then
                emailText = emailText.Substring(1).Trim
            End If
            ' An empty address fails without any message.
            If emailText = "" Then
                Return False
            End If
            If _MODE = 0 Then
                If CInt(objDB.cmdExecuteScalar("select count(*) from outlook_ignorelist where userid='" & MainModule.strUserId.Replace("'", "''") & "' and emailid='" & emailText.Replace("'", "''") & "'", False)) > 0 Then
                    MsgBox("This emailid is already in the ignorelist")
                    Return False
                End If
            ElseIf _MODE = 1 Then
                ' The keyid condition leaves out the row being edited, so saving with an unchanged
                ' address is allowed.
                If CInt(objDB.cmdExecuteScalar("select count(*) from outlook_ignorelist where userid='" & MainModule.strUserId.Replace("'", "''") & "' and emailid='" & emailText.Replace("'", "''") & "' and keyid!=" & _KEYID, False)) > 0 Then
                    MsgBox("This emailid is already in the ignorelist")
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            ' Any error during the check blocks the save.
            Return False
        End Try
    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub


End Class
