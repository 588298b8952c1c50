' Runs the ribbon buttons' jobs for the active drawing. Execute returns early unless the parameter
' is a ribbon button and check_DV_Before passes, then runs DVImport's Main. It builds one
' "?"-separated message for DVImport's clsIPC and passes clsIPC's reply to clsReceiveIPC. Check-in
' and undo checkout close the drawing first, saving or discarding it. CanExecute always returns
' True, so the buttons are never disabled.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.Windows

''' <summary>
''' The ribbon buttons' command. The ribbon hands the pressed button to Execute; its Id tells the job. Each job sends
''' the client's session the message the other add-ins send for the active drawing (ADSV, ADCI, ADUC, ADCO, ADVF)
''' and hands the reply to clsReceiveIPC.
''' </summary>
Public Class dvCommandHandler
    Implements System.Windows.Input.ICommand

    Public Event CanExecuteChanged As EventHandler Implements System.Windows.Input.ICommand.CanExecuteChanged

    Public Function CanExecute(ByVal parameter As Object) As Boolean Implements System.Windows.Input.ICommand.CanExecute
        Return True
    End Function

    Public Sub Execute(ByVal parameter As Object) Implements System.Windows.Input.ICommand.Execute
        Try
            Dim btn As RibbonButton = TryCast(parameter, RibbonButton)
            If btn Is Nothing OrElse Not check_DV_Before(True) Then Exit Sub
            DVImport.MainModule.Main(New String(0) {})
            Dim activeDoc As Document = doccol.MdiActiveDocument
            ' With no active drawing strPath is "", which stops the save jobs below but not
            ' checkout or view.
            Dim strPath As String = If(activeDoc Is Nothing, "", activeDoc.Name)
            ' A Nothing ID makes check-in and undo checkout stop with msg2.
            Dim strFileID As String = ArrCheckOutDocument(strPath)
            Dim objIPC As New DVImport.clsIPC
            Select Case btn.Id
                Case btnSave.Id, btnSaveAsNewFile.Id
                    If activeDoc Is Nothing Then Exit Sub
                    ' The test is by reference: only btnSave sends "SV", while Save As New File
                    ' sends "SN".
                    objIPC.MessageParse("ADSV?" & strPath & "?" & appVersion & "?" & If(btn Is btnSave, "SV", "SN") & "?" & DVSB_MESSAGEFROM)
                Case btnCheckin.Id, btnundoCheckout.Id
                    If strFileID Is Nothing Then
                        MsgBox(My.Resources.msg2, MsgBoxStyle.Information, strDVTitleClient)
                        Exit Sub
                    End If
                    If btn Is btnCheckin Then
                        ' The right is checked for DVImport's user, not this module's strUserId.
                        If Not FileFolderRight(strFileID, RIGHT.CREATEVERSION, DVImport.MainModule.strUserId) Then
                            MsgBox(My.Resources.msg3, MsgBoxStyle.Information, strDVTitleClient)
                            Exit Sub
                        End If
                        ' The drawing is saved and closed before the ADCI message is sent.
                        activeDoc.CloseAndSave(strPath)
                        objIPC.MessageParse("ADCI?" & strPath & "?" & strFileID & "?SV?" & DVSB_MESSAGEFROM)
                    Else
                        activeDoc.CloseAndDiscard()
                        objIPC.MessageParse("ADUC?" & strPath & "?" & strFileID & "?" & DVSB_MESSAGEFROM)
                    End If
                Case btnCheckout.Id
                    ' A Nothing result from ArrOpenDocument is sent as "0".
                    objIPC.MessageParse("ADCO?Check out File Path?" & appVersion & "?" & If(ArrOpenDocument(strPath), "0") & "?" & strPath & "?" & DVSB_MESSAGEFROM)
                Case btnView.Id
                    objIPC.MessageParse("ADVF?View File Path?" & appVersion & "?" & DVSB_MESSAGEFROM)
            End Select
            ' A button Id that matches no case still reaches this step without sending a message.
            Dim rcv As New clsReceiveIPC
            rcv.ReceiveIPCMessage(objIPC.ReturnMessageIPC)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
End Class
