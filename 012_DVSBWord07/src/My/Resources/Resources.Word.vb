' The Word add-in's own entries of My.Resources (the rest is 043's Resources.Designer.vb, shared by the Excel, Word
' and PowerPoint add-ins, reading this project's Resources.resx).
Namespace My.Resources
    Partial Friend Module Resources
        Friend ReadOnly Property Profile_Text() As String
            Get
                Return ResourceManager.GetString("Profile_Text", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property editProfile() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("editProfile", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
