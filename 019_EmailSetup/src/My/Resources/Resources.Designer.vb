Namespace My.Resources

    '''<summary>The strings of My/Resources/Resources.resx.</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("EmailSetup.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ButtonCaptionApply() As String
            Get
                Return ResourceManager.GetString("ButtonCaptionApply", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCaptionEdit() As String
            Get
                Return ResourceManager.GetString("ButtonCaptionEdit", Culture)
            End Get
        End Property

        Friend ReadOnly Property Mailservertype_Classic() As String
            Get
                Return ResourceManager.GetString("Mailservertype_Classic", Culture)
            End Get
        End Property

        Friend ReadOnly Property MailServertype_Oauth2() As String
            Get
                Return ResourceManager.GetString("MailServertype_Oauth2", Culture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_Email_Subject() As String
            Get
                Return ResourceManager.GetString("frmServer_Email_Subject", Culture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_Email_body() As String
            Get
                Return ResourceManager.GetString("frmServer_Email_body", Culture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_txtSender_Text() As String
            Get
                Return ResourceManager.GetString("frmServer_txtSender_Text", Culture)
            End Get
        End Property

        Friend ReadOnly Property frmServer_txtTO_Text() As String
            Get
                Return ResourceManager.GetString("frmServer_txtTO_Text", Culture)
            End Get
        End Property
    End Module
End Namespace
