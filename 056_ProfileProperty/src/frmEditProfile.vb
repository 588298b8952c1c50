' Lets a user edit one profile's properties through the embedded ProfProp control, closing with OK
' only when that control reports a successful save. The constructor stores the file id, connection
' string and user id, loads the icon and passes the scale factor to ProfProp. The Load handler
' then applies the icon and fills ProfProp. Audit events raised by ProfProp are recorded back
' through its AddEvent method, and errors are logged rather than rethrown.
Imports GalbeRio
Imports JalraVex
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Public Class frmEditProfile
    Dim FFID As String
    Dim connectionstring As String
    Dim strUserID As String
    Dim newImage As Icon
    Public Sub LoadApplicationIcon(frm As System.Windows.Forms.Form)
        Try
            frm.Icon = newImage
        Catch ex As Exception
            WriteLog(ex.ToString)
        End Try
    End Sub
    Public Sub New(ByVal FFID As String, ByVal constr As String, ByVal useid As String, ByVal scalefactor As Double)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.FFID = FFID
        connectionstring = constr
        strUserID = useid
        ' The icon is read once here and reused by LoadApplicationIcon; the resource name is
        ' resolved within ProfileProperty's namespace.
        newImage = New Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(ProfileProperty), "AppIcon.ico"))
        ProfProp.ScaleFactor = scalefactor
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Try
            ' When save_Property returns False, DialogResult stays unset and the dialog remains
            ' open.
            If ProfProp.save_Property(False) Then
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub frmEditProfile_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            ShowProfile(FFID)
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.Client, ex)
        End Try
    End Sub
    Private Sub ShowProfile(ByVal FileID As String)
        Try
            ProfProp.FillAllAvailableProfiles = True
            ProfProp.clear_lkpProfile(strUserID, connectionstring)
            ' Only the part of GetPath's result before the first ">" is kept, and the name of its
            ' containing directory becomes parentid.
            Dim getdirectoryname As String = IO.Path.GetDirectoryName(ProfProp.GetPath(IO.Path.GetFileName(FileID), "N").Split(CChar(">"))(0))
            ProfProp.parentid = IO.Path.GetFileName(getdirectoryname)
            ProfProp.GetLookupData(FileID, True, False)
            ProfProp.AllowEdit = True
            If ProfProp.dtProp.Rows.Count > 0 Then
                ' Me.Text serves as a format template filled with the first row's PROFILENAME;
                ' with no rows, the title is left unchanged.
                Me.Text = String.Format(Me.Text, ProfProp.dtProp.Rows(0)("PROFILENAME"))
            End If

        Catch ex As Exception
            WriteLog("Error in loading profile property: " & ex.ToString)
        End Try
    End Sub

    Private Sub ProfProp_AuditTrailProfileProperty(e As ProfileProperty.Audit_Event_Args) Handles ProfProp.AuditTrailProfileProperty
        Try
            ProfProp.AddEvent(e.fid, ProfileProperty.AuditEvent.ProfileChanged, e.AuditLog, ProfileProperty.AuditAccess.Access, 2)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

   
End Class
