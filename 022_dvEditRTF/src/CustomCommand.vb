Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.XtraRichEdit.Services

Namespace CustomCommand

    ''' <summary>
    ''' The editor's command factory: Save goes to the host through the editor's Save item (DocumentSave), since the
    ''' document has no file of its own; every other command comes from the factory it replaces.
    ''' </summary>
    Public Class CustomRichEditCommandFactoryService
        Implements IRichEditCommandFactoryService

        Private ReadOnly control As RichEditControl
        Private ReadOnly service As IRichEditCommandFactoryService

        Public Sub New(control As RichEditControl, service As IRichEditCommandFactoryService)
            Me.control = control
            Me.service = service
        End Sub

        Public Function CreateCommand(id As RichEditCommandId) As RichEditCommand Implements IRichEditCommandFactoryService.CreateCommand
            If id = RichEditCommandId.FileSave Then Return New CustomSaveDocumentCommand(control)
            Return service.CreateCommand(id)
        End Function
    End Class

    Public Class CustomSaveDocumentCommand
        Inherits RichEditCommand

        Public Sub New(control As RichEditControl)
            MyBase.New(control)
        End Sub

        Public Overrides Sub Execute()
            CType(Control.Parent, dvEditRTF).FileSaveItem1.PerformClick()
        End Sub
    End Class

End Namespace
