' Holds the form's editor, label, button, bar-item and popup-menu fields, each declared
' WithEvents, plus a write-only property that copies a string into strSectionIn.
Partial Public Class frmAddFileFolder
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' WithEvents lets handlers bind to these fields through Handles clauses, and assigning a new
    ''' control to a field moves those handlers from the old control to the new one.
    ''' </summary>
    Public WithEvents tbtnSlovak_Stan As DevExpress.XtraBars.BarButtonItem
    Public WithEvents tbtnSlovenian As DevExpress.XtraBars.BarButtonItem
    Public WithEvents tbtnSwedish As DevExpress.XtraBars.BarButtonItem
    Public WithEvents tbtnTagalog As DevExpress.XtraBars.BarButtonItem
    Public WithEvents tbtnThai As DevExpress.XtraBars.BarButtonItem
    Public WithEvents tbtnUkrainian As DevExpress.XtraBars.BarButtonItem

    Private Sub btnAdd_Click1(sender As Object, e As EventArgs)

    End Sub

    Public WithEvents btnRemove As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnAdd As DevExpress.XtraEditors.SimpleButton
    Public WithEvents PopupRename As DevExpress.XtraBars.PopupMenu
    Public WithEvents popRename As DevExpress.XtraBars.BarButtonItem
    Public WithEvents popRemove As DevExpress.XtraBars.BarButtonItem
    Public WithEvents cmdPath As DevExpress.XtraEditors.ButtonEdit
    Public WithEvents lblPath As DevExpress.XtraEditors.LabelControl
    Public WithEvents PopupOCRLang As DevExpress.XtraBars.PopupMenu
    Public WithEvents tbtnOCR As DevExpress.XtraBars.BarButtonItem
    Public WithEvents txtfilename As DevExpress.XtraEditors.TextEdit
    Public WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Public WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl

    Public WithEvents btnsavelocal As DevExpress.XtraEditors.SimpleButton

    ''' <summary>
    ''' Callers can only assign the section, never read it back here; whatever uses it must read
    ''' strSectionIn directly.
    ''' </summary>
    Public WriteOnly Property setSection() As String
        Set(ByVal Value As String)
            strSectionIn = Value
        End Set
    End Property

End Class
