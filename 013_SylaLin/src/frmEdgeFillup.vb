' Dialog for editing four edge fill-up amounts (top, bottom, left, right) and a fill colour,
' prefilled from the values passed to the parameterized constructor; OK and Cancel only set
' DialogResult, so a caller using ShowDialog can use that result to decide whether to read the
' edited values.
Imports System.Windows.Forms

Public Class frmEdgeFillup
    Private Sub btnok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnok.Click
        ' On a modal form, assigning DialogResult closes the dialog, so no explicit Close is
        ' needed here.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Public Sub New()
        InitializeComponent()

    End Sub
    Public Sub New(ByVal Edge_fillupTop As Single, ByVal Edge_fillupBottom As Single, ByVal Edge_fillupLeft As Single, ByVal Edge_fillupRight As Single, ByVal Edge_fillupColor As Color)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        tbtnTop.EditValue = Edge_fillupTop
        tbtnBottom.EditValue = Edge_fillupBottom
        tbtnLeft.EditValue = Edge_fillupLeft
        tbtnRight.EditValue = Edge_fillupRight
        ' The colour editor receives the Color object itself as its EditValue.
        tbtnColor.EditValue = Edge_fillupColor
    End Sub

    Private Sub btncancel_Click(sender As Object, e As EventArgs) Handles btncancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
