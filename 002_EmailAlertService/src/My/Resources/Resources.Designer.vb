Namespace My.Resources

    '''<summary>The strings of My/Resources/Resources.resx.</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("EmailAlertService.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property Alert_Body1() As String
            Get
                Return ResourceManager.GetString("Alert_Body1", Culture)
            End Get
        End Property

        Friend ReadOnly Property Alert_Footer1() As String
            Get
                Return ResourceManager.GetString("Alert_Footer1", Culture)
            End Get
        End Property

        Friend ReadOnly Property Alert_Subject1() As String
            Get
                Return ResourceManager.GetString("Alert_Subject1", Culture)
            End Get
        End Property

        Friend ReadOnly Property AssignedBy() As String
            Get
                Return ResourceManager.GetString("AssignedBy", Culture)
            End Get
        End Property

        Friend ReadOnly Property AssignedTo() As String
            Get
                Return ResourceManager.GetString("AssignedTo", Culture)
            End Get
        End Property

        Friend ReadOnly Property DVOCR_Service() As String
            Get
                Return ResourceManager.GetString("DVOCR_Service", Culture)
            End Get
        End Property

        Friend ReadOnly Property DVSQL_Service() As String
            Get
                Return ResourceManager.GetString("DVSQL_Service", Culture)
            End Get
        End Property

        Friend ReadOnly Property DVServer_service() As String
            Get
                Return ResourceManager.GetString("DVServer_service", Culture)
            End Get
        End Property

        Friend ReadOnly Property DateTime() As String
            Get
                Return ResourceManager.GetString("DateTime", Culture)
            End Get
        End Property

        Friend ReadOnly Property DueDate() As String
            Get
                Return ResourceManager.GetString("DueDate", Culture)
            End Get
        End Property

        Friend ReadOnly Property Email_Hello() As String
            Get
                Return ResourceManager.GetString("Email_Hello", Culture)
            End Get
        End Property

        Friend ReadOnly Property Event1() As String
            Get
                Return ResourceManager.GetString("Event1", Culture)
            End Get
        End Property

        Friend ReadOnly Property Remarks() As String
            Get
                Return ResourceManager.GetString("Remarks", Culture)
            End Get
        End Property

        Friend ReadOnly Property ReminderAlert1() As String
            Get
                Return ResourceManager.GetString("ReminderAlert1", Culture)
            End Get
        End Property

        Friend ReadOnly Property ServiceFail1() As String
            Get
                Return ResourceManager.GetString("ServiceFail1", Culture)
            End Get
        End Property

        Friend ReadOnly Property ServiceFail2() As String
            Get
                Return ResourceManager.GetString("ServiceFail2", Culture)
            End Get
        End Property

        Friend ReadOnly Property ServiceFail_Subject() As String
            Get
                Return ResourceManager.GetString("ServiceFail_Subject", Culture)
            End Get
        End Property

        Friend ReadOnly Property Task() As String
            Get
                Return ResourceManager.GetString("Task", Culture)
            End Get
        End Property

        Friend ReadOnly Property TaskReminder() As String
            Get
                Return ResourceManager.GetString("TaskReminder", Culture)
            End Get
        End Property

        Friend ReadOnly Property Task_EmailFooter() As String
            Get
                Return ResourceManager.GetString("Task_EmailFooter", Culture)
            End Get
        End Property

        Friend ReadOnly Property User() As String
            Get
                Return ResourceManager.GetString("User", Culture)
            End Get
        End Property
    End Module
End Namespace
