' A create/edit dialog for an attachment field's settings. The caller fills the public fields,
' sets mode (zero for create, anything else for edit) and dtForSameNameCheck, then shows the form.
' In edit mode, Load copies the fields into the controls. The OK button validates the input,
' writes the control values back into the same fields and closes with DialogResult.OK. The caller
' reads the fields back only after an OK result; Cancel leaves them as they were.
Imports DevExpress.XtraEditors
Imports GalbeRio

Public Class frmAttachments

    Public caption As String
    Public ControlProp As String
    Public Hint As String = ""
    Public Extensions As String = ""
    Public AppendToPDF As Boolean
    Public IsAttachment As Boolean
    Public AttachOpp As String = ""
    Public AttachmentSize As String = ""
    Public formName As String
    Public defaultValue As String = ""
    Dim ctrl As String = ""
    Public selectedcontrol As String = ""
    Public lineNumber As Integer = 3
    Public isMandatory As Boolean = False
    Public mode As Integer
    Public dtForSameNameCheck As DataTable

    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The tag goes to selectedcontrol, m is the create/edit mode, and text is the field's current
    ''' caption. The caption is used both to prefill the name box and in the duplicate-name check.
    ''' </summary>
    Public Sub New(ByVal tag As String, ByVal m As Integer, Optional ByVal text As String = "")
        ' This call is required by the designer.
        InitializeComponent()
        selectedcontrol = tag
        mode = m
        caption = text

    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Try

            ' Checks run in order and stop at the first failure, putting focus back on the
            ' offending box so the dialog stays open.
            If txtFieldName.Text.Trim = "" Then
                XtraMessageBox.Show(Me, My.Resources.Resources.MSG1, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtFieldName.Select()
                Exit Sub
            End If
            ' The size is required only when the size limit is switched on; an empty size with the
            ' box unchecked is accepted.
            If chkAttachmentSize.Checked And txtAttachSize.Text = "" Then
                XtraMessageBox.Show(Me, My.Resources.Resources.MSG3, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtAttachSize.Select()
                Exit Sub
            End If

            ' The check runs before caption is overwritten below, so it still receives the name
            ' the field had when the dialog opened. In edit mode, that name is passed along with
            ' mode.
            If fieldNameExists(dtForSameNameCheck, txtFieldName.Text.Trim, mode, caption) Then
                XtraMessageBox.Show(Me, My.Resources.Resources.MSG21, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtFieldName.Select()
                Exit Sub
            End If

            caption = txtFieldName.Text.Trim
            Hint = txtHint.Text.Trim
            Extensions = txtExtensions.Text.Trim
            AppendToPDF = chkAppendtoPDF.Checked
            IsAttachment = chkAttachmentSize.Checked
            ' SelectedIndex is stored as text, for example 2 becomes "2". Load parses it back into
            ' an index, and with no selection "-1" round-trips to -1.
            AttachOpp = cmbOperator.SelectedIndex
            AttachmentSize = txtAttachSize.Text.Trim
            isMandatory = chkMandatoryField.Checked
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            If controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try

            Me.DialogResult = DialogResult.Cancel
        Catch ex As Exception
            If controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub


    Private Sub frmAttachments_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The Integer is converted to Boolean, so any nonzero mode counts as edit, matching
            ' the title choice below.
            If mode Then
                txtFieldName.Text = caption
                txtHint.Text = Hint
                txtExtensions.Text = Extensions
                chkAppendtoPDF.Checked = AppendToPDF
                ' Changing Checked here raises CheckedChanged, which enables or disables the
                ' operator and size inputs to match.
                chkAttachmentSize.Checked = IsAttachment
                Dim oppIndex As Integer
                ' A stored value that is not a number is treated as the operator's display text
                ' instead of an index.
                If Integer.TryParse(AttachOpp, oppIndex) Then
                    cmbOperator.SelectedIndex = oppIndex
                Else
                    cmbOperator.Text = AttachOpp
                End If
                txtAttachSize.Text = AttachmentSize
                chkMandatoryField.Checked = isMandatory
            End If
            txtFieldName.Select()

            LoadApplicationIcon(Me)

            If mode = 0 Then
                Me.Text = My.Resources.Resources.CREATE & " " & My.Resources.Resources.Attachments
            Else
                Me.Text = My.Resources.Resources.EDIT & " " & My.Resources.Resources.Attachments
            End If
        Catch ex As Exception
            If controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub chkAttachmentSize_CheckedChanged(sender As Object, e As EventArgs) Handles chkAttachmentSize.CheckedChanged
        Try
            ' The operator and size inputs are usable only while the size limit is checked; their
            ' values are still saved on OK either way.
            cmbOperator.Enabled = chkAttachmentSize.Checked
            txtAttachSize.Enabled = chkAttachmentSize.Checked
        Catch ex As Exception
            If controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub txtFieldName_EditValueChanged(sender As Object, e As EventArgs) Handles txtFieldName.EditValueChanged

    End Sub

    Private Sub LabelControl3_Click(sender As Object, e As EventArgs) Handles LabelControl3.Click

    End Sub
End Class
