' The add-in's resources (images blank, the messages written from their callers).
Namespace My.Resources
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("DVSBOutlook07.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property
        Friend ReadOnly Property Save2DV() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save2DV"), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property DVAttachment_FromOutlook() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DVAttachment_FromOutlook"), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property Options() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Options"), System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property msg1() As String
            Get
                Return ResourceManager.GetString("msg1")
            End Get
        End Property
        Friend ReadOnly Property msg4() As String
            Get
                Return ResourceManager.GetString("msg4")
            End Get
        End Property
        Friend ReadOnly Property ImportOption() As String
            Get
                Return ResourceManager.GetString("ImportOption")
            End Get
        End Property
    End Module
End Namespace
