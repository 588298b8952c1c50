' A dialog for entering a field name, opened in create mode when mode is 0 and in edit mode
' otherwise. The constructor stores the mode, the tag in fieldValue and the existing name in
' caption. On load, the form fills in the name when editing and builds its title from formName. On
' OK, the trimmed name is checked against dtForSameNameCheck and for blankness, then returned
' through caption with DialogResult OK.
Imports DevExpress.XtraEditors
Imports GalbeRio
Imports System.Globalization
Imports System.Threading

Public Class frmDynamicFields
    Public caption As String
    Public ControlProp As String
    Public Hint As String = ""
    Public Extensions As String = ""
    Public AppendToPDF As Boolean
    Public IsAttachment As Boolean
    Public AttachOpp As String = ""
    Public AttachmentSize As String = ""
    Dim ctrl As String = ""
    Public formName As String
    Public fieldValue As String
    Public selectedcontrol As String = ""
    Public lineNumber As Integer = 3
    Public isMandatory As Boolean = False
    Public mode As Integer
    Public dtForSameNameCheck As DataTable
    ''' <summary>
    ''' In edit mode the name box shows caption. The title is the create or edit word followed by
    ''' formName in the current culture's title case, so "customer details" becomes "Customer
    ''' Details".
    ''' </summary>
    Private Sub frmDynamicFields_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim textInfo As TextInfo = Thread.CurrentThread.CurrentCulture.TextInfo

            If mode <> 0 Then
                txtFieldName.Text = caption
            End If
            txtFieldName.Select()
            LoadApplicationIcon(Me)
            If mode = 0 Then
                Me.Text = My.Resources.CREATE + " " + textInfo.ToTitleCase(formName)
            Else
                Me.Text = My.Resources.EDIT + " " + textInfo.ToTitleCase(formName)

            End If
        Catch ex As Exception
            ' Errors are written to the client or server log according to controlUseAt, and are
            ' shown in a message box only when show_error is set.
            If controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Form Constructor
    ''' </summary>
    Public Sub New(ByVal md As Integer, ByVal tag As String, Optional ByVal str As String = "")
        InitializeComponent()
        'Initialise variables
        caption = str
        fieldValue = tag
        mode = md
    End Sub

#Region "Button Events"
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Try
            ' The duplicate check runs before the blank check. It passes the mode and the original
            ' caption along with the trimmed new name.
            If fieldNameExists(dtForSameNameCheck, txtFieldName.Text.Trim, mode, caption) Then
                XtraMessageBox.Show(Me, My.Resources.MSG21, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtFieldName.Select()
                Exit Sub
            End If
            If txtFieldName.Text.Trim = "" Then
                XtraMessageBox.Show(Me, My.Resources.MSG1, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtFieldName.Select()
                Exit Sub
            End If
            ' The name is stored trimmed, so "  Age " becomes "Age". ControlProp and Hint are
            ' cleared, and setting DialogResult to OK closes the modal dialog.
            caption = txtFieldName.Text.Trim
            ControlProp = ""
            Hint = ""
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            If controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub

    Private Sub SimpleButton2_Click(sender As Object, e As EventArgs) Handles SimpleButton2.Click

    End Sub

#End Region

End Class
