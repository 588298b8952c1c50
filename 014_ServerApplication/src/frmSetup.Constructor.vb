Imports System.ServiceProcess
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports DevExpress.XtraEditors.Controls

Partial Public Class frmSetup
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Each flag starts False on every new form and is public, so any code holding the form can
    ''' change it; nothing shown here resets them between uses.
    ''' </summary>
    Public blnFileStreamExist As Boolean = False
    Public blnNotEmptyDb As Boolean = False
    Public blnVerify As Boolean = False

    ''' <summary>
    ''' InitializeComponent must stay first: until it runs, every WithEvents control field is
    ''' Nothing, and touching one throws NullReferenceException.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Field initializers run before the constructor body, so this is already False when New
    ''' executes, even though it is declared after it.
    ''' </summary>
    Public blnUserInfo As Boolean = False
End Class
