' Lets a DevExpress grid cell host any control. The repository item passes its Control to each
' editor it creates, and that editor docks the control to fill itself. When the editor's value is
' set and the hosted control is an EditorContent, the value is also handed to it so it can rebind
' its grid.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository

Namespace Global.CustomEditor

    ''' <summary>
    ''' A grid cell editor that hosts any control; an EditorContent receives the cell's value.
    ''' </summary>
    Public Class RepositoryItemAnyControl
        Inherits RepositoryItem

        Public Property Control As Control

        Protected Overrides Function CreateEditorCore() As BaseEdit
            ' Each editor this item creates is given the same Control instance.
            Return New AnyControlEdit(Control)
        End Function
    End Class

    Public Class AnyControlEdit
        Inherits BaseEdit

        Private ReadOnly hosted As Control

        Public Sub New(ByVal ctl As Control)
            hosted = ctl
            If hosted IsNot Nothing Then
                hosted.Dock = DockStyle.Fill
                Controls.Add(hosted)
            End If
        End Sub

        Public Overrides Property EditValue As Object
            Get
                Return MyBase.EditValue
            End Get
            Set(value As Object)
                MyBase.EditValue = value
                If TypeOf hosted Is EditorContent Then CType(hosted, EditorContent).EditValue = value
            End Set
        End Property
    End Class

End Namespace
