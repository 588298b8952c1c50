' Dialog that asks for either a static text or a counter number, chosen by flags passed to the
' three-argument constructor. Load reads those flags to pick the panel, title and focused field.
' Insert checks that the flagged field is not blank before closing with OK. Edits to txtNum are
' accepted only if they parse as Integer, and the latest accepted value is kept in counterval.
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.DXErrorProvider
Public Class frmcustomtext
    Public blnstatictext As Boolean = False
    Public blncounter As Boolean = False
    Public blnedit As Boolean = False

#Region "Button Click"
    Private Sub btninsert_Click(sender As Object, e As EventArgs) Handles btninsert.Click
        ' Validation follows the flags, not which panel is visible, so if both flags are true both
        ' fields must be filled even though only the text panel is shown.
        If blncounter = True And txtNum.Text.Trim = "" Then
            XtraMessageBox.Show(My.Resources.ErrMsg3, GalbeRio.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtNum.Focus()
            Exit Sub
        End If
        If blnstatictext = True And txtstaic.Text.Trim = "" Then
            XtraMessageBox.Show(My.Resources.ErrMsg3, GalbeRio.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtstaic.Focus()
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub btncancel_Click(sender As Object, e As EventArgs) Handles btncancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
#End Region

#Region "Form Events"
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub New(ByVal blnnewedit As Boolean, ByVal blntext As Boolean, ByVal blncntr As Boolean)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        blnedit = blnnewedit
        blncounter = blncntr
        blnstatictext = blntext

    End Sub
    Private Sub frmcustomtext_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            LoadApplicationIcon(Me)
            ' Static text wins when both flags are set; with neither set, the panels keep their
            ' designer visibility.
            If blnstatictext = True Then
                pnlcustomtext.Visible = True
                LabelControl1.Text = My.Resources.txtStatic_text
                pnlcustomcounter.Visible = False
                Me.Text = GalbeRio.strDVTitleClient & "- " & My.Resources.cust_text
                txtstaic.Focus()
            ElseIf blncounter = True Then
                pnlcustomcounter.Visible = True
                pnlcustomtext.Visible = False
                Me.Text = GalbeRio.strDVTitleClient & "- " & My.Resources.Cust_num
                txtNum.Focus()
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub
#End Region
    Private Sub txtNum_EditValueChanging(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles txtNum.EditValueChanging

        Dim parsedval As Integer
        ' Typing "12a" is cancelled and the text stays unchanged, while "12" stores 12 in
        ' counterval.
        If Not Integer.TryParse(e.NewValue.ToString(), parsedval) Then
            e.Cancel = True
        Else
            counterval = parsedval
        End If
    End Sub

    ''' <summary>
    ''' Stays 0 until an edit that parses as Integer is accepted.
    ''' </summary>
    Public counterval As Integer

End Class
