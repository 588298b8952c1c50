' Manages inbound allow rules in the Windows Firewall through its COM objects, keyed by a rule
' name together with an application path. isAppFound scans the policy's rules for that pair, and
' AddFirewall and RemoveFirewall consult it first. A rule is therefore added only when no match
' exists, and removal runs only when one does. Each method creates its own policy object, and
' caught exceptions are logged and optionally shown.
Imports System.Security
Imports NetFwTypeLib
Imports System.Windows.Forms
Imports GalbeRio

Namespace MyFirewall
Public Class clsFirewall

    ''' <summary>
    ''' Deletes a rule whose name and application path both equal the arguments; rules with the same
    ''' name but another path stay in place.
    ''' </summary>
    Protected Friend Sub RemoveFirewall(ByVal appName As String, ByVal appPath As String)
        Try
            Dim fw As INetFwRule

            If (isAppFound(appName, appPath)) Then
                fw = TryCast(Activator.CreateInstance(Type.GetTypeFromProgID("HnetCfg.FWRule")), INetFwRule)
                fw.Name = (appName)
                fw.ApplicationName = (appPath)
                fw.Action = NET_FW_ACTION_.NET_FW_ACTION_ALLOW
                fw.Direction = NET_FW_RULE_DIRECTION_.NET_FW_RULE_DIR_IN
                fw.Enabled = True
                fw.InterfaceTypes = "All"
                Dim fwPolicy2 As INetFwPolicy2 = TryCast(Activator.CreateInstance(Type.GetTypeFromProgID("HnetCfg.FwPolicy2")), INetFwPolicy2)
                ' Remove takes only the rule name, so the rule matching both name and path is given
                ' a unique name first and removed by that name.
                Dim theRule As INetFwRule
                For Each theRule In fwPolicy2.Rules
                    If theRule.Name = fw.Name And theRule.ApplicationName = fw.ApplicationName Then
                        theRule.Name = Guid.NewGuid().ToString()
                        fwPolicy2.Rules.Remove(theRule.Name)
                        ' Stops after one removal, so a second rule with the same name and path
                        ' needs another call, and enumeration does not continue over the changed
                        ' collection.
                        Exit For
                    End If
                Next theRule
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then
                MessageBox.Show(ex.Message)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Adds an enabled inbound allow rule for appPath on every interface type under the name
    ''' appName. The add is skipped when the same name and path pair is already present, so repeated
    ''' calls do not create duplicates.
    ''' </summary>
    Protected Friend Sub AddFirewall(ByVal appName As String, ByVal appPath As String)
        Try
            Dim fw As INetFwRule
            If (isAppFound(appName, appPath) = False) Then
                fw = TryCast(Activator.CreateInstance(Type.GetTypeFromProgID("HnetCfg.FWRule")), INetFwRule)
                fw.Name = (appName)
                fw.ApplicationName = (appPath)
                fw.Action = NET_FW_ACTION_.NET_FW_ACTION_ALLOW
                fw.Direction = NET_FW_RULE_DIRECTION_.NET_FW_RULE_DIR_IN
                fw.Enabled = True
                fw.InterfaceTypes = "All"
                Dim fwPolicy2 As INetFwPolicy2 = TryCast(Activator.CreateInstance(Type.GetTypeFromProgID("HnetCfg.FwPolicy2")), INetFwPolicy2)
                fwPolicy2.Rules.Add(fw)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then
                MessageBox.Show(ex.Message)
            End If
        End Try

    End Sub 'AddFirewall

    ''' <summary>
    ''' Returns True as soon as one rule matches both name and path; a rule with the right name but
    ''' another path counts as not found. If the policy cannot be created or read, the exception is
    ''' logged and False is returned.
    ''' </summary>
    Protected Friend Function isAppFound(ByVal appName As String, ByVal appPath As String) As Boolean
        Dim bFound As Boolean = False
        Try
            Dim policy2 As INetFwPolicy2
            policy2 = TryCast(Activator.CreateInstance(Type.GetTypeFromProgID("HnetCfg.FwPolicy2")), INetFwPolicy2)
            Dim theRule As INetFwRule
            For Each theRule In policy2.Rules
                If theRule.Name = appName And theRule.ApplicationName = appPath Then
                    bFound = True
                    Exit For
                End If
            Next theRule
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then
                MessageBox.Show(ex.Message)
            End If
        End Try
        Return bFound
    End Function
End Class
End Namespace
