' Dialog for editing an email body as rich text: it loads the HTML passed in EmailBody, offers a
' popup menu of placeholders built from the profile's properties plus two fixed entries, and
' inserts the chosen one at the caret. On OK it exports the document back into EmailBody as HTML
' and closes with DialogResult.OK. The caller therefore sets EmailBody and profileid before
' showing the form and reads EmailBody afterwards.
Imports System.IO
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraRichEdit.Design
Imports DevExpress.XtraRichEdit.UI
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraRichEdit.Export.Html
Imports DevExpress.XtraRichEdit.Export
Partial Public Class frmEmailBodyTemplate
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Used in both directions: read at load as the initial HTML, and overwritten only when OK
    ''' succeeds.
    ''' </summary>
    Public EmailBody As String
    Public dtFields As New DataTable
    ''' <summary>
    ''' Chooses which profile's properties appear as placeholders; single quotes in it are doubled
    ''' before it is spliced into the query.
    ''' </summary>
    Public profileid As String

    Friend WithEvents ShowFontFormItem1 As ShowFontFormItem
    Friend WithEvents DecreaseIndentItem1 As DecreaseIndentItem
    Friend WithEvents IncreaseIndentItem1 As IncreaseIndentItem
    Friend WithEvents ToggleParagraphAlignmentJustifyItem1 As ToggleParagraphAlignmentJustifyItem
    Friend WithEvents ToggleShowWhitespaceItem1 As ToggleShowWhitespaceItem
    Friend WithEvents ChangeParagraphLineSpacingItem1 As ChangeParagraphLineSpacingItem
    Friend WithEvents SetSingleParagraphSpacingItem1 As SetSingleParagraphSpacingItem
    Friend WithEvents SetSesquialteralParagraphSpacingItem1 As SetSesquialteralParagraphSpacingItem
    Friend WithEvents SetDoubleParagraphSpacingItem1 As SetDoubleParagraphSpacingItem
    Friend WithEvents ShowLineSpacingFormItem1 As ShowLineSpacingFormItem
    Friend WithEvents AddSpacingBeforeParagraphItem1 As AddSpacingBeforeParagraphItem
    Friend WithEvents RemoveSpacingBeforeParagraphItem1 As RemoveSpacingBeforeParagraphItem
    Friend WithEvents AddSpacingAfterParagraphItem1 As AddSpacingAfterParagraphItem
    Friend WithEvents RemoveSpacingAfterParagraphItem1 As RemoveSpacingAfterParagraphItem
    Friend WithEvents ChangeParagraphBackColorItem1 As ChangeParagraphBackColorItem
    Friend WithEvents ShowParagraphFormItem1 As ShowParagraphFormItem
    Friend WithEvents ChangeStyleItem1 As ChangeStyleItem
    Friend WithEvents RepositoryItemRichEditStyleEdit1 As RepositoryItemRichEditStyleEdit
    Friend WithEvents ShowEditStyleFormItem1 As ShowEditStyleFormItem
    Friend WithEvents FindItem1 As FindItem
    Friend WithEvents ReplaceItem1 As ReplaceItem
    Friend WithEvents PopupMenu2 As PopupMenu
    Friend WithEvents PopupMenu1 As PopupMenu
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents RichEditBarController1 As RichEditBarController
    Friend WithEvents btnToField As DropDownButton
    Friend WithEvents lblInformation As LabelControl

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub FrmEmailBodyTemplate_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        MainModule.LoadApplicationIcon(Me)
        rcMessage.HtmlText = EmailBody


        Dim dtProperties As DataTable
        dtProperties = objDB.cmdDataTable("SELECT P.PROPERTYNAME" & _
                    " FROM PROPERTIES AS P, PROFILEPROPERTIES AS PP" & _
                    " WHERE P.PROPERTYID=PP.PROPERTYID AND PP.PROFILEID='" & Replace(profileid, "'", "''") & "'" & _
                    " ORDER BY PP.SEQUENCE ASC")
        ' Cleared first so each load rebuilds the menu rather than adding to items already there.
        PopupMenu2.ItemLinks.Clear()
        Dim barItem As BarButtonItem
        ' One item per property, in the profile's SEQUENCE order; Caption and Tag both hold the
        ' property name, and the Tag is what gets inserted.
        For i = 0 To dtProperties.Rows.Count - 1
            barItem = New BarButtonItem()
            barItem.Caption = dtProperties.Rows(i)("PROPERTYNAME").ToString
            barItem.Tag = dtProperties.Rows(i)("PROPERTYNAME").ToString
            PopupMenu2.AddItem(barItem)
            AddHandler barItem.ItemClick, AddressOf baritemClicked
        Next

        ' Fixed entry added after the properties for every profile, even when the query returns no
        ' rows.
        barItem = New BarButtonItem()
        barItem.Caption = "File Folder Name"
        barItem.Tag = "File Folder Name"
        PopupMenu2.AddItem(barItem)
        AddHandler barItem.ItemClick, AddressOf baritemClicked

        'capture repeat text
        barItem = New BarButtonItem()
        barItem.Caption = "Repeat Text"
        barItem.Tag = "RepeatText"
        PopupMenu2.AddItem(barItem)
        AddHandler barItem.ItemClick, AddressOf baritemClicked
    End Sub

    Private Sub Btnmsg_Click(sender As System.Object, e As System.EventArgs)
    End Sub

    Private Sub baritemClicked(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        Dim pos As DocumentPosition = rcMessage.Document.CaretPosition
        ' Tag is an Object compared with a string; the RepeatText entry gets an HTML block, every
        ' other entry a placeholder.
        If CType(e.Item, DevExpress.XtraBars.BarButtonItem).Tag = "RepeatText" Then
            ' Inserted as HTML so the BR elements become real line breaks, leaving an empty line
            ' between the opening and closing markers for the text to repeat.
            rcMessage.Document.InsertHtmlText(pos, "<BR/>< RepeatText ><BR/><BR/>< /RepeatText ><BR/>")
        Else
            ' Inserted as plain text so the angle brackets stay literal; for example, a property
            ' named Invoice becomes <<Invoice>>.
            rcMessage.Document.InsertText(pos, "<<" & CType(e.Item, DevExpress.XtraBars.BarButtonItem).Tag & ">>")
        End If
    End Sub

    Private Sub BtnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click

    End Sub

    Private Sub BtnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Try
            Dim options As New HtmlDocumentExporterOptions()
            ' Exports only the body content with inline CSS and embedded images, so the HTML
            ' stands alone as an email body without separate stylesheets or image files.
            options.ExportRootTag = ExportRootTag.Body
            options.UriExportType = UriExportType.Relative
            options.EmbedImages = True
            options.CssPropertiesExportType = CssPropertiesExportType.Inline

            Dim exporter As New HtmlExporter(rcMessage.Model, options)
            EmailBody = exporter.Export()
            ' Reached only when the export succeeds; on an exception nothing is set, the form
            ' stays open and EmailBody keeps its previous value.
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub HlRepeatTag_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim pos As DocumentPosition = rcMessage.Document.CaretPosition
        ' Inserts the same repeat block as the Repeat Text menu entry, at the caret.
        rcMessage.Document.InsertHtmlText(pos, "<BR/>< RepeatText ><BR/><BR/>< /RepeatText ><BR/>")
    End Sub
End Class
