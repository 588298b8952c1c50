Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>The texts of the backup alert mails (My/Resources/Resources.resx).</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("SBScheduleBackup.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property BackType() As String
            Get
                Return ResourceManager.GetString("BackType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CorruptBackUpMessage() As String
            Get
                Return ResourceManager.GetString("CorruptBackUpMessage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DateTime() As String
            Get
                Return ResourceManager.GetString("DateTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EmailFooter() As String
            Get
                Return ResourceManager.GetString("EmailFooter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EmailSubjectCorrupt() As String
            Get
                Return ResourceManager.GetString("EmailSubjectCorrupt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EmailSubjectFail() As String
            Get
                Return ResourceManager.GetString("EmailSubjectFail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EmailSubjectSuccess() As String
            Get
                Return ResourceManager.GetString("EmailSubjectSuccess", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrMessage1() As String
            Get
                Return ResourceManager.GetString("ErrMessage1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msgFail() As String
            Get
                Return ResourceManager.GetString("msgFail", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msgSuccess() As String
            Get
                Return ResourceManager.GetString("msgSuccess", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msgSuccess1() As String
            Get
                Return ResourceManager.GetString("msgSuccess1", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
