' Shows a confirmation dialog before a delete, with a question icon. OK is usable only while the
' agreement box is ticked, and the two buttons just set DialogResult for the caller that opened
' the form. The constructor swaps in message-table texts when OpenFor is 1; otherwise the
' designer's texts stay. Every handler catches its exception and logs it to the client or server
' log according to _controlUseAt, so nothing reaches the caller.
Imports GalbeRio
Public Class frmWFDel
    ''' <summary>
    ''' The OpenFor value the step delete passes to New (014's copy passes 1).
    ''' </summary>
    Public Enum DeleteType As Short
        Steps = 1
    End Enum
    Private Sub frmWFDel_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            Me.Text = strDVTitleServer & " - " & Me.Text

            Dim ico As System.Drawing.Icon = SystemIcons.Question
            ' The stock system Question icon is converted to a bitmap because PictureEdit takes an
            ' Image rather than an Icon.
            Dim bm As System.Drawing.Bitmap = ico.ToBitmap()
            bm.MakeTransparent(Color.Transparent)

            PictureEdit1.Image = bm

        Catch ex As Exception
            ' When _controlUseAt is neither Client nor Server, the exception is swallowed without
            ' being logged.
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub chkAgree_CheckedChanged(sender As Object, e As EventArgs) Handles chkAgree.CheckedChanged
        Try
            ' OK mirrors the checkbox on every change, so unticking it makes confirmation
            ' impossible again.
            cmdOk.Enabled = chkAgree.Checked
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Try
            ' Setting DialogResult on a modal form closes it and makes ShowDialog return this
            ' value.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Public Sub New(ByVal OpenFor As Int16)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' OpenFor .... 1 FOR FOLDER, CABINET, and 0 for Document
        If OpenFor = 1 Then
            ' Only OpenFor = 1 replaces both texts. A call such as New(0) leaves the designer's
            ' label and checkbox captions unchanged.
            lblmsg.Text = Message("W43")
            chkAgree.Text = Message("W43A")
        End If
    End Sub
End Class
