' Builds the small file icons shown in the layoutIcon card view and handles the e-mail fields of
' the control. GetDefaultIcon picks a base image, either a custom one read from the ICONMASTER
' table or a standard one chosen by file extension, and then passes it to CustomizeImage and
' GetLinkImage, which draw 16x16 overlays onto it according to flgMode. The drag-and-drop and
' double-click handlers take the item selected in lbProperties, wrap it as <<item>>, and insert it
' into the sender, recipient and subject boxes. For double-click and the Insert button, the target
' is the control last stored in previousFocus by the click handlers. The change handlers raise
' setSchedule and checkPassword only when Mode is EDIT and blnLoad is False, and each event
' handler logs its exceptions to the client or server location chosen by _controlUseAt.
Imports System.Drawing.Imaging
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Drawing
Imports GalbeRio

Partial Public Class obveFen
    Inherits System.Windows.Forms.UserControl

#Region "Variable declaration"

#End Region

#Region "Icon Function"

    ''' <summary>
    ''' Returns the icon for one file entry. An extension that starts with AUM names a stored custom
    ''' icon whose numeric ID follows the prefix, so "AUM42" reads ICONID 42 from ICONMASTER. Any
    ''' other extension is upper-cased and looked up through GalbeRio.ModMain.GetDefaultIcon.
    ''' Exceptions are swallowed, so the caller gets whatever image had been assigned so far, or
    ''' Nothing.
    ''' </summary>
    Private Function GetDefaultIcon(ByVal extension As String, ByVal flgMode As Short,
    Optional ByVal UseSmallIcon As Boolean = True) As Image
        Try

            If extension.StartsWith("AUM") Then
                ' Long.Parse on the text after the three-letter prefix makes a non-numeric ID
                ' throw before the query runs, and that exception ends in the empty Catch. The
                ' scalar result is used directly as the raw image bytes.
                Dim CustomIcon() As Byte = objDB.cmdExecuteScalar("SELECT ICON FROM ICONMASTER WHERE ICONID=" & Long.Parse(extension.Substring(3)).ToString, False)
                ' The bitmap is decoded from a MemoryStream over those bytes. The stream is not
                ' disposed, which matters because GDI+ bitmaps read from a stream need that stream
                ' for as long as the bitmap lives.
                GetDefaultIcon = CType(Bitmap.FromStream(New System.IO.MemoryStream(CustomIcon)), Bitmap)
            Else
                'default icon
                extension = extension.ToUpper(Cl_En) 'make all file in capital
                GetDefaultIcon = GalbeRio.ModMain.GetDefaultIcon(extension)
            End If
            'customize icon for hyper link
            If flgMode = 3 Or flgMode = 9 Then
                GetDefaultIcon = GetLinkImage(GetDefaultIcon)
            Else
                ' Exit Try skips the overlay step, so modes 0 and 6 return the base image
                ' unchanged, and modes 3 and 9 get only the link overlay. Worked case: flgMode 5
                ' reaches CustomizeImage, which draws imgChkOut image 1 and then, because 5 is
                ' also a link mode, adds the link overlay on top.
                If flgMode = 0 Or flgMode = 6 Then Exit Try
                GetDefaultIcon = CustomizeImage(GetDefaultIcon, flgMode)
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Puts the checked-out marker on the file icon. Modes 1, 4, 7 and 10 use imgChkOut image 0, and
    ''' modes 2, 5, 8 and 11 use image 1.
    ''' </summary>
    Private Function CustomizeImage(ByVal ExistingIcon As Image, ByVal flgMode As Short) As Image
        Dim OrgIcon1, NewIcon As Bitmap
        If flgMode = 1 Or flgMode = 4 Or flgMode = 7 Or flgMode = 10 Then
            OrgIcon1 = New Bitmap(imgChkOut.Images(0))
        ElseIf flgMode = 2 Or flgMode = 5 Or flgMode = 8 Or flgMode = 11 Then
            OrgIcon1 = New Bitmap(imgChkOut.Images(1))
        End If

        Try

            Dim GraphicsFromIcon = System.Drawing.Graphics.FromImage(OrgIcon1)
            GraphicsFromIcon.Dispose()

            ' GetHicon allocates an unmanaged icon handle. Icon.FromHandle wraps the handle
            ' without taking ownership, so disposing ico1 does not free it, and DestroyIcon below
            ' has to release it.
            Dim hIcon As IntPtr = OrgIcon1.GetHicon()
            Dim ico1 As Icon = Icon.FromHandle(hIcon)

            Dim colorIcon1 = Image.GetPixelFormatSize(PixelFormat.Format32bppArgb)

            ' The marker is drawn onto the bitmap that was passed in, not onto a copy. The
            ' caller's image object therefore carries the overlay itself and is also the one
            ' returned.
            NewIcon = CType(ExistingIcon, Bitmap)
            Dim graphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(NewIcon)
            ' DrawIconUnstretched keeps the marker at its own size, clipped to the 16x16 area in
            ' the top-left corner. A larger base image therefore gets the marker in its corner
            ' instead of having it stretched across the whole picture.
            graphics.DrawIconUnstretched(ico1, New Rectangle(0, 0, 16, 16))
            graphics.Dispose()
            ico1.Dispose()
            ' The handle is released only on NT-family platforms, where user32 DestroyIcon is
            ' available.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then DestroyIcon(hIcon)
            CustomizeImage = NewIcon
            ' Modes 4, 5, 10 and 11 combine both overlays: the checked-out marker is drawn first,
            ' and then GetLinkImage draws the link icon over it.
            If flgMode = 4 Or flgMode = 5 Or flgMode = 10 Or flgMode = 11 Then
                CustomizeImage = GetLinkImage(CustomizeImage)
            End If
        Catch ex As Exception
            ' The error is written with WriteLog and shown in a message box only when show_error
            ' is set. The function returns Nothing if the failure happened before the result was
            ' assigned.
            Call WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Win32 import that frees the icon handle created by Bitmap.GetHicon in CustomizeImage.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Draws the embedded link.ico resource onto ExistingIcon and returns that same bitmap. The
    ''' resource name is resolved relative to the namespace of Me.GetType, so the .ico must be
    ''' embedded under that namespace. If the resource is missing or the image is not a Bitmap, the
    ''' exception is caught and the function returns Nothing.
    ''' </summary>
    Private Function GetLinkImage(ByVal ExistingIcon As Image) As Image
        Dim Link As String = "link.ico"

        Try
            Dim ProjectName As String = Assembly.GetExecutingAssembly.GetName.Name.ToString
            Dim LinkStream As System.IO.Stream = Assembly.GetExecutingAssembly.GetManifestResourceStream(Me.GetType, Link)
            Dim ico1 As New Icon(LinkStream)
            ' The Icon constructor has already read the stream, so the stream can be disposed
            ' before drawing.
            LinkStream.Dispose()
            Dim colorIcon1 = Image.GetPixelFormatSize(PixelFormat.Format32bppArgb)
            Dim NewIcon As Bitmap = CType(ExistingIcon, Bitmap)
            Dim graphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(NewIcon)
            graphics.DrawIconUnstretched(ico1, New Rectangle(0, 0, 16, 16))
            graphics.Dispose()
            ico1.Dispose()
            GetLinkImage = NewIcon
        Catch ex As Exception
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Function

#End Region

#Region "Layout Icon Event"

    ''' <summary>
    ''' Outlines each selected card field in blue. The rectangle is enlarged by one pixel on every
    ''' side, so the line lies just outside the field. For example, bounds at (10, 20) sized 50x16
    ''' give a frame at (9, 19) sized 52x18.
    ''' </summary>
    Private Sub layoutIcon_CustomDrawCardFieldValue(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles layoutIcon.CustomDrawCardFieldValue
        Try
            If (layoutIcon.IsRowSelected(e.RowHandle)) Then

                e.Graphics.DrawRectangle(Pens.Blue, New Rectangle(e.Bounds.X - 1, e.Bounds.Y - 1, e.Bounds.Width + 2, e.Bounds.Height + 2))
            End If
        Catch ex As Exception
            ' The same error pattern repeats in every handler below. The exception is logged to
            ' the client or server log depending on _controlUseAt, and any other value of
            ' _controlUseAt leaves it unlogged.
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

#End Region

#Region "textbox Drag And Drop Event"

    ''' <summary>
    ''' Every drag over the box is accepted as a move without checking the dragged data. This works
    ''' because the DragDrop handler reads the value from the selection in lbProperties, not from
    ''' e.Data.
    ''' </summary>
    Private Sub txtFromName_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtFromName.DragEnter
        Try
            e.Effect = DragDropEffects.Move
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The placeholder is written when the drag is dropped on the box. The text always replaces
    ''' what was there.
    ''' </summary>
    Private Sub txtFromName_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtFromName.DragDrop
        Try
            ' If nothing is selected in lbProperties, SelectedIndex is -1 and Items(-1) throws, so
            ' the drop only produces a log entry.
            txtFromName.Text = "<<" & lbProperties.Items(lbProperties.SelectedIndex).ToString & ">>"
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same acceptance rule as txtFromName_DragEnter.
    ''' </summary>
    Private Sub txtFromEmail_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtFromEmail.DragEnter
        Try
            e.Effect = DragDropEffects.Move
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' As with the sender-name box, a drop replaces the whole address with the selected
    ''' placeholder.
    ''' </summary>
    Private Sub txtFromEmail_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtFromEmail.DragDrop
        Try
            txtFromEmail.Text = "<<" & lbProperties.Items(lbProperties.SelectedIndex).ToString & ">>"
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub txtTo_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtTo.DragEnter
        Try
            e.Effect = DragDropEffects.Move
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Recipients accumulate here. An empty box gets the placeholder alone; otherwise the
    ''' placeholder is appended after a comma with no space, so "&lt;&lt;Email&gt;&gt;" plus a drop
    ''' of Manager gives "&lt;&lt;Email&gt;&gt;,&lt;&lt;Manager&gt;&gt;".
    ''' </summary>
    Private Sub txtTo_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtTo.DragDrop
        Try
            If txtTo.Text = "" Then
                txtTo.Text = "<<" & lbProperties.Items(lbProperties.SelectedIndex).ToString & ">>"
            Else
                txtTo.Text = txtTo.Text & ",<<" & lbProperties.Items(lbProperties.SelectedIndex).ToString & ">>"
            End If
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub txtCc_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtCc.DragEnter
        Try
            e.Effect = DragDropEffects.Move
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same comma-separated accumulation as txtTo_DragDrop.
    ''' </summary>
    Private Sub txtCc_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtCc.DragDrop
        Try
            If txtCc.Text = "" Then
                txtCc.Text = "<<" & lbProperties.Items(lbProperties.SelectedIndex).ToString & ">>"
            Else
                txtCc.Text = txtCc.Text & ",<<" & lbProperties.Items(lbProperties.SelectedIndex).ToString & ">>"
            End If
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub txtBcc_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtBcc.DragEnter
        Try
            e.Effect = DragDropEffects.Move
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same comma-separated accumulation as txtTo_DragDrop.
    ''' </summary>
    Private Sub txtBcc_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtBcc.DragDrop
        Try
            If txtBcc.Text = "" Then
                txtBcc.Text = "<<" & lbProperties.Items(lbProperties.SelectedIndex).ToString & ">>"
            Else
                txtBcc.Text = txtBcc.Text & ",<<" & lbProperties.Items(lbProperties.SelectedIndex).ToString & ">>"
            End If
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub txtSubject_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtSubject.DragEnter
        Try
            e.Effect = DragDropEffects.Move
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The placeholder is inserted at the caret position (SelectionStart), not at the point where
    ''' the mouse was released, and the existing text is kept. For example, "Hi there" with the
    ''' caret at 3 becomes "Hi &lt;&lt;Name&gt;&gt;there".
    ''' </summary>
    Private Sub txtSubject_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtSubject.DragDrop
        Try
            Dim index As Integer = txtSubject.SelectionStart
            txtSubject.Text = txtSubject.Text.Insert(index, "<<" & lbProperties.Items(lbProperties.SelectedIndex).ToString & ">>")
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

#End Region

#Region "Change events"

    ''' <summary>
    ''' Only a change made in EDIT mode while blnLoad is False sets setSchedule.
    ''' </summary>
    Private Sub txtJobName_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtJobName.EditValueChanged
        Try
            If Mode = EmailFileOpenMode.EDIT And blnLoad = False Then
                setSchedule = True
                blnLoad = False
            End If
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A time change also sets checkPassword and re-evaluates btnNext, which is enabled only when
    ''' dtFolder has at least one row and cmbRuleIndex is enabled. Both operands of And are
    ''' evaluated, so dtFolder must exist even when cmbRuleIndex is disabled.
    ''' </summary>
    Private Sub tmTime_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmTime.EditValueChanged
        Try
            If Mode = EmailFileOpenMode.EDIT And blnLoad = False Then
                setSchedule = True
                blnLoad = False
                checkPassword = True
                If dtFolder.Rows.Count > 0 And cmbRuleIndex.Enabled = True Then
                    btnNext.Enabled = True
                Else
                    btnNext.Enabled = False
                End If
            End If
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Identical to tmTime_EditValueChanged, so switching AM/PM has the same effect on the flags
    ''' and on btnNext.
    ''' </summary>
    Private Sub cmbAmPm_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAmPm.EditValueChanged
        Try
            If Mode = EmailFileOpenMode.EDIT And blnLoad = False Then
                setSchedule = True
                blnLoad = False
                checkPassword = True
                If dtFolder.Rows.Count > 0 And cmbRuleIndex.Enabled = True Then
                    btnNext.Enabled = True
                Else
                    btnNext.Enabled = False
                End If
            End If
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Records which of the six text boxes was clicked last. lbProperties_DoubleClick reads
    ''' previousFocus.Name to decide where the selected placeholder goes.
    ''' </summary>
    Private Sub Focus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
            txtFromEmail.Click, txtTo.Click, txtCc.Click, txtBcc.Click, txtSubject.Click, txtFromName.Click
        Try
            previousFocus = CType(sender, Control)
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the selected lbProperties item into the control named by previousFocus. Unlike
    ''' drag-and-drop, the name box and the recipient boxes get a space before and after the
    ''' placeholder. Focus followed by SendKeys {END} places the caret after the new text. If no
    ''' control has been recorded yet, previousFocus is Nothing, .Name throws, and the error is only
    ''' logged.
    ''' </summary>
    Private Sub lbProperties_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbProperties.DoubleClick
        Try
            If previousFocus.Name = "txtFromName" Then
                txtFromName.Text = " <<" & lbProperties.Items(lbProperties.SelectedIndex).ToString & ">> "
                txtFromName.Focus()
                SendKeys.Send("{END}")

            ElseIf previousFocus.Name = "txtFromEmail" Then

            ElseIf previousFocus.Name = "txtTo" Then
                If txtTo.Text <> "" Then
                    ' Trim drops the spaces left by the previous insert, so " <<A>> " followed by
                    ' inserting B becomes "<<A>> ,<<B>> ".
                    txtTo.Text = txtTo.Text.Trim & " ,<<" & lbProperties.Items(lbProperties.SelectedIndex).ToString & ">> "
                Else
                    txtTo.Text = " <<" & lbProperties.Items(lbProperties.SelectedIndex).ToString & ">> "
                End If
                txtTo.Focus()
                SendKeys.Send("{END}")

            ElseIf previousFocus.Name = "txtBcc" Then
                If txtBcc.Text <> "" Then
                    txtBcc.Text = txtBcc.Text.Trim & " ,<<" & lbProperties.Items(lbProperties.SelectedIndex).ToString & ">> "
                Else
                    txtBcc.Text = " <<" & lbProperties.Items(lbProperties.SelectedIndex).ToString & ">> "
                End If
                txtBcc.Focus()
                SendKeys.Send("{END}")

            ElseIf previousFocus.Name = "txtCc" Then
                If txtCc.Text <> "" Then
                    txtCc.Text = txtCc.Text.Trim & " ,<<" & lbProperties.Items(lbProperties.SelectedIndex).ToString & ">> "
                Else
                    txtCc.Text = " <<" & lbProperties.Items(lbProperties.SelectedIndex).ToString & ">> "
                End If
                txtCc.Focus()
                SendKeys.Send("{END}")

            ElseIf previousFocus.Name = "txtSubject" Then
                ' As with dropping, the subject keeps its text and the placeholder goes in at the
                ' caret. No spaces are added here.
                Dim index As Integer = txtSubject.SelectionStart
                txtSubject.Text = txtSubject.Text.Insert(index, "<<" & lbProperties.Items(lbProperties.SelectedIndex).ToString & ">>")
                txtSubject.Focus()
                SendKeys.Send("{END}")
            ElseIf previousFocus.Name = "rtxtBody" Then
                SendKeys.Send("{END}")
            ElseIf previousFocus.Name = "btnAttachment" Then
                ' For the attachment button, only the File/Folder Name item does anything: it adds
                ' one dynamic attachment row to the list.
                Dim blnFolderId As Boolean
                Dim FolderId As String
                If "<<" & lbProperties.Items(lbProperties.SelectedIndex).ToString & ">>" = "<<File/Folder Name>>" Then
                    Dim i As Short
                    ' Scans every row of layoutIcon. A FILEPATH of either "<<Filename>>" or
                    ' "DYNAMICFILEFOLDERID" counts as an existing dynamic entry, so AddDocs runs
                    ' only when no row matches and a second entry is never added.
                    For i = 0 To layoutIcon.RowCount - 1
                        FolderId = layoutIcon.GetRowCellValue(i, "FILEPATH").ToString
                        If FolderId = "<<Filename>>" Or FolderId = "DYNAMICFILEFOLDERID" Then
                            blnFolderId = True
                        End If
                    Next
                    If blnFolderId = False Then
                        AddDocs("<<Filename>>", "DYNAMICFILEFOLDERID", False)
                    End If
                End If
                SendKeys.Send("{END}")
            End If
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Makes the body editor the target of lbProperties_DoubleClick, which for this target only
    ''' sends {END}.
    ''' </summary>
    Private Sub rtxtBody_Click(sender As Object, e As EventArgs)
        Try
            previousFocus = CType(sender, Control)
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Makes the attachment button the target, so the File/Folder Name item can add the dynamic
    ''' attachment row in lbProperties_DoubleClick.
    ''' </summary>
    Private Sub btnAttachment_Click(sender As Object, e As EventArgs)
        Try
            previousFocus = CType(sender, Control)
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub btnInsert_Click(sender As Object, e As EventArgs) Handles btnInsert.Click
        Try
            ' The Insert button reuses the double-click logic. The sender it passes is not read
            ' there, so the target is still previousFocus.
            lbProperties_DoubleClick(sender, e)
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Whenever the folder grid loses focus, focus moves on to cmbRuleProfile.
    ''' </summary>
    Private Sub gvFolderList_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles gvFolderList.LostFocus
        Try
            cmbRuleProfile.Focus()
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' In edit mode after loading, a username change sets both checkPassword and setSchedule. The
    ''' password handler below sets only checkPassword.
    ''' </summary>
    Private Sub txtUsername_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Mode = EmailFileOpenMode.EDIT And blnLoad = False Then
                checkPassword = True
                setSchedule = True
            End If
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub txtPassword_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Mode = EmailFileOpenMode.EDIT And blnLoad = False Then
                checkPassword = True
            End If
        Catch ex As Exception
            If _controlUseAt = MainModule.UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = MainModule.UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

#End Region

End Class
