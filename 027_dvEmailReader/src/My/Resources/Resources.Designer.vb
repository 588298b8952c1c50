Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("dvEmailReader.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property A1() As String
            Get
                Return ResourceManager.GetString("A1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property A49() As String
            Get
                Return ResourceManager.GetString("A49", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property A99() As String
            Get
                Return ResourceManager.GetString("A99", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EX1() As String
            Get
                Return ResourceManager.GetString("EX1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Err_OpenException() As String
            Get
                Return ResourceManager.GetString("Err_OpenException", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Subject() As String
            Get
                Return ResourceManager.GetString("Subject", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fromEmail() As String
            Get
                Return ResourceManager.GetString("fromEmail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SentOn() As String
            Get
                Return ResourceManager.GetString("SentOn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ToEmail() As String
            Get
                Return ResourceManager.GetString("ToEmail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CCEmail() As String
            Get
                Return ResourceManager.GetString("CCEmail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Attachments() As String
            Get
                Return ResourceManager.GetString("Attachments", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
