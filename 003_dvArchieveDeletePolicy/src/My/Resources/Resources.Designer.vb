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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("dvArchieveDeletePolicy.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property CreateArc() As String
            Get
                Return ResourceManager.GetString("CreateArc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EditArc() As String
            Get
                Return ResourceManager.GetString("EditArc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GridCap_Duration() As String
            Get
                Return ResourceManager.GetString("GridCap_Duration", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GridCap_Modified() As String
            Get
                Return ResourceManager.GetString("GridCap_Modified", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GridCap_PolicyName() As String
            Get
                Return ResourceManager.GetString("GridCap_PolicyName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GridCap_PolicyType() As String
            Get
                Return ResourceManager.GetString("GridCap_PolicyType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GridCap_Profiles() As String
            Get
                Return ResourceManager.GetString("GridCap_Profiles", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lb1() As String
            Get
                Return ResourceManager.GetString("lb1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lb2() As String
            Get
                Return ResourceManager.GetString("lb2", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
