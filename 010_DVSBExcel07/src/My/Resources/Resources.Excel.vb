' The Excel add-in's own entries of My.Resources (the rest is 043's Resources.Designer.vb, shared by the Excel, Word
' and PowerPoint add-ins, reading this project's Resources.resx).
Namespace My.Resources
    Partial Friend Module Resources
        Friend ReadOnly Property msg3() As String
            Get
                Return ResourceManager.GetString("msg3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg4() As String
            Get
                Return ResourceManager.GetString("msg4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg5() As String
            Get
                Return ResourceManager.GetString("msg5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msg6() As String
            Get
                Return ResourceManager.GetString("msg6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileImprtMsg() As String
            Get
                Return ResourceManager.GetString("FileImprtMsg", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
