Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.Services
Imports DevExpress.XtraSpreadsheet.Services.Implementation

Namespace CustomCommand

    ''' <summary>
    ''' The editor's command factory: Save goes to the host through the editor's Save item (DocumentSave), since the
    ''' workbook has no file of its own; every other command comes from the factory it replaces.
    ''' </summary>
    Public Class CustomSpreadsheetCommandFactoryService
        Implements ISpreadsheetCommandFactoryService

        Private ReadOnly control As SpreadsheetControl
        Private ReadOnly service As SpreadsheetCommandFactoryService

        Public Sub New(control As SpreadsheetControl, service As SpreadsheetCommandFactoryService)
            Me.control = control
            Me.service = service
        End Sub

        Public Function CreateCommand(id As SpreadsheetCommandId) As SpreadsheetCommand Implements ISpreadsheetCommandFactoryService.CreateCommand
            If id = SpreadsheetCommandId.FileSave Then Return New CustomSaveDocumentCommand(control)
            Return service.CreateCommand(id)
        End Function
    End Class

    Public Class CustomSaveDocumentCommand
        Inherits SpreadsheetCommand

        Public Sub New(control As SpreadsheetControl)
            MyBase.New(control)
        End Sub

        Public Overrides Sub Execute()
            CType(Control.Parent, dvEditSpreadSheet).SpreadsheetCommandBarButtonItem3.PerformClick()
        End Sub
    End Class

End Namespace
