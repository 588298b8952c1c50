''' <summary>
''' The add-in's start: AutoCAD runs Initialize when it loads the add-in; the connection and the "Melranex" tab.
''' </summary>
Public Class MelranexApplication
    Implements Autodesk.AutoCAD.Runtime.IExtensionApplication

    Public Sub Initialize() Implements Autodesk.AutoCAD.Runtime.IExtensionApplication.Initialize
        CreateConnection()
        createRibbon()
    End Sub

    Public Sub Terminate() Implements Autodesk.AutoCAD.Runtime.IExtensionApplication.Terminate
    End Sub
End Class
