Imports System.Drawing.Imaging
Imports DBOperation
Imports GalbeRio
Imports System.Data.SqlClient

''' <summary>
''' Module fields are shared by the whole process, and nothing here synchronizes access to them.
''' </summary>
Module MainModule

    Public EmailCapLocation As String = String.Empty
    Public ServicesStop As Boolean = False
End Module
''' <summary>
''' Holds one rule's header values; Dispose only clears properties, as the class holds no unmanaged
''' resources.
''' </summary>
Public Class EmailCaptureRuleFilling
    Implements IDisposable
    Public Property RuleFillingId As Integer
    Public Property RuleName As String
    Public Property RuleDescription As String
    Public Property RulePriority As Integer
    Public Property RuleStatus As Boolean
    Public Property RuleLastFetchon As Date?

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Me.RuleFillingId = 0
                Me.RuleName = Nothing
                Me.RuleDescription = Nothing
                Me.RulePriority = 0
                ' Nothing assigned to a Boolean gives False, and assigned to a Date? leaves it
                ' without a value.
                Me.RuleStatus = Nothing
                Me.RuleLastFetchon = Nothing
            End If

        End If
        ' Set outside the disposing check, so any later Dispose call skips the clearing.
        Me.disposedValue = True
    End Sub


    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
Public Class EmailCaptureRules
    Implements IDisposable
    ''' <summary>
    ''' Kept as String, while EmailCaptureRuleFilling.RuleFillingId is Integer; compare the two only
    ''' after converting one side.
    ''' </summary>
    Public Property RuleFillingID As String
    Public Property CaptureAllEmail As Boolean
    Public Property MatchAAllCondtion As Boolean
    Public Property RulesDetail As List(Of EmailRulesDetail)
    Public Property RuleStatus As Boolean
    Public Property RuleLastFetchon As Date?

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Me.CaptureAllEmail = Nothing
                Me.MatchAAllCondtion = Nothing
                ' Relies on RulesDetail not being Nothing, as New ensures; assigning Nothing to it
                ' makes Dispose throw.
                If RulesDetail.Count > 0 Then
                    For i As Integer = 0 To Me.RulesDetail.Count - 1
                        ' The rule disposes its details, so a detail also held by another rule is
                        ' cleared here too.
                        Me.RulesDetail(i).Dispose()
                    Next
                End If

                Me.RuleLastFetchon = Nothing
            End If

        End If
        Me.disposedValue = True
    End Sub


    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Starts with an empty list so details can be added at once and Dispose can count them.
    ''' </summary>
    Public Sub New()
        Me.RulesDetail = New List(Of EmailRulesDetail)
    End Sub
End Class

Public Class EmailRulesDetail
    Implements IDisposable
    Public Property Field As String
    Public Property Condition As String
    Public Property FieldValue As String


#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Me.Field = Nothing
                Me.Condition = Nothing
                Me.FieldValue = Nothing
            End If

        End If
        Me.disposedValue = True
    End Sub


    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
Public Class EmailFilling
    Implements IDisposable
    Public Property AttachmentSaveLocation As String
    Public Property EmailBodySaveLocation As String
    Public Property AttachmentType As String
    Public Property AttachmentCondition As String
    Public Property AttachmentValue As String
    Public Property AttachmentFileName As String
    Public Property EmailFileName As String
    ''' <summary>
    ''' Defaults to False, so the body is saved without embedded attachment data unless a rule sets
    ''' it.
    ''' </summary>
    Public Property EmbeddedEmailWithAttachment As Boolean = False '-- If The attachment data to be embedded within the body and saved. (Default to NO)
    Public Property AttachmentProfileId As String
    Public Property EmailProfileId As String
    Public Property EmailFillingID As String


#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Me.AttachmentSaveLocation = Nothing
                Me.EmailBodySaveLocation = Nothing
                Me.AttachmentType = Nothing
                Me.AttachmentCondition = Nothing
                Me.AttachmentValue = Nothing
                Me.AttachmentFileName = Nothing
                Me.EmailFileName = Nothing
                Me.EmbeddedEmailWithAttachment = Nothing
                Me.AttachmentProfileId = Nothing
                Me.EmailProfileId = Nothing
            End If

        End If
        Me.disposedValue = True
    End Sub


    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
