' Holds one report-profile entry as plain string properties implementing IReport_Profile: report,
' profile and property identifiers, a property value, condition, criteria, data type and a
' WITHABOVE setting. Each of the nine properties simply stores and returns its backing field with
' no validation or conversion, so callers must supply values already in the form they need. Option
' Strict Off allows implicit conversions in this file.
Option Strict Off
Option Explicit On
Imports CustomEditor.utility
Imports System.Data.SqlClient
Imports Resources = CustomEditor.MY_Resources
Imports dvt = GalbeRio.ModMain
Imports GalbeRio

Public Class Report_Profile
    Implements IDisposable, IReport_Profile

    ''' <summary>
    ''' Fields hold strings exactly as assigned and stay Nothing until set.
    ''' </summary>
    Private _CONDITION As String
    Private _CRITERIA As String
    Private _PROFILEID As String
    Private _PROPERTYID As String
    Private _PROPERTYVALUE As String
    Private _REPORTID As String
    Private _REPPROFID As String
    Private _WITHABOVE As String
    Private _DATATYPE As String

#Region "Class Properties"
    Public Property CONDITION() As String Implements IReport_Profile.CONDITION
        Get
            Return _CONDITION
        End Get
        Set(ByVal Value As String)
            _CONDITION = Value
        End Set
    End Property

    Public Property CRITERIA() As String Implements IReport_Profile.CRITERIA
        Get
            Return _CRITERIA
        End Get
        Set(ByVal Value As String)
            _CRITERIA = Value
        End Set
    End Property

    Public Property PROFILEID() As String Implements IReport_Profile.PROFILEID
        Get
            Return _PROFILEID
        End Get
        Set(ByVal Value As String)
            _PROFILEID = Value
        End Set
    End Property

    Public Property PROPERTYID() As String Implements IReport_Profile.PROPERTYID
        Get
            Return _PROPERTYID
        End Get
        Set(ByVal Value As String)
            _PROPERTYID = Value
        End Set
    End Property

    Public Property PROPERTYVALUE() As String Implements IReport_Profile.PROPERTYVALUE
        Get
            Return _PROPERTYVALUE
        End Get
        Set(ByVal Value As String)
            _PROPERTYVALUE = Value
        End Set
    End Property

    Public Property REPORTID() As String Implements IReport_Profile.REPORTID
        Get
            Return _REPORTID
        End Get
        Set(ByVal Value As String)
            _REPORTID = Value
        End Set
    End Property

    Public Property REPPROFID() As String Implements IReport_Profile.REPPROFID
        Get
            Return _REPPROFID
        End Get
        Set(ByVal Value As String)
            _REPPROFID = Value
        End Set
    End Property

    Public Property WITHABOVE() As String Implements IReport_Profile.WITHABOVE
        Get
            Return _WITHABOVE
        End Get
        Set(ByVal Value As String)
            _WITHABOVE = Value
        End Set
    End Property

    Public Property DATATYPE() As String Implements IReport_Profile.DATATYPE
        Get
            Return _DATATYPE
        End Get
        Set(ByVal Value As String)
            _DATATYPE = Value
        End Set
    End Property

#End Region

#Region " IDisposable Support "
    ''' <summary>
    ''' Set by the first Dispose call and never reset.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The If body is empty, so the class releases nothing on disposal and every call only
        ' records that Dispose ran.
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Calls the overridable Dispose with disposing True, so a subclass can release its own
        ' resources there. GC.SuppressFinalize then tells the runtime not to run a finalizer for
        ' this object.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
