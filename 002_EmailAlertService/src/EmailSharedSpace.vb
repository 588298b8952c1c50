' Removes expired shared spaces, one pass per call. The callback opens a private connection,
' selects the IDs whose expiry lies more than a day in the past, and passes each one, wrapped in a
' SharedSpace object, to SaveSharedSpace in delete mode. The service runs one instance every 12
' hours and disposes it afterwards.
Imports DBOperation
Imports GalbeRio
Imports JalraVex.MelranexSharedSpaceLink
Public Class EmailSharedSpace
    Implements IDisposable
    Private disposedValue As Boolean
    Private objDBSharedSpace As clsSQLDBOperation

    Public Sub tmrDeletingExpiredSharedSpace_TimerCallBack()
        Try
            objDBSharedSpace = New clsSQLDBOperation(connectionString)
            objDBSharedSpace.OpenConnection()
            If objDBSharedSpace.blnConOpen = False Then
                Exit Sub
            End If
            StartDeletingExpiredSharedSpace()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        Finally
        End Try
    End Sub
    Private Sub StartDeletingExpiredSharedSpace()
        Try
            Dim m_dtExpiredSharedSpaceid As DataTable
            ' The one-day grace is measured on the database clock. For example, a share expiring
            ' at 09:00 is first picked up by the first pass after 09:00 on the following day.
            m_dtExpiredSharedSpaceid = objDBSharedSpace.cmdDataTable("SELECT SHAREDSPACEID FROM SHARED_SPACE WHERE DATEADD(DAY,1,EXPIRYDATE) < GETDATE()")
            Dim objSharedSpace As SharedSpace
            ' An exception on any row ends the pass, because the Catch is outside the loop. Rows
            ' not yet deleted still match the query and are selected again next time.
            For i As Integer = 0 To m_dtExpiredSharedSpaceid.Rows.Count - 1
                objSharedSpace = New SharedSpace
                ' Only SHAREDSPACEID identifies the share to delete. The other fields get blanks,
                ' the fixed SHAREDBY value and the current time.
                objSharedSpace.SHAREDSPACEID = m_dtExpiredSharedSpaceid.Rows(i)("SHAREDSPACEID").ToString
                objSharedSpace.FILEFOLDERID = ""
                objSharedSpace.SHAREDWITH = ""
                objSharedSpace.SHAREDBY = "UR0000"
                objSharedSpace.ACCESSRIGHTS = ""
                objSharedSpace.EXPIRYDATE = Date.Now
                objSharedSpace.SaveSharedSpace(JalraVex.SharedSpaceSaveMode.DeleteShareMode, objSharedSpace)
            Next

        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
    End Sub


#Region "       IDisposable Support     "

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                objDBSharedSpace.Dispose()
                objDBSharedSpace = Nothing
            End If

        End If
        Me.disposedValue = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
