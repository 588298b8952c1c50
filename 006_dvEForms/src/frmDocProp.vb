' Shows a dialog for creating or editing one form field's properties: its name, hint, default
' value, row height, mandatory flag and memo size choice. The caller sets the public fields before
' showing it. The Load handler copies those fields into the editors only in edit mode. The OK
' button validates the name, writes the editor values back into the same fields, and closes with
' OK so the caller can read them. Cancel leaves the fields unchanged.
Imports System.IO
Imports System.Globalization
Imports DevExpress.XtraEditors
Imports GalbeRio
Imports System.Threading
Public Class frmDocProp
    Public caption As String
    Public ControlProp As String
    Public Hint As String = ""
    Public Extensions As String = ""
    Public AppendToPDF As Boolean
    Public IsAttachment As Boolean
    Public AttachOpp As String = ""
    Public AttachmentSize As String = ""
    Public formName As String
    Dim ctrl As String = ""
    Public selectedcontrol As String = ""
    ''' <summary>
    ''' Default row height, used when nothing is copied into the spin editor; edit mode overwrites
    ''' it from the caller's value.
    ''' </summary>
    Public lineNumber As Integer = 3
    Public isMandatory As Boolean = False
    ''' <summary>
    ''' Zero means create, and any other value means edit; the size restore at Load only happens for
    ''' 1.
    ''' </summary>
    Public mode As Integer
    Public value As String = ""
    Public selectedSizeIndex As String = ""
    Public dtForSameNameCheck As Data.DataTable
    ''' <summary>
    ''' For text box and Memo box
    ''' </summary>
    Public Sub New(tag As String, m As Integer, Optional text As String = "")
        InitializeComponent()

        ' Only the text before the first ♠ counts, upper-cased, so "memotextbox♠x" becomes
        ' "MEMOTEXTBOX" and matches the checks in Load.
        selectedcontrol = tag.ToString.Split("♠"c).First.ToUpper
        mode = m
        ' In edit mode Load runs after this and replaces the name box with caption, so this text
        ' only survives in create mode.
        If selectedcontrol <> "MEMOTEXTBOX" Then
            Me.txtFieldName.Text = text
        End If

    End Sub
    Public Sub New()
        InitializeComponent()
    End Sub
    Private Sub frmDocProp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            If mode <> 0 Then
                Me.txtFieldName.Text = caption
                Me.txtHint.Text = Hint
                Me.txtValue.Text = value
                Me.spinRowHeight.Value = lineNumber
                Me.chkMandatoryField.Checked = isMandatory
            End If
            ' Sections keep their row height fixed whatever the mode.
            If selectedcontrol = "SECTION" Then
                Me.spinRowHeight.Enabled = False
            End If
            Me.txtFieldName.Select()
            ' Title-cases with the current culture, so a formName of "order form" gives a title
            ' like "Order Form".
            Dim textInf As TextInfo = Thread.CurrentThread.CurrentCulture.TextInfo
            If mode = 0 Then
                Me.Text = My.Resources.CREATE & " " & textInf.ToTitleCase(formName)
            Else
                Me.Text = My.Resources.EDIT & " " & textInf.ToTitleCase(formName)
            End If
            If selectedcontrol = "MEMOTEXTBOX" Then
                Me.cmbControlSize.Enabled = True
                ' selectedSizeIndex must hold an integer string here. Otherwise CInt throws, the
                ' Catch below handles it, and LoadApplicationIcon is skipped.
                If mode = 1 Then
                    Me.cmbControlSize.SelectedIndex = CInt(selectedSizeIndex)
                End If
            Else
                Me.cmbControlSize.Enabled = False
            End If

            LoadApplicationIcon(Me)
        Catch ex As Exception
            ' Client errors go to the local text log and server errors go to the server log file.
            Select Case controlUseAt
                Case UseAt.Client
                    GalbeRio.WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    GalbeRio.WriteLogError(LogLocation.Server, ex)
            End Select
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Try
            If Me.txtFieldName.Text.Trim = "" Then
                XtraMessageBox.Show(Me, My.Resources.MSG1, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.txtFieldName.Select()
                Exit Sub
            End If

            If fieldNameExists(dtForSameNameCheck, txtFieldName.Text.Trim, mode, Me.caption) Then
                XtraMessageBox.Show(Me, My.Resources.MSG21, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.txtFieldName.Select()
                Exit Sub
            End If

            caption = Me.txtFieldName.Text.Trim
            value = Me.txtValue.Text.Trim
            ' The spin editor is integer-only and limited to 1–10; an emptied box reads as its value.
            lineNumber = CInt(Me.spinRowHeight.Value)
            Hint = Me.txtHint.Text.Trim
            isMandatory = Me.chkMandatoryField.Checked
            ' Stored as text; the caller reads "-1" when no size is selected, and Load parses it
            ' back with CInt.
            selectedSizeIndex = CStr(Me.cmbControlSize.SelectedIndex)
            ' Setting DialogResult on a modal form closes it; validation failures exit above
            ' without setting it, so the dialog stays open.
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            Select Case controlUseAt
                Case UseAt.Client
                    GalbeRio.WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    GalbeRio.WriteLogError(LogLocation.Server, ex)
            End Select
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            ' No public field is written on this path, so the caller keeps its previous values.
            Me.DialogResult = DialogResult.Cancel
        Catch ex As Exception
            Select Case controlUseAt
                Case UseAt.Client
                    GalbeRio.WriteLogError(LogLocation.Client, ex)
                Case UseAt.Server
                    GalbeRio.WriteLogError(LogLocation.Server, ex)
            End Select
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub


End Class
