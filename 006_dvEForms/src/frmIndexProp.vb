' Provides a dialog for creating or editing one index field: its caption, a default value, a hint,
' whether it is mandatory, and a control size. The caller builds it with a control tag and a mode,
' then sets public fields such as caption, value, Hint, isMandatory, proId, formName and
' dtForSameNameCheck before showing it. Load uses the tag's control type to choose which value
' editor is shown and, in edit mode, fills the editors from those fields. The OK handler validates
' the name and writes the entries back into the same public fields, which the caller reads after
' an OK result. For STATIC fields, the value drop-down is reloaded from the database each time it
' opens.
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports GalbeRio

Public Class frmIndexProp
    Public caption As String
    Public ControlProp As String
    Public Hint As String = ""
    Public Extensions As String = ""
    Public AppendToPDF As Boolean
    Public IsAttachment As Boolean
    Public AttachOpp As String = ""
    Public AttachmentSize As String = ""
    Public formName As String
    Private ctrl As String = ""
    ''' <summary>
    ''' Holds the upper-cased part of the tag before the first "♠". Load and the OK handler compare
    ''' it with STATIC, TEXT, NUMERIC and DATE.
    ''' </summary>
    Public selectedcontrol As String = ""
    Public lineNumber As Integer = 1
    Public isMandatory As Boolean = False

    ''' <summary>
    ''' Zero means create. Any other value means edit, which prefills the editors and changes the
    ''' window title.
    ''' </summary>
    Public mode As Integer
    Public value As String = ""
    Public dtForSameNameCheck As DataTable
    ''' <summary>
    ''' In create mode this is looked up from proName when the value list opens. In edit mode the
    ''' caller must set it beforehand.
    ''' </summary>
    Public proId As String = ""
    Public proName As String = ""

    ''' <summary>
    ''' Set on OK to the control-size combo's SelectedIndex as text, so it is "-1" when nothing is
    ''' selected.
    ''' </summary>
    Public selectedSizeIndex As String = ""
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()
    End Sub
    Sub New(ByVal tag As String, ByVal m As Integer, Optional ByVal text As String = "")
        ' This call is required by the designer.
        InitializeComponent()

        ' A tag such as "TEXT♠x" gives "TEXT". A tag with no separator is used whole.
        selectedcontrol = tag.ToString.Split("♠").First().ToUpper(Cl_En)
        mode = m

        txtFieldName.Text = text
        ' Keeps the initial text so the STATIC value list can find its property by name later.
        proName = text
        If mode <> 0 Then
            If selectedcontrol = "STATIC" Or selectedcontrol = "TEXT" Or selectedcontrol = "NUMERIC" Or selectedcontrol = "DATE" Or selectedcontrol = "MEMO" Then
                txtFieldName.Text = text
            Else
                txtFieldName.Text = text
            End If
        End If
    End Sub
    Private Sub frmIndexProp_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' STATIC and TEXT both hide the numeric and date editors. STATIC shows the combo and
            ' allows a size choice, while TEXT shows a plain box. The visible editor is moved to
            ' spinValue's location so every type uses the same spot.
            If selectedcontrol.ToString.Split("♠").First().ToString.ToUpper(Cl_En) = "STATIC" Or selectedcontrol.ToString.Split("♠").First().ToString.ToUpper(Cl_En) = "TEXT" Then
                spinValue.Visible = False
                dtValue.Visible = False
                If selectedcontrol.ToString.Split("♠").First().ToString.ToUpper(Cl_En) = "STATIC" Then
                    txtValue.Visible = False
                    cmbValues.Visible = True
                    cmbValues.Location = spinValue.Location
                    cmbControlSize.Enabled = True
                Else
                    txtValue.Visible = True
                    cmbValues.Visible = False
                    txtValue.Location = spinValue.Location
                    cmbControlSize.Enabled = False
                End If

            ElseIf selectedcontrol.ToString.Split("♠").First().ToString.ToUpper(Cl_En) = "NUMERIC" Then

                spinValue.Visible = True
                dtValue.Visible = False
                txtValue.Visible = False
                cmbValues.Visible = False

                cmbControlSize.Enabled = False
            ElseIf selectedcontrol.ToString.Split("♠").First().ToString.ToUpper(Cl_En) = "DATE" Then
                spinValue.Visible = False
                dtValue.Visible = True
                txtValue.Visible = False
                cmbValues.Visible = False
                cmbControlSize.Enabled = False
                dtValue.Location = spinValue.Location
            End If
            ' In edit mode, caption replaces the text passed to the constructor, so the caller
            ' must set caption first. Any type not matched here puts the value into txtValue.
            If mode <> 0 Then
                txtFieldName.Text = caption

                If selectedcontrol = "STATIC" Then
                    cmbValues.Text = value
                ElseIf selectedcontrol = "NUMERIC" Then
                    spinValue.Text = value
                ElseIf selectedcontrol = "DATE" Then
                    dtValue.Text = value
                Else
                    txtValue.Text = value
                End If
                chkMandatoryField.Checked = isMandatory
                txtHint.Text = Hint
            End If
            txtFieldName.Select()
            ' Uses the current culture's title casing, so a formName of "invoice form" gives a
            ' title ending in "Invoice Form".
            Dim ti As System.Globalization.TextInfo = Threading.Thread.CurrentThread.CurrentCulture.TextInfo
            LoadApplicationIcon(Me)
            If mode = 0 Then
                Me.Text = My.Resources.CREATE & " " & ti.ToTitleCase(formName)
            Else
                Me.Text = My.Resources.EDIT & " " & ti.ToTitleCase(formName)
            End If
        Catch ex As Exception
            ' Logs to the client or server location according to controlUseAt. The exception text
            ' is shown only when show_error is set, and the form stays open.
            If controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Try
            ' A blank or whitespace-only name shows a warning and returns focus to the name box
            ' without closing.
            If txtFieldName.Text.Trim = "" Then
                XtraMessageBox.Show(Me, My.Resources.MSG1, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtFieldName.Select()

                Exit Sub
            End If

            ' The duplicate check receives the table, the trimmed new name, the mode and the
            ' caption the dialog was opened with.
            If fieldNameExists(dtForSameNameCheck, txtFieldName.Text.Trim, mode, caption) = True Then
                XtraMessageBox.Show(Me, My.Resources.MSG21, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtFieldName.Select()
                Exit Sub
            End If

            ' Results are written only after both checks pass. For an unrecognised type, value
            ' keeps whatever the caller set.
            caption = txtFieldName.Text.Trim
            If selectedcontrol.ToString.Split("♠").First().ToString.ToUpper(Cl_En) = "STATIC" Then
                value = cmbValues.Text.Trim
            ElseIf selectedcontrol.ToString.Split("♠").First().ToString.ToUpper(Cl_En) = "TEXT" Then
                value = txtValue.Text.Trim
            ElseIf selectedcontrol.ToString.Split("♠").First().ToString.ToUpper(Cl_En) = "NUMERIC" Then
                value = spinValue.Text.Trim
            ElseIf selectedcontrol.ToString.Split("♠").First().ToString.ToUpper(Cl_En) = "DATE" Then
                value = dtValue.Text.Trim
            End If
            Hint = txtHint.Text.Trim
            isMandatory = chkMandatoryField.Checked
            selectedSizeIndex = cmbControlSize.SelectedIndex.ToString()
            ' Setting DialogResult closes a modally shown form and returns OK to the caller.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            If controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub spinValue_EditValueChanged(sender As Object, e As EventArgs) Handles spinValue.EditValueChanged

    End Sub
    ''' <summary>
    ''' Runs each time the drop-down is about to open, so the list reflects the current rows. Single
    ''' quotes are doubled, so a name like it's becomes it''s inside the SQL literal.
    ''' </summary>
    Private Sub cmbValues_QueryPopUp(ByVal sender As Object, ByVal e As CancelEventArgs) Handles cmbValues.QueryPopUp
        Try
            Dim dt As DataTable
            If mode = 0 Then
                proId = objDB.cmdExecuteScalar("SELECT PROPERTYID FROM PROPERTIES WHERE PROPERTYNAME = '" & Replace(proName, "'", "''") & "'", False)
                dt = objDB.cmdDataTable("SELECT DISTINCT(PROPERTYVALUE) FROM PROPERTYVALUE WHERE PROPERTYID = '" & Replace(proId, "'", "''") & "'")
            Else
                dt = objDB.cmdDataTable("SELECT DISTINCT(PROPERTYVALUE) FROM PROPERTYVALUE WHERE PROPERTYID = '" & Replace(proId, "'", "''") & "'")
            End If
            ' The list is cleared before refilling so repeated opens do not pile up copies.
            ' DISTINCT already removes repeated values within one load.
            cmbValues.Properties.Items.Clear()
            For jCnt As Integer = 0 To dt.Rows.Count - 1 Step 1
                cmbValues.Properties.Items.Add(dt.Rows(jCnt).Item("PROPERTYVALUE").ToString)
            Next
        Catch ex As Exception
            If controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
End Class
