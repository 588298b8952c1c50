' A dialog that creates or edits one field definition of a user-built form and returns the result
' through its public fields. The caller constructs it with a control tag and a mode (0 creates;
' any other value edits), sets caption, ControlProp, defaultValue, Hint, isMandatory,
' selectedSizeIndex and dtForSameNameCheck as needed, and then shows it modally. Load shows the
' default-value editor that matches the control kind, and FillFields turns the comma-separated
' values text into items for the checkbox or combo editor. The OK button validates the input,
' writes the edited values back into the same public fields and closes with DialogResult.OK, after
' which the caller reads them.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading
Imports DevExpress.XtraEditors
Imports GalbeRio

Public Class frmItems
    ''' <summary>
    ''' In edit mode this holds the field's current name on entry and is passed to fieldNameExists
    ''' during validation. On OK it receives the trimmed new name.
    ''' </summary>
    Public caption As String
    ''' <summary>
    ''' Holds the comma-separated option list for choice controls and the date text for DATE fields.
    ''' Radio and combo values are saved with each &amp; doubled, so "R&amp;D" is stored as
    ''' "R&amp;&amp;D", and Load turns it back into "R&amp;D" for editing.
    ''' </summary>
    Public ControlProp As String
    Public Hint As String = ""
    Public Extensions As String = ""
    Public AppendToPDF As Boolean
    Public IsAttachment As Boolean
    Public AttachOpp As String = ""
    Public AttachmentSize As String = ""
    Public formName As String
    Public defaultValue As String = ""
    Private ctrl As String = ""
    Public selectedcontrol As String = ""
    Public lineNumber As Integer = 3
    Public isMandatory As Boolean = False
    ''' <summary>
    ''' A value of 0 opens the dialog for creating a field, and Load treats any other value as
    ''' editing. The saved size index is restored only when the value is exactly 1.
    ''' </summary>
    Public mode As Integer
    ''' <summary>
    ''' Stores the size list position as text. OK writes SelectedIndex.ToString(), so "no selection"
    ''' is stored as "-1". In edit mode Load converts this with CInt, so for COMBOBOX, DATE and
    ''' CHECKBOX fields it must hold a number; otherwise Load falls into its Catch and skips the
    ''' rest of its setup, including the title.
    ''' </summary>
    Public selectedSizeIndex As String = ""
    ''' <summary>
    ''' Holds the existing fields that fieldNameExists searches, so the OK button can refuse a name
    ''' that is already used.
    ''' </summary>
    Public dtForSameNameCheck As DataTable

    Private Sub frmItems_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' In create mode nothing is prefilled. Only the editor for the control kind is shown,
            ' and it stays disabled until option values exist.
            If (mode = 0) Then
                If selectedcontrol = "CHECKBOX" Then
                    cmbValue.Enabled = False
                    cmbValue.Visible = False
                    chkValue.Visible = True
                    chkValue.Enabled = False
                    txtDefaultValue.Visible = False
                    dtDateValue.Visible = False
                    ' The checkbox editor is moved to the combo's position, so whichever editor is
                    ' visible appears in the same place.
                    chkValue.Location = cmbValue.Location
                ElseIf selectedcontrol = "RADIOBUTTON" Or selectedcontrol = "COMBOBOX" Then
                    cmbValue.Enabled = False
                    chkValue.Enabled = False
                    cmbValue.Visible = True
                    chkValue.Visible = False
                    txtDefaultValue.Visible = False
                    dtDateValue.Visible = False
                ElseIf selectedcontrol = "TEXTBOX" Or selectedcontrol = "READONLYLABEL" Then
                    cmbValue.Enabled = False
                    chkValue.Enabled = False
                    cmbValue.Visible = False
                    chkValue.Visible = False
                    dtDateValue.Visible = False
                    txtDefaultValue.Visible = True
                    txtDefaultValue.Location = cmbValue.Location
                    txtDefaultValue.Width = 227
                    PanelControl5.Visible = False
                    ' The panel is hidden and the form shrinks by exactly the panel's height, so
                    ' no blank band is left; for example, a 300-pixel form with a 40-pixel panel
                    ' becomes 260 pixels tall.
                    Me.Height = Me.Height - PanelControl5.Height
                ElseIf selectedcontrol = "DATE" Then
                    cmbValue.Enabled = False
                    chkValue.Enabled = False
                    cmbValue.Visible = False
                    chkValue.Visible = False
                    txtDefaultValue.Visible = False
                    dtDateValue.Visible = True
                    dtDateValue.Location = cmbValue.Location
                    txtDefaultValue.Width = 227
                    PanelControl5.Visible = False
                    Me.Height = Me.Height - PanelControl5.Height
                    If mode = 0 Then
                        ' New date fields start at the first size option. The general size block
                        ' further down restores a saved index only in edit mode.
                        cmbControlSize.SelectedIndex = 0
                    End If
                ElseIf selectedcontrol.Split("♠"c).First().ToString() <> "MEMO" Then
                    If selectedcontrol = "ATTACHMENT" Then
                    End If
                End If
            Else
                ' In edit mode the caller's values are copied into the editors before the per-kind
                ' setup, so FillFields can rebuild the option lists from the restored values text.
                txtFieldName.Text = caption
                txtDefaultValue.Text = defaultValue
                chkMandatoryField.Checked = isMandatory
                txtHint.Text = Hint
                If selectedcontrol = "CHECKBOX" Then
                    cmbValue.Enabled = False
                    cmbValue.Visible = False
                    chkValue.Visible = True
                    chkValue.Enabled = True
                    dtDateValue.Visible = False
                    chkValue.Location = cmbValue.Location
                    txtFieldValues.Text = ControlProp
                    chkValue.Text = defaultValue
                    FillFields()
                ElseIf selectedcontrol = "RADIOBUTTON" Or selectedcontrol = "COMBOBOX" Then
                    cmbValue.Enabled = True
                    chkValue.Enabled = False
                    cmbValue.Visible = True
                    chkValue.Visible = False
                    dtDateValue.Visible = False
                    ' Reverses the & doubling applied on save, so the user sees single ampersands.
                    txtFieldValues.Text = ControlProp.Replace("&&", "&")
                    cmbValue.Text = defaultValue
                    FillFields()
                ElseIf selectedcontrol = "TEXTBOX" Or selectedcontrol = "READONLYLABEL" Then
                    cmbValue.Enabled = False
                    chkValue.Enabled = False
                    cmbValue.Visible = False
                    chkValue.Visible = False
                    txtDefaultValue.Visible = True
                    dtDateValue.Visible = False
                    txtDefaultValue.Location = cmbValue.Location
                    txtDefaultValue.Width = 227
                    PanelControl5.Visible = False
                    Me.Height = Me.Height - PanelControl5.Height

                ElseIf selectedcontrol = "DATE" Then
                    cmbValue.Enabled = False
                    chkValue.Enabled = False
                    cmbValue.Visible = False
                    chkValue.Visible = False
                    txtDefaultValue.Visible = False
                    dtDateValue.Text = defaultValue
                    dtDateValue.Visible = True
                    dtDateValue.Location = cmbValue.Location
                    txtDefaultValue.Width = 227
                    PanelControl5.Visible = False
                    Me.Height = Me.Height - PanelControl5.Height

                ElseIf selectedcontrol.Split("♠"c).First().ToString() <> "MEMO" Then
                    If selectedcontrol = "ATTACHMENT" Then
                    End If
                End If

            End If

            ' Only combo boxes offer CSV import. For them the values box is narrowed to 193 pixels
            ' to make room for the link; otherwise it keeps a width of 227.
            If selectedcontrol = "COMBOBOX" Then
                hlCSV.Visible = True
                txtFieldValues.Size = New Point(193, 20)
            Else
                hlCSV.Visible = False
                txtFieldValues.Size = New Point(227, 20)
            End If
            txtFieldName.Select()
            Dim myTI As TextInfo = Thread.CurrentThread.CurrentCulture.TextInfo
            LoadApplicationIcon(Me)


            ' Only these three kinds use the size list. In mode 1 the saved position is restored,
            ' and every other kind gets a disabled list.
            If selectedcontrol = "COMBOBOX" Or selectedcontrol = "DATE" Or selectedcontrol = "CHECKBOX" Then
                If mode = 1 Then
                    cmbControlSize.SelectedIndex = CInt(selectedSizeIndex)
                End If
                cmbControlSize.Enabled = True
            Else
                cmbControlSize.Enabled = False
            End If
            If mode = 0 Then
                ' The title is the resource word followed by the form name in title case; for
                ' example, "order entry" becomes "Order Entry".
                Me.Text = My.Resources.Resources.CREATE & " " & myTI.ToTitleCase(formName)
            Else
                Me.Text = My.Resources.Resources.EDIT & " " & myTI.ToTitleCase(formName)
            End If
        Catch ex As Exception
            ' Each handler in this form reports failures the same way: it logs to the client or
            ' server log according to controlUseAt, shows the full exception text only when
            ' show_error is set, and leaves the dialog open.
            If controlUseAt = UseAt.Client Then : WriteLogError(LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then : WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then : MessageBox.Show(ex.ToString) : End If

        End Try
    End Sub

    ''' <summary>
    ''' The tag is the control kind, optionally followed by parts separated by ♠, and it becomes
    ''' selectedcontrol. m sets the mode, and text is the field name that is prefilled when editing.
    ''' </summary>
    Sub New(tag As String, m As Integer, Optional text As String = "")
        InitializeComponent()
        selectedcontrol = tag
        mode = m
        If mode = 0 Then
            ' For the input kinds STATIC, TEXT, NUMERIC, DATE and MEMO, the last ♠ part controls
            ' the mandatory box. "TEXT♠TRUE" checks and locks it, while any other value leaves it
            ' unchecked and editable. A tag with no ♠ uses the same word as both its first and
            ' last part.
            If tag.ToString.Split("♠"c).First().ToUpper(Cl_En) = "STATIC" Or tag.ToString.Split("♠"c).First().ToUpper(Cl_En) = "TEXT" Or tag.ToString.Split("♠"c).First().ToUpper(Cl_En) = "NUMERIC" Or tag.ToString.Split("♠"c).First().ToUpper(Cl_En) = "DATE" Or tag.ToString.Split("♠"c).First().ToUpper(Cl_En) = "MEMO" Then
                If tag.ToString.Split("♠"c).Last().ToUpper(Cl_En) = "TRUE" Then
                    chkMandatoryField.Checked = True
                    chkMandatoryField.Enabled = False
                Else
                    chkMandatoryField.Checked = False
                    chkMandatoryField.Enabled = True
                End If
            Else
                txtFieldName.Text = ""
            End If
        Else
            ' Both branches prefill the name with text, so in edit mode the tag kind does not
            ' affect the result.
            If tag.ToString.Split("♠"c).First().ToUpper(Cl_En) = "STATIC" Or tag.ToString.Split("♠"c).First().ToUpper(Cl_En) = "TEXT" Or tag.ToString.Split("♠"c).First().ToUpper(Cl_En) = "NUMERIC" Or tag.ToString.Split("♠"c).First().ToUpper(Cl_En) = "DATE" Or tag.ToString.Split("♠"c).First().ToUpper(Cl_En) = "MEMO" Then
                txtFieldName.Text = text
            Else
                txtFieldName.Text = text
            End If
        End If
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Try
            ' The checks run in order and stop at the first failure, focusing the box at fault:
            ' first an empty name, then missing option values for choice controls, then a
            ' duplicate name.
            If txtFieldName.Text.Trim() = "" Then

                XtraMessageBox.Show(Me, My.Resources.Resources.MSG1, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtFieldName.Select()
                Return
            ElseIf (selectedcontrol = "RADIOBUTTON" Or selectedcontrol = "COMBOBOX" Or selectedcontrol = "CHECKBOX") And txtFieldValues.Text.Trim() = "" Then
                XtraMessageBox.Show(Me, My.Resources.Resources.MSG2, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtFieldValues.Select()
                Return
            ElseIf fieldNameExists(dtForSameNameCheck, txtFieldName.Text.Trim(), mode, caption) = True Then
                XtraMessageBox.Show(Me, My.Resources.Resources.MSG21, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtFieldName.Select()
                Return
            Else
                If selectedcontrol = "CHECKBOX" Then
                    caption = txtFieldName.Text.Trim()
                    ControlProp = txtFieldValues.Text.Trim()
                    defaultValue = chkValue.Text

                ElseIf selectedcontrol = "RADIOBUTTON" Or selectedcontrol = "COMBOBOX" Then
                    caption = txtFieldName.Text.Trim()
                    ' Ampersands are doubled on save; for example, "R&D, Sales" becomes "R&&D,
                    ' Sales". Load reverses this.
                    ControlProp = txtFieldValues.Text.Trim().ToString.Replace("&", "&&")
                    defaultValue = cmbValue.Text

                ElseIf selectedcontrol = "MEMO" Or selectedcontrol = "TEXTBOX" Or selectedcontrol = "READONLYLABEL" Then
                    caption = txtFieldName.Text.Trim()
                    ControlProp = txtFieldValues.Text.Trim()
                    defaultValue = txtDefaultValue.Text

                ElseIf selectedcontrol = "ATTACHMENT" Then
                    caption = txtFieldName.Text.Trim()
                    ControlProp = txtFieldValues.Text.Trim()
                    Hint = txtHint.Text.Trim()
                    ' Attachment options are reset to blank or false when a field is created. Hint is
                    ' assigned again below for all types.
                    If mode = 0 Then
                        Extensions = ""
                        AppendToPDF = False
                        IsAttachment = False
                        AttachOpp = ""
                        AttachmentSize = ""
                    End If
                ElseIf selectedcontrol = "DATE" Then
                    caption = txtFieldName.Text.Trim()
                    ' A date field stores the picked date text as both its property and its
                    ' default.
                    ControlProp = dtDateValue.Text
                    defaultValue = dtDateValue.Text
                Else
                    ' Any other kind, including a MEMO tag that carries ♠ parts, keeps its
                    ' previous defaultValue.
                    caption = txtFieldName.Text.Trim()
                    ControlProp = txtFieldValues.Text.Trim()
                End If
                Hint = txtHint.Text.Trim()
                isMandatory = chkMandatoryField.Checked
                selectedSizeIndex = cmbControlSize.SelectedIndex.ToString()
                ' Setting DialogResult closes the modal dialog. The caller should read the public
                ' fields only after OK.
                Me.DialogResult = DialogResult.OK
                Return
            End If
        Catch ex As Exception
            If controlUseAt = UseAt.Client Then : WriteLogError(LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then : WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then : MessageBox.Show(ex.ToString) : End If

        End Try
    End Sub

    ''' <summary>
    ''' Runs when the values box loses focus. It rebuilds the option items and clears the combo
    ''' text, so a default that may no longer be in the list is not kept.
    ''' </summary>
    Private Sub txtFieldValues_Validating(sender As Object, e As CancelEventArgs) Handles txtFieldValues.Validating
        Try
            FillFields()
            cmbValue.Text = ""
        Catch ex As Exception
            If controlUseAt = UseAt.Client Then : WriteLogError(LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then : WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then : MessageBox.Show(ex.ToString) : End If

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the checkbox or combo items from the comma-separated values text, replacing any
    ''' items that were there before.
    ''' </summary>
    Sub FillFields()
        Try
            If txtFieldValues.Text = "" Then
                cmbValue.Enabled = False
            Else
                cmbValue.Enabled = True
            End If
            ' Each part has its & doubled and is trimmed; for example, " A&B, C " gives the items
            ' "A&&B" and "C". An empty box still yields one empty item.
            Dim rgValues As String() = txtFieldValues.Text.ToString().Replace("&", "&&").Trim().Split(","c).ToArray
            If selectedcontrol = "CHECKBOX" Then
                chkValue.Properties.Items.Clear()
                chkValue.Enabled = True
                chkValue.Select()
                For i As Integer = 0 To rgValues.Length - 1
                    chkValue.Properties.Items.Add(rgValues(i).ToString().Trim())
                Next
            ElseIf selectedcontrol = "RADIOBUTTON" Or selectedcontrol = "COMBOBOX" Then
                cmbValue.Properties.Items.Clear()
                ' For choice controls this re-enables the editor even when the values box is empty
                ' and the lines above disabled it.
                cmbValue.Enabled = True
                cmbValue.Select()
                For i As Integer = 0 To rgValues.Length - 1
                    cmbValue.Properties.Items.Add(rgValues(i).ToString().Trim())
                Next
            ElseIf selectedcontrol = "TEXTBOX" Or selectedcontrol = "READONLYLABEL" Then
            ElseIf selectedcontrol.Split("♠"c).First().ToString() <> "MEMO" Then
                If selectedcontrol = "ATTACHMENT" Then
                End If
            End If
        Catch ex As Exception
            If controlUseAt = UseAt.Client Then : WriteLogError(LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then : WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then : MessageBox.Show(ex.ToString) : End If

        End Try
    End Sub

    ''' <summary>
    ''' Closes the dialog with Cancel. The public fields keep the values the caller set.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            Me.DialogResult = DialogResult.Cancel
        Catch ex As Exception
            If controlUseAt = UseAt.Client Then : WriteLogError(LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then : WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then : MessageBox.Show(ex.ToString) : End If

        End Try
    End Sub

    ''' <summary>
    ''' Opens the CSV import dialog. On OK its values replace the list text, the combo default is
    ''' cleared and the items are rebuilt.
    ''' </summary>
    Private Sub hlCSV_Click(sender As Object, e As EventArgs) Handles hlCSV.Click
        Try
            Dim f As New frmImportFromCSV
            If f.ShowDialog() = DialogResult.OK Then
                txtFieldValues.Text = f.values
                cmbValue.Text = ""
                FillFields()
            End If
        Catch ex As Exception
            If controlUseAt = UseAt.Client Then : WriteLogError(LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then : WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then : MessageBox.Show(ex.ToString) : End If

        End Try
    End Sub

End Class
