
'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Friend Class messages
    
    Private Shared resourceMan As Global.System.Resources.ResourceManager
    
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo
    
    Friend Sub New()
    End Sub
    
    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                resourceMan = New Global.System.Resources.ResourceManager("dvWorkflow.messages", GetType(messages).Assembly)
            End If
            Return resourceMan
        End Get
    End Property
    
    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this strongly typed resource class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property
    
    Friend Shared ReadOnly Property W1() As String
        Get
            Return ResourceManager.GetString("W1", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W10() As String
        Get
            Return ResourceManager.GetString("W10", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W11() As String
        Get
            Return ResourceManager.GetString("W11", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W12() As String
        Get
            Return ResourceManager.GetString("W12", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W13() As String
        Get
            Return ResourceManager.GetString("W13", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W14() As String
        Get
            Return ResourceManager.GetString("W14", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W15() As String
        Get
            Return ResourceManager.GetString("W15", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W16() As String
        Get
            Return ResourceManager.GetString("W16", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W17() As String
        Get
            Return ResourceManager.GetString("W17", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W18() As String
        Get
            Return ResourceManager.GetString("W18", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W19() As String
        Get
            Return ResourceManager.GetString("W19", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W2() As String
        Get
            Return ResourceManager.GetString("W2", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W20() As String
        Get
            Return ResourceManager.GetString("W20", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W21() As String
        Get
            Return ResourceManager.GetString("W21", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W22() As String
        Get
            Return ResourceManager.GetString("W22", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W23() As String
        Get
            Return ResourceManager.GetString("W23", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W23A() As String
        Get
            Return ResourceManager.GetString("W23A", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W23B() As String
        Get
            Return ResourceManager.GetString("W23B", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W23C() As String
        Get
            Return ResourceManager.GetString("W23C", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W23D() As String
        Get
            Return ResourceManager.GetString("W23D", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W24() As String
        Get
            Return ResourceManager.GetString("W24", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W25() As String
        Get
            Return ResourceManager.GetString("W25", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W25A() As String
        Get
            Return ResourceManager.GetString("W25A", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W26() As String
        Get
            Return ResourceManager.GetString("W26", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W28() As String
        Get
            Return ResourceManager.GetString("W28", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W29() As String
        Get
            Return ResourceManager.GetString("W29", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W3() As String
        Get
            Return ResourceManager.GetString("W3", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W30() As String
        Get
            Return ResourceManager.GetString("W30", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W31() As String
        Get
            Return ResourceManager.GetString("W31", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W32() As String
        Get
            Return ResourceManager.GetString("W32", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W33() As String
        Get
            Return ResourceManager.GetString("W33", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W34() As String
        Get
            Return ResourceManager.GetString("W34", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W35() As String
        Get
            Return ResourceManager.GetString("W35", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W35A() As String
        Get
            Return ResourceManager.GetString("W35A", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W36() As String
        Get
            Return ResourceManager.GetString("W36", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W37() As String
        Get
            Return ResourceManager.GetString("W37", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W38() As String
        Get
            Return ResourceManager.GetString("W38", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W39() As String
        Get
            Return ResourceManager.GetString("W39", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W4() As String
        Get
            Return ResourceManager.GetString("W4", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W40() As String
        Get
            Return ResourceManager.GetString("W40", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W41() As String
        Get
            Return ResourceManager.GetString("W41", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W42() As String
        Get
            Return ResourceManager.GetString("W42", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W43() As String
        Get
            Return ResourceManager.GetString("W43", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W43A() As String
        Get
            Return ResourceManager.GetString("W43A", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W44() As String
        Get
            Return ResourceManager.GetString("W44", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W45() As String
        Get
            Return ResourceManager.GetString("W45", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W46() As String
        Get
            Return ResourceManager.GetString("W46", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W47() As String
        Get
            Return ResourceManager.GetString("W47", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W48() As String
        Get
            Return ResourceManager.GetString("W48", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W49() As String
        Get
            Return ResourceManager.GetString("W49", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W5() As String
        Get
            Return ResourceManager.GetString("W5", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W50() As String
        Get
            Return ResourceManager.GetString("W50", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W51() As String
        Get
            Return ResourceManager.GetString("W51", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W52() As String
        Get
            Return ResourceManager.GetString("W52", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W53() As String
        Get
            Return ResourceManager.GetString("W53", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W54() As String
        Get
            Return ResourceManager.GetString("W54", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W6() As String
        Get
            Return ResourceManager.GetString("W6", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W7() As String
        Get
            Return ResourceManager.GetString("W7", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W8() As String
        Get
            Return ResourceManager.GetString("W8", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W9() As String
        Get
            Return ResourceManager.GetString("W9", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W9A() As String
        Get
            Return ResourceManager.GetString("W9A", resourceCulture)
        End Get
    End Property
    
    Friend Shared ReadOnly Property W9B() As String
        Get
            Return ResourceManager.GetString("W9B", resourceCulture)
        End Get
    End Property
End Class
