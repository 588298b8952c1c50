Imports DevExpress.Utils
Imports DevExpress.XtraEditors


Partial Public Class frmAddProperties
    Inherits DevExpress.XtraEditors.XtraForm
    Dim dbType As String = ""
    Dim strmasktype_org As String = ""
    Dim serverName_1 As String = ""
    Dim uName As String = ""
    Dim uPass As String = ""

    Public dsnName As String = ""

    Public strPropFinal As String = ""
    ''' <summary>
    ''' Both objects are created with the form, so they are not Nothing when the form is
    ''' constructed.
    ''' </summary>
    Dim dtDSN As New DataTable
    Dim dsprop As New Data.DataSet
    Dim blnsetrelation As Boolean = False

    ''' <summary>
    ''' Leaves intSaveMode at 0 and strPropID at Nothing, unlike the other constructor, which
    ''' defaults strPropID to "PR0000".
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The parameters share the field names, so Me. is what stores them in the fields; without it
    ''' each line would assign a parameter to itself. Both are set before InitializeComponent runs.
    ''' strPropID is "PR0000" when the caller omits it.
    ''' </summary>
    Public Sub New(intSaveMode As Short, Optional strPropID As String = "PR0000")
        Me.intSaveMode = intSaveMode
        Me.strPropID = strPropID
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        ' components stays Nothing when the form tracks no designer components. Managed objects
        ' are released only on the Dispose() path, not from the finalizer.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Called whatever the value of disposing, so the base form's cleanup runs on both paths.
        MyBase.Dispose(disposing)
    End Sub
End Class
