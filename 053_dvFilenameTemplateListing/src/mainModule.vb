' Shares program-wide variables; each starts as Nothing, since none is initialized here.
Imports DBOperation
Public Module mainModule
    Public objDB As clsSQLDBOperation
    ''' <summary>
    ''' Both names are declared As ArrayList.
    ''' </summary>
    Public arrParam, arrValue As ArrayList
    Public newImage As Drawing.Icon
    Public msgForm As DevExpress.XtraEditors.XtraMessageBox
End Module
