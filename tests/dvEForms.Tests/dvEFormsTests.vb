' These tests drive the form designer control and its field dialogs on shown forms against the SQL
' Server fixture. Open builds and shows a designer in a given mode, and Handler invokes its
' private event handlers by reflection. The nested Dialogs class answers the modal dialogs those
' handlers open, from a timer that runs on the UI thread. A save is checked by finding the new
' FORMID in EFORM_MASTER and reopening it in EditForm mode, where dtChild holds the stored fields.
' The field dialogs frmItems and frmAttachments are also constructed directly to check what OK
' leaves in their properties.
Imports Designer = dvEForms.dvEForms
Imports System.Reflection
Imports DevExpress.XtraNavBar

<Collection("db")>
Public Class dvEFormsTests
    Public Sub New(fx As SqlServerFixture)
        ' Errors are logged, not shown: every dialog's LoadApplicationIcon trims the working set through kernel32,
        ' which Mono lacks.
        GalbeRio.ModMain.show_error = False
    End Sub

    ''' <summary>While it lives, fills the dialogs that open (by form name) and clicks their button; keeps message texts.</summary>
    Private NotInheritable Class Dialogs
        Implements IDisposable
        ''' <summary>
        ''' One entry per message box seen, in the order they were closed.
        ''' </summary>
        Public ReadOnly Texts As New List(Of String)
        ''' <summary>
        ''' Keyed by form Name; each value is the control to fill, the text for it, and the button
        ''' to click.
        ''' </summary>
        Private ReadOnly answers As Dictionary(Of String, String())
        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread whenever messages are pumped, including
        ''' inside a modal dialog's loop, so Tick runs while ShowDialog holds the test.
        ''' </summary>
        Private ReadOnly t As New Timer With {.Interval = 30}

        Public Sub New(ByVal answers As Dictionary(Of String, String()))
            Me.answers = answers
            AddHandler t.Tick, AddressOf Tick
            ' Started in the constructor, so any dialog opened inside the Using block is handled.
            t.Start()
        End Sub

        Private Sub Tick(sender As Object, e As EventArgs)
            ' At most one form is handled per tick, because each branch ends with Exit For; a
            ' second open form waits for the next tick, 30 ms later.
            For Each f As Form In Application.OpenForms
                If f.GetType().Name = "MessageBoxForm" Then
                    ' The message text comes from the form's private msgbox_text field; setting
                    ' DialogResult then closes the modal box as if OK had been pressed.
                    Texts.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                    f.DialogResult = DialogResult.OK
                    Exit For
                ElseIf answers.ContainsKey(f.Name) AndAlso f.Visible Then
                    Dim a As String() = answers(f.Name)
                    ' The answer is removed on use, so a second form of the same name is left
                    ' alone and blocks until closed by other means.
                    answers.Remove(f.Name)
                    ' The search includes nested containers; (0) throws IndexOutOfRangeException
                    ' when no control has the name.
                    f.Controls.Find(a(0), True)(0).Text = a(1)
                    ' The button found must be a Windows Forms Button, or the cast throws
                    ' InvalidCastException.
                    CType(f.Controls.Find(a(2), True)(0), Button).PerformClick()
                    Exit For
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The timer is stopped so that nothing answers dialogs after the Using block.
            t.Stop()
            t.Dispose()
        End Sub
    End Class

    ' The designer as 014's frmEForms creates it.
    Private Shared Function Open(ByVal mode As Designer.FormOpenMode, Optional ByVal formID As String = "") As Designer
        Dim ctl As New Designer
        ' All settings are made before the control joins a shown form, so its load already sees
        ' the mode, connection, user and form id.
        ctl.ControlUseAt = Designer.UseAt.Administration
        ctl.ConnectionString = SqlServerFixture.ConnectionString
        ctl.UserID = "UR0001"
        ctl.Mode = mode
        ctl.FormID = formID
        Dim host As New Form With {.Size = New Drawing.Size(920, 660)}
        host.Controls.Add(ctl)
        host.Show()
        ' Pending messages are processed so that work queued during load has run before the test
        ' reads the designer.
        Application.DoEvents()
        Return ctl
    End Function

    Private Shared Sub Handler(ByVal ctl As Control, ByVal name As String, ByVal e As EventArgs)
        ' The handler is called with the control as sender, matching the (sender, e) signature of
        ' event handlers.
        GetType(Designer).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {ctl, e})
    End Sub

    <Fact>
    Public Sub SavesAFormWithAFieldAndReadsItBack()
        Dim ctl As Designer = Open(Designer.FormOpenMode.NewForm)
        ctl.Controls.Find("txtFname", True)(0).Text = "Leave request"
        ' The private "Label" navigation item is used as the drag data, as if dragged from the
        ' toolbox bar.
        Dim label As NavBarItem = CType(GetType(Designer).GetProperty("nbiLabel", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ctl), NavBarItem)
        ' frmItems gets the field name "Reason" and its OK; frmVersion gets version "1" and btnOK.
        Using d As New Dialogs(New Dictionary(Of String, String()) From {
                {"frmItems", {"txtFieldName", "Reason", "SimpleButton1"}}, {"frmVersion", {"txtVersionNo", "1", "btnOK"}}})
            ' A field dropped on the form grid, then Save on the last page.
            Handler(ctl, "GridControl2_DragDrop", New DragEventArgs(New DataObject(label), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
            Handler(ctl, "btnFinalSave_Click", EventArgs.Empty)
            ' No message box at all means both the drop and the save went through without an error
            ' or warning.
            Assert.Empty(d.Texts)
        End Using
        Dim id As String = CStr(SqlServerFixture.Scalar("SELECT FORMID FROM EFORM_MASTER WHERE FORMNAME = 'Leave request'"))
        Dim back As Designer = Open(Designer.FormOpenMode.EditForm, id)
        Assert.Equal("Leave request", back.Controls.Find("txtFname", True)(0).Text)
        Assert.Equal({"Reason"}, back.dtChild.Rows.Cast(Of DataRow).Select(Function(r) r("NAME").ToString).ToArray)
        ' A field dropped from the "Label" item is stored with TYPE "TEXTBOX".
        Assert.Equal("TEXTBOX", back.dtChild.Rows(0)("TYPE").ToString)
    End Sub

    ' A dropped field is listed under its section, as the grid's detail rows.
    <Fact>
    Public Sub ListsADroppedFieldUnderItsSection()
        Dim ctl As Designer = Open(Designer.FormOpenMode.NewForm)
        Dim label As NavBarItem = CType(GetType(Designer).GetProperty("nbiLabel", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ctl), NavBarItem)
        Using d As New Dialogs(New Dictionary(Of String, String()) From {{"frmItems", {"txtFieldName", "Reason", "SimpleButton1"}}})
            Handler(ctl, "GridControl2_DragDrop", New DragEventArgs(New DataObject(label), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
        End Using
        Dim grid As Control = ctl.Controls.Find("GridControl2", True)(0)
        ' The rows are read from the grid's inner DataGridView, so the names come from its
        ' displayed colNAME cells.
        Dim rows As DataGridViewRowCollection = grid.Controls.OfType(Of DevExpress.XtraGrid.GridControl).Single.Controls.OfType(Of DataGridView).Single.Rows
        Assert.Equal({"Reason"}, rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("colNAME").FormattedValue.ToString).ToArray)
        ctl.FindForm().Close()
    End Sub

    ' Step 1's Next takes the user to the form's fields page.
    <Fact>
    Public Sub FirstStepsNextOpensTheFieldsPage()
        Dim ctl As Designer = Open(Designer.FormOpenMode.NewForm)
        CType(ctl.Controls.Find("btnNextGeneral", True)(0), Button).PerformClick()
        ' The selected page is identified by its name.
        Assert.Equal("tpFormTemplate", CType(ctl.Controls.Find("tcEForms", True)(0), DevExpress.XtraTab.XtraTabControl).SelectedTabPage.Name)
        ctl.FindForm().Close()
    End Sub

    ' A form whose stored template is null (no Word or Excel document) opens for editing with its fields.
    <Fact>
    Public Sub EditsAFormWithoutATemplate()
        Dim ctl As Designer = Open(Designer.FormOpenMode.NewForm)
        ctl.Controls.Find("txtFname", True)(0).Text = "Expense claim"
        Dim label As NavBarItem = CType(GetType(Designer).GetProperty("nbiLabel", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ctl), NavBarItem)
        Using d As New Dialogs(New Dictionary(Of String, String()) From {
                {"frmItems", {"txtFieldName", "Amount", "SimpleButton1"}}, {"frmVersion", {"txtVersionNo", "1", "btnOK"}}})
            Handler(ctl, "GridControl2_DragDrop", New DragEventArgs(New DataObject(label), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
            Handler(ctl, "btnFinalSave_Click", EventArgs.Empty)
        End Using
        ctl.FindForm().Close()
        Dim id As String = CStr(SqlServerFixture.Scalar("SELECT FORMID FROM EFORM_MASTER WHERE FORMNAME = 'Expense claim'"))
        ' The template column is emptied only after the first designer is closed, so a later save
        ' cannot write it back.
        SqlServerFixture.Scalar("UPDATE EFORM_MASTER SET DOCTEMPLATE = NULL WHERE FORMID = @p0", id)
        Dim back As Designer = Open(Designer.FormOpenMode.EditForm, id)
        Assert.Equal({"Amount"}, back.dtChild.Rows.Cast(Of DataRow).Select(Function(r) r("NAME").ToString).ToArray)
        back.FindForm().Close()
    End Sub

    ' Editing a combo box field and pressing OK keeps its values as they were stored.
    <Fact>
    Public Sub ResavingAComboBoxKeepsItsAmpersands()
        ' ControlProp holds an ampersand already doubled; after OK it must come back exactly as
        ' given, neither collapsed nor doubled again.
        Using f As New Global.dvEForms.frmItems("COMBOBOX", 1, "Label") With {
                .caption = "Dept", .ControlProp = "R&&D,Sales", .defaultValue = "Sales", .selectedSizeIndex = "0", .dtForSameNameCheck = New DataTable}
            f.Show()
            CType(f.Controls.Find("SimpleButton1", True)(0), Button).PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Assert.Equal("R&&D,Sales", f.ControlProp)
        End Using
    End Sub

    ' Editing an attachment field with a size limit and pressing OK keeps its operator.
    <Fact>
    Public Sub ResavingAnAttachmentKeepsItsSizeOperator()
        ' A size limit of "5" with operator "1" is preset as if read from a stored field.
        Using f As New Global.dvEForms.frmAttachments("ATTACHMENT", 1, "Receipt") With {
                .IsAttachment = True, .AttachOpp = "1", .AttachmentSize = "5", .dtForSameNameCheck = New DataTable}
            f.Show()
            CType(f.Controls.Find("SimpleButton1", True)(0), Button).PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Assert.Equal("1", f.AttachOpp)
        End Using
    End Sub

    <Fact>
    Public Sub RefusesAFieldNameTheFormAlreadyHas()
        Dim taken As New DataTable
        taken.Columns.Add("NAME")
        taken.Rows.Add("Reason")
        ' The name check compares against the NAME column of dtForSameNameCheck.
        Dim f As New Global.dvEForms.frmItems("TEXTBOX", 0, "Label") With {.dtForSameNameCheck = taken}
        f.Show()
        ' "REASON" differs from the stored "Reason" only by case, and it is still refused.
        f.Controls.Find("txtFieldName", True)(0).Text = "REASON"
        ' With no answers, Dialogs only closes message boxes and records their texts.
        Using d As New Dialogs(New Dictionary(Of String, String()))
            CType(f.Controls.Find("SimpleButton1", True)(0), Button).PerformClick()
            Application.DoEvents()
            Assert.Equal({"A field with this name already exists."}, d.Texts.ToArray)
        End Using
        ' DialogResult None means the dialog did not accept the name and stays open; the test
        ' closes it itself.
        Assert.Equal(DialogResult.None, f.DialogResult)
        f.Close()
    End Sub
End Class
