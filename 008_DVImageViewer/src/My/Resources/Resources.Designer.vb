Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("DVImageViewer.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>The no-drop mark drawn on the drag cursor.</summary>
        Friend ReadOnly Property Icon1() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Icon1"), Global.System.Drawing.Icon)
            End Get
        End Property

        '''<summary>The move mark drawn on the drag cursor.</summary>
        Friend ReadOnly Property Icon2() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("Icon2"), Global.System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
