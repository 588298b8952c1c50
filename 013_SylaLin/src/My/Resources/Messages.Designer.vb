Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class Messages
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SylaLin.Messages", GetType(Messages).Assembly)
                    resourceMan = temp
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
        
        Friend Shared ReadOnly Property A103() As String
            Get
                Return ResourceManager.GetString("A103", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A128() As String
            Get
                Return ResourceManager.GetString("A128", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A158() As String
            Get
                Return ResourceManager.GetString("A158", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A173() As String
            Get
                Return ResourceManager.GetString("A173", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A236() As String
            Get
                Return ResourceManager.GetString("A236", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A237() As String
            Get
                Return ResourceManager.GetString("A237", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A238() As String
            Get
                Return ResourceManager.GetString("A238", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A239() As String
            Get
                Return ResourceManager.GetString("A239", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A240() As String
            Get
                Return ResourceManager.GetString("A240", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A241() As String
            Get
                Return ResourceManager.GetString("A241", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A242() As String
            Get
                Return ResourceManager.GetString("A242", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A244() As String
            Get
                Return ResourceManager.GetString("A244", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A245() As String
            Get
                Return ResourceManager.GetString("A245", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A247() As String
            Get
                Return ResourceManager.GetString("A247", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A248() As String
            Get
                Return ResourceManager.GetString("A248", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A257() As String
            Get
                Return ResourceManager.GetString("A257", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A258() As String
            Get
                Return ResourceManager.GetString("A258", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A277() As String
            Get
                Return ResourceManager.GetString("A277", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A278() As String
            Get
                Return ResourceManager.GetString("A278", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A279() As String
            Get
                Return ResourceManager.GetString("A279", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A282() As String
            Get
                Return ResourceManager.GetString("A282", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A290() As String
            Get
                Return ResourceManager.GetString("A290", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A298() As String
            Get
                Return ResourceManager.GetString("A298", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A301() As String
            Get
                Return ResourceManager.GetString("A301", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A302() As String
            Get
                Return ResourceManager.GetString("A302", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A303() As String
            Get
                Return ResourceManager.GetString("A303", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A304() As String
            Get
                Return ResourceManager.GetString("A304", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A305() As String
            Get
                Return ResourceManager.GetString("A305", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A311() As String
            Get
                Return ResourceManager.GetString("A311", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A312() As String
            Get
                Return ResourceManager.GetString("A312", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A313() As String
            Get
                Return ResourceManager.GetString("A313", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A318() As String
            Get
                Return ResourceManager.GetString("A318", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A32() As String
            Get
                Return ResourceManager.GetString("A32", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A320() As String
            Get
                Return ResourceManager.GetString("A320", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A321() As String
            Get
                Return ResourceManager.GetString("A321", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A33() As String
            Get
                Return ResourceManager.GetString("A33", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A338() As String
            Get
                Return ResourceManager.GetString("A338", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A34() As String
            Get
                Return ResourceManager.GetString("A34", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A346() As String
            Get
                Return ResourceManager.GetString("A346", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A35() As String
            Get
                Return ResourceManager.GetString("A35", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A358() As String
            Get
                Return ResourceManager.GetString("A358", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A359() As String
            Get
                Return ResourceManager.GetString("A359", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A360() As String
            Get
                Return ResourceManager.GetString("A360", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A390() As String
            Get
                Return ResourceManager.GetString("A390", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A391() As String
            Get
                Return ResourceManager.GetString("A391", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A392() As String
            Get
                Return ResourceManager.GetString("A392", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A393() As String
            Get
                Return ResourceManager.GetString("A393", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A403() As String
            Get
                Return ResourceManager.GetString("A403", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A412() As String
            Get
                Return ResourceManager.GetString("A412", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A413() As String
            Get
                Return ResourceManager.GetString("A413", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A414() As String
            Get
                Return ResourceManager.GetString("A414", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A415() As String
            Get
                Return ResourceManager.GetString("A415", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A416() As String
            Get
                Return ResourceManager.GetString("A416", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A417() As String
            Get
                Return ResourceManager.GetString("A417", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A418() As String
            Get
                Return ResourceManager.GetString("A418", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A419() As String
            Get
                Return ResourceManager.GetString("A419", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A420() As String
            Get
                Return ResourceManager.GetString("A420", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A421() As String
            Get
                Return ResourceManager.GetString("A421", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A44() As String
            Get
                Return ResourceManager.GetString("A44", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A45() As String
            Get
                Return ResourceManager.GetString("A45", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A49() As String
            Get
                Return ResourceManager.GetString("A49", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A511() As String
            Get
                Return ResourceManager.GetString("A511", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A62() As String
            Get
                Return ResourceManager.GetString("A62", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A71() As String
            Get
                Return ResourceManager.GetString("A71", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property A73() As String
            Get
                Return ResourceManager.GetString("A73", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
