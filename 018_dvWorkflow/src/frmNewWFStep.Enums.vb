' Holds two enumerations nested in the form: the kind of value an index field holds, and whether
' the form creates or edits an entry.
Imports DevExpress.XtraPrinting.Native
Imports JalraVex.MelranexDBOperation
Imports JalraVex.MelranexDocument
Imports JalraVex.MelranexObj
Imports JalraVex.MelranexWorkflow
Imports GalbeRio.CommonConfigOP
Imports Newtonsoft.Json


Partial Public Class frmNewWFStep
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Enums"
    ''' <summary>
    ''' Members take default values counting up from zero, so Text is 0.
    ''' </summary>
    Public Enum IndexDataType
        Text
        DateTime
        Numner
    End Enum
    Public Enum OpenMode
        NewEntry
        EditEntry
    End Enum
#End Region

End Class
