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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("valvoTix.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property PreviewText() As String
            Get
                Return ResourceManager.GetString("PreviewText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PreviewTextPDF() As String
            Get
                Return ResourceManager.GetString("PreviewTextPDF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PDFViewerPage() As String
            Get
                Return ResourceManager.GetString("PDFViewerPage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PropertiesTitle() As String
            Get
                Return ResourceManager.GetString("PropertiesTitle", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
